Namespace DBGet
Public Class FrmBCPOutput

    Private Sub FrmBCPOutput_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

    ''' <summary>
    ''' Before this window closes, re-enables the form whose name is held in gTransferScreenOwner so
    ''' control returns to it; a name matching neither branch leaves both forms unchanged.
    ''' </summary>
    Private Sub FrmBCPOutput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If gTransferScreenOwner = "FrmDataTransfer" Then
            FrmDataTransfer.Enabled = True
        ElseIf gTransferScreenOwner = "FrmCreateInsert" Then
            FrmCreateInsert.Enabled = True
        End If
    End Sub


End Class
End Namespace
