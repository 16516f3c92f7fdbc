' Lets the user view and set the BIN folders of four database clients: Sybase, Oracle, SQL Server
' and DB2. On load, four text boxes are filled from My.Settings and each is coloured blue or red
' by CheckBinFolder. One shared click handler serves all four browse buttons. It picks the server
' and text box from the sender's name, checks the chosen folder for two client executables, then
' recolours the box. OK passes the four trimmed paths to SaveBinPaths and closes, while Cancel and
' Escape close without saving.
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports DBGet.modDBGet_SubMain

Namespace DBGet
Public Class FrmBinFolders

    Private Sub FrmBinFolders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape acts like Cancel: edits in the boxes are dropped, because SaveBinPaths is called
        ' only from ButOK_Click.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' The paths go in the order Sybase, Oracle, SQL Server, DB2. They are saved even when a
        ' box is shown red, since the colour check only affects the display.
        Call SaveBinPaths(CStr(TxtSybaseBinPath.Text.Trim), CStr(TxtOracleBinPath.Text.Trim), CStr(TxtSQLBinPath.Text.Trim), CStr(TxtDB2BinPath.Text.Trim))
        Me.Close()
    End Sub

    Private Sub ButSybaseBinPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSybaseBinPath.Click, ButOracleBinPath.Click, ButSQLBinPath.Click, ButDB2BinPath.Click
        Dim FolderBrowser As FolderBrowserDialog
        Dim SelectedFolder As String
        Dim Server As String = ""
        SelectedFolder = ""
        Dim TxtBox As TextBox = Nothing
        ' sender is typed as Object, so .name is resolved at run time. The Server strings set
        ' here, such as "SQLServer" with no space, must match the ones tested below and in
        ' CheckBinFolder. If no name matches, TxtBox stays Nothing and Server stays empty.
        If sender.name = "ButSybaseBinPath" Then
            Server = "Sybase"
            TxtBox = TxtSybaseBinPath
        ElseIf sender.name = "ButOracleBinPath" Then
            Server = "Oracle"
            TxtBox = TxtOracleBinPath
        ElseIf sender.name = "ButSQLBinPath" Then
            Server = "SQLServer"
            TxtBox = TxtSQLBinPath
        ElseIf sender.name = "ButDB2BinPath" Then
            Server = "IBM DB2"
            TxtBox = TxtDB2BinPath
        End If
        FolderBrowser = New FolderBrowserDialog
        Try

            With FolderBrowser
                .Description = "Select " & Server & " BIN Folder :"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SelectedFolder = CStr(.SelectedPath.Trim)
                    If SelectedFolder = "" Then Exit Sub
                    ' A path that does not exist is ignored, and the box keeps its previous text.
                    If IO.Directory.Exists(SelectedFolder) = False Then
                    Else
                        If Server = "Sybase" Then
                            ' Each server needs both of its two executables. For example, a folder
                            ' that holds isql.exe but no bcp.exe is rejected, and the text box is
                            ' left unchanged.
                            If File.Exists(SelectedFolder & "\isql.exe") = False Or _
                            File.Exists(SelectedFolder & "\bcp.exe") = False Then
                                MessageBox.Show("Please select a valid " & Server & " BIN Folder.", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        ElseIf Server = "SQLServer" Then
                            If File.Exists(SelectedFolder & "\osql.exe") = False Or _
                            File.Exists(SelectedFolder & "\bcp.exe") = False Then
                                MessageBox.Show("Please select a valid " & Server & " BIN Folder.", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        ElseIf Server = "Oracle" Then
                            If File.Exists(SelectedFolder & "\sqlplusw.exe") = False Or _
                            File.Exists(SelectedFolder & "\sqlplus.exe") = False Then
                                MessageBox.Show("Please select a valid " & Server & " BIN Folder.", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        ElseIf Server = "IBM DB2" Then
                            If File.Exists(SelectedFolder & "\db2.exe") = False Or _
                            File.Exists(SelectedFolder & "\db2cmd.exe") = False Then
                                MessageBox.Show("Please select a valid " & Server & " BIN Folder.", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        End If
                        If Not TxtBox Is Nothing Then
                            ' SelectedFolder cannot be empty here because of the check above, so
                            ' IIf always chooses it.
                            TxtBox.Text = CStr(IIf(SelectedFolder <> "", SelectedFolder, TxtBox.Text))
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        Finally
            'TXB Color change
            CheckBinFolder(TxtBox, Server)
            ' Finally runs even after the Exit Sub statements above. So the box is recoloured and
            ' the dialog is disposed on every path, including a rejected folder.
            FolderBrowser.Dispose()
            FolderBrowser = Nothing
        End Try

    End Sub

    Private Sub FrmBinFolders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TxtSybaseBinPath.Text = My.Settings.SybaseBINPath
        TxtOracleBinPath.Text = My.Settings.OracleBINPath
        TxtSQLBinPath.Text = My.Settings.SQLServerBINPath
        TxtDB2BinPath.Text = My.Settings.DB2BINPath
        'TXB Folder Color Code
        CheckBinFolder(TxtSybaseBinPath, "Sybase")
        CheckBinFolder(TxtOracleBinPath, "Oracle")
        CheckBinFolder(TxtSQLBinPath, "SQLServer")
        CheckBinFolder(TxtDB2BinPath, "IBM DB2")
        ' Focus goes to OK, so Enter can accept the loaded paths as they are.
        ButOK.Focus()

    End Sub


    ''' <summary>
    ''' A box turns blue only when its folder exists and holds one marker file: bcp.exe for Sybase
    ''' and SQL Server, sqlplus.exe for Oracle, db2.exe for DB2. This is looser than the two-file
    ''' check done when browsing. A Nothing TxtBox raises an exception, which the empty Catch
    ''' swallows.
    ''' </summary>
    Private Sub CheckBinFolder(ByRef TxtBox As TextBox, ByVal pServer As String)
        Try
            ' Red is set first, so an unknown server, a missing folder or an exception all leave
            ' the box red.
            TxtBox.ForeColor = Color.Red
            If IO.Directory.Exists(TxtBox.Text) Then
                If pServer = "Sybase" Or pServer = "SQLServer" Then
                    If File.Exists(TxtBox.Text & "\bcp.exe") Then TxtBox.ForeColor = Color.Blue : Exit Sub
                ElseIf pServer = "Oracle" Then
                    If File.Exists(TxtBox.Text & "\sqlplus.exe") Then TxtBox.ForeColor = Color.Blue : Exit Sub
                ElseIf pServer = "IBM DB2" Then
                    If File.Exists(TxtBox.Text & "\db2.exe") Then TxtBox.ForeColor = Color.Blue : Exit Sub
                End If
            End If
        Catch ex As Exception
            'DO NOTHING'
        End Try
    End Sub

End Class
End Namespace
