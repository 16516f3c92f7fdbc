' Prompts for a password to a restricted server, showing the server and user names held in shared
' globals, and passes the entry back through gRestrictedServerAuthPassEntry. OK stores the typed
' text, while Cancel and Escape both go through CloseMe, which sets it to an empty string, so only
' those two paths leave it empty.
Option Explicit On
Option Infer Off
Option Strict On

Namespace DBGet
Public Class FrmConnAccess

#Region "Button Cancel Click"

    Private Sub ButCancel_Click(sender As System.Object, e As System.EventArgs) _
                                Handles ButCancel.Click

        CloseMe()

    End Sub
#End Region

#Region "Close Me"

    Private Sub CloseMe()

        gRestrictedServerAuthPassEntry = ""
        Me.Close()

    End Sub

#End Region

#Region "KeyDown Me"

    Private Sub FrmConnAccess_KeyDown(sender As Object, _
                                      e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                CloseMe()

        End Select

    End Sub

#End Region

#Region "OK Button Click"

    Private Sub ButOK_Click(sender As System.Object, e As System.EventArgs) _
                            Handles ButOK.Click

        gRestrictedServerAuthPassEntry = Me.TxtPassword.Text

        ' A blank password becomes a single space, so that OK never leaves the empty value that
        ' marks a cancelled entry.
        If gRestrictedServerAuthPassEntry = "" Then gRestrictedServerAuthPassEntry = " "

        Me.Close()

    End Sub

#End Region

#Region "Form Load "

    Private Sub FrmConnAccess_Load(sender As System.Object, e As System.EventArgs) _
                                   Handles MyBase.Load

        Me.TxtServer.Text = gRestrictedServerName
        Me.TxtUser.Text = gRestrictedServerUser
        Me.TxtPassword.Text = ""
        Me.TxtPassword.Focus()

    End Sub

#End Region

#Region "Form Show"

    Private Sub FrmConnAccess_Shown(sender As System.Object, e As System.EventArgs) _
                                    Handles Me.Shown

        ' Calling Focus in Load has no effect while the form is not yet visible, so focus is set
        ' again here once the form is displayed.
        Me.TxtPassword.Focus()

    End Sub

#End Region

End Class
End Namespace
