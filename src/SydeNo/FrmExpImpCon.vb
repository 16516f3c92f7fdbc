' Lets the user pick which of four server kinds (Sybase, Oracle, SQL Server, DB2) to move stored
' connection strings for, then exports them to a .dbc file or imports them from one. On load all
' four boxes are checked and the stored settings are screened into private fields. Export builds
' one text block with a one-character marker per server and passes it to ExportConnections_Binary.
' Import reads that block back, splits it by line and fills the shared gImport globals, and the
' user is told the values apply after a restart. pWorking is set while either button handler runs,
' so Escape cannot close the form mid-operation.
Option Strict On
Option Explicit On

Imports System.IO

Namespace SydeNo
Public Class FrmExpImpCon

    ''' <summary>
    ''' Holds the stored connection string for each server, read once at load by
    ''' GetExistingConnections. Export uses only these fields, so settings changed after the form
    ''' opens are not picked up. An empty value means there is nothing to export for that server.
    ''' </summary>
    Private pExistSybaseConn As String = ""
    Private pExistOracleConn As String = ""
    Private pExistSQLConn As String = ""
    Private pExistDB2Conn As String = ""

    ''' <summary>
    ''' True while an export or import handler is running; the KeyDown handler checks it before
    ''' closing the form.
    ''' </summary>
    Private pWorking As Boolean = False

    Private Sub FrmExpImpCon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Not pWorking Then
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' All servers start selected, so a plain Export or Import covers all four; the existing
    ''' connections are loaded only after that.
    ''' </summary>
    Private Sub FrmExpImpCon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChkSybase.Checked = True
        ChkOracle.Checked = True
        ChkSQLServer.Checked = True
        ChkDB2Server.Checked = True

        ChkSybase.ForeColor = Color.Black
        ChkOracle.ForeColor = Color.Black
        ChkSQLServer.ForeColor = Color.Black
        ChkDB2Server.ForeColor = Color.Black

        GetExistingConnections()
    End Sub

    ''' <summary>
    ''' Every server follows the same rule. If the setting is non-empty but DecodedCryptStr returns
    ''' a blank result, the field is left empty, so export lists that server as missing. Otherwise
    ''' the raw setting is copied unchanged, including an empty one. An exception is swallowed, so
    ''' later fields keep their earlier values. Finally restores the cursor and calls CloseAccess.
    ''' </summary>
    Private Sub GetExistingConnections()
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim pPassword As String = ""

            '-- Sybase Connection --'
            pPassword = DecodedCryptStr(My.Settings.SybaseConn, False)
            ' A non-empty setting whose decoded result trims to "" ends as ""; an empty setting
            ' also ends as "", through the Else branch.
            If pPassword.Trim = "" And My.Settings.SybaseConn.Length > 0 Then
                pExistSybaseConn = ""
            Else
                pExistSybaseConn = My.Settings.SybaseConn
            End If

            '-- Oracle Server Connection --'
            pPassword = DecodedCryptStr(My.Settings.OracleConn, False)
            If pPassword.Trim = "" And My.Settings.OracleConn.Length > 0 Then
                pExistOracleConn = ""
            Else
                pExistOracleConn = My.Settings.OracleConn
            End If

            '-- SQL Server Server Connection --'
            pPassword = DecodedCryptStr(My.Settings.SQLConn, False)
            If pPassword.Trim = "" And My.Settings.SQLConn.Length > 0 Then
                pExistSQLConn = ""
            Else
                pExistSQLConn = My.Settings.SQLConn
            End If

            '-- DB2 Server Connection --'
            pPassword = DecodedCryptStr(My.Settings.DB2Conn, False)
            If pPassword.Trim = "" And My.Settings.DB2Conn.Length > 0 Then
                pExistDB2Conn = ""
            Else
                pExistDB2Conn = My.Settings.DB2Conn
            End If

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
            CloseAccess()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the file has been read and parsed, even if no server was imported, and
    ''' False if opening or reading threw. The gImport globals are cleared first, so a failed read
    ''' leaves none of a previous import behind.
    ''' </summary>
    Private Function ReadImportConnections_Binary(ByVal pImportFileName As String) As Boolean
        Dim pBR As BinaryReader = Nothing

        Dim pAllConn As String = ""
        Dim pConnCount As Byte = 0

        Dim pExistsSybase As Boolean = False
        Dim pExistsOracle As Boolean = False
        Dim pExistsSQL As Boolean = False
        Dim pExistsDB2 As Boolean = False

        Dim pPassword As String = ""
        Dim pNotImportedMsg As String = ""

        pExistsSybase = False
        pExistsOracle = False
        pExistsSQL = False
        pExistsDB2 = False

        gImportSybaseConn = ""
        gImportOracleConn = ""
        gImportSQLConn = ""
        gImportDB2Conn = ""

        Dim pArray() As String

        Try
            ReadImportConnections_Binary = False

            Try
                pBR = New BinaryReader(File.OpenRead(pImportFileName))

                pAllConn = ""
                ' The whole payload is one length-prefixed string read by BinaryReader.ReadString,
                ' so the file must begin with such a string.
                pAllConn = pBR.ReadString.Trim


                ' Splits on vbNewLine, the same separator ButExport_Click appends after each
                ' entry. The trailing separator leaves an empty last element, which the blank test
                ' below skips.
                pArray = Split(pAllConn, vbNewLine)

                For pConnCount = 0 To CByte(pArray.GetUpperBound(0))
                    If pArray(pConnCount).Trim <> "" Then
                        ' The first character selects the server: "<" Sybase, "^" Oracle, ">" SQL
                        ' Server, "v" DB2. Mid(...,2) keeps the rest as the connection. Lines for
                        ' unchecked servers are ignored. The pExists flag keeps the first accepted
                        ' line per server from being overwritten by later ones. Example: "^abc"
                        ' with Oracle checked sets gImportOracleConn to "abc" if it decodes to a
                        ' non-blank result.
                        If ChkSybase.Checked And Mid(pArray(pConnCount).Trim, 1, 1) = "<" And Not pExistsSybase Then
                            gImportSybaseConn = Mid(pArray(pConnCount).Trim, 2)
                            pPassword = DecodedCryptStr(gImportSybaseConn, False)
                            ' A line that decodes to blank is discarded, and the server stays open
                            ' for a later line in the file.
                            If pPassword.Trim = "" Then
                                gImportSybaseConn = ""
                            Else
                                pExistsSybase = True
                            End If
                        ElseIf ChkOracle.Checked And Mid(pArray(pConnCount).Trim, 1, 1) = "^" And Not pExistsOracle Then
                            gImportOracleConn = Mid(pArray(pConnCount).Trim, 2)
                            pPassword = DecodedCryptStr(gImportOracleConn, False)
                            If pPassword.Trim = "" Then
                                gImportOracleConn = ""
                            Else
                                pExistsOracle = True
                            End If
                        ElseIf ChkSQLServer.Checked And Mid(pArray(pConnCount).Trim, 1, 1) = ">" And Not pExistsSQL Then
                            gImportSQLConn = Mid(pArray(pConnCount).Trim, 2)
                            pPassword = DecodedCryptStr(gImportSQLConn, False)
                            If pPassword.Trim = "" Then
                                gImportSQLConn = ""
                            Else
                                pExistsSQL = True
                            End If
                        ElseIf ChkDB2Server.Checked And Mid(pArray(pConnCount).Trim, 1, 1) = "v" And Not pExistsDB2 Then
                            gImportDB2Conn = Mid(pArray(pConnCount).Trim, 2)
                            pPassword = DecodedCryptStr(gImportDB2Conn, False)
                            If pPassword.Trim = "" Then
                                gImportDB2Conn = ""
                            Else
                                pExistsDB2 = True
                            End If
                        End If
                    End If
                Next pConnCount

                ' Set before the summary, so True means the file parsed even when some servers got
                ' nothing.
                ReadImportConnections_Binary = True

                ' Every checked server left without an accepted connection is listed in one error
                ' message.
                If ChkSybase.Checked Then
                    If gImportSybaseConn.Trim = "" Then
                        pNotImportedMsg &= vbNewLine & "Sybase"
                    End If
                End If

                If ChkOracle.Checked Then
                    If gImportOracleConn.Trim = "" Then
                        pNotImportedMsg &= vbNewLine & "Oracle"
                    End If
                End If

                If ChkSQLServer.Checked Then
                    If gImportSQLConn.Trim = "" Then
                        pNotImportedMsg &= vbNewLine & "SQLServer"
                    End If
                End If

                If ChkDB2Server.Checked Then
                    If gImportDB2Conn.Trim = "" Then
                        pNotImportedMsg &= vbNewLine & "IBM DB2"
                    End If
                End If

                If pNotImportedMsg.Trim <> "" Then
                    MessageBox.Show("There are no connections to import for the following servers." & vbNewLine & pNotImportedMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Catch ex As Exception
                ' Any read or parse failure lands here; the function then returns the False set at
                ' its start.
                MessageBox.Show("Error occured while reading connections." & vbNewLine & vbNewLine & "The Import" & _
                    " file may possibly be corrupt or invalid." & vbNewLine, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            ReadImportConnections_Binary = False
        Finally
            Me.Cursor = Cursors.Default
            ' pBR is still Nothing if File.OpenRead threw; the surrounding Try absorbs the failed
            ' Close.
            Try
                pBR.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' For export it shows a save dialog and returns the chosen path, or "" on cancel. For import
    ''' it shows an open dialog and returns the trimmed path only if the file exists; otherwise it
    ''' shows a message and returns "". Callers treat "" as nothing to do.
    ''' </summary>
    Private Function GetExportImportConnFileName(ByVal pExport As Boolean) As String
        Dim pFileName As String = ""

        If pExport = True Then
            Dim pSaveFileDlg As New SaveFileDialog

            With pSaveFileDlg
                .DefaultExt = "dbc"
                .FileName = gAppAssemName & "_Connections.dbc"
                .Filter = gAppProdName & " Connections File (*.dbc)|*.dbc"
                ' The user is asked before an existing export file is replaced.
                .OverwritePrompt = True
                .Title = "Export Connections"
            End With

            If pSaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    pFileName = pSaveFileDlg.FileName
                    pSaveFileDlg.Dispose()
                    pSaveFileDlg = Nothing
                Catch ex As Exception
                End Try
            End If
        Else
            Dim pOpenFileDlg As New OpenFileDialog

            With pOpenFileDlg
                .Title = "Import Connections"
                .FileName = gAppAssemName & "_Connections.dbc"
                .Filter = gAppProdName & " Connections File (*.dbc)|*.dbc"
            End With

            If pOpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                If pOpenFileDlg.FileName.Trim <> "" Then
                    pFileName = pOpenFileDlg.FileName.Trim
                    pOpenFileDlg.Dispose()
                    pOpenFileDlg = Nothing

                    Try
                        ' Existence is checked again after the dialog closes; a missing file
                        ' clears the result so the caller skips the read.
                        If Not File.Exists(pFileName) Then
                            MessageBox.Show(pFileName & " does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pFileName = ""
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

        Return pFileName
    End Function

    ''' <summary>
    ''' Builds the export text from the pExist fields of the checked servers. Each one present adds
    ''' its marker, its string and vbNewLine, the markers ReadImportConnections_Binary looks for.
    ''' Example: Sybase "S" and DB2 "D" checked and present give "&lt;S" &amp; vbNewLine &amp; "vD"
    ''' &amp; vbNewLine.
    ''' </summary>
    Private Sub ButExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExport.Click
        If Not ChkSybase.Checked And Not ChkOracle.Checked And Not ChkSQLServer.Checked And Not ChkDB2Server.Checked Then
            MessageBox.Show("Please select the server(s) for exporting connections.", gAppName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returns before pWorking is set, so the flag stays False.
            Return
        Else
            pWorking = True
        End If

        Dim pConnToExport As String = ""
        Dim pExpMsg As String = ""

        If ChkSybase.Checked = True Then
            If pExistSybaseConn.Trim <> "" Then
                pConnToExport &= "<" & pExistSybaseConn & vbNewLine
            Else
                pExpMsg &= vbNewLine & "Sybase"
            End If
        End If

        If ChkOracle.Checked Then
            If pExistOracleConn.Trim <> "" Then
                pConnToExport &= "^" & pExistOracleConn & vbNewLine
            Else
                pExpMsg &= vbNewLine & "Oracle"
            End If
        End If

        If ChkSQLServer.Checked Then
            If pExistSQLConn.Trim <> "" Then
                pConnToExport &= ">" & pExistSQLConn & vbNewLine
            Else
                pExpMsg &= vbNewLine & "SQLServer"
            End If
        End If

        If ChkDB2Server.Checked Then
            If pExistDB2Conn.Trim <> "" Then
                pConnToExport &= "v" & pExistDB2Conn & vbNewLine

            Else
                pExpMsg &= vbNewLine & "IBM DB2"
            End If
        End If

        ' A partial export goes ahead after a warning listing the missing servers. If no checked
        ' server has a connection, no file is offered.
        If pConnToExport.Trim <> "" Then
            If pExpMsg.Trim <> "" Then
                MessageBox.Show("There are no saved connections to export for the following servers." & "" & _
                    vbNewLine & pExpMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Dim pFileName As String = ""
            pFileName = GetExportImportConnFileName(True)

            Me.Cursor = Cursors.WaitCursor

            ' A cancelled save dialog returns "", so nothing is written.
            If pFileName.Trim <> "" Then
                Call ExportConnections_Binary(pFileName.Trim, pConnToExport, True)
            End If

            Me.Cursor = Cursors.Default
        Else
            MessageBox.Show("There are no saved connections to export.", gAppName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Reached on every path after the flag was set, which lets Escape close the form again.
        pWorking = False
    End Sub

    ''' <summary>
    ''' Needs at least one server checked. The file name comes from GetExportImportConnFileName, and
    ''' reading and filtering happen in ReadImportConnections_Binary, which writes to the gImport
    ''' globals.
    ''' </summary>
    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        If Not ChkSybase.Checked And Not ChkOracle.Checked And Not ChkSQLServer.Checked And Not ChkDB2Server.Checked Then
            MessageBox.Show("Please select the server(s) for importing connections.", gAppName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        Else
            pWorking = True
        End If

        Dim pFileName As String = ""

        pFileName = GetExportImportConnFileName(False)

        If pFileName.Trim <> "" Then
            Call ReadImportConnections_Binary(pFileName)
        End If

        ' The restart notice appears only when at least one gImport global holds a connection;
        ' nothing here writes them to settings.
        If gImportSybaseConn.Trim <> "" Or gImportOracleConn.Trim <> "" Or gImportSQLConn.Trim <> "" Or gImportDB2Conn.Trim <> "" Then
            MessageBox.Show("Imported connections will be applied when " & gAppProdName & " is restarted.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        pWorking = False
    End Sub

End Class
End Namespace
