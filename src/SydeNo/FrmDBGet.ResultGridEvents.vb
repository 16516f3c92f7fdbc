' Handles events for the SQL editor, the line-number grid beside it and the result grids on the
' query form. It tracks edits, lets the line-number grid select editor lines, switches result-grid
' selection modes, sorts numbers by value, shows the cursor position in the status bar and maps
' keyboard shortcuts. Global flags such as gSQLExecuting, gSQLFileLoading and gDoingUndoRedo make
' most handlers return early, so changes made by code are not treated as user input.
' GetActiveControl finds the editor, grids, panels or filter combos on a tab, and the line-number
' mouse handlers use it. A press on the line-number grid stores an anchor in gLineNumGridSelStart,
' dragging extends the selection from that anchor, and releasing resets it to -1.
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While the column list is requested, an edit only shows the list and moves focus to it.
    ''' Otherwise an edit marks the tab dirty, may recolor keywords and then pushes an undo entry.
    ''' </summary>
    Private Sub TxtSQLNew_TextChanged( _
    ByVal sender As Object, ByVal e As System.EventArgs)
        If gSQLExecuting Then Exit Sub
        If gShowListColumns Then
            LstColumns.Visible = True
            If LblTableName.Text <> "" Then LblTableName.Visible = True
            LstColumns.Focus()
            Exit Sub
        End If
        If gUndo Or gSQLFileLoading Then Exit Sub

        gRTxtTyping = True
        ' Any error jumps to L0, so the flags below are still cleared and the undo entry is still
        ' pushed.
        On Error GoTo L0
        If sender.ReadOnly = False Then
            ' FindStringExact returns -1 when the tab name is absent, so each tab name is listed
            ' at most once.
            If LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name) = -1 Then LstSQLDirty.Items.Add(TabDisplayNew.SelectedTab.Name)
        End If
        If mHighlightKeywords Then
            If gRTxtPaste Then
                ColorCodeKeywords(sender, True)
            Else
                ColorCodeKeywords(sender, True)
            End If
        End If
