' Keeps per-user baseline records on disk, checks whether a newer release is available over HTTP,
' and scans script files for table references. Baseline entries live in gFileBase_Rev, whose index
' 0 is an empty placeholder, and are mirrored in gRevisionsLstBox, whose item 0 is blank, so list
' index i matches array index i after LoadBaselineFromEXTFile fills both. WriteBaselineInEXTFile
' saves a header line, a types line and array entries from index 1 on, then empties the array. The
' load, type and date helpers read that same layout back. The tables scan collects paths into
' mTableScanFileArr, filters them by extension and writes matches to a log on the desktop.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Environment
Imports System.Net

Namespace SydeNo
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Shared between GetFiles and DoTablesScan; GetFiles writes into the last slot and then grows
    ''' the array, so after a recursive walk the final element is always Nothing.
    ''' </summary>
    Private mTableScanFileArr() As String

    Public gHomePage As String
    Public gNewVersion As String
    ''' <summary>
    ''' Read after FrmUpgrade closes to decide whether to open gHomePage, then cleared.
    ''' </summary>
    Public gUpgradeLinkClick As Boolean

    ''' <summary>
    ''' Checked after each file in DoTablesScan to stop the loop early; reset to False when the scan
    ''' ends.
    ''' </summary>
    Public gTablesScanCancel As Boolean
    Public gRevisionsLstBox As ListBox
    ''' <summary>
    ''' Baseline entries as "TYPE | name | created" strings from index 1; index 0 stays empty so
    ''' positions line up with gRevisionsLstBox items.
    ''' </summary>
    Public gFileBase_Rev() As String
    '==================================================
    ' Baseline Related Functions
    '==================================================

    Public Sub DeleteBaselineFolderFromINDFile(Optional ByVal pAll As Boolean = False)
        ' Removes records from the IND file, each of the form "user | server | database | folder |
        ' file". With pAll False, only the first record matching the current Windows user,
        ' gDBGetServer and gDBGetDatabase (case-insensitively) is removed; with pAll True, every
        ' record is removed. For each removed record, the file named in its fifth field is deleted
        ' as well.
        Dim lDeleteIND As Boolean
        Dim lNewContents As String
        Dim lArr() As String
        Dim i As Integer

        Dim lContents As String

        lContents = ""
        lNewContents = ""
        i = 0
        Try

            Dim lArr2() As String
            Dim lUser As String
            Dim lServer As String
            Dim lDatabase As String
            Dim lFolder As String
            Dim lFileName As String

            lUser = ""
            lServer = ""
            lDatabase = ""
            lFolder = ""
            lFileName = ""
            lDeleteIND = False

            Try
                ' A missing or unreadable IND file leaves lContents empty, so the loop below finds
                ' nothing and no file is touched.
                lContents = File.ReadAllText(gBaselineINDFile)
            Catch ex As Exception

            End Try

            ' Records are split on CR only; the LF left at the start of the following line is
            ' removed by the Trim calls.
            lArr = lContents.Split(vbCr)


            For i = 0 To lArr.GetUpperBound(0)
                If lArr(i).Trim = "" Then GoTo nextElement 'Next

                ' A non-blank line with fewer than five pipe-separated fields raises here, and the
                ' outer Catch ends the method without rewriting the file.
                lArr2 = lArr(i).Split("|")
                lUser = lArr2(0).ToString.Trim
                lServer = lArr2(1).ToString.Trim
                lDatabase = lArr2(2).ToString.Trim
                lFolder = lArr2(3).ToString.Trim
                lFileName = lArr2(4).ToString.Trim

                If pAll = True Or (lUser.ToUpper.Trim = Environment.UserName.ToUpper.Trim And _
                    lServer.ToUpper.Trim = gDBGetServer.ToUpper.Trim And _
                    lDatabase.ToUpper.Trim = gDBGetDatabase.ToUpper.Trim) Then
                    ' Blanking the entry drops it when the remaining entries are joined below.
                    lArr(i) = ""
                    lDeleteIND = True
                    Try 'failure does not matter
                        If File.Exists(lFileName) = True Then File.Delete(lFileName)
                    Catch ex As Exception

                    End Try
                    ' Only one matching record is removed per call unless pAll is set.
                    If pAll = False Then Exit For
                End If
nextElement:
            Next

            If lDeleteIND = True Then
                For i = 0 To lArr.GetUpperBound(0)
                    If lArr(i).Trim <> "" Then
                        ' Each kept record is prefixed with CRLF, and the leading break is trimmed
                        ' after the loop, so entries "A", "", "B" become "A" CRLF "B".
                        lNewContents = lNewContents & vbCrLf & lArr(i).Trim
                    End If
                Next
                lNewContents = lNewContents.Trim

                If File.Exists(gBaselineINDFile) = True Then
                    ' The file is deleted and recreated rather than overwritten; with pAll True or
                    ' no remaining records it is not recreated, so isBaselineFileExists then
                    ' returns False.
                    File.Delete(gBaselineINDFile)
                End If

                If pAll = False And lNewContents.Trim <> "" Then
                    File.AppendAllText(gBaselineINDFile, lNewContents.Trim)
                End If

            End If

        Catch ex As Exception

        Finally
            If File.Exists(gBaselineINDFile) = True Then
                ' Runs even after an exception, marking whatever IND file remains as hidden and
                ' system.
                File.SetAttributes(gBaselineINDFile, FileAttributes.Hidden + FileAttributes.System)
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Returns "TRUE" when the IND file holds only whitespace or cannot be read, and "FALSE"
    ''' otherwise; it does not check which user, server or database the records belong to.
    ''' </summary>
    Public Function IsAccBaselineINDFileEmpty() As String
        'FALSE means the file exists and has a record for the current user and selected server and DB
        'TRUE means no entry for current user and selected server and current DB for current user exists in the file
        'INVALID means the user is trying to check records in files of other users
        Try
            IsAccBaselineINDFileEmpty = "FALSE"
            Dim lContents As String
            lContents = ""
            lContents = File.ReadAllText(gBaselineINDFile)
            If lContents.Trim = "" Then
                IsAccBaselineINDFileEmpty = "TRUE"
            End If
        Catch ex As Exception
            IsAccBaselineINDFileEmpty = "INVALID"
            IsAccBaselineINDFileEmpty = "TRUE"
        End Try
    End Function

    Public Sub WriteBaselineInEXTFile(ByVal pExportTypes As String)

        If gBaselineEXTFile <> "" Then
            Dim lFileStream As FileStream = Nothing
            Dim lStreamWriter As StreamWriter = Nothing
            Dim i As Integer

            i = 0
            Try
                If File.Exists(gBaselineEXTFile) = True Then
                    File.Delete(gBaselineEXTFile)
                End If

                lFileStream = New FileStream(gBaselineEXTFile, Filemode.Append, FileAccess.Write)
                lStreamWriter = New StreamWriter(lFileStream)
                If Mid(pExportTypes, 1, 1) = "|" Then
                    ' A leading pipe is dropped, so "|TABLE|VIEW" is stored as "TABLE|VIEW".
                    pExportTypes = Mid(pExportTypes, 2)
                End If
                lStreamWriter.WriteLine(System.Environment.UserName.ToUpper & " | " & gDBGetServer & " | " & gDBGetDatabase & " | " & gBaselineFolder & " | " & gBaselineEXTFile)
                lStreamWriter.WriteLine(pExportTypes)

                For i = 1 To gFileBase_Rev.GetUpperBound(0)
                    lStreamWriter.WriteLine(gFileBase_Rev(i))
                Next

                lStreamWriter.Close()
            Catch ex As Exception
                MessageBox.Show("The baseline file could not be written: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Exit Sub skips the reset at the end, so after a write failure gFileBase_Rev
                ' keeps its entries; the Finally block still runs.
                Exit Sub
            Finally
                Try
                    ' Closing again after the normal Close is harmless; when the writer was never
                    ' created, the call raises and the error is ignored.
                    lStreamWriter.Close()
                Catch ex2 As Exception

                End Try
                If File.Exists(gBaselineEXTFile) = True Then
                    File.SetAttributes(gBaselineEXTFile, FileAttributes.Hidden + FileAttributes.System)
                End If
            End Try
        End If

        ' Runs when gBaselineEXTFile is empty or the write succeeded, leaving a single empty
        ' placeholder at index 0.
        Erase gFileBase_Rev
        ReDim gFileBase_Rev(0)

    End Sub
    Public Sub GetBaselineTypesFromEXTFile()

        Dim lStreamReader As StreamReader
        Dim i As Integer
        Dim lCount As Integer
        Dim lLine As String
        gBaselineTypes = ""
        If Not File.Exists(gBaselineEXTFile) Then Exit Sub

        lStreamReader = New StreamReader(gBaselineEXTFile)

        i = 0
        lCount = 1
        lLine = ""
        Try
            ' Peek returns -1 at end of file, which ends the loop before ReadLine would return
            ' Nothing.
            Do While lStreamReader.Peek >= 0
                lLine = lStreamReader.ReadLine()

                If lCount = 2 Then
                    gBaselineTypes = lLine
                    Exit Do
                End If

                lCount += 1

            Loop
            lStreamReader.Close()

        Catch ex As Exception
            gBaselineTypes = ""
        Finally
            Try
                lStreamReader.Close()
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

    Public Function CheckBaselineTypeInFileExists(ByVal pType As String) As Boolean
        'Assuming source file content will be the dttype in capitals
        Dim lStreamReader As StreamReader
        Dim i As Integer
        Dim lCount As Integer
        Dim lLine As String
        Dim lExists As Boolean
        lExists = False
        If Not File.Exists(gBaselineEXTFile) Then Exit Function
        lStreamReader = New StreamReader(gBaselineEXTFile)

        i = 0
        lCount = 1
        lLine = ""
        ' The IIf repeats the outer test, so only the cut branch runs here; with no "(", pType
        ' passes unchanged to the next line.
        If InStr(pType, "(") > 0 Then pType = IIf(InStr(pType, "(") > 0, Mid(pType, 1, InStr(pType, "(") - 1).Trim, pType.Trim)
        pType = pType.ToUpper.Trim
        Try
            Do While lStreamReader.Peek >= 0
                lLine = lStreamReader.ReadLine()
                If lCount = 2 Then
                    ' Contains is case-sensitive, so the stored types line must already be upper
                    ' case to match the upper-cased pType.
                    If lLine.Contains(pType) = False Then Exit Do
                    lExists = True
                    Exit Do
                End If

                lCount += 1
            Loop
            lStreamReader.Close()
        Catch ex As Exception
            lExists = False
        Finally
            Try
                lStreamReader.Close()
            Catch ex2 As Exception

            End Try
        End Try
        Return lExists
    End Function

    Public Sub LoadBaselineFromEXTFile()

        Dim lStreamReader As StreamReader
        Dim i As Integer
        Dim lCount As Integer
        Dim lLine As String
        If Not File.Exists(gBaselineEXTFile) Then Exit Sub
        lStreamReader = New StreamReader(gBaselineEXTFile)

        i = 0
        lCount = 1
        lLine = ""
        ReDim gFileBase_Rev(0)
        gRevisionsLstBox.Items.Clear()
        ' Sorting is turned off because a sorted list would move items away from their
        ' gFileBase_Rev positions.
        gRevisionsLstBox.Sorted = False
        ' The blank item at index 0 pairs with the empty gFileBase_Rev(0) placeholder.
        gRevisionsLstBox.Items.Add("")
        gBaselineTypes = ""
        Try
            Do While lStreamReader.Peek >= 0
                lLine = lStreamReader.ReadLine()
                'The second line in the file should contain the BaselineType Selected.
                If lCount = 2 Then
                    gBaselineTypes = lLine
                End If
                If lCount > 2 Then
                    ReDim Preserve gFileBase_Rev(gFileBase_Rev.GetUpperBound(0) + 1)
                    gFileBase_Rev(gFileBase_Rev.GetUpperBound(0)) = lLine

                    If lLine.Contains("|") = True Then
                        ' LastIndexOf is zero-based while Mid is one-based, so a length of
                        ' LastIndexOf - 1 also drops the space before the pipe: "VIEW | V1 | C1"
                        ' has its last pipe at 10 and becomes "VIEW | V1".
                        lLine = Mid(lLine, 1, lLine.LastIndexOf("|") - 1)
                    End If

                    gRevisionsLstBox.Items.Add(lLine)
                End If

                lCount += 1
            Loop
            lStreamReader.Close()

        Catch ex As Exception

        Finally
            Try
                lStreamReader.Close()
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Looks up "TYPE | name" in the list box and returns the text after the last pipe of the
    ''' gFileBase_Rev entry at the same index; returns an empty string when there is no match.
    ''' </summary>
    Public Function GetCreateDateFromEXTFile(ByVal pType As String, ByVal pFileName As String) As String

        Dim lIndex As Integer
        Dim i As Integer
        Dim lLine As String

        lIndex = 0
        i = 1
        lLine = ""

        GetCreateDateFromEXTFile = ""

        Try

            lIndex = gRevisionsLstBox.FindStringExact(pType.ToUpper & " | " & pFileName)
            ' FindStringExact gives -1 when the item is absent, and index 0 is the blank entry, so
            ' only real entries pass this test.
            If lIndex > 0 Then
                lLine = gFileBase_Rev(lIndex)
                lLine = Mid(lLine, 1, lLine.LastIndexOf("|") - 1)
                ' The date is returned only when the array entry at this index still carries the
                ' same type and name as the list item.
                If lLine = gRevisionsLstBox.Items.Item(lIndex) Then
                    ' Starting one past the zero-based pipe position lands on the space after the
                    ' pipe, which Trim removes; for "VIEW | V1 | C1" this returns "C1".
                    lLine = Mid(gFileBase_Rev(lIndex), gFileBase_Rev(lIndex).LastIndexOf("|") + 2)
                    Return lLine.Trim
                End If
            End If


        Catch ex As Exception
            Return ""
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Records the created value for a type and name in gFileBase_Rev: it replaces the entry at the
    ''' matching list-box position, or appends a new entry when the pair is not listed. The list box
    ''' is not changed, so appended entries have no list item and are persisted only by
    ''' WriteBaselineInEXTFile.
    ''' </summary>
    Public Sub PutCreateDateInEXTFile(ByVal pType As String, ByVal pName As String, ByVal pCreated As String)

        Dim lIndex As Integer
        Dim lLine As String

        Try
            lIndex = 0
            lLine = ""

            ' A pair appended by an earlier call has no list item, so a repeat call for it appends
            ' another entry.
            lIndex = gRevisionsLstBox.FindStringExact(pType.ToUpper & " | " & pName)
            If lIndex > 0 Then
                gFileBase_Rev(lIndex) = pType.ToUpper & " | " & pName & " | " & pCreated
            Else
                ReDim Preserve gFileBase_Rev(gFileBase_Rev.GetUpperBound(0) + 1)
                gFileBase_Rev(gFileBase_Rev.GetUpperBound(0)) = pType.ToUpper & " | " & pName & " | " & pCreated
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Only tests that the IND file exists, not whether it holds any records.
    ''' </summary>
    Public Function isBaselineFileExists() As Boolean
        If File.Exists(gBaselineINDFile) Then
            isBaselineFileExists = True
        Else
            isBaselineFileExists = False
        End If
    End Function

    '==================================================
    ' SRS Upgrade Related Functions
    '==================================================
    Private Sub DownloadFromWeb_DBGet()
        ' Downloads the published version file to the temp folder and compares it with the running
        ' version through ReadDBGet_HeaderFile. When the published version is newer, it stores
        ' that version in gNewVersion and shows FrmUpgrade; otherwise, or on any failure,
        ' gNewVersion is "0".
        Dim lHeaderFileName As String
        Dim lTxtFileName As String
        Dim lMsiFileName As String
        Dim lDownloadTxtFileName As String
        Dim lDownloadMsiFileName As String
        Dim lVersion As String
        Dim lDownLoad As Boolean
        Dim lMsiUrlLst(0) As String
        Dim lFsParts As FileStream = Nothing
        Dim lStrmReader As StreamReader = Nothing
        Dim lpart As Byte

        Try

            lHeaderFileName = ""
            lTxtFileName = ""
            lMsiFileName = ""
            lDownloadTxtFileName = ""
            lDownloadMsiFileName = ""
            lVersion = ""
            lDownLoad = False
            lStrmReader = Nothing
            lFsParts = Nothing
            lMsiUrlLst(0) = ""
            lpart = 0

            If lTxtFileName = "" Then
                lTxtFileName = Path.GetTempPath
            End If
            ' Path.GetTempPath ends with a directory separator, so the file name is appended
            ' directly.
            lTxtFileName = lTxtFileName & "version.info"

            If lMsiFileName = "" Then
                lMsiFileName = Path.GetTempPath
            End If
            lDownloadMsiFileName = lMsiFileName & "DBGet.zip"

            lDownloadTxtFileName = "http://sourceforge.net/projects/dbget/files/version.info/download"


            If lDownLoad = False Then
                ' A False result from a failed request or copy skips the comparison and leaves
                ' gNewVersion at "0".
                lDownLoad = StartDownload_DBGet(lDownloadTxtFileName, lTxtFileName)
                If lDownLoad = True Then
                    If ReadDBGet_HeaderFile(lTxtFileName, lVersion) = True Then
                        ' this is not the last version
                        lMsiUrlLst(0) = "http://sourceforge.net/projects/dbget/files/DBGet%204.0.0/DBGet_4.0.0.zip/download"
                    Else
                        ' this is the last version
                        lDownLoad = False
                    End If
                End If
            End If

            If lMsiUrlLst(0).Trim <> "" Then
            End If

            ' prompt upgrade
            If lDownLoad = True Then
                gNewVersion = lVersion
                FrmUpgrade.ShowDialog()

                If gUpgradeLinkClick = True Then
                    ' Opens gHomePage with its associated program only when gUpgradeLinkClick is
                    ' set after the dialog closes; the flag is then cleared so the next check
                    ' starts fresh.
                    Process.Start(gHomePage)
                End If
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
    ''' Copies the response body for pDownloadFileName into pSaveFileName and returns True only when
    ''' the request and the whole copy succeed. The save file is deleted beforehand, and again when
    ''' the result is False.
    ''' </summary>
    Private Function StartDownload_DBGet(ByVal pDownloadFileName As String, ByVal pSaveFileName As String) As Boolean
        Dim lHttpReq As HttpWebRequest
        Dim lHttpRes As HttpWebResponse = Nothing
        lHttpReq = Nothing
        Dim lFs As FileStream = Nothing
        StartDownload_DBGet = False

        Try
            If File.Exists(pSaveFileName) = True Then
                File.Delete(pSaveFileName)
            End If
        Catch ex As Exception

        End Try

        Try
            Try
                lHttpReq = HttpWebRequest.Create(pDownloadFileName)
                lHttpReq.KeepAlive = True
                ' GetResponse raises on HTTP error statuses; the Catch just below handles that and
                ' leaves the result False.
                lHttpRes = lHttpReq.GetResponse
                StartDownload_DBGet = True
            Catch ex As Exception
                Try
                    lHttpRes.GetResponseStream.Close()
                Catch ex2 As Exception

                End Try
                If ex.Message.ToLower.Contains("server returned an error") = True Or _
                        ex.Message.ToLower.Contains("not found") = True Then
                End If
            End Try

            If StartDownload_DBGet = True Then
                ' The flag is lowered during the copy so that a failure mid-stream makes the
                ' Finally block delete the partial file.
                StartDownload_DBGet = False
                lFs = New FileStream(pSaveFileName, FileMode.Create)
                While True
                    Dim lBytesRead As Integer
                    Dim lReadBuffer(4095) As Byte
                    ' Reads up to 4096 bytes at a time; Read returns 0 only at the end of the
                    ' body, which ends the loop.
                    lBytesRead = lHttpRes.GetResponseStream.Read(lReadBuffer, 0, 4096)
                    If lBytesRead = 0 Then Exit While
                    lFs.Write(lReadBuffer, 0, lBytesRead)
                End While
                StartDownload_DBGet = True
            End If
        Catch ex As Exception
            If ex.Message.ToLower.Contains("server returned an error") = True Or _
                    ex.Message.ToLower.Contains("not found") = True Then
            End If
        Finally
            Try
                ' Both closes are wrapped because either object may still be Nothing when the
                ' request failed.
                lHttpRes.GetResponseStream.Close()
            Catch ex2 As Exception

            End Try

            Try
                lFs.Close()
            Catch ex2 As Exception

            End Try

            If StartDownload_DBGet = False Then
                Try
                    If File.Exists(pSaveFileName) = True Then
                        File.Delete(pSaveFileName)
                    End If
                Catch ex As Exception

                End Try
            End If

        End Try

    End Function
    ''' <summary>
    ''' Compares version lines in pHeaderFileName with the running application's major, minor and
    ''' build numbers, and returns True when the file's version is higher. pVersion receives the
    ''' last version parsed, as "major.minor.build", and the file is then deleted.
    ''' </summary>
    Private Function ReadDBGet_HeaderFile(ByVal pHeaderFileName As String, ByRef pVersion As String) As Boolean

        Dim lFs As FileStream
        Dim lStrmReader As StreamReader = Nothing
        lFs = Nothing
        pVersion = ""

        Dim lVer() As String
        Dim lLine As String
        Dim lNewVersion As Boolean
        Dim lVerMaj As Byte
        Dim lVerMin As Byte
        Dim lVerBui As Byte
        Dim lVerRev As Byte
        Dim lNewVerMaj As Byte
        Dim lNewVerMin As Byte
        Dim lNewVerBui As Byte
        Dim lNewVerRev As Byte


        Try
            lFs = New FileStream(pHeaderFileName, FileMode.Open, FileAccess.Read)
            lStrmReader = New StreamReader(lFs)

            lLine = ""
            lNewVersion = False

            lVerMaj = Val(My.Application.Info.Version.Major)
            lVerMin = Val(My.Application.Info.Version.Minor)
            lVerBui = Val(My.Application.Info.Version.Build)
            lVerRev = Val(My.Application.Info.Version.Revision)

            lNewVerMaj = 0
            lNewVerMin = 0
            lNewVerBui = 0
            lNewVerRev = 0

            ' Each non-blank line is parsed in turn: the loop stops at the first version that
            ' differs from the running one and moves on while they are equal, so a file whose
            ' versions all equal the running version returns False.
            Do While lStrmReader.Peek <> -1
                lLine = lStrmReader.ReadLine
                If lLine Is Nothing Then lLine = ""
                lLine = lLine.Trim.ToUpper
                If lLine <> "" Then

                    ' Product and assembly names are removed, so a line made of a name followed by
                    ' "3.3.0" reduces to "3.3.0".
                    lLine = lLine.Replace(gAppProdName.ToUpper.Trim, "")
                    lLine = lLine.Replace(gAppAssemName.ToUpper.Trim, "")
                    lLine = lLine.Trim.ToUpper

                    ' Parts missing from a line keep their earlier value, starting from zero; the
                    ' revision is read from the application but never compared.
                    lVer = lLine.Split(".")
                    If lVer.Length > 0 Then
                        If lVer.GetUpperBound(0) >= 0 Then
                            lNewVerMaj = Val(lVer(0).ToString.Trim)
                        End If
                        If lVer.GetUpperBound(0) >= 1 Then
                            lNewVerMin = Val(lVer(1).ToString.Trim)
                        End If
                        If lVer.GetUpperBound(0) >= 2 Then
                            lNewVerBui = Val(lVer(2).ToString.Trim)
                        End If
                    End If
                    pVersion = lNewVerMaj.ToString & "." & lNewVerMin.ToString & "." & lNewVerBui.ToString

                    lNewVersion = False
                    ' now check condition for true.
                    If lNewVerMaj > lVerMaj Then
                        lNewVersion = True
                        Exit Do
                    ElseIf lNewVerMaj < lVerMaj Then
                        lNewVersion = False
                        Exit Do
                    End If

                    If lNewVerMin > lVerMin Then
                        lNewVersion = True
                        Exit Do
                    ElseIf lNewVerMin < lVerMin Then
                        lNewVersion = False
                        Exit Do
                    End If


                    If lNewVerBui > lVerBui Then
                        lNewVersion = True
                        Exit Do
                    ElseIf lNewVerBui < lVerBui Then
                        lNewVersion = False
                        Exit Do
                    End If

                    ' condition is not meet
                    lNewVersion = False
                End If
            Loop

        Catch ex As Exception
            ' A read or parse failure reports "0" and no newer version.
            pVersion = "0"
            lNewVersion = False
        Finally
            Try
                lStrmReader.Close()
            Catch ex2 As Exception

            End Try
            Try
                If File.Exists(pHeaderFileName) = True Then File.Delete(pHeaderFileName)
            Catch ex As Exception

            End Try
        End Try

        Return lNewVersion
    End Function

    ''' <summary>
    ''' Walks strPath depth-first, visiting subfolders before the folder's own files, and appends
    ''' each file's full path to mTableScanFileArr; the caller must ReDim the array to one element
    ''' first.
    ''' </summary>
    Private Sub GetFiles(ByVal strPath As String)
        Dim dirInfo As DirectoryInfo
        Dim dirsInfo() As DirectoryInfo
        Dim fileInfo As FileInfo
        Dim filesInfo() As FileInfo
        Dim dir As DirectoryInfo = New DirectoryInfo(strPath & "\")

        dirsInfo = dir.GetDirectories
        For Each dirInfo In dirsInfo
            GetFiles(strPath & "\" & dirInfo.Name)
        Next

        filesInfo = dir.GetFiles
        For Each fileInfo In filesInfo
            ' The path goes into the current last slot, then the array grows by one, leaving a
            ' trailing Nothing.
            mTableScanFileArr(mTableScanFileArr.GetUpperBound(0)) = fileInfo.FullName
            ReDim Preserve mTableScanFileArr(mTableScanFileArr.GetUpperBound(0) + 1)
        Next
    End Sub

    ''' <summary>
    ''' Collects candidate files from pSourceFolder and runs PerformTableScan on each one ending in
    ''' .LOG, .TXT, .SQL or .SRC. It writes the gathered result lines to a log on the desktop and
    ''' reports the outcome in a message box.
    ''' </summary>
    Public Sub DoTablesScan(ByVal pServer As String, ByVal pObjectType As String, ByVal pSearchActionType As String, ByVal pSearchTableName As String, ByVal pSourceFolder As String, ByVal pLogFolder As String, ByVal pRecursive As Boolean)

        'Do not allow user to choose the Log Folder. We will be creating Log File in System Desktop
        pLogFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Dim lFilesFound As Boolean

        Dim lLogFileName As String
        ' The log name joins gAppLogPrefix, "_TblScn_" and GetCurrentDateT(), and the file goes in
        ' the desktop folder that replaced pLogFolder above.
        lLogFileName = gAppLogPrefix & "_TblScn_" & GetCurrentDateT() & ".log"
        lLogFileName = pLogFolder & "\" & lLogFileName

        Dim alCritLines As New List(Of String)

        Dim i As Integer
        i = 0
        lFilesFound = False

        Dim lLine As String

        Dim lFileStream As FileStream = Nothing
        Dim lStreamWriter As StreamWriter = Nothing

        Dim lScanStarted As String
        lScanStarted = String.Empty

        Try
            If File.Exists(lLogFileName) = True Then
                File.Delete(lLogFileName)
            End If

            'Start Logging to the file by writing the date and time scan started.
            lLine = ""
            lScanStarted = Date.Now.ToString()

            ' GetFiles needs this one-element start; the non-recursive branch replaces the array
            ' entirely.
            ReDim mTableScanFileArr(0)
            FrmDBGet.StsBarPnl1.Text = "Fetching Source Files... Please wait."

            If pRecursive = False Then
                mTableScanFileArr = Directory.GetFiles(pSourceFolder)
            Else
                GetFiles(pSourceFolder)
            End If

            For Each lLine In mTableScanFileArr
                ' Skips the trailing Nothing slot that GetFiles leaves behind.
                If lLine Is Nothing Then GoTo NextLine
                If lLine.Trim.Length <= 4 Then GoTo NextLine
                ' The last four characters are upper-cased and looked up in the extension string,
                ' so "a.sql" gives ".SQL" and is scanned, while "a.doc" is skipped.
                If ".LOG.TXT.SQL.SRC".Contains(Mid(lLine, lLine.Length - 3).ToUpper.Trim) = False Then GoTo NextLine

                lFilesFound = True
                ' PerformTableScan receives alCritLines, which is written to the log after the
                ' loop once it holds any lines.
                PerformTableScan(lLine, alCritLines, pServer, pSearchActionType, pSearchTableName)

                ' Checked after each file, so cancelling lets the current file finish and then
                ' stops.
                If gTablesScanCancel = True Then Exit For
NextLine:
            Next

            ' No log is written when nothing matched, so Notepad is not opened for an empty scan.
            If alCritLines.Count > 0 Then
                'Open Log File
                lStreamWriter = Nothing
                lFileStream = New FileStream(lLogFileName, FileMode.Append, FileAccess.Write)
                Try

                    lStreamWriter = New StreamWriter(lFileStream)

                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine(Space(4) & "/* " & "<<<<<" & ".........." & gAppProdName & " Tables Scan - Starts" & ".........." & ">>>>>" & " */")
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine("<" & "Start DateTime: " & lScanStarted & ">")
                    lStreamWriter.WriteLine("<" & "Input Folder: " & pSourceFolder & ">")
                    lStreamWriter.WriteLine("")

                    lStreamWriter.WriteLine("File Name" & vbTab & "Action" & vbTab & "Table Name" & vbTab & "Line#" & vbTab & "Code")
                    'Write to the Log File all the resulting Lines that were found meeting the search criteria
                    For i = 0 To alCritLines.Count - 1
                        lStreamWriter.WriteLine(alCritLines(i))
                    Next

                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine("<" & "End DateTime: " & Date.Now.ToString() & ">")
                    lStreamWriter.WriteLine("")
                    lStreamWriter.WriteLine(Space(4) & "/* " & "<<<<<" & ".........." & gAppProdName & " Tables Scan - Ends" & ".........." & ">>>>>" & " */")

                    lStreamWriter.Close()
                Catch ex As Exception

                Finally
                    Try
                        lStreamWriter.Close()
                    Catch ex2 As Exception

                    End Try
                End Try

            End If

            If lFilesFound Then
                If gTablesScanCancel Then
                    ' Cancellation is reported even when lines were already collected and written
                    ' to the log.
                    MessageBox.Show("Tables scan cancelled.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If alCritLines.Count > 0 Then
                        MessageBox.Show("Tables scan completed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Tables scan completed with no results returned.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If
            Else
                MessageBox.Show("No files found to scan in the source folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            'Failure of the Log File or inability to read/find files should not error this activity.
        Finally
            'Open the Log File to see the results automatically, if the log file was generated
            If File.Exists(lLogFileName) = True Then
                ' Runs after errors too, so a written log is still opened in Notepad; the quotes
                ' keep paths with spaces intact.
                Try
                    Dim lProcessInfo As ProcessStartInfo = New ProcessStartInfo("Notepad")
                    lProcessInfo.Arguments = """" & lLogFileName & """"
                    lProcessInfo.WindowStyle = ProcessWindowStyle.Normal
                    Process.Start(lProcessInfo)
                Catch ex As Exception

                End Try
            End If

            'reset cancel before exiting
            gTablesScanCancel = False
            'reset this flag as it will be used by another thread in FrmDBGet
            FrmScanTable.mScanningTables = False
        End Try

    End Sub

End Module

End Namespace
