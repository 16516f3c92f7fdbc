' Drives the right-click menus of the SQL editor and the results grid, and splits script text into
' the statements to run. The menu Opening handlers enable or disable each item from the clipboard
' contents, the selection, the text and the read-only state. The click handlers then act on the
' control returned by GetActiveControl. Every handler returns at once while gSQLFileLoading,
' gSQLExecuting or gDoingUndoRedo is set. Both parsers walk the text with the same form-level scan
' fields (mRTxtStartCharPos, mRTxtCurLineLowPos and the delimiter positions), skipping quotes and
' comments, and cut a batch wherever a separator match is found outside them.
Option Explicit On

Imports System
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Imports System.Data.OracleClient
Imports System.ComponentModel

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The menu is closed rather than left with stale item states while a file load, execution or
    ''' undo/redo is in progress.
    ''' </summary>
    Private Sub SQLConMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SQLConMenu.Opening
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            SQLConMenu.Close()
            Exit Sub
        End If
        ' Exceptions are swallowed, so a failure part way leaves each item in whatever state was
        ' reached, which for the first four is disabled.
        Try
            ' Every item starts disabled and is switched on only by the checks below; Paste is set
            ' in both branches of the clipboard test instead.
            ConMnuCopy.Enabled = False
            ConMnuCut.Enabled = False
            ConMnuSelectAll.Enabled = False
            ConMnuSqlRefresh.Enabled = False
            Dim clipboardData As System.Windows.Forms.DataObject
            clipboardData = System.Windows.Forms.Clipboard.GetDataObject()
            ' under Mono an empty clipboard gives Nothing: it stands for no data, so Paste is off.
            If clipboardData Is Nothing Then clipboardData = New System.Windows.Forms.DataObject
            ' Paste is offered if any of the three text formats is present, because the paste
            ' handler turns whatever it finds into plain text first.
            If clipboardData.GetDataPresent(DataFormats.Rtf) Or _
               clipboardData.GetDataPresent(DataFormats.Text) Or _
               clipboardData.GetDataPresent(DataFormats.Html) Then
                ConMnuPaste.Enabled = True
            Else
                ConMnuPaste.Enabled = False
            End If
            Dim mRTbx As MyRichTextBox = GetActiveControl("RICH", -1)
            If mRTbx.SelectedText <> "" Then
                ConMnuCopy.Enabled = True
                ConMnuCut.Enabled = True
            End If
            If mRTbx.Text <> "" Then
                ConMnuSelectAll.Enabled = True
                ConMnuSqlRefresh.Enabled = True
            End If
            ' Read-only overrides the earlier checks: Copy and Select All stay usable, but nothing
            ' that changes the text is.
            If mRTbx.ReadOnly Then
                ConMnuPaste.Enabled = False
                ConMnuCut.Enabled = False
                ConMnuSqlRefresh.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Grid counterpart of the editor menu, with the same busy-state guard and swallowed
    ''' exceptions.
    ''' </summary>
    Private Sub ResultConMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ResultConMenu.Opening
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            ResultConMenu.Close()
            Exit Sub
        End If
        Try
            MnuConResCopy.Enabled = False
            ConMnuResultsSelectAll.Enabled = False
            Dim mGrid As DataGridView = GetActiveControl("GRID", -1)
            ' Copy needs at least one selected cell and Select All at least one row; a failure in
            ' GetActiveControl leaves both disabled.
            If mGrid.SelectedCells.Count > 0 Then
                MnuConResCopy.Enabled = True
            End If
            If mGrid.Rows.Count > 0 Then
                ConMnuResultsSelectAll.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ConMnuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuSelectAll.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If
        Try
            Dim mRTbx As MyRichTextBox = GetActiveControl("RICH", -1)
            mRTbx.SelectAll()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ConMnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuCopy.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If
        Try
            Dim mRTbx As MyRichTextBox = GetActiveControl("RICH", -1)
            mRTbx.Copy()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The busy-state check sits inside the Try here, which has the same effect as in the other
    ''' handlers.
    ''' </summary>
    Private Sub ConMnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuCut.Click
        Try
            If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
                Exit Sub
            End If
            Dim mRTbx As MyRichTextBox = GetActiveControl("RICH", -1)
            ' The caret position and the full text of the current line are recorded before Cut
            ' runs, so they describe the line as it was before the edit; if that lookup fails the
            ' line text is blanked and the cut still happens.
            Try
                mRTxtCurSelStart = mRTbx.GetFirstCharIndexFromLine_RTxt(mRTbx.SelectionStart)
                mRTxtCurLineKeyPreview = mRTbx.Lines(mRTbx.GetLineFromCharIndex_RTxT(mRTbx.SelectionStart)).ToString
            Catch exG As Exception
                mRTxtCurLineKeyPreview = ""
            End Try
            mRTbx.Cut()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pastes only plain text into the editor, whatever format the clipboard holds.
    ''' </summary>
    Private Sub ConMnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuPaste.Click
        Try
            If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
                Exit Sub
            End If
            Dim mRTbx As MyRichTextBox = GetActiveControl("RICH", -1)
            ' The selection start and the result of GetFirstCharIndexFromLine_RTxt are saved
            ' before anything changes, in gSQLLastSelectionStart and gLastCharCount.
            gSQLLastSelectionStart = mRTbx.SelectionStart
            gLastCharCount = mRTbx.GetFirstCharIndexFromLine_RTxt(mRTbx.SelectionStart)
            ' RTxtExport serves as a scratch box: pasting into it and reading its Text strips RTF
            ' or HTML formatting, leaving the plain characters.
            RTxtExport.Clear()
            RTxtExport.Paste()
            Clipboard_Str = RTxtExport.Text
            ' under Mono the RTF of the editor's own Copy or Cut ends with a paragraph mark the text did not have
            If Clipboard_Str = Windows.Forms.Clipboard.GetText & vbLf Then Clipboard_Str = Windows.Forms.Clipboard.GetText
            ' An empty result means nothing usable was on the clipboard, so the editor is left
            ' untouched.
            If Clipboard_Str = "" Then
                Exit Sub
            End If
            ' The clipboard is overwritten with the plain text, so the editor's own Paste below
            ' inserts it without the source formatting; the clipboard stays plain-text afterwards.
            Windows.Forms.Clipboard.SetData(DataFormats.Text, Clipboard_Str)
            ' The inserted text takes the scheme text color, since the formatting it carried was
            ' dropped.
            mRTbx.SelectionColor = gAppSchemeTextColor
            ' gRTxtPasteText and gRTxtPaste are set before Paste runs, so anything reacting to the
            ' insertion can tell it came from a paste and what was pasted.
            gRTxtPasteText = Clipboard_Str
            gRTxtPaste = True
            gSQLLastSelectionStart = mRTbx.SelectionStart
            ' As in Cut, the caret and current-line snapshot are taken just before the text
            ' changes, with a blank line text if the lookup fails.
            Try
                mRTxtCurSelStart = mRTbx.GetFirstCharIndexFromLine_RTxt(mRTbx.SelectionStart)
                mRTxtCurLineKeyPreview = mRTbx.Lines(mRTbx.GetLineFromCharIndex_RTxT(mRTbx.SelectionStart)).ToString
            Catch exG As Exception
                mRTxtCurLineKeyPreview = ""
            End Try
            mRTbx.Paste()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The item is disabled on click; only the next menu opening turns it back on.
    ''' </summary>
    Private Sub MnuConResCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuConResCopy.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If
        Try
            MnuConResCopy.Enabled = False
            Dim mGrid As DataGridView = GetActiveControl("GRID", -1)
            ' Header text depends on what is selected: with 3 columns and 4 rows, 12 selected
            ' cells means the whole grid, so headers are always included. Header-select modes let
            ' the grid decide, and plain cell selection copies values only. Any other selection
            ' mode keeps the ClipboardCopyMode already set.
            If mGrid.SelectedCells.Count = (mGrid.Columns.Count * mGrid.Rows.Count) Then
                mGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ElseIf mGrid.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect _
                  Or mGrid.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect Then
                mGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
            ElseIf mGrid.SelectionMode = DataGridViewSelectionMode.CellSelect Then
                mGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            End If
            Windows.Forms.Clipboard.SetDataObject(mGrid.GetClipboardContent())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Splits a Sybase or SQL Server script into batches at the separator matched by
    ''' RegExParserSybaseSQL and appends each non-empty batch to mRunSQLStr. Returns True only when
    ''' the text ends inside an unclosed quote or block comment.
    ''' </summary>
    Private Function ParseSybaseSQL_New(Optional ByVal pRTxtOrigCurLine As String = "") As Boolean
        On Error GoTo ExitFunctionError
        Dim mCount As Byte
        Dim mBatchStartPos As Integer
        Dim mBatchExists As Boolean = False
        Dim mKeyWordPos As Integer
        Dim mGetBalanceText As Integer
        Dim mValidStart As Boolean
        Dim mValidText As String = ""
        Dim mSybGoBatchKeyword As String
        ' A newline, GO and a newline are appended, so the text always ends in a separator and the
        ' last batch is cut like the others.
        mSybGoBatchKeyword = "GO"
        mValidStart = False
        mCount = 0
        mBatchStartPos = 0
        mRTxtStartCharPos = 0
        pRTxtOrigCurLine = pRTxtOrigCurLine & vbLf & mSybGoBatchKeyword & vbLf
        mRTXTLength = pRTxtOrigCurLine.Length
        mRTxtCurLineLowPos = mRTXTLength
        ' Each pass finds the next line comment, single quote, double quote or block comment,
        ' handles the plain text before it, then jumps past that delimited region.
        While mRTxtStartCharPos < mRTXTLength
            mRTxtCurLineLCPos = pRTxtOrigCurLine.IndexOf("--", mRTxtStartCharPos)
            mRTxtCurLineSQPos = pRTxtOrigCurLine.IndexOf("'", mRTxtStartCharPos)
            mRTxtCurLineDQPos = pRTxtOrigCurLine.IndexOf("""", mRTxtStartCharPos)
            mRTxtCurLineMCsPos = pRTxtOrigCurLine.IndexOf("/*", mRTxtStartCharPos)
            mRTxtCurLineLowPos = mRTXTLength
            ' mCount records which delimiter came first: 1 line comment, 2 single quote, 3 double
            ' quote, 4 block comment, 0 none. The strict comparisons keep the lowest position.
            mCount = 0
            If mRTxtCurLineLCPos > -1 Then
                mRTxtCurLineLowPos = mRTxtCurLineLCPos
                mCount = 1
            End If
            If mRTxtCurLineSQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineSQPos Then
                mRTxtCurLineLowPos = mRTxtCurLineSQPos
                mCount = 2
            End If
            If mRTxtCurLineDQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineDQPos Then
                mRTxtCurLineLowPos = mRTxtCurLineDQPos
                mCount = 3
            End If
            If mRTxtCurLineMCsPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineMCsPos Then
                mRTxtCurLineLowPos = mRTxtCurLineMCsPos
                mCount = 4
            End If
            ' Only text outside quotes and comments reaches the regex, so a separator inside a
            ' string or comment never splits a batch.
            If mRTxtStartCharPos < mRTxtCurLineLowPos Then
                mRTxtCurLine = Mid(pRTxtOrigCurLine, mRTxtStartCharPos + 1, (mRTxtCurLineLowPos - mRTxtStartCharPos))
                'Extract Text
                If mRTxtCurLine.Trim <> "" Then
                    mBatchExists = True
                    mValidStart = False
                    mKeyWordPos = -1
                    RegExMatchCol = RegExParserSybaseSQL.Matches(mRTxtCurLine)
                    Dim mKeyWordLen As Integer = 0
                    ' Only the first match in the segment is used; a later separator in the same
                    ' segment is found on a following pass after the batch start moves.
                    For Each RegExMatchItem In RegExMatchCol
                        mKeyWordPos = RegExMatchItem.Index
                        mKeyWordLen = RegExMatchItem.Length
                        Exit For
                    Next

                    ' With no match and no delimiter left, the segment runs to the end of the
                    ' text. The text after its last line feed is checked against the keyword.
                    If mKeyWordPos = -1 AndAlso mRTxtCurLineLowPos >= mRTXTLength Then
                        mValidStart = True
                        mGetBalanceText = mRTxtCurLine.LastIndexOf(Chr(10))
                        If mGetBalanceText > -1 Then
                            Dim mBalanceText As String
                            mBalanceText = Mid(mRTxtCurLine, mGetBalanceText + 1).Trim
                            If mBalanceText.ToUpper = mSybGoBatchKeyword Then
                                mKeyWordPos = mGetBalanceText
                            End If
                        End If
                    End If
                    ' The position is made relative to the batch start, to give the batch length.
                    ' Example: batch start 0, segment start 20, match index 5: 25 characters from
                    ' position 0 form the batch, including any comments or strings inside it.
                    If mKeyWordPos > -1 Then
                        mKeyWordPos = mRTxtStartCharPos + mKeyWordPos - mBatchStartPos
                        mValidText = Mid(pRTxtOrigCurLine, mBatchStartPos + 1, mKeyWordPos)
                        If mValidText.Trim <> "" And mValidText.Trim <> mSybGoBatchKeyword Then
                            ' In plan mode, with nothing collected yet, the plan and no-exec
                            ' settings for the server type go ahead of the first statement.
                            If gShowQueryPlan And mRunSQLStr.GetUpperBound(0) = 0 Then
                                'First SQLstring
                                If mServType = "SQLServer" Then
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET SHOWPLAN_ALL ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOEXEC ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                ElseIf mServType = "Sybase" Then
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET SHOWPLAN ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOEXEC ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                End If
                            End If
                            ' mRunSQLStr always keeps one empty slot at its upper bound: each
                            ' entry fills that slot and then grows the array by one. An upper
                            ' bound of 0 therefore means nothing has been added yet.
                            mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = mValidText.Trim
                            ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                        End If
                        ' In the end-of-text case the batch just taken was the last one.
                        If mValidStart Then
                            Exit While
                        End If
                        ' The next batch starts one character before the end of the match.
                        ' Example: batch start 0, relative position 25, match length 4 gives a new
                        ' batch start of 28.
                        mBatchStartPos = mBatchStartPos + mKeyWordPos + mKeyWordLen - 1
                        ' The scan resumes at the new batch start and mCount is cleared, so the
                        ' delimiter found on this pass is not skipped; the next pass finds it
                        ' again from the new position.
                        mRTxtCurLineLowPos = mBatchStartPos
                        mBatchExists = False
                        mCount = 0
                    ElseIf mValidStart Then
                        mKeyWordPos = mRTxtStartCharPos + mRTxtCurLine.Length - mBatchStartPos
                        mValidText = Mid(pRTxtOrigCurLine, mBatchStartPos + 1, mKeyWordPos)
                        If mValidText.Trim <> "" And mValidText.Trim <> mSybGoBatchKeyword Then
                            If gShowQueryPlan And mRunSQLStr.GetUpperBound(0) = 0 Then
                                'First SQLstring
                                If mServType = "SQLServer" Then
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET SHOWPLAN_ALL ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOEXEC ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                ElseIf mServType = "Sybase" Then
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET SHOWPLAN ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOEXEC ON"
                                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                                End If
                            End If
                            mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = mValidText.Trim
                            ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                        End If
                    End If
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos
            End If
            ' After a line comment the scan continues at the next line feed. A comment seen before
            ' any batch text moves the batch start past it, so leading comments are not sent.
            If mCount = 1 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf(vbLf, mRTxtCurLineLCPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos
                mCount = 0
                If mBatchExists = False Then
                    mBatchStartPos = mRTxtStartCharPos
                End If
            ElseIf mCount = 4 Then
                ' An unclosed block comment leaves mCount at 4 and pushes the start past the end,
                ' which ends the loop with the appended separator inside the comment, so the
                ' pending batch is never added.
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("*/", mRTxtCurLineMCsPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 2
                If mBatchExists = False Then
                    mBatchStartPos = mRTxtStartCharPos
                End If
            ElseIf mCount = 2 Then
                ' A single-quoted string is skipped to its closing quote. A doubled quote reads as
                ' a close and a reopen: in 'it''s' the quotes at 0 and 3 pair, then 4 and 6, so
                ' the string still balances.
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("'", mRTxtCurLineSQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1
            ElseIf mCount = 3 Then
                ' Double-quoted text is skipped the same way; an unclosed one leaves mCount at 3.
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("""", mRTxtCurLineDQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1
            End If
        End While
        ' mCount can be nonzero here only after an unclosed quote or block comment. A line comment
        ' always finds the appended line feed, and the end-of-text exit happens only when no
        ' delimiter was found.
        Return mCount <> 0
' Any runtime error also returns False, the same value as fully balanced text.
ExitFunctionError:
        Return False
    End Function

    ''' <summary>
    ''' Oracle form of the same scan, with / as the separator and RegExParserOracle for matching.
    ''' Each batch goes to GetOracleSQLStr together with pMenuCompile instead of straight into
    ''' mRunSQLStr. The return value has the same meaning.
    ''' </summary>
    Private Function ParseOracle_New(Optional ByVal pRTxtOrigCurLine As String = "", Optional ByVal pMenuCompile As Boolean = False) As Boolean
        On Error GoTo ExitFunctionError
        Dim mCount As Byte
        Dim mBatchStartPos As Integer
        Dim mBatchExists As Boolean = False
        Dim mKeyWordPos As Integer
        Dim mGetBalanceText As Integer
        Dim mValidStart As Boolean
        Dim mValidText As String = ""
        Dim mSybGoBatchKeyword As String
        ' The variable keeps its name from the Sybase version but holds /, which is appended after
        ' the text in the same way as GO and is compared the same way.
        mSybGoBatchKeyword = "/"
        mValidStart = False
        mCount = 0
        mBatchStartPos = 0
        mRTxtStartCharPos = 0
        pRTxtOrigCurLine = pRTxtOrigCurLine & vbLf & mSybGoBatchKeyword & vbLf
        mRTXTLength = pRTxtOrigCurLine.Length
        mRTxtCurLineLowPos = mRTXTLength
        While mRTxtStartCharPos < mRTXTLength
            mRTxtCurLineLCPos = pRTxtOrigCurLine.IndexOf("--", mRTxtStartCharPos)
            mRTxtCurLineSQPos = pRTxtOrigCurLine.IndexOf("'", mRTxtStartCharPos)
            mRTxtCurLineDQPos = pRTxtOrigCurLine.IndexOf("""", mRTxtStartCharPos)
            mRTxtCurLineMCsPos = pRTxtOrigCurLine.IndexOf("/*", mRTxtStartCharPos)
            mRTxtCurLineLowPos = mRTXTLength
            mCount = 0
            If mRTxtCurLineLCPos > -1 Then
                mRTxtCurLineLowPos = mRTxtCurLineLCPos
                mCount = 1
            End If
            If mRTxtCurLineSQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineSQPos Then
                mRTxtCurLineLowPos = mRTxtCurLineSQPos
                mCount = 2
            End If
            If mRTxtCurLineDQPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineDQPos Then
                mRTxtCurLineLowPos = mRTxtCurLineDQPos
                mCount = 3
            End If
            If mRTxtCurLineMCsPos > -1 And mRTxtCurLineLowPos > mRTxtCurLineMCsPos Then
                mRTxtCurLineLowPos = mRTxtCurLineMCsPos
                mCount = 4
            End If
            If mRTxtStartCharPos < mRTxtCurLineLowPos Then
                mRTxtCurLine = Mid(pRTxtOrigCurLine, mRTxtStartCharPos + 1, (mRTxtCurLineLowPos - mRTxtStartCharPos))
                'Extract Text
                If mRTxtCurLine.Trim <> "" Then
                    mBatchExists = True
                    mValidStart = False
                    mKeyWordPos = -1
                    RegExMatchCol = RegExParserOracle.Matches(mRTxtCurLine)
                    Dim mKeyWordLen As Integer = 0
                    For Each RegExMatchItem In RegExMatchCol
                        mKeyWordPos = RegExMatchItem.Index
                        mKeyWordLen = RegExMatchItem.Length
                        Exit For
                    Next

                    If mKeyWordPos = -1 AndAlso mRTxtCurLineLowPos >= mRTXTLength Then
                        mValidStart = True
                        mGetBalanceText = mRTxtCurLine.LastIndexOf(Chr(10))
                        If mGetBalanceText > -1 Then
                            Dim mBalanceText As String
                            mBalanceText = Mid(mRTxtCurLine, mGetBalanceText + 1).Trim
                            If mBalanceText.ToUpper = mSybGoBatchKeyword Then
                                mKeyWordPos = mGetBalanceText
                            End If
                        End If
                    End If
                    If mKeyWordPos > -1 Then
                        mKeyWordPos = mRTxtStartCharPos + mKeyWordPos - mBatchStartPos
                        mValidText = Mid(pRTxtOrigCurLine, mBatchStartPos + 1, mKeyWordPos)
                        If mValidText.Trim <> "" And mValidText.Trim <> mSybGoBatchKeyword Then
                            ' Blank batches and batches holding only the separator are not passed
                            ' on.
                            GetOracleSQLStr(mValidText, pMenuCompile)
                        End If
                        If mValidStart Then
                            Exit While
                        End If
                        mBatchStartPos = mBatchStartPos + mKeyWordPos + mKeyWordLen - 1
                        mRTxtCurLineLowPos = mBatchStartPos
                        mBatchExists = False
                        mCount = 0
                    ElseIf mValidStart Then
                        mKeyWordPos = mRTxtStartCharPos + mRTxtCurLine.Length - mBatchStartPos
                        mValidText = Mid(pRTxtOrigCurLine, mBatchStartPos + 1, mKeyWordPos)
                        If mValidText.Trim <> "" And mValidText.Trim <> mSybGoBatchKeyword Then
                            GetOracleSQLStr(mValidText, pMenuCompile)
                        End If
                    End If
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos
            End If
            If mCount = 1 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf(vbLf, mRTxtCurLineLCPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos
                mCount = 0
                If mBatchExists = False Then
                    mBatchStartPos = mRTxtStartCharPos
                End If
            ElseIf mCount = 4 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("*/", mRTxtCurLineMCsPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 2
                If mBatchExists = False Then
                    mBatchStartPos = mRTxtStartCharPos
                End If
            ElseIf mCount = 2 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("'", mRTxtCurLineSQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1
            ElseIf mCount = 3 Then
                mRTxtCurLineLowPos = pRTxtOrigCurLine.IndexOf("""", mRTxtCurLineDQPos + 1)
                If mRTxtCurLineLowPos = -1 Then
                    mRTxtCurLineLowPos = mRTXTLength
                Else
                    mCount = 0
                End If
                mRTxtStartCharPos = mRTxtCurLineLowPos + 1
            End If
        End While
        ' As in the Sybase parser, True means the text ended inside an unclosed quote or block
        ' comment, and an error gives False.
        Return mCount <> 0
ExitFunctionError:
        Return False
    End Function
End Class
End Namespace
