Imports System.Collections.Generic
Imports System.Data.Odbc
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Connections (issue 4) through the program's own code on the stand-in DB2 server: the DB2 tab
''' of the connect dialog, its field checks, the restricted-servers ini, and the Database Search
''' SQL per server type.
''' </summary>
Public Class ConnectionTests

    Private Const cFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function CallMember(ByVal pObj As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Return pObj.GetType.GetMethod(pName, cFlags).Invoke(pObj, pArgs)
    End Function

    ''' <summary>Notes the text of each message box that opens and answers it with pAnswer.</summary>
    Private Shared Function AnswerBoxes(ByVal pSeen As List(Of String), ByVal pAnswer As String) As Timer
        Dim vTimer As New Timer With {.Interval = 200}
        AddHandler vTimer.Tick, Sub()
                                    For Each vForm As Form In Application.OpenForms
                                        If vForm.GetType.Name = "MessageBoxForm" Then
                                            Dim vText As FieldInfo = vForm.GetType.GetField("msgbox_text", cFlags)
                                            pSeen.Add(If(vText Is Nothing, "", CStr(vText.GetValue(vForm))))
                                            For Each vCtl As Control In vForm.Controls
                                                If TypeOf vCtl Is Button AndAlso vCtl.Text.Replace("&", "") = pAnswer Then CType(vCtl, Button).PerformClick()
                                            Next
                                            Exit For
                                        End If
                                    Next
                                End Sub
        vTimer.Start()
        Return vTimer
    End Function

    ''' <summary>The DB2 tab filled in as a user would, on the stand-in server.</summary>
    Private Shared Function Db2Dialog(ByVal pHost As String, ByVal pDatabase As String, ByVal pPort As String, ByVal pUser As String) As FrmDBConnect
        Dim vFrm As New FrmDBConnect
        vFrm.TabCon.SelectedIndex = 3
        vFrm.TxtDB2Host.Text = pHost
        vFrm.TxtDB2Database.Text = pDatabase
        vFrm.TxtDB2Port.Text = pPort
        vFrm.TxtDB2User.Text = pUser
        vFrm.TxtDB2Pass.Text = "db2admin"
        vFrm.TxtDB2Timeout.Text = "0180"
        Return vFrm
    End Function

    <Fact>
    Public Sub ConnectOnTheDb2TabOpensAndRegistersTheConnection()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        Dim vBefore As Integer = vMain.gMainConCol.Count
        Dim vFrm As FrmDBConnect = Db2Dialog("localhost", "sample", "50000", "db2admin")

        Assert.True(CBool(CallMember(vFrm, "OpenConnection")))

        Assert.Equal(vBefore + 1, vMain.gMainConCol.Count)
        Dim vEntry As Collection = vMain.gMainConCol(vMain.gMainConCol.Count)
        Dim vCon As OdbcConnection = vEntry(4)
        Assert.Equal(Data.ConnectionState.Open, vCon.State)
        Assert.Contains("Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000", vCon.ConnectionString)
        Assert.Equal(5, CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT", vCon).ExecuteScalar()))
    End Sub

    <Fact>
    Public Sub Db2TabFieldChecksGiveTheProgramsOwnMessages()
        Dim vCases = {({"", "sample", "50000", "db2admin"}, "Enter host name to connect"),
                      ({"localhost", "", "50000", "db2admin"}, "Enter database name to connect"),
                      ({"localhost", "sample", "", "db2admin"}, "Enter server port to connect"),
                      ({"localhost", "sample", "50000", ""}, "Enter User ID to connect")}
        For Each vCase In vCases
            Dim vSeen As New List(Of String)
            Dim vFrm As FrmDBConnect = Db2Dialog(vCase.Item1(0), vCase.Item1(1), vCase.Item1(2), vCase.Item1(3))
            Using AnswerBoxes(vSeen, "OK")
                Assert.False(CBool(CallMember(vFrm, "OpenConnection")))
            End Using
            Assert.Equal({vCase.Item2}, vSeen)
        Next
    End Sub

    <Fact>
    Public Sub RestrictedServersIniSetsTheModeAndTheCheckFollowsIt()
        Dim vIni As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".ini")
        File.WriteAllLines(vIni, {"@@ restricted servers", "[RESTRICT-ON]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        Assert.Equal(CByte(EnuIsRestrictedServerEntryAllowed.NotAllowed), gIsRestrictedServerEntryAllowed)
        Assert.Equal({"LOCALHOST\SAMPLE"}, gDB2RestrictedServers)

        Dim vFrm As New FrmDBConnect
        Dim vSeen As New List(Of String)
        Using AnswerBoxes(vSeen, "OK")
            Assert.False(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))
        End Using
        Assert.Equal({"Access to this server by this User ID is denied."}, vSeen)
        Assert.True(vFrm.CheckRestrictedServer("DB2", "localhost\sample2", "db2admin"))

        File.WriteAllLines(vIni, {"[RESTRICT-OFF]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        Assert.True(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))

        File.WriteAllLines(vIni, {"[RESTRICT-MSG]", "[IBMDB2]", "localhost\sample"})
        My.MyProject.Forms.FrmDBGet.LoadConnDBServersIniFile(vIni)
        vSeen.Clear()
        Using AnswerBoxes(vSeen, "No")
            Assert.False(vFrm.CheckRestrictedServer("DB2", "localhost\sample", "db2admin"))
        End Using
        Assert.Single(vSeen)
        gDB2RestrictedServers.Clear()
    End Sub

    <Fact>
    Public Sub Db2SearchSqlFindsAColumnByNameOnTheStandIn()
        Using vCon As New OdbcConnection("Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;Uid=db2admin;Pwd=db2admin")
            vCon.Open()
            Dim vSQL As String = GetSearchSQLDB2("DB2ADMIN", "Tables", "lastname", False, "<*|*>", vCon, Nothing)
            Dim vTags As New List(Of String)
            Using vRdr As OdbcDataReader = New OdbcCommand(vSQL, vCon).ExecuteReader()
                While vRdr.Read()
                    vTags.Add(vRdr("tagname").ToString)
                End While
            End Using
            Assert.Equal({"DB2ADMIN<*|*>EMPLOYEE"}, vTags)
        End Using
    End Sub

    <Fact>
    Public Sub SearchSqlIsBuiltPerServerTypeAndEmptyForAnUnknownType()
        Dim vSybase As String = GetSearchSQLSybase("pubs", "Tables", "au_lname", False, "<*|*>")
        Dim vServer As String = GetSearchSQLServer("pubs", "Tables", "au_lname", False, "<*|*>")
        Assert.Contains("sysobjects", vSybase.ToLower)
        Assert.Contains("au_lname", vSybase.ToLower)
        Assert.Contains("sys.", vServer.ToLower)
        Assert.Contains("au_lname", vServer.ToLower)
        Assert.Equal("", GetSearchSQLServer("pubs", "Nothing Such", "x", False, "<*|*>"))
        Assert.Equal("", GetSearchSQLDB2("DB2ADMIN", "Nothing Such", "x", False, "<*|*>", Nothing, Nothing))
    End Sub

End Class
