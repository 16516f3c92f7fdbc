' Builds and maintains the tree of database objects on this form. LoadTreeDatabases fills a server
' node at level 1 with one node per schema. Each schema gets a set of object-type folders, and
' each folder gets a "dbgetempty" placeholder child so it keeps its expand glyph before anything
' real is loaded. The same method refills CmbDatabaseRef with the schema names. ToggleSelection
' marks a folder or object by shifting its image index by gImageCount, records the last selected
' server, schema and object type, and builds the mSelectedText shown through SetStatus.
' DisposeCollection closes and removes the connections held in gMainConCol. The methods share the
' form fields mServType, sSql, mCon, mCommand, mTransaction and mReader.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expands one server node, whose root ancestor is the server type. Schemas become level 2 and
    ''' their folders level 3. The method runs only once per node: a node that already has children
    ''' is left alone, so a reload needs the children cleared first.
    ''' </summary>
    Private Sub LoadTreeDatabases(ByRef pNodeX As System.Windows.Forms.TreeNode)
        ' The current status text is saved so the Finally block can put it back after the
        ' temporary "Please wait" messages.
        Dim mTmp As String = StsBarPnl1.Text, pNode As System.Windows.Forms.TreeNode, pNodeBase As System.Windows.Forms.TreeNode
        Try
            ' Only server nodes (level 1) are loaded here. Any other level returns at once,
            ' although the Finally block still runs.
            If pNodeX.Level <> 1 Then Exit Sub
            ' Returning here stops a second expansion from adding a duplicate set of schema nodes.
            If pNodeX.GetNodeCount(False) > 0 Then Exit Sub
            'Get Databases
            Me.Cursor = Cursors.AppStarting
            ' GetConnection is called before any query, because every query below runs through
            ' Me.mCon, Me.mCommand and Me.mTransaction.
            GetConnection(pNodeX, "")
            StsBarPnl1.Icon = Me.StsBarIcon.Icon : StsBarPnl1.Text = "Initializing... Please wait." : StsBarPnl1.Icon = Me.StsBarIcon.Icon
            ' Failures in the initialization statements are swallowed, so loading schemas still
            ' goes ahead. Oracle and IBM DB2 run no initialization statements at all.
            Try
                'Initialize
                If mServType.Equals("Sybase") Then
                    ' Each initialization statement is fetched by its key from GetDBSQLQuery and
                    ' run through the shared mReader; its result rows are never read.
                    sSql = GetDBSQLQuery("Sybase", Me.mConnectionServerType, "", "SERVER_INIT_1", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                ElseIf mServType.Equals("Oracle") Then
                ElseIf mServType.Equals("SQLServer") Then
                    ' SQL Server runs nine initialization statements, SERVER_INIT_1 to
                    ' SERVER_INIT_9, strictly in that order and each on the same reader field.
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_1", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_2", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_3", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_4", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_5", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_6", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_7", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_8", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                    sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "SERVER_INIT_9", "", "", "", "", "", "", 0, 0, "", "", "")
                    DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
                ElseIf mServType.Equals("IBM DB2") Then
                End If
            Catch ex As Exception
            End Try
            'Main Database Schemas
            If mServType.Equals("Sybase") Then
                ' The TREE_DB query returns the schema list. The loop below reads it through the
                ' column "name".
                sSql = GetDBSQLQuery("Sybase", Me.mConnectionServerType, "", "TREE_DB", "", "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("Oracle") Then
                ' For Oracle, the extra arguments gOraObjAccess and gOraUnwantedUsers are passed
                ' in the object-access and excluded-users positions.
                sSql = GetDBSQLQuery("Oracle", Me.mConnectionServerType, "", "TREE_DB", "", "", "", "", "", gOraObjAccess, 0, 0, "", gOraUnwantedUsers, "")
            ElseIf mServType.Equals("SQLServer") Then
                sSql = GetDBSQLQuery("SQLServer", Me.mConnectionServerType, "", "TREE_DB", "", "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("IBM DB2") Then
                ' For IBM DB2, gOraObjAccess is passed as the access argument and
                ' gDB2UnwantedUsers as the excluded-users argument.
                sSql = GetDBSQLQuery("IBM DB2", Me.mConnectionServerType, "", "TREE_DB", "", "", "", "", "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
            End If
            StsBarPnl1.Icon = Me.StsBarIcon.Icon : StsBarPnl1.Text = "Loading Schemas... Please wait." : StsBarPnl1.Icon = Me.StsBarIcon.Icon
            ' The combo is reset so that its first item is always "[No Schema Selected]".
            ' ToggleSelection compares CmbDatabaseRef.Text with this exact string before enabling
            ' the data dictionary commands.
            Me.CmbDatabaseRef.Items.Clear()
            Me.CmbDatabaseRef.Items.Add(New ComboBoxIconItem("[No Schema Selected]", 2))
            ' The reader opened here is consumed by the Do While loop further down. The
            ' server-level folders are added before the schema nodes, so they sit first among the
            ' children.
            DB_ExecuteReader(Me.mCon, Me.mCommand, Me.mTransaction, sSql, Me.mReader)
            ' Oracle gets a server-level Roles folder. Every server type except IBM DB2 gets a
            ' server-level Users folder.
            If mServType.Equals("Oracle") Then
                'Roles
                pNodeBase = pNodeX.Nodes.Add("Roles") : pNodeBase.ImageIndex = 45 : pNodeBase.SelectedImageIndex = 45 : pNodeBase.Tag = pNodeX.Tag.ToString
                ' The placeholder child copies its parent's image, so it looks like its folder
                ' until it is replaced.
                pNode = pNodeBase.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
            End If
            If Not mServType.Equals("IBM DB2") Then
                'Users
                pNodeBase = pNodeX.Nodes.Add("Users") : pNodeBase.ImageIndex = 46 : pNodeBase.SelectedImageIndex = 46 : pNodeBase.Tag = pNodeX.Tag.ToString
                pNode = pNodeBase.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Each row of the schema query becomes one schema node, carrying a fixed list of
            ' folders that depends on mServType.
            Do While mReader.Read
                ' The markers 000_ORA_ALL_OBJECTS_DBGET (Oracle) and 000_DB2_ALL_OBJECTS_DBGET
                ' (IBM DB2) are shown as "All Objects". Because everything after Else on this
                ' single line belongs to the Else branch, these marker rows are never added to the
                ' combo; only real schema names are.
                If (mReader("name") = "000_ORA_ALL_OBJECTS_DBGET" And mServType = "Oracle") _
                Or (mReader("name") = "000_DB2_ALL_OBJECTS_DBGET" And mServType = "IBM DB2") Then pNodeBase = pNodeX.Nodes.Add("All Objects") Else pNodeBase = pNodeX.Nodes.Add(mReader("name")) : Me.CmbDatabaseRef.Items.Add(New ComboBoxIconItem(mReader("name"), 2))
                ' Every schema and folder node receives the server node's Tag as a string, so any
                ' folder can find its server connection key without walking up the tree.
                pNodeBase.ImageIndex = 3 : pNodeBase.SelectedImageIndex = 3 : pNodeBase.Tag = pNodeX.Tag.ToString
                'Add Tables Node
                pNode = pNodeBase.Nodes.Add("Tables") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 25 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Primary Keys Node
                pNode = pNodeBase.Nodes.Add("Primary Keys") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 26 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Foreign Keys Node
                pNode = pNodeBase.Nodes.Add("Foreign Keys") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 27 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Unique Keys Node
                pNode = pNodeBase.Nodes.Add("Unique Keys") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 28 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Check Constraints
                pNode = pNodeBase.Nodes.Add("Check Constraints") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 29 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                ' Defaults and Rules are added for every server type other than Oracle and IBM
                ' DB2.
                If Not mServType = "Oracle" And Not mServType = "IBM DB2" Then
                    'Add Defaults
                    pNode = pNodeBase.Nodes.Add("Defaults") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 30 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    'Add Rules Node
                    pNode = pNodeBase.Nodes.Add("Rules") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 31 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                End If
                'Add Indexes Node
                pNode = pNodeBase.Nodes.Add("Indexes") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 32 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Triggers Node
                pNode = pNodeBase.Nodes.Add("Triggers") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 34 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Views Node
                pNode = pNodeBase.Nodes.Add("Views") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 33 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                'Add Procedures Node
                pNode = pNodeBase.Nodes.Add("Procedures") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 35 : pNode.SelectedImageIndex = pNode.ImageIndex
                pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                ' SQL Server adds Functions only. Oracle and IBM DB2 add Sequences, then Synonyms
                ' (Oracle) or Aliases (IBM DB2), then Functions. Oracle additionally adds Packages
                ' and Package Bodies.
                If mServType.Equals("SQLServer") Then
                    'Add Functions Node
                    pNode = pNodeBase.Nodes.Add("Functions") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 38 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                ElseIf mServType.Equals("Oracle") Or mServType.Equals("IBM DB2") Then
                    'Add Sequences Node
                    pNode = pNodeBase.Nodes.Add("Sequences") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 36 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    'Add Synonyms Node
                    If mServType.Equals("Oracle") Then
                        pNode = pNodeBase.Nodes.Add("Synonyms")
                    Else
                        pNode = pNodeBase.Nodes.Add("Aliases")
                    End If
                    pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 37 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    'Add Functions Node
                    pNode = pNodeBase.Nodes.Add("Functions") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 38 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    If mServType.Equals("Oracle") Then
                        'Add Packages Node
                        pNode = pNodeBase.Nodes.Add("Packages") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 39 : pNode.SelectedImageIndex = pNode.ImageIndex
                        pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                        'Add Package Bodies Node
                        pNode = pNodeBase.Nodes.Add("Package Bodies") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 40 : pNode.SelectedImageIndex = pNode.ImageIndex
                        pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    End If
                End If
                ' Schema-level Groups/Roles and Users folders are added for every server type
                ' other than Oracle and IBM DB2. Sybase names the first folder Groups and the
                ' other types name it Roles.
                If Not mServType.Equals("Oracle") And Not mServType.Equals("IBM DB2") Then
                    'Add Groups/Roles
                    If mServType.Equals("Sybase") Or mServType.Equals("IBM DB2") Then
                        pNode = pNodeBase.Nodes.Add("Groups")
                    Else
                        pNode = pNodeBase.Nodes.Add("Roles")
                    End If
                    pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 45 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                    'Add Users Folder
                    pNode = pNodeBase.Nodes.Add("Users") : pNode.Tag = pNodeX.Tag.ToString : pNode.ImageIndex = 46 : pNode.SelectedImageIndex = pNode.ImageIndex
                    pNode = pNode.Nodes.Add("dbgetempty") : pNode.ImageIndex = pNode.Parent.ImageIndex : pNode.SelectedImageIndex = pNode.ImageIndex
                End If
            Loop
        Catch ex As Exception
            ' When an error occurs, the nodes already added stay in the tree. Because the node
            ' then has children, the check at the top blocks any retry until they are cleared.
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error occured while loading Schema objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally block runs on every exit, including the early Exit Sub returns. It
            ' restores the cursor and the saved status text and calls CloseDBReader.
            Me.Cursor = Cursors.Default
            StsBarPnl1.Text = mTmp
            CloseDBReader(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the mark on a folder (level 3) or an object (level 4 or deeper). The mark lives in
    ''' the image index: indexes below gNoImageIndexStart are moved up by gImageCount, and the
    ''' others are moved back down by the same amount. For example, a Tables folder at image 25
    ''' becomes 25 + gImageCount. Nodes showing image 24 are never toggled.
    ''' </summary>
    Private Sub ToggleSelection(ByRef pNodeX As System.Windows.Forms.TreeNode)
        If pNodeX.ImageIndex = 24 Or pNodeX.SelectedImageIndex = 24 Then Exit Sub
        Dim mTmpText, pTmp, mTmpFromText, pText As String, pNode As System.Windows.Forms.TreeNode, iz, i As Integer
        Try
            Me.Cursor = Cursors.AppStarting
            mTmpText = "" : pTmp = "" : pText = ""
            If pNodeX.Level = 4 Then
                ' Server text is cut before its first "(". For example, with "SRV1 (2)", InStr
                ' returns 6, Substring(0, 5) gives "SRV1 " and Trim leaves "SRV1".
                pTmp = pNodeX.Parent.Parent.Parent.Text : pTmp = pTmp.Substring(0, IIf(InStr(pTmp, "(") > 0, InStr(pTmp, "(") - 1, pTmp.Length)).Trim : pText = pNodeX.Parent.Parent.Text
            ElseIf pNodeX.Level = 3 Then
                pTmp = pNodeX.Parent.Parent.Text : pTmp = pTmp.Substring(0, IIf(InStr(pTmp, "(") > 0, InStr(pTmp, "(") - 1, pTmp.Length)).Trim : pText = pNodeX.Parent.Text
            End If
            If pNodeX.SelectedImageIndex < Me.gNoImageIndexStart Then
                iz = pNodeX.ImageIndex + gImageCount
                pNodeX.ImageIndex = iz : pNodeX.SelectedImageIndex = iz
                ' The previous selection text is kept in mTmpFromText so it can be restored if a
                ' sibling still carries a low image index.
                mTmpFromText = mSelectedText : mTmpText = mSelectedText
                mSelectedText = "Get"
                ' Only folders with loaded children pass the new index down to them. Nodes at
                ' level 4 or 5 never recolor their children.
                If pNodeX.GetNodeCount(False) > 0 And pNodeX.Level <> 4 And pNodeX.Level <> 5 Then
                    For Each pNode In pNodeX.Nodes
                        pNode.ImageIndex = iz : pNode.SelectedImageIndex = iz
                    Next
                ElseIf pNodeX.Level > 3 Then
                    With pNodeX.Parent
                        .ImageIndex = iz : .SelectedImageIndex = iz
                        For i = 0 To .Nodes.Count - 1
                            If .Nodes(i).ImageIndex < gNoImageIndexStart Then mSelectedText = mTmpFromText : Exit For
                        Next
                    End With
                End If
                Me.SetStatus()
            ElseIf Not pNodeX.Text.Contains("(0)") Then
                iz = pNodeX.ImageIndex - gImageCount
                ' ForceUncheckNodes receives the folder itself for a level-3 node, or the parent
                ' folder for a deeper node, before the node's own index is shifted back.
                Me.ForceUncheckNodes(Me.TVObjects, IIf(pNodeX.Level = 3, pNodeX, pNodeX.Parent), Nothing) : pNodeX.ImageIndex = iz : pNodeX.SelectedImageIndex = iz
                If pNodeX.Level = 3 Then
                    mTmpText = "Get selected " : pLastSelServer = pNodeX.Parent.Parent.Text
                    ' The server type is taken from the start of FullPath, because the root node
                    ' text is the type name. If no prefix matches, mLastSelServerType keeps its
                    ' earlier value.
                    If Mid(pNodeX.FullPath, 1, "Sybase".Length) = "Sybase" Then
                        Me.mLastSelServerType = "Sybase"
                    ElseIf Mid(pNodeX.FullPath, 1, "Oracle".Length) = "Oracle" Then
                        Me.mLastSelServerType = "Oracle"
                    ElseIf Mid(pNodeX.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                        Me.mLastSelServerType = "SQLServer"
                    ElseIf Mid(pNodeX.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                        Me.mLastSelServerType = "IBM DB2"
                    End If
                    mTmpText &= pNodeX.Parent.Parent.Text.Substring(0, IIf(InStr(pNodeX.Parent.Parent.Text, "(") > 0, InStr(pNodeX.Parent.Parent.Text, "(") - 1, pNodeX.Parent.Parent.Text.Length)).Trim
                    pLastSelDB = pNodeX.Parent.Text : mTmpText &= "." & pNodeX.Parent.Text
                    ' mLastSelObjType follows the selection only while mExtracting is set.
                    ' pLastSelObjType is updated on every toggle.
                    pLastSelObjType = pNodeX.Text : If mExtracting Then mLastSelObjType = pLastSelObjType
                    mTmpText &= "." & pNodeX.Text.Substring(0, IIf(InStr(pNodeX.Text, "(") > 0, InStr(pNodeX.Text, "(") - 1, pNodeX.Text.Length)).Trim
                ElseIf pNodeX.Level > 3 Then
                    ' For an object node, the server, schema and folder are one level further up
                    ' than for a folder, so each lookup adds one more Parent.
                    mTmpText = "Get selected " : pLastSelServer = pNodeX.Parent.Parent.Parent.Text
                    If Mid(pNodeX.FullPath, 1, "Sybase".Length) = "Sybase" Then
                        Me.mLastSelServerType = "Sybase"
                    ElseIf Mid(pNodeX.FullPath, 1, "Oracle".Length) = "Oracle" Then
                        Me.mLastSelServerType = "Oracle"
                    ElseIf Mid(pNodeX.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                        Me.mLastSelServerType = "SQLServer"
                    ElseIf Mid(pNodeX.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                        Me.mLastSelServerType = "IBM DB2"
                    End If
                    mTmpText &= pNodeX.Parent.Parent.Parent.Text.Substring(0, IIf(InStr(pNodeX.Parent.Parent.Parent.Text, "(") > 0, InStr(pNodeX.Parent.Parent.Parent.Text, "(") - 1, pNodeX.Parent.Parent.Parent.Text.Length)).Trim
                    pLastSelDB = pNodeX.Parent.Parent.Text : mTmpText &= "." & pNodeX.Parent.Parent.Text.Trim
                    pLastSelObjType = pNodeX.Parent.Text : If mExtracting Then mLastSelObjType = pLastSelObjType
                    mTmpText &= "." & pNodeX.Parent.Text.Substring(0, IIf(InStr(pNodeX.Parent.Text, "(") > 0, InStr(pNodeX.Parent.Text, "(") - 1, pNodeX.Parent.Text.Length))
                End If
                ' The result has the form "Get selected SRV1.dbo.Tables": the server text cut at
                ' "(", then the schema, then the folder text cut at "(".
                mSelectedText = mTmpText
                ' After the reverse shift, the children of a folder are given the same index as
                ' the folder.
                If pNodeX.GetNodeCount(False) > 0 And pNodeX.Level <> 4 And pNodeX.Level <> 5 Then
                    For Each pNode In pNodeX.Nodes
                        pNode.ImageIndex = iz : pNode.SelectedImageIndex = iz
                    Next
                End If
                ' Export becomes available after any such selection. The data dictionary commands
                ' are enabled only when a real schema is chosen in the combo.
                Me.ConMnuExportSel.Enabled = True : Me.MnuExportSel.Enabled = True
                If Me.CmbDatabaseRef.Text <> "[No Schema Selected]" Then
                    Me.ConMnuDBDictionary.Enabled = True : Me.ButDBDictionary.Enabled = True : Me.MnuDBDictionary.Enabled = True
                End If
                Me.ButExport.Enabled = True
                Me.SetStatus()
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' Any error resets the cursor and shows the exception message. The image indexes
            ' changed before the error are not rolled back.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes and removes every entry in gMainConCol. Each entry is itself a Collection whose
    ''' fourth item is the connection. The loop runs from Count down to 1 because Collection is
    ''' 1-based and removing an item shifts the later ones down. If Close throws, the loop stops and
    ''' the remaining entries stay in the collection.
    ''' </summary>
    Private Sub DisposeCollection()
        Try
            For i As Integer = gMainConCol.Count To 1 Step -1
                ' mCon is reused as the loop variable, so after the loop it refers to the
                ' connection of entry 1, which has already been closed.
                mCon = CType(gMainConCol.Item(i), Collection).Item(4)
                mCon.Close()
                Me.gMainConCol.Remove(i)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
End Namespace
