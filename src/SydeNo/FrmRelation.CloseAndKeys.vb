' Keyboard handling and close cleanup for the form: Escape closes it when no operation is running,
' or asks to cancel a running one, and Delete calls DeleteObject only while idle.
Imports Oracle.DataAccess.Client

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    Private Sub FrmRelation_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

    End Sub

    Private Sub FrmRelation_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub FrmRelation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If Not mWorking Then
                Me.Close()
            Else
                ' Only a Yes answer sets mCancel; No leaves the operation running and the form
                ' open.
                Select Case MessageBox.Show("Are you sure you want to cancel the operation ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Yes
                        mCancel = True
                End Select
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete is ignored while mWorking is set.
            If mWorking Then Exit Sub
            DeleteObject()
        End If
    End Sub

End Class
End Namespace
