Imports System.Linq
Imports System.Reflection
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' SQL editor windows through the main window's own handlers: new windows and the Window menu,
''' save and the recent-file list, find and replace, go to line, printing and the lexer states
''' of the keyword colouring.
''' </summary>
Public Class EditorTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Looks up an instance method by name, public or not, and invokes it with pArgs. An event
    ''' handler is called as (sender, e), so tests pass Nothing or the item as sender and
    ''' EventArgs.Empty. A name with more than one overload makes GetMethod throw
    ''' AmbiguousMatchException.
    ''' </summary>
    Private Shared Function CallPrivate(ByVal pTarget As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Return pTarget.GetType().GetMethod(pName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(pTarget, pArgs)
    End Function

    ''' <summary>The main window the program runs (My.Forms), which the recent-file and Go To Line code address.</summary>
    Private Shared Function MainForm() As FrmDBGet
        ' Reads the static Forms property of My.MyProject by reflection. Its FrmDBGet property
        ' hands out the default instance of the main window, and creates a new one once the
        ' previous instance has been disposed.
        Dim vForms As Object = GetType(FrmDBGet).Assembly.GetType("My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' Tests that call this share one window with each other and with MainWindowFixture, which
        ' disposes it after the class.
        Return CType(vForms.GetType().GetProperty("FrmDBGet").GetValue(vForms), FrmDBGet)
    End Function

    ''' <summary>Runs pAct on the first modal form that opens (a dialog the code shows).</summary>
    Private Shared Function OnModal(ByVal pAct As Action(Of Form)) As Threading.Timer
        ' The timer first fires after 500 ms and then every 300 ms on a pool thread, while the
        ' test thread is blocked in ShowDialog. Each tick marshals pAct onto the dialog's own
        ' thread with Invoke. The timer keeps firing until the caller's Using block disposes it.
        Return New Threading.Timer(Sub()
                                       For Each f As Form In Application.OpenForms
                                           ' Only the first modal form found on a tick is handled.
                                           If f.Modal Then f.Invoke(Sub() pAct(f)) : Exit For
                                       Next
                                   End Sub, Nothing, 500, 300)
    End Function

    ''' <summary>
    ''' Reads the private field behind the WithEvents member MnuWindow; VB prefixes that field's
    ''' name with an underscore.
    ''' </summary>
    Private Shared Function WindowMenu(ByVal pForm As FrmDBGet) As ToolStripMenuItem
        Return CType(GetType(FrmDBGet).GetField("_MnuWindow", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pForm), ToolStripMenuItem)
    End Function

    Private Shared Function Editor(ByVal pForm As FrmDBGet) As MyRichTextBox
        ' Looked up again on each call, so it follows whichever tab is selected at that moment.
        Return CType(pForm.GetActiveControl("RICH", -1), MyRichTextBox)
    End Function

    ''' <summary>
    ''' Two MnuNewSQL_Click calls should give exactly two Window menu items, each titled in the form
    ''' SQL&lt;n&gt;.sql.
    ''' </summary>
    <Fact>
    Public Sub NewSqlWindowsAreListedInTheWindowMenuUntilClosed()
        Dim vForm As New FrmDBGet
        CallPrivate(vForm, "MnuNewSQL_Click", Nothing, EventArgs.Empty)
        CallPrivate(vForm, "MnuNewSQL_Click", Nothing, EventArgs.Empty)
        Dim vItems = WindowMenu(vForm).DropDownItems.Cast(Of ToolStripItem).ToList
        Assert.Equal(2, vItems.Count)
        Assert.All(vItems, Sub(i) Assert.Matches("^SQL\d+\.sql$", i.Text))

        ' The Window menu item selects its tab; Close Window removes the tab and its item.
        CallPrivate(vForm, "MnuWindowItem_Click", vItems(0), EventArgs.Empty)
        ' A menu item and its tab share the same Name, which is how the item finds the tab it
        ' selects.
        Assert.Equal(vItems(0).Name, vForm.TabDisplayNew.SelectedTab.Name)
        Editor(vForm).Text = "select 1"
        Assert.Equal("select 1", Editor(vForm).Text)
        ' Selects the second window first, so CloseSQLTab removes that one and only the first
        ' item's name remains.
        CallPrivate(vForm, "MnuWindowItem_Click", vItems(1), EventArgs.Empty)
        CallPrivate(vForm, "CloseSQLTab")
        Assert.Equal({vItems(0).Name}, WindowMenu(vForm).DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Name))
    End Sub

    <Fact>
    Public Sub SavedFileIsKeptInTheRecentListAndOpensFromIt()
        ' The recent-file code works on the default main window, so this test uses that window and
        ' not a new one.
        Dim vForm As FrmDBGet = MainForm()
        ' The RecentFiles setting is kept here and written back in Finally, so a run leaves the
        ' user's list unchanged.
        Dim vOld As String = My.MySettings.Default.RecentFiles
        Dim vFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".sql")
        Try
            vForm.AddSQLWindow("", "", False, False)
            Editor(vForm).Text = "select empno" & vbLf & "from employee"
            ' SaveSQLFile writes to the path held in the editor's Tag, as the asserts below
            ' confirm.
            Editor(vForm).Tag = vFile
            CallPrivate(vForm, "SaveSQLFile")

            ' Line breaks are normalised to LF because the file may hold CRLF while the editor
            ' text uses LF.
            Assert.Equal("select empno" & vbLf & "from employee", File.ReadAllText(vFile).Replace(vbCrLf, vbLf))
            Assert.Equal(vFile, vForm.MnuRecentFile1.Text)
            ' RecentFiles is a "?"-separated list with the newest entry first. Appending "?" to
            ' both sides makes StartsWith match only a whole first entry, so x.sql does not match
            ' a first entry of x.sql.bak.
            Assert.StartsWith(vFile & "?", My.MySettings.Default.RecentFiles & "?")

            CallPrivate(vForm, "MnuRecentFile1_Click", vForm.MnuRecentFile1, EventArgs.Empty)
            ' Trim is applied because the tab text may carry padding around the file name.
            Assert.Equal(Path.GetFileName(vFile), vForm.TabDisplayNew.SelectedTab.Text.Trim)
            Assert.Equal(vFile, Editor(vForm).Tag)
            Assert.Equal("select empno" & vbLf & "from employee", Editor(vForm).Text)
        Finally
            ' Save persists the restored value; assigning the setting alone would not reach the
            ' settings file.
            My.MySettings.Default.RecentFiles = vOld
            My.MySettings.Default.Save()
            File.Delete(vFile)
        End Try
    End Sub

    <Fact>
    Public Sub ReplaceChangesTheNextMatchOnly()
        Dim vForm As New FrmDBGet
        vForm.AddSQLWindow("", "", False, False)
        Editor(vForm).Text = "select * from employee e join employee x"
        ' The caret is put at 0, so the search starts before the first "employee" and only that
        ' one is replaced.
        Editor(vForm).Select(0, 0)
        vForm.gSearchString = "employee"
        vForm.FindAndReplaceString("staff", False)

        Assert.Equal("select * from staff e join employee x", Editor(vForm).Text)
        ' The replaced text is left selected, so a repeated replace goes on from there.
        Assert.Equal("staff", Editor(vForm).SelectedText)
    End Sub

    <Fact>
    Public Sub FindInAResultGridGoesOnPastTheLastRowToTheRowsAbove()
        Dim vForm As New FrmDBGet
        Dim vGrid As New DataGridView With {.ColumnCount = 2}
        vForm.Controls.Add(vGrid)
        ' Of the three rows, only row 0 holds "spiffy", and there only in upper case.
        vGrid.Rows.Add("A00", "SPIFFY COMPUTER SERVICE DIV.") : vGrid.Rows.Add("B01", "PLANNING") : vGrid.Rows.Add("C01", "INFORMATION CENTER")
        ' The search starts after row 1, column 1, finds nothing below it, and only a wrap past
        ' the last row brings it back to row 0.
        vGrid.CurrentCell = vGrid(1, 1)
        vForm.gSearchString = "spiffy"
        ' a "not found" box is closed, so the assertion below tells
        Using OnModal(Sub(f) f.Close())
            vForm.SearchStringInGrid(vGrid)
        End Using

        ' Row 0 being current shows both the wrap and that the match ignores case, since the grid
        ' holds SPIFFY and the search uses spiffy.
        Assert.Equal(0, vGrid.CurrentCell.RowIndex)
    End Sub

    <Fact>
    Public Sub GoToLinePastTheLastLineStopsOnTheLastLine()
        Dim vForm As FrmDBGet = MainForm()
        vForm.AddSQLWindow("", "", False, False)
        Editor(vForm).Text = "select 1" & vbLf & "from a" & vbLf & "where b = 2"
        CType(GetType(FrmDBGet).GetField("_MnuGoToLine", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vForm), ToolStripMenuItem).Enabled = True
        ' In the Go To Line dialog, types 99 into TxtLineNum and clicks ButGo.
        Using OnModal(Sub(f)
                          f.Controls.Find("TxtLineNum", True)(0).Text = "99"
                          CType(f.Controls.Find("ButGo", True)(0), Button).PerformClick()
                      End Sub)
            CallPrivate(vForm, "GoToLineNumber", False)
        End Using
        Assert.Equal(Editor(vForm).GetFirstCharIndexFromLine(2), Editor(vForm).SelectionStart)
    End Sub

    <Fact>
    Public Sub PrintPagesTheEditorTextToTheEnd()
        ' 200 lines, "select 1" to "select 200", are more than one page holds.
        Dim vRtb As New MyRichTextBox With {.Text = String.Join(vbLf, Enumerable.Range(1, 200).Select(Function(i) "select " & i))}
        ' Reading Handle creates the control's native window, although the control is never shown.
        Dim vHandle As IntPtr = vRtb.Handle
        Dim vPages As Integer = 0
        Dim vPos As Integer = 0
        Using vBmp As New Bitmap(850, 1100), vGr As Graphics = Graphics.FromImage(vBmp)
            Do
                ' Print lays out one page from vPos and returns the position of the next character
                ' to print, which the next call starts from. The margin box is 650 by 900 of an
                ' 850 by 1100 page.
                vPos = vRtb.Print(vPos, vRtb.TextLength, New PrintPageEventArgs(vGr, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings))
                vPages += 1
            Loop While vPos < vRtb.TextLength And vPages < 50
        End Using
        Assert.Equal(vRtb.TextLength, vPos)
        ' At least 2 pages shows the text was split; fewer than 50 shows the loop ended because it
        ' reached the end, not because of the cap.
        Assert.InRange(vPages, 2, 49)
    End Sub

    ' File > Print on the printer (to a file), read back with Ghostscript: a line longer than the
    ' page is wrapped and printed whole.
    <Fact>
    Public Sub PrintCarriesALongLineWholeOnThePage()
        Dim vForm As New FrmDBGet
        vForm.AddSQLWindow("", "", False, False)
        Dim vLong As String = "DELETE FROM DEPARTMENT WHERE DEPTNO IN (SELECT WORKDEPT FROM EMPLOYEE WHERE SALARY > 100000 AND BONUS > 1000 AND EDLEVEL > 12)"
        Editor(vForm).Text = "select 1" & vbLf & vLong
        Dim vFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".ps")
        ' PrintToFile with PrintFileName makes the printer write its output to vFile instead of
        ' paper.
        vForm.PrintDoc.PrinterSettings.PrintToFile = True
        vForm.PrintDoc.PrinterSettings.PrintFileName = vFile
        ' PrintDoc.Print runs the form's page handlers before it returns, so the file is complete
        ' afterwards.
        vForm.PrintDoc.Print()
        ' Ghostscript's txtwrite device turns the printed file back into text on standard output.
        Dim vGs As Process = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- " & vFile) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The output is split on spaces and line breaks and rejoined below with single spaces. A
        ' statement wrapped over several printed lines then compares equal to its one-line source.
        Dim vPrinted As String() = vGs.StandardOutput.ReadToEnd.Split({" "c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        ' The file is deleted before the assert, so a failing run does not leave it behind.
        File.Delete(vFile)
        Assert.Contains(vLong, String.Join(" ", vPrinted))
    End Sub

    <Theory>
    <InlineData("select 'abc", 0, 2)>
    <InlineData("select ""abc", 0, 3)>
    <InlineData("select /* abc", 0, 4)>
    <InlineData("select -- 'abc", 0, 0)>
    <InlineData("end of comment */ select", 4, 0)>
    <InlineData("still 'open", 4, 4)>
    <InlineData("close' here", 2, 0)>
    Public Sub LexerStateAtTheEndOfALine(ByVal pLine As String, ByVal pPrev As Byte, ByVal pState As Byte)
        Dim vForm As New FrmDBGet
        ' Invoke returns Object, so CByte makes both sides of the assert Byte.
        Assert.Equal(pState, CByte(CallPrivate(vForm, "GetHighlightSectionsNextCharType", pLine, pPrev)))
    End Sub

    <Fact>
    Public Sub RecentListTakesAFileOnceAndNotAMissingOne()
        Dim vForm As FrmDBGet = MainForm()
        Dim vOld As String = My.MySettings.Default.RecentFiles
        ' GetTempFileName creates an empty file, so this path exists on disk, unlike the .missing
        ' path below.
        Dim vFile As String = Path.GetTempFileName()
        Try
            SetRecentFilesListinMenu(vFile)
            ' Records the second item after the first add, to show that adding the file again does
            ' not push another copy down the list.
            Dim vSecond As String = vForm.MnuRecentFile2.Text
            SetRecentFilesListinMenu(vFile)
            ' A path that does not exist is not taken in, so the first item stays vFile.
            SetRecentFilesListinMenu(vFile & ".missing")
            Assert.Equal(vFile, vForm.MnuRecentFile1.Text)
            Assert.Equal(vSecond, vForm.MnuRecentFile2.Text)
        Finally
            My.MySettings.Default.RecentFiles = vOld
            My.MySettings.Default.Save()
            File.Delete(vFile)
        End Try
    End Sub

    <Fact>
    Public Sub TablesScanLogsTheTablesAScriptInsertsInto()
        ' The scan takes what the keyword colouring marks as code, in the colours the main window loads.
        If MainForm().TVObjects.Nodes.Count = 0 Then CallPrivate(MainForm(), "DBGet_Load", MainForm(), EventArgs.Empty)
        Dim vDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(vDir)
        File.WriteAllLines(Path.Combine(vDir, "load.sql"), {"select * from DB2ADMIN.DEPARTMENT;", "insert into DB2ADMIN.PROJECT values (1);"})
        ' The report goes to the desktop folder, which a new user here may not have yet.
        Dim vDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory(vDesktop)
        ' Earlier scan logs are removed so that Single below finds only this run's log.
        Array.ForEach(Directory.GetFiles(vDesktop, "*_TblScn_*.log"), Sub(f) File.Delete(f))
        Dim vScan As New FrmScanTable
        vScan.Show()
        vScan.TxtPath.Text = vDir
        vScan.OptDB2.Checked = True
        vScan.ChkInsert.Checked = True
        Dim vSeen As New List(Of String)
        Using OnModal(Sub(f)
                          ' msgbox_text is a private field of the program's message box form; its
                          ' value is the shown message.
                          vSeen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                          f.Close()
                      End Sub)
            vScan.ButOK.PerformClick()
        End Using
        ' Exactly one box was seen, the completion message, so no error box came up.
        Assert.Equal({"Tables scan completed."}, vSeen)
        ' The file, then a line a hit: action, table, line number, code.
        Dim vLog() As String = File.ReadAllLines(Directory.GetFiles(vDesktop, "*_TblScn_*.log").Single())
        Assert.Equal(vbTab & "INSERT      " & vbTab & "DB2ADMIN.PROJECT" & vbTab & "2" & vbTab & "insert into DB2ADMIN.PROJECT values (1);", vLog(Array.IndexOf(vLog, Path.Combine(vDir, "load.sql")) + 1))
    End Sub

    <Fact>
    Public Sub ColorSchemeApplyRecoloursTheOpenEditorsAndIsSaved()
        Dim vMain As FrmDBGet = MainForm()
        ' DBGet_Load runs only while the object tree is empty, so the window loads its colour
        ' settings once.
        If vMain.TVObjects.Nodes.Count = 0 Then CallPrivate(vMain, "DBGet_Load", vMain, EventArgs.Empty)
        CallPrivate(vMain, "MnuNewSQL_Click", Nothing, EventArgs.Empty)
        ' This is the field the SQL back-colour dialog sets and ButApply reads.
        Dim vBack As FieldInfo = GetType(FrmColorScheme).GetField("mMyAppSchemeSQLBackColor", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim vScheme As New FrmColorScheme
        vScheme.Show()
        Dim vOld As Color = CType(vBack.GetValue(vScheme), Color)
        Try
            ' As the colour dialog of the SQL back colour leaves it, then Apply.
            vBack.SetValue(vScheme, Color.Honeydew)
            vScheme.ButApply.PerformClick()
            ' ToArgb is compared because Color equality also compares the colour's name, and a
            ' colour read back from a control may carry none.
            Assert.Equal(Color.Honeydew.ToArgb, Editor(vMain).BackColor.ToArgb)
            ' The setting holds the Win32 colour value written as a decimal string.
            Assert.Equal(CStr(ColorTranslator.ToWin32(Color.Honeydew)), My.MySettings.Default.AppSchSQLBack)
        Finally
            ' The old colour is applied again, so later tests and the saved settings get it back.
            vBack.SetValue(vScheme, vOld)
            vScheme.ButApply.PerformClick()
            vScheme.Close()
        End Try
    End Sub

    Private Shared Function MenuItem(ByVal pForm As FrmDBGet, ByVal pName As String) As ToolStripMenuItem
        ' Reads the private field behind any WithEvents menu item; pName is the item's name
        ' without the underscore.
        Return CType(GetType(FrmDBGet).GetField("_" & pName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pForm), ToolStripMenuItem)
    End Function

    <Fact>
    Public Sub EditorMenuCutMovesTheSelectionToTheClipboard()
        Dim vMain As FrmDBGet = MainForm()
        vMain.AddSQLWindow("", "", False, False)
        Editor(vMain).Text = "select empno from employee"
        ' Select(7, 6) covers "empno " (positions 7 to 12 of "select empno from employee"),
        ' leaving "select from employee".
        Editor(vMain).Select(7, 6)
        ' The right-click menu opens on the editor, then Cut.
        Dim vMenu As ContextMenuStrip = Editor(vMain).ContextMenuStrip
        ' The editor's own context menu is opened before ConMnuCut is clicked.
        vMenu.Show(Editor(vMain), New Point(5, 5))
        MenuItem(vMain, "ConMnuCut").PerformClick()
        vMenu.Close()
        Assert.Equal("select from employee", Editor(vMain).Text)
        Assert.Equal("empno ", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ShowLineNumbersPutsTheEditorRightOfTheDrawnNumbers()
        Dim vMain As FrmDBGet = MainForm()
        If vMain.TVObjects.Nodes.Count = 0 Then CallPrivate(vMain, "DBGet_Load", vMain, EventArgs.Empty)
        Dim vShow As ToolStripMenuItem = MenuItem(vMain, "MnuShowLineNumber")
        Dim vWasOn As Boolean = vShow.Checked
        Try
            ' Line numbers are turned off first, so the editor starts at Left 0; Finally restores
            ' the user's choice.
            If vWasOn Then vShow.PerformClick()
            vMain.AddSQLWindow("", "", False, False)
            Editor(vMain).Text = "select empno" & vbLf & "from employee"
            Assert.Equal(0, Editor(vMain).Left)
            vShow.PerformClick()
            Assert.True(vShow.Checked)
            ' The editor stands right of the strip, and entering its tab paints the numbers there.
            Dim vPanel As Control = Editor(vMain).Parent
            ' With numbers on, the editor's Left is the width of the number strip.
            Dim vStrip As Integer = Editor(vMain).Left
            Assert.InRange(vStrip, 20, 100)
            ' Entering the tab is what makes the number strip paint its numbers.
            CallPrivate(vMain, "TabSQLNew_Enter", vMain.TabDisplayNew.SelectedTab, EventArgs.Empty)
            ' The window is not shown here, so its panel paints onto a bitmap.
            Using vBmp As New Bitmap(vStrip, 40), vGr As Graphics = Graphics.FromImage(vBmp)
                vGr.Clear(Color.White)
                ' The handler is given the editor's parent panel as sender and paints into the
                ' bitmap.
                CallPrivate(vMain, "Split_Panel1_Paint", vPanel, New PaintEventArgs(vGr, New Rectangle(0, 0, vStrip, 40)))
                Dim vInk As Integer = 0
                ' Counts non-white pixels in the strip. More than 10 means something was drawn; a
                ' clear strip counts 0.
                For x As Integer = 0 To vStrip - 1
                    For y As Integer = 0 To 39
                        If vBmp.GetPixel(x, y).ToArgb <> Color.White.ToArgb Then vInk += 1
                    Next
                Next
                Assert.True(vInk > 10, "no number drawn in the strip")
            End Using
        Finally
            ' Only clicks the item when its state differs from the starting state, so the user's
            ' setting is kept.
            If vShow.Checked <> vWasOn Then vShow.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub TabStripShowsThePartOfItsParentBehindItAndTakesTheMouseWithNoPages()
        Dim vParent As New Panel With {.Size = New Size(100, 100)}
        ' The parent paints a red square at (50, 50), exactly under the tab control's top-left
        ' corner.
        AddHandler vParent.Paint, Sub(s, e) e.Graphics.FillRectangle(Brushes.Red, 50, 50, 10, 10)
        Dim vTabs As New MyTabDisplay With {.Location = New Point(50, 50), .Size = New Size(40, 40)}
        vParent.Controls.Add(vTabs)
        Using vBmp As New Bitmap(40, 40), vGr As Graphics = Graphics.FromImage(vBmp)
            CallPrivate(vTabs, "OnPaintBackground", New PaintEventArgs(vGr, New Rectangle(0, 0, 40, 40)))
            ' Pixel (5, 5) of the tab control lies over the parent's (55, 55) inside the red
            ' square, so red shows the parent's paint came through.
            Assert.Equal(Color.Red.ToArgb, vBmp.GetPixel(5, 5).ToArgb)
        End Using
        ' With no pages, the mouse handlers are called directly; the test passes if neither
        ' throws.
        CallPrivate(vTabs, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
        CallPrivate(vTabs, "OnMouseLeave", EventArgs.Empty)
    End Sub

End Class
