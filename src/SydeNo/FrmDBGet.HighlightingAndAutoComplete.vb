Imports SydeNo.modDBGet_Vars
Imports SydeNo.modDBGet_SubMain
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Types
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''All Generic related SubMain
    Private Const LB_FINDSTRINGEXACT As Integer = &H1A2

    ''' <summary>
    ''' Win32 SendMessage bound to its ANSI entry point, with lParam marshalled as a string so that
    ''' search text can be sent to a window such as a list box.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, _
    ByVal wMsg As Integer, ByVal wParam As Integer, _
    ByVal lParam As String) As Integer



    ''Created to store the Last Connected DB Type - For Handling Specific Database Procedures

    Private Function GetHighlightSectionsNextCharType(ByVal pRTxtOrigCurLine As String, ByVal pRTXTNextCharType As Byte) As Byte
        ' Any runtime error jumps to the label at the end, where the function returns the Byte
        ' default of 0, the plain-text state.
        On Error GoTo ErrorHandler
        mRTxtStartCharPos = 0
        mRTXTLength = pRTxtOrigCurLine.Length
        mRTxtCurLineLowPos = mRTXTLength
        If pRTXTNextCharType = 2 Then
            mRTxtCurLineSQPos = -1
        ElseIf pRTXTNextCharType = 3 Then
            mRTxtCurLineDQPos = -1
        ElseIf pRTXTNextCharType = 4 Then
            mRTxtCurLineMCsPos = 0
        End If
        ' Example: "a 'b" entered in state 0 finds the quote at 2, jumps there and searches for a
        ' closing quote from 3. None is found, so the start moves to 5, the loop ends and 2 is
        ' returned, marking the next text as still inside a string.
        Do While mRTxtStartCharPos < mRTXTLength
            If pRTXTNextCharType = 0 Then
                mRTxtCurLineLCPos = pRTxtOrigCurLine.IndexOf("--", mRTxtStartCharPos)
                mRTxtCurLineSQPos = pRTxtOrigCurLine.IndexOf("'", mRTxtStartCharPos)
                mRTxtCurLineDQPos = pRTxtOrigCurLine.IndexOf("""", mRTxtStartCharPos)
                mRTxtCurLineMCsPos = pRTxtOrigCurLine.IndexOf("/*", mRTxtStartCharPos)

                ' The earliest marker wins. The "--" test needs no comparison because any index it
                ' finds is below the length. Each later marker replaces it only if it lies
                ' strictly before the current lowest.
                mRTxtCurLineLowPos = mRTXTLength
                If mRTxtCurLineLCPos > -1 Then
                    mRTxtCurLineLowPos = mRTxtCurLineLCPos
                    pRTXTNextCharType = 1
                End If
                If mRTxtCurLineSQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineSQPos Then
                    mRTxtCurLineLowPos = mRTxtCurLineSQPos
                    pRTXTNextCharType = 2
                End If
                If mRTxtCurLineDQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineDQPos Then
                    mRTxtCurLineLowPos = mRTxtCurLineDQPos
                    pRTXTNextCharType = 3
                End If
                If mRTxtCurLineMCsPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineMCsPos Then
                    mRTxtCurLineLowPos = mRTxtCurLineMCsPos
                    pRTXTNextCharType = 4
                End If
            End If

            ' Plain text before the marker needs no processing here, so the scan jumps straight to
            ' the marker.
            If mRTxtStartCharPos < mRTxtCurLineLowPos Then
                mRTxtStartCharPos = mRTxtCurLineLowPos
            End If

            If pRTXTNextCharType = 1 Then
                ' A line comment always ends at the next line feed, or at the end of the text, and
                ' the state returns to 0, so state 1 is never returned.
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf(vbLf, mRTxtCurLineLCPos + 1)
                If mRTxtCurLineLowPos = -1 Then mRTxtCurLineLowPos = mRTXTLength
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1
                pRTXTNextCharType = 0

            ElseIf pRTXTNextCharType = 4 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("*/", mRTxtCurLineMCsPos)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    pRTXTNextCharType = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 2

            ElseIf pRTXTNextCharType = 2 Then
                ' A doubled quote such as '' closes the string and reopens it at the next
                ' character, so the whole literal stays in quote sections.
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("'", mRTxtCurLineSQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    pRTXTNextCharType = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1

            ElseIf pRTXTNextCharType = 3 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("""", mRTxtCurLineDQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    pRTXTNextCharType = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1

            End If
        Loop
        Return pRTXTNextCharType
ErrorHandler:
    End Function

    ''' <summary>
    ''' Colours a slice of pRTxt. pRTXTLine is the slice text, pRTXTStartCharPos is its character
    ''' offset in the control and pRTXTLength is its length. Marker positions stay relative to the
    ''' slice, while mRTxtStartCharPos is absolute. The state open at the end is left in
    ''' mRTXTNextCharType instead of being returned.
    ''' </summary>
    Private Sub HighlightSections(ByRef pRTxt As MyRichTextBox, ByVal pRTXTLine As String, ByVal pRTXTStartCharPos As Integer, ByVal pRTXTLength As Integer, ByVal pRTXTNextCharType As Byte)
        With pRTxt
            mRTXTNextCharType = pRTXTNextCharType

            If mRTXTNextCharType = 2 Then
                mRTxtCurLineSQPos = -1
            ElseIf mRTXTNextCharType = 3 Then
                mRTxtCurLineDQPos = -1
            ElseIf mRTXTNextCharType = 4 Then
                mRTxtCurLineMCsPos = 0
            End If

            mRTxtCurLineLowPos = pRTXTStartCharPos
            mRTxtStartCharPos = pRTXTStartCharPos
            mRTXTLength = pRTXTLength
            mRTxtOrigCurLine = pRTXTLine

            ' The loop bound is absolute, which is the slice offset plus its length.
            Do While mRTxtStartCharPos < pRTXTStartCharPos + mRTXTLength
                If mRTXTNextCharType = 0 Then
                    ' Searches run on the slice text, so the absolute start is converted back to a
                    ' slice index.
                    mRTxtCurLineLCPos = mRTxtOrigCurLine.IndexOf("--", mRTxtStartCharPos - pRTXTStartCharPos)
                    mRTxtCurLineSQPos = mRTxtOrigCurLine.IndexOf("'", mRTxtStartCharPos - pRTXTStartCharPos)
                    mRTxtCurLineDQPos = mRTxtOrigCurLine.IndexOf("""", mRTxtStartCharPos - pRTXTStartCharPos)
                    mRTxtCurLineMCsPos = mRTxtOrigCurLine.IndexOf("/*", mRTxtStartCharPos - pRTXTStartCharPos)

                    ' Defaults to the slice length, so a slice with no marker is keyword-coloured
                    ' to its end.
                    mRTxtCurLineLowPos = mRTXTLength
                    If mRTxtCurLineLCPos > -1 Then
                        mRTxtCurLineLowPos = mRTxtCurLineLCPos
                        mRTXTNextCharType = 1
                    End If
                    If mRTxtCurLineSQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineSQPos Then
                        mRTxtCurLineLowPos = mRTxtCurLineSQPos
                        mRTXTNextCharType = 2
                    End If
                    If mRTxtCurLineDQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineDQPos Then
                        mRTxtCurLineLowPos = mRTxtCurLineDQPos
                        mRTXTNextCharType = 3
                    End If
                    If mRTxtCurLineMCsPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineMCsPos Then
                        mRTxtCurLineLowPos = mRTxtCurLineMCsPos
                        mRTXTNextCharType = 4
                    End If
                End If

                If mRTxtStartCharPos - pRTXTStartCharPos < mRTxtCurLineLowPos Then
                    ' Mid is 1-based, hence the +1. Example: "select 'x' -- c" at offset 100 with
                    ' state 0. The quote at 7 is the earliest marker, so Mid(line, 1, 7) gives
                    ' "select " for keyword matching and the start moves to 107. The quote section
                    ' then covers 107 to 109, and the comment search from slice index 10 yields
                    ' the slice " " before the "--" at 11.
                    mRTxtCurLine = Mid(mRTxtOrigCurLine, mRTxtStartCharPos - pRTXTStartCharPos + 1, mRTxtCurLineLowPos - mRTxtStartCharPos + pRTXTStartCharPos)
                    ' Only plain text reaches the keyword regex, so words inside strings and
                    ' comments keep their section colour.
                    RegExMatchCol = RegExMainKeywords.Matches(mRTxtCurLine)
                    For Each RegExMatchItem In RegExMatchCol
                        ' The keyword list box is asked for an exact, case-insensitive match. Only
                        ' words the list answers for are coloured. (The user32 messages that did
                        ' this and the colouring below do nothing under Mono.)
                        If LstKeywords.FindStringExact(RegExMatchItem.ToString) > 0 Then
                            ' Match indexes are relative to the slice, and mRTxtStartCharPos is
                            ' already absolute, so their sum is the control position.
                            .Select(mRTxtStartCharPos + RegExMatchItem.Index, RegExMatchItem.Length)
                            .SelectionColor = gAppSchemeKeywordsColor
                        End If
                    Next
                    ' Moves the absolute start to the marker, ready for the section branch below.
                    mRTxtStartCharPos = pRTXTStartCharPos + mRTxtCurLineLowPos
                End If

                If mRTXTNextCharType = 1 Then
                    mRTxtCurLineLowPos = mRTxtOrigCurLine.IndexOf(vbLf, mRTxtCurLineLCPos + 1)
                    If mRTxtCurLineLowPos = -1 Then mRTxtCurLineLowPos = mRTXTLength

                    ' The length counts the comment through its line feed. Continuing the example,
                    ' the comment at 11 with no line feed gives Select(111, 15 + 1 - 11 = 5), and
                    ' the start moves to 116, past the slice end of 115.
                    .Select(pRTXTStartCharPos + mRTxtCurLineLCPos, mRTxtCurLineLowPos + 1 - mRTxtCurLineLCPos)
                    .SelectionColor = gAppSchemeSingleLineColor
                    mRTxtStartCharPos = pRTXTStartCharPos + mRTxtCurLineLowPos + 1
                    mRTXTNextCharType = 0

                ElseIf mRTXTNextCharType = 4 Then
                    mRTxtCurLineLowPos = mRTxtOrigCurLine.IndexOf("*/", mRTxtCurLineMCsPos)
                    If mRTxtCurLineLowPos = -1 Then
                        mRTxtCurLineLowPos = mRTXTLength
                    Else
                        mRTXTNextCharType = 0
                    End If
                    .Select(pRTXTStartCharPos + mRTxtCurLineMCsPos, mRTxtCurLineLowPos + 2 - mRTxtCurLineMCsPos)
                    .SelectionColor = gAppSchemeMultiLineColor
                    mRTxtStartCharPos = pRTXTStartCharPos + mRTxtCurLineLowPos + 2

                ElseIf mRTXTNextCharType = 2 Then
                    mRTxtCurLineLowPos = mRTxtOrigCurLine.IndexOf("'", mRTxtCurLineSQPos + 1)
                    If mRTxtCurLineLowPos = -1 Then
                        mRTxtCurLineLowPos = mRTXTLength
                    Else
                        mRTXTNextCharType = 0
                    End If
                    ' The +1 includes the closing quote. In the example, the quotes at 7 and 9
                    ' give Select(107, 3) for 'x'.
                    .Select(pRTXTStartCharPos + mRTxtCurLineSQPos, mRTxtCurLineLowPos + 1 - mRTxtCurLineSQPos)
                    .SelectionColor = gAppSchemeSingleQuoteColor
                    mRTxtStartCharPos = pRTXTStartCharPos + mRTxtCurLineLowPos + 1

                ElseIf mRTXTNextCharType = 3 Then
                    mRTxtCurLineLowPos = mRTxtOrigCurLine.IndexOf("""", mRTxtCurLineDQPos + 1)
                    If mRTxtCurLineLowPos = -1 Then
                        mRTxtCurLineLowPos = mRTXTLength
                    Else
                        mRTXTNextCharType = 0
                    End If
                    .Select(pRTXTStartCharPos + mRTxtCurLineDQPos, mRTxtCurLineLowPos + 1 - mRTxtCurLineDQPos)
                    .SelectionColor = gAppSchemeDoubleQuoteColor
                    mRTxtStartCharPos = pRTXTStartCharPos + mRTxtCurLineLowPos + 1

                End If
            Loop

            ' Clears the slice text held in the shared field once the scan is finished.
            mRTxtOrigCurLine = ""
        End With
    End Sub

    ''' <summary>
    ''' Recolours only the line holding the caret. The whole line goes black, then from "--" onward
    ''' goes green, then matching keywords before the comment go blue. The caret position is saved
    ''' and put back afterwards.
    ''' </summary>
    Private Sub HighlightKeywordsInCurLine(ByRef pRTxt As MyRichTextBox)

        With pRTxt

            Try
                ' A caret with no line, such as in an empty box, throws here, and the method
                ' returns before changing anything.
                mRTxtCurLine = .Lines(.GetLineFromCharIndex_RTxT(.SelectionStart)).ToString
            Catch ex As Exception
                Exit Sub
            End Try
            mRTxtCurSelStart = .SelectionStart
            Try
                mRTxtStartCharPos = .GetFirstCharIndexFromLine_RTxt(mRTxtCurSelStart)
                ' The control is disabled while the selection is moved around for colouring. The
                ' Finally block re-enables it on every path.
                .Enabled = False
                .Select(mRTxtStartCharPos, mRTxtCurLine.Length)
                .SelectionColor = Color.Black

                ' InStr is 1-based and returns 0 when absent, so the -1 below converts the result
                ' to a 0-based offset.
                mRTxtCurLineLCPos = InStr(mRTxtCurLine, "--")
                If mRTxtCurLineLCPos > 0 Then
                    .Select(mRTxtStartCharPos + mRTxtCurLineLCPos - 1, mRTxtCurLine.Length)
                    .SelectionColor = Color.Green
                    ' Cuts the text at the comment so that keywords inside it stay green. The cut
                    ' keeps the first "-".
                    mRTxtCurLine = Mid(mRTxtCurLine, 1, mRTxtCurLineLCPos)
                End If

                RegExMatchCol = RegExMainKeywords.Matches(mRTxtCurLine)
                For Each RegExMatchItem In RegExMatchCol
                    ' Here any list index counts as a match, including 0.
                    If LstKeywords.FindStringExact(RegExMatchItem.ToString) <> ListBox.NoMatches Then
                        .Select(mRTxtStartCharPos + RegExMatchItem.Index, RegExMatchItem.Length)
                        .SelectionColor = Color.Blue
                    End If
                Next
            Catch ex As Exception
            Finally
                .Enabled = True
                ' Puts the caret back with no selection and resets the typing colour to black, so
                ' new input is not coloured as a keyword or comment.
                .SelectionStart = mRTxtCurSelStart
                .SelectionLength = 0
                .SelectionColor = Color.Black
                .Focus()
            End Try
        End With
    End Sub

    Private Sub MyTabDisplayNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '**************
        ' #283 - On clicking of anywhere on the SQL Tab, focus need to be given for the SQL RichTextBox 
        ' in that tab. For eg. after Connection Creation,for Using Toolbar and Menubar, click function 
        ' need to be called.
        '***********      
        Try
            ' With the new-tab feature on, the last SQL tab acts as the "new tab" button, so
            ' clicking it moves no focus.
            If gShowNewSQLTab = True And TabDisplayNew.SelectedIndex = TabDisplayNew.TabCount - 1 Then
                Exit Try
            End If

            ' Errors, such as no editor in the active tab, are swallowed, leaving focus unchanged.
            GetActiveControl("RICH", -1).Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TabDispRes_SizeChanged(ByVal sender As MyTabDisplay)
        ' Reacts only when the number of tab-header rows changes. Caching the count avoids redoing
        ' the layout on every size event.
        If mTabDisplayRowCount <> sender.RowCount Then
            mTabDisplayRowCount = sender.RowCount
            ' The three constants add up to 3 pixels beyond the splitter's second panel. The
            ' SCMain_SplitterMoved handler is then re-run so the rest of the layout follows.
            TabDisplayNew.Height = SCMain.Panel2.Height + 6 - 7 + 4
            SCMain_SplitterMoved(Nothing, Nothing)
        End If
    End Sub

    Private Sub TabDispRes_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pTabDispRes As MyTabDisplay
        pTabDispRes = CType(sender, MyTabDisplay)
        ' The name is compared upper-cased and trimmed, so any casing of "TabDisplayNew" counts as
        ' the SQL tab strip.
        If pTabDispRes.Name.Trim.ToUpper = "TABDISPLAYNEW" Then
            gNewSQLTabSelected = False
            ' Records the selected SQL tab and the selected result tab of the active editor.
            ' MouseClick checks these to tell whether the clicked tab was already selected.
            gCurSelectedSQLTabIndex = pTabDispRes.SelectedIndex
            Dim RsltTabWindow As MyTabDisplay
            RsltTabWindow = CType(GetActiveControl("RESTAB", -1), MyTabDisplay)
            If RsltTabWindow IsNot Nothing Then gCurSelectedResTabIndex = RsltTabWindow.SelectedIndex
        Else
            gCurSelectedResTabIndex = pTabDispRes.SelectedIndex
        End If
    End Sub

    Private Sub TabDispRes_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pRect As Rectangle
        Dim TmpRect As Rectangle
        Dim Mpoint As Point
        Dim TabDispRes As MyTabDisplay


        ' Clicks are ignored while a file loads, a query runs or undo/redo is applied.
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo Then Exit Sub

        TabDispRes = CType(sender, MyTabDisplay)

        ' A blank-titled tab marks the new-tab placeholder. A new SQL window is added only when
        ' the flag is set. The tab before the last is then selected, so the placeholder never
        ' stays selected.
        If gShowNewSQLTab = True And (TabDispRes.SelectedTab.Text.Trim = "" Or gNewSQLTabSelected = True) Then
            If gNewSQLTabSelected = True Then AddSQLWindow("", "", False, False)
            gNewSQLTabSelected = False
            If TabDispRes.TabCount >= 2 Then
                TabDispRes.SelectTab(TabDispRes.TabCount - 2)
            Else
                TabDispRes.SelectTab(TabDispRes.TabCount - 1)
            End If
            Exit Sub
        End If

        ' The recorded indexes come from the previous MouseUp, because WinForms raises MouseClick
        ' before MouseUp. The close glyph therefore works only on a tab that was already selected,
        ' and clicking an unselected tab just selects it.
        If (TabDispRes.SelectedIndex = gCurSelectedSQLTabIndex And TabDispRes.Name.ToUpper.Trim = "TABDISPLAYNEW") Or _
            (TabDispRes.SelectedIndex = gCurSelectedResTabIndex And TabDispRes.Name.ToUpper.Trim <> "TABDISPLAYNEW") Then

            TmpRect = TabDispRes.GetTabRect(TabDispRes.SelectedIndex)
            ' The close glyph is a 15-pixel square, 19 pixels in from the tab's right edge and 2
            ' pixels down. For a tab at left 100, width 120 and top 0, it spans x 201 to 216 and y
            ' 2 to 17.
            pRect = New Rectangle(TmpRect.Left + TmpRect.Width - 19, TmpRect.Top + 2, 15, 15)
            Mpoint = New Point(e.X, e.Y)
            If pRect.Contains(Mpoint) Then
                ' The last remaining tab in a strip is never closed.
                If TabDispRes.TabPages.Count <> 1 Then
                    If TabDispRes.Name = "TabDisplayNew" Then
                        CloseSQLTab()
                    Else
                        CloseResultsTab(False)
                    End If
                End If
            End If
        End If

        ' Clears the hover state and cursor set while the mouse was over the close glyph.
        sender.IsMouseOnRect = False
        CType(sender, MyTabDisplay).Cursor = Cursors.Default

    End Sub

    Private Sub Split_Panel1_Paint(sender As Object, e As PaintEventArgs)
        ' Line numbers are drawn with the panel's Graphics by the active editor, and only while
        ' they are switched on.
        If gCurrentActiveRTxt IsNot Nothing AndAlso gShowLineNumbers = True Then
            gCurrentActiveRTxt.RePaintLineNumbers(e.Graphics)
        End If
    End Sub

    Private Sub RepaintTabs()
        TabDisplayNew.Refresh()
    End Sub
    Private Sub RTxtSourceNew_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If gSQLFileLoading = True Or gSQLExecuting = True Then Exit Sub
        ' The line and column display is updated before any shortcut runs.
        SetLineCol(sender, -1)
        If e.Control = True And e.KeyCode = Keys.N Then
            AddSQLWindow("", "", False, False)
        End If
        If e.Control = True And e.KeyCode = Keys.W Then
            CloseSQLTab()
        End If
        If e.Control = True And e.KeyCode = Keys.F Then
            ShowFind(False)
        End If
        If e.Control = True And e.KeyCode = Keys.G Then
            GoToLineNumber(False)
        End If


    End Sub

    ''' <summary>
    ''' Fills gGenerateInsertTBL with the qualified table name and gGenerateInsertColumns with one
    ''' column per row read from the connection of the selected tree node. Any failure leaves the
    ''' name empty and the array holding only its empty slot 0.
    ''' </summary>
    Public Sub LoadListColumnsForGenerate(ByVal pTable As String)
        Dim TmpOwner As String = ""
        Try
            Dim pCurOwner As String
            Dim pCurSchema As String
            GetConnection(TVObjects.SelectedNode, "")
            gGenerateInsertTBL = ""

            ' Exit Sub inside Try still runs the Finally block, so the cursor is restored.
            If mCon Is Nothing Then Exit Sub
            Cursor = Cursors.AppStarting

            If mLastSelServerType = "Oracle" Or mLastSelServerType = "IBM DB2" Then
                If pTable.Contains(".") = True Then
                    pCurOwner = ""
                    ' The name is split at the first dot into owner and table. Both are
                    ' upper-cased for the query, while gGenerateInsertTBL keeps the original case.
                    pCurOwner = Mid(pTable, 1, InStr(pTable, ".") - 1)
                    pTable = Mid(pTable, InStr(pTable, ".") + 1)
                    sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS_GENERATE", "", pTable.ToUpper.Trim, "", pCurOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")
                    gGenerateInsertTBL = pCurOwner & "." & pTable
                Else
                    sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS_GENERATE", "", pTable.ToUpper.Trim, "", "", "", gOraObjAccess, 0, 0, "", "", "")
                    gGenerateInsertTBL = pTable
                End If
            ElseIf mLastSelServerType = "Sybase" Or mLastSelServerType = "SQLServer" Then
                Dim pCurTableWithSchema As String
                pCurTableWithSchema = pTable
                pCurSchema = ""
                If pTable.Contains(".") = True Then
                    ' Handles three forms. "db..tbl" gives database db with no schema.
                    ' "db.sch.tbl" gives all three parts. "x.tbl" treats x as the schema, not the
                    ' database.
                    TmpOwner = Mid(pCurTableWithSchema, 1, InStr(pCurTableWithSchema, ".") - 1)
                    pCurTableWithSchema = Mid(pCurTableWithSchema, InStr(pCurTableWithSchema, ".") + 1)
                    If Mid(pCurTableWithSchema, 1, 1) = "." Then
                        pCurTableWithSchema = Mid(pCurTableWithSchema, 2)
                        pCurSchema = ""
                        pTable = pCurTableWithSchema
                    ElseIf pCurTableWithSchema.Contains(".") = True Then
                        pCurSchema = Mid(pCurTableWithSchema, 1, InStr(pCurTableWithSchema, ".") - 1)
                        pCurTableWithSchema = Mid(pCurTableWithSchema, InStr(pCurTableWithSchema, ".") + 1)
                        pTable = pCurTableWithSchema
                    Else
                        pCurSchema = TmpOwner
                        TmpOwner = ""
                        pTable = pCurTableWithSchema
                    End If

                End If

                ' When no database came from the name, the one chosen in CmbDatabaseRef is used
                ' unless the placeholder is shown. A missing schema becomes "dbo".
                If CmbDatabaseRef.Text <> "[No Schema Selected]" And TmpOwner = "" Then TmpOwner = CmbDatabaseRef.Text
                If pCurSchema = "" Then pCurSchema = "dbo"

                sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS_GENERATE", TmpOwner.Trim, pTable.Trim, "", pCurSchema.Trim, "", "", 0, 0, "", "", "")
                gGenerateInsertTBL = ""
                ' Builds the dotted name from whatever parts are set. For example, "Sales..Orders"
                ' gives "Sales.dbo.Orders", and "Emp" with no database chosen gives "dbo.Emp".
                If TmpOwner <> "" Then gGenerateInsertTBL = TmpOwner
                If pCurSchema <> "" Then
                    If gGenerateInsertTBL <> "" Then
                        gGenerateInsertTBL = gGenerateInsertTBL & "." & pCurSchema
                    Else
                        gGenerateInsertTBL = pCurSchema
                    End If
                Else
                    If gGenerateInsertTBL <> "" Then gGenerateInsertTBL &= "."
                End If
                If pTable <> "" Then
                    If gGenerateInsertTBL <> "" Then
                        gGenerateInsertTBL = gGenerateInsertTBL & "." & pTable
                    Else
                        gGenerateInsertTBL = pTable
                    End If

                Else
                    gGenerateInsertTBL = ""
                End If
            End If

            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

            ' Slot 0 of the second dimension is left empty. Each row grows the array first, so
            ' columns fill slots 1 to the upper bound, holding the name, data type and nullability
            ' in rows 0, 1 and 2.
            ReDim gGenerateInsertColumns(2, 0)

            Do While mReader.Read

                ReDim Preserve gGenerateInsertColumns(2, gGenerateInsertColumns.GetUpperBound(1) + 1)
                gGenerateInsertColumns(0, gGenerateInsertColumns.GetUpperBound(1)) = mReader("name").ToString
                gGenerateInsertColumns(1, gGenerateInsertColumns.GetUpperBound(1)) = mReader("data_type").ToString
                gGenerateInsertColumns(2, gGenerateInsertColumns.GetUpperBound(1)) = mReader("IsNull").ToString
            Loop
        Catch ex As Exception
            gGenerateInsertTBL = ""
            ReDim gGenerateInsertColumns(2, 0)
        Finally
            CloseDBReader(Nothing)
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies into LstColumns every LstKeywords entry that starts with the trimmed prefix, in list
    ''' order. ListBox.FindString ignores case.
    ''' </summary>
    Private Sub LoadAutoCompleteList(ByVal pKeyStr As String)
        Dim OldOwner As String = ""

        Try
            LstColumns.Items.Clear()
            LstColumns.Sorted = False
            Cursor = Cursors.AppStarting

            Dim StartShowing As Integer
            Dim m As Integer
            Dim mStarted As Boolean

            StartShowing = 0
            m = 0
            mStarted = False
            pKeyStr = pKeyStr.Trim
            Do
                ' FindString searches after index m and wraps to the start of the list. A found
                ' index below the last, or equal to it, means the search has come round again.
                m = LstKeywords.FindString(pKeyStr, m)
                ' Example: with ADD, SELECT, SET and SUM and the prefix "SE", the search finds 1
                ' and then 2, then wraps to 1, which is below 2, so the loop stops with SELECT and
                ' SET added.
                If mStarted = True And m < StartShowing Then
                    Exit Sub
                ElseIf m = StartShowing Then
                    Exit Sub
                End If
                ' No match at all ends the fill. The Finally block still restores the cursor.
                If m = ListBox.NoMatches Then Exit Sub
                LstColumns.Items.Add(LstKeywords.Items(m).ToString)
                StartShowing = m
                mStarted = True

            Loop
        Catch ex As Exception
            ' On any error the partial list is discarded.
            LstColumns.Items.Clear()
        Finally
            CloseDBReader(Nothing)
            Cursor = Cursors.Default
        End Try

    End Sub
End Class
End Namespace
