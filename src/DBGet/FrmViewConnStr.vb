' Displays the connection string held in FrmDBGet.gConnectionString in a text box, with the server
' name from mServer added to the window title; Escape closes it.
Option Explicit On
Option Infer Off
Option Strict On

Namespace DBGet
Public Class FrmViewConnStr

#Region "Form Events"

#Region "Form Load"

    Private Sub FrmViewConnStr_Load(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Load

        '-----------------------
        'Finalize Form Controls
        '-----------------------
        Me.Text = "Connection String"
        Me.TxtViewConnectionStr.Text = FrmDBGet.gConnectionString
        ' Starting and selection length are set to zero so the text shows with the caret at the
        ' start and nothing highlighted.
        Me.TxtViewConnectionStr.SelectionStart = 0
        Me.TxtViewConnectionStr.SelectionLength = 0
        ' For example, a server named SRV gives the title "Connection String - SRV".
        Me.Text = Me.Text & " - " & mServer

        Exit Sub

    End Sub

#End Region

#Region "Form KeyDown"

    Private Sub FrmViewConnStr_KeyDown(sender As Object, _
                                       e As System.Windows.Forms.KeyEventArgs) _
                                Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select

    End Sub

#End Region

#End Region

End Class
End Namespace
