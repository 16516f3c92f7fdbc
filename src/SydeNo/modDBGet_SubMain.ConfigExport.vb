' Shared helpers that create and size-check the SQL log file, check the registry for an installed
' application class, build commands and readers for whichever ADO.NET provider a connection
' belongs to, and move settings and connection strings to and from files. Connection strings use
' one format throughout: ExportConnections tags each stored value with a one-character prefix and
' joins them as lines, ExportConnections_Binary writes that text as one length-prefixed string,
' and ImportConnectionsFromPrevVersion reads it back with ReadString and splits it by prefix into
' My.Settings. The temp path, log prefix and warning flag are module-wide fields these routines
' share. Most routines here swallow their errors, so callers see failure only as False, an empty
' string or a missing file.
Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports Microsoft.Win32

Namespace SydeNo
Partial Module modDBGet_SubMain

#Region "Variables"

    ''' <summary>
    ''' Once set to True by a Yes answer, CheckLogFileSize returns at once for every later call;
    ''' nothing shown here saves it, so it lasts only while the module is loaded.
    ''' </summary>
    Public gIgnoreLogFileSizeWarning As Boolean
    ''' <summary>
    ''' Warning threshold for the log file in megabytes; being a Byte it holds 0 to 255, so 1024
    ''' times it never overflows.
    ''' </summary>
    Private gLogFileMazSize As Byte

    Public gAppAssemName As String
    Public gAppLogPrefix As String
    ''' <summary>
    ''' Joined straight onto file names with no separator in CreateLogSQL, but with a leading
    ''' backslash in ExportAppConfigEntries.
    ''' </summary>
    Public gAppTempPath As String

#End Region

#Region "Create Empty file to Log SQL statement"

    ''' <summary>
    ''' Makes sure the log file exists and returns its full path, falling back to a default path
    ''' when the file cannot be opened. With an empty path, a temp path of C:\Temp\ and a prefix of
    ''' DBG, the file used is C:\Temp\DBG_Log.log.
    ''' </summary>
    Public Function CreateLogSQL(ByVal pLogFilePath As String, Optional ByVal pShowErrMsg As Byte = 0, Optional ByVal pDeleteLog As Boolean = False) As String
        If pLogFilePath = "" Then
            pLogFilePath = gAppTempPath & gAppLogPrefix & "_Log.log"
        End If

        Dim pLogSQLPath As String = ""
        pLogSQLPath = pLogFilePath
        Dim sw As StreamWriter = Nothing

        Try
            ' Append mode creates a missing file but never truncates an existing one, so opening
            ' the file only to close it keeps earlier log content.
            Dim fs As New FileStream(pLogFilePath, FileMode.Append, FileAccess.Write)
            sw = New StreamWriter(fs)
            ' FileStream.Name gives the absolute path, so a relative argument comes back fully
            ' qualified.
            pLogSQLPath = fs.Name
            sw.Close()
        Catch ex As Exception
            ' pShowErrMsg picks the failure behaviour: 1 shows the exception text, 2 shows a
            ' shorter message and makes the function return an empty string, and any other value
            ' stays silent and returns the default temp log path.
            If pShowErrMsg = 1 Then
                MessageBox.Show("Error occured while attempting to access log folder." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If pShowErrMsg = 2 Then
                MessageBox.Show("Error occured while attempting to access working folder." & vbNewLine, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            pLogSQLPath = gAppTempPath & gAppLogPrefix & "_Log.log"
            If pShowErrMsg = 2 Then
                pLogSQLPath = ""
            End If
        Finally
            Try
                ' Runs even after the close in the Try; when the FileStream constructor failed, sw
                ' is still Nothing and the resulting exception is ignored.
                sw.Close()
            Catch ex As Exception

            End Try
        End Try

        Try
            ' The delete happens after the path was resolved, so the caller still gets the full
            ' path, but the file itself no longer exists afterwards.
            If pDeleteLog = True Then
                If File.Exists(pLogFilePath) = True Then
                    File.Delete(pLogFilePath)
                End If
            End If
        Catch ex As Exception

        End Try

        Return pLogSQLPath
    End Function

#End Region

#Region "Check File size"

    ''' <summary>
    ''' Returns True only when the size, rounded to whole kilobytes, is above zero. CLng rounds half
    ''' to even, so 512 bytes gives 0.5, rounds to 0 and returns False, while 513 bytes rounds to 1
    ''' and returns True. A missing or unreadable file also returns False.
    ''' </summary>
    Public Function CheckFileSize(ByVal pFileName As String) As Boolean
        Try
            Dim tZipFile As New FileInfo(pFileName)
            Dim tZipFileSize As Long = CLng(tZipFile.Length / 1024)

            If tZipFileSize > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

