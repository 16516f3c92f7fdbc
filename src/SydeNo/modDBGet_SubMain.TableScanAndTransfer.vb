' Scans a SQL source file for data-changing statements and lists the tables they touch, builds
' Oracle SELECT scripts that turn list-view columns into quoted comma-separated lines, writes such
' scripts to a hidden file, runs an external transfer command while streaming its output to a
' window, and makes a one-time desktop shortcut. The scan loads the file into an off-screen rich
' text box, colours it with FrmDBGet.ColorCodeKeywords, and lets PerformTableScan find each
' keyword and GetTableName read the name after it. Text colour is what separates real keywords
' from other text. GetTableName moves the shared scan position by reference, so the next search
' resumes after the name. RunTransferProcess deletes the files named by gOracleSQLLoadFilePath and
' gOracleSQLLoadFileBat after every run, whatever the server type or outcome.
Imports System.IO

Namespace SydeNo
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Compared with the server type passed to RunTransferProcess to pick the process setup.
    ''' </summary>
    Public Const gConstSQLServer As String = "SQLServer"
    ''' <summary>
    ''' Compared with gAppProdName in CheckForShortcut to choose the shortcut description.
    ''' </summary>
    Public Const gConstDBGet As String = "DBGet"
    ''' <summary>
    ''' RunTransferProcess deletes the files at these two paths once the transfer ends, if they
    ''' exist.
    ''' </summary>
    Public gOracleSQLLoadFilePath As String
    Public gOracleSQLLoadFileBat As String


