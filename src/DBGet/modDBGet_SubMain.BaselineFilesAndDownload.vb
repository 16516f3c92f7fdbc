' Keeps per-user baseline records on disk, checks the web for a newer release, and scans source
' files for table references. An index file holds pipe-separated lines of user, server, database,
' folder and a file path. Each baseline has an extension file with a header line, a types line,
' and one "TYPE | name | created" line per object. LoadBaselineFromEXTFile fills gFileBase_Rev and
' gRevisionsLstBox in step, so index i in both refers to the same object; the lookup and update
' methods rely on that alignment, and WriteBaselineInEXTFile writes the array back and then
' empties it. DoTablesScan collects files, hands each to PerformTableScan and writes the gathered
' rows to a log on the desktop.
Option Strict Off
Option Explicit On

Namespace DBGet
Partial Module modDBGet_SubMain

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------

    Public Sub DeleteBaselineFolderFromINDFile(Optional ByVal pAll As Boolean = False)
        ' Removes index-file records and the files they point to. With pAll False, only the first
        ' record whose user, server and database match the current Windows user, gDBGetServer and
        ' gDBGetDatabase (compared case-insensitively) is dropped. With pAll True, every record is
        ' dropped and the index file is deleted without being rewritten.
        Dim iCnt As Integer
        Dim lAnyLineDeleted As Boolean

        Dim lLine As String
        Dim lLinesText As String
        Dim lLineArr() As String
        Dim lLinesArr() As String

        Dim lUser As String
        Dim lServer As String
        Dim lDatabase As String
        Dim lFolder As String
        Dim lCreated As String

        lLinesText = ""
        lLinesArr = Nothing
        iCnt = 0
        lLine = ""
        lUser = ""
        lServer = ""
        lDatabase = ""
        lFolder = ""
        lCreated = ""
        lAnyLineDeleted = False

        Try
            Try
                ' A missing or unreadable index file leaves lLinesText empty, so the split yields
                ' one blank entry, nothing matches and nothing is written.
                lLinesText = System.IO.File.ReadAllText(gBaselineINDFile)
            Catch ex As Exception
            End Try
            ' Line-break characters left over by the split are removed by the Trim calls below, so
            ' each record is matched on its bare field text.
            lLinesArr = lLinesText.Split(ControlChars.CrLf)

            For iCnt = 0 To lLinesArr.GetUpperBound(0)
                If lLinesArr(iCnt).Trim = "" Then
                    Continue For
                End If
                ' Fields are separated by the pipe character. A non-blank line with fewer than
                ' five fields throws here, and the outer Catch ends the whole pass with the file
                ' left as it was.
                lLineArr = lLinesArr(iCnt).Split(Chr(124))
                lUser = lLineArr(0).ToString.Trim
                lServer = lLineArr(1).ToString.Trim
                lDatabase = lLineArr(2).ToString.Trim
                lFolder = lLineArr(3).ToString.Trim
                lCreated = lLineArr(4).ToString.Trim

                ' And binds tighter than Or, so this reads as pAll Or (user, server and database
                ' all match); with pAll True, every well-formed record qualifies.
                If (pAll Or (lUser.ToUpper.Trim = Environment.UserName.ToUpper.Trim) And _
                        (lServer.ToUpper.Trim = gDBGetServer.ToUpper.Trim) And _
                        (lDatabase.ToUpper.Trim = gDBGetDatabase.ToUpper.Trim)) Then
                    ' Blanking the entry marks it as deleted, and the rebuild below skips blank
                    ' entries.
                    lLinesArr(iCnt) = ""
                    lAnyLineDeleted = True
                    Try
                        ' The fifth field is used as a file path, and that file is removed along
                        ' with its record; a failure here is ignored, so the record is still
                        ' dropped.
                        If System.IO.File.Exists(lCreated) Then
                            System.IO.File.Delete(lCreated)
                        End If
                    Catch ex As Exception
                    End Try
                    If pAll = False Then Exit For
                End If

            Next iCnt

            If lAnyLineDeleted Then
                For iCnt = 0 To lLinesArr.GetUpperBound(0)
                    If lLinesArr(iCnt).Trim <> "" Then
                        ' Each kept record is prefixed with CrLf, so the text starts with a break
                        ' that the Trim below removes; kept records A and B give "A", CrLf, "B".
                        lLine = lLine & ControlChars.CrLf & lLinesArr(iCnt).Trim
                    End If
                Next

                lLine = lLine.Trim

                ' The file is deleted and recreated rather than overwritten; when nothing is left
                ' to keep, or pAll is set, it stays deleted.
                If System.IO.File.Exists(gBaselineINDFile) Then System.IO.File.Delete(gBaselineINDFile)

                If (pAll = False) And lLine.Trim <> "" Then
                    System.IO.File.AppendAllText(gBaselineINDFile, lLine.Trim)
                End If

            End If

        Catch ex As Exception
        Finally
            If System.IO.File.Exists(gBaselineINDFile) Then
                ' Runs even after a failure, so whichever index file remains is kept hidden and
                ' marked as a system file.
                System.IO.File.SetAttributes(gBaselineINDFile, IO.FileAttributes.Hidden Or IO.FileAttributes.System)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns a string rather than a Boolean: "TRUE" when the index file is blank or whitespace
    ''' only, "FALSE" when it holds text.
    ''' </summary>
    Public Function IsAccBaselineINDFileEmpty() As String
        Dim lText As String

        Try
            IsAccBaselineINDFileEmpty = "FALSE"
            lText = ""

            lText = System.IO.File.ReadAllText(gBaselineINDFile)
            If lText.Trim = "" Then
                IsAccBaselineINDFileEmpty = "TRUE"
            End If
        Catch ex As Exception
            ' The second assignment overrides the first, so a read failure such as a missing file
            ' reaches the caller as "TRUE".
            IsAccBaselineINDFileEmpty = "INVALID"
            IsAccBaselineINDFileEmpty = "TRUE"
        End Try
    End Function
    ''' <summary>
    ''' Writes the extension file from scratch: a header line (user, server, database,
    ''' gBaselineFolder and the file's own path), then the types line, then gFileBase_Rev from index
    ''' 1. Slot 0 is skipped because it is the blank placeholder matching list index 0.
    ''' </summary>
    Public Sub WriteBaselineInEXTFile(ByVal pExportTypes As String)
        If (gBaselineEXTFile <> "") Then
            Dim iCnt As Integer

            Dim mFileStream As System.IO.FileStream = Nothing
            Dim mWriter As System.IO.StreamWriter = Nothing

            iCnt = 0

            Try
                If System.IO.File.Exists(gBaselineEXTFile) Then System.IO.File.Delete(gBaselineEXTFile)

                mFileStream = New System.IO.FileStream(gBaselineEXTFile, System.IO.FileMode.Append, System.IO.FileAccess.Write)
                mWriter = New System.IO.StreamWriter(mFileStream)

                ' A single leading pipe is dropped, so "|TABLE,VIEW" becomes "TABLE,VIEW"; any
                ' further pipes stay.
                If Mid(pExportTypes, 1, 1) = "|" Then
                    pExportTypes = Mid(pExportTypes, 2)
                End If

                mWriter.WriteLine(Environment.UserName.ToUpper & " | " & gDBGetServer & " | " & gDBGetDatabase _
                            & " | " & gBaselineFolder & " | " & gBaselineEXTFile)
                mWriter.WriteLine(pExportTypes)
                For iCnt = 1 To gFileBase_Rev.GetUpperBound(0)
                    mWriter.WriteLine(gFileBase_Rev(iCnt))
                Next iCnt
                mWriter.Close()
            Catch ex As Exception
                MessageBox.Show("The baseline file could not be written: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Exit Sub still runs the Finally block but skips the reset below, so after a
                ' failed write gFileBase_Rev keeps its entries.
                Exit Sub
            Finally
                Try
                    ' A second close, or a close on a writer that was never created, raises an
                    ' exception that is swallowed here.
                    mWriter.Close()
                Catch ex As Exception
                End Try

                If System.IO.File.Exists(gBaselineEXTFile) Then System.IO.File.SetAttributes(gBaselineEXTFile, IO.FileAttributes.Hidden Or IO.FileAttributes.System)
            End Try
        End If

        ' After a write, or when no extension file name is set, the array is emptied back to the
        ' single placeholder slot, so it must be reloaded before entries are looked up again.
        gFileBase_Rev = Nothing
        ReDim gFileBase_Rev(0)
    End Sub
    Public Sub GetBaselineTypesFromEXTFile()
        ' Cleared first so that a missing file, or one with fewer than two lines, leaves
        ' gBaselineTypes empty.
        gBaselineTypes = ""
        If System.IO.File.Exists(gBaselineEXTFile) = False Then Exit Sub

        Dim mReader As New System.IO.StreamReader(gBaselineEXTFile)
        Dim iCnt As Integer = 0
        Dim mCnt As Integer = 1
        Dim mLine As String = ""
        Try
            Do While mReader.Peek >= 0
                mLine = mReader.ReadLine
                If mCnt = 2 Then
                    'Types|TABLE,VIEW,PACKAGE,PACKAGE BODY,TRIGGER,FUNCTION,PROCEDURE,J
                    gBaselineTypes = mLine
                    Exit Do
                End If
                mCnt = mCnt + 1
            Loop
            mReader.close()
        Catch ex As Exception
            gBaselineTypes = ""
        Finally
            Try
                mReader.close()
            Catch ex As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Tells whether pType appears in the types line of the extension file; the result is False
    ''' when the file is missing, has no second line or cannot be read.
    ''' </summary>
    Public Function CheckBaselineTypeInFileExists(ByVal pType As String) As Boolean
        CheckBaselineTypeInFileExists = False

        If System.IO.File.Exists(gBaselineEXTFile) = False Then Exit Function

        Dim mReader As New System.IO.StreamReader(gBaselineEXTFile)
        Dim iCnt As Integer = 0
        Dim mCnt As Integer = 1
        Dim mLine As String = ""

        ' A parenthesised suffix is cut off before matching, so "TABLE (12)" becomes "TABLE".
        If InStr(pType, "(") > 0 Then
            pType = IIf(InStr(pType, "(") > 0, Mid(pType, 1, InStr(pType, "(") - 1).Trim, pType.Trim)
        End If
        pType = pType.ToUpper.Trim
        Try
            Do While mReader.Peek >= 0
                mLine = mReader.ReadLine
                If mCnt = 2 Then
                    'Types|TABLE,VIEW,PACKAGE,PACKAGE BODY,TRIGGER,FUNCTION,PROCEDURE,J
                    If Array.IndexOf(Array.ConvertAll(Of String, String)(mLine.Split(New Char() {","c, "|"c}), Function(s) s.Trim), pType) < 0 Then
                        Exit Do
                    End If
                    CheckBaselineTypeInFileExists = True
                    Exit Do
                End If
                mCnt = mCnt + 1
            Loop
            mReader.close()
        Catch ex As Exception
            CheckBaselineTypeInFileExists = False
        Finally
            Try
                mReader.close()
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the in-memory baseline from the extension file; a missing file leaves gFileBase_Rev
    ''' and the list box untouched.
    ''' </summary>
    Public Sub LoadBaselineFromEXTFile()
        If System.IO.File.Exists(gBaselineEXTFile) = False Then Exit Sub

        Dim mReader As New System.IO.StreamReader(gBaselineEXTFile)
        Dim iCnt As Integer = 0
        Dim mCnt As Integer = 1
        Dim mLine As String = ""

        gFileBase_Rev = Nothing
        ReDim gFileBase_Rev(0)

        ' A blank item at list index 0 mirrors slot 0 of gFileBase_Rev, and sorting is turned off
        ' so both keep the same order; lookups take a list index and read the array with it.
        gRevisionsLstBox.Items.Clear()
        gRevisionsLstBox.Sorted = False
        gRevisionsLstBox.Items.Add("")
        gBaselineTypes = ""

        Try
            Do While mReader.Peek >= 0
                mLine = mReader.ReadLine
                If mCnt = 2 Then
                    'Types|TABLE,VIEW,PACKAGE,PACKAGE BODY,TRIGGER,FUNCTION,PROCEDURE,J
                    gBaselineTypes = mLine
                End If

                ' Lines from the third onward are object entries; the header line is never loaded.
                If mCnt > 2 Then
                    ReDim Preserve gFileBase_Rev(gFileBase_Rev.GetUpperBound(0) + 1)
                    gFileBase_Rev(gFileBase_Rev.GetUpperBound(0)) = mLine

                    If mLine.Contains("|") Then
                        ' LastIndexOf is zero-based while Mid is one-based, so a length of
                        ' LastIndexOf - 1 also drops the space before the last pipe. "TABLE | EMP
                        ' | X" has its last pipe at 12 and becomes "TABLE | EMP", the key later
                        ' searched with FindStringExact.
                        mLine = Mid(mLine, 1, mLine.LastIndexOf("|") - 1)

                    End If

                    gRevisionsLstBox.Items.Add(mLine)
                End If

                mCnt = mCnt + 1
            Loop
            mReader.close()
        Catch ex As Exception

        Finally
            ' A read error keeps the entries loaded up to that point; the reader is closed again
            ' here, and the error from closing twice is ignored.
            Try
                mReader.close()
            Catch ex As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Returns the created value stored after the last pipe of an entry, or an empty string when
    ''' the type and name are not loaded or the lookup fails.
    ''' </summary>
    Public Function GetCreateDateFromEXTFile(ByVal pType As String, ByVal pFileName As String) As String
        Dim lIndex As Integer = 0
        Dim mCnt As Integer = 1
        Dim mLine As String = ""
        GetCreateDateFromEXTFile = ""
        Try
            lIndex = gRevisionsLstBox.FindStringExact(pType.ToUpper & " | " & pFileName)
            ' Index 0 is the blank placeholder and -1 means not found, so only positive indexes
            ' are used.
            If lIndex > 0 Then
                mLine = gFileBase_Rev(lIndex)
                mLine = Mid(mLine, 1, mLine.LastIndexOf("|") - 1)
                ' The key rebuilt from the array entry must equal the list text at the same index,
                ' which confirms the two collections are still aligned.
                If mLine = gRevisionsLstBox.Items(lIndex) Then
                    ' Starting at one-based position LastIndexOf + 2 skips the pipe itself: "TABLE
                    ' | EMP | X" yields " X", which is trimmed to "X".
                    mLine = Mid(gFileBase_Rev(lIndex), gFileBase_Rev(lIndex).LastIndexOf("|") + 2)
                    GetCreateDateFromEXTFile = mLine.Trim
                End If
            End If
        Catch ex As Exception
            GetCreateDateFromEXTFile = ""
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Sets the created value for a type and name. An entry already in the list box is overwritten
    ''' in the array at the same index; otherwise a new entry is appended to the array only.
    ''' </summary>
    Public Sub PutCreateDateInEXTFile(ByVal pType As String, ByVal pName As String, ByVal pCreated As String)
        Try
            Dim lIndex As Integer = 0
            Dim mLine As String = ""
            lIndex = gRevisionsLstBox.FindStringExact(pType.ToUpper & " | " & pName)

            If lIndex > 0 Then
                gFileBase_Rev(lIndex) = pType.ToUpper & " | " & pName & " | " & pCreated
            Else
                ' The list box is not extended, so the appended entry is written out by
                ' WriteBaselineInEXTFile but cannot be found by the lookups until the file is
                ' reloaded.
                ReDim Preserve gFileBase_Rev(gFileBase_Rev.GetUpperBound(0) + 1)
                gFileBase_Rev(gFileBase_Rev.GetUpperBound(0)) = pType.ToUpper & " | " & pName & " | " & pCreated
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reports only whether the index file exists, not whether it holds any record.
    ''' </summary>
    Public Function isBaselineFileExists() As Boolean
        If System.IO.File.Exists(gBaselineINDFile) Then
            isBaselineFileExists = True
        Else
            isBaselineFileExists = False
        End If
    End Function

    ''' <summary>
    ''' Downloads a version header to the temp folder and compares it with the running assembly.
    ''' Only when it is newer does this store the version in gNewVersion and show the upgrade
    ''' dialog; every other outcome, including any exception, sets gNewVersion to "0".
    ''' </summary>
    Private Sub DownloadFromWeb_DBGet()
        Dim lTmpHdrFilePath As String
        Dim lTmpInstFilePath As String
        Dim lDBGetFile As String

        Dim lHeaderFile As String
        Dim lWgetSrcURL As String

        Dim lVersion As String
        Dim lStrArray() As String

        Dim lhdrDlgRes As Boolean

        Dim lReader As System.IO.StreamReader
        Dim largeFileStream As IO.FileStream

        lTmpInstFilePath = ""
        lTmpHdrFilePath = ""
        lDBGetFile = ""

        lVersion = ""
        lHeaderFile = ""
        lWgetSrcURL = ""
        lhdrDlgRes = False
        lReader = Nothing
        largeFileStream = Nothing

        ReDim lStrArray(0)
        lStrArray(0) = ""
        Dim mNextFileIndex As Byte = 0

        Try
            If lTmpHdrFilePath = "" Then
                lTmpHdrFilePath = System.IO.Path.GetTempPath
            End If
            lTmpHdrFilePath = lTmpHdrFilePath & "version.info" 'This is the header file name to be downloaded

            If lTmpInstFilePath = "" Then
                lTmpInstFilePath = System.IO.Path.GetTempPath
            End If
            lDBGetFile = lTmpInstFilePath & "DBGet.zip" 'This is the DBGet Zip File Name to be downloaded

            lHeaderFile = "http://sourceforge.net/projects/dbget/files/version.info/download"

            If lhdrDlgRes = False Then
                lhdrDlgRes = StartDownload_DBGet(lHeaderFile, lTmpHdrFilePath)
                If lhdrDlgRes Then
                    ' A header that downloads but does not describe a newer version clears the
                    ' flag, so no dialog is shown.
                    If ReadDBGet_HeaderFile(lTmpHdrFilePath, lVersion) Then
                        lStrArray(0) = "http://sourceforge.net/projects/dbget/files/DBGet%204.0.0/DBGet_4.0.0.zip/download"
                    Else
                        lhdrDlgRes = False
                    End If
                End If
            End If

            If lhdrDlgRes = True Then
                gNewVersion = lVersion
                ' under Mono a dialog shown on this thread is disabled once the main window runs: it
                ' is shown on the main window's thread once that window is up. The wait keeps no
                ' closing program alive.
                Threading.Thread.CurrentThread.IsBackground = True
                Dim lMainWindow As Form = Nothing
                ' Polls every half second until a visible FrmDBGet form is among the open forms.
                Do While lMainWindow Is Nothing
                    Threading.Thread.Sleep(500)
                    For Each lForm As Form In Application.OpenForms
                        If TypeOf lForm Is FrmDBGet AndAlso lForm.Visible Then lMainWindow = lForm
                    Next
                Loop
                ' Invoke blocks until the dialog closes, so gUpgradeLinkClick is read only after
                ' the user has answered it.
                lMainWindow.Invoke(New MethodInvoker(Sub() FrmUpgrade.ShowDialog()))
                If gUpgradeLinkClick Then
                    System.Diagnostics.Process.Start(gHomePage)
                End If
                ' The flag is reset so a later check starts clear.
                gUpgradeLinkClick = False
            Else
                gNewVersion = "0"
            End If

        Catch ex As Exception
            gNewVersion = "0"
            gUpgradeLinkClick = False
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Saves the resource at pDownloadFileName to pSaveFileName and returns True only when the
    ''' whole body has been copied; on any failure, a partial file is removed.
    ''' </summary>
    Private Function StartDownload_DBGet(ByVal pDownloadFileName As String, ByVal pSaveFileName As String) As Boolean
        Dim lhttpResp As System.Net.HttpWebResponse = Nothing
        Dim lhttpReq As System.Net.HttpWebRequest = Nothing
        Dim lFileStream As IO.FileStream = Nothing

        StartDownload_DBGet = False

        Try
            ' An earlier copy is removed first, so a failed download cannot leave an old file
            ' behind under the same name.
            If System.IO.File.Exists(pSaveFileName) Then
                System.IO.File.Delete(pSaveFileName)
            End If
        Catch ex As Exception

        End Try

        Try
            Try
                lhttpReq = System.Net.HttpWebRequest.Create(pDownloadFileName)
                lhttpReq.KeepAlive = True

                lhttpResp = DirectCast(lhttpReq.GetResponse(), System.Net.HttpWebResponse)
                ' At this point the flag only means a response arrived; it is reset before
                ' copying, so an exception during the copy leaves it False.
                StartDownload_DBGet = True
            Catch ex As Exception
                Try
                    ' If GetResponse failed, lhttpResp is still Nothing and this close throws,
                    ' which is swallowed.
                    lhttpResp.GetResponseStream.Close()
                Catch ex1 As Exception
                End Try
            End Try

            If StartDownload_DBGet Then
                StartDownload_DBGet = False
                lFileStream = New System.IO.FileStream(pSaveFileName, IO.FileMode.Create)

                Dim intRead As Integer
                Do
                    ' A fresh buffer is allocated on each pass, and only the intRead bytes
                    ' actually received are written.
                    Dim byteBuffer As Byte() = New Byte(4095) {}
                    ' Read the contents of the file into the buffer
                    intRead = lhttpResp.GetResponseStream.Read(byteBuffer, 0, 4096)
                    If intRead = 0 Then
                        Exit Do
                        ' There is nothing else to read.  Finished reading from stream
                    End If

                    '  Write the file to the hard disk
                    lFileStream.Write(byteBuffer, 0, intRead)
                Loop

                StartDownload_DBGet = True

            End If
        Catch ex As Exception
        Finally
            Try
                lhttpResp.GetResponseStream.Close()
            Catch ex As Exception
            End Try

            Try
                lFileStream.Close()
            Catch ex As Exception
            End Try

            ' The target file is deleted whenever the flag is False, covering both a failed
            ' request and a copy that broke off part way.
            If StartDownload_DBGet = False Then
                Try
                    If System.IO.File.Exists(pSaveFileName) Then
                        System.IO.File.Delete(pSaveFileName)
                    End If
                Catch ex As Exception
                End Try
            End If

        End Try

    End Function
    ''' <summary>
    ''' Returns True when a non-blank line of the header file names a version higher than the
    ''' running assembly's, comparing major, then minor, then build. The header file is deleted
    ''' afterwards whatever the outcome.
    ''' </summary>
    Private Function ReadDBGet_HeaderFile(ByVal pHeaderFileName As String, ByRef pVersion As String) As Boolean
        Dim lReader As System.IO.StreamReader = Nothing
        Dim lFileStream As System.IO.FileStream = Nothing

        pVersion = ""

        Try
            lFileStream = New System.IO.FileStream(pHeaderFileName, IO.FileMode.Open, IO.FileAccess.Read)
            lReader = New System.IO.StreamReader(lFileStream)

            Dim mTmpLine As String = ""
            Dim mMustFoundFlag As Boolean = False

            ' Val yields a Double that is narrowed to Byte, so a part above 255 raises an overflow
            ' that the Catch turns into pVersion "0" and False.
            Dim mInmajor As Byte = Val(My.Application.Info.Version.Major)
            Dim mInminor As Byte = Val(My.Application.Info.Version.Minor)
            Dim mInfixnum As Byte = Val(My.Application.Info.Version.Build)
            Dim mInauxnum As Byte = Val(My.Application.Info.Version.Revision)

            Dim mTmpmajor As Byte = 0
            Dim mTmpminor As Byte = 0
            Dim mTmpfixnum As Byte = 0
            Dim mTmpauxnum As Byte = 0

            Dim lVerStr() As String

            Do While lReader.Peek <> -1
                mTmpLine = lReader.ReadLine
                If mTmpLine Is Nothing Then mTmpLine = ""
                mTmpLine = mTmpLine.Trim.ToUpper

                If mTmpLine <> "" Then
                    ' Product and assembly names are stripped in uppercase, so a line naming the
                    ' product followed by "4.1.0" is reduced to "4.1.0" before splitting on dots.
                    mTmpLine = mTmpLine.Replace(gAppProdName.ToUpper().Trim(), "")
                    mTmpLine = mTmpLine.Replace(gAppAssemName.ToUpper().Trim(), "")
                    mTmpLine = mTmpLine.Trim.ToUpper
                    lVerStr = mTmpLine.Split(".")
                    If lVerStr.Length > 0 Then
                        ' The parsed parts are not reset between lines, so a part missing from a
                        ' line keeps the previous line's value, or 0 on the first line; "5" alone
                        ' compares as 5.0.0 there.
                        If lVerStr.GetUpperBound(0) >= 0 Then
                            mTmpmajor = Val(lVerStr(0).ToString.Trim)
                        End If
                        If lVerStr.GetUpperBound(0) >= 1 Then
                            mTmpminor = Val(lVerStr(1).ToString.Trim)
                        End If
                        If lVerStr.GetUpperBound(0) >= 2 Then
                            mTmpfixnum = Val(lVerStr(2).ToString.Trim)
                        End If
                    End If
                    ' pVersion is rebuilt on every non-blank line, so it reports the last line
                    ' examined.
                    pVersion = mTmpmajor.ToString & "." & mTmpminor.ToString & "." & mTmpfixnum.ToString

                    ReadDBGet_HeaderFile = False
                    ' Worked example: running 4.0.0 against header 4.1.0 finds equal majors, then
                    ' minor 1 > 0, and returns True with pVersion "4.1.0"; a fourth part is never
                    ' compared.
                    If mTmpmajor > mInmajor Then
                        ReadDBGet_HeaderFile = True
                        Exit Do
                    End If
                    If mTmpmajor < mInmajor Then
                        ReadDBGet_HeaderFile = False
                        Exit Do
                    End If
                    If mTmpminor > mInminor Then
                        ReadDBGet_HeaderFile = True
                        Exit Do
                    End If
                    If mTmpminor < mInminor Then
                        ReadDBGet_HeaderFile = False
                        Exit Do
                    End If
                    If mTmpfixnum > mInfixnum Then
                        ReadDBGet_HeaderFile = True
                        Exit Do
                    End If
                    If mTmpfixnum < mInfixnum Then
                        ReadDBGet_HeaderFile = False
                        Exit Do
                    End If
                    ' Equal versions do not end the loop; the next non-blank line is checked, and
                    ' a file holding only equal versions returns False.
                    ReadDBGet_HeaderFile = False
                End If
            Loop
        Catch ex As Exception
            pVersion = "0"
            ReadDBGet_HeaderFile = False
        Finally
            Try
                lReader.Close()
            Catch ex As Exception
            End Try
            Try
                If System.IO.File.Exists(pHeaderFileName) Then
                    System.IO.File.Delete(pHeaderFileName)
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Appends every file under strPath to mTableScanFileArr, depth first, with subfolders before
    ''' the folder's own files; the array must already have at least one slot.
    ''' </summary>
    Private Sub GetFiles(ByVal strPath As String)
        Dim di As System.IO.DirectoryInfo
        Dim fi As System.IO.FileInfo
        Dim diA As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(strPath & "\")

        '// if there is a dir recurse again
        For Each di In diA.GetDirectories()
            GetFiles(strPath & "\" & di.Name)
        Next

        '// process each file straight away
        For Each fi In diA.GetFiles()
            ' Each path goes into the current last slot before the array grows, so the array
            ' always ends with one Nothing slot, which DoTablesScan skips.
            mTableScanFileArr(mTableScanFileArr.GetUpperBound(0)) = fi.FullName
            ReDim Preserve mTableScanFileArr(mTableScanFileArr.GetUpperBound(0) + 1)
        Next
    End Sub
    ''' <summary>
    ''' Scans source files for table references, writes the collected rows to a tab-separated log
    ''' and opens it; the status bar, the result messages and the shared cancel flag tie it to the
    ''' scan form.
    ''' </summary>
    Public Sub DoTablesScan(ByVal pServer As String, _
                            ByVal pObjectType As String, _
                            ByVal pSearchActionType As String, _
                            ByVal pSearchTableName As String, _
                            ByVal pSourceFolder As String, _
                            ByVal pLogFolder As String, _
                            ByVal pRecursive As Boolean)
        ' The passed log folder is replaced by the desktop folder, so the log always lands on the
        ' desktop.
        pLogFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim iCnt As Integer

        Dim mLogFile As String
        Dim mScanResults As New List(Of String)

        Dim mResultsFound As Boolean

        ' The name joins gAppLogPrefix, "_TblScn_" and the timestamp from GetCurrentDateT; an
        ' existing file with that name is deleted first.
        mLogFile = gAppLogPrefix & "_TblScn_" & GetCurrentDateT() & ".log"
        mLogFile = pLogFolder & "\" & mLogFile
        iCnt = 0
        mResultsFound = False

        Try

            If System.IO.File.Exists(mLogFile) Then System.IO.File.Delete(mLogFile)

            Dim lFile As String = ""
            Dim lStartTime As String = DateTime.Now.ToString

            Dim lFileStream As System.IO.FileStream
            Dim lStreamWriter As System.IO.StreamWriter

            ReDim mTableScanFileArr(0)

            FrmDBGet.StsBarPnl1.Text = "Fetching Source Files... Please wait."

            If pRecursive = False Then
                ' Without recursion, only the top folder's files are taken, and the returned array
                ' replaces the one sized above.
                mTableScanFileArr = System.IO.Directory.GetFiles(pSourceFolder)
            Else
                GetFiles(pSourceFolder)
            End If

            ' Eligibility depends on the last four characters of the path, uppercased and looked
            ' up as a substring of ".LOG.TXT.SQL.SRC", so "query.sql" qualifies through ".SQL";
            ' Nothing entries are skipped.
            For Each lFile In mTableScanFileArr
                'Checking only log, text, SQL and source files
                If (lFile IsNot Nothing) AndAlso (lFile.Trim.Length > 4) AndAlso _
                    (".LOG.TXT.SQL.SRC".Contains(Mid(lFile, lFile.Length - 3).ToUpper.Trim)) Then

                    ' This flag records that an eligible file was found, not that a match was, and
                    ' it chooses between the no-files message and the completion messages.
                    mResultsFound = True

                    ' PerformTableScan receives the shared result list, and the rows it leaves
                    ' there become the body of the log.
                    PerformTableScan(lFile, mScanResults, pServer, pSearchActionType, pSearchTableName)

                    ' Cancellation is checked only between files, so a file already being scanned
                    ' finishes first.
                    If gTablesScanCancel Then Exit For

                End If
            Next

            ' The log is created only when there are rows, so a scan without rows opens no editor
            ' in the Finally block.
            If mScanResults.Count > 0 Then
                lStreamWriter = Nothing
                lFileStream = New System.IO.FileStream(mLogFile, IO.FileMode.Append, IO.FileAccess.Write)
                Try
                    lStreamWriter = New System.IO.StreamWriter(lFileStream)
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " Tables Scan - Starts..........>>>>> */")
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine("<Start DateTime: " & lStartTime & ">")
                    lStreamWriter.WriteLine("<Input Folder: " & pSourceFolder & ">")
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine("File Name" & Chr(9) & "Action" & Chr(9) & "Table Name" & Chr(9) & "Line#" & Chr(9) & "Code")
                    For iCnt = 0 To mScanResults.Count - 1
                        lStreamWriter.WriteLine(mScanResults(iCnt))
                    Next
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine("<End DateTime: " & DateTime.Now.ToString & ">")
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " Tables Scan - Ends..........>>>>> */")

                    lStreamWriter.Close()

                Catch ex As Exception
                Finally
                    Try
                        lStreamWriter.Close()
                    Catch ex As Exception
                    End Try
                End Try
            End If

            If mResultsFound Then
                If gTablesScanCancel = False Then
                    If mScanResults.Count > 0 Then
                        MessageBox.Show("Tables scan completed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Tables scan completed with no results returned.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show("Tables scan cancelled.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else    'No files found in the specified source folder
                MessageBox.Show("No files found to scan in the source folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
        Finally
            ' Runs whether the scan finished, was cancelled or failed, so any log that was written
            ' is opened in Notepad.
            If System.IO.File.Exists(mLogFile) Then
                Try
                    Dim lPSI As System.Diagnostics.ProcessStartInfo
                    lPSI = New System.Diagnostics.ProcessStartInfo("Notepad")
                    lPSI.Arguments = Chr(34) & mLogFile & Chr(34)
                    lPSI.WindowStyle = ProcessWindowStyle.Normal
                    System.Diagnostics.Process.Start(lPSI)
                Catch ex As Exception
                End Try
            End If

            ' Resetting both flags here lets the next scan start, even after an exception.
            gTablesScanCancel = False
            FrmScanTable.mScanningTables = False

        End Try
    End Sub
End Module
End Namespace
