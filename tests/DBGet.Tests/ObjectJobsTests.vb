Imports System.Linq
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Data.Odbc

''' <summary>
''' Object and result jobs of the main window, through its own private methods: the result grid
''' saved as CSV, Truncate asking before it acts, Select From / Count SQL in a new editor tab and
''' the data dictionary workbook.
''' </summary>
Public Class ObjectJobsTests

    Private Const Db2 As String = "Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;Uid=db2admin;Pwd=db2admin"

    Private Shared Function CallPrivate(ByVal pTarget As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Return pTarget.GetType().GetMethod(pName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pTarget, pArgs)
    End Function

    ''' <summary>Answers the first message box that opens with No; records its buttons.</summary>
    Private Shared Function AnswerNo(ByVal pSeen As List(Of String)) As Threading.Timer
        Return New Threading.Timer(Sub()
                                       For Each f As Form In Application.OpenForms
                                           If f.Modal Then
                                               f.Invoke(Sub()
                                                            pSeen.Add(String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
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
        Dim vGrd As New DataGridView With {.AllowUserToAddRows = False}
        vPage.Controls.Add(vGrd)
        vGrd.Columns.Add("0", "deptno") : vGrd.Columns.Add("1", "deptname")
        vGrd.Rows.Add("A00", "SAY ""HI""") : vGrd.Rows.Add("B01", Nothing)
        gResSaveTempCSVFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_tmp.csv")
        Dim vOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".csv")

        CallPrivate(vForm, "SaveResults", vGrd, CByte(1), vOut)

        Assert.Equal({"""deptno"",""deptname"",", """A00"",""SAY """"HI"""""",", """B01"","""","}, File.ReadAllLines(vOut))
        Assert.False(File.Exists(gResSaveTempCSVFile))
    End Sub

    <Fact>
    Public Sub TruncateAsksFirstAndANoLeavesTheRows()
        Dim vForm As New FrmDBGet
        Dim vSeen As New List(Of String)
        Using AnswerNo(vSeen)
            CallPrivate(vForm, "TruncateTable", "Truncate Table DB2ADMIN.DEPARTMENT")
        End Using

        Assert.Single(vSeen)
        Assert.Equal("Yes|No", vSeen(0))
        Using vCon As New OdbcConnection(Db2)
            vCon.Open()
            Assert.Equal(5, CInt(New OdbcCommand("SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT", vCon).ExecuteScalar()))
        End Using
    End Sub

    ''' <summary>The main window as the DB2 connect dialog leaves it, schema DB2ADMIN chosen.</summary>
    Private Shared Function ConnectedMain() As FrmDBGet
        Dim vCon As New OdbcConnection(Db2)
        vCon.Open()
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        vMain.mCon = vCon
        vMain.mLastSelServerType = "IBM DB2"
        vMain.mConnectionServerType = ""
        vMain.CmbServerRef = vMain.GetType().GetField("CmbServerNew", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vMain)
        vMain.CmbDatabaseRef = vMain.GetType().GetField("CmbDatabaseNew", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vMain)
        vMain.CmbServerRef.Text = "localhost\sample (db2admin)"
        vMain.CmbDatabaseRef.Text = "DB2ADMIN"
        mServType = "IBM DB2"
        Return vMain
    End Function

    ''' <summary>Closes every message box that opens; records its texts.</summary>
    Private Shared Function AnswerAll(ByVal pSeen As List(Of String)) As Threading.Timer
        Return New Threading.Timer(Sub()
                                       For Each f As Form In Application.OpenForms
                                           If f.GetType().FullName.Contains("MessageBox") Then
                                               f.Invoke(Sub()
                                                            pSeen.Add(String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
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
        Dim vTabs As Integer = vMain.TabDisplayNew.TabPages.Count
        Using AnswerAll(vSeen)
            CallPrivate(vMain, "SelectFrom", "SELECT * FROM DB2ADMIN.DEPARTMENT")
            Dim vSelect As String = vMain.GetActiveControl("RICH").Text
            CallPrivate(vMain, "SelectCountFrom", "SELECT COUNT(*) FROM DB2ADMIN.DEPARTMENT")
            Dim vCount As String = vMain.GetActiveControl("RICH").Text

            Assert.Equal(vTabs + 2, vMain.TabDisplayNew.TabPages.Count)
            Assert.StartsWith("SELECT ", vSelect)
            Assert.Contains("FROM DB2ADMIN.DEPARTMENT", vSelect.Replace(vbCrLf, " ").Replace(vbLf, " "))
            Assert.StartsWith("SELECT COUNT(*) AS 'COUNT(*)' FROM DB2ADMIN.DEPARTMENT", vCount)
        End Using
    End Sub

    <Fact>
    Public Sub DataDictionaryWritesAWorkbookListingTheSampleTables()
        Dim vMain As FrmDBGet = ConnectedMain()
        vMain.mLastSelDB = "DB2ADMIN"
        gDBDictSelectedTables = False
        Dim vFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xls")

        Assert.True(vMain.CreateDataDictionaryInExcel(vFile, "localhost"))

        Dim vApp As New Microsoft.Office.Interop.Excel.Application
        Dim vBook As Object = vApp.Workbooks.Open(vFile)
        Dim vText As New List(Of String)
        For s As Integer = 1 To vBook.Sheets.Count
            For r As Integer = 1 To 40
                For c As Integer = 1 To 8
                    vText.Add(CStr(If(vBook.Sheets(s).Cells(r, c).Value, "")))
                Next
            Next
        Next
        vBook.Close()
        Assert.Contains(vText, Function(t) t.Contains("EMPLOYEE"))
        Assert.Contains(vText, Function(t) t.Contains("DEPTNO"))
    End Sub

End Class
