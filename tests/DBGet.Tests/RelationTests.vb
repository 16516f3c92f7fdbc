Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The entity-relationship diagram (Tools > Entity-Relationships) on the stand-in DB2 sample
''' schema: the tables and links it loads, a moved table's links, the print pages and the DDL file.
''' </summary>
Public Class RelationTests
    Implements IClassFixture(Of RelationTests.DiagramFixture)

    ''' <summary>Closes the diagram and the main window after the last test of the class.</summary>
    Public Class DiagramFixture
        Inherits MainWindowFixture
        Public Overrides Sub Dispose()
            If mDiagram IsNot Nothing Then mDiagram.Close()
            MyBase.Dispose()
        End Sub
    End Class

    Private Const cFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function GetField(ByVal pObj As Object, ByVal pName As String) As Object
        Return pObj.GetType.GetField(pName, cFlags).GetValue(pObj)
    End Function

    Private Shared Function CallMember(ByVal pObj As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Return pObj.GetType.GetMethod(pName, cFlags).Invoke(pObj, pArgs)
    End Function

    ''' <summary>Answers the program's message boxes in turn, by button text.</summary>
    Private Shared Function AnswerBoxes(ByVal ParamArray pAnswers() As String) As Timer
        Dim vQueue As New Collections.Generic.Queue(Of String)(pAnswers)
        Dim vTimer As New Timer With {.Interval = 200}
        AddHandler vTimer.Tick, Sub()
                                    For Each vForm As Form In Application.OpenForms
                                        If vForm.GetType.Name = "MessageBoxForm" AndAlso vQueue.Count > 0 Then
                                            Dim vAnswer As String = vQueue.Dequeue
                                            For Each vCtl As Control In vForm.Controls
                                                If TypeOf vCtl Is Button AndAlso vCtl.Text.Replace("&", "") = vAnswer Then CType(vCtl, Button).PerformClick()
                                            Next
                                            Exit For
                                        End If
                                    Next
                                End Sub
        vTimer.Start()
        Return vTimer
    End Function

    ''' <summary>
    ''' The main window as the DB2 connect dialog leaves it, with schema DB2ADMIN chosen; the
    ''' diagram opens and Generate ER is pressed, answering Yes, then No (only the tables in
    ''' relationships), then OK.
    ''' </summary>
    Private Shared Function OpenSampleDiagram() As FrmRelation
        Dim vCon As New Data.Odbc.OdbcConnection("Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;Protocol=TCPIP;Uid=db2admin;Pwd=db2admin;")
        vCon.Open()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        vMain.mCon = vCon
        vMain.mLastSelServerType = "IBM DB2"
        vMain.mConnectionServerType = ""
        ' The main window's Load points the Ref fields at its toolbar combos.
        vMain.CmbServerRef = GetField(vMain, "CmbServerNew")
        vMain.CmbDatabaseRef = GetField(vMain, "CmbDatabaseNew")
        vMain.CmbServerRef.Text = "localhost\sample (db2admin)"
        vMain.CmbDatabaseRef.Text = "DB2ADMIN"
        mServType = "IBM DB2"
        Dim vFrm As New FrmRelation
        vFrm.Show()
        Application.DoEvents()
        Dim vTimer As Timer = AnswerBoxes("Yes", "No", "OK")
        vFrm.ButERFromDB.PerformClick()
        vTimer.Dispose()
        Return vFrm
    End Function

    Private Shared mDiagram As FrmRelation

    Private Shared Function Diagram() As FrmRelation
        If mDiagram Is Nothing Then mDiagram = OpenSampleDiagram()
        Return mDiagram
    End Function

    Private Shared Function Grid(ByVal pFrm As FrmRelation, ByVal pName As String) As DataGridView
        Return CType(pFrm.PanelER.Controls("DB2ADMIN." & pName), DataGridView)
    End Function

    ''' <summary>The links as the diagram holds them: parent > child, one per foreign key.</summary>
    Private Shared Function Links(ByVal pFrm As FrmRelation) As String
        Dim vLinks As New Collections.Generic.List(Of String)
        For Each vTblCol As Collection In CType(GetField(pFrm, "mSourceTblCol"), Collection)
            For vI As Integer = 2 To vTblCol.Count
                If CType(vTblCol(vI), Collection)(2) = False Then vLinks.Add(CType(vTblCol(1), Control).Name & ">" & CType(CType(vTblCol(vI), Collection)(1), Control).Name)
            Next
        Next
        vLinks.Sort()
        Return String.Join(" ", vLinks)
    End Function

    <Fact>
    Public Sub GenerateERLoadsTheSampleTablesAndTheirForeignKeyLinks()
        Dim vFrm As FrmRelation = Diagram()

        Assert.Equal(3, vFrm.PanelER.Controls.Count)
        Assert.Equal("DB2ADMIN.DEPARTMENT>DB2ADMIN.EMPLOYEE DB2ADMIN.DEPARTMENT>DB2ADMIN.PROJECT DB2ADMIN.EMPLOYEE>DB2ADMIN.PROJECT", Links(vFrm))
        Assert.NotEqual(vFrm.MainPanel.Size, Size.Empty)
    End Sub

    <Fact>
    Public Sub DraggedTableTakesItsLinkLines()
        Dim vFrm As FrmRelation = Diagram()
        Dim vDept As DataGridView = Grid(vFrm, "DEPARTMENT")
        Dim vEmp As DataGridView = Grid(vFrm, "EMPLOYEE")
        Dim vTop As Integer = vEmp.Top

        ' Pointer over the title bar (hand cursor), press, drag 150 down, release, through the
        ' grid's own mouse methods, which raise the events (and under Mono reset its Cursor).
        CallMember(vEmp, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 40, 5, 0))
        CallMember(vEmp, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0))
        CallMember(vEmp, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 155, 0))
        CallMember(vEmp, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 155, 0))

        Assert.Equal(vTop + 150, vEmp.Top)
        ' The DEPARTMENT > EMPLOYEE link is drawn from the moved grid's place: a click on the
        ' middle of its new line selects it.
        Dim vArgs() As Object = {vDept, vEmp, 0, 0, 0, 0}
        CallMember(vFrm, "GetTableLinkLine", vArgs)
        CallMember(vFrm, "MoveTableLinks", Nothing, False, True, True, (vArgs(2) + vArgs(4)) \ 2, (vArgs(3) + vArgs(5)) \ 2)
        Assert.True(GetField(vFrm, "isLinkLineSelected"))
        Assert.Same(vDept, GetField(vFrm, "mLinkDblClkSrcGrd"))
        Assert.Same(vEmp, GetField(vFrm, "mLinkDblClkTgtGrd"))
    End Sub

    <Fact>
    Public Sub ADiagramWiderThanAPageIsCutIntoPageTiles()
        Dim vFrm As FrmRelation = Diagram()
        Dim vPage As Rectangle = vFrm.PrintDoc.DefaultPageSettings.Bounds

        CallMember(vFrm, "CalculatePages", New Bitmap(vPage.Width * 2 + 10, vPage.Height \ 2), False)
        CallMember(vFrm, "CalculatePages", New Bitmap(vPage.Width * 2 + 10, vPage.Height \ 2), True)

        Dim vRects() As Rectangle = GetField(vFrm, "_pageRectangles")
        Assert.Equal(3, vRects.Length)
        Assert.Equal(New Rectangle(vPage.Width * 2, 0, vPage.Width, vPage.Height), vRects(2))
        ' The preview keeps one empty slot past the last page.
        Assert.Equal(4, CType(GetField(vFrm, "_PreviewpageRectangles"), Rectangle()).Length)
    End Sub

    <Fact>
    Public Sub GenerateDDLWritesTheForeignKeysToTheDDLFile()
        Dim vFrm As FrmRelation = Diagram()
        gERD_DDLFilePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(gERD_DDLFilePath)

        Dim vTimer As Timer = AnswerBoxes("Yes", "OK")
        vFrm.ButGenerateDDL.PerformClick()
        vTimer.Dispose()

        Dim vText As String = File.ReadAllText(gERD_DDLFilePath & gERD_DDLFileName)
        Assert.Contains("ALTER TABLE DB2ADMIN.PROJECT" & vbCrLf & "    ADD CONSTRAINT FK_PROJECT_EMP" & vbCrLf & "    FOREIGN KEY (RESPEMP)" & vbCrLf & "    REFERENCES DB2ADMIN.EMPLOYEE (EMPNO)" & vbCrLf & ";", vText)
        Assert.Contains("FK_EMPLOYEE_DEPT", vText)
    End Sub

    <Fact>
    Public Sub ARemovedTableTakesAllItsRelationsWithIt()
        Dim vFrm As FrmRelation = OpenSampleDiagram()
        Try
            ' PROJECT is the child of two relations (to DEPARTMENT and to EMPLOYEE).
            Dim vProject As DataGridView = Grid(vFrm, "PROJECT")
            CallMember(vFrm, "DeleteTblGrid", vProject, vProject, False, True)

            ' the relations that Save writes (child table first)
            Dim vChildren = CType(GetField(vFrm, "mMainRelationCol"), Collection).Cast(Of Collection).Select(Function(r) r(1).ToString.Trim).ToList
            Assert.Contains("DB2ADMIN.EMPLOYEE", vChildren)
            Assert.DoesNotContain("DB2ADMIN.PROJECT", vChildren)
        Finally
            vFrm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WithNoConnectionTheMenuOpensNoDiagram()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        Dim vCon As Object = vMain.mCon
        vMain.mCon = Nothing
        Try
            Dim vTimer As Timer = AnswerBoxes("OK")
            CallMember(vMain, "EntityRelationship")
            vTimer.Dispose()
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.GetType Is GetType(FrmRelation) AndAlso f IsNot mDiagram)
        Finally
            vMain.mCon = vCon
        End Try
    End Sub

End Class