#End Region

#Region "Check SQL log file size"

    ''' <summary>
    ''' Warns once the log passes gLogFileMazSize megabytes. For example, with a limit of 5 the file
    ''' must be over 5120 KB. Answering Yes sets the module flag so later calls skip the check.
    ''' </summary>
    Public Sub CheckLogFileSize(ByVal pLogFileFullName As String)
        If gIgnoreLogFileSizeWarning = True Then
            Exit Sub
        End If
        Try
            Dim sLogFile As New FileInfo(pLogFileFullName)
            Dim sLogFileSize As Long = CLng(sLogFile.Length / 1024)

            ' The size is rounded to whole kilobytes and compared against megabytes times 1024, so
            ' both sides are in kilobytes.
            If sLogFileSize > (1024 * gLogFileMazSize) Then
                Dim tYesNor As New DialogResult
                ' The default button is No, so pressing Enter keeps the warning active.
                tYesNor = MessageBox.Show("SQL Log File is over " & gLogFileMazSize.ToString & " MB in size. Please archive and/or truncate the file." & vbNewLine & vbNewLine & pLogFileFullName & vbNewLine & vbNewLine & "Click 'Yes' if you do not want to see this warning again. Otherwise, click 'No'         ", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If tYesNor = Windows.Forms.DialogResult.Yes Then
                    gIgnoreLogFileSizeWarning = True
                Else
                    gIgnoreLogFileSizeWarning = False
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as a missing file, clears the flag, so the warning stays enabled.
            gIgnoreLogFileSizeWarning = False
        Finally

        End Try

    End Sub

#End Region

#Region "Check required MS Applications"

    ''' <summary>
    ''' Reads the CurVer default value of the application class under HKEY_CLASSES_ROOT and returns
    ''' True only when the number after its last dot is 12 or more. For "Excel.Application.16",
    ''' LastIndexOf(".") is 17, so Mid starts at position 19 and yields "16". A missing key, an enum
    ''' value not listed, or any exception gives False.
    ''' </summary>
    Public Function isAppInstalled(ByVal pAppName As MSApplications) As Boolean
        'Returns True if pApp is installed
        Try
            Dim reg, app, v As String
            Dim key As Microsoft.Win32.RegistryKey
            Dim subKey As RegistryKey

            app = ""
            v = ""

            Select Case pAppName
                Case MSApplications.ACCESS : app = "Access.Application"
                Case MSApplications.EXCEL : app = "Excel.Application"
                Case MSApplications.WORD : app = "Word.Application"
                Case Else
                    Return False
            End Select

            key = Microsoft.Win32.Registry.ClassesRoot

            reg = app + "\CurVer"
            subKey = key.OpenSubKey(reg)

            If subKey Is Nothing Then
                isAppInstalled = False
            Else
                ' v is still empty here, so GetValue reads the key's default (unnamed) value.
                v = subKey.GetValue(v)
                ' Mid is 1-based while LastIndexOf is 0-based, so adding 2 starts just past the
                ' dot; with no dot, LastIndexOf is -1 and Mid starts at 1, keeping the whole
                ' string.
                v = Mid(v, v.LastIndexOf(".") + 2)

                ' Val reads leading digits and gives 0 for non-numeric text, so such text counts
                ' as not installed.
                If Val(v) >= 12 Then
                    isAppInstalled = True
                Else
                    isAppInstalled = False
                End If
            End If

            If subKey IsNot Nothing Then subKey.Close()
            key.Close()

        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Commands"

    ''' <summary>
    ''' Chooses the command class by the connection's full type name and returns it through
    ''' pCommand. A connection type not listed here leaves pCommand unchanged. With a blank or
    ''' whitespace-only SQL string, the command is created without text or connection, and the
    ''' caller must set both before use.
    ''' </summary>
    Public Sub DB_OpenCommand(ByRef pConnection As Object, ByRef pCommand As Object, ByVal pSQLString As String)

        If pSQLString.Trim <> "" Then
            ' The names are compared as text and members are late-bound, so this module needs
            ' Option Strict Off and no compile-time reference to each provider's types.
            Select Case pConnection.GetType.FullName
                Case "System.Data.Odbc.OdbcConnection"
                    pCommand = New OdbcCommand(pSQLString, pConnection)
                Case "System.Data.OracleClient.OracleConnection"
                    pCommand = New System.Data.OracleClient.OracleCommand(pSQLString, pConnection)
                Case "Oracle.DataAccess.Client.OracleConnection"
                    pCommand = Get_Ora_DAC_Command(pSQLString, pConnection)

                    ' This property is set late-bound on whatever Get_Ora_DAC_Command returns; it
                    ' applies only on this branch.
                    pCommand.InitialLONGFetchSize = 32767
                Case "System.Data.SqlClient.SqlConnection"
                    pCommand = New SqlClient.SqlCommand(pSQLString, pConnection)
            End Select
        Else
            Select Case pConnection.GetType.FullName
                Case "System.Data.Odbc.OdbcConnection"
                    pCommand = New OdbcCommand()
                Case "System.Data.OracleClient.OracleConnection"
                    pCommand = New OracleClient.OracleCommand()
                Case "Oracle.DataAccess.Client.OracleConnection"
                    pCommand = Get_Ora_DAC_Command("", Nothing)

                    pCommand.InitialLONGFetchSize = 32767
                Case "System.Data.SqlClient.SqlConnection"
                    pCommand = New SqlClient.SqlCommand()
            End Select
        End If

    End Sub

#End Region

#Region "Execute Reader"

    ''' <summary>
    ''' Builds a command for pSQLString and returns an open reader through pReader. Although every
    ''' parameter is Optional, pConnection must not be Nothing, because its GetType call would
    ''' throw.
    ''' </summary>
    Public Sub DB_ExecuteReader(Optional ByRef pConnection As Object = Nothing, Optional ByRef pCommand As Object = Nothing, Optional ByRef pTransaction As Object = Nothing, Optional ByRef pSQLString As String = "", Optional ByRef pReader As Object = Nothing)

        DB_OpenCommand(pConnection, pCommand, pSQLString)

        ' The transaction is attached for every provider listed except the Oracle.DataAccess one,
        ' which is left without it.
        If pConnection.GetType.FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
            If pTransaction Is Nothing = False Then
                pCommand.Transaction = pTransaction
            End If
        End If

        ' The reader passed in is closed before running the new command, since pReader is then
        ' overwritten and an earlier reader would otherwise stay open on the connection.
        If pReader Is Nothing = False Then
            If pReader.IsClosed = False Then
                pReader.Close()
            End If
        End If

        pReader = pCommand.ExecuteReader()

    End Sub

#End Region

#Region "ReadMe"

    ''' <summary>
    ''' The tab number is stored in the shared field before the modal dialog opens; any error while
    ''' showing it is ignored.
    ''' </summary>
    Public Sub ShowReadMe(ByVal pTab As Byte)
        Try
            gReadMeTab = pTab
            FrmReadMe.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Export App.Config entries"

    ''' <summary>
    ''' Writes the listed My.Settings values as Name=Value lines to a hidden system file, then
    ''' exports the connection strings to the default desktop file. An empty name means
    ''' dbgconfig.ini under gAppTempPath.
    ''' </summary>
    Public Sub ExportAppConfigEntries(Optional ByVal pConfigExportFileName As String = "")
        If pConfigExportFileName = "" Then
            Dim pEXEPath As String = ""
            pEXEPath = Application.StartupPath
            pConfigExportFileName = gAppTempPath & "\dbgconfig.ini"
        End If

        Dim sw As StreamWriter = Nothing
        Dim fs As FileStream = Nothing

        Try

            'Delete existing file
            Try
                ' Deletion comes first because a FileStream with FileMode.Create fails with access
                ' denied on an existing hidden file, and the file is made hidden at the end of
                ' each run.
                If File.Exists(pConfigExportFileName) = True Then
                    File.Delete(pConfigExportFileName)
                End If
            Catch ex As Exception

            End Try

            fs = New FileStream(pConfigExportFileName, FileMode.Create, FileAccess.Write)
            sw = New StreamWriter(fs)

            With sw
                ' One line per setting in a fixed order; values are written with ToString and no
                ' escaping, so a value holding a line break would split its entry.
                .WriteLine("CreateShortCut=" & My.Settings.CreateShortCut.ToString)
                .WriteLine("WorkingFolder=" & My.Settings.WorkingFolder.ToString)
                .WriteLine("FileExtn=" & My.Settings.FileExtn.ToString)
                .WriteLine("SybaseConn=" & My.Settings.SybaseConn.ToString)
                .WriteLine("OracleConn=" & My.Settings.OracleConn.ToString)
                .WriteLine("AppAdmin=" & My.Settings.AppAdmin.ToString)
                .WriteLine("IncludeIdx=" & My.Settings.IncludeIdx.ToString)
                .WriteLine("wPosition=" & My.Settings.wPosition.ToString)
                .WriteLine("Highlightkeywords=" & My.Settings.HighlightKeywords.ToString)
                .WriteLine("SQLConn=" & My.Settings.SQLConn.ToString)
                .WriteLine("DLLOnClick=" & My.Settings.DLLOnClick.ToString)
                .WriteLine("ReuseResults=" & My.Settings.ReuseResults.ToString)
                .WriteLine("NatIDX=" & My.Settings.NatIDX.ToString)
                .WriteLine("ShowLineNumber=" & My.Settings.ShowLineNumber.ToString)
                .WriteLine("HighlightOnlyKeywords=" & My.Settings.HighlightOnlyKeywords.ToString)
                .WriteLine("DB2Conn=" & My.Settings.DB2Conn.ToString)
                .WriteLine("HeadFoot=" & My.Settings.HeadFoot.ToString)
                .WriteLine("LogFile=" & My.Settings.LogFile.ToString)
                .WriteLine("LogSQLPath=" & My.Settings.LogSQLPath.ToString)
                .WriteLine("DropTemp=" & My.Settings.DropTemp.ToString)
                .WriteLine("AutoUpdate=" & My.Settings.AutoUpdate.ToString)
                .WriteLine("AutUpdPath=" & My.Settings.AutUpdPath.ToString)
                .WriteLine("SybaseBINPath=" & My.Settings.SybaseBINPath.ToString)
                .WriteLine("OracleBINPath=" & My.Settings.OracleBINPath.ToString)
                .WriteLine("SQLServerBINPath=" & My.Settings.SQLServerBINPath.ToString)
                .WriteLine("DB2BINPath=" & My.Settings.DB2BINPath.ToString)
                .WriteLine("AppSchBeginClr=" & My.Settings.AppSchBeginClr.ToString)
                .WriteLine("AppSchEndClr=" & My.Settings.AppSchEndClr.ToString)
                .WriteLine("AppSchClr=" & My.Settings.AppSchClr.ToString)
                .WriteLine("AppInfoClr=" & My.Settings.AppInfoClr.ToString)
                .WriteLine("AppSchText=" & My.Settings.AppSchText.ToString)
                .WriteLine("AppSchSingleQuote=" & My.Settings.AppSchSingleQuote.ToString)
                .WriteLine("AppSchDoubleQuote=" & My.Settings.AppSchDoubleQuote.ToString)
                .WriteLine("AppSchSingleLine=" & My.Settings.AppSchSingleLine.ToString)
                .WriteLine("AppSchMultiLine=" & My.Settings.AppSchMultiLine.ToString)
                .WriteLine("AppSchSearchText=" & My.Settings.AppSchSearchText.ToString)
                .WriteLine("AppSchKeyword=" & My.Settings.AppSchKeyword.ToString)
                .WriteLine("AppSchSQLBack=" & My.Settings.AppSchSQLBack.ToString)
                .WriteLine("RecentFiles=" & My.Settings.RecentFiles.ToString)
            End With

            ' The writer must be closed before the attributes are set, so the content is flushed
            ' and the file released.
            sw.Close()
            File.SetAttributes(pConfigExportFileName, FileAttributes.Hidden Or FileAttributes.System)

            ' An empty file name sends the connections to a dated file on the desktop, and True
            ' shows the success message. Since the errors of both steps are swallowed, the caller
            ' learns nothing of a failure.
            ExportConnections("", True)

        Catch ex As Exception

        Finally
            Try
                sw.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Reads a connections file written by ExportConnections_Binary and stores each tagged line in
    ''' My.Settings. The first character picks the target: "&lt;" Sybase, "^" Oracle, "&gt;" SQL
    ''' Server and "v" DB2. Returns True only after the settings are saved, and False when the file
    ''' is missing or reading fails.
    ''' </summary>
    Private Function ImportConnectionsFromPrevVersion(ByVal pImportFileName As String) As Boolean

        If File.Exists(pImportFileName) = False Then
            Exit Function
        End If

        Dim gTempEnCrStr As String = ""
        ' As a Byte the loop counter reaches at most 255, so input with more than 256 lines
        ' overflows, ends in the inner catch, and leaves the result False with nothing saved.
        Dim i As Byte = 0

        Dim mConnStringImpStr As String = ""
        Dim mConnBinRead As BinaryReader = Nothing

        Dim bConnReadSyb As Boolean = False
        Dim bConnReadOra As Boolean = False
        Dim bConnReadSQL As Boolean = False
        Dim bConnReadDB2 As Boolean = False

        Dim tmpSybConn As String = ""
        Dim tmpOraConn As String = ""
        Dim tmpSQLConn As String = ""
        Dim tmpDB2Conn As String = ""

        Dim DecCrStr As String = ""

        Try
            ImportConnectionsFromPrevVersion = False

            Try
                mConnBinRead = New BinaryReader(File.OpenRead(pImportFileName))
                mConnStringImpStr = ""
                ' ReadString expects the length prefix that BinaryWriter.Write(String) puts before
                ' the text, which is how ExportConnections_Binary writes it.
                mConnStringImpStr = mConnBinRead.ReadString().Trim()
                Dim mConnString As String() = Split(mConnStringImpStr, vbNewLine)

                For i = 0 To mConnString.GetUpperBound(0)
                    If mConnString(i).Trim <> "" Then
                        ' The tag character is removed with Mid(…, 2). When DecodedCryptStr gives
                        ' blank text for the rest, the setting is set to empty and the flag stays
                        ' False, so a later line with the same tag can still fill it. After a
                        ' non-blank result, further lines with that tag are ignored.
                        If Mid(mConnString(i).Trim, 1, 1) = "<" And bConnReadSyb = False Then
                            tmpSybConn = Mid(mConnString(i).Trim, 2)
                            DecCrStr = DecodedCryptStr(tmpSybConn, False)
                            If DecCrStr.Trim = "" Then
                                tmpSybConn = ""
                            Else
                                bConnReadSyb = True
                            End If
                            My.Settings.SybaseConn = tmpSybConn
                        ElseIf Mid(mConnString(i).Trim, 1, 1) = "^" And bConnReadOra = False Then
                            tmpOraConn = Mid(mConnString(i).Trim, 2)
                            DecCrStr = DecodedCryptStr(tmpOraConn, False)
                            If DecCrStr.Trim = "" Then
                                tmpOraConn = ""
                            Else
                                bConnReadOra = True
                            End If
                            My.Settings.OracleConn = tmpOraConn
                        ElseIf Mid(mConnString(i).Trim, 1, 1) = ">" And bConnReadSQL = False Then
                            tmpSQLConn = Mid(mConnString(i).Trim, 2)
                            DecCrStr = DecodedCryptStr(tmpSQLConn, False)
                            If DecCrStr.Trim = "" Then
                                tmpSQLConn = ""
                            Else
                                bConnReadSQL = True
                            End If
                            My.Settings.SQLConn = tmpSQLConn
                        ElseIf Mid(mConnString(i).Trim, 1, 1) = "v" And bConnReadDB2 = False Then
                            tmpDB2Conn = Mid(mConnString(i).Trim, 2)
                            DecCrStr = DecodedCryptStr(tmpDB2Conn, False)
                            If DecCrStr.Trim = "" Then
                                tmpDB2Conn = ""
                            Else
                                bConnReadDB2 = True
                            End If
                            My.Settings.DB2Conn = tmpDB2Conn
                        End If
                    End If
                Next

                ' The values are saved and then reloaded, so the in-memory settings match what was
                ' written to storage.
                My.Settings.Save()
                My.Settings.Reload()

                ImportConnectionsFromPrevVersion = True

            Catch ex As Exception

            End Try
        Catch ex As Exception
            ImportConnectionsFromPrevVersion = False
        Finally
            Try
                ' mConnBinRead is Nothing when opening the file failed; the resulting exception is
                ' ignored.
                mConnBinRead.Close()
            Catch ex As Exception

            End Try
        End Try
    End Function

#End Region

#Region "Export Connections"

    ''' <summary>
    ''' Writes the four stored connection strings, each tagged with its prefix character, to a
    ''' binary file through ExportConnections_Binary. With no file name given, the file goes to the
    ''' desktop with a dated name. Nothing is written when all four strings are blank. Every
    ''' exception is swallowed.
    ''' </summary>
    Public Sub ExportConnections(Optional ByVal pSaveFileName As String = "", Optional ByVal pShowMsg As Boolean = True, Optional ByVal pHide As Boolean = False)
        Try
            Dim tSyb, tOra, tSQL, tDB2, tInName, tExportFilePath As String
            tSyb = "" : tOra = "" : tDB2 = "" : tSQL = "" : tInName = "" : tExportFilePath = ""

            If pSaveFileName = "" Then

                ' Builds a short name from the application name with the product and assembly
                ' names removed. Replace is case-sensitive, so all three are upper-cased first.
                ' For example, "VIEWER APP 2.5" with product "Viewer" and assembly "App" becomes "
                ' 2.5", then "  25" after the dot is removed, and "25" after trimming.
                tInName = gAppName.ToUpper.Trim
                tInName = tInName.Replace(gAppProdName.ToUpper.Trim, "")
                tInName = tInName.Replace(gAppAssemName.ToUpper.Trim, "")
                tInName = tInName.Replace(".", "").Trim

                tExportFilePath = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                ' The result looks like <prefix>_ConV_25_<date>.dbc, with the date text taken from
                ' GetCurrentDateT.
                tExportFilePath &= "\" & gAppLogPrefix & "_ConV_" & tInName & "_" & GetCurrentDateT() & ".dbc"

            Else
                ' A given file is deleted up front; if that deletion fails, the method returns
                ' without exporting anything.
                Try
                    If File.Exists(pSaveFileName) = True Then
                        File.Delete(pSaveFileName)
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
                tExportFilePath = pSaveFileName
            End If

            Dim mConnStringExp As String = ""
            Dim tCrStr As String = ""

            'Sybase connection string
            tCrStr = DecodedCryptStr(My.Settings.SybaseConn, False)
            ' A stored value is dropped only when it is non-empty but DecodedCryptStr gives blank
            ' text for it; otherwise it is kept unchanged, including an empty value.
            If tCrStr.Trim = "" And My.Settings.SybaseConn.Length > 0 Then
                tSyb = ""
            Else
                tSyb = My.Settings.SybaseConn
            End If

            'Oracle connecrion string
            tCrStr = DecodedCryptStr(My.Settings.OracleConn, False)
            If tCrStr.Trim = "" And My.Settings.OracleConn.Length > 0 Then
                tOra = ""
            Else
                tOra = My.Settings.OracleConn
            End If

            'SQL connection string
            tCrStr = DecodedCryptStr(My.Settings.SQLConn, False)
            If tCrStr.Trim = "" And My.Settings.SQLConn.Length > 0 Then
                tSQL = ""
            Else
                tSQL = My.Settings.SQLConn
            End If

            'DB2 connection string
            tCrStr = DecodedCryptStr(My.Settings.DB2Conn, False)
            If tCrStr.Trim = "" And My.Settings.DB2Conn.Length > 0 Then
                tDB2 = ""
            Else
                tDB2 = My.Settings.DB2Conn
            End If

            ' The order and tag characters must match the ones ImportConnectionsFromPrevVersion
            ' checks for; each entry ends with vbNewLine, which is the separator the import splits
            ' on.
            If tSyb.Trim <> "" Then mConnStringExp &= "<" & tSyb & vbNewLine
            If tOra.Trim <> "" Then mConnStringExp &= "^" & tOra & vbNewLine
            If tSQL.Trim <> "" Then mConnStringExp &= ">" & tSQL & vbNewLine
            If tDB2.Trim <> "" Then mConnStringExp &= "v" & tDB2 & vbNewLine

            If mConnStringExp.Trim <> "" Then
                ' Passing False keeps the binary writer silent, so only this method's own success
                ' message can appear, and only when pShowMsg is True.
                If ExportConnections_Binary(tExportFilePath, mConnStringExp, False) = True Then
                    If pShowMsg = True Then
                        MessageBox.Show("Database connections are successfully exported to the following location." & vbNewLine & vbNewLine & tExportFilePath & vbNewLine, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If

            ' Hiding is applied only when the file exists; after a failed write, or when there was
            ' nothing to export, no file is touched.
            If pHide = True Then
                If File.Exists(tExportFilePath) = True Then
                    File.SetAttributes(tExportFilePath, FileAttributes.Hidden Or FileAttributes.System)
                End If
            End If

        Catch ex As Exception

        Finally

        End Try
    End Sub

#End Region


#Region "Export Connections - Binary Files"

    ''' <summary>
    ''' Writes mBinConnString as one length-prefixed string and returns True on success. Any
    ''' existing file is removed first because File.OpenWrite does not truncate, and leftover bytes
    ''' from a longer old file would otherwise remain after the new data.
    ''' </summary>
    Public Function ExportConnections_Binary(ByVal pExportFileName As String, ByVal mBinConnString As String, Optional ByVal pShowMsg As Boolean = True) As Boolean

        Dim bFileWrite As BinaryWriter = Nothing

        Try
            ExportConnections_Binary = False
            Try
                If File.Exists(pExportFileName) Then
                    File.Delete(pExportFileName)
                End If
            Catch ex As Exception

            End Try

            Try
                bFileWrite = New BinaryWriter(File.OpenWrite(pExportFileName))
                ' BinaryWriter.Write(String) writes a 7-bit encoded length and then the UTF-8
                ' bytes, which is the format BinaryReader.ReadString reads back.
                bFileWrite.Write(mBinConnString)
            Catch ex As Exception
                Try
                    ' bFileWrite is Nothing when opening the file failed; the catch absorbs that
                    ' case, and the Finally below repeats the close the same way.
                    bFileWrite.Close()
                Catch ex1 As Exception

                End Try
                If pShowMsg Then
                    MessageBox.Show("Error occured while exporting Connections.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Leaving here keeps the return value at False, and the Finally block still runs.
                Exit Function
            End Try

            ' Set before the success message is shown, so a failure while showing the message
            ' sends control to the outer catch, which sets the result back to False and deletes
            ' the file.
            ExportConnections_Binary = True

            If pShowMsg Then
                MessageBox.Show("Connections successfully exported.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception
            ExportConnections_Binary = False
            Try
                'Delete connections file
                If File.Exists(pExportFileName) Then
                    File.Delete(pExportFileName)
                End If
            Catch ex1 As Exception

            End Try
        Finally
            Try
                ' The Finally closes the writer, which flushes the string and releases the file; a
                ' writer that was already closed or never created only raises an exception that is
                ' ignored here.
                bFileWrite.Close()
            Catch ex As Exception

            End Try
        End Try
    End Function

#End Region

End Module
End Namespace
