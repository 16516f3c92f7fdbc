Imports System.Collections.Generic
Imports System.Data.Odbc
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Connections (issue 4) through the program's own code on the stand-in DB2 server: the DB2 tab
''' of the connect dialog, its field checks, the restricted-servers ini, and the Database Search
''' SQL per server type.
''' </summary>
Public Class ConnectionTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Reflection has to reach the forms' private handlers and fields as well as public ones.
    ''' Without NonPublic, GetMethod returns Nothing for a private handler such as MnuLogSQL_Click,
    ''' and Invoke then fails with a NullReferenceException.
    ''' </summary>
    Private Const cFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' Looks the method up by name alone, so an overloaded name raises AmbiguousMatchException. The
    ''' result comes back boxed (callers apply CBool), and an exception thrown inside the method
    ''' arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Function CallMember(ByVal pObj As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Return pObj.GetType.GetMethod(pName, cFlags).Invoke(pObj, pArgs)
    End Function

    ''' <summary>Notes the text of each message box that opens and answers it with pAnswer.</summary>
    Private Shared Function AnswerBoxes(ByVal pSeen As List(Of String), ByVal pAnswer As String) As Timer
        ' A Windows Forms timer ticks on the UI thread, and only while a message loop runs. The
        ' modal loop of the message box that the call under test is blocked on is that loop, so
        ' the tick can find the box and answer it.
        Dim vTimer As New Timer With {.Interval = 200}
        AddHandler vTimer.Tick, Sub()
                                    For Each vForm As Form In Application.OpenForms
                                        ' The box is found by its type name, and its text is read
                                        ' from the msgbox_text field. If that field is missing, an
                                        ' empty string is still recorded, so tests that count
                                        ' boxes keep their count.
                                        If vForm.GetType.Name = "MessageBoxForm" Then
                                            Dim vText As FieldInfo = vForm.GetType.GetField("msgbox_text", cFlags)
                                            pSeen.Add(If(vText Is Nothing, "", CStr(vText.GetValue(vForm))))
                                            For Each vCtl As Control In vForm.Controls
                                                ' The "&" is removed because captions such as "&Yes"
                                                ' carry a mnemonic sign. Every button whose caption
                                                ' matches pAnswer is clicked.
                                                If TypeOf vCtl Is Button AndAlso vCtl.Text.Replace("&", "") = pAnswer Then CType(vCtl, Button).PerformClick()
                                            Next
                                            ' Only one box is answered per tick; a box that opens
                                            ' after it waits for a later tick, 200 ms on.
                                            Exit For
                                        End If
                                    Next
                                End Sub
        vTimer.Start()
        ' The caller holds the timer in a Using block, so disposing it stops the ticks once the
        ' call under test returns. Otherwise it would go on answering the boxes of later tests.
        Return vTimer
    End Function

    ''' <summary>Once a form of type T is up, runs pAct on it, posted, so the modal form that opened it goes on.</summary>
    Private Shared Function OnDialog(Of T As Form)(ByVal pAct As Action(Of T)) As Timer
        Dim vTimer As New Timer With {.Interval = 300}
        AddHandler vTimer.Tick, Sub()
                                    Dim vDlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                                    ' A form can already be in OpenForms before it is shown.
                                    ' Acting only once it is visible means its modal loop is
                                    ' running.
                                    If vDlg Is Nothing OrElse Not vDlg.Visible Then Exit Sub
                                    ' The timer is stopped before acting, so pAct runs once even
                                    ' if the dialog stays open across further ticks.
                                    vTimer.Stop()
                                    ' BeginInvoke lets the tick handler return at once. pAct then
                                    ' runs from the dialog's own message queue, where it may click
                                    ' buttons that close the dialog or open boxes.
                                    vDlg.BeginInvoke(Sub() pAct(vDlg))
                                End Sub
        vTimer.Start()
        Return vTimer
    End Function

    ''' <summary>The DB2 tab filled in as a user would, on the stand-in server.</summary>
    Private Shared Function Db2Dialog(ByVal pHost As String, ByVal pDatabase As String, ByVal pPort As String, ByVal pUser As String) As FrmDBConnect
        ' The form is never shown; its controls are filled in directly, and OpenConnection is then
        ' called on it by reflection.
        Dim vFrm As New FrmDBConnect
        ' Index 3 of TabCon is the DB2 tab, the one whose fields are set below.
        vFrm.TabCon.SelectedIndex = 3
        vFrm.TxtDB2Host.Text = pHost
        vFrm.TxtDB2Database.Text = pDatabase
        vFrm.TxtDB2Port.Text = pPort
        vFrm.TxtDB2User.Text = pUser
        ' The password is the same in every case. None of the field-check cases leaves it empty,
        ' and none of the expected messages concerns it.
        vFrm.TxtDB2Pass.Text = "db2admin"
        vFrm.TxtDB2Timeout.Text = "0180"
        Return vFrm
    End Function

    <Fact>
    Public Sub ConnectOnTheDb2TabOpensAndRegistersTheConnection()
        ' The default instance is shared by all tests of the class. Connections that other tests
        ' made stay in gMainConCol, so counts are taken relative to the count before.
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        Dim vBefore As Integer = vMain.gMainConCol.Count
        ' sample2, which no other test of this class holds open: a second connection of one user
        ' to one server is refused.
        Dim vFrm As FrmDBConnect = Db2Dialog("localhost", "sample2", "50000", "db2admin")

        ' OpenConnection is private and is reached through CallMember; True means the connection
        ' was made.
        Assert.True(CBool(CallMember(vFrm, "OpenConnection")))

        Assert.Equal(vBefore + 1, vMain.gMainConCol.Count)
        ' gMainConCol is a VB Collection and counts from 1, so its Count indexes the last entry,
        ' the one just added.
        Dim vEntry As Collection = vMain.gMainConCol(vMain.gMainConCol.Count)
        ' Item 4 of a connection entry holds the OdbcConnection. Item 5 is the key that Server
        ' matches against a tree node's Tag.
        Dim vCon As OdbcConnection = vEntry(4)
        Assert.Equal(Data.ConnectionState.Open, vCon.State)
        ' Only the driver, database, host and port part of the string is compared; whatever else
        ' it holds is not checked.
        Assert.Contains("Driver={IBM DB2 ODBC DRIVER};Database=sample2;Hostname=localhost;Port=50000", vCon.ConnectionString)
        ' DEPARTMENT holds five rows on this server; the insert test below also expects five
        ' INSERT lines.
        Assert.Equal(5, CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT", vCon).ExecuteScalar()))
        ' The process entry beside it holds the same login.
        Assert.Equal("db2admin", CStr(vMain.gProcessMainConCol(vMain.gProcessMainConCol.Count)(7)))
        ' The entry is closed and removed because ConnectedMain reuses the last live entry. A
        ' leftover sample2 entry would be picked in place of sample.
        vCon.Close()
        vMain.gMainConCol.Remove(vMain.gMainConCol.Count)
    End Sub

    <Fact>
    Public Sub Db2TabFieldChecksGiveTheProgramsOwnMessages()
        ' Each case blanks one of the four fields and names the one message expected for it. Item1
        ' is the field values, Item2 the message.
        Dim vCases = {({"", "sample", "50000", "db2admin"}, "Enter host name to connect"),
                      ({"localhost", "", "50000", "db2admin"}, "Enter database name to connect"),
                      ({"localhost", "sample", "", "db2admin"}, "Enter server port to connect"),
                      ({"localhost", "sample", "50000", ""}, "Enter User ID to connect")}
        ' A new dialog for each case, so a field blanked in one case cannot carry over into the
        ' next.
        For Each vCase In vCases
            Dim vSeen As New List(Of String)
            Dim vFrm As FrmDBConnect = Db2Dialog(vCase.Item1(0), vCase.Item1(1), vCase.Item1(2), vCase.Item1(3))
            ' The Using block stops this case's timer before the next case starts its own, so no
            ' two timers answer the same box.
            Using AnswerBoxes(vSeen, "OK")
                Assert.False(CBool(CallMember(vFrm, "OpenConnection")))
            End Using
            ' Comparing with a one-element array requires exactly one box with exactly this text.
            ' A second box, or other wording, fails the test.
            Assert.Equal({vCase.Item2}, vSeen)
        Next
    End Sub

    <Fact>
    Public Sub RestrictedServersIniSetsTheModeAndTheCheckFollowsIt()
        ' A GUID-named file in the temp folder, so concurrent or repeated runs don't share it.
        Dim vIni As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".ini")
        ' The layout is a line starting with @@, then the mode section, then the DB2 section and
        ' its host\database entry.
        File.WriteAllLines(vIni, {"@@ restricted servers", "[RESTRICT-ON]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        Assert.Equal(CByte(EnuIsRestrictedServerEntryAllowed.NotAllowed), gIsRestrictedServerEntryAllowed)
        ' The entry is stored upper-cased: "localhost\sample" from the file becomes
        ' "LOCALHOST\SAMPLE".
        Assert.Equal({"LOCALHOST\SAMPLE"}, gDB2RestrictedServers)

        Dim vFrm As New FrmDBConnect
        Dim vSeen As New List(Of String)
        Using AnswerBoxes(vSeen, "OK")
            ' Asked with the lower-case name, the check still denies access, so it matches the
            ' stored upper-case entry whatever the case of its input.
            Assert.False(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))
        End Using
        Assert.Equal({"Access to this server by this User ID is denied."}, vSeen)
        ' No box answerer runs here. An unlisted server therefore has to pass without opening a
        ' box, or the test would block.
        Assert.True(vFrm.CheckRestrictedServer("DB2", "localhost\sample2", "db2admin"))

        File.WriteAllLines(vIni, {"[RESTRICT-OFF]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        ' With RESTRICT-OFF the same listed server passes, again with no box.
        Assert.True(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))

        ' With RESTRICT-MSG the user is asked, and answering No refuses the connection.
        File.WriteAllLines(vIni, {"[RESTRICT-MSG]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        vSeen.Clear()
        Using AnswerBoxes(vSeen, "No")
            Assert.False(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))
        End Using
        ' Only the number of boxes is checked here, not their text.
        Assert.Single(vSeen)

        ' In password mode either of the two access passwords lets the user in.
        File.WriteAllLines(vIni, {"[RESTRICT-PASS]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        ' A separate timer handles the password form: it types the first access password and
        ' clicks OK. The box answerer below answers any message box with OK.
        Dim vEnter As New Timer With {.Interval = 200}
        AddHandler vEnter.Tick, Sub()
                                    For Each vForm As Form In Application.OpenForms
                                        ' Only the first FrmConnAccess found is filled in on each
                                        ' tick.
                                        If TypeOf vForm Is FrmConnAccess Then CType(vForm, FrmConnAccess).TxtPassword.Text = gRestrictedServerAuthPass_1 : CType(vForm, FrmConnAccess).ButOK.PerformClick() : Exit For
                                    Next
                                End Sub
        vEnter.Start()
        Using AnswerBoxes(vSeen, "OK")
            Assert.True(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))
        End Using
        ' vEnter is not in a Using block, so it is disposed here to stop its ticks.
        vEnter.Dispose()
        ' The list is emptied so that later tests which go through CheckRestrictedServer are not
        ' refused for localhost\sample.
        gDB2RestrictedServers.Clear()
    End Sub

    <Fact>
    Public Sub Db2SearchSqlFindsAColumnByNameOnTheStandIn()
        ' A direct ODBC connection made outside the connect dialog, so the main window's
        ' connection list is left as it is.
        Using vCon As New OdbcConnection("Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;Uid=db2admin;Pwd=db2admin")
            vCon.Open()
            ' The arguments are schema, object kind, the text searched for, a flag and the
            ' separator put between schema and name in each returned tag. The built SQL is then
            ' run on the same connection.
            Dim vSQL As String = GetSearchSQLDB2("DB2ADMIN", "Tables", "lastname", False, "<*|*>", vCon, Nothing)
            Dim vTags As New List(Of String)
            Using vRdr As OdbcDataReader = New OdbcCommand(vSQL, vCon).ExecuteReader()
                While vRdr.Read()
                    vTags.Add(vRdr("tagname").ToString)
                End While
            End Using
            ' Exactly one table has a column named lastname. Its tag is the schema, the separator
            ' and the table name: DB2ADMIN<*|*>EMPLOYEE.
            Assert.Equal({"DB2ADMIN<*|*>EMPLOYEE"}, vTags)
        End Using
    End Sub

    <Fact>
    Public Sub SearchSqlIsBuiltPerServerTypeAndEmptyForAnUnknownType()
        ' These two builders take no connection. Their SQL is only inspected here, never run.
        Dim vSybase As String = GetSearchSQLSybase("pubs", "Tables", "au_lname", False, "<*|*>")
        Dim vServer As String = GetSearchSQLServer("pubs", "Tables", "au_lname", False, "<*|*>")
        ' Compared in lower case, so the case of catalog names in the built SQL does not matter.
        Assert.Contains("sysobjects", vSybase.ToLower)
        Assert.Contains("au_lname", vSybase.ToLower)
        Assert.Contains("sys.", vServer.ToLower)
        Assert.Contains("au_lname", vServer.ToLower)
        Assert.Equal("", GetSearchSQLServer("pubs", "Nothing Such", "x", False, "<*|*>"))
        ' An unknown object kind gives an empty string. The DB2 builder does so without failing
        ' even when its connection argument is Nothing.
        Assert.Equal("", GetSearchSQLDB2("DB2ADMIN", "Nothing Such", "x", False, "<*|*>", Nothing, Nothing))
    End Sub


    ''' <summary>The main window as the program starts it, connected on the DB2 tab through the dialog, schema DB2ADMIN selected.</summary>
    Private Shared Function ConnectedMain() As FrmDBGet
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        ' An empty tree means the form's Load handler has not run yet. It is called by reflection
        ' with a sender and empty event arguments to build the top-level nodes.
        If vMain.TVObjects.Nodes.Count = 0 Then CallMember(vMain, "DBGet_Load", vMain, EventArgs.Empty)
        If vMain.gMainConCol.Count > 0 Then Return Selected(vMain) ' one live connection is reused: a second one of the same user is refused
        ' Node 3 is the DB2 folder, the same node under which Server looks up connected servers.
        ' It is selected before the connect dialog opens.
        vMain.TVObjects.SelectedNode = vMain.TVObjects.Nodes(3)
        ' Once the modal FrmDBConnect is up, its fields are copied from a throwaway Db2Dialog form
        ' and Connect is clicked. The throwaway form is never shown.
        Using OnDialog(Of FrmDBConnect)(Sub(vDlg)
                                            With Db2Dialog("localhost", "sample", "50000", "db2admin")
                                                vDlg.TxtDB2Host.Text = .TxtDB2Host.Text : vDlg.TxtDB2Database.Text = .TxtDB2Database.Text
                                                vDlg.TxtDB2Port.Text = .TxtDB2Port.Text : vDlg.TxtDB2User.Text = .TxtDB2User.Text
                                                vDlg.TxtDB2Pass.Text = .TxtDB2Pass.Text : vDlg.TxtDB2Timeout.Text = .TxtDB2Timeout.Text
                                            End With
                                            vDlg.CmdConnect.PerformClick()
                                        End Sub)
            ' ShowConnectDialog blocks in the modal dialog until Connect closes it. Only then does
            ' the Using block dispose the polling timer.
            CallMember(vMain, "ShowConnectDialog")
        End Using
        Return Selected(vMain)
    End Function

    Private Shared Function Selected(ByVal pMain As FrmDBGet) As FrmDBGet
        ' First throws if no DB2ADMIN schema node exists under the server, which fails the calling
        ' test.
        pMain.TVObjects.SelectedNode = Server(pMain).Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim = "DB2ADMIN")
        Return pMain
    End Function

    Private Shared Function Server(ByVal pMain As FrmDBGet) As TreeNode
        ' Item 5 of the last connection entry is the key that the server's tree node carries as
        ' its Tag. Both are compared as strings.
        Dim vKey As String = CType(pMain.gMainConCol(pMain.gMainConCol.Count), Collection)(5).ToString
        Return pMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = vKey)
    End Function

    ''' <summary>Puts pSQL in a new editor, runs it as F5 does and gives the result grid's cells, a row a line.</summary>
    Private Shared Function Run(ByVal pMain As FrmDBGet, ByVal pSQL As String) As String
        ' The new editor tab becomes the active one, so GetActiveControl("RICH") and ("GRID")
        ' refer to its editor and grid.
        pMain.AddSQLWindow("", "", False, False)
        pMain.GetActiveControl("RICH").Text = pSQL
        CallMember(pMain, "ButRunClick")
        ' Rows are joined by LF and cells by "|", with an empty string for Nothing. The grid shows
        ' a column-name row for each result set and an empty row between sets.
        Return String.Join(vbLf, CType(pMain.GetActiveControl("GRID"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(
            Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(If(c.Value, ""))))))
    End Function

    <Fact>
    Public Sub ExecuteShowsBothResultSetsAndTheRowsAffected()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vGrid As String = Run(vMain, "select deptno from DB2ADMIN.DEPARTMENT where deptno < 'C' order by deptno; select projno from DB2ADMIN.PROJECT where 1 = 0;")
        ' Worked through: deptno < 'C' gives A00 and B01, and the second select gives no rows. The
        ' text is therefore DEPTNO, A00, B01, an empty line, then PROJNO. ToUpper removes any
        ' difference in the case of column names.
        Assert.Equal("DEPTNO" & vbLf & "A00" & vbLf & "B01" & vbLf & vbLf & "PROJNO", vGrid.ToUpper)
        ' An update that touches no rows shows its count; Trim drops the line breaks around it.
        Assert.Equal("0 row(s) affected.", Run(vMain, "update DB2ADMIN.PROJECT set prstaff = prstaff where 1 = 0").Trim)
        ' DB2 runs the script as one statement; ODBC's NextResult steps over a result with no columns.
        Assert.Equal("A00", Run(vMain, "select deptno from DB2ADMIN.DEPARTMENT where deptno < 'B'; update DB2ADMIN.PROJECT set prstaff = prstaff where 1 = 0;"))
        ' A misspelt table gets the server's error text in the grid.
        Assert.Contains("db2admin.employe", Run(vMain, "select * from DB2ADMIN.EMPLOYE").ToLower)
    End Sub

    <Fact>
    Public Sub LogSqlWritesTheExecutedSqlToTheLogFile()
        Dim vMain As FrmDBGet = ConnectedMain()
        ' The setting is saved so the Finally block can restore it for later tests.
        Dim vOld As Boolean = My.MySettings.Default.LogFile
        gLogFilePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".log")
        ' MnuLogSQL is read as a property of the form, through the same reflection flags.
        Dim vItem As ToolStripMenuItem = GetType(FrmDBGet).GetProperty("MnuLogSQL", cFlags).GetValue(vMain)
        ' It is unchecked first, so the click below turns logging on whatever state an earlier
        ' test left. The click in Finally turns it off again, which the last assert checks.
        vItem.Checked = False
        CallMember(vMain, "MnuLogSQL_Click", vItem, EventArgs.Empty)
        Try
            Run(vMain, "select count(*) from DB2ADMIN.DEPARTMENT")
            ' The log has to hold the statement exactly as it was typed.
            Assert.Contains("select count(*) from DB2ADMIN.DEPARTMENT", File.ReadAllText(gLogFilePath))
        Finally
            CallMember(vMain, "MnuLogSQL_Click", vItem, EventArgs.Empty)
            My.MySettings.Default.LogFile = vOld
        End Try
        Assert.False(gLogSQL)
    End Sub

    ''' <summary>The object folder pName of the selected connection, its objects loaded as expanding it does.</summary>
    Private Shared Function LoadedFolder(ByVal pMain As FrmDBGet, ByVal pName As String) As TreeNode
        ' The folder is returned by assigning to the function's name. LoadTreeObjects fills its
        ' child nodes the way expanding the folder does, and First throws if no folder text starts
        ' with pName.
        LoadedFolder = pMain.TVObjects.SelectedNode.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith(pName))
        pMain.LoadTreeObjects(LoadedFolder)
    End Function

    <Fact>
    Public Sub TablesFolderListsTheSampleTables()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vTables As TreeNode = LoadedFolder(vMain, "Tables")
        ' Node texts are trimmed because they can carry padding around the object name.
        Dim vNames = vTables.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text.Trim).ToList
        Assert.Contains("EMPLOYEE", vNames)
        Assert.Contains("DEPARTMENT", vNames)
        Assert.Contains("PROJECT", vNames)
        Assert.Contains("EMP_AUDIT", vNames)
    End Sub

    <Fact>
    Public Sub CreateInsertWithDataGivesAnInsertPerRowInANewEditor()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vTables As TreeNode = LoadedFolder(vMain, "Tables")
        vMain.TVObjects.SelectedNode = vTables.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim = "DEPARTMENT")
        Dim vSeen As New List(Of String)
        ' In the dialog: All (every column), then OK; No: into an editor window rather than a file.
        Using OnDialog(Of FrmCreateInsert)(Sub(vDlg)
                                               vDlg.ButAll.PerformClick()
                                               vDlg.ButOK.PerformClick()
                                           End Sub)
            Using AnswerBoxes(vSeen, "No")
                CallMember(vMain, "ButCreateInsert_Click", Nothing, EventArgs.Empty)
            End Using
        End Using
        ' Single requires exactly one box.
        Assert.StartsWith("Do you want to write the Insert Statements to file ?", vSeen.Single)
        Dim vText As String = vMain.GetActiveControl("RICH").Text
        ' One INSERT line per row: five, matching the COUNT(*) of DEPARTMENT in the first test.
        Assert.Equal(5, vText.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.StartsWith("INSERT INTO DB2ADMIN.DEPARTMENT")))
        Assert.Contains("'A00'", vText)
    End Sub

    <Fact>
    Public Sub ShowDdlOfAViewOpensItsCodeInASourceTab()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vViews As TreeNode = LoadedFolder(vMain, "Views")
        vMain.TVObjects.SelectedNode = vViews.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim = "VEMPDEPT")
        ' The tab count is taken before, so the DDL has to open a new tab and not reuse the active
        ' one.
        Dim vTabs As Integer = vMain.TabDisplayNew.TabPages.Count
        CallMember(vMain, "ButShowDDL_Click", Nothing, EventArgs.Empty)
        Assert.Equal(vTabs + 1, vMain.TabDisplayNew.TabPages.Count)
        Dim vText As String = vMain.GetActiveControl("RICH").Text
        Assert.StartsWith("DROP VIEW DB2ADMIN.VEMPDEPT", vText)
        Assert.Contains("CREATE VIEW DB2ADMIN.VEMPDEPT AS", vText)
    End Sub

    <Fact>
    Public Sub ShowDdlOfATableGivesCreateTableWithItsColumnsAndPrimaryKey()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vTables As TreeNode = LoadedFolder(vMain, "Tables")
        vMain.TVObjects.SelectedNode = vTables.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim = "EMPLOYEE")
        CallMember(vMain, "ButShowDDL_Click", Nothing, EventArgs.Empty)
        Dim vText As String = vMain.GetActiveControl("RICH").Text
        Assert.Equal("DB2ADMIN.EMPLOYEE.sql", vMain.TabDisplayNew.SelectedTab.Text.Trim)
        ' each line with its blanks closed up
        Dim vLines As String() = vText.Split({vbLf}, StringSplitOptions.None).Select(Function(l) String.Join(" ", l.Split({" "c, vbCr}, StringSplitOptions.RemoveEmptyEntries))).ToArray
        Assert.Equal("CREATE TABLE DB2ADMIN.EMPLOYEE", vLines(0))
        Assert.Contains("EMPNO CHARACTER(6) NOT NULL,", vLines)
        Assert.Contains("WORKDEPT CHARACTER(3),", vLines)
        Assert.Contains("SALARY DECIMAL(9,2) NOT NULL DEFAULT 0,", vLines)
        Assert.Contains(",CONSTRAINT PK_EMPLOYEE", vLines)
        Assert.Contains("PRIMARY KEY (EMPNO)", vText)
        ' The line right after the lone ")" that closes the column list has to be ";".
        Assert.Equal(";", vLines(Array.IndexOf(vLines, ")") + 1))
    End Sub

    <Fact>
    Public Sub ExecuteProcedureWithItsParametersRunsIt()
        ' The main window is up, as the program shows it: the modal dialog disables it while open.
        My.MyProject.Forms.FrmDBGet.Show()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vProcs As TreeNode = LoadedFolder(vMain, "Procedures")
        ' Matched by the start of the node text only, since the procedure's node text may hold
        ' more after its name.
        vMain.TVObjects.SelectedNode = vProcs.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim.StartsWith("RAISE_SALARY"))
        ' The salary is read through the main window's own connection, item 4 of its last entry,
        ' so it sees what the procedure committed there.
        Dim vSalary As Func(Of Decimal) = Function() CDec(New OdbcCommand("SELECT salary FROM DB2ADMIN.EMPLOYEE WHERE empno = '000010'", CType(vMain.gMainConCol(vMain.gMainConCol.Count), Collection)(4)).ExecuteScalar())
        Dim vResult As Func(Of String) = Function() String.Join("|", CType(vMain.GetActiveControl("GRID"), DataGridView).Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(If(c.Value, ""))))
        Dim vBefore As Decimal = vSalary()
        ' Tree menu Execute...; in the dialog the two arguments typed in, then Execute: first a raise
        ' of 10 percent, then one of -200 percent, which the table's check refuses.
        Try
            For Each vPct As String In {"10", "-200"}
                Using OnDialog(Of FrmExecuteProc)(Sub(vDlg)
                                                      ' Cell 4 of each parameter row takes the value: row
                                                      ' 0 the employee number, row 1 the percentage.
                                                      vDlg.GrdParameters.Rows(0).Cells(4).Value = "000010"
                                                      vDlg.GrdParameters.Rows(1).Cells(4).Value = vPct
                                                      vDlg.ButExecute.PerformClick()
                                                  End Sub)
                    ' The tree menu item opens FrmExecuteProc modally. The answerer fills it in
                    ' and clicks Execute, and the Using block then stops the timer.
                    CType(vMain.GetType.GetProperty("ConMnuExecuteProc", cFlags).GetValue(vMain), ToolStripMenuItem).PerformClick()
                End Using
                ' After the modal dialog closes, the main window has to be enabled again.
                Assert.True(vMain.Enabled)
                If vPct = "10" Then
                    ' The expected salary is rounded to two places, midpoints away from zero. For
                    ' example, 1234.55 × 1.1 = 1358.005 gives 1358.01, where banker's rounding
                    ' would give 1358.00.
                    Assert.Equal(Math.Round(vBefore * 1.1D, 2, MidpointRounding.AwayFromZero), vSalary())
                    Assert.Contains("row(s) affected.", vResult())
                End If
            Next
        Finally
            ' The saved logins that showing the window put in the tree go, as the class's other tests start without them.
            vMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode).Where(Function(n) CStr(n.Tag) = "-999").ToList().ForEach(Sub(n) n.Remove())
        End Try
        ' After the -200 run, the grid's first row shows the server's error text for the refused
        ' update.
        Assert.Contains("violates check constraint", vResult())
        ' The salary is still the value after the first raise, so the refused call changed
        ' nothing.
        Assert.Equal(Math.Round(vBefore * 1.1D, 2, MidpointRounding.AwayFromZero), vSalary())
    End Sub

    <Fact>
    Public Sub ViewConnectionStringShowsTheServersString()
        Dim vMain As FrmDBGet = ConnectedMain()
        vMain.TVObjects.SelectedNode = Server(vMain)
        Dim vShown As String = Nothing
        ' The text is captured and the dialog closed inside its own message loop, so the call
        ' below returns.
        Using OnDialog(Of FrmViewConnStr)(Sub(vDlg)
                                              vShown = vDlg.TxtViewConnectionStr.Text
                                              vDlg.Close()
                                          End Sub)
            CallMember(vMain, "ConMnuViewConnectionStr_Click", Nothing, EventArgs.Empty)
        End Using
        ' The text starts with the connection's class name in brackets, then the driver name.
        Assert.StartsWith("[Odbc.OdbcConnection] [IBM DB2 ODBC DRIVER", vShown)
        Assert.Contains("Database=sample;Hostname=localhost;Port=50000", vShown)
    End Sub

    <Fact>
    Public Sub DisconnectResetsTheServerNode()
        Dim vMain As FrmDBGet = ConnectedMain()
        Dim vServer As TreeNode = Server(vMain)
        Dim vCount As Integer = vMain.gMainConCol.Count
        Dim vSeen As New List(Of String)
        ' The disconnect confirmation is answered Yes.
        Using AnswerBoxes(vSeen, "Yes")
            CallMember(vMain, "MnuDisConnect_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.Equal(vCount - 1, vMain.gMainConCol.Count)
        ' The server node is either gone from the tree or left empty with image index 1.
        Assert.True(vServer.TreeView Is Nothing OrElse (vServer.Nodes.Count = 0 And vServer.ImageIndex = 1))
    End Sub

    <Fact>
    Public Sub RemoveConnectionDisconnectsAndDropsTheSavedLogin()
        Dim vMain As FrmDBGet = ConnectedMain()
        ' Host, database and user separated by |~|, as the saved DB2 logins hold them.
        Dim vLogin As String = "localhost|~|sample|~|db2admin|~|"
        Assert.Contains(vLogin, DecodedCryptStr(My.MySettings.Default.DB2Conn, False))
        Dim vCount As Integer = vMain.gMainConCol.Count
        Dim vSeen As New List(Of String)
        Using AnswerBoxes(vSeen, "Yes")
            CallMember(vMain, "MnuRemoveCon_Click", Nothing, EventArgs.Empty)
            ' A saved login that is not connected: only its saved entry goes.
            Dim vOther As String = GetCryptedStr(DecodedCryptStr(My.MySettings.Default.DB2Conn, False) & "otherhost|~|db|~|usr|~|50000|~|db|~|pw|~|", -1)
            My.MySettings.Default.DB2Conn = vOther
            ' A node tagged -999, like the saved-login nodes that the procedure test removes, so
            ' the remove handler treats it as not connected.
            vMain.TVObjects.SelectedNode = vMain.TVObjects.Nodes(3).Nodes.Add("otherhost\db (usr)")
            vMain.TVObjects.SelectedNode.Tag = "-999"
            CallMember(vMain, "MnuRemoveCon_Click", Nothing, EventArgs.Empty)
        End Using
        ' A connected login and a merely saved one are confirmed with different questions, in this
        ' order.
        Assert.StartsWith("Are you sure you want to disconnect and permanently remove this saved connection ?", vSeen(0))
        Assert.StartsWith("Are you sure you want to permanently remove this saved connection ?", vSeen(1))
        Assert.Equal(vCount - 1, vMain.gMainConCol.Count)
        Assert.DoesNotContain(vLogin, DecodedCryptStr(My.MySettings.Default.DB2Conn, False))
        Assert.DoesNotContain("otherhost", DecodedCryptStr(My.MySettings.Default.DB2Conn, False))
        ' Neither node may remain under the DB2 folder.
        Assert.DoesNotContain(vMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode), Function(n) n.Text.Contains("localhost\sample (") Or n.Text.Contains("otherhost"))
        ' A selection is left for the next connect, as after a disconnect.
        Assert.Same(vMain.TVObjects.Nodes(0), vMain.TVObjects.SelectedNode)
    End Sub

    <Fact>
    Public Sub ExportThenImportOfConnectionsGivesTheSameList()
        ' The saved logins are restored in Finally, so later tests keep their own.
        Dim vOld As String = My.MySettings.Default.DB2Conn
        Dim vFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".dbc")
        ' Exactly one saved DB2 login, which export and import have to give back unchanged.
        Dim vSaved As String = GetCryptedStr("localhost|~|sample|~|db2admin|~|50000|~|sample|~|db2admin|~|", -1)
        My.MySettings.Default.DB2Conn = vSaved
        Dim vFrm As New FrmExpImpCon
        CallMember(vFrm, "GetExistingConnections")
        ' Only DB2 is checked, so the exported file holds DB2 logins alone.
        vFrm.ChkSybase.Checked = False : vFrm.ChkOracle.Checked = False : vFrm.ChkSQLServer.Checked = False : vFrm.ChkDB2Server.Checked = True
        Dim vSeen As New List(Of String)
        ' The file dialog gets the file name and its Save/Open button; a message box gets OK.
        Dim vAnswer As New Timer With {.Interval = 300}
        ' Each modal form gets the file name in every editable combo box, which is how a file
        ' dialog takes its name. Then its OK, Save or Open button is clicked and the form's type
        ' name is recorded.
        AddHandler vAnswer.Tick, Sub()
                                     For Each vForm As Form In Application.OpenForms
                                         If Not vForm.Modal Then Continue For
                                         ' Controls are searched two levels deep: the top-level
                                         ' controls and their direct children.
                                         Dim vAll = vForm.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control).Concat({c})).ToList
                                         For Each vBox As ComboBox In vAll.OfType(Of ComboBox).Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                             vBox.Text = vFile
                                         Next
                                         vSeen.Add(vForm.GetType.Name)
                                         vAll.OfType(Of Button).First(Function(b) {"OK", "Save", "Open"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                         Exit For
                                     Next
                                 End Sub
        vAnswer.Start()
        Try
            ' Export shows a save dialog and then a box; import below shows an open dialog and
            ' then a box.
            CallMember(vFrm, "ButExport_Click", Nothing, EventArgs.Empty)
            Assert.True(File.Exists(vFile))
            CallMember(vFrm, "ButImport_Click", Nothing, EventArgs.Empty)
        Finally
            vAnswer.Dispose()
            My.MySettings.Default.DB2Conn = vOld
        End Try
        ' Import puts the same encoded text that was saved into the DB2 import global, and nothing
        ' into the Sybase one.
        Assert.Equal(vSaved, gImportDB2Conn)
        Assert.Equal("", gImportSybaseConn)
        ' Exactly four modal forms, in this order: a file dialog and a box for export, then the
        ' same for import.
        Assert.Equal({"DialogForm", "MessageBoxForm", "DialogForm", "MessageBoxForm"}, vSeen)
    End Sub

End Class
