#Region "Imports"

Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading
Imports System.Data.OracleClient
Imports Microsoft.Office.Interop
Imports System.Text.RegularExpressions

#End Region

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Win32 Controls"


#End Region

#Region "Controls"

#End Region

#Region "Local Members"

#End Region

#Region "Functions/Subs"

    ''' <summary>
    ''' Saves the text and selection of pCurRTxt as the newest redo entry for the selected tab. The
    ''' buffer is the collection for the tab number read from the selected tab's name from the
    ''' seventh character on. Val reads only leading digits and gives 0 if there are none. Any
    ''' exception is swallowed without notice.
    ''' </summary>
    Private Sub PushRedoBufferItems(ByRef pCurRTxt As Object)

        Try
            Dim i As Byte, redoindex As Byte
            Dim indexColTxtBox As Collection
            Dim bufferTxtBox As System.Windows.Forms.TextBox
            Dim lastTxtBox As System.Windows.Forms.TextBox

            'redo buffer handling for the current active tab/file
            'as user does system.undo operations, the current state is pushed into the 1st buffer item
            'and all older items immediately after it -- to save time we only push once we detect a change
            'then set the flag for it to push one more time if a system.undo event has occurred    Mar 2011

            'first get the collection
            indexColTxtBox = GetRedoBufferItemsCol(Val(Mid(TabDisplayNew.SelectedTab.Name, 7)))
            '++++++IMPORTANT++++++

            'collection.item starts at 1 -- NOT ZERO
            'push current values to bindex textbox starting at bottom ending at top
            If indexColTxtBox Is Nothing Then Exit Try
            i = 0
            redoindex = 0

            'find the last slot not used and store it...
            '-------------------------------------------
            lastTxtBox = indexColTxtBox(1)
            ' Slot 1 doubles as the index. Its Tag holds the number of the newest filled slot, and
            ' a blank Tag means the whole buffer is empty, in which case slot 1 itself takes the
            ' entry.
            redoindex = 0
            If lastTxtBox.Tag = "" Then
                'if the last textbox is "" that means the buffer is empty
                'so write to it now
                'redoindex -- allready = 0 (see above)
            Else
                'find the next textbox.tag that is blank -- if no blank then max buffer items has
                'been reached -- while redoindex=0
                For i = 2 To gUndoRedoBufferCount
                    bufferTxtBox = indexColTxtBox(i)
                    If bufferTxtBox.Tag = "" Then
                        'store buffer to write to in redoindex
                        lastTxtBox.Tag = i.ToString
                        lastTxtBox = bufferTxtBox
                        redoindex = i
                        Exit For
                    End If
                Next i
                'if redoindex = 0 -- reached max buffer limit so reused last one
                'rmember lastTxtBox allready = indexcoltxtbox(1)
                If redoindex = 0 Then
                    ' The buffer is full, so every slot moves up one, the oldest text in slot 1 is
                    ' dropped, and the newest entry goes into the last slot. With a count of 5,
                    ' slot 2 moves to 1, and so on up to slot 5 moving to 4; then slot 5 gets the
                    ' current text.
                    For i = 1 To (gUndoRedoBufferCount - 1)
                        lastTxtBox = indexColTxtBox(i)
                        bufferTxtBox = indexColTxtBox(i + 1)
                        lastTxtBox.Text = bufferTxtBox.Text
                        lastTxtBox.SelectionStart = bufferTxtBox.SelectionStart
                        lastTxtBox.SelectionLength = bufferTxtBox.SelectionLength
                    Next i

                    lastTxtBox = indexColTxtBox(1)
                    ' Once the buffer is full, the pointer stays at the last slot.
                    lastTxtBox.Tag = gUndoRedoBufferCount.ToString
                    lastTxtBox = indexColTxtBox(gUndoRedoBufferCount)
                End If
            End If

            ' Tag "1" marks the written slot as in use. When that slot is slot 1, the same Tag
            ' makes the pointer read 1.
            lastTxtBox.Text = pCurRTxt.text
            lastTxtBox.Tag = "1"
            lastTxtBox.SelectionStart = pCurRTxt.SelectionStart
            lastTxtBox.SelectionLength = pCurRTxt.SelectionLength
            'set the active cursor position of the buffer being pushed to match that of the current RTxt
            'it will later be used to set the current rtxt if selected

        Catch ex As Exception

        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the whole text of pCurRTxt with the newest redo entry for the selected tab, then
    ''' removes that entry. It returns at once while a file loads or SQL runs, before anything is
    ''' changed.
    ''' </summary>
    Private Sub RedoRTxt(ByRef pCurRTxt As MyRichTextBox)

        ' Kept so the Finally block can put the status text back after the wait message.
        Dim StsBarPnl1Text As String = StsBarPnl1.Text
        Dim clipSaved As Boolean = False

        If gSQLFileLoading Or gSQLExecuting Then Exit Sub

        Try
            Dim i As Byte, redoindex As Byte
            Dim DataClip As System.Windows.Forms.DataObject
            Dim indexColTxtBox As Collection
            Dim bufferTxtBox As System.Windows.Forms.TextBox

            'redo buffer handling for the current active tab/file
            'as user does system.undo operations, the current state is pushed into the 1st buffer item
            'and all older items immediately after it -- to save time we only push once we detect a change
            'all buffers are pushed down one if a system.redo is already active which will happen if the
            'user has not done something new  since a system.undo -- so three system.undo's by user followed by three system.redo's
            'will work.  If at any point the user types something new then all system.redo's are buffer reset 

            indexColTxtBox = GetRedoBufferItemsCol(Val(Mid(TabDisplayNew.SelectedTab.Name, 7)))

            'collection.item starts at 1 -- NOT ZERO
            'push current values to bindex textbox starting at bottom ending at top
            'reset it to start at 1 each for loop so no system.undo stack bleed over -- then restack
            If indexColTxtBox Is Nothing Then Exit Try
            i = 0
            redoindex = 0
            DataClip = New System.Windows.Forms.DataObject()
            bufferTxtBox = indexColTxtBox(1)
            ' Val of slot 1's Tag gives the newest slot. A blank Tag gives 0, meaning there is
            ' nothing to redo, and Exit Try still runs the Finally reset.
            redoindex = Val(bufferTxtBox.Tag)
            If redoindex = 0 Then
                Exit Try
            End If

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Redoing changes... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon
            Me.Cursor = Cursors.WaitCursor

            ' When only slot 1 holds an entry, it is applied directly and its Tag is cleared
            ' below, which leaves the buffer empty. Otherwise the pointer drops by one: with the
            ' Tag at 3, slot 3 is applied and the Tag becomes 2.
            If redoindex = 1 Then
                redoindex += 1
            Else
                bufferTxtBox.Tag = (redoindex - 1).ToString
                bufferTxtBox = indexColTxtBox(redoindex)
            End If

            'keep the current clipboard text
            RTxtExport.Clear()
            RTxtExport.Paste()
            Clipboard_Str = RTxtExport.Text
            clipSaved = True

            'to clipboard -- do NOT use pcurrtxt rtxtexportclipboard used as temporary working area
            DataClip.SetData(DataFormats.Rtf, bufferTxtBox.Text)
            ' Pasting over a select-all replaces the whole content of pCurRTxt with the buffer
            ' text.
            Clipboard.SetDataObject(DataClip)

            PushUndoBufferItems(bufferTxtBox, False)

            'disable update events
            pCurRTxt.Enabled = False
            pCurRTxt.SelectAll()
            pCurRTxt.Paste()
            Clipboard.Clear()
            ' Clipboard.SetText throws on an empty string, so an empty clipboard is left cleared.
            If Clipboard_Str <> "" Then Clipboard.SetText(Clipboard_Str)
            clipSaved = False

            ' The selection saved with the entry is restored, not the one left by the paste.
            pCurRTxt.SelectionStart = bufferTxtBox.SelectionStart
            pCurRTxt.SelectionLength = bufferTxtBox.SelectionLength

            ' The applied slot is emptied so it counts as free for the next push.
            bufferTxtBox.Tag = ""
            bufferTxtBox.Clear()


        Catch ex As Exception
            If clipSaved Then
                Try
                    Clipboard.Clear()
                    If Clipboard_Str <> "" Then Clipboard.SetText(Clipboard_Str)
                Catch
                End Try
            End If
            MessageBox.Show(ex.Message, "Redo", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' This runs on every path, including an empty buffer or an exception, so the editor is
            ' never left disabled and the status bar and cursor are reset.
            pCurRTxt.Enabled = True
            pCurRTxt.Focus()

            StsBarPnl1.Text = StsBarPnl1Text
            StsBarPnl1.Icon = Nothing
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub TabSQLNew_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        If gNewSQLTabSelected Then Exit Sub
        TabSQL_Enter()

    End Sub

    Private Sub TabSQLResults_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        'added for CouldBeCursor issues
        If gDoingUndoRedo Then Exit Sub

        Dim pGridView As System.Windows.Forms.DataGridView = GetActiveControl("GRID", -1)
        ' Panel 8 shows the grid's Tag, and the line/column display gets the grid's row count
        ' instead of a text position.
        If Not pGridView Is Nothing Then
            StsBarPnl8.Text = pGridView.Tag
            SetLineCol(Nothing, pGridView.Rows.Count)

            'to solve auto in focus issue on load with multiple children allready open
            pGridView.Focus()
        End If

    End Sub

    Private Sub TabSQLResults_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim pGridView As System.Windows.Forms.DataGridView = GetActiveControl("GRID", -1)
        If Not pGridView Is Nothing Then
            StsBarPnl8.Text = pGridView.Tag
            SetLineCol(Nothing, pGridView.Rows.Count)

            'to solve auto in focus issue on load with multiple children allready open
            pGridView.Focus()
        End If

    End Sub

    Private Sub TabSQL_Enter()

        ' Recomputes menu and toolbar state for the newly selected tab. It is skipped during a
        ' file load, SQL execution or undo/redo.
        If gSQLFileLoading Or gSQLExecuting Then Exit Sub

        'added for CouldBeCursor issues
        If gDoingUndoRedo Then Exit Sub

        ' Cleared first so DB search and process monitor tabs leave no current file name; only the
        ' Else branch below sets it.
        gCurrentSQLFile = ""

        'make sure we resync the database combobox -- particually for Oracle as it
        'may have changed to another teach/qa schema -- ie from T01 to Q01 with Commit mode
        GetConnection(TVObjects.SelectedNode, "")

        ' Everything that depends on the connection starts disabled and is switched on below, so a
        ' tab switch never keeps the previous tab's state.
        ButRun.Enabled = False
        CmbCommit.Enabled = False
        ConMnuRun.Enabled = False
        MnuQueryPlan.Enabled = False
        ButQueryPlan.Enabled = False
        gShowQueryPlan = False
        MnuFileSearch.Enabled = True
        ButFileSearch.Enabled = True
        MnuProcessMonitor.Enabled = False
        ButProcMon.Enabled = False
        MnuGoToLine.Enabled = True

        '-- addeed oracle and ?and actually any of the last records 
        If mCon IsNot Nothing And (mLastSelServerType = "Oracle" Or mLastSelServerType = "IBM DB2" Or (mLastSelServerType = "SQLServer" Or mLastSelServerType = "Sybase") And CmbDatabaseRef.Text <> "[No Schema Selected]") Then

            ' This is reached for Oracle or IBM DB2, and for SQLServer or Sybase only when a
            ' schema is selected. And binds tighter than Or, so the schema test applies to those
            ' two alone. Other server types never enable Run.
            ButRun.Enabled = True
            ConMnuRun.Enabled = True

            'commit/rollback for oracleonly for now file
            If mLastSelServerType = "Oracle" Then CmbCommit.Enabled = True

            'query plan not supported for IBM DB2
            If mLastSelServerType <> "IBM DB2" Then
                ' gShowQueryPlan follows the pressed state of ButQueryPlan only while that button
                ' is enabled, so IBM DB2 never shows a plan.
                MnuQueryPlan.Enabled = True
                ButQueryPlan.Enabled = True
            End If
            'now see if pressed down by stsbarqp checked
            If ButQueryPlan.Checked And ButQueryPlan.Enabled Then gShowQueryPlan = True

        End If

        'DB Search enabled also
        If mCon IsNot Nothing Then

            ' DB search and the process monitor need only a connection, not a schema. The process
            ' monitor stays off for IBM DB2.
            MnuDBSearch.Enabled = True
            ButDBSearch.Enabled = True
            'active session monitor not supported for iseriesdb2 yet 
            If mLastSelServerType <> "IBM DB2" Then MnuProcessMonitor.Enabled = True
            'active session monitor not supported for iseriesdb2 yet 
            If mLastSelServerType <> "IBM DB2" Then ButProcMon.Enabled = True

        End If

        If gShowNumLabel Then
            'determine if numgrd is on the active tab
            GrdNumActive = GetActiveControl("NUMGRD", -1)
        End If

        'disable save and save as
        If Mid(TabDisplayNew.SelectedTab.Name, 1, 11) = "TabDBSearch" Or Mid(TabDisplayNew.SelectedTab.Name, 1, 10) = "TabProcMon" Then
            ' DB search and process monitor tabs hold no SQL file, so Save, Save As and file
            ' properties are turned off and the captions drop the file name.
            MnuSaveSQL.Text = "&Save"
            MnuSaveSQLAs.Text = "Save As..."
            MnuSaveSQL.Enabled = False
            ButSaveSQL.Enabled = False
            ButSaveSQL.ToolTipText = "Save"
            MnuSaveSQLAs.Enabled = MnuSaveSQL.Enabled
            MnuFileProperties.Enabled = False

            'normally disabled this not allowed as only data grids open-- must be procedure code
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) = "TabProcMon" Then
                ' A process monitor tab overrides the connection checks above. Run, commit mode,
                ' query plan, file search and go-to-line are all turned off again, whatever the
                ' server type.
                ButRun.Enabled = False
                CmbCommit.Enabled = False
                ConMnuRun.Enabled = False
                MnuQueryPlan.Enabled = False
                ButQueryPlan.Enabled = False
                gShowQueryPlan = False
                MnuFileSearch.Enabled = False
                ButFileSearch.Enabled = False
                MnuGoToLine.Enabled = False

                If gFindShown AndAlso FrmFind.Visible Then
                    'find window is shown -- hide it
                    FrmFind.Visible = False
                End If

                Dim GrdActive As System.Windows.Forms.DataGridView
                GrdActive = GetActiveControl("GRID", -1)
                If Not GrdActive Is Nothing Then
                    StsBarPnl3.Text = GrdActive.RowCount.ToString & " Row(s)"
                    StsBarPnl8.Text = ""
                    SetRowColGrid(GrdActive)
                    'to solve auto in focus issue on load with multiple children allready open
                    GrdActive.Focus()
                End If

            End If

            ' A process monitor tab has no editor to track, so gCurrentActiveRTxt stays Nothing
            ' there.
            gCurrentActiveRTxt = Nothing
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) <> "TabProcMon" Then
                gCurrentActiveRTxt = GetActiveControl("RICH", -1)
            End If

        Else

            ' The trimmed tab caption is taken as the file name and shown in the Save captions and
            ' tooltip.
            gCurrentSQLFile = TabDisplayNew.SelectedTab.Text.Trim
            CheckWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
            MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
            MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
            'allow save and save as
            MnuSaveSQL.Enabled = True
            ButSaveSQL.Enabled = True
            ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
            MnuSaveSQLAs.Enabled = MnuSaveSQL.Enabled
            MnuFileProperties.Enabled = True

            gCurrentActiveRTxt = Nothing
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) <> "TabProcMon" Then
                gCurrentActiveRTxt = GetActiveControl("RICH", -1)
            End If

        End If

    End Sub

    Private Sub TxtSQLNew_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        'added for CouldBeCursor issues
        If gDoingUndoRedo Or gRTxtTyping Then Exit Sub
        ' Skipped while SQL runs, during undo/redo and while typing, so focus changes caused by
        ' those do not reset the tracked editor.
        If mRunningSQL Then Exit Sub

        gCurrentActiveRTxt = Nothing
        If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) <> "TabProcMon" Then gCurrentActiveRTxt = GetActiveControl("RICH", -1)

        Dim pGridView As System.Windows.Forms.DataGridView = GetActiveControl("GRID", -1)
        If Not pGridView Is Nothing Then
            StsBarPnl8.Text = pGridView.Tag
            SetLineCol(sender, pGridView.Rows.Count)
        End If

    End Sub

    Private Sub TxtSQLNew_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TxtSQLNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'added for CouldBeCursor issues
        If gDoingUndoRedo Then Exit Sub

        SetLineCol(sender, -1)
    End Sub

    Private Sub TxtSQLNew_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'added for CouldBeCursor issues

        If gDoingUndoRedo Then Exit Sub

        SetLineCol(sender, -1)

    End Sub

    Private Sub ConMnuSqlRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuSqlRefresh.Click
        If gSQLFileLoading Or gSQLExecuting Then Exit Sub
        'added for CouldBeCursor issues
        If gDoingUndoRedo Then Exit Sub

        Dim vStartPos As Integer
        Dim pCurRTxt As MyRichTextBox = GetActiveControl("RICH", -1)
        ' Checked before Try because the Finally block uses pCurRTxt without a test.
        If pCurRTxt Is Nothing Then Exit Sub
        vStartPos = pCurRTxt.SelectionStart

        ' gUndo is held True for the whole recolour and cleared in Finally, even after an
        ' exception.
        Try

            'gundo now set to true for this entire sub
            gUndo = True

            pCurRTxt.Cursor = Cursors.WaitCursor
            Me.Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor appear before the recolour keeps the UI thread busy.
            Application.DoEvents()

            pCurRTxt.Enabled = False
            pCurRTxt.Cursor = Cursors.WaitCursor

            'set everything to default color
            pCurRTxt.SelectAll()
            ' Every character goes back to the scheme colour first, so text that is no longer a
            ' keyword loses its colour.
            pCurRTxt.SelectionColor = gAppSchemeTextColor

            pCurRTxt.SelectionStart = vStartPos
            If mHighlightKeywords Then ColorCodeKeywords(pCurRTxt, False)
            'refresh seems to change it!!!
            pCurRTxt.SelectionStart = vStartPos
            ' The caret is set again because colouring moves it, and a length of 0 drops the
            ' select-all.
            pCurRTxt.SelectionLength = 0

        Catch ex As Exception

        Finally
            pCurRTxt.Enabled = True
            'reset flag here
            gUndo = False
            pCurRTxt.Focus()

            pCurRTxt.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub TxtSQLNew_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        On Error Resume Next
        ' Cleared first so that any error skipped by On Error Resume Next leaves it empty; for
        ' example, Lines of an empty box has no element 0.
        mRTxtCurLineKeyPreview = ""
        If sender.WordWrap = True Then
            ' With word wrap on, GetLineFromCharIndex counts wrapped display lines while Lines
            ' splits only at line breaks, so this branch uses GetLineFromCharIndex_RTxT instead.
            ' pKeyPreviewCurPos is set only on this path.
            pKeyPreviewCurPos = sender.SelectionStart
            'same as below exccept use function getlinefromcharindex_RTxT
            mRTxtCurLineKeyPreview = sender.Lines(sender.GetLineFromCharIndex_RTxT(pKeyPreviewCurPos))
        Else
            'this is code direct from txtsql_keyup in frmquery
            mRTxtCurLineKeyPreview = sender.Lines(sender.GetLineFromCharIndex(sender.SelectionStart))
        End If


    End Sub

#End Region

End Class
End Namespace
