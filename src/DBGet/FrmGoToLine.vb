' Lets the user type a line number and passes the cleaned value to FrmDBGet.gGoToLineNumber, then
' closes. Enter and the Go button both run ButGoClick, which applies the same cleanup as leaving
' the text box. Negative input becomes positive, and zero or text with no number becomes 1.
Namespace DBGet
Public Class FrmGoToLine

    Private Sub FrmGoToLine_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Enter Then ButGoClick()
    End Sub

    Private Sub FrmGoToLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub TxtLineNum_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtLineNum.Leave
        ' Val keeps only the leading number: "12abc" becomes 12, "-7" becomes -7 and is flipped to
        ' 7 below, and text with no number becomes 0, which is then turned into "1".
        TxtLineNum.Text = Val(TxtLineNum.Text)
        If Val(TxtLineNum.Text) < 0 Then
            TxtLineNum.Text = -1 * Val(TxtLineNum.Text)
        End If
        If Val(TxtLineNum.Text) = 0 Then
            TxtLineNum.Text = "1"
        End If
    End Sub

    Private Sub ButGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButGo.Click
        ButGoClick()
    End Sub

    Private Sub FrmGoToLine_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TxtLineNum.Text = Val(TxtLineNum.Text)
        ' A zero left from a previous value is blanked so the box opens empty.
        If TxtLineNum.Text = "0" Then TxtLineNum.Text = ""
        TxtLineNum.Focus()
    End Sub

    Private Sub ButGoClick()
        ' Enter can be pressed without the box losing focus, so the cleanup is run here directly.
        TxtLineNum_Leave(TxtLineNum, EventArgs.Empty)
        FrmDBGet.gGoToLineNumber = Val(TxtLineNum.Text)
        Me.Close()
    End Sub
End Class
End Namespace
