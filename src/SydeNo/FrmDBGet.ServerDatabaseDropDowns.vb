' Keeps the status bar, a cache of stored-procedure transaction modes, and the server and schema
' drop-downs in step with the object tree. Choosing a server finds its node under the tree's first
' four top-level groups, fills the schema drop-down from that node's children and applies the
' default schema. Choosing a schema then selects the matching child node. The flags
' gReloadServers, gSQLFileLoading and gSQLExecuting make the schema handler return while other
' code is changing the lists. GetTranMode reads owner and mode from a per-connection cache in
' gMainConCol, and queries sp_procxmode and appends the results only when no cached entry matches.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Namespace SydeNo
Partial Public Class FrmDBGet
	Inherits System.Windows.Forms.Form

    Private Sub SetStatus()
        Try
            mCheckCount = 0 'to fix increment incorrect setting total num of object checked/selected
            ' mCheckCount must be zero before this call, because the count is built up while
            ' walking the tree.
            CountCheckedNodes(TVObjects, Nothing)


            StsBarPnl1.Text = "Ready"
            StsBarPnl1.Icon = Nothing
            ' The shared gCheckCount takes the count only while an extraction is running.
            If mExtracting = True Then gCheckCount = mCheckCount
            If mCheckCount = 0 Then pLastSelObjType = ""
            ' The text must be longer than 13 characters, and only what follows them is shown; a
            ' 20-character value shows its last 7 characters.
            If mCheckCount > 0 And mSelectedText.Length > 13 Then StsBarPnl1.Text = "Selected " & mSelectedText.Substring(13) & " - " & mCheckCount.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets mProcName, mTranUserName and mTranMode for one procedure. The cache is nested 1-based
    ''' Collections: the connection's item 9 holds database entries (name, procedure list), and each
    ''' procedure entry holds name, owner and mode.
    ''' </summary>
    Private Sub GetTranMode(ByVal pMainColPos As String, ByVal pDBName As String, ByVal pProcName As String, ByVal pOwnerName As String)
        Try
            Dim mMainCol As Collection
            Dim mDBCol As Collection
            Dim mProcCol As Collection
            Dim mTempCol As New Collection
            Dim mProcModeCol As New Collection
            Dim mOneProcCol As New Collection
            Dim mTran As String, mProc As String, mDB As Collection, mProcM As Collection
            For Each mMainCol In Me.gMainConCol
                If pMainColPos.Trim = mMainCol.Item(5).ToString.Trim Then
                    mDBCol = mMainCol.Item(9)
                    For Each mDB In mDBCol
                        If mDB.Item(1).trim = pDBName.Trim Then
                            mProcCol = mDB.Item(2)
                            For Each mProcM In mProcCol
                                ' A match needs both the procedure name and the owner to agree.
                                If mProcM.Item(1).ToString.Trim = pProcName And mProcM.Item(2).ToString.Trim = pOwnerName.Trim Then
                                    mProcName = pProcName
                                    mTranUserName = mProcM.Item(2).ToString.Trim
                                    mTranMode = mProcM.Item(3).ToString.Trim
                                    ' A cache hit leaves the whole method, so no query runs.
                                    Exit Sub
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            sSql = "sp_procxmode"
            ' Without arguments, sp_procxmode returns one row per procedure: name, owner and
            ' transaction mode.
            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
            Dim mUser As String
            Do While mReader.Read
                mOneProcCol = New Collection
                mProc = mReader.Item(0).ToString.Trim
                mUser = mReader.Item(1).ToString.Trim
                mTran = mReader.Item(2).ToString.Trim
                ' A mode of "Any Mode", in any letter case, is stored without the space as
                ' "AnyMode".
                If mTran.ToUpper = "ANY MODE" Then mTran = mTran.Replace(" ", "")
                mOneProcCol.Add(mProc)
                mOneProcCol.Add(mUser)
                mOneProcCol.Add(mTran)
                ' The loop reads every row rather than stopping at the match, so the whole list is
                ' cached. If no row matches, the three fields keep their previous values.
                If pProcName.Trim = mProc.Trim And pOwnerName.Trim = mUser.Trim Then
                    mProcName = mProc
                    mTranUserName = mUser
                    mTranMode = mTran
                End If
                mProcModeCol.Add(mOneProcCol)
            Loop
            ' The new database entry has the same shape as the ones searched above, so the next
            ' call for this database can be answered from the cache.
            mTempCol.Add(pDBName)
            mTempCol.Add(mProcModeCol)
            For Each mMainCol In Me.gMainConCol
                If pMainColPos.Trim = mMainCol.Item(5).ToString.Trim Then
                    mDBCol = mMainCol.Item(9)
                    mDBCol.Add(mTempCol)
                    ' Only the first connection with the matching key receives the entry.
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub MnuConnectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuConnectAll.Click
        ShowConnectDialog()
    End Sub
    Private Sub ConMnuConnectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuConnectAll.Click
        ' Any other caption on this context item does nothing here.
        If ConMnuConnectAll.Text = "Connect..." Or ConMnuConnectAll.Text = "Connect New..." Then
            ShowConnectDialog()
        End If
    End Sub
    Private Sub CmbServerNew_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub CmbServerNew_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CmbServerNew_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CmbServerNew_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If gReloadServers = True Then Exit Sub
        Try
            ' Index 0 selects the tree's first top-level node instead of a server.
            If CmbServerRef.SelectedIndex = 0 Then

                TVObjects.SelectedNode = TVObjects.Nodes(0)
            Else
                ' Pending window messages are handled before the tree selection changes.
                System.Windows.Forms.Application.DoEvents()
                ' The flag makes the database drop-down handler return while this code changes its
                ' selection. It is cleared on success and on error.
                gSQLFileLoading = True
                ' The four top-level groups are searched in order, and the search stops at the
                ' first group that contains the server name; the tree must have at least four
                ' top-level nodes.
                TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(0).Nodes, False, False)
                If TVObjects.SelectedNode Is Nothing Then TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(1).Nodes, False, False)
                If TVObjects.SelectedNode Is Nothing Then TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(2).Nodes, False, False)
                If TVObjects.SelectedNode Is Nothing Then TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(3).Nodes, False, False)
                If TVObjects.SelectedNode IsNot Nothing Then
                    LoadDatabaseDropDown(TVObjects.SelectedNode.Nodes)
                    SetServerDatabase(TVObjects.SelectedNode)
                    ' The default schema is applied only when there is a connection and a
                    ' non-blank default.
                    If mCon IsNot Nothing AndAlso mDefaultDB.Trim <> "" Then
                        If CmbDatabaseRef.FindStringExact(mDefaultDB) > -1 Then
                            CmbDatabaseRef.SelectedIndex = CmbDatabaseRef.FindStringExact(mDefaultDB)
                        ElseIf mServType = "Oracle" Or mServType = "IBM DB2" Then
                            mDefaultDB = "All Objects"
                            ' Setting -1 first makes the change to 0 a real index change even if 0
                            ' was already selected, so the schema handler sees "[No Schema
                            ' Selected]" with mDefaultDB set to "All Objects".
                            CmbDatabaseRef.SelectedIndex = -1
                            CmbDatabaseRef.SelectedIndex = 0
                        End If
                    End If
                End If
                gSQLFileLoading = False
            End If
        Catch ex As Exception
            ' Clearing the flag on error keeps the schema handler from staying disabled.
            gSQLFileLoading = False
            MessageBox.Show("Error occured while changing Data Source." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CmbDatabaseNew_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If gReloadServers = True Or gSQLFileLoading = True Or gSQLExecuting = True Then Exit Sub
        Dim mTreeNode As TreeNode
        Try
            System.Windows.Forms.Application.DoEvents()
            ' -1 means the list has no selection, so nothing is selected in the tree.
            If CmbDatabaseRef.SelectedIndex > -1 Then
                mTreeNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(0).Nodes, False, False)
                If mTreeNode Is Nothing Then mTreeNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(1).Nodes, False, False)
                If mTreeNode Is Nothing Then mTreeNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(2).Nodes, False, False)
                If mTreeNode Is Nothing Then mTreeNode = GetTreeNode(TVObjects, CmbServerRef.Text, TVObjects.Nodes(3).Nodes, False, False)
                If mTreeNode IsNot Nothing Then
                    ' "[No Schema Selected]" together with the "All Objects" default maps to the
                    ' server's "All Objects" node, which LoadDatabaseDropDown removes from the
                    ' list.
                    If (mServType = "Oracle" Or mServType = "IBM DB2") And CmbDatabaseRef.Text = "[No Schema Selected]" And mDefaultDB = "All Objects" Then
                        TVObjects.SelectedNode = GetTreeNode(TVObjects, mDefaultDB, mTreeNode.Nodes, False, False)
                        ' When no child matches, the server node itself is selected.
                        If TVObjects.SelectedNode Is Nothing Then TVObjects.SelectedNode = mTreeNode
                    Else
                        TVObjects.SelectedNode = GetTreeNode(TVObjects, CmbDatabaseRef.Text, mTreeNode.Nodes, False, False)
                        If TVObjects.SelectedNode Is Nothing Then TVObjects.SelectedNode = mTreeNode
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured when selecting Schema." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the schema list with a placeholder followed by the children of the given server
    ''' node; a Nothing collection leaves the list unchanged.
    ''' </summary>
    Private Sub LoadDatabaseDropDown(ByRef TVNodes As TreeNodeCollection)
        Dim mCtr As Integer
        Try
            If TVNodes IsNot Nothing Then
                Me.CmbDatabaseRef.Items.Clear()
                ' The placeholder always sits at index 0, and both handlers treat it as having no
                ' schema.
                Me.CmbDatabaseRef.Items.Add(New ComboBoxIconItem("[No Schema Selected]", 2))
                ' The loop starts at 1, so the first child node is never listed; children [A, B,
                ' C] give [No Schema Selected, B, C].
                For mCtr = 1 To TVNodes.Count - 1
                    Me.CmbDatabaseRef.Items.Add(New ComboBoxIconItem(TVNodes.Item(mCtr).Text, 2))
                Next
                If Me.CmbDatabaseRef.Items.Count > 1 AndAlso Mid(Me.CmbDatabaseRef.Items.Item(1).ToString, 1, 5) = "Users" Then
                    Me.CmbDatabaseRef.Items.RemoveAt(1)
                End If
                ' This test runs after any "Users" item has been removed, so it checks whatever
                ' moved into position 1; children [X, Users, All Objects, DB1] leave [No Schema
                ' Selected, DB1].
                If Me.CmbDatabaseRef.Items.Count > 1 AndAlso Mid(Me.CmbDatabaseRef.Items.Item(1).ToString, 1, 11) = "All Objects" Then
                    Me.CmbDatabaseRef.Items.RemoveAt(1)
                End If
                ' The schema handler returns while index 0 is selected here.
                gSQLFileLoading = True
                Me.CmbDatabaseRef.SelectedIndex = 0
                ' This also clears a flag that the caller had set, so later selection changes in
                ' the server handler reach the schema handler.
                gSQLFileLoading = False
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while loading Schema names." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
End Namespace
