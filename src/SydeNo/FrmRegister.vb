' Shows the machine and user identity, reads the current license state from shared globals
' (gCurrentLicense, gLicenseMsg and the expiry flags) to decide which controls can be edited, and
' lets the user type a key or import one from a .Lic file. OK passes the key to RegisterLicense
' and closes the form on success. On failure, focus returns to the key box for another try. A
' license message of exactly "." marks a non-expiring license, and the form then locks key entry
' and shows a fixed notice. The new-license button tries SendDBGetEmail and otherwise tells the
' user whom to email.
Namespace SydeNo
Public Class FrmRegister


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A blank or whitespace-only key is rejected before RegisterLicense is called, but the
        ' untrimmed text is what gets passed on.
        If TxtKey.Text.Trim = "" Then
            MessageBox.Show("Please enter the license key.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtKey.Focus()
            Exit Sub
        End If
        If RegisterLicense(TxtKey.Text) Then

            ' A message of exactly "." means there is no extra text to show, so the success box
            ' leaves out the second paragraph.
            If gLicenseMsg = "." Then
                MessageBox.Show("Registration successful." & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Registration successful." & vbCrLf & vbCrLf & gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            'Set Focus to Main Form 
            Me.DialogResult = DialogResult.Cancel
            ' A successful registration also returns Cancel, the same as the Cancel button, so the
            ' caller cannot tell registering from dismissing by DialogResult alone.
            Me.Close()
        Else
            TxtKey.Focus()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'Set Focus to Main Form 
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmRegister_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape closes the form the same way Cancel does, without changing any license state.
            Me.Close()
        End If
    End Sub

    Private Sub Register_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The identity is shown in upper case, so machine "pc1" and user "ann" display as
        ' "PC1\ANN".
        TxtID.Text = Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim
        Me.Text = "Register " & gAppProdName
        Try

            TxtKey.Text = gCurrentLicense
            ' A key that is about to expire is cleared, so the form opens in entry mode for a
            ' replacement key.
            If isLicenseWillExpire Then
                TxtKey.Text = ""
            End If
            Me.Text = "Register " & gAppName

            ' An empty key means entry mode, with the key box editable and OK and import enabled.
            ' Otherwise the existing key is shown masked, read-only and cut to its first 20
            ' characters.
            If TxtKey.Text.Trim = "" Then
                OK_Button.Enabled = True
                TxtKey.Font = New Font("Microsoft Sans Serif", 8)
                TxtKey.PasswordChar = "*"
                TxtID.Enabled = True
                CmdImport.Enabled = True
            Else
                TxtKey.Enabled = False
                OK_Button.Enabled = False
                TxtKey.PasswordChar = "\"
                TxtKey.Font = New Font("Microsoft Sans Serif", 8)
                TxtKey.PasswordChar = "*"
                TxtKey.Text = Mid(TxtKey.Text, 1, 20)
                TxtID.Enabled = True
                CmdImport.Enabled = False
            End If


            LblLicenseMsg.Text = gLicenseMsg
            If gLicenseMsg <> "" Then
                ' The expiry-notice text is checked first, then the "." sentinel. Any other
                ' non-empty message is shown in red.
                If gLicenseMsg.ToLower.Contains("license expires on") Then

                    LblLicenseMsg.ForeColor = Color.Blue
                ElseIf gLicenseMsg = "." Then
                    TxtKey.Enabled = False
                    OK_Button.Enabled = False
                    ButNewLicense.Enabled = False
                    CmdImport.Enabled = False
                    LblLicenseMsg.ForeColor = Color.Blue
                    ' With the "." sentinel, the key box shows the identity string instead of a
                    ' key.
                    TxtKey.Text = TxtID.Text
                    If gIsRenvanix Then
                        LblLicenseMsg.Text = "This product is licensed to Contoso Ltd"
                        Cancel_Button.Focus()
                    Else
                        LblLicenseMsg.Text = "This license does not expire"
                    End If

                Else
                    LblLicenseMsg.ForeColor = Color.Red
                End If
            End If
            ' A new license can only be requested when the product is unregistered, expired or
            ' about to expire.
            If isNotRegistered Or isLicenseExpired Or isLicenseWillExpire Then
                ButNewLicense.Enabled = True
            Else
                ButNewLicense.Enabled = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImport.Click
        Try


            FileDiag.Title = "Select " & gAppProdName & " License file"
            ' The default file name joins the assembly name and the user, so "App" and user "ann"
            ' give "App_ANN.Lic".
            FileDiag.FileName = gAppAssemName & "_" & Environment.UserName.ToUpper.Trim & ".Lic"
            FileDiag.Filter = gAppProdName & " License (*.Lic)|*.Lic"
            If FileDiag.ShowDialog() = DialogResult.OK Then
                If FileDiag.FileName.Trim = "" Then
                    Exit Sub
                End If
                Try
                    ' A blank result from GetCurrentKeys is reported as a corrupt license. An
                    ' exception shows its message and clears the key box.
                    Dim tempkey As String = GetCurrentKeys(FileDiag.FileName)
                    TxtKey.Text = tempkey
                    If TxtKey.Text.Trim = "" Then
                        MessageBox.Show("License is corrupted or invalid.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TxtKey.Text = ""
                End Try


            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButNewLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNewLicense.Click
        Try
            ' A False result and an exception both fall back to the same manual-email message,
            ' which includes gAppUserID.
            If Not SendDBGetEmail() Then

                MessageBox.Show("Please email to '" & gAuthorEmail & "' with ID: " & gAppUserID & " for new license.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Please email to '" & gAuthorEmail & "' with ID: " & gAppUserID & " for new license.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub FrmRegister_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' This repeats the Load-time focus change once the form is visible, when Focus can take
        ' effect.
        If gIsRenvanix Then
            Cancel_Button.Focus()
        End If
    End Sub
End Class
End Namespace
