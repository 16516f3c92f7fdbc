' Manages the SQL editor's tabbed windows. It builds result grids, either on a new numbered
' Results tab page or, for the user ID view, as a grid with a user filter combo box. It closes an
' SQL tab together with its controls and undo history, and it keeps a fixed number of undo
' snapshots per tab. Undo and redo history live in gRTxtUndoCol and gRTxtRedoCol, whose entries
' pair a tab number (item 1) with a collection of TextBox snapshot slots (item 2). The tab number
' is read from a tab page's Name starting at its seventh character, and CloseSQLTab,
' PushUndoBufferItems and UndoRTxt all find a tab's buffers through that number; in an undo entry,
' slot 1's Tag holds the current position.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data
Imports System.Runtime.InteropServices

Imports SydeNo.modDBGet_SubMain

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Form Level Declarations"

#End Region

    ''' <summary>
    ''' Creates a results DataGridView and returns it, or shows an error and returns Nothing.
    ''' TabResults is late-bound: a MyTabDisplay gets a new numbered tab page holding an editable
    ''' grid. Any other container gets the grid directly, plus a picture, a label and a user filter
    ''' combo, and its rows are read-only.
    ''' </summary>
    Private Function AddResultsTab(ByRef TabResults As Object) As DataGridView
        Dim RowCount As Integer = 0
        Dim NewResultsGrid As New DataGridView
        Dim PicResults_CMBTable As PictureBox = Nothing
        Dim LblResults_CMBTable As Label = Nothing
        Dim CmbResults_Table As ComboBox = Nothing
        Dim CmdResults_Table As Button = Nothing
        Dim TxtResults_Filter As TextBox = Nothing
        Dim AppFont As System.Drawing.Font
        Dim ColColor As System.Drawing.Color

        Try
            AppFont = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

            If TypeOf (TabResults) Is MyTabDisplay Then
                If TabResults.TabPages.Count > 0 Then
                    ' The caption starts with "Results-", which is 8 characters, so Mid from
                    ' position 9 yields the number; e.g. a last tab "Results-3" plus padding gives
                    ' 3, and the new tab becomes "Results-4". Val returns 0 for text that is not a
                    ' number, so the first tab is Results-1.
                    RowCount = Val(Mid(TabResults.TabPages(TabResults.TabPages.Count - 1).Text, 9).Trim)
                End If
                TabResults.TabPages.Add("TabResults", "Results-" & (RowCount + 1) & Space(8) & Space(3))
                TabResults.TabPages(TabResults.TabCount - 1).Controls.Add(NewResultsGrid)
                NewResultsGrid.AlternatingRowsDefaultCellStyle.BackColor = Color.Lavender
                NewResultsGrid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

                NewResultsGrid.RowTemplate.ReadOnly = False
            Else ' For UserID Tab
                TabResults.Controls.Add(NewResultsGrid)
                TabResults.backcolor = GetLightColor(gAppSchemeColor, 2)

                PicResults_CMBTable = New PictureBox
                LblResults_CMBTable = New Label
                CmbResults_Table = New ComboBox

                TabResults.Controls.Add(PicResults_CMBTable)
                TabResults.Controls.Add(LblResults_CMBTable)
                TabResults.Controls.Add(CmbResults_Table)

                With PicResults_CMBTable
                    .Top = 7
                    .Left = 25
                    .Image = PicFilterBox.Image
                    .Width = PicFilterBox.Width
                    .Height = PicFilterBox.Height
                    .SizeMode = PictureBoxSizeMode.Normal
                    .Font = AppFont
                End With

                With LblResults_CMBTable
                    .Top = 9
                    .Left = 60
                    .Text = "Filter by User :  "
                    .AutoSize = True
                    .ForeColor = Color.Blue
                    .Font = AppFont
                End With

                With CmbResults_Table
                    ' The combo sits just right of the label, so the label must already have its
                    ' text and AutoSize set for its Width to reflect the text.
                    .Top = LblResults_CMBTable.Top - 4
                    .Left = LblResults_CMBTable.Left + LblResults_CMBTable.Width + 4
                    .Width = 200
                    .Name = "CmbUserIDFilter"
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .BackColor = Me.gAppInfoViewColor
                    .Font = AppFont
                End With
                NewResultsGrid.RowTemplate.ReadOnly = True
            End If

            ColColor = GetLightColor(gAppSchemeColor, 1)

            With NewResultsGrid
                .ColumnHeadersDefaultCellStyle.BackColor = ColColor
                .RowHeadersDefaultCellStyle.BackColor = ColColor

                If TypeOf (TabResults) Is MyTabDisplay Then
                    .Left = -1
                    .Top = -2
                    .Width = TabResults.Width - 6
                    .Height = TabResults.Height - 24
                Else
                    .Left = -2
                    ' Here the size comes from TabDisplayNew rather than TabResults, and Top is 30
                    ' so the filter row (picture, label and combo near Top 5 to 9) stays visible
                    ' above the grid.
                    .Width = TabDisplayNew.Width - 5
                    .Top = 30

                    .Height = TabDisplayNew.DisplayRectangle.Height - 28
                End If


                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = True
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True

                If TypeOf (TabResults) Is MyTabDisplay Then
                    .ContextMenuStrip = ResultConMenu
                Else
                    .ContextMenuStrip = ProcMonMnu
                End If

                .ScrollBars = ScrollBars.Both
                .ColumnHeadersHeight = 21
                .RowTemplate.Height = 18

                .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .ColumnCount = 4

                .RowHeadersWidth = 60

            End With

            With NewResultsGrid
                ' Both kinds of grid share these handlers, so each handler must cope with either
                ' the editable Results grid or the read-only user grid.
                AddHandler .CellClick, AddressOf grdNewResults_CellClick
                AddHandler .ColumnHeaderMouseClick, AddressOf grdNewResults_ColumnHeaderMouseClick
                AddHandler .RowHeaderMouseClick, AddressOf grdNewResults_RowHeaderMouseClick
                AddHandler .KeyDown, AddressOf grdNewResults_KeyDown
                AddHandler .KeyUp, AddressOf grdNewResults_KeyUp
                AddHandler .SortCompare, AddressOf grdNewResults_SortCompare
                AddHandler .CellFormatting, AddressOf grdNewResults_CellFormatting
                AddHandler .RowPostPaint, AddressOf grdNewResults_RowPostPaint
                AddHandler .Click, AddressOf grdNewResults_Click
                AddHandler .CellValidating, AddressOf grdNewResults_CellValidating

                .Font = AppFont
            End With

            If TypeOf (TabResults) Is MyTabDisplay Then
                ' The new tab becomes current, and its index is kept in gCurSelectedResTabIndex.
                TabResults.SelectTab(TabResults.TabPages.Count - 1)
                gCurSelectedResTabIndex = TabResults.SelectedIndex
            Else
                TabResults.Select()
            End If

            Return NewResultsGrid
        Catch ex As Exception
            AddResultsTab = Nothing
            MessageBox.Show("Error occured when adding Results window." & vbCrLf & vbCrLf & ex.Message, gAppName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Function

    ''' <summary>
    ''' Builds a TextBox with the scheme SQL font, which is the same whichever way gShowNumLabel is
    ''' set, and with the current SQL word-wrap setting.
    ''' </summary>
    Private Function CreateBufferBox() As TextBox
        Dim NewBufferBox As New TextBox

        If gShowNumLabel Then
            NewBufferBox.Font = Me.gAppSchemeSQLFont
        Else
            NewBufferBox.Font = Me.gAppSchemeSQLFont
        End If

        NewBufferBox.WordWrap = gSQLWordWrap

        Return NewBufferBox
    End Function

    Private Sub SaveSQLWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        'Save files
        SaveSQLFile()
    End Sub

    Private Sub MnuCloseSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCloseSQL.Click
        'Close and save files
        CloseSQLTab()
    End Sub

    Private Sub CloseSQLWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        'CLoses SQL Tab
        CloseSQLTab()
    End Sub

    ''' <summary>
    ''' Closes the selected SQL tab. It asks to save unsaved changes; disposes the tab's grid, rich
    ''' text box and tree view; drops its undo and redo buffers and its results tab; moves the
    ''' selection to a neighbour; and removes the page. Errors are swallowed, but the Finally block
    ''' always resizes and redraws.
    ''' </summary>
    Private Sub CloseSQLTab()
        Dim TabPagesIndex As Integer = 0
        Dim TabDataGrid As DataGridView
        Dim CurTabIndex As Integer = 0
        Dim CurRTxt As MyRichTextBox
        Dim CurTreeView As TreeView
        Dim Result As Byte = 0

        ' A close request made while a file loads, a query runs or an undo/redo is in progress is
        ' dropped, not deferred.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If

        If TabDisplayNew.SelectedTab.Text.Trim = "" Then
            Exit Sub
        End If

        Try

            ' When gShowNewSQLTab is set, one extra page exists, so a count of 2 (or 1 otherwise)
            ' means only one SQL tab is left; that last SQL tab is never closed.
            If gShowNewSQLTab Then
                If TabDisplayNew.TabCount = 2 Then Exit Sub
            Else
                If TabDisplayNew.TabCount = 1 Then Exit Sub
            End If

            TabPagesIndex = 0
            CurTabIndex = 0

            CurRTxt = GetActiveControl("RICH", -1)

            ' LstSQLDirty lists the names of tabs with unsaved changes. Yes saves, and aborts the
            ' close if gSQLFileSaved is still False afterwards; No closes without saving; Cancel
            ' aborts.
            If LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name) <> -1 Then
                Result = CByte(MessageBox.Show("Do you want to save the file ?" & vbCrLf & vbCrLf & _
                                             TabDisplayNew.SelectedTab.Text.Trim & vbCrLf & vbCrLf, _
                                             gAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                If Result = DialogResult.Yes Then
                    ' Cleared first so that the check below reflects only this save attempt.
                    gSQLFileSaved = False
                    SaveSQLFile()
                    If Not gSQLFileSaved Then
                        Exit Sub
                    End If
                ElseIf Result = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If


            ControlRedraw(True)

            TabDataGrid = GetActiveControl("GRID", -1)
            TabDataGrid.Dispose()

            If LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name) <> -1 Then
                Me.LstSQLDirty.Items.RemoveAt(LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name))
            End If

            If Not CurRTxt Is Nothing Then
                CurRTxt.Dispose()
            End If

            CurTreeView = GetActiveControl("TREE", -1)
            If Not CurTreeView Is Nothing Then
                CurTreeView.Dispose()
            End If

            ' Both the page index and the tab number must be read before the page is removed.
            TabPagesIndex = TabDisplayNew.SelectedIndex
            ' The characters from position 7 of the page name form the tab number that keys the
            ' undo and redo buffers; Val gives 0 if there are none.
            CurTabIndex = Val(Mid(TabDisplayNew.SelectedTab.Name, 7))
            RemoveUndoBuffer(CurTabIndex)

            CloseResultsTab(True)

            ' The selection moves before removal. If the closing tab is the last SQL tab (the
            ' second-last page when the extra page exists), the previous tab is selected,
            ' otherwise the next one; e.g. with gShowNewSQLTab and 4 pages, closing index 2
            ' selects index 1.
            If gShowNewSQLTab Then
                If TabPagesIndex = TabDisplayNew.TabCount - 2 Then
                    TabDisplayNew.SelectTab(TabPagesIndex - 1)
                Else
                    TabDisplayNew.SelectTab(TabPagesIndex + 1)
                End If
            Else
                If TabPagesIndex = TabDisplayNew.TabCount - 1 Then
                    TabDisplayNew.SelectTab(TabPagesIndex - 1)
                Else
                    TabDisplayNew.SelectTab(TabPagesIndex + 1)
                End If
            End If

            ' TabPagesIndex still points at the closing page, because the selection changed but no
            ' page has been removed yet.
            RemoveWindowsSubMenu(TabDisplayNew.TabPages(TabPagesIndex).Name)
            ControlRedraw(True)
            TabDisplayNew.TabPages.Remove(TabDisplayNew.TabPages(TabPagesIndex))

            ' Marks the newly selected tab in the Windows menu.
            CheckWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)

            If gFindShown Then FrmFind.LoadLookIn()

            ' Once a single SQL tab remains, the close button and the menu item are disabled,
            ' matching the guard at the top.
            If gShowNewSQLTab Then
                If TabDisplayNew.TabCount = 2 Then
                    ButCloseSQL.Enabled = False
                    MnuCloseSQL.Enabled = False
                End If
            Else
                If TabDisplayNew.TabCount = 1 Then
                    ButCloseSQL.Enabled = False
                    MnuCloseSQL.Enabled = False
                End If
            End If
        Catch ex As Exception

        Finally
            TabDispRes_SizeChanged(TabDisplayNew)
            ControlRedraw(False)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes and removes the undo and redo entries whose item 1 equals pIndex. Slot controls are
    ''' disposed from the last one back, so Count stays a valid index as items go, and each entry is
    ''' removed by its 1-based position counted in lTabIndex.
    ''' </summary>
    Private Sub RemoveUndoBuffer(ByVal pIndex As Integer)

        Try
            Dim lTabIndex As Integer = 0
            Dim lRedoBufferCol As Collection
            Dim lUndoBufferCol As Collection
            Dim lColForDispose As Collection
            Dim lCurRTxt As MyRichTextBox

            For Each lUndoBufferCol In gRTxtUndoCol
                lTabIndex = lTabIndex + 1

                If pIndex = lUndoBufferCol(1) Then
                    lColForDispose = lUndoBufferCol(2)

                    Do While lColForDispose.Count <> 0
                        lCurRTxt = lColForDispose(lColForDispose.Count)
                        lCurRTxt.Dispose()
                        lColForDispose.Remove(lColForDispose.Count)
                    Loop

                    ' Only the first matching entry is removed; the loop stops right after the
                    ' Remove.
                    gRTxtUndoCol.Remove(lTabIndex)
                    Exit For
                End If
            Next

            lTabIndex = 0
            For Each lRedoBufferCol In gRTxtRedoCol
                lTabIndex = lTabIndex + 1
                If pIndex = lRedoBufferCol(1) Then
                    lColForDispose = lRedoBufferCol(2)
                    Do While lColForDispose.Count <> 0
                        lCurRTxt = lColForDispose(lColForDispose.Count)
                        lCurRTxt.Dispose()
                        lColForDispose.Remove(lColForDispose.Count)
                    Loop

                    gRTxtRedoCol.Remove(lTabIndex)
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the slot collection (item 2) of the first undo entry whose item 1 equals pIndex. It
    ''' returns Nothing when no entry matches or the lookup throws.
    ''' </summary>
    Private Function GetUndoBufferItemsCol(ByVal pIndex As Integer) As Collection
        Try
            GetUndoBufferItemsCol = Nothing
            For Each lUndoBufferCol As Collection In gRTxtUndoCol
                If pIndex = lUndoBufferCol(1) Then
                    GetUndoBufferItemsCol = lUndoBufferCol(2)
                    Exit For
                End If
            Next

        Catch ex As Exception
            GetUndoBufferItemsCol = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same lookup, made against gRTxtRedoCol.
    ''' </summary>
    Private Function GetRedoBufferItemsCol(ByVal pIndex As Integer) As Collection
        Try
            GetRedoBufferItemsCol = Nothing
            For Each lRedoBufferCol As Collection In gRTxtRedoCol
                If pIndex = lRedoBufferCol(1) Then
                    GetRedoBufferItemsCol = lRedoBufferCol(2)
                    Exit For
                End If
            Next

        Catch ex As Exception
            GetRedoBufferItemsCol = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Records pCurRTxt's content and selection in the current tab's undo slots. A slot Tag of ""
    ''' or unset marks an empty slot, since an unset Tag equals "" in VB's loose comparison, and "1"
    ''' marks a filled one. With pIni, the snapshot overwrites slot 1 and the position resets to 1.
    ''' </summary>
    Private Sub PushUndoBufferItems(ByRef pCurRTxt As Object, Optional ByVal pIni As Boolean = False)

        Try
            Dim lUndoBufferCol As Collection
            Dim lTextBox1 As TextBox
            Dim lTextBox2 As TextBox
            Dim lCntr1 As Byte = 0
            Dim lCurEmptyBufferCntr As Byte = 0

            lUndoBufferCol = GetUndoBufferItemsCol(CInt(Val(Mid(TabDisplayNew.SelectedTab.Name, 7))))

            If lUndoBufferCol Is Nothing Then
                Exit Sub
            End If

            lCntr1 = 0
            lCurEmptyBufferCntr = 0
            lTextBox2 = lUndoBufferCol(1)
            lCurEmptyBufferCntr = 0

            ' A normal push puts the snapshot in the first empty slot from 2 upward, and that
            ' slot's number becomes the position; e.g. with slots 1 to 3 filled, slot 4 is used
            ' and the position becomes 4.
            If pIni = False Then
                For lCntr1 = 2 To gUndoRedoBufferCount

                    lTextBox1 = lUndoBufferCol(lCntr1)
                    If lTextBox1.Tag = "" Then
                        lTextBox2.Tag = lCntr1.ToString
                        lTextBox2 = lTextBox1
                        lCurEmptyBufferCntr = lCntr1
                        Exit For
                    End If
                Next
                ' When all slots are full, each slot takes the text and selection of the next,
                ' which drops the oldest snapshot. The new snapshot goes into the last slot, and
                ' the position becomes gUndoRedoBufferCount; e.g. with 5 slots, slots 1 to 4 take
                ' the content of slots 2 to 5, and slot 5 gets the new snapshot.
                If lCurEmptyBufferCntr = 0 Then
                    For lCntr1 = 1 To gUndoRedoBufferCount - 1
                        lTextBox2 = lUndoBufferCol(lCntr1)
                        lTextBox1 = lUndoBufferCol(lCntr1 + 1)
                        lTextBox2.Text = lTextBox1.Text
                        lTextBox2.SelectionStart = lTextBox1.SelectionStart
                        lTextBox2.SelectionLength = lTextBox1.SelectionLength
                    Next

                    lTextBox2 = lUndoBufferCol(1)
                    lTextBox2.Tag = gUndoRedoBufferCount.ToString
                    lTextBox2 = lUndoBufferCol(gUndoRedoBufferCount)
                End If
            End If

            ' Rich text boxes are stored as RTF so their formatting comes back on undo; other
            ' controls store plain text.
            If TypeOf pCurRTxt Is MyRichTextBox Then
                lTextBox2.Text = pCurRTxt.Rtf
            Else
                lTextBox2.Text = pCurRTxt.Text
            End If
            lTextBox2.Tag = "1"
            lTextBox2.SelectionStart = pCurRTxt.SelectionStart
            lTextBox2.SelectionLength = pCurRTxt.SelectionLength
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Restores the snapshot one step back from the current tab's undo position into pCurRTxt. With
    ''' position p in slot 1's Tag, it sets the position to p-1, moves slot p to the redo buffer and
    ''' empties it, then pastes slot p-1's RTF over the whole box and restores that snapshot's
    ''' selection. Position 1 means there is nothing to undo.
    ''' </summary>
    Private Sub UndoRTxt(ByRef pCurRTxt As MyRichTextBox)
        ' Kept so the Finally block can put the status bar text back.
        Dim lStatusbarText As String = StsBarPnl1.Text
        If gSQLFileLoading Or gSQLExecuting Then Exit Sub
        Dim lUndoBufferCol As Collection


        Try
            Dim lCntr1 As Byte = 0
            Dim lCntr2 As Byte = 0
            Dim lTextBox As TextBox
            Dim lTextBox1 As TextBox

            Dim pDataObject As New DataObject
            Dim lCurUndoIndex As Byte

            lUndoBufferCol = GetUndoBufferItemsCol(CInt(Val(Mid(TabDisplayNew.SelectedTab.Name, 7))))

            If lUndoBufferCol Is Nothing Then
                Exit Sub
            End If

            lCntr1 = 0
            lCntr2 = 0

            lTextBox = lUndoBufferCol(1)
            lCurUndoIndex = Val(lTextBox.Tag)

            If lCurUndoIndex = 1 Then Exit Sub

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Undoing changes... Please wait."

            StsBarPnl1.Icon = StsBarIcon.Icon
            Me.Cursor = Cursors.WaitCursor

            lTextBox.Tag = (lCurUndoIndex - 1).ToString
            lTextBox = lUndoBufferCol(lCurUndoIndex - 1)
            ' The body runs at most once because of the Exit For at its end, so only slot p is
            ' passed to PushRedoBufferItems and cleared.
            For lCntr1 = lCurUndoIndex To gUndoRedoBufferCount
                lTextBox1 = lUndoBufferCol(lCntr1)
                If lTextBox1.Tag <> "" Then
                    PushRedoBufferItems(lTextBox1)
                    lTextBox1.Tag = ""
                    lTextBox1.Clear()
                Else
                    Exit For
                End If
                Exit For
            Next

            ' Pasting the current clipboard into RTxtExport captures its text in Clipboard_Str.
            ' This lets the user's clipboard text be put back after the clipboard has carried the
            ' RTF snapshot.
            RTxtExport.Clear()
            RTxtExport.Paste()
            Clipboard_Str = RTxtExport.Text

            ' Selecting all and then pasting this RTF DataObject replaces the box's whole content
            ' with the stored snapshot.
            pDataObject.SetData(DataFormats.Rtf, lTextBox.Text)
            Clipboard.SetDataObject(pDataObject)
            pCurRTxt.Enabled = False
            pCurRTxt.SelectAll()
            pCurRTxt.Paste()
            ' Only the text form of the earlier clipboard is restored; if it held no text, the
            ' clipboard is left empty.
            Clipboard.Clear()
            If Clipboard_Str <> "" Then
                Clipboard.SetText(Clipboard_Str)
            End If

            pCurRTxt.Enabled = True

            pCurRTxt.SelectionStart = lTextBox.SelectionStart
            pCurRTxt.SelectionLength = lTextBox.SelectionLength

        Catch ex As Exception
            MessageBox.Show("Error occured when undoing changes." & vbCrLf & vbCrLf & ex.Message, gAppName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs even after an error, so the box is re-enabled and focused, and the cursor and
            ' status bar return to normal.
            pCurRTxt.Enabled = True

            pCurRTxt.Focus()

            StsBarPnl1.Text = lStatusbarText
            StsBarPnl1.Icon = Nothing
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
