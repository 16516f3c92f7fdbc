' Lays out the main window whenever the form or a splitter changes size, and runs the
' confirm-and-dispose path when the form closes. DBGetResize and SCMain_SplitterMoved size the
' outer panel, organizer tree and main tab control, then call SplitterMoved on each tab page;
' NewSQLSplitterMoved lays out only the selected tab. The shared flags gFormResize and
' gFormSplitterResize stop re-entry while sizes are being assigned, since those assignments raise
' further resize and splitter events. Layout work is bracketed by ControlRedraw(True) and
' ControlRedraw(False). On close, FormClosing asks for confirmation, then DisposeObjects checks
' commits and unsaved SQL before DisposeForm saves the window position to settings.
#Region "Imports"

Imports System
Imports System.Threading
Imports System.IO.Path
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.CompilerServices

#End Region ' Imports

Namespace SydeNo
#Region "DBGet Class and Functions"

Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer Code "
#End Region

#Region "Resizing Code"

    'this procedure handles everything within the dbget and adjusts according to the resize of the dbget window
    Private Sub DBGetResize()
        'dont resize if executing
        If gFormResize = True Then Exit Sub
        ' The outer Finally clears gFormResize on every exit, including the early Exit Sub below,
        ' while the inner Catch silently drops any layout error.
        Try
            Dim pTabPage As System.Windows.Forms.TabPage
            Dim iLoop As Integer
            Try
                ' A minimized form has no useful size, and sSQL equal to "DBGetLoading" also skips
                ' layout.
                If Me.WindowState = FormWindowState.Minimized Or sSQL = "DBGetLoading" Then Exit Sub
                ' Set before any size is assigned so that resize and splitter events raised by
                ' these assignments return at once from this sub, NewSQLSplitterMoved and
                ' SCMain_SplitterMoved; SplitterMoved also sees it and raises gFormSplitterResize.
                gFormResize = True
                'at the begining set the size of the splitcontainer, treeview and Main tabdisplay
                If Me.WindowState = FormWindowState.Normal Then
                    wTop = Me.Top
                    wLeft = Me.Left
                    wHeight = Me.Height
                    wWidth = Me.Width
                End If
                Try
                    ' Status panel 1 takes whatever width the other six panels and a 50 px margin
                    ' leave; any error here is ignored so the rest of the layout still runs.
                    StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
                Catch ex As Exception
                End Try
                DBGetResize_Sub()
                ' The main tab control follows SCMain's right panel: 3 px taller and 5 px wider
                ' than Panel2.
                TabDisplayNew.Height = SCMain.Panel2.Height + 6 - 7 + 4
                TabDisplayNew.Width = SCMain.Panel2.Width + 6 - 1
                'resize all the open tabs
                Me.Cursor = Cursors.WaitCursor
                ControlRedraw(True)
                'now loop through and rezie splitcontainers, treeviews and datagridviews correctly
                For iLoop = 0 To TabDisplayNew.TabPages.Count - 1
                    pTabPage = TabDisplayNew.TabPages.Item(iLoop)
                    SplitterMoved(pTabPage)
                Next
                gFormSplitterResize = False
                ControlRedraw(False)
                Me.Cursor = Cursors.Default
            Catch ex As Exception
            End Try
        Finally
            gFormResize = False
        End Try

    End Sub

    ''' <summary>
    ''' PnlMain sits under the menu strip and toolbar container, 12 px narrower than the form and
    ''' short of the status bar by a further 36 px. For an 800x600 form with top 50 and a 22 px
    ''' status bar this gives 788x492; with Aero enabled it becomes 780x488.
    ''' </summary>
    Private Sub DBGetResize_Sub()
        'this procedure handles everything within the dbget and adjusts according to the resize of the dbget window
        PnlMain.Top = MnuStrip.Top + MnuStrip.Height + MainToolStripContain.Height
        PnlMain.Width = Me.Width - 7 - 5
        PnlMain.Height = Me.Height - PnlMain.Top - StsBar.Height - 36
        If IsAeroEnabled() Then
            PnlMain.Width = PnlMain.Width - 8
            PnlMain.Height = PnlMain.Height - 4
        Else
            ' uxtheme is Windows-only; without it (under Mono) the height stays as computed.
            Try
                ' A theme that is not active gets 8 px more height; a failure reading the theme
                ' state leaves the height unchanged.
                If IsThemeActive = False Then
                    PnlMain.Height = PnlMain.Height + 8
                End If
            Catch ex As Exception
            End Try
        End If

        If Not Me.IsMdiContainer Then
            TVObjects.Left = 1
            LblOrganizer.Top = 1
            LblSizeOrganizer.Top = 1
        Else
            TVObjects.Left = 1
            LblOrganizer.Top = 1
            LblSizeOrganizer.Top = 1
        End If
        ' The tree sits just under the organizer label and fills the rest of SCMain's left panel,
        ' 2 px narrower and 2 px shorter than the space left.
        TVObjects.Top = LblOrganizer.Top + LblOrganizer.Height + 0
        TVObjects.Width = SCMain.Panel1.Width + 3 - 5 - 0
        TVObjects.Height = SCMain.Panel1.Height - LblOrganizer.Height + 5 - 7
        LblOrganizer.Width = TVObjects.Width
        LblOrganizer.Left = TVObjects.Left
        ' Keeps the collapse label right-aligned inside the organizer label.
        LblSizeOrganizer.Left = LblOrganizer.Left + LblOrganizer.Width - LblSizeOrganizer.Width

    End Sub
    ''' <summary>
    ''' Only horizontal splitters react: the top panel is cut to Height - Height/1.09, about 8% of
    ''' the height, so a 545 px container gets a distance of 45. Orientation and SplitterDistance
    ''' are late bound on sender, and an out-of-range distance is swallowed by the Catch.
    ''' </summary>
    Private Sub Split_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'add code to automatically collapse or expand the splitter from double click
        ControlRedraw(True)
        If sender.Orientation = Orientation.Horizontal Then
            Try
                sender.SplitterDistance = sender.Height - (sender.Height / 1.09)
            Catch ex As Exception
            End Try
        End If
        ControlRedraw(False)

    End Sub
    ''' <summary>
    ''' Redraw is switched off while the splitter is dragged; NewSQLSplitterMoved switches it back
    ''' on.
    ''' </summary>
    Private Sub NewSQLSplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs)
        ControlRedraw(True)
    End Sub
    Private Sub NewSQLSplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        ' Skipped during a full resize, which lays out every tab itself; otherwise the flag guards
        ' this sub while only the selected tab is laid out.
        If gFormResize = True Then Exit Sub
        gFormResize = True
        Me.Cursor = Cursors.WaitCursor
        ControlRedraw(True)
        SplitterMoved(TabDisplayNew.SelectedTab)
        ControlRedraw(False)
        Me.Cursor = Cursors.Default
        gFormResize = False
    End Sub


    'this procedure handles everything within the dbget and adjusts according to the resize of the dbget window
    ' under Mono a SplitterPanel's Width and Height read 0 on a tab page that is not shown, which
    ' sized every other tab's editor and grid to nothing: the panels' Size is read instead.
    Private Sub SplitterMoved(ByRef pTabPage As System.Windows.Forms.TabPage)
        ' Stops nested splitter events from re-entering while inner containers are sized. Outside
        ' a full resize the flag is not raised, so only the caller's gFormResize guards re-entry.
        If gFormSplitterResize = True Then Exit Sub
        If gFormResize = True Then
            gFormSplitterResize = True
        End If
        Try
            Dim pDGV As System.Windows.Forms.DataGridView
            Dim iLoop As Integer
            Dim pRTB As MyRichTextBox
            Dim pControl As System.Windows.Forms.Control
            Dim pSplitContainer As System.Windows.Forms.SplitContainer
            Dim pTabDisplay As MyTabDisplay
            Dim pStatusBar As System.Windows.Forms.StatusBar
            Try
                pTabDisplay = Nothing
                pStatusBar = Nothing
                pSplitContainer = Nothing
                pDGV = Nothing
                pRTB = Nothing
                iLoop = 0
                'resize all the open tabs
                'first loop to find out which split container it is showing query output
                For Each pControl In pTabPage.Controls
                    If TypeOf (pControl) Is System.Windows.Forms.SplitContainer Then
                        pSplitContainer = pControl
                        If pSplitContainer.Orientation = Orientation.Vertical Then
                            pSplitContainer.Left = -2
                            pSplitContainer.Top = -2
                            pSplitContainer.Height = TabDisplayNew.DisplayRectangle.Height + 4
                            pSplitContainer.Width = TabDisplayNew.Width - 4
                            Exit For
                        Else
                            pSplitContainer = Nothing
                        End If
                    End If
                Next
                'loop through the Treeview and set the size
                If pSplitContainer IsNot Nothing Then
                    ' The tree in the left panel overlaps it by 2 px in width and 1 px in height.
                    For Each pControl In pSplitContainer.Panel1.Controls
                        If TypeOf (pControl) Is System.Windows.Forms.TreeView Then
                            pControl.Width = pSplitContainer.Panel1.Size.Width + 2
                            pControl.Height = pSplitContainer.Panel1.Size.Height + 1
                        End If
                    Next
                End If
                ' cheking for splitcontainer inside splitcontainer
                'only in sql windows
                If pSplitContainer IsNot Nothing Then
                    ' In SQL windows the vertical container's right panel holds another
                    ' SplitContainer; the code switches to that inner one so the editor and
                    ' results sizing below apply to it. If none is found the outer container stays
                    ' selected.
                    For Each pControl In pSplitContainer.Panel2.Controls
                        If TypeOf (pControl) Is System.Windows.Forms.SplitContainer Then
                            pControl.Height = pSplitContainer.Panel2.Size.Height
                            pControl.Width = pSplitContainer.Panel2.Size.Width
                            pSplitContainer = pControl
                            Exit For
                        End If
                    Next
                Else
                    'for table window
                    For Each pControl In pTabPage.Controls
                        If TypeOf (pControl) Is System.Windows.Forms.SplitContainer Then
                            pControl.Left = -2
                            pControl.Top = -2
                            pControl.Height = TabDisplayNew.DisplayRectangle.Height + 4
                            pControl.Width = TabDisplayNew.Width - 4
                            pSplitContainer = pControl
                            Exit For
                        End If
                    Next
                End If

                If pSplitContainer IsNot Nothing Then
                    'loop through the History Datagridview and set the size
                    For Each pControl In pSplitContainer.Panel1.Controls
                        ' The line-number grid is sized only when gShowNumLabel is set:
                        ' gLineNumWidth wide and Panel1 height + 16 tall, less the status bar
                        ' height minus 4 when the editor shows a status bar. A 300 px panel with a
                        ' 22 px status bar gives 316, or 298.
                        If gShowNumLabel = True And TypeOf (pControl) Is System.Windows.Forms.DataGridView Then
                            pControl.Left = 0
                            pControl.Top = 0
                            pControl.Width = gLineNumWidth
                            pControl.Height = pSplitContainer.Panel1.Size.Height - 4 + 20
                            If gShowStsBarinEditor = True Then
                                pControl.Height = pControl.Height - StsBar.Height + 4
                            End If
                            pDGV = pControl

                        End If
                        If TypeOf (pControl) Is MyRichTextBox Then
                            ' The editor always starts at gLineNumWidth, whether or not the grid
                            ' is shown; a 600 px panel with gLineNumWidth 40 gives a width of 555.
                            pControl.Left = gLineNumWidth
                            pControl.Top = 0
                            pControl.Height = pSplitContainer.Panel1.Size.Height - 3
                            If gShowStsBarinEditor = True Then
                                pControl.Height = pControl.Height - StsBar.Height + 4
                            End If
                            pControl.Width = pSplitContainer.Panel1.Size.Width - 5 - gLineNumWidth
                            pRTB = pControl
                            pRTB.Refresh()
                        End If
                        If TypeOf (pControl) Is System.Windows.Forms.StatusBar Then
                            pStatusBar = pControl
                            pStatusBar.Width = pSplitContainer.Panel1.Size.Width
                            ' Panel 0 takes the width left after four times panel 1's width, but
                            ' never less than its MinWidth: 600 - 4 x 100 = 200. At least two
                            ' panels must exist.
                            pStatusBar.Panels(0).Width = Math.Max(pStatusBar.Panels(0).MinWidth, pStatusBar.Width - (pStatusBar.Panels(1).Width * 4))
                        End If
                    Next
                    ' Row numbers are refreshed only when both the number grid and the editor were
                    ' found in this panel.
                    If gShowNumLabel = True And pDGV IsNot Nothing And pRTB IsNot Nothing Then UpdateSetRowNumber(pRTB, True, pDGV, False)

                    ' The results tab control is shifted 5 px left and widened 5 px; the first
                    ' control on each result page fills it less 6 px of width and 24 px of height
                    ' for the tab headers. A page without controls throws, and the Catch ends
                    ' layout for this tab.
                    For Each pControl In pSplitContainer.Panel2.Controls
                        If TypeOf (pControl) Is MyTabDisplay Then
                            pControl.Left = -5
                            pControl.Top = 0
                            pControl.Height = pSplitContainer.Panel2.Size.Height + 2
                            pControl.Width = pSplitContainer.Panel2.Size.Width + 5
                            pTabDisplay = pControl
                            For iLoop = 0 To pTabDisplay.TabPages.Count - 1
                                pTabDisplay.TabPages.Item(iLoop).Controls(0).Left = -1
                                pTabDisplay.TabPages.Item(iLoop).Controls(0).Top = -2
                                pTabDisplay.TabPages.Item(iLoop).Controls(0).Width = pControl.Width - 6
                                pTabDisplay.TabPages.Item(iLoop).Controls(0).Height = pControl.Height - 24
                            Next

                        End If
                    Next
                Else
                    '------this is to handle the table window
                    For Each pControl In pTabPage.Controls
                        If TypeOf (pControl) Is MyRichTextBox Or TypeOf (pControl) Is System.Windows.Forms.DataGridView Then
                            pControl.Left = -2
                            pControl.Width = TabDisplayNew.Width - 5
                            pControl.Top = 30
                            pControl.Height = TabDisplayNew.DisplayRectangle.Height - 28
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        Finally
            ' Cleared on every exit so the next SplitterMoved call is not blocked.
            gFormSplitterResize = False
        End Try

    End Sub
