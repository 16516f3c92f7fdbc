Imports SydeNo.modDBGet_SubMain
Imports SydeNo.modGlobalVariables_Shared
Imports SydeNo.modConstantsEnums_Shared
Imports SydeNo.FrmDBGet
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Data.OleDb
Imports System.Threading

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Variables"
    '
    '
    '
#End Region

    ''' <summary>
    ''' Runs an endless polling loop, one pass about every minute, until gAppClosed is set. Each
    ''' pass looks in the update folder for an executable with this assembly's name and compares its
    ''' creation time with the stored timestamp in NatIDX. When that file is newer and the user
    ''' accepts, it writes a batch file that swaps the executables, then ends the process. Message
    ''' boxes go through Invoke, so the loop expects to run on a thread other than the form's.
    ''' </summary>
    Private Sub CheckDBGetUpdates()
        Try
            Dim AppToCheckName As String = ""
            Dim AppToCheckPath As String = ""
            AppToCheckPath = Application.StartupPath
            Dim AppToCheckCreationDate As String = ""
            Dim nDate As String = ""
            AppToCheckName = Application.ExecutablePath.ToUpper
            ' LastIndexOfAny gives a 0-based position and Mid is 1-based, so +2 starts just past
            ' the last separator. For "C:\APP\TOOL.EXE" the separator is at 6 and Mid starts at 8,
            ' which gives "TOOL.EXE". The name stays upper-cased from here on.
            AppToCheckName = Mid(AppToCheckName, AppToCheckName.LastIndexOfAny("\/".ToCharArray) + 2).Trim
            If System.IO.File.Exists(AppToCheckPath & "\" & AppToCheckName) Then
                ' CStr writes the creation time in the current culture's format, which IsDate
                ' below parses back.
                AppToCheckCreationDate = CStr(System.IO.File.GetCreationTime(AppToCheckPath & "\" & AppToCheckName))
            End If
            ' When NatIDX does not decode to a date, it is replaced by the running executable's
            ' creation time, or by Now if that file was not found. The new value is saved at once,
            ' so later starts compare against it.
            nDate = My.Settings.NatIDX
            nDate = DecodedCryptStr(nDate, False)
            If Not IsDate(nDate) Then
                If IsDate(AppToCheckCreationDate) Then
                    nDate = AppToCheckCreationDate
                Else
                    nDate = CStr(Now)
                End If
                My.Settings.NatIDX = GetCryptedStr(nDate, -1)
                My.Settings.Save()
                My.Settings.Reload()
            End If
            ' NIDX is read once, so every pass of the loop below compares against this same value.
            Dim NIDX As Date = CDate(nDate)
            Dim TempPath As String = gAppTempPath

            ' A batch left from an earlier upgrade is removed at the start of this check.
            If System.IO.File.Exists(TempPath & "\dbgupd.bat") Then
                System.IO.File.Delete(TempPath & "\dbgupd.bat")
            End If
            Dim AppUpdFile As String = ""
            Dim AppToCheckDate As Date
            Dim Files As String()
            Dim File As String = ""
            Dim UPath As String = ""
            Dim Elapsed As TimeSpan
            '
            Dim swUpdaterBatSW As StreamWriter
            Dim fsUpdaterBatFS As FileStream
            '
            While True
                ' Each pass has its own Try, so an error in one poll sets gAutoUpdErr and the loop
                ' sleeps and tries again rather than ending.
                Try
                ' gAppClosed is checked before and after each slow step, so closing the
                ' application stops this thread between steps.
                If gAppClosed Then Exit Sub
                If gAutomaticUpdates Then
                    '
                    UPath = gAutomaticUpdateServerExePath
                    ' When the configured folder is not reachable, a few known drive-letter forms
                    ' are swapped for fixed network-share paths. These are the forms with or
                    ' without a trailing backslash, using either the fixed folder name or the
                    ' product name. Any other missing path is left as it is, and the pass then
                    ' reports gAutoUpdErr.
                    If Not System.IO.Directory.Exists(UPath & "") Then
                        If UPath.Trim.ToUpper = "P:\DEVELOPMENT\DBGET" Or _
                                UPath.Trim.ToUpper = "P:\DEVELOPMENT\DBGET\" Or _
                                UPath.Trim.ToUpper = "P:\DEVELOPMENT\" & gAppProdName.ToUpper Or _
                                UPath.Trim.ToUpper = "P:\DEVELOPMENT\" & gAppProdName.ToUpper & "\" Then
                            UPath = "\\files.example\Share20\Development\" & gAppProdName
                        ElseIf UPath.Trim.ToUpper = "X:\DBGET" Or _
                                UPath.Trim.ToUpper = "X:\DBGET\" Or _
                                UPath.Trim.ToUpper = "X:\" & gAppProdName.ToUpper Or _
                                UPath.Trim.ToUpper = "X:\" & gAppProdName.ToUpper & "\" Then
                            UPath = "\\files.example\Share21\Tech\Shared\Exchange\" & gAppProdName
                        End If
                    End If
                    '
                    If System.IO.Directory.Exists(UPath & "") Then
                        '
                        gAutoUpdErr = False
                        ' Both are reset on each pass. AppUpdFile keeps the full path of a
                        ' candidate, while File is cut down to the bare name.
                        AppUpdFile = ""
                        File = ""
                        '
                        Files = System.IO.Directory.GetFiles(UPath)
                        If gAppClosed Then Exit Sub
                        '
                        For Each File In Files
                            If gAppClosed Then Exit Sub
                            AppUpdFile = File
                            '
                            ' under Mono the path comes back with "/"
                            File = File.Substring(File.LastIndexOfAny("\/".ToCharArray) + 1)
                            ' Only the file named after this assembly plus ".EXE", in any case, is
                            ' a candidate. For assembly name "Tool" the match is "TOOL.EXE".
                            If File.ToUpper.Trim = gAppAssemName.ToUpper & ".EXE" Then
                                If gAutomaticUpdates Then AppToCheckDate = System.IO.File.GetCreationTime(AppUpdFile)
                                '
                                If gAutomaticUpdates Then
                                    ' A gap of more than one second counts as newer. A share file
                                    ' created at 12:00:05 against a stored 12:00:00 gives 5
                                    ' seconds and starts the upgrade; an older file or one with
                                    ' the same time does not.
                                    Elapsed = AppToCheckDate - NIDX
                                End If
                                '
                                If gAutomaticUpdates And Elapsed.TotalSeconds > 1 Then
                                    If gAppClosed Then Exit Sub
                                    ' If another instance is running, this pass stops looking at
                                    ' files without telling the user and waits for the next poll.
                                    If CheckMultipleAppInstance() Then Exit For
                                    If gAppClosed Then Exit Sub
                                    '
                                    If System.IO.File.Exists(TempPath & File) Then System.IO.File.Delete(TempPath & File)
                                    '
                                    If gAutomaticUpdates Then
                                        ' gAppThreadWaiting marks this blocking copy, just as it
                                        ' marks the sleep at the end of the pass.
                                        gAppThreadWaiting = True
                                        ' The same TempPath & File string is used for the copy,
                                        ' the existence check, the content read and the batch
                                        ' commands, so all of them must be built the same way.
                                        System.IO.File.Copy(AppUpdFile, TempPath & File, True)
                                        gAppThreadWaiting = False
                                    End If
                                    If gAppClosed Then Exit Sub
                                    '
                                    If gAutomaticUpdates And Not System.IO.File.Exists(TempPath & File) Then Exit Sub
                                    '
                                    If gAppClosed Then Exit Sub
                                    ' The downloaded executable is read as text and must contain
                                    ' three fixed marker strings. If any is missing, it is
                                    ' reported as corrupt and the whole check ends, with no
                                    ' further polling.
                                    If gAutomaticUpdates Then
                                        Dim mStreamReader As StreamReader = Nothing
                                        Dim fs As New FileStream(TempPath & File, FileMode.Open, FileAccess.Read)
                                        Dim mText As String = ""
                                        mStreamReader = New StreamReader(fs)
                                        mText = mStreamReader.ReadToEnd()
                                        Try
                                            ' Closing the StreamReader also closes the FileStream
                                            ' it wraps, which releases the temp copy before the
                                            ' batch later deletes it.
                                            mStreamReader.Close()
                                            mStreamReader.Dispose()
                                        Catch ex As Exception
                                        End Try
                                        ' under Mono a message box shown from this thread takes no input: each is shown on the window's thread
                                        If gAutomaticUpdates AndAlso Not (mText.Contains("conMnuProcAuto5Sec_Click") And mText.Contains("Dalverix") And mText.Contains("CheckDBGetUpdates")) Then
                                            ' Invoke runs the message box on the form's thread and
                                            ' blocks this thread until it closes.
                                            Invoke(New Func(Of DialogResult)(Function() MessageBox.Show("The newer version of " & gAppProdName & " available in the download site is corrupt." & vbNewLine, "Upgrade " & gAppProdName, MessageBoxButtons.OK, MessageBoxIcon.Error)))
                                            Exit Sub
                                        End If
                                    End If
                                    If gAutomaticUpdates And Not gAppClosed Then
                                        ' The DialogResult returned through Invoke is compared
                                        ' directly with Yes; any other answer goes to the Else
                                        ' branch.
                                        If Invoke(New Func(Of DialogResult)(Function() MessageBox.Show("A newer version of " & gAppProdName & " is available." & vbNewLine & vbNewLine & "Would you like to get the update automatically ? " & vbNewLine, " Upgrade " & gAppProdName, MessageBoxButtons.YesNo, MessageBoxIcon.Question))) = Windows.Forms.DialogResult.Yes Then
                                            If gAppClosed Then Exit Sub
                                            '
                                            Dim PInfo As ProcessStartInfo
                                            Dim RunP As Process
                                            '
                                            swUpdaterBatSW = Nothing
                                            PInfo = New ProcessStartInfo
                                            '
                                            Try
                                                Dim dbgupd As String = ""
                                                '
                                                fsUpdaterBatFS = New FileStream(TempPath & "\dbgupd.bat", FileMode.Create, FileAccess.Write)
                                                swUpdaterBatSW = New StreamWriter(fsUpdaterBatFS)
                                                '
                                                dbgupd = "@ECHO OFF" & vbNewLine
                                                ' A single ping with a 5000 ms reply timeout and its
                                                ' output discarded serves only as a delay.
                                                dbgupd = dbgupd & "PING 1.1.1.1 -n 1 -w 5000 >NUL" & vbNewLine
                                                ' Every path is wrapped in double quotes, so folders
                                                ' with spaces still work. The file deleted is the
                                                ' running executable, and the file copied keeps the
                                                ' name found on the share.
                                                dbgupd = dbgupd & "DEL " & """" & AppToCheckPath & "\" & AppToCheckName & """" & vbNewLine
                                                dbgupd = dbgupd & "COPY " & """" & TempPath & File & """ """ & AppToCheckPath & "\" & File & """" & vbNewLine
                                                dbgupd = dbgupd & "DEL " & """" & TempPath & File & """" & vbNewLine
                                                dbgupd = dbgupd & "CALL " & """" & AppToCheckPath & "\" & File & """" & vbNewLine
                                                dbgupd = dbgupd & "EXIT" & vbNewLine
                                                '
                                                swUpdaterBatSW.WriteLine(dbgupd)
                                                Try
                                                    swUpdaterBatSW.Close()
                                                Catch ex As Exception
                                                End Try
                                                ' Hidden and System attributes are set only after
                                                ' the writer is closed; the batch is later started
                                                ' with a hidden window.
                                                System.IO.File.SetAttributes(TempPath & "dbgupd.bat", IO.FileAttributes.Hidden Or IO.FileAttributes.System)
                                                ' If any step in this Try throws, PInfo keeps the
                                                ' empty instance created above, and the start
                                                ' attempt at the end fails inside its own Try.
                                                PInfo = New ProcessStartInfo(TempPath & "dbgupd.bat")
                                                PInfo.WindowStyle = ProcessWindowStyle.Hidden
                                            Catch ex As Exception
                                            Finally
                                                Try
                                                    ' Close runs again in Finally. A repeated Close on a
                                                    ' StreamWriter does nothing, and the Try covers a
                                                    ' writer that was never created.
                                                    swUpdaterBatSW.Close()
                                                Catch ex As Exception
                                                End Try
                                            End Try
                                            '
                                            If Not gAppClosed Then
                                                ' Instances are checked again after the batch is
                                                ' written, because one may have started since the
                                                ' check before the download. If so, the batch stays
                                                ' on disk and this pass ends.
                                                If CheckMultipleAppInstance() Then
                                                    Invoke(New Func(Of DialogResult)(Function() MessageBox.Show("Another instance of " & gAppProdName & " is open." & vbNewLine & vbNewLine & "Please close all other open instances for Upgrade to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)))
                                                    Exit For
                                                End If
                                            End If
                                            '
                                            If Not gAppClosed Then
                                                ' This last box has only an OK button, so the
                                                ' upgrade cannot be declined at this point.
                                                Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(gAppProdName & " will upgrade and restart automatically." & vbNewLine & vbNewLine & "Please save your work and click OK to proceed when ready." & vbNewLine & vbNewLine & "Any process still running in " & gAppProdName & " will be terminated.", " Upgrade " & gAppProdName, MessageBoxButtons.OK, MessageBoxIcon.Information)))
                                            End If
                                            '
                                            ExportAppConfigEntries("")
                                            '
                                            Try
                                                '
                                                If gSQLLogged Then LogSQL(gLogFilePath, "", "")
                                                ' The shared command objects are disposed and set to
                                                ' Nothing, and the shared reader is closed, before
                                                ' the form's own cleanup runs. Any failure in this
                                                ' block is swallowed, so the upgrade still goes
                                                ' ahead.
                                                If mCommand IsNot Nothing Then mCommand.Dispose()
                                                mCommand = Nothing
                                                If mLocalCommand IsNot Nothing Then mLocalCommand.Dispose()
                                                mLocalCommand = Nothing
                                                CloseDBReader(Nothing)
                                                '
                                                DisposeForm()
                                                CloseAccess()

                                            Catch ex As Exception
                                            End Try
                                            '
                                            Try
                                                Dim WshShell As Object
                                                Dim Desktop As String
                                                '
                                                WshShell = CreateObject("WScript.Shell")
                                                ' WScript.Shell is created late-bound through COM to
                                                ' find the current user's Desktop folder.
                                                Desktop = WshShell.SpecialFolders("Desktop")
                                                '
                                                Try
                                                    ' Three possible shortcut names are removed, each in
                                                    ' its own Try, so a failure on one does not skip the
                                                    ' others.
                                                    If System.IO.File.Exists(Desktop & "\DBGet.exe" & ".lnk") Then System.IO.File.Delete(Desktop & "\DBGet.exe" & ".lnk")
                                                Catch ex As Exception
                                                End Try
                                                '
                                                Try
                                                    If System.IO.File.Exists(Desktop & "\DBGet" & ".lnk") Then System.IO.File.Delete(Desktop & "\DBGet" & ".lnk")
                                                Catch ex As Exception
                                                End Try
                                                '
                                                Try
                                                    If System.IO.File.Exists(Desktop & "\" & gAppProdName & ".lnk") Then System.IO.File.Delete(Desktop & "\" & gAppProdName & ".lnk")
                                                Catch ex As Exception
                                                End Try
                                                '
                                                My.Settings.CreateShortCut = True
                                                ' NatIDX is set to the new file's creation time, so
                                                ' the next start compares against the installed
                                                ' build and does not offer the same file again.
                                                My.Settings.ShowLiceAgr = True
                                                If IsDate(AppToCheckDate) Then My.Settings.NatIDX = GetCryptedStr(CStr(AppToCheckDate), -1)
                                                '
                                                My.Settings.Save()
                                                My.Settings.Reload()

                                            Catch ex As Exception
                                            End Try
                                            '
                                            If gAppClosed Then Exit Sub
                                            Try
                                                ' The batch is started just before End ends this
                                                ' process; End runs even when starting the batch
                                                ' failed.
                                                RunP = Process.Start(PInfo)
                                                Application.DoEvents()
                                            Catch ex As Exception
                                            End Try
                                            End
                                        Else
                                            ' Declining the offer ends the check, so it is not
                                            ' offered again until this method is started again.
                                            gAutoUpdErr = False
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' An unreachable update folder is reported through gAutoUpdErr and tried
                        ' again after the sleep.
                        gAutoUpdErr = True
                    End If
                Else
                    ' With automatic updates switched off, the loop still sleeps and polls, so
                    ' switching them on later takes effect on the next pass.
                    gAutoUpdErr = False
                End If
                Catch ex As Exception
                    ' The waiting flag is cleared here in case the error came during the copy.
                    gAppThreadWaiting = False
                    gAutoUpdErr = True
                End Try
                '
                If gAppClosed Then Exit Sub
                gAppThreadWaiting = True
                ' One minute between polls.
                Thread.Sleep(1000 * 60)
                gAppThreadWaiting = False
                If gAppClosed Then Exit Sub
                '
            End While


        Catch ex As Exception
        Finally
            ' Every exit, including the corrupt-file and declined cases, leaves gAutoUpdErr
            ' cleared.
            gAutoUpdErr = False
        End Try
    End Sub

    ''' <summary>
    ''' Copies the shared restricted-servers file to the temp folder, then over the local copy, and
    ''' loads the local copy. When the shared file is missing, the existing local copy is loaded
    ''' instead. An early gAppClosed exit or an error skips the load.
    ''' </summary>
    Private Sub CheckDBGetConnServerIni()
        Dim AutomaticUpdateServerIniPath As String = gConnDBServersIniPath
        Dim AutomaticUpdate As Boolean = True
        Dim TempPath As String = gAppTempPath
        '
        Try
            If gAppClosed Then Exit Sub
            If AutomaticUpdate Then
                AutomaticUpdateServerIniPath = gConnDBServersIniPath
                ' The same drive-letter-to-share substitution as in CheckDBGetUpdates is applied
                ' when the configured folder is not reachable.
                If Not System.IO.Directory.Exists(AutomaticUpdateServerIniPath & "") Then
                    If AutomaticUpdateServerIniPath.Trim.ToUpper = "P:\DEVELOPMENT\DBGET" Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "P:\DEVELOPMENT\DBGET\" Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "P:\DEVELOPMENT\" & gAppProdName.ToUpper Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "P:\DEVELOPMENT\" & gAppProdName.ToUpper & "\" Then
                        AutomaticUpdateServerIniPath = "\\files.example\Share20\Development\" & gAppProdName
                    ElseIf AutomaticUpdateServerIniPath.Trim.ToUpper = "X:\DBGET" Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "X:\DBGET\" Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "X:\" & gAppProdName.ToUpper Or _
                        AutomaticUpdateServerIniPath.Trim.ToUpper = "X:\" & gAppProdName.ToUpper & "\" Then
                        AutomaticUpdateServerIniPath = "\\files.example\Share21\Tech\Shared\Exchange\" & gAppProdName
                    End If
                End If
                '
                If System.IO.File.Exists(AutomaticUpdateServerIniPath & "\" & gConnDBServersIniFile) Then
                    gAutoServerIniUpdErr = False
                    If gAppClosed Then Exit Sub
                    If gAppClosed Then Exit Sub
                    '
                    If File.Exists(TempPath & "\" & gConnDBServersIniFile) Then File.Delete(TempPath & "\" & gConnDBServersIniFile)
                    If AutomaticUpdate Then
                        gAppServerIniThreadWaiting = True
                        File.Copy(AutomaticUpdateServerIniPath & "\" & gConnDBServersIniFile, TempPath & "\" & gConnDBServersIniFile, True)
                        gAppServerIniThreadWaiting = False
                    End If
                    If gAppClosed Then Exit Sub
                    ' If nothing reached temp, the local file is left untouched and loaded as it
                    ' is.
                    If AutomaticUpdate And Not File.Exists(TempPath & "\" & gConnDBServersIniFile) Then
                        gAutoServerIniUpdErr = False
                        '
                        LoadConnDBServersIniFile(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile)
                        Exit Sub
                    End If
                    '
                    If File.Exists(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile) Then File.Delete(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile)
                    ' The local file has just been deleted. If this copy throws, the Catch sets
                    ' the error flag and nothing is loaded.
                    If AutomaticUpdate Then
                        gAppServerIniThreadWaiting = True
                        File.Copy(TempPath & "\" & gConnDBServersIniFile, gConnDBServersIniLclPath & "\" & gConnDBServersIniFile, True)
                        gAppServerIniThreadWaiting = False
                    End If
                    If gAppClosed Then Exit Sub
                    gAutoServerIniUpdErr = False
                    '
                    LoadConnDBServersIniFile(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile)
                Else
                    ' A missing shared file sets the error flag but still loads the existing local
                    ' copy.
                    gAutoServerIniUpdErr = True
                    '
                    LoadConnDBServersIniFile(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile)
                End If
            Else
                gAutoServerIniUpdErr = False
                '
                LoadConnDBServersIniFile(gConnDBServersIniLclPath & "\" & gConnDBServersIniFile)
            End If
        Catch ex As Exception
            ' On an error no load is attempted, so the restriction lists keep whatever the last
            ' completed load produced.
            gAutoServerIniUpdErr = True
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the four restricted-server lists and the restriction mode from a sectioned text
    ''' file. Section lines pick which list the following lines go to, RESTRICT lines set the mode,
    ''' and lines starting with "@@" are skipped. The lists and mode are reset first, so a missing
    ''' file leaves four empty lists and NoLimits.
    ''' </summary>
    Public Sub LoadConnDBServersIniFile(pServersIniFile As String)
        Dim mStreamReader As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Dim IsSybase As Boolean = False
        Dim IsOracle As Boolean = False
        Dim IsSQL As Boolean = False
        Dim IsIBMDB2 As Boolean = False
        Dim Reader As String
        Dim ReaderToCheck As String
        '
        gSybaseRestrictedServers = New List(Of String)
        gOracleRestrictedServers = New List(Of String)
        gSQLServerRestrictedServers = New List(Of String)
        gDB2RestrictedServers = New List(Of String)
        '
        gIsRestrictedServerEntryAllowed = EnuIsRestrictedServerEntryAllowed.NoLimits
        '
        Try
            If File.Exists(pServersIniFile) Then
                fs = New FileStream(pServersIniFile, FileMode.Open, FileAccess.Read)
                mStreamReader = New StreamReader(fs)
                ReaderToCheck = ""
                Reader = ""
                While mStreamReader.Peek <> -1
                    ReaderToCheck = mStreamReader.ReadLine
                    ' Blank lines are ignored. Headers are matched after all spaces are removed
                    ' and the line is upper-cased, so "[ Sql Server ]" counts as [SQLSERVER].
                    ' Server names are stored from the original line, only trimmed and
                    ' upper-cased.
                    If ReaderToCheck.Trim <> "" Then
                        Reader = ReaderToCheck
                        ' The "@@" check uses the trimmed line, so these skipped lines may be
                        ' indented.
                        If Mid$(ReaderToCheck.Trim, 1, 2) = "@@" Then Continue While
                        ReaderToCheck = ReaderToCheck.Replace(" ", "")
                        If ReaderToCheck.ToUpper.Trim = "[SYBASE]" Then
                            IsSybase = True
                            IsOracle = False
                            IsSQL = False
                            IsIBMDB2 = False
                        ElseIf ReaderToCheck.ToUpper.Trim = "[ORACLE]" Then
                            IsSybase = False
                            IsOracle = True
                            IsSQL = False
                            IsIBMDB2 = False
                        ElseIf ReaderToCheck.ToUpper.Trim = "[SQLSERVER]" Then
                            IsSybase = False
                            IsOracle = False
                            IsSQL = True
                            IsIBMDB2 = False
                        ElseIf ReaderToCheck.ToUpper.Trim = "[IBMDB2]" Then
                            IsSybase = False
                            IsOracle = False
                            IsSQL = False
                            IsIBMDB2 = True
                        ElseIf ReaderToCheck.ToUpper.Trim = "[RESTRICT-ON]" Then
                            ' A RESTRICT line changes only the mode and does not end the current
                            ' section; if several appear, the last one read wins.
                            gIsRestrictedServerEntryAllowed = EnuIsRestrictedServerEntryAllowed.NotAllowed
                        ElseIf ReaderToCheck.ToUpper.Trim = "[RESTRICT-PASS]" Then
                            gIsRestrictedServerEntryAllowed = EnuIsRestrictedServerEntryAllowed.AllowedWithPassword
                        ElseIf ReaderToCheck.ToUpper.Trim = "[RESTRICT-OFF]" Then
                            gIsRestrictedServerEntryAllowed = EnuIsRestrictedServerEntryAllowed.Allowed
                        ElseIf ReaderToCheck.ToUpper.Trim = "[RESTRICT-MSG]" Then
                            gIsRestrictedServerEntryAllowed = EnuIsRestrictedServerEntryAllowed.ErrorMessage
                        Else
                            ' Select Case True picks the first flag that is set. Lines before any
                            ' section header match no case and are dropped, and repeated names are
                            ' added again.
                            Select Case True
                                Case IsSybase
                                    gSybaseRestrictedServers.Add(Reader.ToUpper.Trim)
                                Case IsOracle
                                    gOracleRestrictedServers.Add(Reader.ToUpper.Trim)
                                Case IsSQL
                                    gSQLServerRestrictedServers.Add(Reader.ToUpper.Trim)
                                Case IsIBMDB2
                                    gDB2RestrictedServers.Add(Reader.ToUpper.Trim)
                            End Select
                        End If
                    End If
                End While
            End If
        Catch ex As Exception
        Finally
            Try
                ' When the file was missing, mStreamReader is Nothing and the exception from Close
                ' is swallowed. Closing the reader also closes fs.
                mStreamReader.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Private Sub ConMnuRun_Click(sender As Object, e As EventArgs) Handles ConMnuRun.Click
        ButRunClick()
    End Sub

    Private Sub ConMnuCanRun_Click(sender As Object, e As EventArgs) Handles ConMnuCanRun.Click
        ButCanRunClick()
    End Sub

    ''' <summary>
    ''' Releases a COM object: an Excel application is first asked to quit, and ReleaseComObject is
    ''' called until its count reaches zero. A garbage collection and a wait for finalizers follow.
    ''' The caller's variable is cleared through ByRef.
    ''' </summary>
    Private Sub NAR(ByRef XLObj As Object)
        Try
            Try
                ' Quit is called late-bound because XLObj is typed Object.
                If TypeOf (XLObj) Is Excel.Application Then XLObj.quit()
            Catch ex As Exception
            End Try
            ' ReleaseComObject returns the remaining reference count, so the loop runs it down to
            ' zero. An object that is not a COM object throws here, which skips to the Catch and
            ' Finally.
            Do
            Loop While System.Runtime.InteropServices.Marshal.ReleaseComObject(XLObj) <> 0
            Try
                ' A second Quit is tried after the release; its errors are ignored, like those of
                ' the first.
                If TypeOf (XLObj) Is Excel.Application Then XLObj.quit()
            Catch ex As Exception
            End Try
            ' Collect followed by WaitForPendingFinalizers lets the finalizers of released
            ' wrappers run before the method returns.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        Finally
            ' Because of ByRef, the caller's own variable is cleared even when the release failed.
            XLObj = Nothing
        End Try
    End Sub
End Class
End Namespace
