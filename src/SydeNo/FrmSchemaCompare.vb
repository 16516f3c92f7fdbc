' Lets the user pick a source and a target server and schema plus a set of object types, builds a
' grid that pairs same-named objects from both sides, and then marks each pair by comparing their
' DDL text. ButCompare_Click runs the whole job in order: it reads the Tables sub-options into the
' gSchComp flags, then calls LoadCompareList, StartCompare and, if asked, LogCompareResults and
' ShowLogFile. Object lists and DDL come from FrmDBGet's object tree and its shared RTxtExport
' text box, so every fetch runs one after another. The grid columns are 0 serial, 1 type, 2 source
' name, 3 source tag, 4 target name, 5 target tag and 6 status. gComparing and gCancelCompare are
' polled after each Application.DoEvents so Escape or Cancel can stop a running job.
' Double-clicking a row opens FrmVisualDiff on that pair.
Imports System.IO

Namespace SydeNo
Public Class FrmSchemaCompare

#Region "Private Variables"
    ''' <summary>
    ''' Held True while AfterCheck changes check states itself, so the nested AfterCheck and
    ''' BeforeCheck events this raises return at once instead of recursing or cancelling.
    ''' </summary>
    Private mTableCheck As Boolean = False
    ''' <summary>
    ''' Raised by Escape or Cancel after a Yes answer; the loading and comparing loops test it after
    ''' each DoEvents and leave their loops, and ButCompare_Click clears it at start and end.
    ''' </summary>
    Private gCancelCompare As Boolean = False
    ''' <summary>
    ''' True only while ButCompare_Click runs; it decides whether Escape and Cancel ask to cancel or
    ''' close the form, and it blocks the double-click diff.
    ''' </summary>
    Private gComparing As Boolean = False
    ''' <summary>
    ''' Set by LogCompareResults only after at least one grid row has been written, so ShowLogFile
    ''' offers the log only when it holds rows from this run.
    ''' </summary>
    Private mLogged As Boolean = False
