' Handles the password, timeout and display options of the database connection form. Pressing
' Enter in the SQL and DB2 text boxes calls ConnectClick, and one checkbox masks or unmasks all
' four password boxes together. ChangeOracleExpiredPassword opens an Oracle connection from
' Get_Ora_DAC_Connection. If the open fails because the password expired, it passes the old and
' new passwords to and from FrmChangePassword through the globals gOraCurrentPassword and
' gOraNewPassword. Other handlers pad timeout boxes to four digits, show ODBC info messages,
' owner-draw the tab headers and toggle the SQL credentials for Windows authentication.
Imports System.Data.OleDb
Imports Microsoft.Win32

Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub TxtSQLPass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLPass.KeyPress
        ' ChrW(13) is the Enter key, so Enter submits the form the same way the DB2 boxes below
        ' do.
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub ChkMaskPass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkMaskPass.CheckedChanged
        ' Setting PasswordChar to ChrW(0) turns masking off, so the typed text shows as entered.
        If ChkMaskPass.Checked Then
            TxtPass.PasswordChar = "*"
            TxtOraPass.PasswordChar = "*"
            TxtSQLPass.PasswordChar = "*"
            TxtDB2Pass.PasswordChar = "*"
        Else
            TxtPass.PasswordChar = ChrW(0)
            TxtOraPass.PasswordChar = ChrW(0)
            TxtSQLPass.PasswordChar = ChrW(0)
            TxtDB2Pass.PasswordChar = ChrW(0)
        End If
    End Sub

    ''' <summary>
    ''' Returns the new password after an expired Oracle password was changed, otherwise "". The
    ''' connection is held as Object, so members such as OpenWithNewPassword are bound at run time.
    ''' </summary>
    Private Function ChangeOracleExpiredPassword(ByVal pConStr As String) As String
        Dim vError As Exception
        Dim vConnection As Object = Nothing

        Me.Cursor = Cursors.WaitCursor
        Try
            ChangeOracleExpiredPassword = ""

            Try
                vConnection = Get_Ora_DAC_Connection()
                ' A missing provider becomes an exception, so the Catch below returns "".
                If vConnection Is Nothing Then Throw New TypeLoadException("Oracle.DataAccess.Client.OracleConnection")
            Catch e As Exception
                vError = e
                vConnection = Nothing
                Me.Cursor = Cursors.Default
                ' Exit Function inside the outer Try still runs its Finally, which resets the
                ' cursor.
                Exit Function
            End Try

            vConnection.ConnectionString = pConStr
            Try
                vConnection.Open()
            Catch e As Exception
                vError = e
                ' Only open errors whose lowercased message contains "expire" lead to the dialog.
                ' Any other failure returns "".
                If vError.Message.ToLower.Contains("expire") Then
                    Try
                        ' The modal dialog reads the old password from gOraCurrentPassword and
                        ' hands back the new one in gOraNewPassword. An empty value means no
                        ' change is attempted.
                        gOraCurrentPassword = TxtOraPass.Text
                        Me.Cursor = Cursors.Default
                        FrmChangePassword.ShowDialog()
                        Me.Cursor = Cursors.WaitCursor
                        If gOraNewPassword <> "" Then
                            vConnection.OpenWithNewPassword(gOraNewPassword)
                            ChangeOracleExpiredPassword = gOraNewPassword
                            ' The new password is written back into the Oracle password box, so
                            ' the next connect uses it.
                            TxtOraPass.Text = gOraNewPassword
                            MessageBox.Show("Password successfully changed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Catch e2 As Exception
                        vError = e2
                        ChangeOracleExpiredPassword = ""
                        MessageBox.Show("Error occured while attempting to change password." & vbNewLine & vbNewLine & vError.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    ChangeOracleExpiredPassword = ""
                End If
            End Try
        Catch e As Exception
            vError = e
            ChangeOracleExpiredPassword = ""
        Finally
            Me.Cursor = Cursors.Default
            ' The connection is disposed on every path, including success, so the caller gets only
            ' the password string and not an open connection.
            If vConnection IsNot Nothing Then vConnection.Dispose()
            vConnection = Nothing
        End Try
    End Function

    Private Sub TxtTimeOut_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTimeout.Leave, TxtOraTimeout.Leave, TxtSQLTimeout.Leave, TxtDB2Timeout.Leave
        ' Example: "abc" gives Val 0 and becomes "0180", and "12345" becomes "9999". For "45",
        ' "0000" & 45 is "000045" (length 6), and Mid from position 3 gives "0045".
        If Val(sender.Text) <= 0 Then sender.Text = "0180"
        If Val(sender.Text) > 9999 Then sender.Text = "9999"
        sender.Text = sender.Text.Trim
        sender.Text = Mid("0000" & Val(sender.Text), ("0000" & Val(sender.Text)).Length - 3)
    End Sub

    ''' <summary>
    ''' The signature matches OdbcConnection.InfoMessage. Only the first error is used, because of
    ''' Exit For. Its pass splits the whole e.Message into lines and shows one MsgBox.
    ''' </summary>
    Public Sub OnODBCConInfoMessage(ByVal sender As Object, ByVal e As Data.Odbc.OdbcInfoMessageEventArgs)
        Dim vError As Exception
        Dim vOdbcError As Data.Odbc.OdbcError
        Dim vLines() As String
        Dim vLine As String
        Dim vI As Integer
        Dim vMsg As String

        Try
            vLine = ""
            vI = 0
            vMsg = ""
            For Each vOdbcError In e.Errors
                vLines = Split(e.Message, vbNewLine)
                For vI = 0 To UBound(vLines)
                    vLine = vLines(vI)
                    ' A line is tested after trimming both ends and uppercasing, but the prefix is
                    ' cut from the left-trimmed original, so the rest keeps its case. Each line
                    ' then gets a fixed separator marker.
                    If Mid(vLine.ToUpper.Trim, 1, "[INTERSOLV][ODBC SQL SERVER DRIVER]".Length) = "[INTERSOLV][ODBC SQL SERVER DRIVER]" Then
                        vLine = Mid(LTrim(vLine), "[INTERSOLV][ODBC SQL SERVER DRIVER]".Length + 1)
                    ElseIf Mid(vLine.ToUpper.Trim, 1, "[Sybase][ODBC Driver][Adaptive Server Enterprise]".Length) = "[Sybase][ODBC Driver][Adaptive Server Enterprise]".ToUpper Then
                        vLine = Mid(LTrim(vLine), "[Sybase][ODBC Driver][Adaptive Server Enterprise]".Length + 1)
                    End If

                    If vMsg = "" Then
                        vMsg = vLine & "SYBMSG!@#$%^&*()"
                    Else
                        vMsg = vMsg & vLine & "SYBMSG!@#$%^&*()"
                    End If
                Next
                MsgBox(vMsg)
                Exit For
            Next
        Catch e2 As Exception
            ' Errors while formatting the message are swallowed, so the info event never throws.
            vError = e2
        End Try

    End Sub

    ''' <summary>
    ''' Draws each tab caption centred without wrapping. The selected tab is 8-point bold blue and
    ''' the others use the form font in black. The event fires only when the TabControl is
    ''' owner-drawn.
    ''' </summary>
    Private Sub TabCon_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabCon.DrawItem
        Dim vError As Exception

        Try
            Dim vFormat As StringFormat
            Dim vTabCon As TabControl
            Dim vTabRect As Drawing.Rectangle

            vTabCon = sender
            vTabRect = vTabCon.GetTabRect(e.Index)
            vFormat = New StringFormat
            vFormat.Alignment = StringAlignment.Center
            vFormat.LineAlignment = StringAlignment.Center
            vFormat.FormatFlags = StringFormatFlags.NoWrap
            With e.Graphics
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    ' A new bold font is created and disposed on each draw of the selected tab.
                    Using vBoldFont As New Font(Me.Font.Name, 8, FontStyle.Bold)
                        .DrawString(vTabCon.TabPages(e.Index).Text, vBoldFont, Brushes.Blue, vTabRect, vFormat)
                    End Using
                Else
                    .DrawString(vTabCon.TabPages(e.Index).Text, Me.Font, Brushes.Black, vTabRect, vFormat)
                End If
            End With
            vTabRect.Inflate(-3, -3)
        Catch e2 As Exception
            vError = e2
        End Try

    End Sub

    ''' <summary>
    ''' Enter in any DB2 field submits, like the SQL password box.
    ''' </summary>
    Private Sub TxtDB2Host_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDB2Host.KeyPress
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub TxtDB2Database_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDB2Database.KeyPress
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub TxtDB2Port_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDB2Port.KeyPress
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub TxtDB2Pass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDB2Pass.KeyPress
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub TxtDB2User_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDB2User.KeyPress
        If e.KeyChar.Equals(ChrW(13)) Then ConnectClick()
    End Sub

    Private Sub ChkRemember_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRemember.CheckedChanged
        ' The warning appears only when the box is unchecked, not when it is checked again.
        If Not ChkRemember.Checked Then
            MessageBox.Show("This connection will not be saved.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ChkSQLWinAuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSQLWinAuth.CheckedChanged
        ' With Windows authentication the SQL user name and password boxes are disabled, and they
        ' are re-enabled when it is turned off.
        If Me.ChkSQLWinAuth.Checked Then
            Me.TxtSQLUser.Enabled = False
            Me.TxtSQLPass.Enabled = False
        Else
            Me.TxtSQLUser.Enabled = True
            Me.TxtSQLPass.Enabled = True
        End If
    End Sub

End Class
End Namespace
