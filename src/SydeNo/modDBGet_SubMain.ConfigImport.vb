Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data
Imports Microsoft.Win32
Imports System.IO

Namespace SydeNo
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' String.Contains is case-sensitive, so a PATH entry spelled only as "ORACLE" or "oracle" does
    ''' not match this constant.
    ''' </summary>
    Public Const gConstOracleServer As String = "Oracle"
    ''' <summary>
    ''' Read here only through its upper bound after GetOraConStr calls, so it must already be
    ''' allocated before LoadOracleServers parses a file; otherwise the exception reaches the outer
    ''' handler and the {3} message shows.
    ''' </summary>
    Public gOracleServerListArr() As String
    ''' <summary>
    ''' Set in a Finally block, so True means loading was attempted, not that it found or parsed
    ''' anything.
    ''' </summary>
    Public gOracleServersLoaded As Boolean

#Region "Import Config Entries"
    ''' <summary>
    ''' Lines without "=" and unknown keys are ignored, and the source file is deleted afterwards
    ''' whether or not the import succeeded.
    ''' </summary>
    Public Sub ImportAppConfigEntries(Optional ByVal pConfigImportFileName As String = "")
        Dim pConfigImportFileStRead As FileStream
        Dim pConfigImportFileStrRead As StreamReader
        Dim pData As String = "", pKey As String = "", pValue As String = ""

        ' With no argument, the file is looked for in the app temp folder under a fixed name.
        If pConfigImportFileName = "" Then
            pConfigImportFileName = gAppTempPath & "\dbgconfig.ini"
        End If

        Try
            ' A missing file leaves every setting untouched and, because this exits before the
            ' Try, nothing is deleted.
            If Not File.Exists(pConfigImportFileName) Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        ' Both start as Nothing so the Finally block can refer to them; if the FileStream cannot
        ' be opened, Close on Nothing throws, and that exception is swallowed.
        pConfigImportFileStrRead = Nothing
        pConfigImportFileStRead = Nothing

        Try
            pConfigImportFileStRead = New FileStream(pConfigImportFileName, FileMode.Open, FileAccess.Read)
            pConfigImportFileStrRead = New StreamReader(pConfigImportFileStRead)

            Dim objMySettings As My.MySettings = My.Settings
            Dim pNATIDX As String = ""

            pKey = ""
            pValue = ""
            pData = ""

            ' Peek returns -1 at end of stream, so the loop reads every line including a last line
            ' without a newline.
            While pConfigImportFileStrRead.Peek() <> -1
                pData = pConfigImportFileStrRead.ReadLine

                If pData.Contains("=") Then
                    ' The split is at the first "=" only: "Path=a=b" gives key "PATH" and value
                    ' "a=b". The key is trimmed and uppercased but the value is not trimmed, so
                    ' "IncludeIdx = TRUE" yields value " TRUE", which fails the "TRUE" comparison
                    ' below and stores False.
                    pKey = Mid(pData, 1, InStr(pData, "=") - 1).ToUpper.Trim
                    pValue = Mid(pData, InStr(pData, "=") + 1)

                    Select Case pKey
                        Case "CREATESHORTCUT"
                            ' Boolean keys become True only for the exact text TRUE in any case;
                            ' any other value, including empty, stores False rather than leaving
                            ' the old setting.
                            objMySettings.CreateShortCut = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "WORKINGFOLDER"
                            objMySettings.WorkingFolder = pValue
                        Case "FILEEXTN"
                            objMySettings.FileExtn = pValue
                        Case "SYBASECONN"
                            objMySettings.SybaseConn = pValue
                        Case "ORACLECONN"
                            objMySettings.OracleConn = pValue
                        Case "APPADMIN"
                            objMySettings.AppAdmin = pValue
                        Case "INCLUDEIDX"
                            objMySettings.IncludeIdx = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "WPOSITION"
                            objMySettings.wPosition = pValue
                        Case "HIGHLIGHTKEYWORDS"
                            objMySettings.HighlightKeywords = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "SQLCONN"
                            objMySettings.SQLConn = pValue
                        Case "DLLONCLICK"
                            objMySettings.DLLOnClick = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "REUSERESULTS"
                            objMySettings.ReuseResults = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "NATIDX"
                            ' The value from the file is ignored; the setting is built from the
                            ' current date and time string passed to GetCryptedStr with -1.
                            pNATIDX = ""
                            pNATIDX = CStr(Date.Now)
                            objMySettings.NatIDX = GetCryptedStr(pNATIDX, -1)
                        Case "SHOWLINENUMBER"
                            objMySettings.ShowLineNumber = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "HIGHLIGHTONLYKEYWORDS"
                            objMySettings.HighlightOnlyKeywords = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "DB2CONN"
                            objMySettings.DB2Conn = pValue
                        Case "HEADFOOT"
                            objMySettings.HeadFoot = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "LOGFILE"
                            objMySettings.LogFile = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "LOGSQLPATH"
                            objMySettings.LogSQLPath = pValue
                        Case "DROPTEMP"
                            objMySettings.DropTemp = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "AUTOUPDATE"
                            objMySettings.AutoUpdate = CBool(IIf(pValue.ToUpper = "TRUE", True, False))
                        Case "AUTUPDPATH"
                            objMySettings.AutUpdPath = pValue
                        Case "SYBASEBINPATH"
                            objMySettings.SybaseBINPath = pValue
                        Case "ORACLEBINPATH"
                            objMySettings.OracleBINPath = pValue
                        Case "SQLSERVERBINPATH"
                            objMySettings.SQLServerBINPath = pValue
                        Case "DB2BINPATH"
                            objMySettings.DB2BINPath = pValue
                        Case "APPSCHBEGINCLR"
                            objMySettings.AppSchBeginClr = pValue
                        Case "APPSCHENDCLR"
                            objMySettings.AppSchEndClr = pValue
                        Case "APPSCHCLR"
                            objMySettings.AppSchClr = pValue
                        Case "APPINFOCLR"
                            objMySettings.AppInfoClr = pValue
                        Case "APPSCHTEXT"
                            objMySettings.AppSchText = pValue
                        Case "APPSCHSINGLEQUOTE"
                            objMySettings.AppSchSingleQuote = pValue
                        Case "APPSCHDOUBLEQUOTE"
                            objMySettings.AppSchDoubleQuote = pValue
                        Case "APPSCHSINGLELINE"
                            objMySettings.AppSchSingleLine = pValue
                        Case "APPSCHMULTILINE"
                            objMySettings.AppSchMultiLine = pValue
                        Case "APPSCHSEARCHTEXT"
                            objMySettings.AppSchSearchText = pValue
                        Case "APPSCHKEYWORD"
                            objMySettings.AppSchKeyword = pValue
                        Case "APPSCHSQLBACK"
                            ' My.Settings is the same shared settings object held in
                            ' objMySettings, so these two assignments are also persisted by the
                            ' Save below.
                            My.Settings.AppSchSQLBack = pValue
                        Case "RECENTFILES"
                            My.Settings.RecentFiles = pValue
                    End Select
                End If
            End While

            ' Save persists the assigned values and Reload then re-reads them. An exception inside
            ' the loop jumps past both, so nothing from this call is saved, though values already
            ' assigned remain in memory.
            objMySettings.Save()
            objMySettings.Reload()

            objMySettings = Nothing

        Catch ex As Exception
        Finally
            Try
                ' Closing the StreamReader also closes the FileStream beneath it; the separate Try
                ' keeps a failed close from stopping the delete below.
                pConfigImportFileStrRead.Close()
            Catch ex As Exception
            End Try
            Try
                ' The delete runs even after a parse failure, so a given import file is applied at
                ' most once.
                If File.Exists(pConfigImportFileName) Then
                    File.Delete(pConfigImportFileName)
                End If
            Catch ex As Exception
            End Try
        End Try
    End Sub
#End Region

#Region "Load Oracle Servers"
    ''' <summary>
    ''' Candidate paths are kept in pTNSName, whose last slot is always an empty placeholder: each
    ''' add writes into that slot, then ReDim Preserve grows the array by one. Most adds first skip
    ''' duplicates by trimmed, case-insensitive comparison.
    ''' </summary>
    Private Sub LoadOracleServers()
        Dim pPathStr As String = ""
        Dim pConfigImportFileStrRead As StreamReader
        Dim pTNSName() As String, pPathVar() As String, pWinDir As String, pTmpArr() As String
        Dim pCtr As Integer, pCtr1 As Integer, pCtr2 As Integer
        Dim pTNSContent As String = "", pTmp As String = ""

        ' One empty slot to start, so the first add writes index 0 and the array grows to two.
        pPathVar = New String() {""}
        pTNSName = New String() {""}
        pTmp = ""
        pPathStr = ""

        ' For a windir of "C:\Windows" this gives "C:\Windows\", and the drive root below becomes
        ' "C:\".
        pWinDir = System.Environment.GetEnvironmentVariable("windir") & "\"

        Dim pDOSDRV As String = ""

        Try
            Try
                ' Lets the UI process pending messages before the file and registry work below.
                Windows.Forms.Application.DoEvents()

                If InStr(pWinDir, "\") > 0 Then
                    ' InStr finds the first backslash and Mid keeps text up to and including it,
                    ' so only the drive root remains.
                    pDOSDRV = Mid(pWinDir, 1, InStr(pWinDir, "\")).Trim.ToUpper

                Else
                    pDOSDRV = "C:\"
                End If

                If pDOSDRV.Trim = "" Then
                    pDOSDRV = "C:\"
                End If

                'Added 04-Nov-2013
                pTNSName(pTNSName.GetUpperBound(0)) = pDOSDRV & "Program Files\TNSNAMES\TNSNAMES.ORA"
                ' This fixed path is added without an existence check; missing files are filtered
                ' out by File.Exists in the final parsing loop.
                ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)

                Dim pPosOra As String = ""
                pPosOra = My.Settings.OracleBINPath.Trim
                ' Only a setting ending in \bin, in any case, is used. For "D:\ora\bin" (length
                ' 10), Mid from position 7 gives "\bin", and the first 6 characters "D:\ora"
                ' become "D:\ora\NETWORK\ADMIN\TNSNAMES.ORA".
                If pPosOra.Length > 3 AndAlso Mid(pPosOra, pPosOra.Length - 3).ToLower = "\bin" Then
                    pPosOra = Mid(pPosOra, 1, (pPosOra.Length - 4)) & "\NETWORK\ADMIN\TNSNAMES.ORA"
                    If File.Exists(pPosOra) Then
                        pTNSName(pTNSName.GetUpperBound(0)) = pPosOra
                        ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)
                    End If
                End If
                Try
                    Dim pTNSAdmin As String
                    ' If TNS_ADMIN is not set, GetEnvironmentVariable returns Nothing, Trim
                    ' throws, and the empty handler below skips just this source.
                    pTNSAdmin = System.Environment.GetEnvironmentVariable("TNS_ADMIN").Trim
                    pTNSAdmin = pTNSAdmin.Trim & "\TNSNAMES.ORA"
                    If File.Exists(pTNSAdmin) Then
                        pCtr1 = 0
                        For pCtr = 0 To pTNSName.GetUpperBound(0)
                            ' The placeholder slot holds Nothing after ReDim Preserve, so it is
                            ' set to "" before ToUpper is called on it.
                            If pTNSName(pCtr) Is Nothing Then
                                pTNSName(pCtr) = ""
                            End If
                            If pTNSAdmin.ToUpper.Trim = pTNSName(pCtr).ToUpper.Trim Then
                                pCtr1 = 1
                                Exit For
                            End If
                        Next pCtr
                        If pCtr1 = 0 Then
                            pTNSName(pTNSName.GetUpperBound(0)) = pTNSAdmin
                            ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)
                        End If
                    End If
                Catch ex As Exception

                End Try
                'End Added 04-Nov-2013

                Dim pRSubKey As RegistryKey
                Dim pRSKey As RegistryKey
                Dim pRSKeyChild As RegistryKey
                Dim pOraHome As Object

                ' Each subkey under HKLM\SOFTWARE\ORACLE is treated as a possible Oracle home with
                ' an ORACLE_HOME value.
                pRSKey = Registry.LocalMachine
                pRSubKey = pRSKey.OpenSubKey("SOFTWARE\ORACLE")
                pRSKeyChild = Registry.LocalMachine
                pTmp = ""
                pTNSContent = ""

                If pRSubKey IsNot Nothing Then
                    pTmpArr = pRSubKey.GetSubKeyNames
                    Try
                        For Each pTmp In pTmpArr
                            pRSKeyChild = pRSKey.OpenSubKey("SOFTWARE\\ORACLE\\" & pTmp)

                            If Not pRSKeyChild Is Nothing Then
                                pOraHome = pRSKeyChild.GetValue("ORACLE_HOME")
                                ' A missing value becomes "" so the ToString calls below cannot
                                ' fail on Nothing.
                                If pOraHome Is Nothing Then
                                    pOraHome = ""
                                End If

                                If pOraHome.ToString.Trim <> "" Then
                                    pTNSContent = pOraHome.ToString.Trim
                                    If Not pTNSContent.Equals("") Then
                                        pTNSContent = pTNSContent & "\NETWORK\ADMIN\TNSNAMES.ORA"
                                        ' NETWORK\ADMIN is preferred; the NET80\ADMIN location is
                                        ' tried only when it is absent, so each home adds at most
                                        ' one path.
                                        If Not File.Exists(pTNSContent) Then
                                            pTNSContent = pOraHome.ToString.Trim & "\NET80\ADMIN\TNSNAMES.ORA"
                                            If File.Exists(pTNSContent) Then
                                                pCtr1 = 0
                                                For pCtr = 0 To pTNSName.GetUpperBound(0)
                                                    If pTNSName(pCtr) Is Nothing Then pTNSName(pCtr) = ""
                                                    If pTNSContent.ToUpper.Trim = pTNSName(pCtr).ToUpper.Trim Then
                                                        pCtr1 = 1
                                                        Exit For
                                                    End If
                                                Next pCtr
                                                If pCtr1 = 0 Then
                                                    pTNSName(pTNSName.GetUpperBound(0)) = pTNSContent
                                                    ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)
                                                End If
                                            End If
                                        Else
                                            pCtr1 = 0
                                            For pCtr = 0 To pTNSName.GetUpperBound(0)
                                                If pTNSName(pCtr) Is Nothing Then pTNSName(pCtr) = ""
                                                If pTNSContent.ToUpper.Trim = pTNSName(pCtr).ToUpper.Trim Then
                                                    pCtr1 = 1
                                                    Exit For
                                                End If
                                            Next pCtr
                                            If pCtr1 = 0 Then
                                                pTNSName(pTNSName.GetUpperBound(0)) = pTNSContent
                                                ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)
                                            End If
                                        End If
                                    End If
                                End If
                                ' Each child key is closed inside the loop; an exception before
                                ' this line leaves it open and ends the loop for the remaining
                                ' homes.
                                pRSKeyChild.Close()
                            End If
                        Next pTmp
                    Catch ex As Exception
                        ' The {1}, {2} and {3} suffixes are not format placeholders; they stay in
                        ' the text and show which stage failed.
                        MessageBox.Show("Error occured while loading Oracle TNS Entries - {1}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    pRSubKey.Close()
                End If

                ' If PATH is not set, Trim on Nothing throws into the outer handler, so no file is
                ' parsed and only the {3} message shows.
                pPathStr = System.Environment.GetEnvironmentVariable("Path").Trim

                If pPathStr.Contains(gConstOracleServer) Then
                    pPathVar = pPathStr.Split(CChar(";"))
                    Try
                        For pCtr = 0 To pPathVar.GetUpperBound(0)
                            ' Each matching entry is cut just before its last segment containing
                            ' BIN. "C:\Oracle\product\bin" splits into four parts, the walk stops
                            ' with pCtr1 = 2, and the rebuilt home is "C:\Oracle\product". An
                            ' entry with no such segment leaves pCtr1 at -1 and an empty path,
                            ' which is skipped.
                            If pPathVar(pCtr).Trim.Contains(gConstOracleServer) Then
                                pTmpArr = New String() {""}
                                pTmpArr = pPathVar(pCtr).Split(CChar("\"))
                                pCtr1 = pTmpArr.GetUpperBound(0)
                                While pCtr1 >= 0
                                    If pTmpArr(pCtr1).Trim.ToUpper.Contains("BIN") Then
                                        pCtr1 = pCtr1 - 1
                                        Exit While
                                    End If
                                    pCtr1 = pCtr1 - 1
                                End While
                                pPathStr = ""
                                For pCtr2 = 0 To pCtr1
                                    If pPathStr.Trim.Equals("") Then
                                        ' The first segment is kept untrimmed while later ones are
                                        ' trimmed before joining.
                                        pPathStr = pTmpArr(pCtr2)
                                    Else
                                        pPathStr = pPathStr & "\" & pTmpArr(pCtr2).Trim
                                    End If
                                Next pCtr2
                                If Not pPathStr.Trim.Equals("") Then 'added 08-Jan-2014
                                    pPathStr = pPathStr & "\NETWORK\ADMIN\TNSNAMES.ORA"
                                    pCtr2 = 0
                                    For pCtr1 = 0 To pTNSName.GetUpperBound(0)
                                        If pTNSName(pCtr1) Is Nothing Then pTNSName(pCtr1) = ""
                                        If pPathStr.ToUpper.Trim = pTNSName(pCtr1).ToUpper.Trim Then
                                            pCtr2 = 1
                                            Exit For
                                        End If
                                    Next pCtr1
                                    If pCtr2 = 0 Then
                                        pTNSName(pTNSName.GetUpperBound(0)) = pPathStr
                                        ReDim Preserve pTNSName(pTNSName.GetUpperBound(0) + 1)
                                    End If
                                End If
                            End If
                        Next pCtr
                    Catch ex As Exception
                        MessageBox.Show("Error occured while loading Oracle TNS Entries - {2}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

                ' Starts one below the upper bound to skip the empty placeholder, and walks
                ' backward, so paths added later, such as those from PATH, are parsed before
                ' earlier ones.
                For pCtr = pTNSName.GetUpperBound(0) - 1 To 0 Step -1
                    If File.Exists(pTNSName(pCtr)) Then
                        pTNSContent = ""
                        pConfigImportFileStrRead = New StreamReader(pTNSName(pCtr))
                        Try

                        ' Non-blank lines not starting with # are joined with spaces into one
                        ' buffer. When a new line containing DESCRIPTION arrives, the text
                        ' buffered so far is handed to GetOraConStr before that line is appended.
                        While pConfigImportFileStrRead.Peek >= 0
                            pTmp = pConfigImportFileStrRead.ReadLine.Trim
                            If (Mid(pTmp, 1, 1) <> "#") And (pTmp <> "") Then
                                If pTmp.ToUpper.Contains("DESCRIPTION") = True And pTNSContent.Trim <> "" Then
                                    If pTNSContent.ToUpper.Contains("DESCRIPTION") = True Then
                                        GetOraConStr(pTNSContent)
                                    End If

                                    If pTNSContent.ToUpper.Contains("DESCRIPTION") = True And gOracleServerListArr.GetUpperBound(0) > 0 Then
                                        ' LastIndexOf is 0-based and Mid is 1-based, so adding 13
                                        ' skips the 11 letters of DESCRIPTION plus one more
                                        ' character. If the list's upper bound is still 0, the
                                        ' buffer is not cut and keeps all earlier text.
                                        pTNSContent = Mid(pTNSContent, pTNSContent.ToUpper.LastIndexOf("DESCRIPTION") + 13).Trim
                                    End If
                                End If

                                pTNSContent = pTNSContent & " " & pTmp
                            End If
                        End While

                        Finally
                            pConfigImportFileStrRead.Close()
                        End Try

                        If pTNSContent.Trim <> "" AndAlso pTNSContent.ToUpper.Contains("DESCRIPTION") = True Then
                            ' The text left after the last line is passed on here, since no later
                            ' DESCRIPTION line would trigger it inside the loop.
                            GetOraConStr(pTNSContent)
                        End If

                    End If
                Next pCtr
            Catch ex As Exception
                MessageBox.Show("Error occured while loading Oracle TNS Entries - {3}", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Finally
            ' Runs even when an exception was shown above, so callers checking this flag will not
            ' retry a failed load.
            gOracleServersLoaded = True
        End Try

    End Sub
#End Region

End Module
End Namespace
