' A modal search dialog that collects a search string, the databases and the object kinds to
' search, then hands them to FrmDBGet through its shared fields and runs FrmDBGet.SearchInDB.
' LoadSchemaObjects fills two trees when the form loads. Clicks on a node's image area flip the
' node between a selected and an unselected image index, and CallDBSearch later reads those
' indices to decide what is selected. The pSearch flag ties the search run to CheckCancel, the
' Escape key and FormClosing, so that a running search is cancelled through FrmDBGet.gCancelSearch
' rather than by closing the form.
Namespace SydeNo
Public Class FrmDBSearch
    Private mExitCheck As Boolean = False
    ''' <summary>
    ''' Set to True only when a left click lands inside a node's toggle area; every click in either
    ''' tree resets it first.
    ''' </summary>
    Private mToggleClick As Boolean = False

    ''' <summary>
    ''' Schema-tree image scheme: indices 0 and 1 are the selected images and 2 and 3 the unselected
    ''' ones, so adding or subtracting gImageCount (2) flips a node between them.
    ''' </summary>
    Private gNoImageIndexStart As Byte = 2
    Private gImageCount As Byte = gNoImageIndexStart
    ''' <summary>
    ''' Object-tree image scheme: unselected object kinds use indices 25 and up;
    ''' ToggleSelectionObjectsNew maps them to 21 lower (25 becomes 4), and anything below 25 counts
    ''' as selected.
    ''' </summary>
    Private gObjectCount As Byte = 25
    ''' <summary>
    ''' True while CallDBSearch is waiting on FrmDBGet.SearchInDB; CheckCancel and FormClosing use
    ''' it to tell a running search from an idle dialog.
    ''' </summary>
    Private pSearch As Boolean = False

#Region " Form Load Events "
    ''' <summary>
    ''' Logging is switched off on each load, both in FrmDBGet's shared flag and on the checkbox, so
    ''' each dialog session starts unlogged.
    ''' </summary>
    Private Sub FrmDBSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call LoadSchemaObjects()

        FrmDBGet.gLogDBSearchResults = False
        ChkLogSearchResults.Checked = False
    End Sub

    Private Sub FrmDBSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The flag is read before CheckCancel, because a confirmed cancel clears pSearch, and the
        ' close must still be refused in that case.
        Dim vWasSearching As Boolean = pSearch
        Call CheckCancel()
        ' A running search still uses the form, so it stays open until the search returns.
        If vWasSearching = True Then
            e.Cancel = True
        End If
    End Sub

    Private Sub FrmDBSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Key codes 27 and 13 are Escape and Enter; Enter starts a search only while ButSearch is
        ' enabled, which blocks a second search while one is running.
        If e.KeyCode = 27 Then
            Call CheckCancel()
        End If

        If e.KeyCode = 13 And ButSearch.Enabled Then
            Call StartSearch()
        End If

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Call CheckCancel()
    End Sub

    ''' <summary>
    ''' While searching, this asks for confirmation and signals FrmDBGet to stop; otherwise it hides
    ''' the dialog.
    ''' </summary>
    Private Sub CheckCancel()
        If pSearch = True Then
            ' The default button is No, so pressing Enter on the prompt keeps the search running.
            If MessageBox.Show("Are you sure you want to cancel the search ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                FrmDBGet.gCancelSearch = True
                pSearch = False
            End If
        Else
            'Cancel the Search Dialog Box
            Me.Hide()
            ' under Mono Hide does not end ShowDialog; a DialogResult does
            If Me.Modal Then Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

#End Region

    Private Sub LoadSchemaObjects()
        Dim vStrt As Integer = 0
        Dim vNewNode As TreeNode,
            vChildNode As TreeNode,
            vImageIndexNo As Byte
        Try
            Me.Cursor = Cursors.AppStarting

            vStrt = 0
            TVSchema.Nodes.Clear()
            TVObjects.Nodes.Clear()

            ' Both trees are already cleared, so with no data source the dialog shows empty trees;
            ' Exit Try still runs the Finally block and restores the cursor.
            If FrmDBGet.CmbServerRef.Text = "[No Datasource Selected]" Then
                Exit Try
            End If

            vNewNode = TVSchema.Nodes.Add(FrmDBGet.CmbServerRef.Text & "       ")
            vNewNode.ImageIndex = 2
            vNewNode.SelectedImageIndex = 2
            vNewNode.ForeColor = Color.Blue
            vNewNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
            vNewNode.Text = vNewNode.Text.Trim
            For vStrt = 0 To FrmDBGet.CmbDatabaseRef.Items.Count - 1
                ' Each database name from FrmDBGet's combo becomes an unselected child (image 3)
                ' of the server node (image 2), skipping the placeholder entry.
                If Not FrmDBGet.CmbDatabaseRef.Items(vStrt).ToString = "[No Schema Selected]" Then
                    'Adds database names to TVSchema
                    vChildNode = vNewNode.Nodes.Add(FrmDBGet.CmbDatabaseRef.Items(vStrt).ToString)
                    vChildNode.ImageIndex = 3
                    vChildNode.SelectedImageIndex = 3
                    vChildNode.ForeColor = Color.Brown
                End If
            Next
            vNewNode.Expand()

            '------------------------------------------------------------------------------------------------------------
            vImageIndexNo = gObjectCount
            vNewNode = TVObjects.Nodes.Add("Objects       ")
            vNewNode.ImageIndex = vImageIndexNo
            vNewNode.SelectedImageIndex = vImageIndexNo
            vNewNode.ForeColor = Color.Blue
            vNewNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
            vNewNode.Text = vNewNode.Text.Trim
            'Adds Table Object Nodes
            vChildNode = vNewNode.Nodes.Add("Tables")
            vChildNode.ImageIndex = vImageIndexNo
            vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            ' These steps move past indices with no node here, so Check Constraints lands on 29.
            vImageIndexNo += 1
            vImageIndexNo += 1
            vImageIndexNo += 1
            'Adds CheckCons Constraint Object Nodes
            vImageIndexNo += 1
            vChildNode = vNewNode.Nodes.Add("Check Constraints")
            vChildNode.ImageIndex = vImageIndexNo
            vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            'Adds Default Object Nodes
            If FrmDBGet.mLastSelServerType.Trim.Equals("Oracle") = False And _
                FrmDBGet.mLastSelServerType.Trim.Equals("IBM DB2") = False Then
                vImageIndexNo += 1
                vChildNode = vNewNode.Nodes.Add("Defaults")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
                'Adds Rules Object Nodes
                vImageIndexNo += 1
                vChildNode = vNewNode.Nodes.Add("Rules")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            Else
                ' With Oracle or IBM DB2, Defaults and Rules are left out, but the counter still
                ' advances by two, so Triggers stays at 33.
                vImageIndexNo += 2
            End If
            vImageIndexNo += 1
            'Adds Triggers Object Nodes
            vImageIndexNo += 1
            vChildNode = vNewNode.Nodes.Add("Triggers")
            vChildNode.ImageIndex = vImageIndexNo
            vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            'Adds Views Object Nodes
            vImageIndexNo += 1
            vChildNode = vNewNode.Nodes.Add("Views")
            vChildNode.ImageIndex = vImageIndexNo
            vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            'Adds Procedures Object Nodes
            vImageIndexNo += 1
            vChildNode = vNewNode.Nodes.Add("Procedures")
            vChildNode.ImageIndex = vImageIndexNo
            vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            'Adds Functions, Packages, Package Bodies Object Nodes
            If FrmDBGet.mLastSelServerType.Trim.Equals("SQLServer") Or _
                FrmDBGet.mLastSelServerType.Trim.Equals("IBM DB2") Then
                ' Adding 3 from Procedures at 35 gives 38, the same index the Oracle branch
                ' reaches one step at a time; any other server type gets no Functions node.
                vImageIndexNo += 3
                vChildNode = vNewNode.Nodes.Add("Functions")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            ElseIf FrmDBGet.mLastSelServerType.Trim.Equals("Oracle") Then
                vImageIndexNo += 1
                vImageIndexNo += 1
                'Adds Functions, Packages, Package Bodies Object Nodes
                vImageIndexNo += 1
                vChildNode = vNewNode.Nodes.Add("Functions")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
                vImageIndexNo += 1
                vChildNode = vNewNode.Nodes.Add("Packages")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
                vImageIndexNo += 1
                vChildNode = vNewNode.Nodes.Add("Package Bodies")
                vChildNode.ImageIndex = vImageIndexNo
                vChildNode.SelectedImageIndex = vChildNode.ImageIndex
            End If
            vNewNode.Expand()

        Catch ex As Exception

        Finally

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Expanding a node also selects it.
    ''' </summary>
    Private Sub TVSchema_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVSchema.AfterExpand
        TVSchema.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Right-clicking only selects the node; a left click toggles the node only when it lands in
    ''' the strip left of the label where the node's image is drawn.
    ''' </summary>
    Private Sub TVSchema_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVSchema.NodeMouseClick
        Dim vToggleX As Object
        Dim vToggleY As Object
        Dim vToggleY1 As Object

        mToggleClick = False
        If e.Button = MouseButtons.Right Then
            TVSchema.SelectedNode = e.Node
        End If

        If e.Button = MouseButtons.Left Then
            vToggleX = e.Node.Bounds.X
            vToggleY = e.Node.Bounds.Y
            vToggleY1 = e.Node.Bounds.Y + e.Node.Bounds.Height

            ' Example: with Bounds at X=60, Y=100 and Height=16, a click toggles only for X from
            ' 28 to 40 and Y from 102 to 112.
            If e.X > vToggleX - 33 And e.X < vToggleX - 19 Then
                If e.Y > vToggleY + 1 And e.Y < vToggleY1 - 3 Then
                    mToggleClick = True
                    Call ToggleSelection(e.Node)
                End If
            End If
        End If
    End Sub

    Private Sub TVObjects_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjects.AfterExpand
        TVObjects.SelectedNode = e.Node
    End Sub

    Private Sub TVObjects_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVObjects.NodeMouseClick
        Dim vToggleX As Object
        Dim vToggleY As Object
        Dim vToggleY1 As Object

        mToggleClick = False
        If e.Button = MouseButtons.Right Then
            TVObjects.SelectedNode = e.Node
        End If

        If e.Button = MouseButtons.Left Then
            vToggleX = e.Node.Bounds.X
            vToggleY = e.Node.Bounds.Y
            vToggleY1 = e.Node.Bounds.Y + e.Node.Bounds.Height

            If e.X > vToggleX - 33 And e.X < vToggleX - 19 Then
                If e.Y > vToggleY + 1 And e.Y < vToggleY1 - 3 Then
                    mToggleClick = True
                    Call ToggleSelectionObjectsNew(e.Node)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting a node (index 2 or 3 becomes 0 or 1) also selects its children (image 1).
    ''' Deselecting a node also deselects its children (image 3), and a deselected database also
    ''' deselects the server node (image 2).
    ''' </summary>
    Private Sub ToggleSelection(ByRef pNodeX As TreeNode)
        Dim vNode As TreeNode, vImageIndex As Integer

        Try
            Me.Cursor = Cursors.AppStarting

            If pNodeX.SelectedImageIndex < gNoImageIndexStart Then
                vImageIndex = pNodeX.ImageIndex + gImageCount
                pNodeX.ImageIndex = vImageIndex
                pNodeX.SelectedImageIndex = vImageIndex
                If pNodeX.GetNodeCount(False) > 0 Then
                    For Each vNode In pNodeX.Nodes
                        vNode.ImageIndex = 3
                        vNode.SelectedImageIndex = 3
                    Next

                Else
                    ' Only a leaf below the root affects its parent, and only when it is
                    ' deselected; selecting one database leaves the server node as it was.
                    If pNodeX.Level > 0 Then
                        With pNodeX.Parent
                            .ImageIndex = 2
                            .SelectedImageIndex = 2

                        End With
                    End If
                End If
            Else
                vImageIndex = pNodeX.ImageIndex - gImageCount
                pNodeX.ImageIndex = vImageIndex
                pNodeX.SelectedImageIndex = vImageIndex
                If pNodeX.GetNodeCount(False) > 0 Then
                    For Each vNode In pNodeX.Nodes
                        vNode.ImageIndex = 1
                        vNode.SelectedImageIndex = 1
                    Next

                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Flips a node by a whole gObjectCount (25 to 50 and back) and leaves its children and parent
    ''' as they are.
    ''' </summary>
    Private Sub ToggleSelectionObjects(ByRef pNodeX As TreeNode)
        Dim vImgNdx As Integer

        Try
            Me.Cursor = Cursors.AppStarting
            If pNodeX.SelectedImageIndex < gObjectCount Then
                vImgNdx = pNodeX.ImageIndex + gObjectCount
                pNodeX.ImageIndex = vImgNdx
                pNodeX.SelectedImageIndex = vImgNdx
            Else
                vImgNdx = pNodeX.ImageIndex - gObjectCount
                pNodeX.ImageIndex = vImgNdx
                pNodeX.SelectedImageIndex = vImgNdx
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Below 25 counts as selected; a selected node moves up by 21 to its unselected image, and an
    ''' unselected one moves down by 21.
    ''' </summary>
    Private Sub ToggleSelectionObjectsNew(ByRef pNodeX As TreeNode)
        Dim vImgNdx As Integer
        Dim vNode As TreeNode

        Try
            Me.Cursor = Cursors.AppStarting
            If pNodeX.SelectedImageIndex < gObjectCount Then
                ' Deselect path, for example Triggers 12 becomes 33; every child is shifted up by
                ' 21 as well.
                vImgNdx = pNodeX.ImageIndex + gObjectCount - 4
                pNodeX.ImageIndex = vImgNdx
                pNodeX.SelectedImageIndex = vImgNdx
                If pNodeX.GetNodeCount(False) > 0 Then
                    For Each vNode In pNodeX.Nodes
                        vNode.ImageIndex = vNode.ImageIndex + gObjectCount - 4
                        vNode.SelectedImageIndex = vNode.ImageIndex
                    Next
                Else
                    ' A deselected leaf also deselects its parent, but only if the parent was
                    ' still selected, so the parent cannot be shifted twice.
                    If pNodeX.Level > 0 Then
                        With pNodeX.Parent
                            If .ImageIndex < gObjectCount Then
                                .ImageIndex = pNodeX.Parent.ImageIndex + gObjectCount - 4
                                .SelectedImageIndex = .ImageIndex
                            End If
                        End With
                    End If
                End If
            Else
                ' Select path, for example Triggers 33 becomes 12; only children still at 25 or
                ' above are shifted, so children that were already selected keep their index.
                vImgNdx = pNodeX.ImageIndex - gObjectCount + 4
                pNodeX.ImageIndex = vImgNdx
                pNodeX.SelectedImageIndex = vImgNdx
                If pNodeX.GetNodeCount(False) > 0 Then
                    For Each vNode In pNodeX.Nodes
                        If vNode.ImageIndex >= gObjectCount Then
                            vNode.ImageIndex = vNode.ImageIndex - gObjectCount + 4
                            vNode.SelectedImageIndex = vNode.ImageIndex
                        End If
                    Next
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Walks the whole tree recursively and deselects every selected node at level 1 or deeper by
    ''' adding gImageCount; SkipNode and its whole subtree are left untouched, and the root level is
    ''' never changed.
    ''' </summary>
    Private Sub ForceUncheckNodes(ByRef TView As TreeView, ByRef SkipNode As TreeNode, Optional ByVal TVNodes As TreeNodeCollection = Nothing)
        Dim TVNodeX As TreeNode
        Dim vImgNdx As Integer
        Dim vStrt As Integer

        Try
            ' The first call passes no collection, so the walk starts at the tree's top-level
            ' nodes.
            If TVNodes Is Nothing Then TVNodes = TView.Nodes
            With TVNodes
                For vStrt = 0 To .Count - 1
                    If Not .Item(vStrt) Is SkipNode And .Item(vStrt).Level >= 1 And .Item(vStrt).SelectedImageIndex < gNoImageIndexStart Then
                        vImgNdx = .Item(vStrt).ImageIndex + gImageCount
                        .Item(vStrt).ImageIndex = vImgNdx
                        .Item(vStrt).SelectedImageIndex = vImgNdx
                    End If
                    If Not .Item(vStrt) Is SkipNode Then
                        Call ForceUncheckNodes(TView, SkipNode, .Item(vStrt).Nodes)
                    End If
                Next
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

