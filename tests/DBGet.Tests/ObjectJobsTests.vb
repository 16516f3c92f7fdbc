Imports System.Linq
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Data.Odbc

''' <summary>
''' Object and result jobs of the main window, through its own private methods: the result grid
''' saved as CSV, Truncate asking before it acts, Select From / Count SQL in a new editor tab, the
''' data dictionary workbook (also from Tools), Data Transfer, BCP and Get's files.
''' </summary>
Public Class ObjectJobsTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Connection string for the local DB2 sample database. Replacing "=sample;" points it at
    ''' another database, as ConnectedMain and the data transfer test do.
    ''' </summary>
    Private Const Db2 As String = "Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;Uid=db2admin;Pwd=db2admin"

    Private Shared Function CallPrivate(ByVal pTarget As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        ' Same lookup as in the editor tests, but only instance members, public or not.
        Return pTarget.GetType().GetMethod(pName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pTarget, pArgs)
    End Function

    ''' <summary>Answers the first message box that opens with No; records its buttons.</summary>
    Private Shared Function AnswerNo(ByVal pSeen As List(Of String)) As Threading.Timer
        ' Fires after 500 ms and then every 300 ms from a pool thread, answering only while the
        ' Using block keeps the timer alive.
        Return New Threading.Timer(Sub()
                                       For Each f As Form In Application.OpenForms
                                           If f.Modal Then
                                               f.Invoke(Sub()
                                                            ' Records the texts of the dialog's controls joined
                                                            ' by "|"; a Yes/No box gives "Yes|No".
                                                            pSeen.Add(String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                                            ' Setting DialogResult on a modal form closes it,
                                                            ' and ShowDialog returns No.
                                                            f.DialogResult = DialogResult.No
                                                        End Sub)
                                               Exit For
                                           End If
                                       Next
                                   End Sub, Nothing, 500, 300)
    End Function

    <Fact>
    Public Sub ResultGridSavesAsQuotedCsv()
        Dim vForm As New FrmDBGet
        Dim vPage As New TabPage("Results-1")
        vForm.TabDisplayNew.TabPages.Add(vPage)
        ' With no new-row line, the grid holds exactly the two rows added.
        Dim vGrd As New DataGridView With {.AllowUserToAddRows = False}
        vPage.Controls.Add(vGrd)
        vGrd.Columns.Add("0", "deptno") : vGrd.Columns.Add("1", "deptname")
        ' The first row holds embedded quotes and the second an empty (Nothing) cell.
        vGrd.Rows.Add("A00", "SAY ""HI""") : vGrd.Rows.Add("B01", Nothing)
        ' SaveResults uses this module-level temp path, and the assert below checks it is gone
        ' afterwards.
        gResSaveTempCSVFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_tmp.csv")
        Dim vOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".csv")

        ' Format code 1 gives CSV; the workbook test passes 2.
        CallPrivate(vForm, "SaveResults", vGrd, CByte(1), vOut)

        ' Every field is quoted, quotes inside are doubled (SAY "HI" becomes "SAY ""HI"""), an
        ' empty cell gives "", and each line ends with a comma.
        Assert.Equal({"""deptno"",""deptname"",", """A00"",""SAY """"HI"""""",", """B01"","""","}, File.ReadAllLines(vOut))
        Assert.False(File.Exists(gResSaveTempCSVFile))
    End Sub

    <Fact>
    Public Sub ResultGridSavesToAWorkbookThatReadsBack()
        Dim vForm As New FrmDBGet
        Dim vPage As New TabPage("Results-1")
        vForm.TabDisplayNew.TabPages.Add(vPage)
        Dim vGrd As New DataGridView With {.AllowUserToAddRows = False}
        vPage.Controls.Add(vGrd)
        vGrd.Columns.Add("0", "deptno") : vGrd.Columns.Add("1", "deptname")
        vGrd.Rows.Add("A00", "SPIFFY COMPUTER") : vGrd.Rows.Add("B01", "PLANNING")
        gResSaveTempCSVFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_tmp.csv")
        Dim vOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xls")

        CallPrivate(vForm, "SaveResults", vGrd, CByte(2), vOut)

        ' Opens the saved file in Excel through interop.
        Dim vBook As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(vOut)
        Dim vCells As New List(Of String)
        ' Reads the header row and the two data rows from the first two columns.
        For r As Integer = 1 To 3
            vCells.Add(CStr(vBook.Sheets(1).Cells(r, 1).Value) & "|" & CStr(vBook.Sheets(1).Cells(r, 2).Value))
        Next
        vBook.Close()
        Assert.Equal({"deptno|deptname", "A00|SPIFFY COMPUTER", "B01|PLANNING"}, vCells)
    End Sub

    <Fact>
    Public Sub TruncateAsksFirstAndANoLeavesTheRows()
        Dim vForm As New FrmDBGet
        Dim vSeen As New List(Of String)
        Using AnswerNo(vSeen)
            ' TruncateTable is given the whole statement and must ask before running it.
            CallPrivate(vForm, "TruncateTable", "Truncate Table DB2ADMIN.DEPARTMENT")
        End Using

        Assert.Single(vSeen)
        ' Exactly one box came up, with Yes and No buttons.
        Assert.Equal("Yes|No", vSeen(0))
        Using vCon As New OdbcConnection(Db2)
            vCon.Open()
            ' After No, the table still has the 5 rows the test expects.
            Assert.Equal(5, CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT", vCon).ExecuteScalar()))
        End Using
    End Sub

    ''' <summary>The main window as the DB2 connect dialog leaves it, schema DB2ADMIN chosen.</summary>
    Private Shared Function ConnectedMain(Optional ByVal pDatabase As String = "sample") As FrmDBGet
        ' The connection is opened here; the main window only receives it.
        Dim vCon As New OdbcConnection(Db2.Replace("=sample;", "=" & pDatabase & ";"))
        vCon.Open()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        vMain.mCon = vCon
        vMain.mLastSelServerType = "IBM DB2"
        vMain.mConnectionServerType = ""
        ' The combo boxes are private fields, read by reflection, that CmbServerRef and
        ' CmbDatabaseRef point at.
        vMain.CmbServerRef = vMain.GetType().GetField("CmbServerNew", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vMain)
        vMain.CmbDatabaseRef = vMain.GetType().GetField("CmbDatabaseNew", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vMain)
        ' Server text in the form host\database (user), the same form AddServer uses for node
        ' text.
        vMain.CmbServerRef.Text = "localhost\" & pDatabase & " (db2admin)"
        vMain.CmbDatabaseRef.Text = "DB2ADMIN"
        ' mServType is module-level state, separate from the window's own server type fields.
        mServType = "IBM DB2"
        Return vMain
    End Function

    ''' <summary>Closes every message box that opens; records its texts.</summary>
    Private Shared Function AnswerAll(ByVal pSeen As List(Of String)) As Threading.Timer
        Return New Threading.Timer(Sub()
                                       For Each f As Form In Application.OpenForms
                                           ' Matching on a type name containing MessageBox catches
                                           ' the program's message box form and leaves other modal
                                           ' windows alone.
                                           If f.GetType().FullName.Contains("MessageBox") Then
                                               f.Invoke(Sub()
                                                            ' The ?. returns Nothing when the field is absent,
                                                            ' and & then adds nothing after the last "|".
                                                            pSeen.Add(String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)) & "|" &
                                                                      CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                                                            f.Close()
                                                        End Sub)
                                               Exit For
                                           End If
                                       Next
                                   End Sub, Nothing, 500, 300)
    End Function

    <Fact>
    Public Sub SelectFromAndCountOpenTheirSqlInANewEditorTab()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vSeen As New List(Of String)
        ' Tabs are counted first, so each call can be shown to add exactly one.
        Dim vTabs As Integer = vMain.TabDisplayNew.TabPages.Count
        Using AnswerAll(vSeen)
            CallPrivate(vMain, "SelectFrom", "SELECT * FROM DB2ADMIN.DEPARTMENT")
            ' Read straight after each call, while the newly opened tab is selected.
            Dim vSelect As String = vMain.GetActiveControl("RICH").Text
            CallPrivate(vMain, "SelectCountFrom", "SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT")
            Dim vCount As String = vMain.GetActiveControl("RICH").Text

            Assert.Equal(vTabs + 2, vMain.TabDisplayNew.TabPages.Count)
            Assert.StartsWith("SELECT ", vSelect)
            ' Line breaks become spaces because the generated SELECT may span lines.
            Assert.Contains("FROM DB2ADMIN.DEPARTMENT", vSelect.Replace(vbCrLf, " ").Replace(vbLf, " "))
            Assert.StartsWith("SELECT COUNT(*) AS 'COUNT(*)' FROM DB2ADMIN.DEPARTMENT", vCount)
        End Using
    End Sub

    <Fact>
    Public Sub DataDictionaryWritesAWorkbookListingTheSampleTables()
        Dim vMain As FrmDBGet = ConnectedMain()
        ' The schema is set on the window before the dictionary is built.
        vMain.mLastSelDB = "DB2ADMIN"
        gDBDictSelectedTables = False
        Dim vFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xls")

        ' CreateDataDictionaryInExcel returns True when the workbook was written.
        Assert.True(vMain.CreateDataDictionaryInExcel(vFile, "localhost"))

        Dim vApp As New Microsoft.Office.Interop.Excel.Application
        Dim vBook As Object = vApp.Workbooks.Open(vFile)
        Dim vText As New List(Of String)
        ' Scans the first 40 rows and 8 columns of every sheet; If() turns empty cells into "".
        For s As Integer = 1 To vBook.Sheets.Count
            For r As Integer = 1 To 40
                For c As Integer = 1 To 8
                    vText.Add(CStr(If(vBook.Sheets(s).Cells(r, c).Value, "")))
                Next
            Next
        Next
        vBook.Close()
        ' Finding both a table name and a column name shows the workbook lists tables and their
        ' columns.
        Assert.Contains(vText, Function(t) t.Contains("EMPLOYEE"))
        Assert.Contains(vText, Function(t) t.Contains("DEPTNO"))
    End Sub

    ''' <summary>A server node and its entry in the connection list, as the connect dialog leaves them.</summary>
    Private Shared Function AddServer(ByVal pMain As FrmDBGet, ByVal pRoot As Integer, ByVal pType As String, ByVal pKey As String, ByVal pText As String, ByVal pCon As Object) As TreeNode
        ' Creates the four root nodes when the tree is empty, so pRoot 0 is Sybase and 3 is IBM
        ' DB2. Each name is padded with four spaces.
        If pMain.TVObjects.Nodes.Count = 0 Then
            For Each vRoot As String In {"Sybase", "Oracle", "SQLServer", "IBM DB2"}
                pMain.TVObjects.Nodes.Add(vRoot, vRoot + Space(4))
            Next
        End If
        Dim vEntry As New Microsoft.VisualBasic.Collection
        ' Entry items in a fixed order: server type, node text, user, connection, key and the
        ' rest. The connection is item 4 of the 1-based Collection, the item MainWindowFixture
        ' closes.
        For Each vItem As Object In New Object() {pType, pText, "db2admin", pCon, pKey, Space(40), "db2admin", New Microsoft.VisualBasic.Collection, New Microsoft.VisualBasic.Collection, "", "", 0, "", ""}
            vEntry.Add(vItem)
        Next
        ' Collection.Add throws on a duplicate key, so an entry left by an earlier call is removed
        ' first.
        If pMain.gMainConCol.Contains(pKey) Then pMain.gMainConCol.Remove(pKey)
        pMain.gMainConCol.Add(vEntry, pKey)
        Dim vNode As TreeNode = pMain.TVObjects.Nodes(pRoot).Nodes.Add(pText)
        ' The node's Tag holds the key that finds its entry in gMainConCol.
        vNode.Tag = pKey
        Return vNode
    End Function

    <Fact>
    Public Sub DataTransferCopiesProjectRowsIntoSample2AndLogsTheInserts()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        Dim vSource As New OdbcConnection(Db2) : vSource.Open()
        Dim vTarget As New OdbcConnection(Db2.Replace("=sample;", "=sample2;")) : vTarget.Open()
        ' Source and target are registered under their node texts, which StartDataTransfer is
        ' given as server names.
        AddServer(vMain, 3, "IBM DB2", "DT1", "localhost\sample (db2admin)", vSource)
        AddServer(vMain, 3, "IBM DB2", "DT2", "localhost\sample2 (db2admin)", vTarget)
        Dim vCols As String = "PROJNO,PROJNAME,DEPTNO,RESPEMP,PRSTAFF,PRSTDATE,PRENDATE"
        ' A unique log path prefix; the log is later found by this prefix with *.log.
        gDataTransferLogFilePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_DataTransfer_")
        Dim vSeen As New List(Of String)
        Try
            Using AnswerAll(vSeen)
                vMain.StartDataTransfer("localhost\sample (db2admin)", "DB2ADMIN", "PROJECT", "localhost\sample2 (db2admin)", "DB2ADMIN", "PROJECT", "",
                                        "SELECT T." & vCols.Replace(",", ", T.") & " FROM DB2ADMIN.PROJECT T", "INSERT INTO DB2ADMIN.PROJECT (" & vCols & ")" & vbCrLf & "    VALUES (",
                                        "SELECT COUNT(*) FROM DB2ADMIN.PROJECT T", "", "", True)
            End Using
            ' Matching row counts plus one known row show the rows were copied.
            Dim vCount As Integer = CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.PROJECT", vSource).ExecuteScalar())
            Assert.Equal(vCount, CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.PROJECT", vTarget).ExecuteScalar()))
            Assert.Equal("WELD LINE PLANNING", CStr(New OdbcCommand("SELECT PROJNAME FROM DB2ADMIN.PROJECT WHERE PROJNO = 'PL2100'", vTarget).ExecuteScalar()))
            Assert.Contains(vSeen, Function(t) t.Contains("Data Transfer completed successfully."))
            ' Single fails if the run wrote no log or more than one.
            Dim vLog As String = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(gDataTransferLogFilePath) & "*.log").Single()
            Assert.Contains("INSERT INTO DB2ADMIN.PROJECT (" & vCols & ")", File.ReadAllText(vLog))
        Finally
            ' The target table is emptied, so the next run starts with no rows there.
            Call New OdbcCommand("DELETE FROM DB2ADMIN.PROJECT", vTarget).ExecuteNonQuery()
        End Try
    End Sub

    <Fact>
    Public Sub TransferWithNoTargetTableGetsTheProgramsMessage()
        Dim vForm As New FrmDataTransfer
        ' Both servers are chosen and one source column is listed, but no target table, so the
        ' target table check is the one that fires.
        vForm.CmbSourceServer.Items.Add("localhost\sample (db2admin)") : vForm.CmbSourceServer.SelectedIndex = 0
        vForm.CmbTargetServer.Items.Add("localhost\sample2 (db2admin)") : vForm.CmbTargetServer.SelectedIndex = 0
        vForm.LstSourceColumns.Items.Add("1")
        Dim vSeen As New List(Of String)
        Using AnswerAll(vSeen)
            CallPrivate(vForm, "ButExecute_Click", vForm.ButExecute, EventArgs.Empty)
        End Using
        Assert.Single(vSeen)
        Assert.Contains("Select Target Table for Data Transfer.", vSeen(0))
    End Sub

    <Fact>
    Public Sub RowLimitHoldsForTheWholeFilterOfTheOracleSelect()
        Dim vColumns As New ListView
        ' One checked column, so the select lists only PROJNO.
        vColumns.Items.Add(New ListViewItem({"PROJNO", "CHAR"}) With {.Checked = True})

        Dim vSql As String = GetSelectSQL(vColumns, False, "DB2ADMIN.PROJECT T", "WHERE DEPTNO = 'D01' OR DEPTNO = 'E01'", True, 10)

        ' The filter is wrapped in parentheses before the ROWNUM test. Without them, AND binds
        ' tighter than OR, and the row limit would only apply to the DEPTNO = 'E01' branch.
        Assert.Contains("WHERE (DEPTNO = 'D01' OR DEPTNO = 'E01') AND ROWNUM <= 10;", vSql)
    End Sub

    <Fact>
    Public Sub BcpBuildsItsCommandLineAndReportsThatBcpCannotStart()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        Dim vBin As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(vBin)
        ' An empty bcp.exe in its own folder cannot start as a program, so BCP reaches its
        ' start-error message.
        File.WriteAllText(Path.Combine(vBin, "bcp.exe"), "")
        ' Registers the server with an unopened connection; BCP takes only the entry's details.
        AddServer(vMain, 0, "Sybase", "BCP1", "SYBSRV (sa)", New OdbcConnection())
        Dim vSeen As New List(Of String)
        Using AnswerAll(vSeen)
            vMain.BCP("SYBSRV (sa)", "pubs.dbo.authors", ",", Path.Combine(vBin, "authors.csv"), "in", 10, 10, vBin)
        End Using
        Assert.Single(vSeen)
        Assert.Contains("Error occured while starting download.", vSeen(0))
        ' The message carries the whole command line: table, direction, quoted file, -S server
        ' text, -U and -P from the entry's third and seventh items, then separator, error limit
        ' and batch size.
        Assert.Contains("pubs.dbo.authors in """ & Path.Combine(vBin, "authors.csv") & """ -SSYBSRV (sa) -Udb2admin -Pdb2admin -c -t , -m 10 -b 10", vSeen(0))
    End Sub

    ''' <summary>The stand-in's server node loaded as after connect, schema DB2ADMIN chosen in the tree
    ''' (a test removes it when done, as Select From expects no server node).</summary>
    Private Shared Function SchemaChosenMain(Optional ByVal pDatabase As String = "sample") As FrmDBGet
        Dim vMain As FrmDBGet = ConnectedMain(pDatabase)
        ' The later Get steps need an editor tab, so one is opened if there are none.
        If vMain.TabDisplayNew.TabPages.Count = 0 Then CallPrivate(vMain, "MnuNewSQL_Click", Nothing, EventArgs.Empty)
        Dim vServer As TreeNode = AddServer(vMain, 3, "IBM DB2", "GET1", "localhost\" & pDatabase & " (db2admin)", vMain.mCon)
        ' Removes nodes with the same text left by earlier calls, so only this call's node stays
        ' under the root.
        For Each vOld As TreeNode In vServer.Parent.Nodes.Cast(Of TreeNode).Where(Function(n) n.Text = vServer.Text AndAlso n IsNot vServer).ToArray()
            vOld.Remove()
        Next
        ' Loads the schema nodes under the server node.
        CallPrivate(vMain, "LoadTreeDatabases", vServer)
        ' Node texts are padded, hence the Trim.
        vMain.TVObjects.SelectedNode = vServer.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text.Trim = "DB2ADMIN")
        Return vMain
    End Function

    ''' <summary>Answers message boxes Yes or OK and records their texts; once the Get dialog is up,
    ''' runs pDrive on it, and closes it when pDone says so.</summary>
    Private Shared Function DriveGetDialog(ByVal pSeen As List(Of String), ByVal pDrive As Action(Of FrmExport), ByVal pDone As Func(Of FrmExport, Boolean)) As Threading.Timer
        ' vBusy keeps overlapping ticks out. vStep goes 0 (drive the dialog), 1 (driven, waiting
        ' for pDone), 2 (closed).
        Dim vBusy As Integer = 0, vStep As Integer = 0
        Return New Threading.Timer(Sub()
                                       ' Exchange sets the flag and returns its old value, so a
                                       ' tick arriving while another still runs returns at once.
                                       If Threading.Interlocked.Exchange(vBusy, 1) = 1 Then Return
                                       Try
                                           ' A snapshot is taken because forms open and close
                                           ' while the loop runs.
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                               If f.GetType().FullName.Contains("MessageBox") Then
                                                   f.Invoke(Sub()
                                                                pSeen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                                                ' "&Yes" shows its access key, so "&" is stripped
                                                                ' before comparing.
                                                                f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK").PerformClick()
                                                            End Sub)
                                                   Exit For
                                               ElseIf TypeOf f Is FrmExport AndAlso f.Visible AndAlso f.Enabled AndAlso vStep < 2 Then
                                                   Dim vForm As FrmExport = f
                                                   ' BeginInvoke returns without waiting. The tick then
                                                   ' ends and frees vBusy, so later ticks can answer
                                                   ' the message boxes pDrive's export opens.
                                                   If vStep = 0 AndAlso pDrive IsNot Nothing Then f.BeginInvoke(Sub() pDrive(vForm))
                                                   vStep = 1
                                                   ' pDone is asked on each tick after driving, and the
                                                   ' dialog is closed once.
                                                   If pDone(vForm) Then f.BeginInvoke(Sub() vForm.Close()) : vStep = 2
                                               End If
                                           Next
                                       Catch
                                       Finally
                                           vBusy = 0
                                       End Try
                                   End Sub, Nothing, 500, 300)
    End Function

    ''' <summary>Get > Extract of the object folders named by pFolders into a new working folder, through
    ''' the Get dialog; adds the result grid's rows (folder|object|status) to pRows and returns the folder.
    ''' The server node SchemaChosenMain added is taken out afterwards.</summary>
    Private Shared Function ExtractToNewWorkingFolder(ByVal pMain As FrmDBGet, ByVal pSeen As List(Of String), ByVal pRows As List(Of String), ByVal ParamArray pFolders() As String) As String
        Dim vDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(vDir)
        Dim vFolder As String = My.MySettings.Default.WorkingFolder
        ' The program reads the working folder from settings, so output goes to the new folder;
        ' Finally restores the old value.
        My.MySettings.Default.WorkingFolder = vDir
        Dim vDone As Boolean = False
        Try
            Using DriveGetDialog(pSeen, Sub(f)
                                            f.OptExtractList.Checked = True
                                            For i As Integer = 0 To f.LstObjects.Items.Count - 1
                                                Dim vItem As String = f.LstObjects.Items(i).ToString
                                                ' Checks every object item whose text starts with
                                                ' one of pFolders and clears the rest.
                                                f.LstObjects.SetItemChecked(i, pFolders.Any(Function(pFolder) vItem.StartsWith(pFolder)))
                                            Next
                                            CallPrivate(f, "ButExport_Click", f.ButExport, EventArgs.Empty)
                                            ' Keeps grid columns 1 to 3 of each result row.
                                            pRows.AddRange(f.grdView.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value)))
                                            ' Lets pDone close the dialog on the next tick.
                                            vDone = True
                                        End Sub, Function(f) vDone)
                ' The Get dialog is modal, so this call returns only after the timer has closed
                ' it.
                CallPrivate(pMain, "MnuExportSel_Click", Nothing, EventArgs.Empty)
            End Using
        Finally
            My.MySettings.Default.WorkingFolder = vFolder
            ' Removes the GET1 node and entry that SchemaChosenMain added.
            pMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode).Where(Function(n) CStr(n.Tag) = "GET1").ToList().ForEach(Sub(n) n.Remove())
            pMain.gMainConCol.Remove("GET1")
        End Try
        Return vDir
    End Function

    <Fact>
    Public Sub GetViewsAndProceduresWritesAFilePerObjectUnderTheWorkingFolder()
        Dim vSeen As New List(Of String), vRows As New List(Of String)
        Dim vDir As String = ExtractToNewWorkingFolder(SchemaChosenMain(), vSeen, vRows, "Views", "Procedures")

        ' Output is laid out as working folder, server, database, schema, Extract, then one folder
        ' per object type.
        Dim vExtract As String = Path.Combine(vDir, "localhost", "sample", "DB2ADMIN", "Extract")
        ' Exactly two files, sorted by path; a procedure's file name has the form schema-qualified
        ' name plus .sql.
        Assert.Equal({Path.Combine(vExtract, "Procedures", "RAISE_SALARY.RAISE_SALARY.sql"), Path.Combine(vExtract, "Views", "VEMPDEPT.sql")},
                     Directory.GetFiles(vDir, "*", SearchOption.AllDirectories).OrderBy(Function(f) f).ToArray())
        Assert.Contains("Extract completed successfully.", vSeen)
        Assert.Equal({"Views|VEMPDEPT|Completed", "Procedures|RAISE_SALARY.RAISE_SALARY|Completed"}, vRows)
        Dim vDDL As String = File.ReadAllText(Path.Combine(vExtract, "Views", "VEMPDEPT.sql"))
        ' The view's DDL drops the view before creating it.
        Assert.StartsWith("DROP VIEW DB2ADMIN.VEMPDEPT", vDDL)
        Assert.Contains("CREATE VIEW DB2ADMIN.VEMPDEPT AS", vDDL)
    End Sub

    <Fact>
    Public Sub ToolsDataDictionaryWritesItsWorkbookAndClosesTheGetDialogLeavingWindowsEnabled()
        Dim vMain As FrmDBGet = SchemaChosenMain()
        Dim vDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(vDir)
        Dim vFolder As String = My.MySettings.Default.WorkingFolder
        My.MySettings.Default.WorkingFolder = vDir
        Dim vSeen As New List(Of String)
        ' An open window, as the main window is in the program: the modal Get dialog disables it while open.
        Dim vOpen As New Form With {.ShowInTaskbar = False}, vEnabled As Boolean
        Try
            vOpen.Show()
            ' pDone never returns True, so the timer never closes the dialog; the asserts check
            ' that the program closes it.
            Using DriveGetDialog(vSeen, Nothing, Function(f) False)
                CallPrivate(vMain, "MnuDBDictionary_Click", Nothing, EventArgs.Empty)
            End Using
        Finally
            ' Read before Dispose, since it shows whether the program enabled the window again.
            vEnabled = vOpen.Enabled
            vOpen.Dispose()
            My.MySettings.Default.WorkingFolder = vFolder
            vMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode).Where(Function(n) CStr(n.Tag) = "GET1").ToList().ForEach(Sub(n) n.Remove())
            vMain.gMainConCol.Remove("GET1")
        End Try

        Assert.Contains("'localhost\sample.DB2ADMIN' - Data Dictionary creation successful.", vSeen)
        ' The workbook goes to DB_Dictionary under the working folder, with the schema in its
        ' name.
        Assert.Single(Directory.GetFiles(Path.Combine(vDir, "DB_Dictionary"), "*_DB2ADMIN_*.xls"))
        Assert.False(Application.OpenForms.OfType(Of FrmExport).Any())
        Assert.True(vEnabled)
    End Sub

    <Fact>
    Public Sub GetOfSequencesMarksOneThatFailsAndStillWritesTheNext()
        ' Uses sample2, so the sequence created here does not touch the other tests' database.
        Dim vMain As FrmDBGet = SchemaChosenMain("sample2")
        Dim vSeen As New List(Of String), vRows As New List(Of String), vDir As String
        Try
            ' A sequence that starts beyond INTEGER: the program's INTEGER(START) fails on the server for it alone.
            Call New OdbcCommand("CREATE SEQUENCE DB2ADMIN.AA_BIG START WITH 3000000000", vMain.mCon).ExecuteNonQuery()
            ' Takes the Sequences folder under the selected schema node and loads its objects
            ' before the extract.
            Dim vSequences As TreeNode = vMain.TVObjects.SelectedNode.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith("Sequences"))
            vMain.LoadTreeObjects(vSequences)
            vMain.TVObjects.SelectedNode = vSequences
            vDir = ExtractToNewWorkingFolder(vMain, vSeen, vRows, "Sequences")
        Finally
            ' Dropped in Finally, so a failed extract does not leave AA_BIG behind.
            Call New OdbcCommand("DROP SEQUENCE DB2ADMIN.AA_BIG", vMain.mCon).ExecuteNonQuery()
        End Try

        ' AA_BIG sorts first and fails alone with the server's error, while SEQ_PROJECT still
        ' completes.
        Assert.Equal({"Sequences|AA_BIG|ERROR [22003] ERROR: integer out of range;" & vbLf & "Error while executing the query", "Sequences|SEQ_PROJECT|Completed"}, vRows)
        ' A failure of one object shows in its row and brings up no overall error box.
        Assert.DoesNotContain(vSeen, Function(m) m.StartsWith("Error occured when getting Objects."))
        ' Only the sequence that succeeded gets a file, hence Single.
        Dim vDDL As String = File.ReadAllText(Directory.GetFiles(vDir, "*", SearchOption.AllDirectories).Single())
        Assert.Contains("CREATE SEQUENCE DB2ADMIN.SEQ_PROJECT", vDDL)
    End Sub

End Class
