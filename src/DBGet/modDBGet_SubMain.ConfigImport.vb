' Imports application settings from a key=value text file into My.Settings, and gathers Oracle
' TNSNAMES.ORA files to fill the server list. ImportAppConfigEntries reads the file once, assigns
' each recognised key to its setting, saves, and then deletes the file once it has been found.
' LoadOracleServers first builds a list of candidate TNSNAMES.ORA paths from a fixed folder, the
' OracleBINPath setting, the registry's Oracle homes and the Path environment variable. It then
' reads the candidates that exist and passes the gathered DESCRIPTION text to GetOraConStr. It
' sets gOracleServersLoaded on exit even when loading failed.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO.FileSystem

Namespace DBGet
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Reads pConfigImportFileName, or dbgconfig.ini under gAppTempPath when no name is given, and
    ''' returns quietly if the file does not exist; errors inside are swallowed, so a caller cannot
    ''' tell whether anything was imported.
    ''' </summary>
    Public Sub ImportAppConfigEntries(Optional ByVal pConfigImportFileName As String = "")
        If pConfigImportFileName = "" Then pConfigImportFileName = gAppTempPath & "\dbgconfig.ini"

        Try
            ' If the existence check itself throws, the empty handler lets the method continue and
            ' the open below is still attempted.
            If System.IO.File.Exists(pConfigImportFileName) = False Then Exit Sub
        Catch ex As Exception

        End Try

        Dim objStreamReader As System.IO.StreamReader = Nothing
        Dim fsReader As System.IO.FileStream = Nothing

        Try

            fsReader = New System.IO.FileStream(pConfigImportFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            ' The reader wraps the stream, so closing the reader in the Finally also releases the
            ' file before it is deleted.
            objStreamReader = New System.IO.StreamReader(fsReader)

            Dim strContent As String = ""
            Dim strFieldType As String = ""
            Dim strFieldValue As String = ""
            Dim strCryptVal As String
            Dim dtCreDt As Date

            With My.Settings

                ' Lines are read until Peek reports the end of the stream; key order does not
                ' matter, and when a key appears twice the later line wins.
                Do While objStreamReader.Peek <> -1

                    strContent = objStreamReader.ReadLine()

                    ' Lines without an equals sign, such as blank lines or section headers, are
                    ' skipped.
                    If strContent.Contains("=") = True Then

                        ' The key is the text before the first equals sign, trimmed and
                        ' upper-cased, so ' showLineNumber =x' matches SHOWLINENUMBER; the value
                        ' is everything after it and is not trimmed, so 'FileExtn= sql' stores '
                        ' sql' with the leading space.
                        strFieldType = Mid(strContent, 1, InStr(strContent, "=") - 1).ToUpper.Trim
                        strFieldValue = Mid(strContent, InStr(strContent, "=") + 1)

                        ' Keys not listed here are ignored without error.
                        Select Case strFieldType

                            Case "CREATESHORTCUT"
                                ' Flags become True only when the whole value is TRUE in any
                                ' letter case; 'true' sets True, while 'yes', '1' or 'TRUE ' with
                                ' a trailing space set False.
                                .CreateShortCut = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "WORKINGFOLDER"
                                .WorkingFolder = strFieldValue

                            Case "FILEEXTN"
                                .FileExtn = strFieldValue

                            Case "SYBASECONN"
                                .SybaseConn = strFieldValue

                            Case "ORACLECONN"
                                .OracleConn = strFieldValue

                            Case "APPADMIN"
                                .AppAdmin = strFieldValue

                            Case "INCLUDEIDX"
                                .IncludeIdx = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "WPOSITION"
                                .wPosition = strFieldValue

                            Case "HIGHLIGHTKEYWORDS"
                                .HighlightKeywords = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "SQLCONN"
                                .SQLConn = strFieldValue

                            Case "DLLONCLICK"
                                .DLLOnClick = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "REUSERESULTS"
                                .ReuseResults = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "NATIDX"
                                ' NATIDX ignores the value read from the file: the current date
                                ' and time is converted to its string form and passed through
                                ' GetCryptedStr with -1 before being stored.
                                strCryptVal = ""
                                dtCreDt = Date.Now()

                                strCryptVal = dtCreDt

                                .NatIDX = GetCryptedStr(strCryptVal, -1)

                            Case "SHOWLINENUMBER"
                                .ShowLineNumber = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "HIGHLIGHTONLYKEYWORDS"
                                .HighlightOnlyKeywords = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "DB2CONN"
                                .DB2Conn = strFieldValue

                            Case "HEADFOOT"
                                .HeadFoot = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "LOGFILE"
                                .LogFile = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "LOGSQLPATH"
                                .LogSQLPath = strFieldValue

                            Case "DROPTEMP"
                                .DropTemp = IIf(strFieldValue.ToUpper = "TRUE", True, False)


                            Case "AUTOUPDATE"
                                .AutoUpdate = IIf(strFieldValue.ToUpper = "TRUE", True, False)

                            Case "AUTUPDPATH"
                                .AutUpdPath = strFieldValue

                            Case "SYBASEBINPATH"
                                .SybaseBINPath = strFieldValue

                            Case "ORACLEBINPATH"
                                .OracleBINPath = strFieldValue

                            Case "SQLSERVERBINPATH"
                                .SQLServerBINPath = strFieldValue

                            Case "DB2BINPATH"
                                .DB2BINPath = strFieldValue

                            Case "APPSCHBEGINCLR"
                                .AppSchBeginClr = strFieldValue

                            Case "APPSCHENDCLR"
                                .AppSchEndClr = strFieldValue

                            Case "APPSCHCLR"
                                .AppSchClr = strFieldValue

                            Case "APPINFOCLR"
                                .AppInfoClr = strFieldValue

                            Case "APPSCHTEXT"
                                .AppSchText = strFieldValue

                            Case "APPSCHSINGLEQUOTE"
                                .AppSchSingleQuote = strFieldValue

                            Case "APPSCHDOUBLEQUOTE"
                                .AppSchDoubleQuote = strFieldValue

                            Case "APPSCHSINGLELINE"
                                .AppSchSingleLine = strFieldValue

                            Case "APPSCHMULTILINE"
                                .AppSchMultiLine = strFieldValue

                            Case "APPSCHSEARCHTEXT"
                                .AppSchSearchText = strFieldValue

                            Case "APPSCHKEYWORD"
                                .AppSchKeyword = strFieldValue

                            Case "APPSCHSQLBACK"
                                My.Settings.AppSchSQLBack = strFieldValue
                            Case "RECENTFILES"
                                My.Settings.RecentFiles = strFieldValue


                        End Select

                    End If

                Loop

                ' Save persists all assignments from the loop at once and Reload re-reads them; an
                ' exception while reading skips both, though values already assigned stay in
                ' memory for this run.
                .Save()
                .Reload()

            End With


        Catch ex As Exception

        Finally
            ' When opening the file failed the reader is still Nothing, and the empty handler
            ' absorbs the resulting error from Close.
            Try
                objStreamReader.Close()
            Catch ex As Exception

            End Try

            Try

                ' The import file is deleted after any attempt that got past the initial existence
                ' check, whether or not it was parsed.
                If System.IO.File.Exists(pConfigImportFileName) = True Then System.IO.File.Delete(pConfigImportFileName)
            Catch ex As Exception

            End Try

        End Try

    End Sub


    ''' <summary>
    ''' Entries1 always ends with one empty slot, because each append writes into the last slot and
    ''' then grows the array by one.
    ''' </summary>
    Private Sub LoadOracleServers()
        Dim cnt As Integer
        Dim m As Integer
        Dim i As Integer
        Dim TempString As String = ""
        Dim Entries1() As String
        Dim Entries() As String
        Dim PathParts() As String
        Dim FileEntry As String
        Dim DBsrv As String = ""

        Dim sWinDirPath As String
        Dim sDriveName As String

        Dim objReader As System.IO.StreamReader

        ReDim Entries1(0)
        ReDim Entries(0)

        FileEntry = ""

        DBsrv = ""

        ' Appending a backslash means InStr below always finds one, so the drive is the text up to
        ' the first backslash: windir C:\Windows becomes C:\Windows\ and gives sDriveName C:\.
        sWinDirPath = System.Environment.GetEnvironmentVariable("windir")

        sWinDirPath &= "\"

        sDriveName = ""

        Try

            ' Lets pending window messages be processed before the registry and file scan starts.
            Application.DoEvents()


            If InStr(sWinDirPath, "\") > 0 Then
                sDriveName = Mid(sWinDirPath, 1, InStr(sWinDirPath, "\")).Trim.ToUpper
            Else
                sDriveName = "C:\"
            End If

            If sDriveName.Trim = "" Then sDriveName = "C:\"

            Dim strOraFolder As String = sDriveName & "Program Files\TNSNAMES\"

            Dim result1 As String
            Dim tfile1 As String
            Dim j As Integer

            Dim n As Integer

            Dim oRegKey As Microsoft.Win32.RegistryKey
            Dim tRegKey As Microsoft.Win32.RegistryKey
            Dim mReg As Microsoft.Win32.RegistryKey
            Dim result As Object
            Dim skeyarr() As String
            Dim compuser As String

            Dim tpath As String

            ' The fixed Program Files\TNSNAMES folder on the Windows drive is always the first
            ' candidate and is added without checking that it exists; missing files are skipped
            ' when reading.
            Entries1(Entries1.GetUpperBound(0)) = strOraFolder & "TNSNAMES.ORA"
            ReDim Preserve Entries1(Entries1.GetUpperBound(0) + 1)

            tpath = My.Settings.OracleBINPath.Trim
            ' When OracleBINPath ends in \bin in any case, the sibling NETWORK\ADMIN folder is
            ' tried: C:\ora\bin loses its last four characters to give
            ' C:\ora\NETWORK\ADMIN\TNSNAMES.ORA, added only if that file exists.
            If tpath.Length > 3 AndAlso Mid(tpath, tpath.Length - 3).ToLower = "\bin" Then
                tpath = Mid(tpath, 1, tpath.Length - 4) & "\NETWORK\ADMIN\TNSNAMES.ORA"
                If System.IO.File.Exists(tpath) Then
                    Entries1(Entries1.GetUpperBound(0)) = tpath
                    ReDim Preserve Entries1(Entries1.GetUpperBound(0) + 1)
                End If
            End If

            tRegKey = Microsoft.Win32.Registry.LocalMachine
            oRegKey = tRegKey.OpenSubKey("SOFTWARE\ORACLE")

            mReg = Microsoft.Win32.Registry.LocalMachine

            compuser = ""

            tfile1 = ""

            If oRegKey IsNot Nothing Then

                ' Each subkey of SOFTWARE\ORACLE is treated as an Oracle home whose ORACLE_HOME
                ' value is read; subkeys without a non-blank value are skipped.
                skeyarr = oRegKey.GetSubKeyNames()

                Try
                    For Each sString As String In skeyarr

                        compuser = sString
                        mReg = tRegKey.OpenSubKey("SOFTWARE\\ORACLE\\" & compuser)
                        Try

                        If Not mReg Is Nothing Then

                            result = mReg.GetValue("ORACLE_HOME")

                            If result Is Nothing Then result = ""

                            If result.ToString.Trim = "" Then Continue For

                            tfile1 = result.ToString().Trim()

                            If tfile1.Equals("") Then Continue For

                            tfile1 = tfile1 & "\NETWORK\ADMIN\TNSNAMES.ORA"

                            ' The NETWORK\ADMIN location is preferred, and NET80\ADMIN is tried
                            ' only when that file does not exist.
                            If System.IO.File.Exists(tfile1) = True Then

                                n = 0
                                ' A path is added only when no slot matches it ignoring case and
                                ' surrounding spaces; Nothing slots, including the trailing empty
                                ' one, are set to an empty string first so the comparison never
                                ' meets Nothing.
                                For j = 0 To Entries1.GetUpperBound(0)
                                    If Entries1(j) Is Nothing = True Then Entries1(j) = ""

                                    If tfile1.ToUpper.Trim = Entries1(j).ToUpper.Trim Then
                                        n = 1
                                        Exit For
                                    End If
                                Next j

                                If n = 0 Then
                                    Entries1(Entries1.GetUpperBound(0)) = tfile1
                                    ReDim Preserve Entries1(Entries1.GetUpperBound(0) + 1)
                                End If

                            Else

                                tfile1 = result.ToString().Trim() & "\NET80\ADMIN\TNSNAMES.ORA"

                                If System.IO.File.Exists(tfile1) = True Then

                                    n = 0
                                    For j = 0 To Entries1.GetUpperBound(0)
                                        If Entries1(j) Is Nothing = True Then Entries1(j) = ""

                                        If tfile1.ToUpper.Trim = Entries1(j).ToUpper.Trim Then
                                            n = 1
                                            Exit For
                                        End If
                                    Next j

                                    If n = 0 Then
                                        Entries1(Entries1.GetUpperBound(0)) = tfile1
                                        ReDim Preserve Entries1(Entries1.GetUpperBound(0) + 1)
                                    End If

                                End If
                            End If
                        End If

                        Finally
                            ' This Finally runs on every iteration, including after Continue For,
                            ' so each home's key is closed before the next is opened.
                            If mReg IsNot Nothing Then mReg.Close()
                        End Try
                    Next
                Catch ex As Exception
                    ' The braced number in each message only identifies which stage failed; this
                    ' one is the registry scan, after which the Path scan still runs.
                    MessageBox.Show("Error occured while loading Oracle TNS Entries - {1}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    oRegKey.Close()
                End Try


            End If

            ' If the Path variable is not set, Trim fails and the outer handler reports {3}, so no
            ' files are read at all.
            ' under Mono environment names are case-sensitive: Linux spells it PATH
            TempString = If(System.Environment.GetEnvironmentVariable("Path"), System.Environment.GetEnvironmentVariable("PATH")).Trim()
            ' Only Path entries containing gConstOracleServer are used to derive further
            ' TNSNAMES.ORA locations.
            If TempString.Contains(gConstOracleServer) Then
                Entries = TempString.Split(";")

                Try
                    For i = 0 To Entries.GetUpperBound(0)


                        If Entries(i).Trim.Contains(gConstOracleServer) Then

                            ReDim PathParts(0)

                            PathParts = Entries(i).Split("\")

                            ' Scans the path parts from the end for the last one containing BIN
                            ' and sets m to the part before it; if none contains BIN the loop
                            ' leaves m at -1, result1 stays empty and the entry adds nothing.
                            For m = PathParts.GetUpperBound(0) To 0 Step -1
                                If PathParts(m).Trim.ToUpper.Contains("BIN") Then
                                    m -= 1
                                    Exit For
                                End If
                            Next

                            result1 = ""

                            ' For C:\oracle\product\bin the parts are C:, oracle, product and bin,
                            ' so m is 2 and result1 becomes C:\oracle\product; unlike the earlier
                            ' candidates, the resulting path is added without checking that the
                            ' file exists.
                            For cnt = 0 To m
                                If result1.Trim.Equals("") Then
                                    result1 = PathParts(cnt)
                                Else
                                    result1 &= "\" & PathParts(cnt).Trim()
                                End If
                            Next

                            If Not result1.Trim.Equals("") Then
                                result1 &= "\NETWORK\ADMIN\TNSNAMES.ORA"

                                n = 0
                                For j = 0 To Entries1.GetUpperBound(0)
                                    If Entries1(j) Is Nothing = True Then Entries1(j) = ""

                                    If result1.ToUpper.Trim = Entries1(j).ToUpper.Trim Then
                                        n = 1
                                        Exit For
                                    End If
                                Next j

                                If n = 0 Then
                                    Entries1(Entries1.GetUpperBound(0)) = result1
                                    ReDim Preserve Entries1(Entries1.GetUpperBound(0) + 1)
                                End If

                            End If
                        Else
                            Continue For
                        End If
                    Next
                Catch ex As Exception
                    ' Stage {2} is the Path scan; after a failure here the paths gathered so far
                    ' are still read.
                    MessageBox.Show("Error occured while loading Oracle TNS Entries - {2}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If


            ' Reads candidates from the last added back to the first, starting below the trailing
            ' empty slot; paths that do not exist are skipped.
            For i = Entries1.GetUpperBound(0) - 1 To 0 Step -1
                If System.IO.File.Exists(Entries1(i)) = True Then

                    FileEntry = ""

                    objReader = New System.IO.StreamReader(Entries1(i))
                    Try

                    ' Lines that are neither blank nor start with # are joined with spaces into
                    ' FileEntry; a line containing DESCRIPTION marks a new entry, so the text
                    ' gathered so far is passed to GetOraConStr before that line is appended.
                    Do While objReader.Peek() >= 0

                        DBsrv = objReader.ReadLine().Trim()
                        If Mid(DBsrv, 1, 1) <> "#" And DBsrv <> "" Then

                            If DBsrv.ToUpper.Contains("DESCRIPTION") And FileEntry.Trim <> "" Then
                                If FileEntry.ToUpper.Contains("DESCRIPTION") Then
                                    Call GetOraConStr(FileEntry)
                                End If

                                ' Once gOracleServerListArr has more than one slot, FileEntry is
                                ' cut to the text after its first DESCRIPTION (InStr gives the
                                ' word's start and 11 is its length) rather than cleared, before
                                ' the current line is added.
                                If FileEntry.ToUpper.Contains("DESCRIPTION") And gOracleServerListArr.GetUpperBound(0) > 0 Then
                                    FileEntry = Mid(FileEntry, InStr(FileEntry.ToUpper, "DESCRIPTION") + 11).Trim

                                End If

                            End If

                            FileEntry = FileEntry & " " & DBsrv

                        End If

                    Loop

                    Finally
                        ' Closing here releases the file even if reading a line throws; the error
                        ' then reaches the outer handler and the remaining files are not read.
                        objReader.Close()
                    End Try

                    ' The last entry in a file has no following DESCRIPTION line to trigger it, so
                    ' it is passed on here once the file ends.
                    If FileEntry.Trim <> "" Then
                        If FileEntry.ToUpper.Contains("DESCRIPTION") Then
                            Call GetOraConStr(FileEntry)
                        End If

                    End If

                End If
            Next i


        Catch ex As Exception
            MessageBox.Show("Error occured while loading Oracle TNS Entries - {3}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The flag is set whether or not loading succeeded, so it records that an attempt was
            ' made, not that any server was found.
            gOracleServersLoaded = True
        End Try

    End Sub

End Module
End Namespace
