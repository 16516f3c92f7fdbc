' Implements find and find/replace for the form's grids and rich text editors, and the commands
' that open the visual diff, file search and process monitor windows. Grid search and text replace
' read the same shared state: gSearchString, gMatchCase and gMatchWholeWord. In the grid, "whole
' word" means the entire cell text must equal the search string. In the editor it is passed to
' RichTextBox.Find as the WholeWord option. Replace All sets gSQLFileLoading while it runs, and
' ShowVisualDiff and ProcessMonitor exit while that flag, gSQLExecuting or gDoingUndoRedo is set.
#Region "Imports"
Imports System
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop

#End Region
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the grid's current cell to the next match, scanning left to right and then downward
    ''' from the cell after the current one and wrapping past the last row. The four match-option
    ''' branches differ only in how a cell's text is compared.
    ''' </summary>
    Public Sub SearchStringInGrid(Optional ByRef pControl As Object = Nothing, Optional ByVal pForward As Boolean = True)
        Dim a As Integer
        Dim i As Integer
        Dim j As Integer
        Dim F1 As Boolean, pt As Point
        Dim rc As Integer
        Dim cc As Integer
        Dim X As DataGridView
        ' Only forward searching is implemented, so a backward request returns without doing
        ' anything.
        If pForward = False Then Exit Sub
        Try
            ' An empty search string returns silently, with no "not found" message.
            If gSearchString.Length = 0 Then Exit Sub

            If pControl Is Nothing Then
                X = GetActiveControl("GRID", -1)
            Else
                X = pControl
            End If
            ' A grid with no rows cannot match, so it is reported as not found straight away.
            If X.RowCount = 0 Then
                MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            a = 0 : i = 0 : F1 = False
            pt = X.CurrentCellAddress
            rc = pt.Y
            ' With no current cell the address is (-1, -1), and the search starts at row 0.
            If rc < 0 Then rc = 0
            ' The search begins one cell after the current one. In a 5-column grid with the
            ' current cell in column 2, cc becomes 3. From column 4, cc would be 5, past the last
            ' column, so it resets to 0 and moves to the next row, and that row wraps to row 0 if
            ' it was the last.
            cc = pt.X + 1
            If cc > X.ColumnCount - 1 Then
                cc = 0
                rc = rc + 1
            End If
            If rc > X.RowCount - 1 Then
                rc = 0
            End If
            ' Case-sensitive whole-cell match: the cell's ToString must equal the search string
            ' exactly.
            If gMatchCase = True And gMatchWholeWord = True Then
                ' This first pass covers only the columns from cc to the end of the start row.
                For a = cc To X.ColumnCount - 1
                    If X.Rows(rc).Cells(a).Value IsNot Nothing Then
                        If X.Rows(rc).Cells(a).Value.ToString = gSearchString Then
                            X.CurrentCell = X.Item(a, rc) : F1 = True : Exit For
                        End If
                    End If
                Next
                If F1 = False Then
                    ' The remaining scan runs from the next row through every row, wrapping past
                    ' the last row back to row 0 and on to the current row.
                    rc = rc + 1
                    If rc > X.RowCount - 1 Then rc = 0
                    ' The modulo turns j into a wrapped row index. With 4 rows and rc = 3 the rows
                    ' visited are 3, 0, 1, 2. The last row visited is the original start row,
                    ' scanned again from column 0, so a match that sits only at the current cell
                    ' is found again rather than reported as missing.
                    For j = 0 To X.RowCount - 1
                        i = (rc + j) Mod X.RowCount
                        For a = 0 To X.ColumnCount - 1
                            If X.Rows(i).Cells(a).Value IsNot Nothing Then
                                If X.Rows(i).Cells(a).Value.ToString = gSearchString Then
                                    X.CurrentCell = X.Item(a, i) : F1 = True : Exit For
                                End If
                            End If
                        Next
                        ' Exit For inside the column loop leaves only that loop, so this check is
                        ' what stops the row loop once a match is found.
                        If F1 = True Then Exit For
                    Next
                End If
            ElseIf gMatchCase = True And gMatchWholeWord = False Then
                ' Case-sensitive substring match: any cell whose text contains the search string
                ' qualifies.
                For a = cc To X.ColumnCount - 1
                    If X.Rows(rc).Cells(a).Value IsNot Nothing Then
                        If X.Rows(rc).Cells(a).Value.ToString.Contains(gSearchString) Then
                            X.CurrentCell = X.Item(a, rc) : F1 = True : Exit For
                        End If
                    End If
                Next
                If F1 = False Then
                    rc = rc + 1
                    If rc > X.RowCount - 1 Then rc = 0
                    For j = 0 To X.RowCount - 1
                        i = (rc + j) Mod X.RowCount
                        For a = 0 To X.ColumnCount - 1
                            If X.Rows(i).Cells(a).Value IsNot Nothing Then
                                If X.Rows(i).Cells(a).Value.ToString.Contains(gSearchString) Then
                                    X.CurrentCell = X.Item(a, i) : F1 = True : Exit For
                                End If
                            End If
                        Next
                        If F1 = True Then Exit For
                    Next
                End If
            ElseIf gMatchCase = False And gMatchWholeWord = True Then
                For a = cc To X.ColumnCount - 1
                    If X.Rows(rc).Cells(a).Value IsNot Nothing Then
                        ' Both sides are lowercased, which gives a case-insensitive equality test
                        ' on the whole cell text.
                        If X.Rows(rc).Cells(a).Value.ToString.ToLower = gSearchString.ToLower Then
                            X.CurrentCell = X.Item(a, rc) : F1 = True : Exit For
                        End If
                    End If
                Next
                If F1 = False Then
                    rc = rc + 1
                    If rc > X.RowCount - 1 Then rc = 0
                    For j = 0 To X.RowCount - 1
                        i = (rc + j) Mod X.RowCount
                        For a = 0 To X.ColumnCount - 1
                            If X.Rows(i).Cells(a).Value IsNot Nothing Then
                                If X.Rows(i).Cells(a).Value.ToString.ToLower = gSearchString.ToLower Then
                                    X.CurrentCell = X.Item(a, i) : F1 = True : Exit For
                                End If
                            End If
                        Next
                        If F1 = True Then Exit For
                    Next
                End If
            ElseIf gMatchCase = False And gMatchWholeWord = False Then
                For a = cc To X.ColumnCount - 1
                    If X.Rows(rc).Cells(a).Value IsNot Nothing Then
                        ' Case-insensitive substring match, made by lowercasing both the cell text
                        ' and the search string.
                        If X.Rows(rc).Cells(a).Value.ToString.ToLower.Contains(gSearchString.ToLower) Then
                            X.CurrentCell = X.Item(a, rc) : F1 = True : Exit For
                        End If
                    End If
                Next
                If F1 = False Then
                    rc = rc + 1
                    If rc > X.RowCount - 1 Then rc = 0
                    For j = 0 To X.RowCount - 1
                        i = (rc + j) Mod X.RowCount
                        For a = 0 To X.ColumnCount - 1
                            If X.Rows(i).Cells(a).Value IsNot Nothing Then
                                If X.Rows(i).Cells(a).Value.ToString.ToLower.Contains(gSearchString.ToLower) Then
                                    X.CurrentCell = X.Item(a, i) : F1 = True : Exit For
                                End If
                            End If
                        Next
                        If F1 = True Then Exit For
                    Next
                End If
            End If
            If F1 = False Then
                MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Called only after CurrentCell has been moved onto the matching cell.
                SetRowColGrid(X)
            End If
            Exit Sub
        Catch ex As Exception
            ' Any exception in the search, such as X being Nothing when its row count is read, is
            ' shown in a message box and not propagated.
            MessageBox.Show(ex.Message, "Find", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the search string in the active rich text box. A single replace searches from the
    ''' caret to the end, then once more from the start, and leaves the replacement selected.
    ''' Replace All walks the text from position 0 and replaces each match in turn.
    ''' </summary>
    Public Sub FindAndReplaceString(ByVal ReplaceString As String, ByVal ReplaceAll As Boolean)
        Dim SearchType As System.Windows.Forms.RichTextBoxFinds
        Dim MyResult As MsgBoxResult
        Dim myStart As Integer
        Dim Text As String
        Dim Cnt As Integer
        Dim F1 As Boolean
        Dim StsText As String
        Dim M As MyRichTextBox
        Dim Lbl As System.Windows.Forms.DataGridView
        If gSearchString.Length = 0 Then Exit Sub
        M = GetActiveControl("RICH", -1) : If M Is Nothing Then Exit Sub
        If M.Text.Length = 0 Then
            MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find and Replace", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Disabled or read-only editors are refused before any text is touched.
        If M.Enabled = False Or M.ReadOnly = True Then
            MessageBox.Show("This is a read-only window", "Find and Replace", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return
        End If
        Try
            ' An existing selection is collapsed to a caret placed its own length before its
            ' start, clamped at 0. A selection starting at 10 with length 4 becomes a caret at 6.
            ' The following Find therefore starts at or before the selected text, so that text can
            ' be matched again.
            If M.SelectionLength > 0 Then
                If M.SelectionStart - M.SelectionLength >= 0 Then
                    M.SelectionStart = M.SelectionStart - M.SelectionLength
                Else
                    M.SelectionStart = 0
                End If
                M.SelectionLength = 0
            End If
            myStart = M.SelectionStart
            F1 = False
            StsText = StsBarPnl1.Text
            ' A caret on or after the last character restarts the search at 0. With 20 characters,
            ' a caret at 19 becomes 0.
            If myStart >= M.Text.Length - 1 Then
                myStart = 0
            End If
            Lbl = GetActiveControl("LBLNUM", -1)
            If ReplaceAll = False Then

                If gMatchCase = True Then
                    If gMatchWholeWord = True Then
                        ' Find returns the index of the first match at or after myStart and
                        ' selects it, or returns -1 when there is none.
                        myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord)
                    Else
                        myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase)
                    End If
                Else
                    If gMatchWholeWord = True Then
                        myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.WholeWord)
                    Else
                        myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.None)
                    End If
                End If
                If myStart <> -1 Then
                    ' Assigning SelectedText leaves the caret after the inserted text, so stepping
                    ' back by the replacement's length reselects it. A match at 5 replaced by
                    ' "abc" leaves the caret at 8, and the selection becomes 5 with length 3.
                    M.SelectedText = ReplaceString
                    M.SelectionStart = M.SelectionStart - ReplaceString.Length
                    M.SelectionLength = ReplaceString.Length
                    SetLineCol(M, -1)
                    M.Focus()
                    Exit Sub
                End If

                ' Nothing matched between the caret and the end, so a second search wraps to the
                ' start of the text.
                myStart = 0
                If gMatchCase = True And gMatchWholeWord = True Then
                    myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord)
                ElseIf gMatchCase = True And gMatchWholeWord = False Then
                    myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase)
                ElseIf gMatchCase = False And gMatchWholeWord = True Then
                    myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.WholeWord)
                ElseIf gMatchCase = False And gMatchWholeWord = False Then
                    myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.None)
                End If
                If myStart = -1 Then
                    MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find and Replace", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    M.SelectionLength = 0
                    Exit Sub
                End If
                M.SelectedText = ReplaceString
                M.SelectionStart = M.SelectionStart - ReplaceString.Length
                M.SelectionLength = ReplaceString.Length
                SetLineCol(M, -1)
                M.Focus()
            ElseIf ReplaceAll = True Then
                myStart = 0
                ' The flag stays set for the whole batch and is cleared after the loop or in the
                ' Catch block.
                gSQLFileLoading = True
                Me.Cursor = Cursors.WaitCursor
                M.Cursor = Cursors.WaitCursor
                StsBarPnl1.Icon = StsBarIcon.Icon
                StsBarPnl1.Text = "Working... Please wait."
                StsBarPnl1.Icon = StsBarIcon.Icon
                Application.DoEvents()
                ' The loop is bounded by the text length plus one, and it normally ends when Find
                ' returns -1.
                For Cnt = 0 To M.TextLength
                    If gMatchCase = True Then
                        If gMatchWholeWord = True Then
                            myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord)
                        Else
                            myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.MatchCase)
                        End If
                    Else
                        If gMatchWholeWord = True Then
                            myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.WholeWord)
                        Else
                            myStart = M.Find(gSearchString, myStart, RichTextBoxFinds.None)
                        End If
                    End If
                    If myStart = -1 Then Exit For
                    ' The next search position is taken from the match start before the insert and
                    ' is placed just past the replacement. This keeps a replacement that contains
                    ' the search string from being matched again. A match at 4 replaced by "xy"
                    ' resumes the search at 6.
                    myStart = M.SelectionStart + ReplaceString.Length
                    M.SelectedText = ReplaceString
                    F1 = True
                    SetLineCol(M, -1)
                    Application.DoEvents()
                Next
                gSQLFileLoading = False
                If F1 = True Then
                    Application.DoEvents()
                    If mHighlightKeywords = True Then
                        ' Keyword colouring and the undo buffer are each handled once after the
                        ' whole batch, not after every replacement, and only when at least one
                        ' replacement was made.
                        ColorCodeKeywords(M, False)
                    End If
                    Call PushUndoBufferItems(M, False)
                    M.Focus()
                    FrmFind.Show()
                End If
                M.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default
                StsBarPnl1.Icon = Nothing
                StsBarPnl1.Text = StsText
                ' The loop exits on the pass after the last replacement, so Cnt equals the number
                ' of replacements. A Cnt of 0 means the first Find failed.
                If Cnt = 0 Then
                    MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find and Replace", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show(Cnt & " occurrence(s) replaced", "Find and Replace", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Exit Sub
            End If
        Catch ex As Exception
            ' Clearing the flag here lets the commands guarded by gSQLFileLoading run again after
            ' a failed Replace All.
            gSQLFileLoading = False
        End Try
    End Sub
    Private Sub ButXeLCompare_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenXeLCompare()
    End Sub

    Private Sub ButVisualDiff_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowVisualDiff()
    End Sub

    Private Sub MnuVisualDiff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuVisualDiff.Click
        ShowVisualDiff()
    End Sub

    Private Sub ShowVisualDiff()
        Try
            ' Refuses to open while a file load, query execution or undo/redo is in progress, or
            ' when LicenseCheck(False) fails.
            If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
            If LicenseCheck(False) = False Then Exit Sub
            ' Opened modally, so the form waits until the diff window closes.
            FrmVisualDiff.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButFileSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowFind(False)
    End Sub

    Private Sub MnuProcessMonitor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuProcessMonitor.Click
        ProcessMonitor()
    End Sub

    Private Sub ButProcessMonitor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ProcessMonitor()
    End Sub

    ''' <summary>
    ''' Opens a process monitor grid, but only when a data source is chosen in CmbServerRef and a
    ''' tree node with a Tag other than "-999" is selected.
    ''' </summary>
    Private Sub ProcessMonitor()
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
        If LicenseCheck(False) = False Then Exit Sub
        If CmbServerRef.Text <> "[No Datasource Selected]" AndAlso TVObjects.SelectedNode IsNot Nothing AndAlso TVObjects.SelectedNode.Tag <> "-999" Then
            Dim lGrid As DataGridView
            Dim lTitle As String
            lTitle = CmbServerRef.Text
            ' Everything from the first "(" onward is dropped from the title. "PROD (admin)"
            ' becomes "PROD".
            If lTitle.Contains("(") Then
                lTitle = Mid(lTitle, 1, InStr(lTitle, "(") - 1).Trim
            End If
            lTitle = "Process Monitor : " & lTitle
            lGrid = AddSQLWindow("PROCMON", lTitle, False, False)
            ' The first five characters of the selected node's Tag, trimmed, are stored on the new
            ' grid before SPWho is called with it. A Tag of "12   xyz" gives "12".
            lGrid.Tag = Mid(TVObjects.SelectedNode.Tag, 1, 5).Trim
            Call SPWho(lGrid, False)
        End If
    End Sub
End Class
End Namespace