#End Region

    Private Sub FrmSchemaCompare_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape works the same way as ButCancel_Click: during a comparison it only raises the
        ' cancel flag, which the running loops notice at their next DoEvents; otherwise it closes
        ' the form.
        If e.KeyCode = Keys.Escape Then
            If gComparing = True Then
                If MessageBox.Show("Are you sure you want to cancel the comparison?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    gCancelCompare = True
                End If
            Else
                Me.Close()
            End If
        End If
    End Sub

    Private Sub FrmSchemaCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' under Mono the text of a 15-pixel row is not drawn (it needs 16): the list showed empty rows
        If Type.GetType("Mono.Runtime") IsNot Nothing Then grdView.RowTemplate.Height = 16
        ' Clears any rows left from a previous use and sets widths for nine columns, so the grid
        ' must define at least nine.
        ResetGridColumns()

        ' These defaults are set again on every load: no log, full DDL comparison, and whitespace
        ' ignored.
        ChkLogDiff.Checked = False
        ChkOnlyName.Checked = False
        ChkIgnoreWhiteSpace.Checked = True

        ' The tree is built from gTranSourceServerType, not from the server picked in the combo,
        ' so choosing another server type later does not change which object types are offered.
        InitializeTree(gTranSourceServerType)
        LoadServers()
        ' Setting SelectedIndex to 0 and then to the FindStringExact result leaves nothing
        ' selected when gTranSourceDB is not in the list, because FindStringExact returns -1.
        If gTranSourceDB <> "" And CmbSourceDB.Items.Count > 0 Then
            CmbSourceDB.SelectedIndex = 0
            CmbSourceDB.SelectedIndex = CmbSourceDB.FindStringExact(gTranSourceDB)
        End If
        ' The target schema also defaults to gTranSourceDB, so with both servers defaulting alike
        ' the user must change a server or a schema, or LoadCompareList rejects the pair.
        If CmbTargetDB.Items.Count > 0 Then
            CmbTargetDB.SelectedIndex = 0
            CmbTargetDB.SelectedIndex = CmbTargetDB.FindStringExact(gTranSourceDB)
        End If
        ButCompare.Focus()
    End Sub

    ''' <summary>
    ''' Fills both server combos from the same line-separated list; selecting an entry fires the
    ''' SelectedIndexChanged handlers, which load the database combos.
    ''' </summary>
    Private Sub LoadServers()
        Dim iCnt As Integer = 0
        Dim lServers() As String

        Try
            iCnt = 0
            lServers = gTranTargetServers.Split(vbCrLf)
            CmbSourceServer.Items.Clear()
            CmbTargetServer.Items.Clear()
            ' The loop stops one short of the last split element, which for text ending in a line
            ' break is the empty piece after it; e.g. "SrvA", CRLF, "SrvB", CRLF splits into three
            ' pieces and only SrvA and SrvB are added.
            For iCnt = 0 To lServers.GetUpperBound(0) - 1
                CmbSourceServer.Items.Add(lServers(iCnt).ToString.Trim)
                CmbTargetServer.Items.Add(lServers(iCnt).ToString.Trim)
            Next

            If CmbSourceServer.Items.Count > 0 Then CmbSourceServer.SelectedIndex = 0
            ' Both combos default to the current source server name; if it is not found,
            ' FindStringExact gives -1 and the selection is cleared.
            If CmbSourceServer.Items.Count > 0 Then CmbSourceServer.SelectedIndex = CmbSourceServer.FindStringExact(gTranSourceServerName.Trim)
            CmbSourceServer.Enabled = True

            If CmbTargetServer.Items.Count > 0 Then CmbTargetServer.SelectedIndex = 0
            If CmbTargetServer.Items.Count > 0 Then CmbTargetServer.SelectedIndex = CmbTargetServer.FindStringExact(gTranSourceServerName.Trim)
            CmbTargetServer.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the selection tree with Tables always as the first root node, then adds the root
    ''' types that suit the server type; root node texts must match the type nodes under FrmDBGet's
    ''' database nodes, because LoadCompareList pairs them by text.
    ''' </summary>
    Private Sub InitializeTree(ByVal pServer As String)
        Dim lNode0 As TreeNode = Nothing
        Dim lNode1 As TreeNode = Nothing
        Dim lTree As TreeView

        Try
            lNode1 = Nothing
            lNode0 = Nothing
            lTree = TVObjectSelection

            lTree.Nodes.Clear()

            lNode0 = lTree.Nodes.Add("Tables", "Tables")
            ' Column Name and Data Type are the first two children (index 0 and 1), which
            ' BeforeCheck locks and AfterCheck checks along with Tables; the gray colour marks
            ' them as fixed and blue marks the optional ones.
            lNode1 = lNode0.Nodes.Add("Column Name", "Column Name")
            lNode1.ForeColor = Color.Gray
            lNode1 = lNode0.Nodes.Add("Data Type", "Data Type")
            lNode1.ForeColor = Color.Gray
            lNode1 = lNode0.Nodes.Add("Primary Keys", "Primary Keys")
            lNode1.ForeColor = Color.Blue

            lNode1 = lNode0.Nodes.Add("Unique Keys", "Unique Keys")
            lNode1.ForeColor = Color.Blue
            lNode1 = lNode0.Nodes.Add("Foreign Keys", "Foreign Keys")
            lNode1.ForeColor = Color.Blue
            lNode1 = lNode0.Nodes.Add("Check Constraints", "Check Constraints")
            lNode1.ForeColor = Color.Blue

            ' The Defaults and Rules sub-options are skipped for Oracle and IBM DB2; their keys
            ' differ from the root nodes' keys, but their text is plain "Defaults" and "Rules",
            ' which is what ButCompare_Click matches.
            If pServer <> "Oracle" And pServer <> "IBM DB2" Then
                lNode1 = lNode0.Nodes.Add("Defaults_1", "Defaults")
                lNode1.ForeColor = Color.Blue
            End If
            lNode1 = lNode0.Nodes.Add("Indexes", "Indexes")
            lNode1.ForeColor = Color.Blue
            If pServer <> "Oracle" And pServer <> "IBM DB2" Then
                lNode1 = lNode0.Nodes.Add("Rules_1", "Rules")
                lNode1.ForeColor = Color.Blue
            End If
            lNode0.Expand()

            ' A server type not listed here gets only the Tables root node.
            Select Case pServer.Trim
                Case "Sybase"
                    lNode0 = lTree.Nodes.Add("Defaults", "Defaults")
                    lNode0 = lTree.Nodes.Add("Rules", "Rules")
                    lNode0 = lTree.Nodes.Add("Triggers", "Triggers")
                    lNode0 = lTree.Nodes.Add("Views", "Views")
                    lNode0 = lTree.Nodes.Add("Procedures", "Procedures")
                Case "Oracle"
                    lNode0 = lTree.Nodes.Add("Triggers", "Triggers")
                    lNode0 = lTree.Nodes.Add("Views", "Views")
                    lNode0 = lTree.Nodes.Add("Procedures", "Procedures")
                    lNode0 = lTree.Nodes.Add("Sequences", "Sequences")
                    lNode0 = lTree.Nodes.Add("Synonyms", "Synonyms")
                    lNode0 = lTree.Nodes.Add("Functions", "Functions")
                    lNode0 = lTree.Nodes.Add("Packages", "Packages")
                    lNode0 = lTree.Nodes.Add("Package Bodies", "Package Bodies")

                Case "SQLServer"
                    lNode0 = lTree.Nodes.Add("Defaults", "Defaults")
                    lNode0 = lTree.Nodes.Add("Rules", "Rules")
                    lNode0 = lTree.Nodes.Add("Triggers", "Triggers")
                    lNode0 = lTree.Nodes.Add("Views", "Views")
                    lNode0 = lTree.Nodes.Add("Procedures", "Procedures")
                    lNode0 = lTree.Nodes.Add("Functions", "Functions")
                Case "IBM DB2"
                    lNode0 = lTree.Nodes.Add("Triggers", "Triggers")
                    lNode0 = lTree.Nodes.Add("Views", "Views")
                    lNode0 = lTree.Nodes.Add("Procedures", "Procedures")
                    lNode0 = lTree.Nodes.Add("Sequences", "Sequences")
                    lNode0 = lTree.Nodes.Add("Aliases", "Aliases")
                    lNode0 = lTree.Nodes.Add("Functions", "Functions")
            End Select
            ' The loop variable reuses lNode0 and colours every root node purple, Tables included.
            For Each lNode0 In lTree.Nodes
                lNode0.ForeColor = Color.Purple
            Next
            lTree = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the Tables branch consistent: checking Tables sets all of its children; unchecking the
    ''' last checked child clears Tables; checking a child under an unchecked Tables checks Tables
    ''' and its two fixed children; under Sybase, Primary Keys and Unique Keys always change
    ''' together.
    ''' </summary>
    Private Sub TVObjectSelection_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectSelection.AfterCheck
        Dim xNode As TreeNode = Nothing
        Dim pFlag As Boolean = False

        If mTableCheck = True Then Exit Sub
        mTableCheck = True

        ' With mTableCheck set, BeforeCheck lets these changes through, so unchecking Tables also
        ' clears Column Name and Data Type.
        If e.Node.Level = 0 And e.Node.Text = "Tables" Then
            For Each xNode In e.Node.Nodes
                xNode.Checked = e.Node.Checked
            Next
        ElseIf e.Node.Level > 0 Then
            If e.Node.Parent.Text = "Tables" Then
                If e.Node.Checked = False Then
                    If gTranSourceServerType.Trim = "Sybase" Then
                        If e.Node.Text = "Primary Keys" Or e.Node.Text = "Unique Keys" Then
                            'uncheck Unique Keys as Primary Key uniquely identifies a record
                            For Each xNode In e.Node.Parent.Nodes
                                If xNode.Text = "Primary Keys" Or xNode.Text = "Unique Keys" Then xNode.Checked = False
                            Next
                        End If
                    End If
                    ' Tables is cleared only when no child, counting Column Name and Data Type, is
                    ' still checked.
                    For Each xNode In e.Node.Parent.Nodes
                        If xNode.Checked = True Then
                            pFlag = True
                            Exit For
                        End If
                    Next
                    If pFlag = False Then e.Node.Parent.Checked = False
                ElseIf e.Node.Checked = True Then
                    If gTranSourceServerType.Trim = "Sybase" Then
                        If e.Node.Text = "Primary Keys" Or e.Node.Text = "Unique Keys" Then
                            For Each xNode In e.Node.Parent.Nodes
                                If xNode.Text = "Primary Keys" Or xNode.Text = "Unique Keys" Then xNode.Checked = True
                            Next
                        End If
                    End If
                    ' Because mTableCheck is set, checking the parent here does not run its own
                    ' AfterCheck branch, so only the two fixed children are checked along with it
                    ' and the other siblings keep their state.
                    If e.Node.Parent.Checked = False Then
                        e.Node.Parent.Checked = True
                        e.Node.Parent.Nodes(0).Checked = True
                        e.Node.Parent.Nodes(1).Checked = True
                    End If
                End If
            End If
        End If
        mTableCheck = False
    End Sub

    ''' <summary>
    ''' Cancels user clicks on the first two Tables children so they can change only through the
    ''' Tables node; changes made by AfterCheck get through because mTableCheck is set.
    ''' </summary>
    Private Sub TVObjectSelection_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TVObjectSelection.BeforeCheck
        If mTableCheck = True Then Exit Sub
        If e.Node.Level = 1 Then
            If e.Node.Parent.Text = "Tables" Then
                If e.Node.Index = 0 Or e.Node.Index = 1 Then e.Cancel = True
            End If
        End If
    End Sub

    Private Sub CmbSourceServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSourceServer.SelectedIndexChanged
        Application.DoEvents()
        ' Reloads the source database list for the chosen server and picks its first entry; the
        ' Load handler later replaces this with gTranSourceDB when that name is found.
        FrmDBGet.GetTransDatabases(CmbSourceDB, CmbSourceServer.Text, True)
        If CmbSourceDB.Items.Count > 0 Then CmbSourceDB.SelectedIndex = 0
    End Sub

    Private Sub CmbTargetServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbTargetServer.SelectedIndexChanged
        Application.DoEvents()
        ' Works like the source handler but fills the target database combo and passes False as
        ' the third argument.
        FrmDBGet.GetTransDatabases(CmbTargetDB, CmbTargetServer.Text, False)
        If CmbTargetDB.Items.Count > 0 Then CmbTargetDB.SelectedIndex = 0
    End Sub

    Private Sub ResetGridColumns()
        With grdView
            .Rows.Clear()
            .Columns(0).Width = 50
            .Columns(1).Width = 100
            .Columns(2).Width = 200
            .Columns(3).Width = 100
            .Columns(4).Width = 200
            .Columns(5).Width = 100
            .Columns(6).Width = 102
            .Columns(7).Width = 100
            .Columns(8).Width = 100

            .ScrollBars = ScrollBars.None
            .ScrollBars = ScrollBars.Both
        End With
    End Sub

    ''' <summary>
    ''' Disables every input except Cancel so that the server, schema and tree selections stay fixed
    ''' while loading and comparing call DoEvents.
    ''' </summary>
    Private Sub ButCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCompare.Click
        GrpSource.Enabled = False
        GrpTarget.Enabled = False
        ButCompare.Enabled = False
        TVObjectSelection.Enabled = False
        GrpLog.Enabled = False
        gComparing = True
        gCancelCompare = False

        ' All seven option flags are cleared first, so an option left unchecked, or all options
        ' when Tables is unchecked, ends up False for this run.
        gSchCompPrimaryKeys = False
        gSchCompUniqueKeys = False
        gSchCompForeignKeys = False
        gSchCompCheckConstraints = False
        gSchCompIndexes = False
        gSchCompDefaults = False
        gSchCompRules = False

        Dim xNode As TreeNode = Nothing
        If TVObjectSelection.Nodes(0).Checked = True Then
            For Each xNode In TVObjectSelection.Nodes(0).Nodes
                If xNode.Checked = True Then
                    ' Matching is by node text, so the "Defaults" and "Rules" sub-options set
                    ' their flags even though their keys end in "_1"; Column Name and Data Type
                    ' have no case.
                    Select Case xNode.Text.Trim
                        Case "Primary Keys"
                            gSchCompPrimaryKeys = True
                        Case "Unique Keys"
                            gSchCompUniqueKeys = True
                        Case "Foreign Keys"
                            gSchCompForeignKeys = True
                        Case "Check Constraints"
                            gSchCompCheckConstraints = True
                        Case "Indexes"
                            gSchCompIndexes = True
                        Case "Defaults"
                            gSchCompDefaults = True
                        Case "Rules"
                            gSchCompRules = True
                    End Select
                End If
            Next
        End If

        StsBarPnl1.Text = "Loading objects list... Please wait."
        ' LoadCompareList clears the grid before validating, so a failed check leaves it empty and
        ' StartCompare does nothing.
        LoadCompareList()
        StsBarPnl1.Text = "Starting comparison... Please wait."
        ' A cancel during loading skips the DDL comparison, but the partial grid is still logged
        ' below.
        If gCancelCompare = False Then StartCompare()


        If ChkLogDiff.Checked = True Then LogCompareResults()

        If ChkLogDiff.Checked = True Then ShowLogFile()

        ' StartCompare's Finally leaves the wait cursor on, so it is reset here.
        Me.Cursor = Cursors.Default
        gComparing = False
        gCancelCompare = False
        GrpSource.Enabled = True
        GrpTarget.Enabled = True
        ButCompare.Enabled = True
        TVObjectSelection.Enabled = True
        GrpLog.Enabled = True
        StsBarPnl1.Text = "Ready"
    End Sub

    ''' <summary>
    ''' Appends to a log file named by GetCurrentDateYMD plus ".log", so runs on the same day share
    ''' a file; each run writes a blank line, a header with time, servers and schemas, then one
    ''' tab-separated line per grid row using columns 0, 1, 2, 4 and 6 (the tags are left out).
    ''' </summary>
    Private Sub LogCompareResults()
        Dim lContent As String = ""
        Dim lSW As StreamWriter = Nothing
        Dim iCnt As Integer = 0

        Try
            lContent = ""
            iCnt = 0
            mLogged = False

            gSchemaComapareLogFileName = GetCurrentDateYMD() & ".log"

            Dim lFileStream As New FileStream(gSchemaComapareLogFilePath & gSchemaComapareLogFileName, FileMode.Append, FileAccess.Write)
            lSW = New StreamWriter(lFileStream)

            lSW.WriteLine("")
            lSW.WriteLine("<DateTime: " & DateTime.Now.ToString & ">" & vbTab & gAppProdName & " Schema Compare")
            lSW.WriteLine("Compare Server: " & vbTab & CmbSourceServer.Text & vbTab & "Schema:" & vbTab & CmbSourceDB.Text)
            lSW.WriteLine("TO Server: " & vbTab & CmbTargetServer.Text & vbTab & "Schema:" & vbTab & CmbTargetDB.Text)

            lSW.WriteLine("S.No" & vbTab & "Type" & vbTab & "Compare" & vbTab & "To" & vbTab & "Status")

            If grdView.Rows.Count > 0 Then
                For iCnt = 0 To grdView.Rows.Count - 1
                    lContent = ""
                    lContent = lContent & grdView.Rows(iCnt).Cells(0).Value.ToString & vbTab     ' S.No 
                    lContent = lContent & grdView.Rows(iCnt).Cells(1).Value.ToString & vbTab     ' Type
                    lContent = lContent & grdView.Rows(iCnt).Cells(2).Value.ToString & vbTab     ' DB1
                    lContent = lContent & grdView.Rows(iCnt).Cells(4).Value.ToString & vbTab     ' DB2
                    ' Convert.ToString is used because rows for target-only objects never get a
                    ' status value until StartCompare reaches them; after a cancel that cell holds
                    ' Nothing, which becomes an empty string here.
                    lContent = lContent & Convert.ToString(grdView.Rows(iCnt).Cells(6).Value)    ' Status
                    lSW.WriteLine(lContent)
                    mLogged = True
                Next
            End If

            ' The Finally block closes the writer again inside its own Try, so a second close, or
            ' a Nothing writer after a failed open, raises no error.
            lSW.Close()
        Catch ex As Exception

        Finally
            Try
                lSW.Close()
            Catch ex As Exception

            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Shows the log only when this run wrote rows to it and the file exists; the path is wrapped
    ''' in quotes so that a folder with spaces reaches Notepad as one argument.
    ''' </summary>
    Private Sub ShowLogFile()
        If mLogged = True Then

            Application.DoEvents()
            If File.Exists(gSchemaComapareLogFilePath & gSchemaComapareLogFileName) = True Then
                If MessageBox.Show("Do you want to view the Schema Compare Log file?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Try
                        Application.DoEvents()
                        Dim lDI As New System.Diagnostics.ProcessStartInfo("Notepad")
                        lDI.Arguments = """" & gSchemaComapareLogFilePath & gSchemaComapareLogFileName & """"
                        lDI.WindowStyle = ProcessWindowStyle.Normal
                        Application.DoEvents()
                        System.Diagnostics.Process.Start(lDI)
                        Application.DoEvents()
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the grid rows in order and sets the status cell: an empty source name gives "Source
    ''' missing", an empty target name gives "Target missing", name-only mode gives "Matching"
    ''' without reading DDL, and otherwise both DDLs are fetched and compared for exact string
    ''' equality.
    ''' </summary>
    Private Sub StartCompare()
        Dim iLoopCount As Integer = 0
        Dim lDB1 As String
        Dim lDB2 As String
        Dim lDDL_1 As String
        Dim lDDL_2 As String
        Try
            iLoopCount = 0
            lDB1 = CmbSourceDB.Text.Trim
            lDB2 = CmbTargetDB.Text.Trim
            lDDL_1 = ""
            lDDL_2 = ""
            If grdView.Rows.Count > 0 Then

                For iLoopCount = 0 To grdView.Rows.Count - 1
                    grdView.Rows(iLoopCount).Cells(6).Value = "Working..."
                    grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.DarkViolet
                    ' Setting CurrentCell scrolls the grid so that the row being worked on stays
                    ' visible.
                    grdView.CurrentCell = grdView.Item(6, iLoopCount)
                    If grdView.Rows(iLoopCount).Cells(2).Value.ToString = "" Then
                        grdView.Rows(iLoopCount).Cells(6).Value = "Source missing"
                        grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.Blue
                        grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                    ElseIf grdView.Rows(iLoopCount).Cells(4).Value.ToString = "" Then
                        grdView.Rows(iLoopCount).Cells(6).Value = "Target missing"
                        grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.Blue
                        grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                    ElseIf ChkOnlyName.Checked = True Then
                        grdView.Rows(iLoopCount).Cells(6).Value = "Matching"
                        grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.MediumSeaGreen
                        grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                    Else
                        StsBarPnl1.Text = "Reading Source DDL... Please wait."
                        ' The type text is upper-cased (e.g. "Tables" becomes "TABLES") and the
                        ' connection argument is the first five characters of the row's tag,
                        ' trimmed; e.g. a tag starting "7    " gives "7".
                        lDDL_1 = GetObjectCode(lDB1, grdView.Rows(iLoopCount).Cells(1).Value.ToString.ToUpper, grdView.Rows(iLoopCount).Cells(2).Value.ToString, Mid(grdView.Rows(iLoopCount).Cells(3).Value.ToString, 1, 5).Trim, grdView.Rows(iLoopCount).Cells(3).Value.ToString)
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                        Me.Cursor = Cursors.WaitCursor
                        ' Leaving the loop here keeps iLoopCount on the interrupted row, which the
                        ' code after the loop marks "Cancelled...".
                        If gCancelCompare = True Then Exit For

                        grdView.CurrentCell = grdView.Item(6, iLoopCount)
                        StsBarPnl1.Text = "Reading Target DDL... Please wait."
                        lDDL_2 = GetObjectCode(lDB2, grdView.Rows(iLoopCount).Cells(1).Value.ToString.ToUpper, grdView.Rows(iLoopCount).Cells(4).Value.ToString, Mid(grdView.Rows(iLoopCount).Cells(5).Value.ToString, 1, 5).Trim, grdView.Rows(iLoopCount).Cells(5).Value.ToString)
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                        Me.Cursor = Cursors.WaitCursor
                        If gCancelCompare = True Then Exit For

                        ' Spaces, tabs, CRLF and LF are all removed, so "CREATE TABLE t (a int)"
                        ' and "CREATE  TABLE t(a int)" both become "CREATETABLEt(aint)"; tokens
                        ' also merge, so "a b" equals "ab", and letter case still counts.
                        If ChkIgnoreWhiteSpace.Checked = True AndAlso lDDL_1 IsNot Nothing AndAlso lDDL_2 IsNot Nothing Then
                            lDDL_1 = lDDL_1.Replace(" ", "")
                            lDDL_1 = lDDL_1.Replace(vbTab, "")
                            lDDL_1 = lDDL_1.Replace(vbCrLf, "")
                            lDDL_1 = lDDL_1.Replace(vbLf, "")
                            lDDL_2 = lDDL_2.Replace(" ", "")
                            lDDL_2 = lDDL_2.Replace(vbTab, "")
                            lDDL_2 = lDDL_2.Replace(vbCrLf, "")
                            lDDL_2 = lDDL_2.Replace(vbLf, "")
                        End If
                        ' GetObjectCode returns Nothing only when it caught an exception, so
                        ' either side failing marks the row as "Error" instead of a mismatch.
                        If lDDL_1 Is Nothing OrElse lDDL_2 Is Nothing Then
                            grdView.Rows(iLoopCount).Cells(6).Value = "Error"
                            grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.Red
                            grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                        ElseIf lDDL_1 = lDDL_2 Then
                            grdView.Rows(iLoopCount).Cells(6).Value = "Matching"
                            grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.MediumSeaGreen
                            grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                        Else
                            grdView.Rows(iLoopCount).Cells(6).Value = "Mismatch"
                            grdView.Rows(iLoopCount).Cells(6).Style.ForeColor = Color.Red
                            grdView.Rows(iLoopCount).Cells(6).Style.Font = New Font(grdView.Rows(iLoopCount).Cells(6).InheritedStyle.Font, FontStyle.Bold)
                        End If
                    End If
                    grdView.CurrentCell = grdView.Item(6, iLoopCount)
                Next
                StsBarPnl1.Text = "Ready"
                If gCancelCompare = True Then
                    ' After a full pass, VB leaves the loop counter at the row count, so this
                    ' bound check keeps the index inside the grid.
                    If iLoopCount < grdView.RowCount Then
                        If grdView.Rows(iLoopCount).Cells(6).Value = "Working..." Then grdView.Rows(iLoopCount).Cells(6).Value = "Cancelled..."
                    End If
                Else
                    ' The success message appears only when the loop ran without cancel; the
                    ' cancel path shows nothing.
                    MessageBox.Show("Comparison completed successfully.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while performing comparison.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            ' The wait cursor is set even on error; ButCompare_Click restores the default.
            Me.Cursor = Cursors.WaitCursor
        End Try
    End Sub

    ''' <summary>
    ''' Validates the selections, finds the source and target database nodes in FrmDBGet's tree, and
    ''' then for each checked type adds one row per source object; target objects are then merged
    ''' into rows with the same type and name, or appended as target-only rows.
    ''' </summary>
    Private Sub LoadCompareList()
        ResetGridColumns()

        Dim xNode_1 As TreeNode = Nothing
        Dim xNode_2 As TreeNode = Nothing
        Dim xNode_S As TreeNode = Nothing
        Dim xNode_SD As TreeNode = Nothing
        Dim xNode_SO As TreeNode = Nothing
        Dim sNode_Tree As TreeNode = Nothing
        Dim xNode_T As TreeNode = Nothing
        Dim xNode_TD As TreeNode = Nothing
        Dim xNode_TO As TreeNode = Nothing
        Dim xGridStartPos As Integer = 0

        Dim xFlag As Boolean = False
        xNode_2 = Nothing
        xNode_1 = Nothing
        xNode_S = Nothing
        xNode_SD = Nothing
        xNode_SO = Nothing
        xNode_T = Nothing
        xNode_TD = Nothing
        xNode_TO = Nothing
        Dim pFlag As Boolean = False
        Dim xFirstFound As Boolean
        Dim lFound As Boolean
        Dim SDB As String = ""
        Dim TDB As String = ""
        Try
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim lText As String = ""

            If CmbSourceServer.Text = "" Or CmbTargetServer.Text = "" Then
                MessageBox.Show("Please select the Server to compare.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                If CmbSourceServer.Text = "" Then CmbSourceServer.Focus() Else CmbTargetServer.Focus()
                Exit Sub
            ElseIf CmbSourceDB.Text = "" Or CmbTargetDB.Text = "" Then
                MessageBox.Show("Please select the Schema to compare.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                If CmbSourceDB.Text = "" Then CmbSourceDB.Focus() Else CmbTargetDB.Focus()
                Exit Sub
            End If

            ' Only root nodes are tested; this is enough, because checking any Tables child also
            ' checks Tables.
            For Each xNode_1 In TVObjectSelection.Nodes()
                If xNode_1.Checked = True Then
                    xFlag = True
                    Exit For
                End If
            Next
            If xFlag = False Then
                MessageBox.Show("Please select the objects to be compared.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TVObjectSelection.Focus()
                Exit Sub
            End If

            ' Comparing a schema with itself is refused; the check needs both the server text and
            ' the schema text to be equal.
            If CmbSourceServer.Text = CmbTargetServer.Text And CmbSourceDB.Text = CmbTargetDB.Text Then
                MessageBox.Show("Please select a different Schema to compare.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                CmbTargetDB.Focus()
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            SDB = CmbSourceDB.Text.Trim
            TDB = CmbTargetDB.Text.Trim

            lText = ""
            i = 0
            j = 0

            xGridStartPos = 0
            pFlag = False
            sNode_Tree = Nothing

            ' Held True for the whole tree walk and cleared in Finally, which also runs after an
            ' error.
            FrmDBGet.mExtracting = True

            ' Fetch source nodes
            xNode_S = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbSourceServer.Text, FrmDBGet.TVObjects.Nodes(0).Nodes, False, False)       ' Tables
            ' The server node is looked for under each of the first four root nodes of FrmDBGet's
            ' tree in turn, and the first hit is used; its database node is then looked for by the
            ' combo text.
            If xNode_S Is Nothing Then xNode_S = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbSourceServer.Text, FrmDBGet.TVObjects.Nodes(1).Nodes, False, False)   ' Views
            If xNode_S Is Nothing Then xNode_S = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbSourceServer.Text, FrmDBGet.TVObjects.Nodes(2).Nodes, False, False)   ' Procedures
            If xNode_S Is Nothing Then xNode_S = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbSourceServer.Text, FrmDBGet.TVObjects.Nodes(3).Nodes, False, False)   ' Other Objects
            If xNode_S IsNot Nothing Then xNode_SD = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbSourceDB.Text, xNode_S.Nodes, False, False)

            ' Fetch target nodes
            xNode_T = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbTargetServer.Text, FrmDBGet.TVObjects.Nodes(0).Nodes, False, False)     ' Tables
            If xNode_T Is Nothing Then xNode_T = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbTargetServer.Text, FrmDBGet.TVObjects.Nodes(1).Nodes, False, False)    ' Views
            If xNode_T Is Nothing Then xNode_T = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbTargetServer.Text, FrmDBGet.TVObjects.Nodes(2).Nodes, False, False)    ' Procedures
            If xNode_T Is Nothing Then xNode_T = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbTargetServer.Text, FrmDBGet.TVObjects.Nodes(3).Nodes, False, False)    ' Other Objects
            If xNode_T IsNot Nothing Then xNode_TD = FrmDBGet.GetTreeNode(FrmDBGet.TVObjects, CmbTargetDB.Text, xNode_T.Nodes, False, False)


            ' Both database nodes must be found; if either is missing, no rows are added and a
            ' connection error is shown.
            If xNode_SD IsNot Nothing And xNode_TD IsNot Nothing Then
                For Each xNode_1 In TVObjectSelection.Nodes()                           ' All object type selection
                    System.Windows.Forms.Application.DoEvents()
                    If gCancelCompare = True Then Exit For
                    If xNode_1.Checked = True Then
                        For i = 0 To xNode_SD.GetNodeCount(False) - 1
                            Me.Cursor = Cursors.WaitCursor
                            Application.DoEvents()
                            Me.Cursor = Cursors.WaitCursor
                            If gCancelCompare = True Then Exit For

                            lText = xNode_SD.Nodes(i).Text.ToUpper.Trim
                            ' Any text from "(" onward is dropped before matching; e.g. a node
                            ' text "Views (3)" becomes "VIEWS", which matches the selected type
                            ' "Views" after upper-casing.
                            If InStr(lText, "(") > 0 Then lText = Mid(lText, 1, InStr(lText, "(") - 1).Trim
                            If xNode_1.Text.ToUpper.Trim = lText Then    'i.e. Source DB table found
                                'First load all source DB objects
                                xNode_2 = xNode_SD.Nodes(i)
                                ' LoadTreeObjects is called on the matched type node before its
                                ' child nodes are read as the object list.
                                FrmDBGet.LoadTreeObjects(xNode_2)
                                xFirstFound = False

                                For Each xNode_SO In xNode_2.Nodes
                                    grdView.Rows.Add()
                                    ' The serial number is the 1-based row count after adding, so
                                    ' it stays in grid order across types.
                                    grdView.Rows(grdView.RowCount - 1).Cells(0).Value = grdView.RowCount.ToString
                                    grdView.Rows(grdView.RowCount - 1).Cells(1).Value = xNode_1.Text  ' Tables...
                                    grdView.Rows(grdView.RowCount - 1).Cells(2).Value = xNode_SO.Text     ' Table1...
                                    ' The source node's Tag is kept in column 3; StartCompare and
                                    ' ShowSchCompDDLCode later pass it, and its first five
                                    ' characters, to GetObjectCode.
                                    grdView.Rows(grdView.RowCount - 1).Cells(3).Value = xNode_SO.Tag
                                    grdView.Rows(grdView.RowCount - 1).Cells(4).Value = ""
                                    grdView.Rows(grdView.RowCount - 1).Cells(5).Value = ""
                                    grdView.Rows(grdView.RowCount - 1).Cells(6).Value = ""
                                    grdView.Rows(grdView.RowCount - 1).Cells(7).Value = ""
                                    grdView.Rows(grdView.RowCount - 1).Cells(8).Value = ""
                                    If xFirstFound = False Then

                                        xFirstFound = True
                                        ' Marks the first row of this type so that the target pass
                                        ' below scans only from here; if the source has no objects
                                        ' of this type, the previous value stays, and the type
                                        ' check in column 1 still keeps the match correct.
                                        xGridStartPos = grdView.RowCount - 1
                                    End If
                                    Me.Cursor = Cursors.WaitCursor
                                    Application.DoEvents()
                                    Me.Cursor = Cursors.WaitCursor
                                    If gCancelCompare = True Then Exit For
                                Next
                                ' Only the first database child whose text matches the type is
                                ' used.
                                Exit For
                            End If
                        Next
                        If gCancelCompare = True Then Exit For

                        ' Load all target objects
                        For i = 0 To xNode_TD.GetNodeCount(False) - 1
                            Me.Cursor = Cursors.WaitCursor
                            Application.DoEvents()
                            Me.Cursor = Cursors.WaitCursor
                            If gCancelCompare = True Then Exit For

                            lText = xNode_TD.Nodes(i).Text.ToUpper.Trim
                            If InStr(lText, "(") > 0 Then lText = Mid(lText, 1, InStr(lText, "(") - 1).Trim
                            If xNode_1.Text.ToUpper.Trim = lText Then    'i.e. Target DB table found
                                'First load all target DB objects
                                xNode_2 = xNode_TD.Nodes(i)
                                FrmDBGet.LoadTreeObjects(xNode_2)
                                xFirstFound = False
                                For Each xNode_TO In xNode_2.Nodes
                                    lFound = False
                                    If grdView.Rows.Count > 0 Then
                                        For j = xGridStartPos To grdView.Rows.Count - 1
                                            ' A target object fills the first row of the same type
                                            ' whose source name is the same text; e.g. source A, B
                                            ' and target B, C give rows A (source only), B (both)
                                            ' and C (target only).
                                            If grdView.Rows(j).Cells(1).Value = xNode_1.Text And grdView.Rows(j).Cells(2).Value = xNode_TO.Text Then
                                                grdView.Rows(j).Cells(4).Value = xNode_TO.Text     ' Table1...
                                                grdView.Rows(j).Cells(5).Value = xNode_TO.Tag
                                                lFound = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If lFound = False Then
                                        ' Target-only rows leave columns 6 to 8 unset, so their
                                        ' status is Nothing until StartCompare writes it.
                                        grdView.Rows.Add()
                                        grdView.Rows(grdView.RowCount - 1).Cells(0).Value = grdView.RowCount.ToString
                                        grdView.Rows(grdView.RowCount - 1).Cells(1).Value = xNode_1.Text
                                        grdView.Rows(grdView.RowCount - 1).Cells(2).Value = ""
                                        grdView.Rows(grdView.RowCount - 1).Cells(3).Value = ""
                                        grdView.Rows(grdView.RowCount - 1).Cells(4).Value = xNode_TO.Text     ' Table1...
                                        grdView.Rows(grdView.RowCount - 1).Cells(5).Value = xNode_TO.Tag
                                    End If
                                    Me.Cursor = Cursors.WaitCursor
                                    Application.DoEvents()
                                    Me.Cursor = Cursors.WaitCursor
                                    If gCancelCompare = True Then Exit For
                                Next
                                Exit For
                            End If
                        Next
                        If gCancelCompare = True Then Exit For
                    End If
                Next
            Else
                MessageBox.Show("Error occured while getting server connections.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while fetching objects for comparison.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            FrmDBGet.mExtracting = False
        End Try

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        If gComparing = True Then
            If MessageBox.Show("Are you sure you want to cancel the comparison?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                gCancelCompare = True
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fetches one object's DDL through FrmDBGet: it clears RTxtExport, selects the connection by
    ''' the given position, runs LoadObjectCode, and reads RTxtExport back, so calls must not
    ''' overlap; it returns "" when nothing was written.
    ''' </summary>
    Private Function GetObjectCode(ByVal pDBName As String, ByVal pNodeType As String, ByVal pFileName As String, ByVal pConnectionColPos As String, ByVal pObjectNodeTag As String) As String
        Try
            GetObjectCode = ""
            FrmDBGet.RTxtExport.Text = ""
            FrmDBGet.GetConnection(Nothing, pConnectionColPos)
            FrmDBGet.LoadObjectCode(pDBName, pNodeType, pFileName, True, pConnectionColPos, pObjectNodeTag, Nothing, False, False, True)
            'Return the code for calling function
            GetObjectCode = FrmDBGet.RTxtExport.Text
        Catch ex As Exception
            ' Any error gives Nothing instead of an exception.
            GetObjectCode = Nothing
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Removes the same characters as the whitespace step in StartCompare, but turns Nothing into
    ''' an empty string so the result can always be compared.
    ''' </summary>
    Private Function StripWhiteSpace(ByVal pText As String) As String
        If pText Is Nothing Then Return ""
        Return pText.Replace(" ", "").Replace(vbTab, "").Replace(vbCrLf, "").Replace(vbLf, "")
    End Function

    ''' <summary>
    ''' Opens FrmVisualDiff for one grid row and fetches DDL only for the sides that have a name; a
    ''' row index below zero comes from the header row and is ignored.
    ''' </summary>
    Private Sub ShowSchCompDDLCode(ByVal pGridRowPos As Integer)
        If pGridRowPos < 0 Then Exit Sub
        Try
            Dim lDB1 As String
            Dim lDB2 As String
            Dim lFile1 As String
            Dim lFile2 As String
            Dim lDDL_1 As String
            Dim lDDL_2 As String

            lDB1 = CmbSourceDB.Text.Trim
            lDB2 = CmbTargetDB.Text.Trim
            ' Rows that exist on only one side hold "" in the other name column, which the checks
            ' below use to skip that side.
            lFile1 = grdView.Rows(pGridRowPos).Cells(2).Value.ToString.Trim
            lFile2 = grdView.Rows(pGridRowPos).Cells(4).Value.ToString.Trim
            lDDL_1 = ""
            lDDL_2 = ""

            Me.Cursor = Cursors.WaitCursor

            StsBarPnl1.Text = "Reading Source DDL... Please wait."
            If lFile1 <> "" Then
                lDDL_1 = GetObjectCode(lDB1, grdView.Rows(pGridRowPos).Cells(1).Value.ToString.ToUpper, lFile1, Mid(grdView.Rows(pGridRowPos).Cells(3).Value.ToString, 1, 5).Trim, grdView.Rows(pGridRowPos).Cells(3).Value.ToString)
            End If

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor

            StsBarPnl1.Text = "Reading Target DDL... Please wait."
            If lFile2 <> "" Then
                lDDL_2 = GetObjectCode(lDB2, grdView.Rows(pGridRowPos).Cells(1).Value.ToString.ToUpper, lFile2, Mid(grdView.Rows(pGridRowPos).Cells(5).Value.ToString, 1, 5).Trim, grdView.Rows(pGridRowPos).Cells(5).Value.ToString)
            End If

            StsBarPnl1.Text = "Opening view... Please wait."

            FrmVisualDiff.LblFile1.Text = "Source missing"
            FrmVisualDiff.LblFile2.Text = "Target missing"

            If lFile1 <> "" Then FrmVisualDiff.LblFile1.Text = CmbSourceServer.Text & " : " & lDB1 & "." & lFile1
            If lFile2 <> "" Then FrmVisualDiff.LblFile2.Text = CmbTargetServer.Text & " : " & lDB2 & "." & lFile2

            ' Only the ignore-all-space setting follows the checkbox; the outer-space and case
            ' options are always turned off for this view.
            FrmVisualDiff.gDiffIgnoreAllSpace = ChkIgnoreWhiteSpace.Checked
            FrmVisualDiff.gDiffIgnoreOutSpace = False
            FrmVisualDiff.gDiffIgnoreCase = False

            FrmVisualDiff.GrdFile1.Rows.Clear()
            If lFile1 <> "" Then
                ' Both sides use the same temp path: the source DDL is written and loaded into
                ' GrdFile1 before the target DDL overwrites it, so this order must be kept.
                SaveDDLinTempFile(lDDL_1)
                FrmVisualDiff.LoadFile(FrmVisualDiff.GrdFile1, FrmVisualDiff.LstFile1, gSchemaCompareShowDDLFilePath)
            End If

            FrmVisualDiff.GrdFile2.Rows.Clear()
            If lFile2 <> "" Then
                SaveDDLinTempFile(lDDL_2)
                FrmVisualDiff.LoadFile(FrmVisualDiff.GrdFile2, FrmVisualDiff.LstFile2, gSchemaCompareShowDDLFilePath)
            End If

            FrmVisualDiff.ButOpenFile.Enabled = False
            FrmVisualDiff.ButPrevDiff.Enabled = False
            FrmVisualDiff.ButNextDiff.Enabled = False

            FrmVisualDiff.StartDiff()

            If lFile1 = "" Then
                FrmVisualDiff.StsBarPnl1.Text = "Source missing..."
            ElseIf lFile2 = "" Then
                FrmVisualDiff.StsBarPnl1.Text = "Target missing..."
            ElseIf lDDL_1 <> lDDL_2 AndAlso (ChkIgnoreWhiteSpace.Checked = False OrElse StripWhiteSpace(lDDL_1) <> StripWhiteSpace(lDDL_2)) Then
                FrmVisualDiff.StsBarPnl1.Text = "DDLs mismatch..."
            Else
                FrmVisualDiff.StsBarPnl1.Text = "DDLs match..."
            End If

            Try
                ' The temp file is deleted before the dialog opens because both grids have already
                ' been loaded from it.
                If File.Exists(gSchemaCompareShowDDLFilePath) = True Then File.Delete(gSchemaCompareShowDDLFilePath)
            Catch ex As Exception

            End Try

            StsBarPnl1.Text = "Ready"
            Me.Cursor = Cursors.Default

            FrmVisualDiff.ShowDialog()

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub grdView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdView.CellDoubleClick
        ' Double-clicks can be handled inside the comparison's DoEvents calls; returning here
        ' keeps a nested GetObjectCode from overwriting the shared FrmDBGet.RTxtExport while a
        ' comparison is running.
        If gComparing = True Then Exit Sub
        ShowSchCompDDLCode(e.RowIndex)
    End Sub

    Private Function SaveDDLinTempFile(ByVal pSourceCode As String) As Boolean
        Dim lSW As StreamWriter = Nothing
        Try
            ' The old file is deleted first because OpenOrCreate does not truncate, so a shorter
            ' DDL would otherwise leave the end of the previous one in the file.
            If File.Exists(gSchemaCompareShowDDLFilePath) = True Then File.Delete(gSchemaCompareShowDDLFilePath)
            Dim lFileStream As New FileStream(gSchemaCompareShowDDLFilePath, FileMode.OpenOrCreate, FileAccess.Write)
            lSW = New StreamWriter(lFileStream)
            ' WriteLine adds a line break after the DDL text.
            lSW.WriteLine(pSourceCode)
            lSW.Close()
            SaveDDLinTempFile = True
        Catch ex As Exception
            SaveDDLinTempFile = False
        Finally
            Try
                lSW.Close()
            Catch ex As Exception

            End Try
        End Try
    End Function


End Class
End Namespace
