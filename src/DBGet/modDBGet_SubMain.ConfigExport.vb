' Collects helpers shared by the DBGet main module: detecting installed Office applications
' through registry ProgIDs, building and running database commands against a late-bound
' connection, and exporting or importing application settings and saved connection strings.
' DB_OpenCommand chooses a provider command from the connection's runtime type, reaching ODP.NET
' only through the reflection factories at the end, and DB_ExecuteReader builds on it.
' ExportAppConfigEntries writes settings to a hidden key=value file and then calls
' ExportConnections, which filters the four stored connection strings and passes them to
' ExportConnections_Binary as one prefixed, CRLF-separated string.
' ImportConnectionsFromPrevVersion reads that same layout back into My.Settings. Most steps
' swallow their own exceptions, so failure shows up as a False result or a file that is not
' written.
Namespace DBGet
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Returns True only when the ProgID's CurVer entry ends in a version of 12 or later; an
    ''' unlisted enum value, a missing key or any exception gives False, since the empty Catch
    ''' leaves the Boolean result at its default.
    ''' </summary>
    Function isAppInstalled(ByVal pAppName As MSApplications) As Boolean
        Dim ms_registyKey As Microsoft.Win32.RegistryKey
        Dim lkey As Microsoft.Win32.RegistryKey
        Dim lstrExcelCurVer As String = ""
        Dim lstrVersion As String = ""
        Try
            ' Each enum value maps to a ProgID whose CurVer subkey under HKEY_CLASSES_ROOT names
            ' the current versioned ProgID.
            Select Case pAppName
                Case MSApplications.ACCESS
                    lstrExcelCurVer = "Access.Application"
                Case MSApplications.EXCEL
                    lstrExcelCurVer = "Excel.Application"
                Case MSApplications.WORD
                    lstrExcelCurVer = "Word.Application"
                Case Else
                    Return False
            End Select

            ms_registyKey = Microsoft.Win32.Registry.ClassesRoot
            lkey = ms_registyKey.OpenSubKey(lstrExcelCurVer & "\CurVer")
            ' OpenSubKey returns Nothing when the key is absent, which is taken to mean the
            ' application is not registered.
            If (lkey Is Nothing) Then
                isAppInstalled = False
            Else
                ' lstrVersion is still empty here, so GetValue reads the key's default (unnamed)
                ' value, which holds the versioned ProgID.
                lstrVersion = CStr(lkey.GetValue(lstrVersion))
                lkey.Close()
                ' LastIndexOf is 0-based and Mid is 1-based, so +2 starts just after the last dot:
                ' "Excel.Application.16" has its last dot at index 17, Mid starts at position 19
                ' and yields "16".
                lstrVersion = Mid(lstrVersion, lstrVersion.LastIndexOf(".") + 2)

                ' Val reads the leading digits and gives 0 when there are none, so a non-numeric
                ' suffix counts as not installed; "16" gives 16, which passes.
                If Val(lstrVersion) >= 12 Then
                    isAppInstalled = True
                Else
                    isAppInstalled = False
                End If
            End If
            ms_registyKey.Close()
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the new command through ByRef pCommand. A connection of any type not listed leaves
    ''' pCommand as it was. Non-blank SQL binds both the text and the connection, while blank SQL
    ''' yields a bare command for the caller to fill in.
    ''' </summary>
    Sub DB_OpenCommand(ByRef pConnection As Object, _
                      ByRef pCommand As Object, _
                      ByVal pSQLString As String)

        If pSQLString.Trim <> "" Then
            Select Case pConnection.GetType.FullName
                Case "System.Data.Odbc.OdbcConnection"
                    pCommand = New System.Data.Odbc.OdbcCommand(pSQLString, CType(pConnection, System.Data.Odbc.OdbcConnection))
                Case "System.Data.OracleClient.OracleConnection"
                    pCommand = New System.Data.OracleClient.OracleCommand(pSQLString, CType(pConnection, System.Data.OracleClient.OracleConnection))
                Case "Oracle.DataAccess.Client.OracleConnection"
                    ' ODP.NET types are not referenced at compile time, so the command comes from
                    ' the reflection factory and the fetch-size property below is set by late
                    ' binding.
                    pCommand = Get_Ora_DAC_Command(pSQLString, pConnection)
                    pCommand.InitialLONGFetchSize = 32767
                Case "System.Data.SqlClient.SqlConnection"
                    pCommand = New System.Data.SqlClient.SqlCommand(pSQLString, CType(pConnection, System.Data.SqlClient.SqlConnection))
            End Select
        Else
            Select Case pConnection.GetType.FullName
                Case "System.Data.Odbc.OdbcConnection"
                    pCommand = New System.Data.Odbc.OdbcCommand()
                Case "System.Data.OracleClient.OracleConnection"
                    pCommand = New System.Data.OracleClient.OracleCommand()
                Case "Oracle.DataAccess.Client.OracleConnection"
                    ' Passing Nothing makes the factory skip the Connection assignment, matching
                    ' the unbound commands built for the other providers.
                    pCommand = Get_Ora_DAC_Command("", Nothing)
                    pCommand.InitialLONGFetchSize = 32767
                Case "System.Data.SqlClient.SqlConnection"
                    pCommand = New System.Data.SqlClient.SqlCommand()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Builds the command through DB_OpenCommand, attaches the transaction and runs ExecuteReader.
    ''' All arguments are ByRef, so the caller gets the new command and reader back. pConnection is
    ''' needed despite being Optional, because its runtime type is read straight away.
    ''' </summary>
    Sub DB_ExecuteReader(Optional ByRef pConnection As Object = Nothing, _
                         Optional ByRef pCommand As Object = Nothing, _
                         Optional ByRef pTransaction As Object = Nothing, _
                         Optional ByRef pSQLString As String = "", _
                         Optional ByRef pReader As Object = Nothing)

        DB_OpenCommand(pConnection, pCommand, pSQLString)

        ' The transaction is assigned by late binding only for non-ODP connection types, so ODP
        ' commands built here never receive one.
        If Not pConnection.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
            If pTransaction IsNot Nothing Then
                pCommand.Transaction = pTransaction
            End If
        End If

        ' A reader still open in the variable passed in is closed before that variable is
        ' overwritten, so it is not left open once its only reference is lost.
        If pReader IsNot Nothing Then
            If pReader.IsClosed = False Then
                pReader.Close()
            End If
        End If

        pReader = pCommand.ExecuteReader

    End Sub

    Sub ShowReadMe()
        Try
            ' Shows the read-me form modally; any exception raised by the form is discarded.
            FrmReadMe.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes 39 settings as Name=Value lines, then exports the connections. A blank file name
    ''' selects gAppTempPath\dbgconfig.ini.
    ''' </summary>
    Sub ExportAppConfigEntries(Optional ByVal pConfigExportFileName As String = "")
        ' Open our file for IO operations
        Dim lStream As System.IO.FileStream = Nothing
        Dim lWriter As System.IO.StreamWriter = Nothing
        Dim lstrStartUpPath As String

        If pConfigExportFileName = "" Then
            lstrStartUpPath = ""
            lstrStartUpPath = System.Windows.Forms.Application.StartupPath
            pConfigExportFileName = gAppTempPath & "\dbgconfig.ini"
        End If

        lWriter = Nothing
        lStream = Nothing

        Try
            Try
                ' A file from an earlier run carries the Hidden and System attributes, and
                ' FileMode.Create refuses to overwrite a hidden file, so it is deleted first. A
                ' failed delete is ignored here and surfaces as an exception on the FileStream
                ' line, which the outer Catch absorbs.
                If System.IO.File.Exists(pConfigExportFileName) Then
                    System.IO.File.Delete(pConfigExportFileName)
                End If

            Catch ex As Exception
            End Try

            lStream = New System.IO.FileStream(pConfigExportFileName, IO.FileMode.Create, IO.FileAccess.Write)
            lWriter = New System.IO.StreamWriter(lStream)
            ' Values come from ToString in a fixed order. The key is spelled "Highlightkeywords"
            ' even though the property is HighlightKeywords, so a reader of this file must match
            ' the written key.
            With lWriter
                .WriteLine("CreateShortCut=" + My.Settings.CreateShortCut.ToString)
                .WriteLine("WorkingFolder=" + My.Settings.WorkingFolder.ToString)
                .WriteLine("FileExtn=" + My.Settings.FileExtn.ToString)
                .WriteLine("SybaseConn=" + My.Settings.SybaseConn.ToString)
                .WriteLine("OracleConn=" + My.Settings.OracleConn.ToString)
                .WriteLine("AppAdmin=" + My.Settings.AppAdmin.ToString)
                .WriteLine("IncludeIdx=" + My.Settings.IncludeIdx.ToString)
                .WriteLine("wPosition=" + My.Settings.wPosition.ToString)
                .WriteLine("Highlightkeywords=" + My.Settings.HighlightKeywords.ToString)
                .WriteLine("SQLConn=" + My.Settings.SQLConn.ToString)
                .WriteLine("DLLOnClick=" + My.Settings.DLLOnClick.ToString)
                .WriteLine("ReuseResults=" + My.Settings.ReuseResults.ToString)
                .WriteLine("NatIDX=" + My.Settings.NatIDX.ToString)
                .WriteLine("ShowLineNumber=" + My.Settings.ShowLineNumber.ToString)
                .WriteLine("HighlightOnlyKeywords=" + My.Settings.HighlightOnlyKeywords.ToString)
                .WriteLine("DB2Conn=" + My.Settings.DB2Conn.ToString)
                .WriteLine("HeadFoot=" + My.Settings.HeadFoot.ToString)
                .WriteLine("LogFile=" + My.Settings.LogFile.ToString)
                .WriteLine("LogSQLPath=" + My.Settings.LogSQLPath.ToString)
                .WriteLine("DropTemp=" + My.Settings.DropTemp.ToString)
                .WriteLine("AutoUpdate=" + My.Settings.AutoUpdate.ToString)
                .WriteLine("AutUpdPath=" + My.Settings.AutUpdPath.ToString)
                .WriteLine("SybaseBINPath=" + My.Settings.SybaseBINPath.ToString)
                .WriteLine("OracleBINPath=" + My.Settings.OracleBINPath.ToString)
                .WriteLine("SQLServerBINPath=" + My.Settings.SQLServerBINPath.ToString)
                .WriteLine("DB2BINPath=" + My.Settings.DB2BINPath.ToString)
                .WriteLine("AppSchBeginClr=" + My.Settings.AppSchBeginClr.ToString)
                .WriteLine("AppSchEndClr=" + My.Settings.AppSchEndClr.ToString)
                .WriteLine("AppSchClr=" + My.Settings.AppSchClr.ToString)
                .WriteLine("AppInfoClr=" + My.Settings.AppInfoClr.ToString)
                .WriteLine("AppSchText=" + My.Settings.AppSchText.ToString)
                .WriteLine("AppSchSingleQuote=" + My.Settings.AppSchSingleQuote.ToString)
                .WriteLine("AppSchDoubleQuote=" + My.Settings.AppSchDoubleQuote.ToString)
                .WriteLine("AppSchSingleLine=" + My.Settings.AppSchSingleLine.ToString)
                .WriteLine("AppSchMultiLine=" + My.Settings.AppSchMultiLine.ToString)
                .WriteLine("AppSchSearchText=" + My.Settings.AppSchSearchText.ToString)
                .WriteLine("AppSchKeyword=" + My.Settings.AppSchKeyword.ToString)
                .WriteLine("AppSchSQLBack=" + My.Settings.AppSchSQLBack.ToString)
                .WriteLine("RecentFiles=" + My.Settings.RecentFiles.ToString)
            End With

            ' Closed before the attributes are changed and before ExportConnections runs, so the
            ' content is flushed to disk first.
            lWriter.Close()

            System.IO.File.SetAttributes(pConfigExportFileName, IO.FileAttributes.System Or IO.FileAttributes.Hidden)

            ' Connections go to the default desktop file name with the success message shown, and
            ' that file is not hidden.
            ExportConnections("", True, False)

        Catch ex As Exception
        Finally
            Try
                ' A second Close after the normal path does no harm. When the stream never opened,
                ' lWriter is Nothing and the resulting exception is swallowed.
                lWriter.Close()
            Catch ex As Exception
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Reads a file written by ExportConnections_Binary back into the four connection settings. It
    ''' returns True only after every line is processed and the settings are saved; a missing file
    ''' or any failure gives False.
    ''' </summary>
    Private Function ImportConnectionsFromPrevVersion(ByVal pImportFileName As String) As Boolean
        If Not System.IO.File.Exists(pImportFileName) Then Exit Function
        Dim lBinReader As System.IO.BinaryReader = Nothing
        Dim lString As String = ""
        Dim lIdx As Byte = 0
        Dim lSybaseConnExists As Boolean = False
        Dim lOracleConnExists As Boolean = False
        Dim lSQLConnExists As Boolean = False
        Dim lDB2ConnExists As Boolean = False
        Dim lDecodedConn As String = ""
        Dim lBinSybaseConn As String = ""
        Dim lBinOracleConn As String = ""
        Dim lBinSQLConn As String = ""
        Dim lBinDB2Conn As String = ""
        Dim lstrLines() As String

        Try
            ImportConnectionsFromPrevVersion = False
            Try
                lBinReader = New System.IO.BinaryReader(System.IO.File.OpenRead(pImportFileName))
                lString = ""
                ' ReadString reads one length-prefixed string, matching BinaryWriter.Write(String)
                ' in ExportConnections_Binary, so the whole payload comes back in one call.
                lString = lBinReader.ReadString().Trim

                ' The first character of each line selects the target ("<" Sybase, "^" Oracle, ">"
                ' SQL Server, "v" DB2), and the rest of the line is the stored, still-encoded
                ' value.
                lstrLines = Split(lString, vbCrLf)
                For lIdx = 0 To lstrLines.GetUpperBound(0)
                    If Not lstrLines(lIdx).Trim = "" Then
                        ' Lines of one prefix are tried until one decodes to non-blank text, which
                        ' sets that prefix's flag so later lines with the same prefix are ignored.
                        ' A line that decodes blank stores "" and lets a later line try again:
                        ' "<A" decoding blank followed by "<B" decoding non-blank leaves
                        ' SybaseConn = "B".
                        If Mid(lstrLines(lIdx).Trim, 1, 1) = "<" And Not lSybaseConnExists Then
                            lBinSybaseConn = Mid(lstrLines(lIdx).Trim, 2)
                            lDecodedConn = DecodedCryptStr(lBinSybaseConn, False)
                            If lDecodedConn.Trim = "" Then
                                lBinSybaseConn = ""
                            Else
                                lSybaseConnExists = True
                            End If
                            My.Settings.SybaseConn = lBinSybaseConn
                        ElseIf Mid(lstrLines(lIdx).Trim, 1, 1) = "^" And Not lOracleConnExists Then
                            lBinOracleConn = Mid(lstrLines(lIdx).Trim, 2)
                            lDecodedConn = DecodedCryptStr(lBinOracleConn, False)
                            If lDecodedConn.Trim = "" Then
                                lBinOracleConn = ""
                            Else
                                lOracleConnExists = True
                            End If
                            My.Settings.OracleConn = lBinOracleConn
                        ElseIf Mid(lstrLines(lIdx).Trim, 1, 1) = ">" And Not lSQLConnExists Then
                            lBinSQLConn = Mid(lstrLines(lIdx).Trim, 2)
                            lDecodedConn = DecodedCryptStr(lBinSQLConn, False)
                            If lDecodedConn.Trim = "" Then
                                lBinSQLConn = ""
                            Else
                                lSQLConnExists = True
                            End If
                            My.Settings.SQLConn = lBinSQLConn
                        ElseIf Mid(lstrLines(lIdx).Trim, 1, 1) = "v" And Not lDB2ConnExists Then
                            lBinDB2Conn = Mid(lstrLines(lIdx).Trim, 2)
                            lDecodedConn = DecodedCryptStr(lBinDB2Conn, False)
                            If lDecodedConn.Trim = "" Then
                                lBinDB2Conn = ""
                            Else
                                lDB2ConnExists = True
                            End If
                            My.Settings.DB2Conn = lBinDB2Conn
                        End If
                    End If
                Next

                ' Save persists the new values, and Reload then refreshes the in-memory settings
                ' from the persisted store.
                My.Settings.Save()
                My.Settings.Reload()

                ImportConnectionsFromPrevVersion = True

            Catch ex As Exception
            End Try
        Catch ex As Exception
            ImportConnectionsFromPrevVersion = False
        Finally
            Try
                ' When the file never opened, lBinReader is Nothing and the exception from Close
                ' is swallowed.
                lBinReader.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Keeps each stored connection string that is empty or decodes to non-blank text, and writes
    ''' the survivors through ExportConnections_Binary. pShowMsg controls the success box and pHide
    ''' marks the output Hidden and System.
    ''' </summary>
    Sub ExportConnections(Optional ByVal pSaveFileName As String = "", _
                          Optional ByVal pShowMsg As Boolean = True, _
                          Optional ByVal pHide As Boolean = False)

        Try

            Dim lSybaseConn As String = ""
            Dim lOracleConn As String = ""
            Dim lSQLConn As String = ""
            Dim lDB2Conn As String = ""
            Dim lConnWritePath As String = ""
            Dim lBinConnString As String = ""
            Dim lDecodedConn As String = ""
            Dim lProdName As String = ""

            Try

                lSybaseConn = ""
                lOracleConn = ""
                lSQLConn = ""
                lDB2Conn = ""
                lConnWritePath = ""
                lBinConnString = ""

                If pSaveFileName = "" Then
                    ' The default name is built from gAppName upper-cased, with gAppProdName,
                    ' gAppAssemName and dots removed, combined with gAppLogPrefix, "_ConV_" and
                    ' GetCurrentDateT() into a .dbc file on the desktop.
                    lProdName = gAppName.ToUpper.Trim
                    lProdName = lProdName.Replace(gAppProdName.ToUpper.Trim, "")
                    lProdName = lProdName.Replace(gAppAssemName.ToUpper.Trim, "")
                    lProdName = lProdName.Replace(".", "").Trim
                    lConnWritePath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    lConnWritePath = lConnWritePath & "\" & gAppLogPrefix & "_ConV_" & lProdName & "_" & GetCurrentDateT() & ".dbc"
                Else
                    Try
                        ' If an existing target file cannot be deleted, the export ends silently
                        ' and nothing is written.
                        If System.IO.File.Exists(pSaveFileName) Then
                            System.IO.File.Delete(pSaveFileName)
                        End If

                    Catch ex As Exception
                        Exit Sub
                    End Try

                    lConnWritePath = pSaveFileName
                End If

                lDecodedConn = ""
                ' A non-empty stored value whose DecodedCryptStr result is blank is dropped. An
                ' empty stored value passes through here, and the Trim checks below leave it out.
                lDecodedConn = DecodedCryptStr(My.Settings.SybaseConn, False)

                If lDecodedConn.Trim = "" And My.Settings.SybaseConn.Length > 0 Then
                    lSybaseConn = ""
                Else
                    lSybaseConn = My.Settings.SybaseConn
                End If

                lDecodedConn = DecodedCryptStr(My.Settings.OracleConn, False)

                If lDecodedConn.Trim = "" And My.Settings.OracleConn.Length > 0 Then
                    lOracleConn = ""
                Else
                    lOracleConn = My.Settings.OracleConn
                End If

                lDecodedConn = DecodedCryptStr(My.Settings.SQLConn, False)

                If lDecodedConn.Trim = "" And My.Settings.SQLConn.Length > 0 Then
                    lSQLConn = ""
                Else
                    lSQLConn = My.Settings.SQLConn
                End If

                lDecodedConn = DecodedCryptStr(My.Settings.DB2Conn, False)

                If lDecodedConn.Trim = "" And My.Settings.DB2Conn.Length > 0 Then
                    lDB2Conn = ""
                Else
                    lDB2Conn = My.Settings.DB2Conn
                End If

                ' These prefixes and this order (Sybase, Oracle, SQL Server, DB2) are what the
                ' import expects, and each entry ends in the CRLF it splits on.
                If lSybaseConn.Trim <> "" Then
                    lBinConnString &= "<" & lSybaseConn & vbCrLf
                End If

                If lOracleConn.Trim <> "" Then
                    lBinConnString &= "^" & lOracleConn & vbCrLf
                End If


                If lSQLConn.Trim <> "" Then
                    lBinConnString &= ">" & lSQLConn & vbCrLf
                End If

                If lDB2Conn.Trim <> "" Then
                    lBinConnString &= "v" & lDB2Conn & vbCrLf
                End If

                ' When all four values are empty, no file is written and no message appears.
                If Not lBinConnString.Trim = "" Then
                    ' False suppresses the binary writer's own messages, so only this sub's
                    ' message can appear.
                    If ExportConnections_Binary(lConnWritePath, lBinConnString, False) Then
                        If pShowMsg Then
                            MessageBox.Show("Database connections are successfully exported to the following location." & vbCrLf & vbCrLf & lConnWritePath & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If

                If pHide Then
                    ' The existence check skips hiding when nothing was written.
                    If System.IO.File.Exists(lConnWritePath) Then
                        System.IO.File.SetAttributes(lConnWritePath, IO.FileAttributes.System Or IO.FileAttributes.Hidden)
                    End If
                End If

            Catch ex As Exception
            End Try

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes mBinConnString as a single length-prefixed string and returns True once the write
    ''' succeeds. Any existing file is removed first.
    ''' </summary>
    Function ExportConnections_Binary(ByVal pExportFileName As String, _
                                      ByVal mBinConnString As String, _
                                      Optional ByVal pShowMsg As Boolean = True) As Boolean

        Dim lBinWriter As System.IO.BinaryWriter = Nothing

        Try
            ExportConnections_Binary = False
            Try
                ' File.OpenWrite opens without truncating, so deleting first keeps a shorter new
                ' payload from being followed by leftover bytes of the old file.
                If System.IO.File.Exists(pExportFileName) Then
                    System.IO.File.Delete(pExportFileName)
                End If
            Catch ex As Exception
            End Try

            Try
                lBinWriter = New System.IO.BinaryWriter(System.IO.File.OpenWrite(pExportFileName))
                ' BinaryWriter.Write(String) writes a 7-bit-encoded byte length followed by UTF-8
                ' bytes, the layout BinaryReader.ReadString expects.
                lBinWriter.Write(mBinConnString)
            Catch ex As Exception
                ' On a failed open or write, the writer is closed, an optional error box is shown
                ' and the function returns False.
                Try
                    lBinWriter.Close()
                Catch lExcp As Exception
                End Try
                If pShowMsg Then
                    MessageBox.Show("Error occured while exporting Connections.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Function
            End Try

            ' The buffered bytes reach the file when the Finally block closes the writer.
            ExportConnections_Binary = True
            If pShowMsg Then
                MessageBox.Show("Connections successfully exported.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Any other failure removes the partly written file.
            ExportConnections_Binary = False
            Try
                If System.IO.File.Exists(pExportFileName) Then
                    System.IO.File.Delete(pExportFileName)
                End If
            Catch lExcp As Exception
            End Try
        Finally
            Try
                lBinWriter.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' ODP.NET (Oracle.DataAccess) is optional: its types are found by reflection, and each
    ''' Get_Ora_DAC_* factory returns Nothing where the assembly is absent, so the callers fall
    ''' back to System.Data.OracleClient and ODBC.
    ''' </summary>
    Private Function Get_Ora_DAC_Type(ByVal pTypeName As String) As Type
        Try
            ' LoadWithPartialName binds by simple name with no version given. A missing assembly
            ' or a load error gives Nothing, and GetType also returns Nothing rather than throwing
            ' for a type name not found in the assembly.
            Dim vAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadWithPartialName("Oracle.DataAccess")
            If vAssembly Is Nothing Then Return Nothing
            Return vAssembly.GetType("Oracle.DataAccess.Client." & pTypeName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function Get_Ora_DAC_Connection() As Object
        Dim vType As Type = Get_Ora_DAC_Type("OracleConnection")
        If vType Is Nothing Then Return Nothing
        ' Activator uses the public parameterless constructor, so the connection comes back
        ' without a connection string.
        Return Activator.CreateInstance(vType)
    End Function

    Public Function Get_Ora_DAC_Command(ByVal pSQL As String, ByVal pConnection As Object) As Object
        Dim vType As Type = Get_Ora_DAC_Type("OracleCommand")
        If vType Is Nothing Then Return Nothing
        Dim vCommand As Object = Activator.CreateInstance(vType)
        ' Both properties are set by late binding. Connection is left unset when pConnection is
        ' Nothing, which the blank-SQL path of DB_OpenCommand relies on.
        vCommand.CommandText = pSQL
        If pConnection IsNot Nothing Then vCommand.Connection = pConnection
        Return vCommand
    End Function

    Public Function Get_Ora_DAC_Parameter() As Object
        Dim vType As Type = Get_Ora_DAC_Type("OracleParameter")
        If vType Is Nothing Then Return Nothing
        ' The parameter is created empty, leaving its name, type and value to the caller.
        Return Activator.CreateInstance(vType)
    End Function

    ''' <summary>
    ''' The OracleDbType member of that name, any case (e.g. "Varchar2" gives VarChar2).
    ''' </summary>
    Public Function Get_Ora_DAC_OracleDBType(ByVal pTypeName As String) As Object
        Dim vType As Type = Get_Ora_DAC_Type("OracleDbType")
        If vType Is Nothing Then Return Nothing
        ' Returns the boxed enum value. Enum.Parse also accepts numeric text, and an unknown name
        ' throws ArgumentException straight to the caller because nothing here catches it.
        Return [Enum].Parse(vType, pTypeName, True)
    End Function
End Module
End Namespace
