' Lets the user edit the pre and post SQL strings kept in FrmDataTransfer: Load copies both into
' text boxes, Apply writes them back trimmed, and Cancel or Escape closes without changing them.
Namespace DBGet
Public Class FrmDTPrePostSQL

    Private Sub FrmDTPrePostSQL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Private Sub FrmDTPrePostSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TxtPreSQL.Text = FrmDataTransfer.mPreSQLStr
        TxtPostSQL.Text = FrmDataTransfer.mPostSQLStr

        ' Putting the caret after the last character leaves the loaded text unselected, so typing
        ' appends to it instead of replacing it.
        TxtPostSQL.SelectionLength = 0
        TxtPostSQL.SelectionStart = TxtPostSQL.Text.Length
        TxtPreSQL.Focus()

        TxtPreSQL.SelectionLength = 0
        TxtPreSQL.SelectionStart = TxtPreSQL.Text.Length
        TxtPreSQL.Focus()

    End Sub

    Private Sub ButPrePostSQLApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPrePostSQLApply.Click

        ' Trimming means text made only of spaces or line breaks is stored as an empty string.
        FrmDataTransfer.mPreSQLStr = TxtPreSQL.Text.Trim
        FrmDataTransfer.mPostSQLStr = TxtPostSQL.Text.Trim
        Me.Close()

    End Sub

    Private Sub ButPrePostSQLCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPrePostSQLCancel.Click

        Me.Close()

    End Sub
End Class
End Namespace
