' Lets the user edit the SQL override text kept in FrmDataTransfer: Load copies it into the text
' box, Apply stores it back and closes, and Cancel or Escape closes leaving it unchanged.
Namespace DBGet
Public Class FrmDTSQLOverride

    Private Sub FrmDTSQLOverride_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Private Sub FrmDTSQLOverride_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TxtSQLOverrideText.Text = FrmDataTransfer.mSQLOverrideText

    End Sub

    ''' <summary>
    ''' Focus and caret placement run on Shown, once the form is visible, so the caret lands after
    ''' the loaded text with nothing selected.
    ''' </summary>
    Private Sub FrmDTSQLOverride_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        TxtSQLOverrideText.Focus()
        TxtSQLOverrideText.SelectionLength = 0
        TxtSQLOverrideText.SelectionStart = TxtSQLOverrideText.Text.Length

    End Sub

    Private Sub ButSQLOverrideApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSQLOverrideApply.Click

        ' Unlike the pre and post SQL strings, this text is stored untrimmed, so surrounding
        ' whitespace is kept.
        FrmDataTransfer.mSQLOverrideText = TxtSQLOverrideText.Text
        Me.Close()

    End Sub

    Private Sub ButSQLOverrideCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSQLOverrideCancel.Click

        Me.Close()

    End Sub
End Class
End Namespace