#Region " Search Code "

    Private Sub ButSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearch.Click
        Call StartSearch()
    End Sub

    Private Sub StartSearch()
        ' A blank or whitespace-only string stops the search; otherwise the text is added to the
        ' combo's history list only if no exact item exists yet.
        If CmbFindWhat.Text.Trim = "" Then
            MessageBox.Show("Enter the string to be searched.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CmbFindWhat.Focus()
            Exit Sub
        Else
            If CmbFindWhat.FindStringExact(CmbFindWhat.Text) = -1 Then
                CmbFindWhat.Items.Add(CmbFindWhat.Text)
            End If
        End If
        Call CallDBSearch()
    End Sub

    ''' <summary>
    ''' Builds pipe-prefixed lists of the selected databases and object kinds, hands them and the
    ''' search options to FrmDBGet, then runs the search while keeping the dialog open.
    ''' </summary>
    Private Sub CallDBSearch()
        Dim vNode As TreeNode
        Dim vStrt As Integer = 0
        Dim vType As Boolean
        Dim vSchemaNames As String = ""
        Dim vObjectNames As String = ""

        If TVSchema.Nodes.Count > 0 Then
            ' Only the server node's direct children are read, by their own image index; the
            ' server node's state is ignored. Two selected databases A and B give "|A|B".
            For vStrt = 0 To TVSchema.Nodes(0).Nodes.Count - 1
                If TVSchema.Nodes(0).Nodes(vStrt).ImageIndex < 2 Then
                    vSchemaNames += "|" + TVSchema.Nodes(0).Nodes(vStrt).Text
                End If
            Next
        End If
        ' This check also protects the TVObjects.Nodes(0) access below, since LoadSchemaObjects
        ' leaves both trees empty together.
        If vSchemaNames.Trim = "" Then
            MessageBox.Show("Select the Schemas to be searched.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TVSchema.Focus()
            Exit Sub
        End If
        For vStrt = 0 To TVObjects.Nodes(0).Nodes.Count - 1
            ' Object kinds count as selected when their index is below 25, for example Views at 13
            ' adds "|Views".
            If TVObjects.Nodes(0).Nodes(vStrt).ImageIndex < gObjectCount Then
                vObjectNames += "|" + TVObjects.Nodes(0).Nodes(vStrt).Text
            End If
        Next
        If vObjectNames.Trim = "" Then
            MessageBox.Show("Select the Objects to be searched.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TVObjects.Focus()
            Exit Sub
        End If
        ' These shared fields on FrmDBGet are the only input handed to SearchInDB in this method,
        ' so they must be set before the call.
        FrmDBGet.gDBSearchDB = vSchemaNames
        FrmDBGet.gDBSearchObj = vObjectNames
        FrmDBGet.gDBSearchString = CmbFindWhat.Text
        FrmDBGet.gDBSearchMatchCase = ChkMatchCase.Checked

        vType = False
        pSearch = True
        FrmDBGet.gCancelSearch = False
        ButSearch.Enabled = False

        Me.Cursor = Cursors.AppStarting
        ' DoEvents lets the disabled button and the busy cursor show before the search call
        ' blocks.
        Application.DoEvents()
        If FrmDBGet.SearchInDB() = False Then
            ' A false result after a user cancel shows no not-found message.
            If FrmDBGet.gCancelSearch = False Then
                MessageBox.Show("Seach string '" & CmbFindWhat.Text & "' not found.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            Me.Hide()
        End If
        ButSearch.Enabled = True
        pSearch = False
        ' under Mono Hide does not end ShowDialog; a DialogResult does
        If Not Me.Visible AndAlso Me.Modal Then Me.DialogResult = DialogResult.OK
        Me.Cursor = Cursors.Default
        LblStatus.Text = ""
        ' The cancel flag is cleared again so a cancel from this run cannot stop the next one.
        FrmDBGet.gCancelSearch = False
    End Sub

    Private Sub FrmDBSearch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The status label is laid over the status bar's area, and the bar itself is hidden.
        LblStatus.Top = StsBar.Top
        LblStatus.Width = StsBar.Width
        LblStatus.Height = StsBar.Height
        LblStatus.Left = StsBar.Left
        LblStatus.Text = ""
        StsBar.Visible = False
    End Sub

    Private Sub ChkLogSearchResults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLogSearchResults.CheckedChanged
        ' The shared flag mirrors the checkbox, so FrmDBGet's logging setting follows the last
        ' toggle.
        If ChkLogSearchResults.Checked = False Then
            FrmDBGet.gLogDBSearchResults = False
        Else
            FrmDBGet.gLogDBSearchResults = True
        End If
    End Sub
#End Region

End Class

End Namespace