' Both the normal path and the error path reach this label.
L0:
        gRTxtTyping = False
        gRTxtPaste = False
        PushUndoBufferItems(sender, False)
    End Sub

    Private Sub grdLabel_KeyDown( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Keystrokes on the line-number grid are swallowed, so it can only be driven by the mouse.
        e.SuppressKeyPress = True
    End Sub

    Private Sub grdLabel_KeyUp( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
    End Sub

    Private Sub grdLabel_MouseMove( _
 ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        Dim lRTBoxActive As MyRichTextBox
        lRTBoxActive = GetActiveControl("RICH", -1)
        Try
            If gLineNumGridSelStart > -1 Then
                If e.Button = MouseButtons.Left Then
                    Dim lHitTest As System.Windows.Forms.DataGridView.HitTestInfo
                    Dim lSelectedRow As Integer = 0
                    Dim lStartIndx As Integer = 0
                    Dim lLength As Integer = 0
                    lHitTest = sender.HitTest(e.X, e.Y)
                    ' An empty label cell becomes "", so Val gives 0 and the row is ignored.
                    If sender.Rows(lHitTest.RowIndex).Cells(0).Value Is Nothing Then _
                    sender.Rows(lHitTest.RowIndex).Cells(0).Value = ""
                    ' The cell text is a 1-based line number, so line n of the editor is index
                    ' n-1.
                    lSelectedRow = Val(sender.Rows(lHitTest.RowIndex).Cells(0).Value.ToString.Trim)

                    If lSelectedRow > 0 Then
                        lStartIndx = lRTBoxActive.GetFirstCharIndexFromLine(lSelectedRow - 1)
                        lLength = lRTBoxActive.Lines(lSelectedRow - 1).Length

                        If gLineNumGridSelStart > lStartIndx Then
                            lRTBoxActive.Select(lStartIndx, gLineNumGridSelStart - lStartIndx)
                        Else
                            lRTBoxActive.Select(gLineNumGridSelStart, lStartIndx + lLength - gLineNumGridSelStart)
                        End If
                    End If
                    ' Exit Sub inside Try still runs the Finally block.
                    Exit Sub
                End If
            Else
                gLineNumGridSelStart = -1
            End If
        Catch ex As Exception
        Finally
            ' Clearing the current cell keeps the grid from showing a highlighted cell, and focus
            ' returns to the editor only while a drag anchor exists.
            sender.CurrentCell = Nothing
            If gLineNumGridSelStart > -1 Then _
            lRTBoxActive.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole clicked line and stores its start as the drag anchor for MouseMove.
    ''' </summary>
    Private Sub grdLabel_MouseDown( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Dim lRTBoxActive As MyRichTextBox
        lRTBoxActive = GetActiveControl("RICH", -1)
        ' The anchor is reset first, so a click that misses a numbered row or fails leaves no
        ' anchor.
        gLineNumGridSelStart = -1
        Try
            Dim lHitTest As System.Windows.Forms.DataGridView.HitTestInfo
            Dim lSelectedRow As Integer = 0
            Dim lStartIndx As Integer = 0
            lHitTest = sender.HitTest(e.X, e.Y)
            If sender.Rows(lHitTest.RowIndex).Cells(0).Value Is Nothing Then _
            sender.Rows(lHitTest.RowIndex).Cells(0).Value = ""
            lSelectedRow = Val(sender.Rows(lHitTest.RowIndex).Cells(0).Value.ToString.Trim)
            If lSelectedRow > 0 Then
                lStartIndx = lRTBoxActive.GetFirstCharIndexFromLine(lSelectedRow - 1)
                lRTBoxActive.Select(lStartIndx, lRTBoxActive.Lines(lSelectedRow - 1).Length)
                gLineNumGridSelStart = lStartIndx
            End If
        Catch ex As Exception
        Finally
            sender.CurrentCell = Nothing
            lRTBoxActive.Focus()
        End Try
    End Sub

    Private Sub grdLabel_MouseUp( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing the button ends the drag, and later moves select nothing.
        gLineNumGridSelStart = -1
    End Sub

    ''' <summary>
    ''' Header clicks change the selection mode, so a plain cell click switches it back to cell
    ''' selection.
    ''' </summary>
    Private Sub grdNewResults_CellClick(
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            With sender
                If .SelectionMode <> DataGridViewSelectionMode.CellSelect Then .SelectionMode = DataGridViewSelectionMode.CellSelect
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Puts the grid into column-header selection and selects the clicked column. Any exception,
    ''' such as one from setting the mode, is swallowed.
    ''' </summary>
    Private Sub grdNewResults_ColumnHeaderMouseClick(
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            With sender
                If .SelectionMode <> DataGridViewSelectionMode.ColumnHeaderSelect Then .SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
                If .Columns(e.ColumnIndex).Selected = False Then .Columns(e.ColumnIndex).Selected() = True
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as the column-header handler, but for whole rows.
    ''' </summary>
    Private Sub grdNewResults_RowHeaderMouseClick(
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            With sender
                If .SelectionMode <> DataGridViewSelectionMode.RowHeaderSelect Then .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                If .Rows(e.RowIndex).Selected = False Then .Rows(e.RowIndex).Selected() = True
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' CurrentCellAddress is zero-based and is (-1,-1) when there is no current cell, so the status
    ''' bar then shows Line : 0 and Col : 0.
    ''' </summary>
    Private Sub SetRowColGrid(ByRef pGrid As Object)
        On Error Resume Next
        Dim lColGrid As New Point
        lColGrid = pGrid.CurrentCellAddress
        StsBarPnl4.Text = "Line : " & (lColGrid.Y + 1).ToString()
        StsBarPnl5.Text = "Col : " & (lColGrid.X + 1).ToString()
    End Sub


    Private Sub grdNewResults_KeyDown( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Escape hides the find window before the busy check, so it works even while a query runs.
        If e.KeyCode = Keys.Escape And gFindShown Then
            If FrmFind.Visible Then FrmFind.Visible = False
        End If
        ' The position is updated before the busy check, so it stays current while busy.
        SetRowColGrid(sender)
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        ' F3 calls SearchString with the last argument True, and Shift+F3 calls it with False.
        If e.KeyCode = Keys.F3 Then
            If e.Shift Then
                SearchString(sender, True, False)
            Else
                SearchString(sender, True, True)
            End If
        ElseIf e.Control And e.KeyCode = Keys.N Then
            AddSQLWindow("", "", False, False)
        ElseIf e.Control And e.KeyCode = Keys.W Then
            CloseSQLTab()
        ElseIf e.Control And e.KeyCode = Keys.F Then
            ' Tabs whose names begin with "TabProcMon" get no find window, and on those tabs F9
            ' calls SPWho instead.
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) <> "TabProcMon" Then _
            ShowFind(True)
        ElseIf e.Control And e.KeyCode = Keys.G Then
            GoToLineNumber(True)
        ElseIf e.KeyCode = Keys.F9 And Mid(TabDisplayNew.SelectedTab.Name, 1, 10) = "TabProcMon" Then
            SPWho(sender, True)
        End If
    End Sub

    Private Sub grdNewResults_CellValidating( _
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        ' Any edit in progress is cancelled, so typed changes to result cells are discarded.
        If sender.IsCurrentCellInEditMode = True Then _
        sender.CancelEdit()
    End Sub

    Private Sub grdNewResults_KeyUp( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetRowColGrid(sender)
    End Sub

    ''' <summary>
    ''' Sorts numeric columns by value rather than by text. For example, "9" and "10" compare as 9
    ''' &lt; 10, where a text sort would put "10" first.
    ''' </summary>
    Private Sub grdNewResults_SortCompare( _
    ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
        Try
            If e.Column.ValueType Is Nothing Then Exit Sub
            Dim lDCompare As Object
            Dim lDCompare2 As Object
            ' The type name is matched as a substring of a space-separated list, so "System.Int32"
            ' matches.
            If "System.Decimal System.Int16 System.Int32 System.Int64 System.Single System.Double System.Byte".Contains(e.Column.ValueType.ToString()) = True Then
                lDCompare = Val(e.CellValue1)
                lDCompare2 = Val(e.CellValue2)
            ElseIf "SMALLINT INTEGER DECIMAL DOUBLE REAL BIGINT".Contains(e.Column.ValueType.ToString()) = True Then
                lDCompare = Val(e.CellValue1)
                lDCompare2 = Val(e.CellValue2)
            Else
                ' Any other type leaves Handled False, and the grid uses its default comparison.
                ' An exception does the same.
                Exit Sub
            End If

            If lDCompare = lDCompare2 Then
                e.SortResult = 0
            ElseIf lDCompare2 > lDCompare Then
                e.SortResult = -1
            Else
                e.SortResult = 1
            End If
            e.Handled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grdNewResults_Click( _
    ByVal sender As Object, ByVal e As System.EventArgs)
        SetRowColGrid(sender)
    End Sub

    ''' <summary>
    ''' Returns a control of the kind named by pType on the tab at pTabIndex, or on the selected tab
    ''' when pTabIndex is -1. The kinds are TREE, RICH, LINENUMPANEL, NUMLBL, NUMGRD, GRID, RESTAB,
    ''' UIDFILTER and SPIDFILTER. It returns Nothing when no match is found or an error occurs.
    ''' </summary>
    Public Function GetActiveControl(ByVal pType As String, Optional ByVal pTabIndex As Integer = -1) As Object
        Dim lCntrl As Control
        GetActiveControl = Nothing
        Dim lSplit As SplitContainer
        Try
            lSplit = Nothing
            Dim lTabPage As TabPage = Nothing
            If pTabIndex = -1 Then
                lTabPage = TabDisplayNew.SelectedTab
            Else
                lTabPage = TabDisplayNew.TabPages(pTabIndex)
            End If
            ' Keeps the first vertical splitter on the tab. A horizontal splitter is dropped, so a
            ' tab with only horizontal splitters leaves lSplit Nothing here.
            For Each lCntrl In lTabPage.Controls
                If TypeOf lCntrl Is SplitContainer Then
                    lSplit = lCntrl
                    If lSplit.Orientation = Orientation.Vertical Then
                        Exit For
                    Else
                        lSplit = Nothing
                    End If
                End If
            Next
            ' The tree view is looked for only in Panel1 of the vertical splitter.
            If pType = "TREE" And Not lSplit Is Nothing Then
                For Each lCntrl In lSplit.Panel1.Controls
                    If TypeOf lCntrl Is TreeView Then
                        Return lCntrl
                    End If
                Next
            End If
            ' TREE never searches further, so it returns Nothing when no tree is found.
            If pType = "TREE" Then
                Exit Function
            End If

            Dim lSPanel As SplitterPanel

            ' With a vertical splitter, the search moves to the first splitter nested in its
            ' Panel2, or stays on the outer one if there is none. Without a vertical splitter, the
            ' first splitter on the tab is used.
            If Not lSplit Is Nothing Then
                For Each lCntrl In lSplit.Panel2.Controls
                    If TypeOf lCntrl Is SplitContainer Then
                        lSplit = lCntrl
                        Exit For
                    End If
                Next
            Else
                For Each lCntrl In lTabPage.Controls
                    If TypeOf lCntrl Is SplitContainer Then
                        lSplit = lCntrl
                        Exit For
                    End If
                Next
            End If
            If Not lSplit Is Nothing Then

                ' The editor, line-number panel, label and grid sit in Panel1. Results and the
                ' result tab control sit in Panel2.
                If pType = "RICH" Or pType = "LINENUMPANEL" Or pType = "NUMLBL" Or pType = "NUMGRD" Then
                    lSPanel = lSplit.Panel1
                Else
                    lSPanel = lSplit.Panel2
                End If
                If pType = "LINENUMPANEL" Then
                    Return lSPanel
                Else
                    For Each lCntrl In lSPanel.Controls
                        If TypeOf lCntrl Is MyRichTextBox And pType = "RICH" Then
                            Return lCntrl
                        ElseIf TypeOf lCntrl Is Label And pType = "NUMLBL" Then
                            Return lCntrl
                        ElseIf TypeOf lCntrl Is DataGridView And pType = "NUMGRD" Then
                            Return lCntrl
                        ElseIf TypeOf lCntrl Is MyTabDisplay Then
                            With CType(lCntrl, MyTabDisplay)
                                If pType = "GRID" Then
                                    ' GRID is returned only when the first control on the selected
                                    ' result tab is a DataGridView.
                                    If TypeOf .SelectedTab.Controls(0) Is DataGridView Then
                                        Return .SelectedTab.Controls(0)
                                    End If
                                ElseIf pType = "RESTAB" Then
                                    Return lCntrl
                                End If
                            End With
                        End If
                    Next
                End If
            Else
                ' A tab with no splitter holds its editor, grid and filter combos directly. The
                ' combos are told apart by name.
                For Each lCntrl In lTabPage.Controls
                    If (TypeOf lCntrl Is MyRichTextBox And pType = "RICH") Or _
                    TypeOf lCntrl Is DataGridView And pType = "GRID" Then
                        Return lCntrl
                    ElseIf (TypeOf lCntrl Is ComboBox And lCntrl.Name = "CmbUserIDFilter" And pType = "UIDFILTER") Then
                        Return lCntrl
                    ElseIf (TypeOf lCntrl Is ComboBox And lCntrl.Name = "CmbSPIDFilter" And pType = "SPIDFILTER") Then
                        Return lCntrl
                    End If
                Next
            End If
            Return Nothing

        Catch ex As Exception
        End Try
        ' Reached only when an exception was caught above.
        Return Nothing
    End Function

End Class
End Namespace