#Region "Table Search"

    ''' <summary>
    ''' Adds one report block to pLogList for each file that has a match. The block is a blank line,
    ''' then the file path, then one tab-separated row per hit: the action padded to 12 characters,
    ''' the table name, the 1-based line number and the trimmed line text. pSearchActionType is
    ''' tested with Contains for each keyword, so "INSERT,DELETE" searches for both words.
    ''' pSearchTableName is a list in which each name sits between "$^$" markers; an empty list
    ''' accepts every table.
    ''' </summary>
    Private Sub PerformTableScan(ByVal pSourceFile As String, _
                                        ByRef pLogList As List(Of String), _
                                        ByVal pServer As String, _
                                        ByVal pSearchActionType As String, _
                                        ByVal pSearchTableName As String)

        ' Mid is 1-based, so +2 skips the backslash. For "C:\sql\a.sql", LastIndexOf gives 6 and
        ' Mid starts at 8, which yields "a.sql". A path with no backslash gives -1 + 2 = 1, which
        ' keeps the whole string.
        Dim SrcFile As String = Mid(pSourceFile.Trim, pSourceFile.Trim.LastIndexOf("\") + 2)

        ' Makes sure the blank line and file path header are written only before the first
        ' accepted hit.
        Dim isNotRptdFlag As Boolean = True
        Dim mTableOrViewName As String = ""

        Dim mLineNum, mNoOfCharToLine, mNoOfCharToLine_Prev As Integer
        Dim mDispLines, mLineText_Prev As String
        mLineNum = 0
        mNoOfCharToLine = 0
        mNoOfCharToLine_Prev = 0
        mDispLines = ""
        mLineText_Prev = ""

        Dim mInto_Index As Integer = 0
        Dim mInsert_Index As Integer = 0
        Dim mUpdate_Index As Integer = 0
        Dim mDelete_Index As Integer = 0
        Dim mTruncate_Index As Integer = 0
        Dim mInto_Pos As Integer = 0
        Dim mInsertNextPos As Integer = 0
        Dim mUpdateNextPos As Integer = 0
        Dim mDeleteNextPos As Integer = 0
        Dim mTruncateNextPos As Integer = 0
        Dim mActionNextPos As Integer = 0
        ' The codes are 1=INTO, 2=INSERT, 3=UPDATE, 4=DELETE and 5=TRUNCATE. GetTableName relies
        ' on the same numbering.
        Dim mActionFnd As Byte = 0
        Dim mActionText As String = ""
        Dim mCRFnd As Integer = 0
        Dim mPrevChar As String = ""
        Dim mNextChar As String = ""
        Dim mIsValidStmt As Boolean = False

        ' WordWrap is off so that each display line matches a real text line; line numbers and the
        ' Lines array depend on this.
        Dim RTxtBox As New MyRichTextBox
        RTxtBox.WordWrap = False

        Try
            'Load the file
            RTxtBox.LoadFile(pSourceFile, RichTextBoxStreamType.PlainText)

            ' Now color code the keywords of the file
            FrmDBGet.ColorCodeKeywords(RTxtBox, False)

            ' The text length is both the end of the scan and the "nothing found" sentinel used in
            ' the comparisons below.
            mCRFnd = RTxtBox.TextLength
            FrmDBGet.StsBarPnl1.Text = "Scanning " & SrcFile & "... Please wait."

            ' Any action type that contains "ALL" skips the loop entirely, so nothing is logged
            ' for the file.
            If pSearchActionType.Contains("ALL") = False Then

                With RTxtBox
                    ' Each pass finds the next occurrence of every requested keyword from the
                    ' current position and handles only the earliest one.
                    Do While mInto_Pos < mCRFnd
                        mIsValidStmt = False
                        mInto_Index = -1
                        mInsert_Index = -1
                        mUpdate_Index = -1
                        mDelete_Index = -1
                        mTruncate_Index = -1

                        If pSearchActionType.Contains("INTO") = True Then
                            mInto_Index = .Find("INTO", mInto_Pos, RichTextBoxFinds.WholeWord)
                        End If
                        If pSearchActionType.Contains("INSERT") = True Then
                            mInsert_Index = .Find("INSERT", mInto_Pos, RichTextBoxFinds.WholeWord)
                        End If
                        If pSearchActionType.Contains("UPDATE") = True Then
                            mUpdate_Index = .Find("UPDATE", mInto_Pos, RichTextBoxFinds.WholeWord)
                        End If
                        If pSearchActionType.Contains("DELETE") = True Then
                            mDelete_Index = .Find("DELETE", mInto_Pos, RichTextBoxFinds.WholeWord)
                        End If
                        If pSearchActionType.Contains("TRUNCATE") = True Then
                            mTruncate_Index = .Find("TRUNCATE", mInto_Pos, RichTextBoxFinds.WholeWord)
                        End If
                        ' Starting from the text length means each check below keeps only a
                        ' smaller, non-negative index. For example, INTO at 40 and UPDATE at 12
                        ' leave position 12 with action code 3.
                        mInto_Pos = mCRFnd

                        mActionFnd = 0
                        If mInto_Index > -1 And mInto_Pos > mInto_Index Then
                            mInto_Pos = mInto_Index
                            mActionFnd = 1
                        End If
                        If mInsert_Index > -1 And mInto_Pos > mInsert_Index Then
                            mInto_Pos = mInsert_Index
                            mActionFnd = 2
                        End If
                        If mUpdate_Index > -1 And mInto_Pos > mUpdate_Index Then
                            mInto_Pos = mUpdate_Index
                            mActionFnd = 3
                        End If
                        If mDelete_Index > -1 And mInto_Pos > mDelete_Index Then
                            mInto_Pos = mDelete_Index
                            mActionFnd = 4
                        End If
                        If mTruncate_Index > -1 And mInto_Pos > mTruncate_Index Then
                            mInto_Pos = mTruncate_Index
                            mActionFnd = 5
                        End If

                        ' When no requested keyword remains, the position stays at the text length
                        ' and the scan ends.
                        If mInto_Pos = -1 Or mInto_Pos >= mCRFnd Then
                            Exit Do

                        Else
                            ' The line number is 1-based for the log, while the Lines array is
                            ' indexed with mLineNum - 1.
                            mLineNum = .GetLineFromCharIndex(mInto_Pos) + 1
                            mLineText_Prev = .Lines(mLineNum - 1).ToString()
                            mActionText = ""
                            Select Case mActionFnd
                                Case 1
                                    mActionText = "INTO"
                                Case 2
                                    mActionText = "INSERT"
                                Case 3
                                    mActionText = "UPDATE"
                                Case 4
                                    mActionText = "DELETE"
                                Case 5
                                    mActionText = "TRUNCATE"
                            End Select

                            'Select the item
                            .SelectionStart = mInto_Pos
                            ' The selection covers the keyword so that SelectionColor below reads
                            ' the keyword's own colour.
                            .SelectionLength = mActionText.Trim.Length

                            '********************** Fix for SELEC..INTO ************************
                            'to be a valid select into statment there must not be a  
                            ' alphanumeric on the previous character or next character of into
                            If mInto_Pos > 0 Then
                                ' The keyword's offset from the line start is its 0-based column,
                                ' and used as a 1-based Mid index it points at the character
                                ' before it. For a line starting at 100 with INTO at 104, the
                                ' previous character is Mid(line, 4, 1) and the next is Mid(line,
                                ' 9, 1), which is right after the four letters.
                                mNoOfCharToLine = .GetFirstCharIndexFromLine(mLineNum - 1)
                                If mInto_Pos - mNoOfCharToLine > 0 Then
                                    mPrevChar = Mid(mLineText_Prev, (mInto_Pos - mNoOfCharToLine), 1).Trim
                                Else
                                    mPrevChar = ""
                                End If
                                mNextChar = Mid(mLineText_Prev, (mInto_Pos - mNoOfCharToLine) + mActionText.Length + 1, 1).Trim
                                ' True here means the hit is discarded. A non-blank neighbour
                                ' other than the listed punctuation marks the word as part of a
                                ' larger token. A keyword at position 0 skips this test.
                                If ((mPrevChar <> "" And mPrevChar <> "/" And mPrevChar <> ";") Or _
                                (mNextChar <> "" And mNextChar <> "/" And mNextChar <> "-")) Then
                                    mIsValidStmt = True
                                End If
                            End If
                            ' Moves past the keyword so that the next Find cannot return the same
                            ' hit; GetTableName may move the position further.
                            mInto_Pos = mInto_Pos + mActionText.Length

                            '********************************************************************
                            If mIsValidStmt = False Then 'and check for Reserve Keywords color to make sure it is not part of any comments
                                ' Hits in any colour other than the keyword colour are ignored.
                                If .SelectionColor = FrmDBGet.gAppSchemeKeywordsColor Then
                                    If mActionText = "INTO" Then
                                        mActionText = "SELECT..INTO"
                                    End If
                                    'formatting selection text
                                    mActionText = Mid(mActionText & Space(11), 1, 12)
                                    ' Finds the nearest following INSERT, UPDATE, DELETE or
                                    ' TRUNCATE, limited to the requested ones. This bounds how far
                                    ' GetTableName may read for a name. INTO is not a boundary.
                                    mInsertNextPos = -1
                                    mUpdateNextPos = -1
                                    mDeleteNextPos = -1
                                    mTruncateNextPos = -1
                                    If pSearchActionType.Contains("INSERT") = True Then
                                        mInsertNextPos = .Find("INSERT", mInto_Pos, RichTextBoxFinds.WholeWord)
                                    End If
                                    If pSearchActionType.Contains("UPDATE") = True Then
                                        mUpdateNextPos = .Find("UPDATE", mInto_Pos, RichTextBoxFinds.WholeWord)
                                    End If
                                    If pSearchActionType.Contains("DELETE") = True Then
                                        mDeleteNextPos = .Find("DELETE", mInto_Pos, RichTextBoxFinds.WholeWord)
                                    End If
                                    If pSearchActionType.Contains("TRUNCATE") = True Then
                                        mTruncateNextPos = .Find("TRUNCATE", mInto_Pos, RichTextBoxFinds.WholeWord)
                                    End If
                                    mActionNextPos = mCRFnd
                                    If mInsertNextPos > -1 And mActionNextPos > mInsertNextPos Then
                                        mActionNextPos = mInsertNextPos
                                    End If
                                    If mUpdateNextPos > -1 And mActionNextPos > mUpdateNextPos Then
                                        mActionNextPos = mUpdateNextPos
                                    End If
                                    If mDeleteNextPos > -1 And mActionNextPos > mDeleteNextPos Then
                                        mActionNextPos = mDeleteNextPos
                                    End If
                                    If mTruncateNextPos > -1 And mActionNextPos > mTruncateNextPos Then
                                        mActionNextPos = mTruncateNextPos
                                    End If
                                    ' With no later keyword, the name search may run to the end of
                                    ' the text.
                                    If mActionNextPos = -1 Or mActionNextPos >= mCRFnd Then
                                        mActionNextPos = mCRFnd
                                    End If
                                    ' mInto_Pos is passed by reference, and GetTableName sets it
                                    ' to just before where its name reading stopped.
                                    mTableOrViewName = GetTableName(RTxtBox, mInto_Pos, mActionFnd, mCRFnd, mActionNextPos, mActionText)
                                    mTableOrViewName = mTableOrViewName.Trim
                                    ' The name filter is a case-sensitive match against
                                    ' "$^$name$^$". A temporary name such as "#Orders" is also
                                    ' accepted when "$^$Orders$^$" is listed. Names not found are
                                    ' blanked and not logged.
                                    If pSearchTableName <> "" And mTableOrViewName <> "" Then
                                        If pSearchTableName.Contains("$^$" & mTableOrViewName & "$^$") = False Then
                                            If Mid(mTableOrViewName, 1, 1) = "#" And mTableOrViewName.Length > 1 Then
                                                If pSearchTableName.Contains("$^$" & Mid(mTableOrViewName, 2) & "$^$") = False Then
                                                    mTableOrViewName = ""
                                                End If
                                            Else
                                                mTableOrViewName = ""
                                            End If
                                        End If
                                    End If
                                    If mTableOrViewName <> "" Then
                                        If isNotRptdFlag = True Then
                                            pLogList.Add("")
                                            pLogList.Add(pSourceFile)
                                            isNotRptdFlag = False
                                        End If
                                        pLogList.Add(vbTab & mActionText & vbTab & mTableOrViewName & vbTab & mLineNum.ToString & _
                                        vbTab & mLineText_Prev.Trim)
                                    End If
                                End If
                            End If
                        End If
                        ' DoEvents keeps the form responsive and gives a cancel action the chance
                        ' to set gTablesScanCancel, which stops the scan after the current hit.
                        Application.DoEvents()
                        If gTablesScanCancel = True Then
                            Exit Do
                        End If
                    Loop
                End With

            End If

        Catch ex As Exception
            ' Rows added before the error stay in pLogList.
            MessageBox.Show("Error occured while scanning file '" & SrcFile & "'" & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

        ' The temporary text box is always cleared and disposed; any failure while doing so is
        ' ignored.
        Try
            RTxtBox.Clear()
            RTxtBox.Dispose()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Reads characters from pCurPos to pNextPos, gathering letters, digits, "_", ".", "@" and "#"
    ''' that are coloured as a keyword or as plain text; a character in any other colour drops what
    ''' was gathered. Whitespace after a word ends the name, except for the linking words INTO after
    ''' INSERT, FROM after DELETE and TABLE after TRUNCATE, which are dropped so the next word is
    ''' read. For example, "DELETE FROM dbo.Orders WHERE" returns "dbo.Orders". Any exception
    ''' returns "".
    ''' </summary>
    Private Function GetTableName(ByRef RTxtBox As MyRichTextBox, _
                                         ByRef pCurPos As Integer, _
                                         ByVal pActionType As Byte, _
                                         ByVal pRTxtLength As Integer, _
                                         ByVal pNextPos As Integer, _
                                         ByRef pNextAction As String) As String

        Try
            GetTableName = ""

            Dim mPos As Integer = 0
            Dim mBText As String = RTxtBox.Text
            Dim mTableName As String = ""
            Dim mKeyword As String = ""
            Dim mNextChar As String = ""

            With RTxtBox
                For mPos = pCurPos To pNextPos
                    ' Mid is 1-based, so mPos + 1 reads the character at 0-based index mPos.
                    mNextChar = Mid(mBText, mPos + 1, 1)
                    If mNextChar.Trim = "" And mTableName <> "" Then
                        ' Case 2 treats "INTO" as a connector so that "INSERT INTO t" yields t.
                        ' Cases 1 and 3 take the first word directly, which is the table after
                        ' SELECT..INTO and after UPDATE.
                        Select Case pActionType
                            Case 1
                                Exit For
                            Case 2
                                If mTableName.Trim.ToUpper = "INTO" Then
                                    mTableName = ""
                                Else
                                    Exit For
                                End If
                            Case 3
                                Exit For
                            Case 4
                                If mTableName.Trim.ToUpper = "FROM" Then
                                    mTableName = ""
                                Else
                                    Exit For
                                End If
                            Case 5
                                If mTableName.Trim.ToUpper = "TABLE" Then
                                    mTableName = ""
                                Else
                                    Exit For
                                End If
                        End Select

                    End If
                    ' These are the ASCII ranges A-Z, a-z and 0-9, plus the extra name characters.
                    If (Asc(mNextChar) >= 65 And Asc(mNextChar) <= 90) Or _
                    (Asc(mNextChar) >= 97 And Asc(mNextChar) <= 122) Or _
                    (Asc(mNextChar) >= 48 And Asc(mNextChar) <= 57) Or _
                    mNextChar = "_" Or mNextChar = "." Or mNextChar = "@" Or mNextChar = "#" Then
                        ' Selecting one character is the only way used here to read its colour. It
                        ' moves the box's selection as a side effect.
                        .SelectionStart = mPos
                        .SelectionLength = 1
                        If .SelectionColor = FrmDBGet.gAppSchemeKeywordsColor Or _
                        .SelectionColor = FrmDBGet.gAppSchemeTextColor Then
                            mTableName = mTableName & mNextChar
                        Else
                            mTableName = ""
                        End If
                    ElseIf mTableName.Trim <> "" Then
                        Exit For
                    End If
                Next
            End With

            ' Names starting with "@" or "." are rejected. An empty name also ends up empty here
            ' because any string contains "".
            If "@.$".Contains(Mid(mTableName.Trim, 1, 1)) Then
                mTableName = ""
            End If
            GetTableName = mTableName
            ' If the loop ran to the end, mPos is pNextPos + 1, so the caller resumes at pNextPos.
            ' Otherwise the caller resumes one character before the character that stopped the
            ' name.
            pCurPos = mPos - 1

        Catch ex As Exception
            GetTableName = ""
            Exit Function
        Finally

        End Try

    End Function

#End Region

#Region "Application Short Cut on Desktop"

    ''' <summary>
    ''' When the CreateShortCut setting is on, creates "&lt;gAppProdName&gt;.lnk" on the desktop
    ''' through the late-bound WScript.Shell COM object, targeting the executable in the application
    ''' folder. No shortcut is made when the application runs from the desktop itself or the link
    ''' already exists. All errors are swallowed.
    ''' </summary>
    Private Sub CheckForShortcut()

        Try

            If My.Settings.CreateShortCut = True Then
                Dim mShrtCutPath As String = String.Empty
                Dim mShell As Object
                mShell = CreateObject("WScript.Shell")
                mShrtCutPath = mShell.SpecialFolders("Desktop")
                ' If the installation is happening in the Desktop, do not copy shortcut!
                If My.Application.Info.DirectoryPath <> mShrtCutPath And _
                          IO.File.Exists(mShrtCutPath & "\" & gAppProdName & ".lnk") = False Then

                    'Create Application ShortCut on Desktop
                    Dim mMyShortcut As Object
                    ' CreateShortcut only builds the link object in memory; the file is written by
                    ' Save below.
                    mMyShortcut = mShell.CreateShortcut(mShrtCutPath & "\" & gAppProdName & ".lnk")

                    If gAppProdName = gConstDBGet Then
                        mMyShortcut.Description = "Unified SQL Solutions"
                    Else
                        mMyShortcut.Description = "Spectrum of SQL Solutions"
                    End If
                    mMyShortcut.IconLocation = My.Application.Info.DirectoryPath & "\" & gAppAssemName & ".exe,0"
                    mMyShortcut.TargetPath = My.Application.Info.DirectoryPath & "\" & gAppAssemName & ".exe"
                    mMyShortcut.Save()

                    ' The setting is cleared and saved only after a successful Save, so the
                    ' shortcut is made once. If the link already exists, the setting stays on and
                    ' the check repeats on each call.
                    My.Settings.CreateShortCut = False
                    My.Settings.Save()
                    My.Settings.Reload()

                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Create Table Update SQL into Oracle SQLLoad File"


    ''' <summary>
    ''' Replaces pLogFileName with pLogStr followed by a newline, then marks the file System and
    ''' Hidden. A failed delete is ignored. A failed write is rethrown after the Finally block has
    ''' run.
    ''' </summary>
    Public Sub CreateOracleSQLFile(ByVal pLogFileName As String, ByVal pLogStr As String)
        Try
            If System.IO.File.Exists(pLogFileName) = True Then
                System.IO.File.Delete(pLogFileName)
            End If
        Catch ex As Exception
        End Try

        Dim mStreamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Append mode works as create-new here because the file was deleted just above.
            Dim mFS As New System.IO.FileStream(pLogFileName, FileMode.Append, FileAccess.Write)
            mStreamWriter = New System.IO.StreamWriter(mFS)
            mStreamWriter.WriteLine(pLogStr)
            mStreamWriter.Close()

        Catch ex As Exception
            Throw
        Finally
            Try
                ' The attributes are set in Finally, so they are applied even after a failed write
                ' that left a file behind.
                If System.IO.File.Exists(pLogFileName) Then
                    System.IO.File.SetAttributes(pLogFileName, System.IO.FileAttributes.System Or System.IO.FileAttributes.Hidden)
                End If
            Catch ex As Exception
            End Try

            Try
                ' Closes the writer again for the error path; a second Close or a Nothing writer
                ' raises nothing that escapes the Try.
                mStreamWriter.Close()
            Catch ex As Exception
            End Try
        End Try


    End Sub

#End Region

#Region "Get SQL for Header Transfer"

    ''' <summary>
    ''' Builds an Oracle "SELECT ... FROM DUAL;" that returns one CSV header row. Each column name
    ''' becomes a string literal wrapped in double quotes, with inner quotes doubled, joined by ','.
    ''' The non-transfer list uses each checked item's Text; the transfer list uses SubItems(1).Text
    ''' of every item.
    ''' </summary>
    Public Function GetHeaderSQL(ByRef LstView As ListView, ByVal isTransferScr As Boolean) As String
        Try
            Dim mSelStr As String = ""
            mSelStr = mSelStr & " SELECT " & vbNewLine
            Dim objLstViewItem As ListViewItem

            For Each objLstViewItem In LstView.Items
                If isTransferScr = False Then
                    If objLstViewItem.Checked = True Then ' Selected Columns
                        ' For CUST_NAME this emits '"' ||
                        ' LTRIM(RTRIM(REPLACE(TO_CHAR('CUST_NAME'),'"','""'))) || '"' ||','||,
                        ' which yields "CUST_NAME" followed by a comma.
                        mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR('" & objLstViewItem.Text & "'),'""','""""'))) || '""' ||','|| " & vbNewLine
                    End If
                Else
                    If isTransferScr = True Then 'to handle Transfer Mapped Columns
                        mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR('" & objLstViewItem.SubItems(1).Text & "'),'""','""""'))) || '""' ||','|| " & vbNewLine
                    End If
                End If
            Next

            ' After Trim, the text ends with " ||','||", which is 8 characters; removing them
            ' drops the last comma. With no columns, the length becomes negative, Mid throws, and
            ' the function returns "".
            mSelStr = Mid(mSelStr.Trim, 1, mSelStr.Trim.Length - 8)
            mSelStr = mSelStr & " FROM DUAL; " & vbNewLine

            GetHeaderSQL = mSelStr

        Catch ex As Exception
            GetHeaderSQL = ""
        End Try
    End Function



#End Region

#Region "Get Select SQL for the selected columns"

    ''' <summary>
    ''' Same CSV layout as GetHeaderSQL, but it selects T.&lt;column&gt; values from pTableName, so
    ''' pTableName must supply the alias T. Columns whose type text contains DATE or TIMESTAMP are
    ''' formatted as 'mm/dd/yyyy hh:mi:ss AM'. The type is read from SubItems(1) in the non-transfer
    ''' list and SubItems(2) in the transfer list.
    ''' </summary>
    Public Function GetSelectSQL(ByRef LstView As ListView, ByVal isTransferScr As Boolean, ByVal pTableName As String, _
                                 ByVal pWhereStr As String, ByVal ChkRowCnt As Boolean, ByVal iRowCount As Integer) As String
        Try
            Dim mSelStr As String = ""
            mSelStr = mSelStr & " SELECT  " & vbNewLine

            Dim objLstViewItem As ListViewItem

            For Each objLstViewItem In LstView.Items
                If isTransferScr = False Then
                    If objLstViewItem.Checked = True Then ' Selected Columns
                        If objLstViewItem.SubItems(1).Text.ToUpper.Contains("DATE") Or objLstViewItem.SubItems(1).Text.ToUpper.Contains("TIMESTAMP") Then
                            mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." & objLstViewItem.Text & ",'mm/dd/yyyy hh:mi:ss AM'),'""','""""'))) || '""' ||','|| " & vbNewLine
                        Else
                            mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." & objLstViewItem.Text & "),'""','""""'))) || '""' ||','|| " & vbNewLine
                        End If
                    End If
                Else
                    If isTransferScr = True Then 'to handle Transfer Mapped Columns
                        If objLstViewItem.SubItems(2).Text.ToUpper.Contains("DATE") Or objLstViewItem.SubItems(2).Text.ToUpper.Contains("TIMESTAMP") Then
                            mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." & objLstViewItem.SubItems(1).Text & ",'mm/dd/yyyy hh:mi:ss AM'),'""','""""'))) || '""' ||','|| " & vbNewLine
                        Else
                            mSelStr = mSelStr & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." & objLstViewItem.SubItems(1).Text & "),'""','""""'))) || '""' ||','|| " & vbNewLine
                        End If
                    End If
                End If
            Next

            mSelStr = Mid(mSelStr.Trim, 1, mSelStr.Trim.Length - 8)
            mSelStr = mSelStr & " FROM " & pTableName & " " & vbNewLine
            ' A leading "WHERE " in any case is removed and added again, so callers may pass it
            ' either way. When a row limit applies, the condition is wrapped in parentheses so
            ' that the AND ROWNUM applies to all of it. For example, "where a=1 or b=2" with limit
            ' 100 gives " WHERE (a=1 or b=2) AND ROWNUM <= 100;".
            If pWhereStr.Trim <> "" Then
                If Mid(pWhereStr.Trim, 1, 6).ToUpper = "WHERE " Then
                    mSelStr = mSelStr & " WHERE " & If(ChkRowCnt And iRowCount > 0, "(" & Mid(pWhereStr.Trim, 7) & ")", Mid(pWhereStr.Trim, 7))
                Else
                    mSelStr = mSelStr & " WHERE " & If(ChkRowCnt And iRowCount > 0, "(" & pWhereStr.Trim & ")", pWhereStr.Trim)
                End If
            End If
            ' A row count of zero or less means no limit, even when ChkRowCnt is set.
            If ChkRowCnt = True And iRowCount > 0 Then   ' implicitly RowCount must be >0  to execute the code.
                If pWhereStr.Trim <> "" Then
                    mSelStr = mSelStr & " AND ROWNUM <= " & iRowCount
                Else
                    mSelStr = mSelStr & " WHERE ROWNUM <= " & iRowCount
                End If
            End If
            mSelStr = mSelStr & ";" & vbNewLine
            mSelStr = mSelStr & " " & vbNewLine


            GetSelectSQL = mSelStr

        Catch ex As Exception
            GetSelectSQL = ""
        End Try
    End Function

#End Region

#Region "Execute BCP Command"

    ' Start a new process by specifying the file name directly.
    Public Sub RunTransferProcess(ByRef MyForm As Form, ByVal pServType As String, ByVal pAction As String, _
                                  ByVal pBCPCommand As String, ByVal pSql As String, ByRef pErrMsg As String)

        ' Runs pBCPCommand with pSql as its arguments, hidden and with standard output redirected.
        ' The default FrmBCPOutput instance shows the output, and MyForm is disabled meanwhile.
        ' "IN" is treated as an upload, and for Sybase or SQL Server uploads, output containing
        ' error words sets a flag. pErrMsg names the stage that failed; on an exception it is
        ' shown in a message box.
        Dim isProcessStarted As Boolean = False
        Dim mLine As String = ""
        Dim mOutput As String = ""
        Dim mSR As StreamReader = Nothing

        ' This stage message is checked in the Catch block; while it is current, the exception
        ' text is added to the box.
        pErrMsg = "Error occured while starting download."

        pAction = pAction.ToUpper.Trim
        Dim isBCPOutputHasErrors As Boolean = False
        Dim mStartInfo As ProcessStartInfo = Nothing
        Dim mProcess As New Process

        Try
            'Start a new process by specifying the file name directly.

            If pServType = gConstSybaseServer Or pServType = gConstSQLServer Then
                mStartInfo = New ProcessStartInfo(pBCPCommand)
                mStartInfo.Arguments = pSql
            ElseIf pServType = gConstOracleServer Then
                mStartInfo = New ProcessStartInfo(pBCPCommand)
                mStartInfo.Arguments = pSql
            End If
            mStartInfo.CreateNoWindow = True
            ' Redirecting standard output requires UseShellExecute to be False.
            mStartInfo.UseShellExecute = False
            mStartInfo.RedirectStandardOutput = True
            mProcess.StartInfo.CreateNoWindow = True
            ' The Process created at declaration is discarded and replaced by the one returned
            ' from Process.Start.
            mProcess.Dispose()
            mProcess = System.Diagnostics.Process.Start(mStartInfo)

            pErrMsg = "Error occured while fetching transfer results."
            ' Open a StreamReader to read output from standard output.
            If mProcess IsNot Nothing Then
                mSR = mProcess.StandardOutput
            End If
            isProcessStarted = True


            ' This refers to the form's default instance, so the later FrmBCPOutput references
            ' point to the same window.
            Dim dMyFrm As FrmBCPOutput = FrmBCPOutput
            dMyFrm.Owner = MyForm
            dMyFrm.StartPosition = FormStartPosition.CenterScreen
            dMyFrm.ControlBox = False
            dMyFrm.Visible = True
            dMyFrm.Text = "Data Transfer - Output"
            MyForm.Enabled = False
            dMyFrm.Show()
            dMyFrm.BringToFront()
            dMyFrm.TxtBCPOutput.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            mOutput = ""
            If mSR IsNot Nothing Then
                If pAction = "IN" Then
                    mOutput = "Starting upload... Please wait." & vbNewLine
                Else
                    mOutput = "Starting download... Please wait." & vbNewLine
                End If
                dMyFrm.TxtBCPOutput.Text = mOutput
                Application.DoEvents()
                ' ReadLine blocks until a line or the end of the stream arrives, and the loop ends
                ' once the process has exited and its output has been read to the end.
                Do While (mProcess.HasExited = False) OrElse mSR.EndOfStream = False
                    mLine = mSR.ReadLine
                    If (mLine Is Nothing) Then
                        mLine = ""
                    Else
                        ' Strips these prefixes and blanks lines containing "bcp" or "exit", so
                        ' those lines never reach the window.
                        mLine = mLine.Replace("bulk-", "")
                        mLine = mLine.Replace("host-", "")
                        If mLine.Contains("bcp") Then
                            mLine = ""
                        End If
                        If mLine.Contains("exit") Then
                            mLine = ""
                        End If
                        ' Only the word "SQL" in this message is replaced with gConstSybaseServer
                        ' when talking to Sybase.
                        If mLine.Contains("rows sent to SQL Server") And pServType = gConstSybaseServer Then
                            mLine = mLine.Replace("SQL", gConstSybaseServer)
                        End If
                        ' Oracle output is read but never shown or checked for errors.
                        If mLine = "" Or pServType = gConstOracleServer Then
                            'continue execution
                        Else
                            If pAction = "IN" Then
                                ' Error detection is a case-sensitive substring test and applies
                                ' only to uploads.
                                If mLine.Contains("error") Or mLine.Contains("stop") Or mLine.Contains("CSLIB Message") Then
                                    isBCPOutputHasErrors = True
                                End If
                            End If
                            dMyFrm.TxtBCPOutput.Text = dMyFrm.TxtBCPOutput.Text & vbNewLine & mLine
                        End If
                        ' Past 1000 lines, the whole box is cleared rather than trimmed, keeping
                        ' later text updates cheap.
                        If dMyFrm.TxtBCPOutput.Lines.Length > 1000 Then
                            dMyFrm.TxtBCPOutput.Text = ""
                        End If
                        dMyFrm.TxtBCPOutput.SelectionStart = dMyFrm.TxtBCPOutput.Text.Length
                        dMyFrm.TxtBCPOutput.ScrollToCaret()
                        Application.DoEvents()
                    End If
                Loop
                If pAction = "IN" Then
                    dMyFrm.TxtBCPOutput.Text = dMyFrm.TxtBCPOutput.Text & vbNewLine & vbNewLine & "Ending upload..."
                Else
                    dMyFrm.TxtBCPOutput.Text = dMyFrm.TxtBCPOutput.Text & vbNewLine & vbNewLine & "Ending download..."
                End If
                ' The closing advice about the error log is added only for Sybase and SQL Server
                ' uploads.
                If pAction = "IN" And (pServType = gConstSybaseServer Or pServType = gConstSQLServer) Then
                    If isBCPOutputHasErrors = True Then
                        dMyFrm.TxtBCPOutput.Text = dMyFrm.TxtBCPOutput.Text & vbNewLine & vbNewLine & _
                         "Errors encountered during upload. Please check the error log file in the source file location." & vbNewLine
                    Else
                        dMyFrm.TxtBCPOutput.Text = dMyFrm.TxtBCPOutput.Text & vbNewLine & vbNewLine & _
                        "Please check the error log in source file location, for any errors that might have occured during upload." & vbNewLine
                    End If
                End If
                dMyFrm.TxtBCPOutput.SelectionStart = dMyFrm.TxtBCPOutput.Text.Length
                dMyFrm.TxtBCPOutput.ScrollToCaret()
            End If
            dMyFrm = Nothing
            'Close the reader.
            Try
                ' Closing is attempted even when no reader was obtained; the resulting exception
                ' is ignored.
                mSR.Close()
                mSR.Dispose()
            Catch ex As Exception
            End Try

            ' Gives the output window back its close box and normal cursor. The window is closed
            ' outright when nothing was written to it.
            If isProcessStarted = True Then
                FrmBCPOutput.TxtBCPOutput.Cursor = Cursors.Default
                FrmBCPOutput.ControlBox = True
            End If
            If isProcessStarted = True And FrmBCPOutput.TxtBCPOutput.Text.Trim = "" Then
                FrmBCPOutput.Close()
            End If


        Catch ex As Exception

            If pErrMsg.Contains("standard output") Or pErrMsg.Contains("starting download") Then
                MessageBox.Show(pErrMsg & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(pErrMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Finally
            ' The process object is disposed whether or not the run failed.
            If mProcess IsNot Nothing Then mProcess.Dispose()

        End Try

        ' The Oracle load script and its batch file are removed after every run, regardless of
        ' server type or errors, and delete failures are ignored.
        Try
            If File.Exists(gOracleSQLLoadFilePath) = True Then
                File.Delete(gOracleSQLLoadFilePath)
            End If
        Catch ex As Exception

        End Try

        Try
            If File.Exists(gOracleSQLLoadFileBat) = True Then
                File.Delete(gOracleSQLLoadFileBat)
            End If
        Catch ex As Exception

        End Try


        ' This repeats the window restore so that it also runs after an exception skipped the copy
        ' inside the Try.
        If isProcessStarted = True Then
            FrmBCPOutput.TxtBCPOutput.Cursor = Cursors.Default
            FrmBCPOutput.ControlBox = True
        End If
        If isProcessStarted = True And FrmBCPOutput.TxtBCPOutput.Text.Trim = "" Then
            FrmBCPOutput.Close()
        End If

    End Sub

#End Region

End Module
End Namespace
