' Connects and disconnects database servers in the object tree, whose four root nodes, in order,
' hold Sybase, Oracle, SQL Server and IBM DB2 servers. ShowConnectDialog clears the global
' connection parameters and preloads saved ones when a disconnected saved entry is chosen. It then
' runs the connect dialog and adds or reuses the server node for the newest entry of gMainConCol.
' RemoveConnection closes the matching connections in gMainConCol and gProcessMainConCol, then
' either deletes the server node or turns it back into a saved placeholder tagged "-999". Both
' rebuild the server combo through ReloadServers and relabel the roots with child counts through
' ResetConnectionCountInTree.
Imports System.Runtime.InteropServices
Imports SydeNo.modDBGet_SubRoutines

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    'Sybase & Oracle & SQL Connection Dialog
    Private Sub ShowConnectDialog()


        ' Does nothing while a script loads or executes or an undo/redo runs; because this exit
        ' comes before the Try, the tree counts are not refreshed in that case.
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then
            Exit Sub
        End If

        Try

            Dim i As Integer = 0
            Dim xParent As String = ""

            ' Every engine's global parameters are blanked first so values from an earlier
            ' connection do not carry into the dialog; only the saved lookup below refills one
            ' engine's set.
            gSybaseServerDisp = ""
            gSybaseUser = ""
            gSybasePass = ""
            gSybaseDB = ""
            gSybaseServer = ""

            gOracleServerDisp = ""
            gOracleUser = ""
            gOraclePass = ""
            gOracleDB = ""
            gOracleServer = ""

            gSQLHost = ""
            gSQLDatasource = ""
            gSQLUser = ""
            gSQLPort = ""
            gSQLDB = ""
            gSQLPass = ""

            gDB2Host = ""
            gDB2Database = ""
            gDB2User = ""
            gDB2Port = ""
            gDB2DB = ""
            gDB2Pass = ""

            gSavedType = ""
            gConType = ""

            ' A Tag of "-999" marks a saved server that is not connected, as RemoveConnection sets
            ' it; the parent root's text picks which saved-parameter loader fills the globals and
            ' gSavedType.
            If TVObjects.SelectedNode.Tag = "-999" Then
                If TVObjects.SelectedNode.Parent.Text.Trim.Contains("Sybase") Then
                    GetSavedSybaseConnParams(TVObjects.SelectedNode.Text)

                    gSavedType = "Sybase"
                ElseIf TVObjects.SelectedNode.Parent.Text.Trim.Contains("Oracle") Then
                    GetSavedOracleConnParams(TVObjects.SelectedNode.Text)

                    gSavedType = "Oracle"
                ElseIf TVObjects.SelectedNode.Parent.Text.Trim.Contains("SQLServer") Then
                    GetSavedSQLConnParams(TVObjects.SelectedNode.Text)

                    gSavedType = "SQLServer"
                ElseIf TVObjects.SelectedNode.Parent.Text.Trim.Contains("IBM DB2") Then
                    GetSavedDB2ConnParams(TVObjects.SelectedNode.Text)

                    gSavedType = "IBM DB2"
                End If
            End If

            ' Child nodes take the engine from the first characters of the tree path, e.g. a path
            ' starting "Oracle (2)    \..." gives ORACLEROOT; a root node must carry the ROOT
            ' value itself in its Tag.
            If TVObjects.SelectedNode.Level <> 0 Then

                If Mid(TVObjects.SelectedNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                    gConType = "SYBASEROOT"

                ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                    gConType = "ORACLEROOT"

                ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                    gConType = "SQLROOT"

                ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                    gConType = "DB2ROOT"

                End If

            ElseIf TVObjects.SelectedNode.Level = 0 Then
                gConType = TVObjects.SelectedNode.Tag
            End If

            Cursor = Cursors.WaitCursor

            ' Any other gConType, including the empty string, skips the dialog, so only the cursor
            ' changes.
            If gConType.Equals("SYBASEROOT") Or gConType.Equals("ORACLEROOT") Or gConType.Equals("SQLROOT") Or _
               gConType.Equals("DB2ROOT") Then
                ' gConnected is reset before the modal dialog so it is True afterwards only if the
                ' dialog set it.
                gConnected = False
                FrmDBConnect.ShowDialog()

                Application.DoEvents()

                Dim xNode As TreeNode = Nothing

                If gConnected Then

                    Dim xColConData As Collection

                    ' The newest connection is read as the last entry of gMainConCol; item 1 is
                    ' the engine name, items 2 and 3 form the label "item2 (item3)", item 4 is the
                    ' connection, item 5 its id and item 6 the default database plus server type.
                    xColConData = CType(gMainConCol(gMainConCol.Count), Collection)

                    If xColConData.Item(1).Equals("Sybase") Then
                        ' An existing child with the same label is reused, such as a saved
                        ' placeholder; otherwise the engine's root node stands in and a new child
                        ' is added below it.
                        xNode = GetTreeNode(TVObjects, (xColConData.Item(2) & " (" & xColConData.Item(3) & ")"), _
                                            TVObjects.Nodes(0).Nodes, False, False)

                        If xNode Is Nothing Then
                            xNode = TVObjects.Nodes(0)
                        End If
                    ElseIf xColConData.Item(1).Equals("Oracle") Then
                        xNode = GetTreeNode(TVObjects, (xColConData.Item(2) & " (" & xColConData.Item(3) & ")"), _
                                            TVObjects.Nodes(1).Nodes, False, False)

                        If xNode Is Nothing Then
                            xNode = TVObjects.Nodes(1)
                        End If
                    ElseIf xColConData.Item(1).Equals("SQLServer") Then
                        xNode = GetTreeNode(TVObjects, (xColConData.Item(2) & " (" & xColConData.Item(3) & ")"), _
                                            TVObjects.Nodes(2).Nodes, False, False)

                        If xNode Is Nothing Then
                            xNode = TVObjects.Nodes(2)
                        End If
                    ElseIf xColConData.Item(1).Equals("IBM DB2") Then
                        xNode = GetTreeNode(TVObjects, (xColConData.Item(2) & " (" & xColConData.Item(3) & ")"), _
                                            TVObjects.Nodes(3).Nodes, False, False)

                        If xNode Is Nothing Then
                            xNode = TVObjects.Nodes(3)
                        End If
                    End If


                    ' Level 0 means no matching child was found, so a new child with the label is
                    ' created under the root.
                    If xNode.Level = 0 Then
                        xNode = xNode.Nodes.Add((xColConData.Item(2) & " (" & xColConData.Item(3) & ")"))
                    End If

                    ' The Tag carries the connection id from item 5, which RemoveConnection
                    ' compares with gMainConCol using the Tag's first five characters; image 2
                    ' marks the node as live.
                    xNode.Tag = xColConData.Item(5).ToString
                    xNode.ImageIndex = 2
                    xNode.SelectedImageIndex = 2

                    ' The combo is rebuilt before its Text is set so the new label is among its
                    ' items.
                    ReloadServers()

                    CmbServerRef.Text = (xColConData.Item(2) & " (" & xColConData.Item(3) & ")")

                    LoadTreeDatabases(xNode)

                    ' Item 6 is fixed-width: characters 1 to 40 hold the default database and the
                    ' rest the server type, e.g. "sales" padded to 40 then "15" gives mDefaultDB
                    ' "sales" and mConnectionServerType "15".
                    mDefaultDB = Mid(xColConData.Item(6), 1, 40).Trim
                    mConnectionServerType = Mid(xColConData.Item(6), 41).Trim

                    If xNode IsNot Nothing Then
                        TVObjects.SelectedNode = xNode
                    End If

                    ' Index 0 of the database combo is selected first as the fallback when no
                    ' default database is set.
                    CmbDatabaseRef.SelectedIndex = 0

                    If Not mDefaultDB.Equals("") Then
                        ' The default database is looked up among the server node's children; if
                        ' it is absent, Oracle and DB2 fall back to their "All Objects" child,
                        ' while other engines select the server node itself.
                        TVObjects.SelectedNode = GetTreeNode(TVObjects, mDefaultDB, xNode.Nodes, False, False)

                        CmbDatabaseRef.Text = mDefaultDB

                        If TVObjects.SelectedNode Is Nothing Then

                            If xColConData.Item(1).Equals("Oracle") Or xColConData.Item(1).Equals("IBM DB2") Then
                                mDefaultDB = "All Objects"

                                CmbDatabaseRef.Text = mDefaultDB

                                If xColConData.Item(1).Equals("Oracle") Then

                                    ' For Oracle the "All Objects" child is expected at position 2
                                    ' of the server node, for DB2 at position 0; the text check
                                    ' keeps a different node from being selected if the children
                                    ' differ.
                                    If xNode.Nodes(2).Text = "All Objects" Then
                                        TVObjects.SelectedNode = xNode.Nodes(2)
                                    End If

                                    mDefaultDB = "All Objects"

                                    If xNode.Nodes(2).Text = "All Objects" AndAlso _
                                       Not TVObjects.SelectedNode.Text = "All Objects" Then
                                        TVObjects.SelectedNode = xNode.Nodes(2)
                                    End If
                                Else
                                    If xNode.Nodes(0).Text = "All Objects" Then
                                        TVObjects.SelectedNode = xNode.Nodes(0)
                                    End If

                                    mDefaultDB = "All Objects"

                                    If xNode.Nodes(0).Text = "All Objects" AndAlso _
                                       Not TVObjects.SelectedNode.Text = "All Objects" Then
                                        TVObjects.SelectedNode = xNode.Nodes(0)
                                    End If
                                End If

                                mDefaultDB = "All Objects"

                                ' If no lookup found a node, the server node is selected so the
                                ' Expand call below has a target.
                                If TVObjects.SelectedNode Is Nothing Then
                                    TVObjects.SelectedNode = xNode
                                End If
                            Else
                                TVObjects.SelectedNode = xNode
                            End If
                        End If

                    End If

                    ' Leaves the chosen node expanded and scrolled into view.
                    TVObjects.SelectedNode.Expand()
                    TVObjects.SelectedNode.EnsureVisible()

                    ' Each Clear menu is enabled only while its engine's saved flag is set, as it
                    ' stands after the dialog.
                    If gConnSaved Then
                        MnuClearSybase.Enabled = True
                    Else
                        MnuClearSybase.Enabled = False
                    End If

                    If gOraConnSaved Then
                        MnuClearOracle.Enabled = True
                    Else
                        MnuClearOracle.Enabled = False
                    End If

                    If gSQLConnSaved Then
                        MnuClearSQL.Enabled = True
                    Else
                        MnuClearSQL.Enabled = False
                    End If

                    If gDB2ConnSaved Then
                        MnuClearDB2.Enabled = True
                    Else
                        MnuClearDB2.Enabled = False
                    End If
                End If
            End If

            Cursor = Cursors.Default

        Catch ex As Exception

            Cursor = Cursors.Default

            ' For an out-of-range error the raw message is left out and only the reconnect advice
            ' is shown; any other error appends its message.
            If ex.Message.ToLower.Contains("specified argument was out of the range of valid values") Then
                MessageBox.Show("Error occured while opening Connection. Please disconnect and connect again." _
                                   & vbCrLf & vbCrLf, gAppName, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error occured while opening Connection. Please disconnect and connect again." _
                                & vbCrLf & vbCrLf & ex.Message, gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            ' Runs after success or failure so the root labels match the current child counts.
            ResetConnectionCountInTree()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each root label as engine name, child count and four trailing spaces, e.g. an
    ''' Oracle root with 3 server children becomes "Oracle (3)    ". Contains is used so an already
    ''' counted label is recognised again; errors are swallowed.
    ''' </summary>
    Private Sub ResetConnectionCountInTree()
        Try
            Dim i As Byte = 0
            Dim xServerType As String = ""

            With TVObjects

                For i = 0 To .Nodes.Count - 1
                    If .Nodes(i).Text.Trim.Contains("Sybase") Then
                        xServerType = "Sybase"
                    ElseIf .Nodes(i).Text.Trim.Contains("Oracle") Then
                        xServerType = "Oracle"
                    ElseIf .Nodes(i).Text.Trim.Contains("SQLServer") Then
                        xServerType = "SQLServer"
                    ElseIf .Nodes(i).Text.Trim.Contains("IBM DB2") Then
                        xServerType = "IBM DB2"
                    End If

                    ' GetNodeCount(False) counts direct children only, that is server nodes and
                    ' not their databases.
                    xServerType = xServerType & " (" & .Nodes.Item(i).GetNodeCount(False).ToString _
                                        & ")" & Space(4)
                    .Nodes.Item(i).Text = xServerType
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the server combo from the server nodes under all four roots, using LstColumns as a
    ''' sorting buffer so entries come out sorted across engines.
    ''' </summary>
    Private Sub ReloadServers()

        ' gReloadServers stays True for the whole rebuild and is cleared in Finally even on
        ' failure, so other code can tell when the combo is being refilled.
        gReloadServers = True

        Try
            Dim xServerName As String = ""
            Dim j As Integer = 0

            CmbServerRef.Items.Clear()
            CmbServerRef.Sorted = False
            ' The placeholder is added directly to the combo rather than through the sorted
            ' buffer, so it stays at index 0 and is selected at the end.
            CmbServerRef.Items.Add(New ComboBoxIconItem("[No Datasource Selected]", 0))

            LstColumns.Items.Clear()

            For j = 0 To TVObjects.Nodes(0).GetNodeCount(False) - 1

                With TVObjects.Nodes(0).Nodes(j)

                    ' Image index 1 marks a saved, disconnected node; other nodes get the
                    ' 11-character marker "a~~~~~~~~~a" prefixed so they can be told apart after
                    ' sorting.
                    If .SelectedImageIndex = 1 Then

                        LstColumns.Items.Add(TVObjects.Nodes(0).Nodes(j).Text.ToString)
                    Else
                        LstColumns.Items.Add("a~~~~~~~~~a" & TVObjects.Nodes(0).Nodes(j).Text.ToString)
                    End If

                End With
            Next

            For j = 0 To TVObjects.Nodes(1).GetNodeCount(False) - 1

                With TVObjects.Nodes(1).Nodes(j)

                    If .SelectedImageIndex = 1 Then

                        LstColumns.Items.Add(TVObjects.Nodes(1).Nodes(j).Text.ToString)
                    Else
                        LstColumns.Items.Add("a~~~~~~~~~a" & TVObjects.Nodes(1).Nodes(j).Text.ToString)
                    End If

                End With
            Next

            For j = 0 To TVObjects.Nodes(2).GetNodeCount(False) - 1

                With TVObjects.Nodes(2).Nodes(j)

                    If .SelectedImageIndex = 1 Then

                        LstColumns.Items.Add(TVObjects.Nodes(2).Nodes(j).Text.ToString)
                    Else
                        LstColumns.Items.Add("a~~~~~~~~~a" & TVObjects.Nodes(2).Nodes(j).Text.ToString)
                    End If

                End With
            Next

            For j = 0 To TVObjects.Nodes(3).GetNodeCount(False) - 1

                With TVObjects.Nodes(3).Nodes(j)

                    If .SelectedImageIndex = 1 Then

                        LstColumns.Items.Add(TVObjects.Nodes(3).Nodes(j).Text.ToString)
                    Else
                        LstColumns.Items.Add("a~~~~~~~~~a" & TVObjects.Nodes(3).Nodes(j).Text.ToString)
                    End If

                End With
            Next

            ' Turning Sorted on sorts the items already in the list, with the marker counted as
            ' part of each string.
            LstColumns.Sorted = True

            For j = 0 To LstColumns.Items.Count - 1
                ' Only entries longer than 11 characters can carry the marker; it is stripped with
                ' Mid from position 12 and the entry gets icon 1, while saved entries get icon 0,
                ' e.g. "a~~~~~~~~~aSRV1 (sa)" becomes "SRV1 (sa)" with icon 1.
                If LstColumns.Items(j).ToString.Trim.Length > 11 Then
                    If Mid(LstColumns.Items(j), 1, 11) = "a~~~~~~~~~a" Then
                        xServerName = Mid(CStr(LstColumns.Items(j)), 12)
                        CmbServerRef.Items.Add(New ComboBoxIconItem(xServerName, 1))
                    Else
                        xServerName = CStr(LstColumns.Items(j))
                        CmbServerRef.Items.Add(New ComboBoxIconItem(xServerName, 0))
                    End If
                Else
                    xServerName = CStr(LstColumns.Items(j))
                    CmbServerRef.Items.Add(New ComboBoxIconItem(xServerName, 0))
                End If
            Next

            CmbServerRef.SelectedIndex = 0
        Catch ex As Exception

        Finally
            gReloadServers = False
        End Try

    End Sub

    ''' <summary>
    ''' Disconnects the server named in CmbServerRef after a confirmation; pRemove only changes the
    ''' question text. Returns True only when the server has a saved connection and is kept as a
    ''' "-999" placeholder; busy state, a declined question, a RemoveTransObj failure, a deleted
    ''' node or an error all leave it False.
    ''' </summary>
    Private Function RemoveConnection(Optional ByVal pRemove As Boolean = False) As Boolean
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then
            Exit Function
        End If

        'Removing Connection from Object List
        Try
            Dim xIsConnSaved As Boolean = False
            Dim i As Integer
            Dim xCnt As Integer
            Dim xProcCnt As Integer
            Dim xColConData As Collection
            Dim xColProcConData As Collection
            Dim xNode As TreeNode

            ' Nothing happens when a root node is selected; the question is asked only for deeper
            ' nodes.
            If TVObjects.SelectedNode.Level > 0 AndAlso _
               MessageBox.Show("Are you sure you want to disconnect " & IIf(pRemove, _
                                "and permanently remove this saved connection", "from this connection") & " ?" & vbCrLf & vbCrLf & CmbServerRef.Text & _
                                vbCrLf & vbCrLf, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' The server node is found by the combo text, searching the roots in Sybase,
                ' Oracle, SQL Server, DB2 order and stopping at the first hit.
                TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(0).Nodes, False, False)

                If TVObjects.SelectedNode Is Nothing Then
                    TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(1).Nodes, False, False)
                End If

                If TVObjects.SelectedNode Is Nothing Then
                    TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(2).Nodes, False, False)
                End If

                If TVObjects.SelectedNode Is Nothing Then
                    TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(3).Nodes, False, False)
                End If

                xNode = TVObjects.SelectedNode

                If TVObjects.SelectedNode IsNot Nothing Then

                    With xNode

                        ' If RemoveTransObj reports failure, the disconnect is abandoned before
                        ' any connection is closed.
                        If Not RemoveTransObj(xNode) Then
                            Exit Function
                        End If

                        ' xCnt tracks the 1-based position of the current entry so Remove can drop
                        ' it by index; the node Tag is compared by its first five characters,
                        ' trimmed.
                        For Each xColConData In gMainConCol
                            xCnt = xCnt + 1

                            If xColConData(5).ToString.Equals(Mid(.Tag, 1, 5).Trim) Then
                                mCon = xColConData.Item(4)

                                ' The connection in item 4 is closed and disposed before its entry
                                ' leaves the collection.
                                mCon.Close()
                                mCon.Dispose()
                                gMainConCol.Remove(xCnt)

                                ' The entry of gProcessMainConCol with the same id is closed and
                                ' removed too; only the first match is handled.
                                For Each xColProcConData In gProcessMainConCol
                                    xProcCnt = xProcCnt + 1

                                    If xColProcConData(5).ToString.Equals(Mid(.Tag, 1, 5).Trim) Then
                                        mCon = xColProcConData.Item(4)

                                        mCon.Close()
                                        mCon.Dispose()
                                        gProcessMainConCol.Remove(xProcCnt)
                                        Exit For
                                    End If
                                Next

                                ' Selection moves to the first root so the server node is not
                                ' selected while it is changed or removed.
                                TVObjects.SelectedNode = TVObjects.Nodes(0)

                                ' The saved-parameter lookup both sets gSavedType and tells
                                ' whether this server must stay in the tree as a saved entry.
                                If .Parent.Text.Trim.Contains("Sybase") Then
                                    gSavedType = "Sybase"
                                    If GetSavedSybaseConnParams(.Text) Then
                                        xIsConnSaved = True
                                    End If
                                ElseIf .Parent.Text.Trim.Contains("Oracle") Then
                                    gSavedType = "Oracle"
                                    If GetSavedOracleConnParams(.Text) Then
                                        xIsConnSaved = True
                                    End If
                                ElseIf .Parent.Text.Trim.Contains("SQLServer") Then
                                    gSavedType = "SQLServer"
                                    If GetSavedSQLConnParams(.Text) Then
                                        xIsConnSaved = True
                                    End If
                                ElseIf .Parent.Text.Trim.Contains("IBM DB2") Then
                                    gSavedType = "IBM DB2"
                                    If GetSavedDB2ConnParams(.Text) Then
                                        xIsConnSaved = True
                                    End If
                                End If

                                ' Any failure removing the label from the combo is ignored; if the
                                ' first removal throws, the second is skipped.
                                Try
                                    CmbServerRef.Items.Remove((.Text))
                                    CmbServerRef.Items.RemoveAt(CmbServerRef.FindStringExact((.Text)))
                                Catch ex As Exception

                                End Try

                                'If Saved Connection doesn't Exists , remove this connection else not
                                If Not xIsConnSaved Then
                                    ' Without a saved connection the node is deleted outright.
                                    .Remove()
                                Else
                                    ' Children are removed from the last index down so each
                                    ' removal does not shift the indexes still to visit.
                                    For i = .GetNodeCount(False) - 1 To 0 Step -1
                                        .Nodes(i).Remove()
                                    Next
                                    ' Tag "-999" and image 1 are the markers ShowConnectDialog and
                                    ' ReloadServers use to recognise a saved, disconnected server.
                                    .Tag = "-999"
                                    .ImageIndex = 1
                                    .SelectedImageIndex = 1
                                    ReloadServers()
                                    RemoveConnection = True
                                End If

                                ' After SetStatus, a status text without "Selected" means no
                                ' object is selected, so all object actions are disabled and their
                                ' labels reset.
                                SetStatus()
                                TVObjects.SelectedNode = TVObjects.Nodes(0)
                                TVObjects.SelectedNode.EnsureVisible()

                                If Not StsBarPnl1.Text.Trim.Contains("Selected") Then
                                    ConMnuExportSel.Enabled = False
                                    ConMnuExportSel.Text = "Get"
                                    ConMnuRefresh.Enabled = False
                                    ConMnuRefresh.Text = "Refresh"
                                    ConMnuDBDictionary.Enabled = False
                                    ButDBDictionary.Enabled = False
                                    MnuDBDictionary.Enabled = False
                                    ConMnuExecuteProc.Enabled = False
                                    ConMnuExecuteProc.Text = "Execute..."
                                    ButExecProc.Enabled = ConMnuExecuteProc.Enabled
                                    ButExecProc.ToolTipText = "Execute Procedure"
                                    ConMnuGenAnonBlock.Enabled = False
                                    ConMnuSelectFrom.Enabled = False
                                    ConMnuSelectFrom.Text = "Select * From..."
                                    ButSelectFrom.Enabled = ConMnuSelectFrom.Enabled
                                    ButSelectFrom.ToolTipText = ConMnuSelectFrom.Text
                                    ConMnuSelectCountFrom.Enabled = False
                                    ConMnuSelectCountFrom.Text = "Select COUNT(*) From..."
                                    ConMnuTruncateTable.Enabled = False
                                    ConMnuTruncateTable.Text = "Truncate Table"
                                    ConMnuShowDDL.Enabled = False
                                    ConMnuShowDDL.Text = "View Code"
                                    ButShowDDL.Enabled = ConMnuShowDDL.Enabled
                                    ButShowDDL.ToolTipText = ConMnuShowDDL.Text
                                    ConMnuCompile.Enabled = False
                                    ConMnuCompile.Text = "Compile..."
                                    ButCompile.Enabled = ConMnuCompile.Enabled
                                    ButCompile.ToolTipText = ConMnuCompile.Text
                                    MnuExportSel.Enabled = False
                                    MnuExportSel.ToolTipText = ""
                                    ButExport.Enabled = False
                                    ButExport.ToolTipText = "Get"
                                End If

                                StsBarPnl2.Text = ""

                                Try
                                    ' The first panel takes the form width left after the other
                                    ' panels, less 50; a failure leaves the width unchanged.
                                    StsBarPnl1.Width = Me.Width - _
                                                        StsBarPnl2.Width - StsBarPnl3.Width - _
                                                        StsBarPnl4.Width - StsBarPnl5.Width - _
                                                        StsBarPnl7.Width - StsBarPnl8.Width - 50
                                Catch ex As Exception

                                End Try

                                ' Only the first connection whose id matches is closed.
                                Exit For
                            End If
                        Next

                    End With
                End If

                ' Clear menus are refreshed from the saved flags, which the lookups above may have
                ' changed.
                If gConnSaved Then
                    MnuClearSybase.Enabled = True
                Else
                    MnuClearSybase.Enabled = False
                End If

                If gOraConnSaved Then
                    MnuClearOracle.Enabled = True
                Else
                    MnuClearOracle.Enabled = False
                End If

                If gSQLConnSaved Then
                    MnuClearSQL.Enabled = True
                Else
                    MnuClearSQL.Enabled = False
                End If

                If gDB2ConnSaved Then
                    MnuClearDB2.Enabled = True
                Else
                    MnuClearDB2.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any error is reported, and Finally still relabels the roots with current counts.
            MessageBox.Show("Error occured while disconnecting from server." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ResetConnectionCountInTree()
        End Try

    End Function

End Class

End Namespace
