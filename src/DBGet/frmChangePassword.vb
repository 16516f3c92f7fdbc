Imports System.Exception

Namespace DBGet
Public Class FrmChangePassword

    Private Sub FrmChangePassword_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '~~> If the user presses <Esc> then close the form
        If e.KeyCode = Keys.Escape Then
            ' KeyPreview is set on the form, so Escape reaches here even while a text box has
            ' focus.
            gOraNewPassword = ""
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Clearing gOraNewPassword on load means closing from the title bar also reports no new
    ''' password.
    ''' </summary>
    Private Sub FrmChangePassword_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles MyBase.Load
        'This routine will load the new password form

        gOraNewPassword = "" 'Set --> in case window is closed
        TxtPassword.Text = ""
        TxtConfirmPassword.Text = ""
        Me.Text = "Change Password"

        '~~> Put the focus on the password field so that we can continue typing
        Me.ActiveControl = TxtPassword

    End Sub


    Private Sub ButOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles ButOK.Click
        'This routine will return the new password to the calling program.

        '~~> Check to make sure that the passwords match
        If TxtPassword.Text <> TxtConfirmPassword.Text Then
            MessageBox.Show( _
              "Passwords do not match. Please re-enter the new password.", _
              gAppName, _
              MessageBoxButtons.OK, _
              MessageBoxIcon.Error)
            Exit Sub
        End If

        '~~> Since the password is changing, it cannot be the same as the oldpassword
        If TxtPassword.Text.Trim = gOraCurrentPassword.Trim Then
            ' Both sides are trimmed here, unlike the match check above, so surrounding spaces do
            ' not make a new password differ from the old one.
            MessageBox.Show( _
              "New password cannot be the same as old password.", _
              gAppName, _
              MessageBoxButtons.OK, _
              MessageBoxIcon.Error)
            Exit Sub
        End If

        '~~>Save the new password to be used later
        gOraNewPassword = TxtPassword.Text.Trim
        ' The value is stored trimmed; blank entries leave it empty, the same value Cancel and
        ' Escape leave.
        Me.Close()

    End Sub


    Private Sub ChangePassword()
        'This routine will change the password for the specified user.
        Try
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ButCancel.Click
        'This routine will set the new password to null and hide the form.

        gOraNewPassword = "" 'This will NOT change the password
        Me.Close()

    End Sub

End Class
End Namespace
