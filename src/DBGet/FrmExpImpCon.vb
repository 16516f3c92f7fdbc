' Lets the user copy saved connection settings for Sybase, Oracle, SQL Server and IBM DB2 to a
' .dbc file and read them back from one, limited to the servers whose check boxes are ticked. On
' load the form caches each stored setting that passes a decode check in the pExist fields. Export
' joins the cached settings into one text with a one-character server prefix per line and hands it
' to ExportConnections_Binary. Import reads the file back, splits it on those prefixes and leaves
' the accepted values in the gImport globals.
Namespace DBGet
Public Class FrmExpImpCon
    ''' <summary>
    ''' Each holds the setting exactly as stored, still encoded, or "" when a non-empty setting
    ''' decodes to blank. These values are what export writes.
    ''' </summary>
    Dim pExistSybaseConn As String = ""
    Dim pExistOracleConn As String = ""
    Dim pExistSQLConn As String = ""
    Dim pExistDB2Conn As String = ""
    Dim pWorking As Boolean = False

    Private Sub FrmExpImpCon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    Private Sub FrmExpImpCon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All four servers start selected, so an immediate Export or Import covers every server
        ' type.
        ChkSybase.Checked = True
        ChkOracle.Checked = True
        ChkSQLServer.Checked = True
        ChkDB2Server.Checked = True
        ChkSybase.ForeColor = Color.Black
        ChkOracle.ForeColor = Color.Black
        ChkSQLServer.ForeColor = Color.Black
        ChkDB2Server.ForeColor = Color.Black

        ' The cache must be filled before the user can export, because ButExport_Click reads only
        ' the pExist fields and never the settings.
        GetExistingConnections()
    End Sub

    ''' <summary>
    ''' Builds each cache field the same way: decode the setting and keep the stored value unless
    ''' decoding gives blank text. An empty setting takes the Else branch but still stores "", so
    ''' only a non-empty, undecodable setting is actively dropped. Any exception ends the loading
    ''' silently, and servers not yet reached keep "".
    ''' </summary>
    Private Sub GetExistingConnections()
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim lcnString As String = ""

            lcnString = DecodedCryptStr(My.Settings.SybaseConn, False)
            ' Example: SybaseConn = "" has length 0, so the Else branch runs and pExistSybaseConn
            ' = "". A non-empty SybaseConn that decodes to "   " trims to "", so it is cleared and
            ' not exported.
            If lcnString.Trim = "" And My.Settings.SybaseConn.Length > 0 Then
                pExistSybaseConn = ""
            Else
                pExistSybaseConn = My.Settings.SybaseConn
            End If

            lcnString = DecodedCryptStr(My.Settings.OracleConn, False)
            If lcnString.Trim = "" And My.Settings.OracleConn.Length > 0 Then
                pExistOracleConn = ""
            Else
                pExistOracleConn = My.Settings.OracleConn
            End If

            lcnString = DecodedCryptStr(My.Settings.SQLConn, False)
            If lcnString.Trim = "" And My.Settings.SQLConn.Length > 0 Then
                pExistSQLConn = ""
            Else
                pExistSQLConn = My.Settings.SQLConn
            End If

            lcnString = DecodedCryptStr(My.Settings.DB2Conn, False)
            If lcnString.Trim = "" And My.Settings.DB2Conn.Length > 0 Then
                pExistDB2Conn = ""
            Else
                pExistDB2Conn = My.Settings.DB2Conn
            End If

        Catch ex As Exception
        Finally
            ' The cursor is reset here so it is restored even when decoding throws.
            Me.Cursor = Cursors.Default
            CloseAccess()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the file has been read and split, even if some selected servers had no
    ''' usable line. It returns False only when opening or reading fails. The results go only into
    ''' the four gImport globals, which are cleared first so values from an earlier import never
    ''' survive.
    ''' </summary>
    Private Function ReadImportConnections_Binary(ByVal pImportFileName As String) As Boolean
        Dim vExportReader As System.IO.BinaryReader = Nothing
        Dim lConnectionStr As String = ""
        Dim FNos As Byte = 0
        Dim lDB2Found As Boolean
        Dim lcnString, lMsg As String
        Dim lOracleFound, lSQLFound, lSybaseFound As Boolean
        lSybaseFound = False
        lOracleFound = False
        lSQLFound = False
        lDB2Found = False
        lMsg = ""
        lcnString = ""
        gImportSybaseConn = ""
        gImportOracleConn = ""
        gImportSQLConn = ""
        gImportDB2Conn = ""

        Try
            ReadImportConnections_Binary = False
            Try
                ' ReadString expects one length-prefixed string at the start of the file. A file
                ' in another format throws here and reaches the corrupt-file message.
                vExportReader = New System.IO.BinaryReader(System.IO.File.OpenRead(pImportFileName))
                lConnectionStr = ""
                lConnectionStr = vExportReader.ReadString.Trim
                ' Each non-blank line is checked against the server prefixes: "<" Sybase, "^"
                ' Oracle, ">" SQL Server, "v" DB2. The rest of the line, after the prefix, is the
                ' encoded setting.
                Dim lResult As String() = Split(lConnectionStr, vbCrLf)
                For FNos = 0 To UBound(lResult)
                    If lResult(FNos).Trim <> "" Then
                        ' The first line per server that decodes to non-blank text wins, and later
                        ' lines with the same prefix are skipped by the Found flag. Example: lines
                        ' "<A" then "<B" where A decodes to blank: A is cleared, B is tried, and
                        ' if it decodes the result is "B". A line for an unchecked server fails
                        ' every branch and is ignored.
                        If ChkSybase.Checked And Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 1, 1) = "<" And lSybaseFound = False Then
                            gImportSybaseConn = Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 2)
                            lcnString = DecodedCryptStr(gImportSybaseConn, False)
                            If lcnString.Trim = "" Then
                                gImportSybaseConn = ""
                            Else
                                lSybaseFound = True
                            End If
                        ElseIf ChkOracle.Checked And Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 1, 1) = "^" And lOracleFound = False Then
                            gImportOracleConn = Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 2)
                            lcnString = DecodedCryptStr(gImportOracleConn, False)
                            If lcnString.Trim = "" Then
                                gImportOracleConn = ""
                            Else
                                lOracleFound = True
                            End If
                        ElseIf ChkSQLServer.Checked And Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 1, 1) = ">" And lSQLFound = False Then
                            gImportSQLConn = Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 2)
                            lcnString = DecodedCryptStr(gImportSQLConn, False)
                            If lcnString.Trim = "" Then
                                gImportSQLConn = ""
                            Else
                                lSQLFound = True
                            End If
                        ElseIf ChkDB2Server.Checked And Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 1, 1) = "v" And lDB2Found = False Then
                            gImportDB2Conn = Microsoft.VisualBasic.Mid(lResult(FNos).Trim, 2)
                            lcnString = DecodedCryptStr(gImportDB2Conn, False)
                            If lcnString.Trim = "" Then
                                gImportDB2Conn = ""
                            Else
                                lDB2Found = True
                            End If
                        End If
                    End If
                Next

                ReadImportConnections_Binary = True

                ' Lists every selected server left without a valid line, so one message covers all
                ' missing servers.
                If ChkSybase.Checked And gImportSybaseConn.Trim = "" Then
                    lMsg = lMsg & vbCrLf & "Sybase"
                End If

                If ChkOracle.Checked And gImportOracleConn.Trim = "" Then
                    lMsg = lMsg & vbCrLf & "Oracle"
                End If

                If ChkSQLServer.Checked And gImportSQLConn.Trim = "" Then
                    lMsg = lMsg & vbCrLf & "SQLServer"
                End If

                If ChkDB2Server.Checked And gImportDB2Conn.Trim = "" Then
                    lMsg = lMsg & vbCrLf & "IBM DB2"
                End If

                If lMsg.Trim <> "" Then
                    MessageBox.Show("There are no connections to import for the following servers." & vbCrLf & lMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                ' Shown for any open, read or split failure. The return value stays False from the
                ' assignment above.
                MessageBox.Show("Error occured while reading connections." & vbCrLf & vbCrLf & _
                                "The Import file may possibly be corrupt or invalid." & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            ReadImportConnections_Binary = False
        Finally
            Me.Cursor = Cursors.Default
            ' Close is wrapped because the reader is still Nothing when File.OpenRead itself
            ' failed.
            Try
                vExportReader.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when the user cancels or when the chosen import file does not exist, and callers
    ''' test for that. Both dialogs suggest the same default name, so a file exported with the
    ''' defaults is offered again on import.
    ''' </summary>
    Private Function GetExportImportConnFileName(ByVal pExport As Boolean) As String
        Dim lFileName As String = ""
        If pExport = True Then
            Dim SaveSQL As New System.Windows.Forms.SaveFileDialog
            With SaveSQL
                .DefaultExt = "dbc"
                .FileName = gAppAssemName & "_Connections.dbc"
                .Filter = gAppProdName & " Connections File (*.dbc)|*.dbc"
                .OverwritePrompt = True
                .Title = "Export Connections"
            End With
            If SaveSQL.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    lFileName = SaveSQL.FileName
                    SaveSQL.Dispose()
                    SaveSQL = Nothing
                Catch ex As Exception
                End Try
            End If
        Else
            Dim OpenDir As New System.Windows.Forms.OpenFileDialog
            With OpenDir
                .Title = "Import Connections"
                .FileName = gAppAssemName & "_Connections.dbc"
                .Filter = gAppProdName & " Connections File (*.dbc)|*.dbc"
            End With
            If OpenDir.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If OpenDir.FileName.Trim <> "" Then
                    lFileName = OpenDir.FileName.Trim
                    OpenDir.Dispose()
                    OpenDir = Nothing
                    Try
                        ' OpenFileDialog does not guarantee the file is still there, so existence
                        ' is rechecked. A missing file turns into "" so no read is attempted.
                        If System.IO.File.Exists(lFileName) = False Then
                            MessageBox.Show(lFileName & " does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            lFileName = ""
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

        Return lFileName
    End Function

    Private Sub ButExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExport.Click
        ' With nothing selected there is nothing to export, so the dialog is not shown.
        If ChkSybase.Checked = False And ChkOracle.Checked = False And ChkSQLServer.Checked = False And ChkDB2Server.Checked = False Then
            MessageBox.Show("Please select the server(s) for exporting connections.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim lExportConnStr As String = ""
        Dim lNoExistingServers As String = ""
        If ChkSybase.Checked Then
            If pExistSybaseConn.Trim <> "" Then
                ' Produces lines such as "<" + stored Sybase value + CrLf. The prefixes must match
                ' those tested in ReadImportConnections_Binary, or an import would never find the
                ' line.
                lExportConnStr = lExportConnStr & "<" & pExistSybaseConn & vbCrLf
            Else
                lNoExistingServers = lNoExistingServers & vbCrLf & "Sybase"
            End If
        End If
        If ChkOracle.Checked Then
            If pExistOracleConn.Trim <> "" Then
                lExportConnStr = lExportConnStr & "^" & pExistOracleConn & vbCrLf
            Else
                lNoExistingServers = lNoExistingServers & vbCrLf & "Oracle"
            End If
        End If
        If ChkSQLServer.Checked Then
            If pExistSQLConn.Trim <> "" Then
                lExportConnStr = lExportConnStr & ">" & pExistSQLConn & vbCrLf
            Else
                lNoExistingServers = lNoExistingServers & vbCrLf & "SQLServer"
            End If
        End If

        If ChkDB2Server.Checked Then
            If pExistDB2Conn.Trim <> "" Then
                lExportConnStr = lExportConnStr & "v" & pExistDB2Conn & vbCrLf
            Else
                lNoExistingServers = lNoExistingServers & vbCrLf & "IBM DB2"
            End If
        End If

        ' If at least one selected server has a cached value, export continues, and the selected
        ' servers with no value are only reported. If none has a value, no file is asked for.
        If lExportConnStr.Trim <> "" Then
            If lNoExistingServers.Trim <> "" Then
                MessageBox.Show("There are no saved connections to export for the following servers." & vbCrLf & lNoExistingServers, _
                                             gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Dim lFileName As String = ""
            lFileName = GetExportImportConnFileName(True)

            Me.Cursor = Cursors.WaitCursor
            If lFileName.Trim <> "" Then
                ' The final argument True is passed unchanged to ExportConnections_Binary. A
                ' cancelled dialog gives "", so nothing is written.
                ExportConnections_Binary(lFileName.Trim, lExportConnStr, True)
            End If
            Me.Cursor = Cursors.Default
        Else
            MessageBox.Show("There are no saved connections to export.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        If ChkSybase.Checked = False And ChkOracle.Checked = False And ChkSQLServer.Checked = False And ChkDB2Server.Checked = False Then
            MessageBox.Show("Please select the server(s) for importing connections.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim lFileName As String = ""
        lFileName = GetExportImportConnFileName(False)

        If lFileName.Trim <> "" Then
            ReadImportConnections_Binary(lFileName)
        End If
        ' The notice appears only when at least one gImport value is non-empty, meaning a valid
        ' connection was accepted.
        If gImportSybaseConn.Trim <> "" Or gImportOracleConn.Trim <> "" Or gImportSQLConn.Trim <> "" Or gImportDB2Conn.Trim <> "" Then
            MessageBox.Show("Imported connections will be applied when " & gAppProdName & " is restarted.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
End Namespace
