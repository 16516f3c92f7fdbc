' Editor commands and tool-strip handling for the main query form. It opens the relationship
' dialog, recolours or rewraps the editor on every SQL tab, jumps to a line, runs a script file,
' opens a DB2 command window, and saves and restores tool-strip positions. Several commands exit
' at once while the shared flags gSQLFileLoading, gSQLExecuting or gDoingUndoRedo are set. The
' bulk editor updates raise gDoingUndoRedo themselves while they run. Layout changes sit between
' ControlRedraw(True) and ControlRedraw(False) so the window repaints once at the end, and setting
' changes are saved to My.Settings straight away.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Global Vars"

#End Region

#Region "TOOLCONSTS"

    ' Pinvoke for API function
    'End of Pinvoke

#End Region

#Region "Entity Relationship"

    ''' <summary>
    ''' Copies the current server type, server name and schema into the shared gTranSource values,
    ''' so they hold the form's current selection while the modal FrmRelation runs.
    ''' </summary>
    Private Sub EntityRelationship()
        If LicenseCheck(False) = False Then Exit Sub
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub

        ' With no open connection the command does nothing and shows no message.
        If mCon Is Nothing Then
            Exit Sub
        End If

        gTranSourceServerType = mServType
        gTranSourceServerName = CmbServerRef.Text
        gTranSourceDB = CmbDatabaseRef.Text

        ' The placeholder text is compared literally, so the check only catches the combo box
        ' while it still shows that exact entry.
        If gTranSourceDB = "[No Schema Selected]" Then
            MessageBox.Show("Please select a Schema to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        mLastSelDB = CmbDatabaseRef.Text

        Me.Cursor = Cursors.WaitCursor

        FrmRelation.ShowDialog()

        Me.Cursor = Cursors.Default

        ' Read again after the dialog closes, so mLastSelDB reflects the combo box as it stands
        ' then.
        mLastSelDB = CmbDatabaseRef.Text

    End Sub

#End Region

#Region "SENDMAIL"

    Private Sub SendMail(ByVal strFrom As String, ByVal strTo As String, ByVal strCC As String, _
                         ByVal strSubject As String, ByVal strBody As String, _
                         ByVal strAttachments As String, _
                         ByVal strSMTPServer As String)

    End Sub

#End Region

#Region "RESETCOLORCODING"

    ''' <summary>
    ''' Walks every tab page and restyles the editor it holds. GetActiveControl returns Nothing for
    ''' tabs without one, and those tabs are skipped. When pHighlightKeywords is False, the whole
    ''' text is set to the plain scheme colour; otherwise ColorCodeKeywords recolours it.
    ''' gDoingUndoRedo stays True for the whole loop and is cleared in Finally even if a tab throws.
    ''' </summary>
    Private Sub ResetColorCoding(ByVal pHighlightKeywords As Boolean)
        Dim mCurrRich As MyRichTextBox
        Dim mCurrRichStartPostion As Integer
        Dim mLoop As Integer
        Dim mEx As Exception

        Try
            Me.Cursor = Cursors.WaitCursor
            gDoingUndoRedo = True

            Application.DoEvents()

            Me.Cursor = Cursors.WaitCursor

            For mLoop = 0 To Me.TabDisplayNew.TabPages.Count - 1
                mCurrRich = DirectCast(GetActiveControl("RICH", mLoop), MyRichTextBox)

                If mCurrRich IsNot Nothing Then
                    ' The caret is saved first because SelectAll and keyword colouring move the
                    ' selection. It is restored afterwards with zero length, so no text is left
                    ' highlighted.
                    mCurrRichStartPostion = mCurrRich.SelectionStart

                    mCurrRich.ForeColor = gAppSchemeTextColor

                    mCurrRich.Font = gAppSchemeSQLFont
                    mCurrRich.SyncLineNumberFont = gLineNumFontSync

                    ' Plain mode colours everything at once by selecting all text and setting one
                    ' selection colour. The control is disabled only for those two steps.
                    If pHighlightKeywords = False Then
                        mCurrRich.Enabled = False
                        mCurrRich.SelectAll()
                        mCurrRich.SelectionColor = gAppSchemeTextColor
                        mCurrRich.Enabled = True
                    Else
                        ColorCodeKeywords(mCurrRich, False)
                    End If

                    mCurrRich.SelectionStart = mCurrRichStartPostion
                    mCurrRich.SelectionLength = 0
                End If

            Next

        Catch mEx
        Finally
            gDoingUndoRedo = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "RESETSQLWORDWRAP"

    ''' <summary>
    ''' Applies one word-wrap value to the editor on every tab, skipping tabs without one.
    ''' gDoingUndoRedo is raised for the loop and always cleared in Finally.
    ''' </summary>
    Private Sub ResetSQLWordWrap(ByVal pSQLWordWrap As Boolean)
        Dim mCurrRich As MyRichTextBox
        Dim mLoop As Integer
        Dim mEx As Exception

        Try
            Me.Cursor = Cursors.WaitCursor

            gDoingUndoRedo = True

            Application.DoEvents()

            Me.Cursor = Cursors.WaitCursor

            For mLoop = 0 To Me.TabDisplayNew.TabPages.Count - 1
                mCurrRich = DirectCast(GetActiveControl("RICH", mLoop), MyRichTextBox)

                If mCurrRich IsNot Nothing Then
                    If pSQLWordWrap = False Then
                        mCurrRich.WordWrap = False
                    Else
                        mCurrRich.WordWrap = True
                    End If
                End If

            Next

        Catch mEx
        Finally
            gDoingUndoRedo = False
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "GO TO LINE"

    Private Sub MnuGoToLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGoToLine.Click
        GoToLineNumber()
    End Sub

    ''' <summary>
    ''' FrmGoToLine is expected to leave a 1-based line in gGoToLineNumber, which is reset to 0
    ''' first. If it stays 0, the decrement gives -1 and the caret does not move. Entering 5 becomes
    ''' index 4.
    ''' </summary>
    Private Sub GoToLineNumber(Optional ByVal pGrid As Boolean = False)
        Dim mLineNumber As Integer
        Dim mEx As Exception

        If MnuGoToLine.Enabled = False Then Exit Sub

        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub

        Try
            gGoToLineNumber = 0
            FrmGoToLine.ShowDialog()
            gGoToLineNumber = gGoToLineNumber - 1
            If gGoToLineNumber >= 0 Then

                With DirectCast(GetActiveControl("RICH", -1), MyRichTextBox)
                    ' Out-of-range lines are clamped to the last one. For example, 500 in a
                    ' 120-line editor becomes index 119.
                    If gGoToLineNumber >= .Lines.Length Then
                        gGoToLineNumber = .Lines.Length - 1
                    End If
                    .SelectionStart = .GetFirstCharIndexFromLine(gGoToLineNumber)
                    .SelectionLength = 0
                    .Focus()
                End With

            End If

        Catch mEx

        End Try

    End Sub

#End Region

#Region "CREATE DB2 CATALOG FILE"

    ''' <summary>
    ''' Writes a batch script into gAppTempPath and runs it through DB2CMD found under pBinPath. The
    ''' script catalogs a TCP/IP node and a database, both named mDefaultDB, connects as mLoginUser,
    ''' and leaves the db2 prompt open. The process is started without waiting for it.
    ''' </summary>
    Public Sub CreateDB2CatalogFile(ByVal pBinPath As String)
        Dim mErrText As String
        Dim mText As String
        Dim mWStream As System.IO.StreamWriter = Nothing
        Dim mFS As FileStream
        Dim mEx As Exception

        mErrText = vbCrLf & vbCrLf & "Please check if PATH Variable is correctly set."

        Try

            mText = ""

            ' The prefix is put in front of the PATH hint built above, so any failure shows both
            ' sentences together.
            mErrText = "Error occured while opening DB2 Command Line Processor" & mErrText

            ' Any earlier script is removed first so that FileMode.Create starts from a fresh
            ' file.
            If File.Exists(gAppTempPath & gDB2CatalogFileName) Then
                File.Delete(gAppTempPath & gDB2CatalogFileName)
            End If

            mFS = New FileStream(gAppTempPath & gDB2CatalogFileName, FileMode.Create, FileAccess.Write)
            mWStream = New StreamWriter(mFS)

            mText = mText & "TITLE IBM DB2 : " & gAppName & " - Connecting... Please wait." & vbCrLf

            mText = mText & "@ECHO OFF" & vbCrLf
            mText = mText & "cls" & vbCrLf

            ' For a server written as host\instance, only the host is used. For "dbhost\DB2",
            ' IndexOf gives 6 and Mid(…, 1, 6) yields "dbhost".
            If mServer.Contains("\") Then
                mText = mText & "db2 catalog tcpip node " & mDefaultDB & " remote " & Mid(mServer, 1, mServer.IndexOf("\")) & " server " & mPort & vbCrLf
            Else
                mText = mText & "db2 catalog tcpip node " & mDefaultDB & " remote " & mServer & " server " & mPort & vbCrLf
            End If

            mText = mText & "cls" & vbCrLf
            mText = mText & "db2 catalog database " & mDefaultDB & " at node " & mDefaultDB & vbCrLf
            mText = mText & "cls" & vbCrLf
            ' The password is never written to the file. The script expands %DB2GETPASS%, which is
            ' set only in the child process's environment further down.
            mText = mText & "db2 connect to " & mDefaultDB & " user " & mLoginUser & " using %DB2GETPASS%" & vbCrLf
            mText = mText & "cls" & vbCrLf
            mText = mText & "TITLE IBM DB2 : " & gAppName & " - [" & mServer & "\" & mLoginUser & "]" & vbCrLf
            mText = mText & "db2" & vbCrLf

            mWStream.WriteLine(mText)

            mWStream.Close()

            File.SetAttributes(gAppTempPath & gDB2CatalogFileName, FileAttributes.Hidden Or FileAttributes.System)

            Dim se As System.Diagnostics.ProcessStartInfo
            Dim mProcess As System.Diagnostics.Process

            se = New System.Diagnostics.ProcessStartInfo(pBinPath & "DB2CMD")
            se.WorkingDirectory = gAppTempPath
            se.Arguments = gDB2CatalogFileName

            ' UseShellExecute must be False for the EnvironmentVariables entry to reach the child
            ' process.
            se.UseShellExecute = False
            se.EnvironmentVariables("DB2GETPASS") = mPass
            se.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden

            mProcess = System.Diagnostics.Process.Start(se)

        Catch mEx
            MessageBox.Show(mErrText, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The writer may already be closed, or never created if an early step failed. The
            ' inner Try absorbs whatever this second Close raises.
            Try
                mWStream.Close()
            Catch mEx

            End Try
        End Try
    End Sub


#End Region

#Region "MY TAB DISPLY NEW"

#Region "MyTabDisplayNew_DrawItem"

    Private Sub MyTabDisplayNew_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

    End Sub

#End Region

#Region "MyTabDisplayNew_Selecting"

    ''' <summary>
    ''' When gShowNewSQLTab is on, the last tab works as a "new tab" button. Selecting it is
    ''' cancelled, so the current tab stays active, and gNewSQLTabSelected is raised for other code
    ''' to act on.
    ''' </summary>
    Private Sub MyTabDisplayNew_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        If gShowNewSQLTab = False Then Exit Sub

        If e.TabPageIndex = Me.TabDisplayNew.TabCount - 1 Then
            gNewSQLTabSelected = True
            e.Cancel = True
        End If

    End Sub

#End Region

#End Region

#Region "ResizeGridColumns"

    ''' <summary>
    ''' Enforces a minimum column width of 100 pixels. Columns already wider keep their width.
    ''' </summary>
    Private Sub ResizeGridColumns(ByRef pGrid As DataGridView)
        Dim mLoop As Integer
        Dim mEx As Exception

        Try
            With pGrid
                For mLoop = 0 To .ColumnCount - 1
                    If .Columns(mLoop).Width < 100 Then
                        .Columns(mLoop).Width = 100
                    End If
                Next
            End With
        Catch mEx
        End Try

    End Sub

#End Region

#Region "RUN SCRIPT"

    ''' <summary>
    ''' Loads the chosen file as plain text into the hidden RTxtExport box and passes that text to
    ''' ButRunSQL. If the current tab's name does not start with "TabSQL", a new SQL window is
    ''' opened first, named after the file.
    ''' </summary>
    Private Sub MnuRunScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRunScript.Click
        Dim mLines() As String
        Dim mFile As String
        Dim mEx As Exception
        Dim mShowQueryPlanUOW As Boolean

        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub

        If LicenseCheck(False) = False Then Exit Sub

        ' Set before the Try so Finally never turns the query plan back on unless it was on before
        ' this run.
        mShowQueryPlanUOW = False

        Try

            mFile = ""
            ReDim mLines(0 To 0)
            FileDiag.Title = "Open File"
            FileDiag.FileName = ""
            FileDiag.Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"

            If FileDiag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If FileDiag.FileName.Trim() <> "" Then
                    mFile = FileDiag.FileName.Trim

                    If System.IO.File.Exists(mFile) = False Then
                        MessageBox.Show(mFile & " does not exist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Exit Sub inside the Try still runs Finally, which clears the buffer and
                        ' resets the cursor.
                        Exit Sub
                    End If


                    Me.Cursor = Cursors.WaitCursor
                    ' Only the last path segment is used as the window name. "C:\scripts\load.sql"
                    ' gives "load.sql".
                    mLines = Split(FileDiag.FileName, IO.Path.DirectorySeparatorChar)
                    RTxtExport.Clear()
                    RTxtExport.LoadFile(mFile, RichTextBoxStreamType.PlainText)
                    If Mid(Me.TabDisplayNew.SelectedTab.Name, 1, 6) <> "TabSQL" Then
                        AddSQLWindow("", mLines(mLines.GetUpperBound(0)), False, False)
                    End If

                    mShowQueryPlanUOW = gShowQueryPlan

                    ' Query-plan display is switched off for the script run and restored in
                    ' Finally.
                    gShowQueryPlan = False

                    ButRunSQL(False, "", "", RTxtExport.Text, False, "", "", "", "Function", True)

                End If

            End If

        Catch mEx
            MessageBox.Show("Error occured while executing SQL script." & vbCrLf & vbCrLf & mEx.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            RTxtExport.Clear()

            If mShowQueryPlanUOW = True Then
                gShowQueryPlan = True
            End If

            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "WORD WRAP"

    Private Sub MnuWordWrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuWordWrap.Click

        ' Reads Checked as it stands when Click fires, stores it in the global and in settings,
        ' then rewraps every editor.
        If MnuWordWrap.Checked = True Then
            gSQLWordWrap = True

            My.Settings.SQLWordWrap = True
        Else
            gSQLWordWrap = False

            My.Settings.SQLWordWrap = False
        End If

        My.Settings.Save()
        My.Settings.Reload()

        Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor
        ControlRedraw(True)

        ' gSQLWordWrapSetting is True only while ResetSQLWordWrap runs.
        gSQLWordWrapSetting = True

        ResetSQLWordWrap(gSQLWordWrap)

        gSQLWordWrapSetting = False

        ' From here on errors are ignored. A tab that lacks the expected child controls skips its
        ' refresh but still reaches ControlRedraw(False), so the window lock is released.
        On Error Resume Next

        If Mid(TabDisplayNew.SelectedTab.Name, 1, WM_SETREDRAW) = "TabDBSearch" Then
            TabDisplayNew.TabPages(TabDisplayNew.SelectedIndex).Controls(0).Controls(1).Controls(0).Refresh()
        Else
            ' SQL tabs are reached through named children, a splitter and then its panel.
            TabDisplayNew.TabPages(TabDisplayNew.SelectedIndex).Controls("SQLTABSPLITTER").Controls("SQLTABSPLITTERPANEL").Refresh()
        End If

        ControlRedraw(False)

    End Sub

#End Region

#Region "LIST COLUMNS SEARCH"

    Private Sub LstColumns_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LstColumns.DoubleClick
        AddSelectedColumn()
    End Sub

    Private Sub LstColumns_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LstColumns.KeyDown
        ' Escape hides the column picker and its label and returns focus to the active editor.
        ' Enter or Space inserts the selected column, as a double-click does.
        If e.KeyCode = Keys.Escape Then
            LstColumns.Visible = False
            LblTableName.Visible = False
            GetActiveControl("RICH", -1).Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Then
            AddSelectedColumn()
        End If
    End Sub

    Private Sub LstColumns_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LstColumns.LostFocus
        ' Hides the picker only while gShowListColumns is set, and clears the flag so later focus
        ' losses do nothing.
        If gShowListColumns = True Then
            LstColumns.Visible = False
            LblTableName.Visible = False
            gShowListColumns = False
        End If
    End Sub

#End Region

#Region "Tool Overflow"

    Private Sub ToolOverFlow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RepaintTabs()
    End Sub

#End Region

#Region "MainToolStripContain"

    Private Sub ToolStrips_EndDrag(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The container height is the strip height times the number of panel rows. Two rows of
        ' 25-pixel strips give 50.
        Me.MainToolStripContain.Size = New Size(Me.Width, ToolStrip1.Height * MainToolStripContain.TopToolStripPanel.Rows.Length)

        Dim mTpos1, mTpos2, mPos1, mPos2, mNPos1, mNPos2 As String
        Dim mLeft, mTop As Integer

        mLeft = 0
        mTop = 0

        mTpos1 = My.Settings.TS1Pos.Trim()
        mTpos2 = My.Settings.TS2Pos.Trim()

        mPos1 = ToolStrip1.Left.ToString & "," & ToolStrip1.Top.ToString
        mPos2 = ToolStrip2.Left.ToString & "," & ToolStrip2.Top.ToString

        ' Saved positions are "left,top" strings. Both values taken here are the part after the
        ' comma, the saved top of each strip. A missing comma leaves 0.
        If mTpos1.Contains(",") Then
            mLeft = Val(Mid(mTpos1, InStr(mTpos1, ",") + 1))
        End If

        If mTpos2.Contains(",") Then
            mTop = Val(Mid(mTpos2, InStr(mTpos2, ",") + 1))
        End If

        ' If either saved top differs from the strip's current Top, DBGetResize relays out the
        ' form.
        If mLeft <> ToolStrip1.Top Or mTop <> ToolStrip2.Top Then
            DBGetResize()
        End If

        ' Settings are written only when a position string actually changed.
        If mTpos1 <> mPos1 Or mTpos2 <> mPos2 Then
            My.Settings.TS1Pos = mPos1
            My.Settings.TS2Pos = mPos2

            My.Settings.Save()
            My.Settings.Reload()
        End If


    End Sub

    ''' <summary>
    ''' Restores both strips from their saved "left,top" strings. Negative values are ignored, so
    ''' that coordinate keeps its designer value.
    ''' </summary>
    Private Sub LoadToolStripContainer()
        Dim mTpos As String = ""
        Dim mLeft, mTop As Integer

        mTop = 0
        mLeft = 0

        'Load ToolStrip1's Position
        mTpos = My.Settings.TS1Pos.Trim()

        If mTpos.Contains(",") Then
            ' The left part keeps the comma, but Val stops at it. "120,25" gives InStr 4, so
            ' Mid(1, 4) is "120," and yields 120, and Mid from 5 yields 25.
            mLeft = Val(Mid(mTpos, 1, InStr(mTpos, ",")))
            mTop = Val(Mid(mTpos, InStr(mTpos, ",") + 1))

            If mLeft >= 0 Then
                ToolStrip1.Left = mLeft
            End If
            If mTop >= 0 Then
                ToolStrip1.Top = mTop
            End If

        End If

        'Load ToolStrip2's Position
        mTpos = My.Settings.TS2Pos.Trim()

        ' With no saved position, ToolStrip2 joins panel row 1 and is placed at TVObjects.Width.
        If mTpos = "" Then
            'Set ToolStrip2's Position Next to ToolStrip1
            MainToolStripContain.TopToolStripPanel.Join(ToolStrip2, 1)
            ToolStrip2.Left = TVObjects.Width
        End If

        If mTpos.Contains(",") Then

            mLeft = Val(Mid(mTpos, 1, InStr(mTpos, ",")))
            mTop = Val(Mid(mTpos, InStr(mTpos, ",") + 1))

            If mTop >= 0 Then
                ToolStrip2.Top = mTop
            End If
            If mLeft >= 0 Then
                ToolStrip2.Left = mLeft
            End If
        End If

        MainToolStripContain.TopToolStripPanel.AutoSize = True

        Me.MainToolStripContain.Size = New Size(Me.Width, ToolStrip1.Height * MainToolStripContain.TopToolStripPanel.Rows.Length)

    End Sub

#End Region

#Region "ORGANIZER"
    Private Sub LblSizeOrganizer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSizeOrganizer.Click
        ControlRedraw(True)

        ' Toggles the organizer pane. A distance of 25 or less counts as collapsed and widens it
        ' to a quarter of the width minus the label width: 1000 and 20 give 230. Otherwise it
        ' collapses to 25. The label text shows the direction of the next click.
        If Me.SCMain.SplitterDistance <= 25 Then
            Me.SCMain.SplitterDistance = Me.SCMain.Width / 4 - Me.LblSizeOrganizer.Width
            sender.text = "<<"
        Else
            Me.SCMain.SplitterDistance = 25
            sender.text = ">>"
        End If

        ControlRedraw(False)
    End Sub

    Private Sub LblSizeOrganizer_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSizeOrganizer.MouseEnter
        ' Invalidate queues a repaint of the label after its colour field changes, and MouseLeave
        ' restores the scheme colour the same way.
        mAppSizeOrganizerColor = gAppSchemeGradientEndColor
        Me.LblSizeOrganizer.Invalidate()
    End Sub

    Private Sub LblSizeOrganizer_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSizeOrganizer.MouseLeave
        mAppSizeOrganizerColor = gAppSchemeColor
        Me.LblSizeOrganizer.Invalidate()
    End Sub

#End Region

    ''' <summary>
    ''' Switches multi-line tabs, saves the choice, and calls TabDispRes_SizeChanged directly so the
    ''' tab area is laid out again inside the redraw lock.
    ''' </summary>
    Private Sub MnuMultiLineTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMultiLineTab.Click

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ControlRedraw(True)

        If MnuMultiLineTab.Checked = True Then
            My.Settings.MultiLineTab = True
            Me.TabDisplayNew.Multiline = True
        Else
            My.Settings.MultiLineTab = False
            Me.TabDisplayNew.Multiline = False
        End If

        TabDispRes_SizeChanged(TabDisplayNew)

        My.Settings.Save()
        ControlRedraw(False)
        Me.Cursor = Cursors.Default

    End Sub

    'ControlRedraw
    Private Sub ControlRedraw(ByVal StopRedraw As Boolean)
        ' LockWindowUpdate locks one window at a time and 0 releases it, so each True call must be
        ' followed by a False call.
        ' Without user32 (under Mono) the window simply redraws as it goes.
        Try
            If StopRedraw Then
                LockWindowUpdate(Me.Handle)
            Else
                LockWindowUpdate(0)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