#End Region

#Region "DBGet Events"


    Private Sub SCMain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SCMain.MouseUp
        ' Redraw goes off when the mouse is released on SCMain and comes back on when it loses
        ' focus, on Leave, or at the end of SCMain_SplitterMoved.
        ControlRedraw(True)
    End Sub
    Private Sub SCMain_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCMain.Leave
        ControlRedraw(False)
    End Sub
    Private Sub SCMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCMain.LostFocus
        ControlRedraw(False)
    End Sub
    Private Sub SCMain_SplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SCMain.SplitterMoving

    End Sub

    ''' <summary>
    ''' Only widths change here: the tree, its labels and the main tab control follow the new
    ''' splitter, then every tab page is laid out again.
    ''' </summary>
    Private Sub SCMain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SCMain.SplitterMoved
        If gFormResize = True Then Exit Sub
        Try
            Dim pTabPage As System.Windows.Forms.TabPage
            Dim iLoop As Integer
            Try
                gFormResize = True
                TVObjects.Width = SCMain.Panel1.Width + 3 - 5 - 0
                LblOrganizer.Width = TVObjects.Width
                LblSizeOrganizer.Left = LblOrganizer.Left + LblOrganizer.Width - LblSizeOrganizer.Width
                TabDisplayNew.Width = SCMain.Panel2.Width + 6 - 1
                Me.Cursor = Cursors.WaitCursor
                For iLoop = 0 To TabDisplayNew.TabPages.Count - 1
                    pTabPage = TabDisplayNew.TabPages.Item(iLoop)
                    SplitterMoved(pTabPage)
                Next
                ' A distance of 25 px or less counts as collapsed, so the label offers ">>";
                ' otherwise it offers "<<".
                If SCMain.SplitterDistance <= 25 Then
                    LblSizeOrganizer.Text = ">>"
                Else
                    LblSizeOrganizer.Text = "<<"
                End If
                Me.Cursor = Cursors.Default
            Catch ex As Exception
            End Try
        Finally
            gFormResize = False
            ' Redraw is switched back on in Finally, even when the layout fails.
            ControlRedraw(False)
        End Try
    End Sub


    Private Sub MnuWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuWindow.Click
        ' While a file loads, SQL runs or undo/redo is in progress, the click returns at once;
        ' otherwise it also does nothing.
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub

    End Sub

    Private Sub MnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAbout.Click
        Try
            ' The About dialog is blocked while a file loads, SQL runs or undo/redo is in
            ' progress.
            If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
            FrmAboutDBGet.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Private Function DisposeForm() As Boolean
        'write the current window location to the register and reload when reruning
        Try
            'disposing all types of objects
            DisposeCollection()
            FrmAboutDBGet.Close()
            My.Settings.wPosition = ""
            ' wPosition holds top, left, width and height, each padded or cut to 5 characters and
            ' joined by commas, then a 1 or 0 maximized flag: top 10, left 20, 1024x768, normal
            ' gives "10   ,20   ,1024 ,768  ,0".
            My.Settings.wPosition = Mid(wTop.ToString + Space(5), 1, 5)
            My.Settings.wPosition = My.Settings.wPosition + "," + Mid(wLeft.ToString + Space(5), 1, 5)
            My.Settings.wPosition = My.Settings.wPosition + "," + Mid(wWidth.ToString + Space(5), 1, 5)
            My.Settings.wPosition = My.Settings.wPosition + "," + Mid(wHeight.ToString + Space(5), 1, 5)
            If Me.WindowState = FormWindowState.Maximized Then
                My.Settings.wPosition = My.Settings.wPosition + ",1"
            Else
                My.Settings.wPosition = My.Settings.wPosition + ",0"
            End If
            ' Saved to disk, then reloaded.
            My.Settings.Save()
            My.Settings.Reload()

        Catch ex As Exception
        End Try
    End Function

    'the following is executed when the dbget form is closing
    Private Sub DBGet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' mClosingMe lets one close go through without confirmation or DisposeObjects; it is reset
        ' so the next close asks again.
        If mClosingMe Then
            mClosingMe = False
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to close " & gAppProdName & " ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        ' A false result from DisposeObjects keeps the form open.
        If DisposeObjects() = False Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Steps run in order: dispose both commands and close the reader, then CommitCheck(0), then
    ''' the unsaved-SQL prompt, and only after both pass DisposeForm, CloseAccess and the
    ''' update-check threads. A false from either check cancels closing.
    ''' </summary>
    Private Function DisposeObjects() As Boolean
        DisposeObjects = True
        If Not mCommand Is Nothing Then
            mCommand.Dispose()
        End If
        mCommand = Nothing

        If Not mLocalCommand Is Nothing Then
            mLocalCommand.Dispose()
        End If
        mLocalCommand = Nothing
        CloseDBReader(Nothing)
        If CommitCheck(0) = False Then
            DisposeObjects = False
            Exit Function
        End If
        ' A blank list from GetDirtySQL means every SQL file is saved and no prompt is shown.
        Dim vMess As String = GetDirtySQL.Trim
        If vMess <> "" Then
            vMess = vbCrLf & GetDirtySQL() & vbCrLf & vbCrLf & "Would you still like to exit and lose all changes ?  "
            If MessageBox.Show("The following file(s) are not saved." & vMess, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                DisposeObjects = False
                Exit Function
            End If
        End If
        DisposeObjects = True
        DisposeForm()

        'code to close the temp database in access if opened
        CloseAccess()
        ' gAppClosed is set before the threads are stopped; each thread is aborted only while its
        ' waiting flag is set.
        gAppClosed = True
        If gAppThreadWaiting = True Then
            RunCheckDBGetUpdates.Abort()
        End If
        If gAppServerIniThreadWaiting = True Then
            RunCheckServerIniUpdates.Abort()
        End If
    End Function
    Private Sub DBGet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts are ignored while SQL runs or a file loads: Ctrl+N opens a new SQL window,
        ' Ctrl+W closes the tab, Ctrl+F shows find and Ctrl+G goes to a line.
        If gSQLExecuting = True Then Exit Sub
        If gSQLFileLoading = True Then Exit Sub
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
#End Region

#Region "DBGet Components"

#Region "Form Control Variables"

#End Region
#Region "Others"
#End Region
#End Region

End Class

#End Region
End Namespace
