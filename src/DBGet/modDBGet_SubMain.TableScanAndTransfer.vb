' Scans SQL source files for data-changing statements and pulls out the table each one touches,
' and also builds Oracle-style export queries and runs an external transfer command while showing
' its output. PerformTableScan loads a file into an unseen rich text box and has FrmDBGet colour
' its keywords. It repeatedly finds the earliest requested action keyword, keeps it only if its
' neighbouring characters and keyword colour mark it as code, and asks GetTableName for the name
' that follows. Each kept match becomes a tab-separated line in the caller's log list.
' GetHeaderSQL and GetSelectSQL build the header and data queries that RunTransferProcess's
' command can run, and RunTransferProcess streams that command's output into FrmBCPOutput and then
' deletes the Oracle load files.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.IO


Imports Excel = Microsoft.Office.Interop.Excel

Namespace DBGet
Partial Module modDBGet_SubMain

    'NOTE: DO NOT CHANGE THE CASE OF STRINGS IN THESE CONSTANTS

#Region "TABLE SCAN MODULE"
    ''' <summary>
    ''' pSearchActionType is tested with Contains for each keyword name, pSearchTableName holds
    ''' allowed names each wrapped as "$^$NAME$^$", and matches are appended to pLogList, which the
    ''' caller owns and which may already hold other files' entries.
    ''' </summary>
    Private Sub PerformTableScan(ByVal pSourceFile As String, _
                                 ByRef pLogList As List(Of String), _
                                 ByVal pServer As String, _
                                 ByVal pSearchActionType As String, _
                                 ByVal pSearchTableName As String)

        ' Mid is 1-based while LastIndexOf is 0-based, so adding 2 starts just after the last
        ' backslash: for "C:\a\b.sql" the backslash is at index 4 and Mid from 6 gives "b.sql";
        ' with no backslash, -1 + 2 = 1 returns the whole path.
        Dim pFileName As String = Mid(pSourceFile.Trim(), pSourceFile.Trim().LastIndexOf("\") + 2)
        ' Stays True until the first match in this file, which then writes a blank line and the
        ' file path as a group header.
        Dim isFileLogged As Boolean = True
        Dim curTableName As String = ""
        'Find Line No Variables
        Dim firstLineIndex As Integer = 0
        Dim curLineIndex As Integer = 0
        Dim curLine As String = ""
        Dim curLineActionPos As String = ""
        'Find Action String Variables
        Dim isFoundKey As Boolean = False
        Dim curActionPos As Integer = 0
        Dim curCharacter As String = ""
        Dim curActionStr As String = ""
        'Find Action Variables
        Dim foundPointerSelectInto, foundPointerInsert, foundPointerUpdate, foundPointerDelete, foundPointerTruncate As Integer
        'Find Table Name Positions
        Dim foundNextPointerInsert, foundNextPointerUpdate, foundNextPointerDelete, foundNextPointerTruncate As Integer
        Dim nextPointerPos As Integer
        'Other Variables
        Dim curActionType As Byte = 0
        Dim curActionName As String = ""
        Dim curKeyword As String = ""
        Dim curTextLength As Integer = 0
        'Char Variables
        Dim curChars As String = ""
        Dim nextChars As String = ""

        ' Set for each candidate whose neighbouring characters show it is glued to other text, so
        ' the match is skipped but the scan still moves past it.
        Dim foundInsertIntoOutOfCodeArea As Boolean = False

        ' WordWrap is off so GetLineFromCharIndex counts physical lines, which keeps its result in
        ' step with the Lines array used below.
        Dim curRichTextBox As New MyRichTextBox
        curRichTextBox.WordWrap = False
        Try
            curRichTextBox.LoadFile(pSourceFile, RichTextBoxStreamType.PlainText)
            ' The colour tests in this method and in GetTableName depend on the colours applied
            ' here, so this must run before searching.
            FrmDBGet.ColorCodeKeywords(curRichTextBox, False)
            curTextLength = curRichTextBox.TextLength
            FrmDBGet.StsBarPnl1.Text = "Scanning " + pFileName + "... Please wait."
            ' The search loop runs only when the action type text does not contain ALL; otherwise
            ' the box is disposed without adding anything to the log.
            If pSearchActionType.Contains("ALL") = False Then
                With curRichTextBox
                    ' Each pass finds the next occurrence of every requested keyword from
                    ' curActionPos, handles the earliest one and then moves curActionPos past it.
                    While curActionPos < curTextLength
                        foundInsertIntoOutOfCodeArea = False
                        'Find Position of Actions
                        foundPointerSelectInto = -1
                        foundPointerInsert = -1
                        foundPointerUpdate = -1
                        foundPointerDelete = -1
                        foundPointerTruncate = -1
                        ' Find is case-insensitive unless MatchCase is given, so "insert" also
                        ' matches; keywords that were not requested stay at -1 and drop out of the
                        ' minimum below.
                        If pSearchActionType.Contains("INTO") Then foundPointerSelectInto = .Find("INTO", curActionPos, RichTextBoxFinds.WholeWord)
                        If pSearchActionType.Contains("INSERT") Then foundPointerInsert = .Find("INSERT", curActionPos, RichTextBoxFinds.WholeWord)
                        If pSearchActionType.Contains("UPDATE") Then foundPointerUpdate = .Find("UPDATE", curActionPos, RichTextBoxFinds.WholeWord)
                        If pSearchActionType.Contains("DELETE") Then foundPointerDelete = .Find("DELETE", curActionPos, RichTextBoxFinds.WholeWord)
                        If pSearchActionType.Contains("TRUNCATE") Then foundPointerTruncate = .Find("TRUNCATE", curActionPos, RichTextBoxFinds.WholeWord)

                        ' The text length serves as the "nothing found" sentinel; each found
                        ' position lowers it, e.g. INTO at 47 then INSERT at 40 leaves position 40
                        ' with type 2.
                        curActionPos = curTextLength
                        curActionType = 0
                        If foundPointerSelectInto > -1 And curActionPos > foundPointerSelectInto Then curActionPos = foundPointerSelectInto : curActionType = 1
                        If foundPointerInsert > -1 And curActionPos > foundPointerInsert Then curActionPos = foundPointerInsert : curActionType = 2
                        If foundPointerUpdate > -1 And curActionPos > foundPointerUpdate Then curActionPos = foundPointerUpdate : curActionType = 3
                        If foundPointerDelete > -1 And curActionPos > foundPointerDelete Then curActionPos = foundPointerDelete : curActionType = 4
                        If foundPointerTruncate > -1 And curActionPos > foundPointerTruncate Then curActionPos = foundPointerTruncate : curActionType = 5
                        ' Leaves the loop once no requested keyword remains after the current
                        ' position.
                        If curActionPos = -1 Or curActionPos >= curTextLength Then Exit While

                        ' firstLineIndex is the 1-based line number written to the log, hence the
                        ' -1 when indexing Lines.
                        firstLineIndex = .GetLineFromCharIndex(curActionPos) + 1
                        curLine = .Lines(firstLineIndex - 1).ToString

                        curActionName = ""
                        'Get the Action Type
                        Select Case curActionType
                            Case 1 : curActionName = "INTO"
                            Case 2 : curActionName = "INSERT"
                            Case 3 : curActionName = "UPDATE"
                            Case 4 : curActionName = "DELETE"
                            Case 5 : curActionName = "TRUNCATE"
                        End Select
                        'Select the Action String in the RichTextBox
                        .SelectionStart = curActionPos
                        ' The Find calls above moved the selection, so the chosen keyword is
                        ' reselected to make SelectionColor below report its colour.
                        .SelectionLength = curActionName.Trim.Length

                        'If curAction is not the 1st action substring in the line
                        If curActionPos > 0 Then
                            'Check if the action string is a commented line
                            curLineIndex = .GetFirstCharIndexFromLine(firstLineIndex - 1)
                            ' The keyword's 0-based offset in the line, used as a 1-based Mid
                            ' position, points at the character just before it: offset 2 in "
                            ' INSERT" reads the space at index 1; at offset 0 there is no
                            ' preceding character.
                            If curActionPos - curLineIndex > 0 Then
                                curChars = Mid(curLine, curActionPos - curLineIndex, 1).Trim
                            Else
                                curChars = ""
                            End If
                            ' Offset plus length plus one is the 1-based position just after the
                            ' keyword: offset 2 with INSERT (6 characters) reads position 9, the
                            ' character at index 8.
                            nextChars = Mid(curLine, curActionPos - curLineIndex + curActionName.Length + 1, 1).Trim
                            ' A match counts as code only if it is preceded by a blank, "/" or ";"
                            ' and followed by a blank, "/" or "-"; for example "(INSERT" is
                            ' rejected because of the "(".
                            If (curChars <> "" And curChars <> "/" And curChars <> ";") Or (nextChars <> "" And nextChars <> "/" And nextChars <> "-") Then
                                foundInsertIntoOutOfCodeArea = True
                            End If
                        End If

                        ' Advancing past the keyword even when it is rejected guarantees the next
                        ' Find starts later, so the loop always progresses.
                        curActionPos = curActionPos + curActionName.Length

                        If foundInsertIntoOutOfCodeArea = False Then
                            'Check if CommentArea, Variable Declaration, .etc
                            If .SelectionColor = FrmDBGet.gAppSchemeKeywordsColor Then
                                If curActionName = "INTO" Then curActionName = "SELECT..INTO"

                                ' Pads the name to a fixed 12-character column: "INSERT" gains six
                                ' spaces, and "SELECT..INTO" already fills all 12.
                                curActionName = Mid(curActionName + Space(11), 1, 12)

                                ' These positions bound the table-name search at the next
                                ' requested INSERT, UPDATE, DELETE or TRUNCATE, so the name cannot
                                ' be read from a later statement; INTO is not used as a bound.
                                Dim foundNextPointerInsertIntoSelect As Integer = -1, _
                                    foundNextPointerUpdateIntoSelect As Integer = -1, _
                                    foundNextPointerDeleteIntoSelect As Integer = -1, _
                                    foundNextPointerTruncateIntoSelect As Integer = -1
                                If pSearchActionType.Contains("INSERT") Then foundNextPointerInsertIntoSelect = .Find("INSERT", curActionPos, RichTextBoxFinds.WholeWord)
                                If pSearchActionType.Contains("UPDATE") Then foundNextPointerUpdateIntoSelect = .Find("UPDATE", curActionPos, RichTextBoxFinds.WholeWord)
                                If pSearchActionType.Contains("DELETE") Then foundNextPointerDeleteIntoSelect = .Find("DELETE", curActionPos, RichTextBoxFinds.WholeWord)
                                If pSearchActionType.Contains("TRUNCATE") Then foundNextPointerTruncateIntoSelect = .Find("TRUNCATE", curActionPos, RichTextBoxFinds.WholeWord)

                                nextPointerPos = curTextLength
                                If foundNextPointerInsertIntoSelect > -1 And nextPointerPos > foundNextPointerInsertIntoSelect Then nextPointerPos = foundNextPointerInsertIntoSelect
                                If foundNextPointerUpdateIntoSelect > -1 And nextPointerPos > foundNextPointerUpdateIntoSelect Then nextPointerPos = foundNextPointerUpdateIntoSelect
                                If foundNextPointerDeleteIntoSelect > -1 And nextPointerPos > foundNextPointerDeleteIntoSelect Then nextPointerPos = foundNextPointerDeleteIntoSelect
                                If foundNextPointerTruncateIntoSelect > -1 And nextPointerPos > foundNextPointerTruncateIntoSelect Then nextPointerPos = foundNextPointerTruncateIntoSelect
                                ' With no later keyword the bound is the end of the text.
                                If nextPointerPos = -1 Or nextPointerPos >= curTextLength Then nextPointerPos = curTextLength

                                ' GetTableName moves curActionPos by reference to just past the
                                ' name it read, so the next pass resumes after it.
                                curActionStr = GetTableName(curRichTextBox, curActionPos, curActionType, curTextLength, nextPointerPos, curActionName)
                                curActionStr = curActionStr.Trim
                                ' An empty filter keeps every name. Otherwise the name must appear
                                ' between "$^$" markers, matched case-sensitively, and a temp name
                                ' "#ORDERS" is also kept when "$^$ORDERS$^$" is listed.
                                If pSearchTableName <> "" And curActionStr <> "" Then
                                    If pSearchTableName.Contains("$^$" + curActionStr + "$^$") = False Then
                                        If Mid(curActionStr, 1, 1) = "#" And curActionStr.Length > 1 Then
                                            If pSearchTableName.Contains("$^$" + Mid(curActionStr, 2) + "$^$") = False Then curActionStr = ""
                                        Else
                                            curActionStr = ""
                                        End If
                                    End If
                                End If
                                If curActionStr <> "" Then
                                    If isFileLogged Then pLogList.Add("") : pLogList.Add(pSourceFile) : isFileLogged = False
                                    ' Log line format is tab, padded action, tab, table name, tab,
                                    ' 1-based line number, tab, trimmed source line.
                                    pLogList.Add(vbTab + curActionName + vbTab + curActionStr + vbTab + firstLineIndex.ToString + vbTab + curLine.Trim)
                                End If
                            End If
                        End If

                        ' Lets pending UI events run between passes so the status text repaints
                        ' and gTablesScanCancel can change before it is checked.
                        System.Windows.Forms.Application.DoEvents()
                        If gTablesScanCancel Then Exit While
                    End While
                End With
            End If

        Catch ex As Exception
            ' An error ends the scan of this file only; log lines already added for it stay in
            ' pLogList.
            MessageBox.Show("Error occured while scanning file '" + pFileName + "'" + vbNewLine + vbNewLine + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try

        ' Kept in its own Try so the box is disposed even after a scan error.
        Try
            curRichTextBox.Clear()
            curRichTextBox.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Walks characters from pCurPos to pNextPos and builds a word from letters, digits, "_", ".",
    ''' "@" and "#", keeping only characters coloured as keyword or plain text. Whitespace after a
    ''' word ends it unless the word is the filler expected for the action (INTO for INSERT, FROM
    ''' for DELETE, TABLE for TRUNCATE), which is dropped. For example, "DELETE FROM dbo.Orders
    ''' WHERE" collects "FROM", resets at the space, then returns "dbo.Orders". pCurPos is left on
    ''' the name's last character.
    ''' </summary>
    Private Function GetTableName(ByRef RTxtBox As MyRichTextBox, _
                            ByRef pCurPos As Integer, _
                            ByVal pActionType As Byte, _
                            ByVal pRTxtLength As Integer, _
                            ByVal pNextPos As Integer, _
                            ByRef pNextAction As String) As String
        Try
            GetTableName = ""
            Dim i As Integer = 0
            Dim curText As String = "", curChar As String = "", curList As String = "", curKeyword As String = ""

            curText = RTxtBox.Text
            curList = ""
            curKeyword = ""

            With RTxtBox
                For i = pCurPos To pNextPos
                    ' i is 0-based while Mid is 1-based, hence i + 1; past the end of the text Mid
                    ' returns an empty character.
                    curChar = Mid(curText, i + 1, 1)
                    If Trim(curChar) = "" And curKeyword <> "" Then
                        Select Case pActionType
                            Case 1 : Exit For
                            Case 2 : If Trim(curKeyword).ToUpper <> "INTO" Then Exit For Else curKeyword = ""
                            Case 3 : Exit For
                            Case 4 : If Trim(curKeyword).ToUpper <> "FROM" Then Exit For Else curKeyword = ""
                            Case 5 : If Trim(curKeyword).ToUpper <> "TABLE" Then Exit For Else curKeyword = ""
                            Case Else
                        End Select
                    End If

                    ' If the range runs past the text with no word collected, Asc on the empty
                    ' character raises, and the Catch returns an empty name while leaving pCurPos
                    ' unchanged.
                    If (Asc(curChar) >= 65 And Asc(curChar) <= 90) Or (Asc(curChar) >= 97 And Asc(curChar) <= 122) Or _
                        (Asc(curChar) >= 48 And Asc(curChar) <= 57) Or _
                        curChar = "_" Or curChar = "." Or curChar = "@" Or _
                        curChar = "#" Then
                        .SelectionStart = i
                        .SelectionLength = 1
                        ' A character in any other colour resets the word, so identifiers that the
                        ' colouring marked differently are not collected.
                        If .SelectionColor = FrmDBGet.gAppSchemeKeywordsColor Or .SelectionColor = FrmDBGet.gAppSchemeTextColor Then
                            curKeyword = curKeyword + curChar
                        Else
                            curKeyword = ""
                        End If
                    Else
                        ' Punctuation such as "(" or "," ends a collected name, as in "INSERT INTO
                        ' Orders(".
                        If Trim(curKeyword) <> "" Then Exit For
                    End If
                Next
            End With
            ' Names starting with "@", "." or "$" are discarded; an empty word also gives an empty
            ' result, because Contains of an empty string is True.
            If "@.$".Contains(Mid(Trim(curKeyword), 1, 1)) Then curKeyword = ""
            GetTableName = curKeyword
            ' After an Exit For, i is the ending character, so i - 1 is the name's last character;
            ' if the loop runs to completion, i is pNextPos + 1 and this yields pNextPos.
            pCurPos = i - 1
        Catch ex As Exception
            GetTableName = ""
        Finally
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Runs only while the CreateShortCut setting is on. It removes desktop shortcuts with the
    ''' older names, then creates one for gAppProdName unless the program runs from the desktop or
    ''' that shortcut already exists, and clears the setting once it has created one.
    ''' </summary>
    Private Sub CheckForShortcut()
        Try
            If My.Settings.CreateShortCut Then
                Dim mDesktopPath As String = String.Empty
                Dim mWshShell As Object, mShortcut As Object
                ' WScript.Shell is used late-bound through Object, so these member calls are
                ' resolved at run time.
                mWshShell = CreateObject("WScript.Shell")

                mDesktopPath = mWshShell.SpecialFolders("Desktop")

                Try
                    If System.IO.File.Exists(mDesktopPath & "\" & "DBGet.lnk") Then
                        System.IO.File.Delete(mDesktopPath & "\" & "DBGet.lnk")
                    End If
                Catch ex As Exception
                End Try

                Try
                    If System.IO.File.Exists(mDesktopPath & "\" & "DBGet.exe.lnk") Then
                        System.IO.File.Delete(mDesktopPath & "\" & "DBGet.exe.lnk")
                    End If
                Catch ex As Exception
                End Try

                If (My.Application.Info.DirectoryPath <> mDesktopPath) And (System.IO.File.Exists(mDesktopPath & "\" & gAppProdName & ".lnk") = False) Then
                    mShortcut = mWshShell.CreateShortcut(mDesktopPath & "\" & gAppProdName & ".lnk")
                    ' ",0" selects the first icon stored in the executable.
                    mShortcut.IconLocation = My.Application.Info.DirectoryPath & "\" & gAppAssemName & ".exe,0"
                    mShortcut.TargetPath = My.Application.Info.DirectoryPath & "\" & gAppAssemName & ".exe"
                    mShortcut.Save()
                    ' Clearing and saving the setting means the shortcut is created only once per
                    ' user settings store.
                    My.Settings.CreateShortCut = False
                    My.Settings.Save()
                    My.Settings.Reload()
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes pLogStr plus a newline to pLogFileName and marks the file hidden and system; write
    ''' failures are rethrown to the caller after the attributes are set.
    ''' </summary>
    Public Sub CreateOracleSQLFile(ByVal pLogFileName As String, _
                                   ByVal pLogStr As String)

        Try
            ' Deleting first means the Append mode below writes into an empty file, so the file
            ' holds only this string.
            If System.IO.File.Exists(pLogFileName) Then System.IO.File.Delete(pLogFileName)
        Catch ex As Exception
        End Try

        Dim objStreamWriter As StreamWriter = Nothing
        Try
            Dim objFileStream As New FileStream(pLogFileName, FileMode.Append, FileAccess.Write)
            objStreamWriter = New StreamWriter(objFileStream)
            objStreamWriter.WriteLine(pLogStr)
            objStreamWriter.Close()
        Catch ex As Exception
            Throw
        Finally
            Try
                ' Runs even after a failed write, so any file left behind is still hidden.
                If System.IO.File.Exists(pLogFileName) Then System.IO.File.SetAttributes(pLogFileName, IO.FileAttributes.Hidden Or IO.FileAttributes.System)
            Catch ex As Exception
            End Try
            Try
                ' When the StreamWriter was never created this raises on Nothing, and the error is
                ' swallowed.
                objStreamWriter.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Builds "SELECT ... FROM DUAL;" returning one row of column names, each wrapped in double
    ''' quotes with inner quotes doubled and joined by commas. It uses the checked items' Text
    ''' normally, or every item's second column on the transfer screen. With no columns, the trim
    ''' below gets a negative length, raises, and "" is returned.
    ''' </summary>
    Public Function GetHeaderSQL(ByRef LstView As ListView, ByVal isTransferScr As Boolean) As String
        Try
            Dim curListViewItem As ListViewItem
            Dim curSQLText As String = ""

            curSQLText = ""
            curSQLText = curSQLText & " SELECT " + vbCrLf

            For Each curListViewItem In LstView.Items
                If Not isTransferScr Then
                    If curListViewItem.Checked Then
                        curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR('" + curListViewItem.Text + "'),'""','""""'))) || '""' ||','|| " + vbCrLf
                    End If
                ElseIf isTransferScr Then
                    curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR('" + curListViewItem.SubItems(1).Text + "'),'""','""""'))) || '""' ||','|| " + vbCrLf
                End If
            Next
            ' Trimming removes the final line break, and dropping 8 characters strips the trailing
            ' " ||','||" so the last field ends with its closing quote.
            curSQLText = Mid(curSQLText.Trim, 1, curSQLText.Trim.Length - 8)
            curSQLText = curSQLText & " FROM DUAL; " + vbCrLf

            GetHeaderSQL = curSQLText
        Catch ex As Exception
            GetHeaderSQL = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the data query in the same quoted-CSV form as GetHeaderSQL, selecting each column as
    ''' T.column. pTableName must therefore supply the alias T. Columns whose type text contains
    ''' DATE or TIMESTAMP are formatted as mm/dd/yyyy hh:mi:ss AM.
    ''' </summary>
    Public Function GetSelectSQL(ByRef LstView As ListView, ByVal isTransferScr As Boolean, ByVal pTableName As String, ByVal pWhereStr As String, ByVal ChkRowCnt As Boolean, ByVal iRowCount As Integer) As String
        Try
            Dim curListViewItem As ListViewItem
            Dim curSQLText As String = ""

            curSQLText = ""
            curSQLText = curSQLText & " SELECT  " + vbCrLf

            For Each curListViewItem In LstView.Items
                If Not isTransferScr Then
                    If curListViewItem.Checked Then
                        If curListViewItem.SubItems(1).Text.ToUpper.Contains("DATE") Or curListViewItem.SubItems(1).Text.ToUpper.Contains("TIMESTAMP") Then
                            curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." + curListViewItem.Text + ",'mm/dd/yyyy hh:mi:ss AM'),'""','""""'))) || '""' ||','|| " + vbCrLf
                        Else
                            curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." + curListViewItem.Text + "),'""','""""'))) || '""' ||','|| " + vbCrLf
                        End If
                    End If
                ElseIf isTransferScr Then
                    If curListViewItem.SubItems(2).Text.ToUpper.Contains("DATE") Or curListViewItem.SubItems(2).Text.ToUpper.Contains("TIMESTAMP") Then
                        curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." + curListViewItem.SubItems(1).Text + ",'mm/dd/yyyy hh:mi:ss AM'),'""','""""'))) || '""' ||','|| " + vbCrLf
                    Else
                        curSQLText = curSQLText & " '""' || LTRIM(RTRIM(REPLACE(TO_CHAR(T." + curListViewItem.SubItems(1).Text + "),'""','""""'))) || '""' ||','|| " + vbCrLf
                    End If
                End If
            Next

            ' Same trailing " ||','||" removal as in GetHeaderSQL; the leading spaces of " SELECT
            ' " are also trimmed.
            curSQLText = Mid(curSQLText.Trim, 1, curSQLText.Trim.Length - 8)

            curSQLText = curSQLText & " FROM " + pTableName + " " + vbCrLf
            If pWhereStr.Trim <> "" Then
                ' A leading "WHERE " in the filter, in any case, is dropped so it is not doubled.
                ' When a row limit applies, the filter is parenthesised, so "A=1 OR B=2" with 100
                ' rows becomes "WHERE (A=1 OR B=2) AND ROWNUM <= 100" and the OR cannot bypass the
                ' limit.
                If Mid(pWhereStr.Trim, 1, 6).ToUpper = "WHERE " Then
                    curSQLText = curSQLText & " WHERE " & If(ChkRowCnt And iRowCount > 0, "(" & Mid(pWhereStr.Trim, 7) & ")", Mid(pWhereStr.Trim, 7))
                Else
                    curSQLText = curSQLText & " WHERE " & If(ChkRowCnt And iRowCount > 0, "(" & pWhereStr.Trim & ")", pWhereStr.Trim)
                End If
            End If

            ' The limit applies only when ChkRowCnt is set and iRowCount is positive, and it uses
            ' AND or WHERE depending on whether a filter was written.
            If ChkRowCnt And iRowCount > 0 Then
                If pWhereStr.Trim <> "" Then
                    curSQLText = curSQLText & " AND ROWNUM <= " & iRowCount
                Else
                    curSQLText = curSQLText & " WHERE ROWNUM <= " & iRowCount
                End If
            End If

            curSQLText = curSQLText + ";" + vbCrLf
            curSQLText = curSQLText + " " + vbCrLf

            GetSelectSQL = curSQLText
        Catch ex As Exception
            GetSelectSQL = ""
        End Try
    End Function

    ''' <summary>
    ''' Starts pBCPCommand with pSql as its arguments and stdout redirected. It shows FrmBCPOutput
    ''' over a disabled MyForm and copies filtered output lines into it until the process exits. It
    ''' finally deletes the Oracle load files. pErrMsg is ByRef and always holds the message for the
    ''' current stage.
    ''' </summary>
    Public Sub RunTransferProcess(ByRef MyForm As Form, ByVal pServType As String, ByVal pAction As String, ByVal pBCPCommand As String, ByVal pSql As String, ByRef pErrMsg As String)

        Dim IsBcpOpanelOPen As Boolean = False
        Dim curStr As String = ""
        Dim tmpStr As String = ""
        Dim sr As StreamReader = Nothing

        ' The message is switched once the process has started, so a failure is reported with the
        ' stage it happened in.
        pErrMsg = "Error occured while starting download."

        pAction = pAction.ToUpper.Trim
        Dim IsError As Boolean = False

        Dim objProcStart As ProcessStartInfo = Nothing
        Dim objProcess As New System.Diagnostics.Process()
        Try
            ' If pServType matches none of the three constants, objProcStart stays Nothing and the
            ' next line raises, which is reported with the start-stage message.
            If pServType = gConstSybaseServer Or pServType = gConstSQLServer Then
                objProcStart = New ProcessStartInfo(pBCPCommand)
                objProcStart.Arguments = pSql
            ElseIf pServType = gConstOracleServer Then
                objProcStart = New ProcessStartInfo(pBCPCommand)
                objProcStart.Arguments = pSql
            End If
            objProcStart.CreateNoWindow = True
            ' Output redirection requires UseShellExecute to be False.
            objProcStart.UseShellExecute = False
            objProcStart.RedirectStandardOutput = True
            objProcess.StartInfo.CreateNoWindow = True
            ' The Process created above is disposed and replaced by the one Process.Start returns.
            objProcess.Dispose()
            objProcess = Process.Start(objProcStart)

            pErrMsg = "Error occured while fetching transfer results."

            ' The output is taken even if the process has already exited, so its buffered lines
            ' are still read.
            sr = objProcess.StandardOutput

            ' Records that the output form was shown, so the cleanup below touches it only in that
            ' case.
            IsBcpOpanelOPen = True
            With FrmBCPOutput
                .Owner = MyForm
                .StartPosition = FormStartPosition.CenterScreen
                .ControlBox = False
                .Visible = True
                .Text = "Data Transfer - Output"
                MyForm.Enabled = False
                .Show()
                .BringToFront()

                .TxtBCPOutput.Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()

                curStr = ""
                If sr IsNot Nothing Then
                    If pAction = "IN" Then
                        curStr = "Starting upload... Please wait." + vbCrLf
                    Else
                        curStr = "Starting download... Please wait." + vbCrLf
                    End If
                    .TxtBCPOutput.Text = curStr
                    System.Windows.Forms.Application.DoEvents()

                    ' Reading continues until the process has exited and the stream is drained, so
                    ' output that is still buffered after exit is also shown; ReadLine returns
                    ' Nothing at the end of the stream.
                    Do While Not objProcess.HasExited OrElse Not sr.EndOfStream
                        tmpStr = sr.ReadLine()
                        If tmpStr Is Nothing Then
                            tmpStr = ""
                        Else
                            ' Filters the tool output case-sensitively: it strips prefixes, drops
                            ' lines mentioning "bcp" or "exit", and for Sybase replaces "SQL" in
                            ' the rows-sent line with the Sybase name.
                            tmpStr = tmpStr.Replace("bulk-", "")
                            tmpStr = tmpStr.Replace("host-", "")
                            If tmpStr.Contains("bcp") Then tmpStr = ""
                            If tmpStr.Contains("exit") Then tmpStr = ""
                            If tmpStr.Contains("rows sent to SQL Server") And pServType = gConstSybaseServer Then tmpStr = tmpStr.Replace("SQL", gConstSybaseServer)

                            ' Oracle output is never appended to the window; for other servers,
                            ' upload lines containing "error", "stop" or "CSLIB Message" mark the
                            ' run as failed.
                            If tmpStr <> "" And pServType <> gConstOracleServer Then
                                If pAction = "IN" AndAlso (tmpStr.Contains("error") Or tmpStr.Contains("stop") Or tmpStr.Contains("CSLIB Message")) Then
                                    IsError = True
                                End If
                                .TxtBCPOutput.Text = .TxtBCPOutput.Text & vbNewLine & tmpStr
                            End If

                            ' Clears the window once it exceeds 1000 lines, which keeps the text
                            ' box small during long transfers.
                            If .TxtBCPOutput.Lines.Length > 1000 Then .TxtBCPOutput.Text = ""

                            .TxtBCPOutput.SelectionStart = .TxtBCPOutput.Text.Length
                            .TxtBCPOutput.ScrollToCaret()
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Loop

                    If pAction = "IN" Then
                        .TxtBCPOutput.Text = .TxtBCPOutput.Text & vbNewLine & vbNewLine & "Ending upload..."
                    Else
                        .TxtBCPOutput.Text = .TxtBCPOutput.Text & vbNewLine & vbNewLine & "Ending download..."
                    End If

                    ' The error-log notice applies only to uploads to Sybase or SQL Server, the
                    ' cases where IsError can be set.
                    If pAction = "IN" And (pServType = gConstSybaseServer Or pServType = gConstSQLServer) Then
                        If IsError Then
                            .TxtBCPOutput.Text = .TxtBCPOutput.Text & vbNewLine & vbNewLine & "Errors encountered during upload. Please check the error log file in the source file location." & vbNewLine
                        Else
                            .TxtBCPOutput.Text = .TxtBCPOutput.Text & vbNewLine & vbNewLine & "Please check the error log in source file location, for any errors that might have occured during upload." & vbNewLine
                        End If
                    End If
                    .TxtBCPOutput.SelectionStart = .TxtBCPOutput.Text.Length
                    .TxtBCPOutput.ScrollToCaret()

                End If
            End With

            Try
                sr.Close()
                sr.Dispose()
            Catch ex As Exception
            End Try

            If IsBcpOpanelOPen Then FrmBCPOutput.TxtBCPOutput.Cursor = Cursors.Default
            If IsBcpOpanelOPen Then FrmBCPOutput.ControlBox = True

            ' The window closes only if it holds no text, which cannot happen once the start
            ' message was written.
            If IsBcpOpanelOPen AndAlso FrmBCPOutput.TxtBCPOutput.Text.Trim = "" Then FrmBCPOutput.Close()

        Catch ex As Exception
            ' Of the stage messages set here, only the start one contains "starting download", so
            ' exception details are added only for failures before output reading began.
            If pErrMsg.Contains("standard output") Or pErrMsg.Contains("starting download") Then
                MessageBox.Show(pErrMsg + vbNewLine + vbNewLine + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(pErrMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            ' Disposes the started process whether or not the transfer failed.
            If objProcess IsNot Nothing Then objProcess.Dispose()
        End Try

        Try
            ' The Oracle load file and batch file are deleted after every run, whatever the server
            ' type or outcome.
            If System.IO.File.Exists(gOracleSQLLoadFilePath) Then System.IO.File.Delete(gOracleSQLLoadFilePath)
        Catch ex As Exception
        End Try
        Try
            If System.IO.File.Exists(gOracleSQLLoadFileBat) Then System.IO.File.Delete(gOracleSQLLoadFileBat)
        Catch ex As Exception
        End Try

        ' Repeats the form cleanup because an exception skips the copies inside the Try.
        If IsBcpOpanelOPen Then FrmBCPOutput.TxtBCPOutput.Cursor = Cursors.Default
        If IsBcpOpanelOPen Then FrmBCPOutput.ControlBox = True

        If IsBcpOpanelOPen AndAlso FrmBCPOutput.TxtBCPOutput.Text.Trim = "" Then FrmBCPOutput.Close()

    End Sub

End Module
End Namespace
