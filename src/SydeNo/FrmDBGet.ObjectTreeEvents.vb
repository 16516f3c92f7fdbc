' Handles the form's move and resize events and the events of the database object tree, turning
' selections, expansions, clicks and keys into object-code loads and into enabling and retitling
' context-menu items and toolbar buttons. Nearly every tree handler returns early while a SQL file
' is loading, SQL is executing or undo/redo is running. Tree depth carries meaning: a level 4
' object sits under a level 3 category such as "Tables (n)", whose level 2 parent supplies the
' schema prefix, and level 2 "Users"/"Roles" nodes hold level 3 members. The flags
' mToggleClickLoad and mCodeLoaded link the handlers: a click on a node's toggle area stops
' AfterSelect and BeforeExpand from loading code, and a load in AfterSelect stops the following
' double-click from loading it again.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.OleDb
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the fore colour of each auto-refresh item in the main menu onto its context-menu
    ''' twin, so both menus show the same highlighted interval; it only mirrors colours and needs
    ''' calling after the main items change.
    ''' </summary>
    Private Sub SetConMnuProcColor()

        ConMnuProcAutoOff.ForeColor = MnuProcAutoOff.ForeColor
        ConMnuProcAuto2Sec.ForeColor = MnuProcAuto2Sec.ForeColor
        ConMnuProcAuto3Sec.ForeColor = MnuProcAuto3Sec.ForeColor
        ConMnuProcAuto5Sec.ForeColor = MnuProcAuto5Sec.ForeColor
        ConMnuProcAuto10Sec.ForeColor = MnuProcAuto10Sec.ForeColor
        ConMnuProcAuto15Sec.ForeColor = MnuProcAuto15Sec.ForeColor
        ConMnuProcAuto30Sec.ForeColor = MnuProcAuto30Sec.ForeColor
        ConMnuProcAuto60Sec.ForeColor = MnuProcAuto60Sec.ForeColor

    End Sub

    ''' <summary>
    ''' Records the position only in the Normal state, so coordinates from a minimized or maximized
    ''' window never overwrite the remembered restore position in wLeft and wTop.
    ''' </summary>
    Private Sub DBGet_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        If Me.WindowState = FormWindowState.Normal Then
            wLeft = Me.Left
            wTop = Me.Top
        End If
    End Sub

    ''' <summary>
    ''' While gFormResize is true no relayout happens; otherwise the tool strip container is laid
    ''' out before DBGetResize runs.
    ''' </summary>
    Private Sub DBGet_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        If gFormResize Then Exit Sub

        LoadToolStripContainer()

        DBGetResize()

    End Sub
    ''' <summary>
    ''' Depth-first search that returns the first matching node in pre-order: each node is tested,
    ''' then its subtree, before its next sibling, and a matching node's children are never visited.
    ''' Exact mode compares trimmed text case-sensitively; LikeSearch compares a case-insensitive
    ''' prefix. CheckChildren = False limits the search to the given collection, but recursive calls
    ''' always pass True. The result is Nothing when nothing matches or an exception occurs, the
    ''' latter after an error box.
    ''' </summary>
    Public Function GetTreeNode(ByRef TView As TreeView, _
                                ByVal TVSearchKey As String, _
                       Optional ByVal TVNodes As System.Windows.Forms.TreeNodeCollection = Nothing, _
                       Optional ByVal CheckChildren As Boolean = True, _
                       Optional ByVal LikeSearch As Boolean = False) _
                 As TreeNode

        Dim i As Integer

        Try

            GetTreeNode = Nothing
            ' With no collection given, the search starts at the tree's root nodes.
            If TVNodes Is Nothing Then TVNodes = TView.Nodes

            With TVNodes

                For i = 0 To .Count - 1
                    If LikeSearch Then
                        ' The node text is cut to the trimmed key's length: key "emp" against
                        ' "EMPLOYEES" gives "EMP" = "EMP", a match. Mid returns the whole text
                        ' when it is shorter, so "EM" against "EMP" fails, and an empty key
                        ' matches the first node visited.
                        If Mid(.Item(i).Text.Trim().ToUpper(), 1, TVSearchKey.Trim().Length).Trim() = TVSearchKey.Trim().ToUpper() Then
                            Return .Item(i)
                        ElseIf CheckChildren Then
                            ' A hit anywhere in this node's subtree ends the loop, so later
                            ' siblings are never examined.
                            GetTreeNode = GetTreeNode(TView, TVSearchKey, .Item(i).Nodes, True, LikeSearch)
                            If Not GetTreeNode Is Nothing Then
                                Return GetTreeNode
                            End If
                        End If
                    Else
                        If .Item(i).Text.Trim() = TVSearchKey.Trim() Then
                            Return .Item(i)
                        ElseIf CheckChildren Then
                            GetTreeNode = GetTreeNode(TView, TVSearchKey, .Item(i).Nodes, True, LikeSearch)
                            If Not GetTreeNode Is Nothing Then
                                Return GetTreeNode
                            End If
                        End If
                    End If
                Next

            End With

        Catch ex As Exception

            ' Any failure, such as a missing view or key, reports Nothing to the caller after the
            ' message is shown.
            GetTreeNode = Nothing
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Main-menu disconnect; it makes the same RemoveConnection(False) call as the context-menu
    ''' item.
    ''' </summary>
    Private Sub MnuDisConnect_Click(sender As System.Object, e As System.EventArgs) Handles MnuDisconnect.Click

        RemoveConnection(False)

    End Sub

    ''' <summary>
    ''' Selecting the expanded node raises AfterSelect, so expanding a node also refreshes the menus
    ''' and buttons for it; errors are ignored.
    ''' </summary>
    Private Sub TVObjects_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjects.AfterExpand
        Try
            If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
            If Not e.Node Is Nothing Then
                TVObjects.SelectedNode = e.Node
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Every label edit is cancelled and LabelEdit is switched off again, so the F2 edit begun in
    ''' KeyDown never renames a node.
    ''' </summary>
    Private Sub TVObjects_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TVObjects.AfterLabelEdit
        e.CancelEdit = True
        TVObjects.LabelEdit = False
    End Sub

    ''' <summary>
    ''' Loads object code on double-click when AfterSelect has not already done so, and opens the
    ''' connect dialog for empty server nodes.
    ''' </summary>
    Private Sub TVObjects_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVObjects.NodeMouseDoubleClick

        Dim node As System.Windows.Forms.TreeNode
        Dim PType As String = ""
        Dim ObjType As String = ""

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        ' And binds tighter than Or, so this reads: a root node with no children, or a level 1
        ' node with no children whose Tag is "-999". It works on the selected node, not on e.Node.
        If TVObjects.SelectedNode.Level = 0 And TVObjects.SelectedNode.GetNodeCount(False) = 0 _
                Or (TVObjects.SelectedNode.Level = 1 And TVObjects.SelectedNode.GetNodeCount(False) = 0 And TVObjects.SelectedNode.Tag = "-999") Then
            ShowConnectDialog()

        End If

        node = TVObjects.SelectedNode
        If node Is Nothing Then
            TVObjects.SelectedNode = TVObjects.Nodes(0)
            node = TVObjects.Nodes(0)
        End If

        ObjType = ""

        ' ObjType holds the first five characters of the parent's text, e.g. "Roles" or "Users"
        ' for a level 3 member; it stays empty for levels 0 and 1, which have no category parent.
        If node.Level > 1 Then
            ObjType = Mid(node.Parent.Text, 1, 5)
        End If

        ' Because And binds tighter than Or, the second part reads: DDL-on-click off and (level 4,
        ' or an Oracle level 3 member of Users/Roles). With DDL-on-click on, AfterSelect normally
        ' loads on the first click and sets mCodeLoaded, so this branch loads only if that did not
        ' happen.
        If (TVObjects.SelectedNode.Level = 4 And Not mCodeLoaded And mDDLOnClick) Or (Not mCodeLoaded And Not mDDLOnClick And (node.Level = 4 Or (node.Level = 3 And (ObjType = "Roles" Or ObjType = "Users")) And mServType = "Oracle")) Then
            PType = node.Parent.Text
            GetConnection(node, "")

            ' Removes the count suffix from the category text: "Procedures (12)" becomes
            ' "Procedures ", then "PROCEDURES" after upper-casing and trimming.
            If InStr(PType, "(") > 0 Then
                PType = Mid(PType, 1, InStr(PType, "(") - 1)
            End If
            PType = PType.ToUpper.Trim()

            ' The grandparent supplies the schema, the cleaned category the object type, and the
            ' node the object name; the first five characters of the Tag are passed trimmed,
            ' alongside the full Tag.
            LoadObjectCode(node.Parent.Parent.Text, PType, node.Text, _
                            False, Mid(node.Tag, 1, 5).Trim(), _
                            node.Tag, _
                            node, False, False, False)
        End If

        ' Cleared after every double-click, so one load by AfterSelect suppresses only the next
        ' double-click.
        mCodeLoaded = False

    End Sub

    ''' <summary>
    ''' Resets every object action to its disabled default, then enables and retitles actions
    ''' according to the selected node's level, category and server type.
    ''' </summary>
    Private Sub TVObjects_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjects.AfterSelect

        Dim node As System.Windows.Forms.TreeNode
        Dim PType As String

        If gReloadServers Or gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        Try
            node = TVObjects.SelectedNode

            ' Nothing has been loaded for this selection yet; the double-click handler reads this
            ' flag.
            mCodeLoaded = False

            ' All items start disabled with generic captions, so any rule below that does not
            ' match leaves them disabled rather than showing values from the previous node.
            ConMnuRefresh.Enabled = False
            ConMnuRefresh.Text = "Refresh"
            ConMnuExecuteProc.Enabled = False
            ConMnuExecuteProc.Text = "Execute..."
            ButExecProc.Enabled = ConMnuExecuteProc.Enabled
            ButExecProc.ToolTipText = "Execute Procedure"

            ConMnuGenAnonBlock.Enabled = False
            ConMnuShowDDL.Enabled = False
            ConMnuShowDDL.Text = "View Code"
            ButShowDDL.Enabled = ConMnuShowDDL.Enabled
            ButShowDDL.ToolTipText = ConMnuShowDDL.Text
            ConMnuCreateInsert.Enabled = False
            ConMnuCreateInsert.Text = "Create Insert Statements..."
            ButCreateInsert.Enabled = ConMnuCreateInsert.Enabled
            ButCreateInsert.ToolTipText = ConMnuCreateInsert.Text
            ConMnuGenerateInsert.Enabled = False
            ConMnuGenerateInsert.Text = "Generate Insert Statement"
            ButGenerateInsert.Enabled = ConMnuGenerateInsert.Enabled
            ButGenerateInsert.ToolTipText = ConMnuGenerateInsert.Text
            ConMnuSelectFrom.Enabled = False
            ConMnuSelectFrom.Text = "Select * From..."
            ButSelectFrom.Enabled = ConMnuSelectFrom.Enabled
            ButSelectFrom.ToolTipText = ConMnuSelectFrom.Text
            ConMnuSelectCountFrom.Enabled = False
            ConMnuSelectCountFrom.Text = "Select COUNT(*) From..."
            ConMnuTruncateTable.Enabled = False
            ConMnuTruncateTable.Text = "Truncate Table"
            ConMnuCompile.Enabled = False
            ConMnuCompile.Text = "Compile..."
            ButCompile.Enabled = ConMnuCompile.Enabled
            ButCompile.ToolTipText = ConMnuCompile.Text

            ' Children and the connection are prepared before any code load or menu logic uses
            ' them.
            LoadTreeObjects(node)
            GetConnection(node, "")

            ' And binds tighter than Or, so this admits any level 4 node but only an Oracle level
            ' 3 member of Users or Roles.
            If (node.Level = 4 Or node.Level = 3) AndAlso (node.Level = 4 Or node.Level = 3 And _
                (Mid(node.Parent.Text, 1, 5) = "Roles" Or Mid(node.Parent.Text, 1, 5) = "Users") _
                          And mServType = "Oracle") Then

                PType = node.Parent.Text

                If InStr(PType, "(") > 0 Then
                    PType = Mid(PType, 1, InStr(PType, "(") - 1)
                End If
                PType = PType.ToUpper.Trim()

                ' Loads only a leaf node, only when the click was not on the toggle area, and only
                ' with DDL-on-click enabled; mCodeLoaded then stops the double-click handler from
                ' loading it a second time.
                If node.GetNodeCount(False) = 0 And Not mToggleClickLoad And mDDLOnClick Then
                    LoadObjectCode(node.Parent.Parent.Text, PType, node.Text, _
                                    False, Mid(node.Tag, 1, 5).Trim(), _
                                    node.Tag, _
                                    node, False, False, False)
                    mCodeLoaded = True
                End If
            End If

            SetServerDatabase(node)

            ' Category nodes (level 3) and objects (level 4) get Refresh and further actions;
            ' level 3 members of Users and Roles are excluded here and handled further down.
            If node.Level = 3 Or node.Level = 4 Then

                If Not (node.Level = 3 And (Mid(node.Parent.Text, 1, 5) = "Users" Or Mid(node.Parent.Text, 1, 5) = "Roles")) Then

                    ConMnuRefresh.Enabled = True

                    ' A level 3 node is the category itself; a level 4 node takes its parent's
                    ' text, so "Tables (25)" yields "Refresh Tables".
                    If node.Level = 3 Then
                        PType = node.Text.Trim()
                    Else
                        PType = node.Parent.Text.Trim()
                    End If
                    If InStr(PType, "(") > 0 Then
                        PType = Mid(PType, 1, InStr(PType, "(") - 1).Trim()
                    End If
                    ConMnuRefresh.Text = "Refresh " & PType

                    ' Read as level 4 and ((Oracle and Functions) or Procedures): procedures can
                    ' be executed on any server, functions only on Oracle, and the anonymous-block
                    ' generator appears only for Oracle. The comparison is case-sensitive against
                    ' the cleaned category text.
                    If node.Level = 4 And ((mServType = "Oracle" And PType = "Functions") _
                            Or PType = "Procedures") Then
                        ConMnuExecuteProc.Enabled = True

                        If mServType = "Oracle" Then
                            ConMnuGenAnonBlock.Enabled = True
                        End If

                        ' A name that already contains a dot is used as it is; otherwise the
                        ' schema is prefixed, so schema "HR" and node "ADD_JOB" give "Execute
                        ' HR.ADD_JOB".
                        If node.Text.Contains(".") Then
                            ConMnuExecuteProc.Text = "Execute " & node.Text
                        Else
                            ConMnuExecuteProc.Text = "Execute " & node.Parent.Parent.Text.Trim() & "." & _
                                                             node.Text.Trim()
                        End If
                        ButExecProc.Enabled = ConMnuExecuteProc.Enabled
                        ButExecProc.ToolTipText = ConMnuExecuteProc.Text

                    End If

                    ' Tables and views both get the two SELECT actions; only tables get insert
                    ' generation and Truncate. Prefixes are compared upper-cased.
                    If node.Level = 4 Then
                        If Mid(node.Parent.Text, 1, 6).Trim().ToUpper = "TABLES" Or _
                                 Mid(node.Parent.Text, 1, 5).Trim().ToUpper = "VIEWS" Then

                            If Mid(node.Parent.Text, 1, 6).Trim().ToUpper = "TABLES" Then
                                ConMnuCreateInsert.Text = "Create Insert Statements..."
                                ConMnuCreateInsert.Enabled = True
                                ButCreateInsert.Enabled = ConMnuCreateInsert.Enabled
                                ButCreateInsert.ToolTipText = ConMnuCreateInsert.Text
                                ConMnuGenerateInsert.Text = "Generate Insert Statement"
                                ConMnuGenerateInsert.Enabled = True
                                ButGenerateInsert.Enabled = ConMnuGenerateInsert.Enabled
                                ButGenerateInsert.ToolTipText = ConMnuGenerateInsert.Text
                                ConMnuTruncateTable.Enabled = True
                            End If

                            ConMnuSelectFrom.Enabled = True
                            ConMnuSelectCountFrom.Enabled = True
                            ' The same qualification rule as Execute: a dotted name is used
                            ' directly, otherwise schema and name are joined with a dot.
                            If node.Text.Contains(".") Then
                                ConMnuSelectFrom.Text = "Select * From " & node.Text.Trim()
                                ConMnuSelectCountFrom.Text = "Select COUNT(*) From " & node.Text.Trim()

                                If Mid(node.Parent.Text, 1, 6).Trim().ToUpper = "TABLES" Then
                                    ConMnuTruncateTable.Text = "Truncate Table " & node.Text.Trim()
                                End If
                            Else
                                ConMnuSelectFrom.Text = "Select * From " & node.Parent.Parent.Text.Trim() & "." & _
                                                                         node.Text.Trim()
                                ConMnuSelectCountFrom.Text = "Select COUNT(*) From " & node.Parent.Parent.Text.Trim() & "." & _
                                                                         node.Text.Trim()

                                If Mid(node.Parent.Text, 1, 6).Trim().ToUpper = "TABLES" Then
                                    ConMnuTruncateTable.Text = "Truncate Table " & node.Parent.Parent.Text.Trim() & "." & _
                                                                         node.Text.Trim()
                                End If
                            End If
                            ' Only Select * has a toolbar button; COUNT(*) and Truncate exist only
                            ' in the context menu.
                            ButSelectFrom.Enabled = ConMnuSelectFrom.Enabled
                            ButSelectFrom.ToolTipText = ConMnuSelectFrom.Text
                        End If
                    End If

                    ' The caption drops anything from the first "(" onward, so a node text "NAME
                    ' (x)" shows as "View Code - 'NAME'".
                    If node.Level = 4 Then
                        ConMnuShowDDL.Enabled = True
                        If node.Text.Contains("(") Then
                            ConMnuShowDDL.Text = "View Code - '" & Mid(node.Text, 1, InStr(node.Text, "(") - 1).Trim() & "'"
                        Else
                            ConMnuShowDDL.Text = "View Code - '" & node.Text.Trim() & "'"
                        End If

                        ButShowDDL.Enabled = ConMnuShowDDL.Enabled
                        ButShowDDL.ToolTipText = ConMnuShowDDL.Text

                        ' Compile is offered only on Oracle and only under categories whose
                        ' upper-cased text starts with PROCEDURE, FUNCTION, PACKAGE or TRIGGER, so
                        ' plural category names such as "Packages" also match.
                        If mServType = "Oracle" And (Mid(node.Parent.Text, 1, 9).Trim().ToUpper = "PROCEDURE" Or _
                                Mid(node.Parent.Text, 1, 8).Trim().ToUpper = "FUNCTION" Or _
                                Mid(node.Parent.Text, 1, 7).Trim().ToUpper = "PACKAGE" Or _
                                Mid(node.Parent.Text, 1, 7).Trim().ToUpper = "TRIGGER") Then
                            ConMnuCompile.Enabled = True
                            If node.Text.Contains(".") Then
                                ConMnuCompile.Text = "Compile " & node.Text
                            Else
                                ConMnuCompile.Text = "Compile " & node.Parent.Parent.Text.Trim() & "." & _
                                                                 node.Text.Trim()
                            End If

                            ButCompile.Enabled = ConMnuCompile.Enabled
                            ButCompile.ToolTipText = ConMnuCompile.Text
                        End If
                    End If
                End If

            Else
                ' Outside levels 3 and 4, only an Oracle level 5 node whose grandparent begins
                ' with "Packages" gets an action: Execute, using the node text unqualified, and
                ' the anonymous-block generator.
                If node.Level = 5 And mServType = "Oracle" _
                          AndAlso Mid(node.Parent.Parent.Text, 1, 8) = "Packages" Then
                    ConMnuExecuteProc.Enabled = True
                    ConMnuExecuteProc.Text = "Execute " & node.Text
                    ButExecProc.Enabled = ConMnuExecuteProc.Enabled
                    ButExecProc.ToolTipText = ConMnuExecuteProc.Text
                    ConMnuGenAnonBlock.Enabled = True
                End If
            End If

            ' Oracle members of Users or Roles get only View Code, with the same caption rule as
            ' objects.
            If mServType = "Oracle" And node.Level = 3 AndAlso _
                                    (Mid(node.Parent.Text, 1, 5) = "Users" Or Mid(node.Parent.Text, 1, 5) = "Roles") Then
                ConMnuShowDDL.Enabled = True
                If node.Text.Contains("(") Then
                    ConMnuShowDDL.Text = "View Code - '" & Mid(node.Text, 1, InStr(node.Text, "(") - 1).Trim() & "'"
                Else
                    ConMnuShowDDL.Text = "View Code - '" & node.Text.Trim() & "'"
                End If

                ButShowDDL.Enabled = ConMnuShowDDL.Enabled
                ButShowDDL.ToolTipText = ConMnuShowDDL.Text
            End If

            ' Export applies at level 2 and below, except the Users/Roles nodes themselves and
            ' their level 3 members, which fall to the else branch and disable every export and
            ' dictionary control.
            If node.Level > 1 And Not (node.Level = 2 And (Mid(node.Text, 1, 5) = "Users" Or Mid(node.Text, 1, 5) = "Roles")) Then
                If Not (node.Level = 3 And (Mid(node.Parent.Text, 1, 5) = "Users" Or Mid(node.Parent.Text, 1, 5) = "Roles")) Then
                    ConMnuExportSel.Enabled = True

                    ' The dictionary actions are switched on only when a schema is chosen in the
                    ' reference combo.
                    If CmbDatabaseRef.Text <> "[No Schema Selected]" Then
                        ConMnuDBDictionary.Enabled = True
                        ButDBDictionary.Enabled = True
                        MnuDBDictionary.Enabled = True
                    End If

                    ' The server name is taken from the combo without any parenthesised suffix.
                    PType = CmbServerRef.Text.Trim()
                    If PType.Contains("(") Then
                        PType = Mid(PType, 1, InStr(PType, "(") - 1).Trim()
                    End If

                    ' Oracle and IBM DB2 with no schema chosen export the whole server ("Get
                    ' SRV"); otherwise the schema is appended ("Get SRV.SCHEMA").
                    If (CmbDatabaseRef.Text = "[No Schema Selected]" And _
                        (mServType = "Oracle" Or mServType = "IBM DB2")) Then
                        ConMnuExportSel.Text = "Get " & PType
                    Else
                        ConMnuExportSel.Text = "Get " & PType & "." & CmbDatabaseRef.Text
                    End If

                    MnuExportSel.Enabled = True
                    MnuExportSel.ToolTipText = ConMnuExportSel.Text
                    ButExport.Enabled = True
                    ButExport.ToolTipText = ConMnuExportSel.Text

                Else
                    ConMnuExportSel.Enabled = False
                    ConMnuExportSel.Text = "Get"
                    ConMnuDBDictionary.Enabled = False
                    ButDBDictionary.Enabled = False
                    MnuDBDictionary.Enabled = False
                    MnuExportSel.Enabled = False
                    MnuExportSel.ToolTipText = "Get"
                    ButExport.Enabled = False
                    ButExport.ToolTipText = "Get"
                End If
            Else
                ConMnuExportSel.Enabled = False
                ConMnuExportSel.Text = "Get"
                ConMnuDBDictionary.Enabled = False
                ButDBDictionary.Enabled = False
                MnuDBDictionary.Enabled = False
                MnuExportSel.Enabled = False
                MnuExportSel.ToolTipText = "Get"
                ButExport.Enabled = False
                ButExport.ToolTipText = "Get"
            End If

            ' Re-applies the selection the handler started with.
            If Not (node Is Nothing) Then TVObjects.SelectedNode = node

            ' The toggle-click suppression covers only this one selection; later clicks may load
            ' code again.
            mToggleClickLoad = False

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Cancels any expansion while the editor is busy, and loads code for a table node on its first
    ''' expansion.
    ''' </summary>
    Private Sub TVObjects_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TVObjects.BeforeExpand
        Try

            If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then e.Cancel = True : Exit Sub

            ' Only nodes whose parent's text begins with "TABLES" are handled; Level > 1 ensures a
            ' parent exists before its text is read.
            If e.Node.Level > 1 AndAlso Mid(e.Node.Parent.Text.ToUpper().Trim(), 1, 6) = "TABLES" Then

                Dim node As System.Windows.Forms.TreeNode = e.Node

                ' A lone "dbgetempty" child is a placeholder that keeps the expand glyph visible;
                ' removing it leaves the node empty so the load below runs, and DoEvents lets the
                ' tree repaint first.
                If node.GetNodeCount(False) = 1 AndAlso node.Nodes(0).Text = "dbgetempty" Then
                    node.Nodes(0).Remove()
                    System.Windows.Forms.Application.DoEvents()
                End If

                Dim PType As String = ""


                ' With the parent already known to be a Tables category, in practice only level 4
                ' table nodes without children pass; the Roles/Users part cannot match here.
                If node.GetNodeCount(False) = 0 AndAlso (node.Level = 4 Or (node.Level = 3 And _
                    (Mid(node.Parent.Text, 1, 5) = "Roles" Or Mid(node.Parent.Text, 1, 5) = "Users")) And mServType = "Oracle") Then
                    If Not (e.Node Is Nothing) Then TVObjects.SelectedNode = e.Node
                    PType = node.Parent.Text

                    If InStr(PType, "(") > 0 Then
                        PType = Mid(PType, 1, InStr(PType, "(") - 1)
                    End If
                    PType = PType.ToUpper.Trim()

                    ' A toggle click must not load code; this call differs from the other load
                    ' calls by passing True as its ninth argument.
                    If node.GetNodeCount(False) = 0 And Not mToggleClickLoad Then
                        LoadObjectCode(node.Parent.Parent.Text, PType, node.Text, _
                                      False, Mid(node.Tag, 1, 5).Trim(), _
                                      node.Tag, _
                                      node, False, True, False)
                    End If


                End If

            End If


        Catch ex As Exception

        Finally
            ' Runs on every path, including cancellation and errors, so a cursor changed during
            ' loading is always restored.
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Handles editor shortcuts while the tree has focus, plus Escape to hide Find and F2 to start
    ''' a label edit.
    ''' </summary>
    Private Sub TVObjects_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TVObjects.KeyDown
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        If (e.Control = True And e.KeyCode = 78) Then 'Allow creation of new script file 
            AddSQLWindow("", "", False, False)

            Exit Sub
        End If

        If (e.Control = True And e.KeyCode = 87) Then 'close the SQL Window tab
            CloseSQLTab()

            Exit Sub
        End If

        If (e.Control = True And e.KeyCode = 70) Then 'Ctrl F to show find
            ShowFind(False)

            Exit Sub
        End If

        If (e.Control = True And e.KeyCode = 71) Then 'Ctrl G to open goto line
            GoToLineNumber(False)

            Exit Sub
        End If

        ' Escape does not return, so the F2 check below still runs for the same key event.
        If e.KeyCode = Keys.Escape And gFindShown Then
            If FrmFind.Visible Then FrmFind.Visible = False
        End If

        If (TVObjects.SelectedNode Is Nothing) Then Exit Sub

        ' Root nodes are never editable; any edit begun here is cancelled by AfterLabelEdit.
        If e.KeyCode = Keys.F2 And TVObjects.SelectedNode.Level > 0 Then


            TVObjects.LabelEdit = True

            TVObjects.SelectedNode.BeginEdit()

            Exit Sub

        End If


    End Sub

    ''' <summary>
    ''' Right-click selects the node first, so the context menu acts on it; a left click on a node's
    ''' toggle area flips its selection.
    ''' </summary>
    Private Sub TVObjects_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVObjects.NodeMouseClick

        Dim noderec As System.Drawing.Rectangle
        Dim ltoprec, lleft, lbottomrec As Object

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        ' Both toggle flags are cleared on every click and set again only by a hit on the toggle
        ' area.
        mToggleClick = False
        mToggleClickLoad = False

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            If Not (e.Node Is Nothing) Then
                TVObjects.SelectedNode = e.Node
            End If

        End If

        ' A left click on a node at level 3, level 4 or deeper than 5 is eligible; Groups, Roles
        ' and Users categories and their level 4 children are excluded below.
        If (Not e.Node.Level = 1 And Not e.Node.Level = 5) And e.Node.Level >= 3 AndAlso (e.Button = Windows.Forms.MouseButtons.Left) Then

            If Not (Mid(e.Node.Text, 1, 6).ToUpper = "GROUPS" Or Mid(e.Node.Text, 1, 5).ToUpper = "ROLES" Or Mid(e.Node.Text, 1, 5).ToUpper = "USERS") And _
               Not (e.Node.Level = 4 And (Mid(e.Node.Parent.Text, 1, 6).ToUpper = "GROUPS" Or Mid(e.Node.Parent.Text, 1, 5).ToUpper = "ROLES" Or Mid(e.Node.Parent.Text, 1, 5).ToUpper = "USERS")) Then


                noderec = e.Node.Bounds

                lleft = noderec.X

                ltoprec = noderec.Y
                lbottomrec = noderec.Y + e.Node.Bounds.Height
                ' Hit test on the strip left of the label: with Bounds X=100, Y=40, Height=16, a
                ' click counts when 67 < X < 81 and 41 < Y < 53.
                If ((e.X > (lleft - 33)) And (e.X < lleft - 19)) _
                      AndAlso ((e.Y > ltoprec + 1) And (e.Y < lbottomrec - 3)) Then
                    ' Setting both flags before ToggleSelection stops AfterSelect and
                    ' BeforeExpand, raised by this click, from loading object code.
                    mToggleClick = True
                    mToggleClickLoad = True
                    ToggleSelection(e.Node)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Context-menu disconnect; it makes the same call as the main-menu item.
    ''' </summary>
    Private Sub ConMnuDisconnect_Click(sender As System.Object, e As System.EventArgs) Handles ConMnuDisconnect.Click

        RemoveConnection(False)

    End Sub
End Class
End Namespace
