Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Visual Diff (Tools > Visual Diff, with FrmDiffFiles) and Schema Compare (Tools > Schema
''' Compare) through the program's own code, Schema Compare between the stand-in DB2 databases
''' sample and sample2.
''' </summary>
Public Class DiffCompareTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Instance members only, public or not; with no Static flag, CallMember cannot reach Shared
    ''' methods, because GetMethod returns Nothing for them.
    ''' </summary>
    Private Const cFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function CallMember(ByVal pObj As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        ' Looks the method up by name on the object's runtime type, so an overloaded name makes
        ' GetMethod throw. ParamArray lets a handler be called as CallMember(x, "Name_Click",
        ' Nothing, EventArgs.Empty), and a parameterless method as CallMember(x, "Name").
        Return pObj.GetType.GetMethod(pName, cFlags).Invoke(pObj, pArgs)
    End Function

    ''' <summary>
    ''' Drives the modal forms a job opens: each step runs once, in order, when a form of its type
    ''' is open. Every message box is noted and answered No where it asks, else OK.
    ''' </summary>
    Private Shared Function Drive(ByVal pSeen As List(Of String), ByVal ParamArray pSteps() As KeyValuePair(Of String, Action(Of Form))) As Timer
        ' Index of the next step to run, shared with the Tick handler below; it moves on only when
        ' that step's form is found open, so each step runs once and in the order given.
        Dim vNext As Integer = 0
        ' A Windows Forms timer ticks on the UI thread through whatever message loop is running,
        ' so it keeps ticking inside ShowDialog loops that the job or its steps open.
        Dim vTimer As New Timer With {.Interval = 200}
        AddHandler vTimer.Tick, Sub()
                                    ' Copied to a list first, because clicking a message box
                                    ' button closes that form and changes OpenForms during the
                                    ' loop.
                                    For Each vForm As Form In Application.OpenForms.Cast(Of Form).ToList
                                        If vForm.GetType.Name = "MessageBoxForm" AndAlso vForm.Visible Then
                                            ' The box's text is read from its non-public
                                            ' msgbox_text field, which is why cFlags includes
                                            ' NonPublic.
                                            pSeen.Add(CStr(vForm.GetType.GetField("msgbox_text", cFlags).GetValue(vForm)))
                                            Dim vButtons = vForm.Controls.OfType(Of Button).ToList
                                            ' The & accelerator marks are stripped before
                                            ' matching; No is preferred, so Yes/No questions are
                                            ' declined, and OK is the fallback for plain notices.
                                            Dim vNo As Button = vButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                                            If vNo Is Nothing Then vNo = vButtons.First(Function(b) b.Text.Replace("&", "") = "OK")
                                            vNo.PerformClick()
                                            ' At most one message box is handled per tick, and no
                                            ' step runs while a box is still open.
                                            Exit Sub
                                        End If
                                    Next
                                    ' Once every step has run, later ticks only answer message
                                    ' boxes until the caller's Using disposes the timer.
                                    If vNext >= pSteps.Length Then Exit Sub
                                    Dim vStep = pSteps(vNext)
                                    Dim vOpen As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = vStep.Key AndAlso f.Visible)
                                    If vOpen Is Nothing Then Exit Sub
                                    ' Advanced before the step is posted, so the next tick, which
                                    ' may come while the step is still inside a modal dialog, does
                                    ' not run the same step again.
                                    vNext += 1
                                    ' Posted, so the timer ticks on while the step waits in a modal form.
                                    vOpen.BeginInvoke(vStep.Value, vOpen)
                                End Sub
        vTimer.Start()
        ' The timer is already running when returned; callers wrap it in Using, so driving ends
        ' when the job's call returns.
        Return vTimer
    End Function

    Private Shared Function [Step](ByVal pForm As String, ByVal pAction As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(pForm, pAction)
    End Function

    ''' <summary>The marked (differing) rows of both grids, as "row:left|right".</summary>
    Private Shared Function Marked(ByVal pDiff As FrmVisualDiff) As String()
        ' Rows are paired by index across both grids, relying on the two grids being aligned row
        ' for row; a row counts as marked when GrdFile1's first cell is red. A gap shows as an
        ' empty side, e.g. "3:line four|".
        Dim vRows As New List(Of String)
        For vI As Integer = 0 To pDiff.GrdFile1.RowCount - 1
            If pDiff.GrdFile1.Rows(vI).Cells(0).Style.ForeColor = Color.Red Then
                vRows.Add(vI & ":" & CStr(pDiff.GrdFile1.Rows(vI).Cells(0).Value) & "|" & CStr(pDiff.GrdFile2.Rows(vI).Cells(0).Value))
            End If
        Next
        Return vRows.ToArray
    End Function

    Private Shared Function TempFile(ByVal ParamArray pLines() As String) As String
        ' Each call gets a new GUID-named .sql file in the temp folder; WriteAllLines ends every
        ' line, the last one included, with a newline.
        Dim vPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".sql")
        File.WriteAllLines(vPath, pLines)
        Return vPath
    End Function

    ''' <summary>
    ''' The main window after Server > Connect on the IBM DB2 tab for pDB: the connect dialog's
    ''' OpenConnection, then the server node and its schemas as ShowConnectDialog adds them. The
    ''' main window's Ref combos and first editor tab are as its Load leaves them.
    ''' </summary>
    Private Shared Function Connect(ByVal pDB As String) As FrmDBGet
        ' The My.Forms default instance, the same window the program's own dialogs read and write.
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        ' Set only while still Nothing: the Ref combos are pointed at the window's own
        ' CmbServerNew and CmbDatabaseNew fields, so later code reading CmbServerRef works
        ' whichever test connects first.
        If vMain.CmbServerRef Is Nothing Then
            vMain.CmbServerRef = vMain.GetType.GetField("CmbServerNew", cFlags).GetValue(vMain)
            vMain.CmbDatabaseRef = vMain.GetType.GetField("CmbDatabaseNew", cFlags).GetValue(vMain)
        End If
        ' The roots are added in this order because the code below takes the IBM DB2 root as
        ' Nodes(3).
        If vMain.TVObjects.Nodes.Count = 0 Then
            For Each vRoot As String In {"Sybase", "Oracle", "SQLServer", "IBM DB2"}
                vMain.TVObjects.Nodes.Add(vRoot, vRoot & Space(4))
            Next
        End If
        If vMain.TabDisplayNew.TabPages.Count = 0 Then vMain.TabDisplayNew.TabPages.Add("SQL1.sql")
        mServType = "IBM DB2"
        ' A server node that an earlier call added is reused, so repeated Connect calls for the
        ' same database never add a second node.
        If vMain.TVObjects.Nodes(3).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "localhost\" & pDB & " (db2admin)") Then Return vMain

        ' A connection another test opened is used as it stands (a second one is refused).
        Dim vEntry As Collection = vMain.gMainConCol.Cast(Of Collection).FirstOrDefault(Function(c) CStr(c(2)).ToLower = "localhost\" & pDB)
        ' No existing entry has item 2 equal to localhost\pDB, compared in lower case, so a new
        ' connection is opened.
        If vEntry Is Nothing Then
            ' The main window's one connect dialog numbers the connections; one that another
            ' test's own dialog registered is stepped over.
            Dim vDlg As FrmDBConnect = My.MyProject.Forms.FrmDBConnect
            Dim vKey As FieldInfo = vDlg.GetType.GetField("mConnectionKey", cFlags)
            ' Bumps the dialog's private key until it is not already a key in gMainConCol; e.g. if
            ' "1" is taken, the key becomes 2 before OpenConnection uses it.
            While vMain.gMainConCol.Contains(CStr(vKey.GetValue(vDlg)))
                vKey.SetValue(vDlg, CInt(vKey.GetValue(vDlg)) + 1)
            End While
            ' Tab 3 of the connect dialog holds the DB2 fields filled in below.
            vDlg.TabCon.SelectedIndex = 3
            vDlg.TxtDB2Host.Text = "localhost"
            vDlg.TxtDB2Database.Text = pDB
            vDlg.TxtDB2Port.Text = "50000"
            vDlg.TxtDB2User.Text = "db2admin"
            vDlg.TxtDB2Pass.Text = "db2admin"
            vDlg.TxtDB2Timeout.Text = "0180"
            ' OpenConnection's True result is required; a failed connection fails the test here
            ' rather than later in the tree code.
            Assert.True(CBool(CallMember(vDlg, "OpenConnection")))
            ' VB Collections are 1-based, so index Count is the entry OpenConnection has just
            ' appended.
            vEntry = vMain.gMainConCol(vMain.gMainConCol.Count)
        End If
        ' The node text is built as "<item 2> (<item 3>)", the same form the early return above
        ' looks for, and the node's Tag carries item 5.
        Dim vNode As TreeNode = vMain.TVObjects.Nodes(3).Nodes.Add(vEntry(2) & " (" & vEntry(3) & ")")
        vNode.Tag = vEntry(5).ToString
        CallMember(vMain, "LoadTreeDatabases", vNode)
        Return vMain
    End Function

    '----------------------------------------------------------------------------------------------
    ' Jobs
    '----------------------------------------------------------------------------------------------

    <Fact>
    Public Sub VisualDiffOpensTwoFilesSideBySideWithTheChangedLinesMarked()
        ' Against the first file, line two is changed, line four is dropped and line six is added,
        ' so the aligned grids are expected to mark rows 1, 3 and 5, with an empty cell opposite
        ' the dropped and the added line.
        Dim vFile1 As String = TempFile("line one", "line two", "line three", "line four", "line five")
        Dim vFile2 As String = TempFile("line one", "line 2", "line three", "line five", "line six")
        Dim vSeen As New List(Of String)
        ' Filled inside the step, because the diff form is closed before the job's call returns.
        Dim vMarked() As String = Nothing, vStatus As String = "", vLabel As String = ""

        ' Tools > Visual Diff, Open..., the two paths typed in, Compare.
        Using Drive(vSeen,
                    [Step]("FrmVisualDiff", Sub(f)
                                                Dim vDiff As FrmVisualDiff = f
                                                vDiff.ButOpenFile.PerformClick()
                                                vMarked = Marked(vDiff) : vStatus = vDiff.StsBarPnl1.Text : vLabel = vDiff.LblFile2.Text
                                                vDiff.Close()
                                            End Sub),
                    [Step]("FrmDiffFiles", Sub(f)
                                               Dim vDlg As FrmDiffFiles = f
                                               vDlg.TxtFile1.Text = vFile1
                                               vDlg.TxtFile2.Text = vFile2
                                               vDlg.ButCompare.PerformClick()
                                           End Sub))
            CallMember(My.MyProject.Forms.FrmDBGet, "MnuVisualDiff_Click", Nothing, EventArgs.Empty)
        End Using

        ' No message box came up anywhere along the job.
        Assert.Empty(vSeen)
        Assert.Equal({"1:line two|line 2", "3:line four|", "5:|line six"}, vMarked)
        Assert.Equal("3 difference(s)", vStatus)
        Assert.Equal(vFile2, vLabel)
    End Sub

    <Fact>
    Public Sub SchemaCompareListsTheSampleObjectsAndShowsAViewsDdlSideBySide()
        ' sample2 is connected first so it is offered as a target; both calls return the same main
        ' window.
        Connect("sample2")
        Dim vMain As FrmDBGet = Connect("sample")
        vMain.CmbServerRef.Text = "localhost\sample (db2admin)"
        vMain.CmbDatabaseRef.Text = "DB2ADMIN"
        ' The log path is only a name prefix; the log itself is found below by that prefix plus
        ' "*.log".
        gSchemaCompareShowDDLFilePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_dbgsc_.tmp")
        gSchemaComapareLogFilePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & "_SchComp_")
        Dim vSeen As New List(Of String)
        Dim vRows As New List(Of String)
        Dim vDDL As String = ""

        ' Tools > Schema Compare; To: sample2; Tables and Views; log on; Compare; then a double
        ' click on the view's row opens the visual diff of its DDL.
        Using Drive(vSeen,
                    [Step]("FrmSchemaCompare", Sub(f)
                                                   Dim vSc As FrmSchemaCompare = f
                                                   ' The target is chosen by exact text;
                                                   ' FindStringExact gives -1 when it is not listed,
                                                   ' which leaves no target selected.
                                                   vSc.CmbTargetServer.SelectedIndex = vSc.CmbTargetServer.FindStringExact("localhost\sample2 (db2admin)")
                                                   vSc.TVObjectSelection.Nodes("Tables").Checked = True
                                                   vSc.TVObjectSelection.Nodes("Views").Checked = True
                                                   vSc.ChkLogDiff.Checked = True
                                                   vSc.ButCompare.PerformClick()
                                                   ' Cells 1, 2, 4 and 6 hold the object type, the
                                                   ' source name, the target name and the status,
                                                   ' giving rows such as
                                                   ' "Tables|EMPLOYEE|EMPLOYEE|Mismatch".
                                                   For Each vRow As DataGridViewRow In vSc.grdView.Rows
                                                       vRows.Add(vRow.Cells(1).Value & "|" & vRow.Cells(2).Value & "|" & vRow.Cells(4).Value & "|" & vRow.Cells(6).Value)
                                                   Next
                                                   ' The double click goes to the row whose text starts
                                                   ' with the view's name; the diff form it opens is
                                                   ' handled by the next step.
                                                   CallMember(vSc, "grdView_CellDoubleClick", vSc.grdView, New DataGridViewCellEventArgs(2, vRows.FindIndex(Function(r) r.StartsWith("Views|VEMPDEPT"))))
                                                   vSc.Close()
                                               End Sub),
                    [Step]("FrmVisualDiff", Sub(f)
                                                Dim vDiff As FrmVisualDiff = f
                                                vDDL = vDiff.LblFile1.Text & "|" & vDiff.LblFile2.Text & "|" & String.Join("/", Marked(vDiff)) & "|" & vDiff.StsBarPnl1.Text
                                                vDiff.Close()
                                            End Sub))
            ' After Compare, the completion notice gets OK and the question about viewing the log
            ' gets No, as the vSeen assert below expects.
            CallMember(vMain, "MnuSchemaCompare_Click", Nothing, EventArgs.Empty)
        End Using

        ' sample2's EMPLOYEE differs (a column more, another SALARY type, an index less), and
        ' sample2's view shows a column more.
        Assert.Equal({"Tables|DEPARTMENT|DEPARTMENT", "Tables|EMPLOYEE|EMPLOYEE", "Tables|EMP_AUDIT|EMP_AUDIT", "Tables|PROJECT|PROJECT", "Views|VEMPDEPT|VEMPDEPT"},
                     vRows.Select(Function(r) r.Substring(0, r.LastIndexOf("|"))))
        Assert.All(vRows, Sub(r) Assert.True(r.EndsWith("|Matching") Or r.EndsWith("|Mismatch"), r))
        Assert.Contains("Tables|EMPLOYEE|EMPLOYEE|Mismatch", vRows)
        Assert.EndsWith("Views|VEMPDEPT|VEMPDEPT|Mismatch", vRows.Last)
        Assert.Equal({"Comparison completed successfully.", "Do you want to view the Schema Compare Log file?"}, vSeen)
        Assert.Equal("localhost\sample (db2admin) : DB2ADMIN.VEMPDEPT|localhost\sample2 (db2admin) : DB2ADMIN.VEMPDEPT|6:|    e.phoneno,|DDLs mismatch...", vDDL)
        ' Single also proves that exactly one log file was written with this run's prefix.
        Dim vLog As String = File.ReadAllText(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(gSchemaComapareLogFilePath) & "*.log").Single())
        Assert.Contains("TO Server: " & vbTab & "localhost\sample2 (db2admin)" & vbTab & "Schema:" & vbTab & "DB2ADMIN", vLog)
        Assert.Contains("2" & vbTab & "Tables" & vbTab & "EMPLOYEE" & vbTab & "EMPLOYEE" & vbTab, vLog)
    End Sub

    '----------------------------------------------------------------------------------------------
    ' Rules the jobs rest on
    '----------------------------------------------------------------------------------------------

    <Fact>
    Public Sub IgnoreOptionsDecideWhichLinesDiffer()
        Dim vDiff As New FrmVisualDiff
        vDiff.LstFile1.AddRange({"SELECT a", "  x = 1", "y = 2"})
        vDiff.LstFile2.AddRange({"select a", "x = 1", "y=2"})
        Dim vCounts As New List(Of String)
        Try
            ' Flags are in the order all-space, outer-space, case. Worked through: none leaves all
            ' 3 lines different; case matches "SELECT a"; outer spaces also match "  x = 1"; all
            ' spaces also match "y=2", giving 0 and mIsDifferent False.
            For Each vOpt In {({False, False, False}), ({False, False, True}), ({False, True, True}), ({True, False, True})}
                FrmVisualDiff.gDiffIgnoreAllSpace = vOpt(0)
                FrmVisualDiff.gDiffIgnoreOutSpace = vOpt(1)
                FrmVisualDiff.gDiffIgnoreCase = vOpt(2)
                vDiff.StartDiff()
                vCounts.Add(Marked(vDiff).Length & "/" & vDiff.mIsDifferent)
            Next
        Finally
            ' The flags are Shared, so they are reset even on failure, or other tests would diff
            ' with them still on.
            FrmVisualDiff.gDiffIgnoreAllSpace = False : FrmVisualDiff.gDiffIgnoreOutSpace = False : FrmVisualDiff.gDiffIgnoreCase = False
        End Try
        ' None; case; case and outer spaces; case and all spaces.
        Assert.Equal({"3/True", "2/True", "1/True", "0/False"}, vCounts)
    End Sub

    <Fact>
    Public Sub PreviousAndNextStepBetweenDifferences()
        Dim vDiff As New FrmVisualDiff
        vDiff.LstFile1.AddRange({"a", "b", "c", "d", "e"})
        ' With the ignore flags back at False, only "b"/"B" and "e"/"E" differ, at rows 1 and 4.
        vDiff.LstFile2.AddRange({"a", "B", "c", "d", "E"})
        vDiff.Show()
        vDiff.StartDiff()
        Dim vSteps As New List(Of String)
        ' Three Nexts, one more than the number of differences, then one Prev.
        For Each vBut As Button In {vDiff.ButNextDiff, vDiff.ButNextDiff, vDiff.ButNextDiff, vDiff.ButPrevDiff}
            vBut.PerformClick()
            vSteps.Add(vDiff.GrdFile1.CurrentCell.RowIndex & ":" & vDiff.StsBarPnl1.Text)
        Next
        vDiff.Close()
        ' The last Next stays on the last difference.
        Assert.Equal({"1:Difference 1 of 2", "4:Difference 2 of 2", "4:Difference 2 of 2", "1:Difference 1 of 2"}, vSteps)
    End Sub

    <Fact>
    Public Sub DiffFilesDialogChecksItsPathsAndCancelLeavesNoFiles()
        ' Shown modelessly and driven with no steps, so the timer only answers the message boxes
        ' Compare raises.
        Dim vDlg As New FrmDiffFiles
        vDlg.Show()
        Dim vSeen As New List(Of String)
        Dim vMissing As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".sql")
        Using Drive(vSeen)
            vDlg.TxtFile1.Text = TempFile("x")
            ' File1 is set and File2 is still empty, which gives the first message; the second
            ' call has a path that was never written.
            CallMember(vDlg, "Compare")
            vDlg.TxtFile2.Text = vMissing
            CallMember(vDlg, "Compare")
        End Using
        Assert.Equal({"Select the file to compare.", """" & vMissing & """ does not exist. Please select a valid file to compare."}, vSeen)

        ' The two white space options exclude each other.
        vDlg.ChkIgnoreAllSpace.Checked = True
        ' Ticking the outer-space box is expected to clear the all-space box.
        vDlg.ChkIgnoreOutSpace.Checked = True
        Assert.False(vDlg.ChkIgnoreAllSpace.Checked)

        ' The shared file names are set by hand so that the Cancel below is seen to clear both.
        FrmVisualDiff.gFile1 = "a.sql" : FrmVisualDiff.gFile2 = "b.sql"
        vDlg.ButCancel.PerformClick()
        Assert.Equal("", FrmVisualDiff.gFile1 & FrmVisualDiff.gFile2)
    End Sub

    <Fact>
    Public Sub SchemaCompareWithOneConnectionOrNoObjectsGetsTheProgramsMessages()
        ' Only sample is connected, so the one server listed is both the source and the only
        ' target.
        Connect("sample")
        gTranSourceServerType = "IBM DB2"
        gTranSourceServerName = "localhost\sample (db2admin)"
        gTranSourceDB = "DB2ADMIN"
        ' The connected servers as GetConnectedServers gives them, with only sample open.
        gTranTargetServers = "localhost\sample (db2admin)" & vbNewLine
        Dim vSc As New FrmSchemaCompare
        Dim vSeen As New List(Of String)
        Using Drive(vSeen)
            vSc.Show()
            ' The first Compare has no object ticked; the second has Tables ticked but the same
            ' schema on both sides, giving the two messages in that order.
            vSc.ButCompare.PerformClick()
            vSc.TVObjectSelection.Nodes("Tables").Checked = True
            vSc.ButCompare.PerformClick()
        End Using
        Assert.Equal({"localhost\sample (db2admin)|DB2ADMIN", "localhost\sample (db2admin)|DB2ADMIN"}, {vSc.CmbSourceServer.Text & "|" & vSc.CmbSourceDB.Text, vSc.CmbTargetServer.Text & "|" & vSc.CmbTargetDB.Text})
        Assert.Equal({"Please select the objects to be compared.", "Please select a different Schema to compare."}, vSeen)
        ' Neither refused Compare fills the grid.
        Assert.Equal(0, vSc.grdView.RowCount)
        vSc.Close()
    End Sub

End Class
