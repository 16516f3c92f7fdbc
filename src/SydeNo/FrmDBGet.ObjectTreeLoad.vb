' Fills a database browser tree node with its child objects the first time it is opened, and only
' for certain levels and node texts. LoadTreeObjects first filters by node level and text and
' opens the connection through GetConnection. For Sybase and SQL Server it also switches to the
' parent database. It then builds a catalog query with modSQLGateway.GetDBSQLQuery, keyed on
' mServType and the node text, and runs it into the form-wide mReader with DB_ExecuteReader. One
' child node is added per row, and a row count is appended to the node text. On failure the node
' turns red and a message is shown, and the Finally block puts back the status bar text and the
' cursor.
Imports System.Data.OracleClient
Imports xl = Microsoft.Office.Interop.Excel


Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' pNodeX is ByRef, so when the permission error path moves it to its parent node, the caller's
    ''' variable also ends up pointing at that parent.
    ''' </summary>
    Public Sub LoadTreeObjects(ByRef pNodeX As TreeNode)
        ' Subroutine:   LoadTreeObjects
        ' Description:  This procedure load both current and single
        '               selected object into the treeview
        ' Arguments:    One argument - Current object TreeNoe Level

        ' Declare variables
        Dim oNode As TreeNode
        ' Counts the child nodes added from the reader and starts at 0; the error path also reuses
        ' it as a loop index.
        Dim i As Integer
        ' Holds the status bar text from before loading so the Finally block can put it back.
        Dim srvStsBarPnl As String
        Dim ErrMsg As String
        Dim ImgAdd As Integer
        Dim UserName As String

        ' Reset here and filled only in the Catch block, from the exception message.
        ErrMsg = ""

        ' Save Current state of the Status Bar
        srvStsBarPnl = StsBarPnl1.Text

        ' Level 0 returns before the Try, so the Finally block does not run and neither the status
        ' bar nor the cursor is touched.
        If (pNodeX.Level = 0) Then Exit Sub

        Try
            ' At level 2 only nodes whose text starts with "Users" or "Roles" go on; for example
            ' "Users (12)" passes because only the first five characters are compared.
            If pNodeX.Level = 2 And _
                ((Mid(pNodeX.Text, 1, 5) <> "Users") And (Mid(pNodeX.Text, 1, 5) <> "Roles")) Then Exit Sub
            ' Apart from the level 2 nodes, only level 3 nodes and level 4 nodes whose parent text
            ' starts with "Packages" reach the loading code.
            If pNodeX.Level <> 3 And pNodeX.Level <> 2 And Not (pNodeX.Level = 4 And Mid(pNodeX.Parent.Text, 1, 8) = "Packages") Then Exit Sub

            ' If first node contains Dbget Empty then remove it
            If pNodeX.GetNodeCount(False) = 1 Then
                ' The "dbgetempty" placeholder is added further down so that tables and packages
                ' show an expand marker. Removing it here lets the child-count check that follows
                ' see zero children and go on to load the real children.
                If pNodeX.Nodes(0).Text = "dbgetempty" Then pNodeX.Nodes(0).Remove()
            End If

            ' No double-clicks for users or roles
            If pNodeX.Level = 3 And _
                (Mid(pNodeX.Parent.Text, 1, 5) = "Users" Or Mid(pNodeX.Parent.Text, 1, 5) = "Roles") Then Exit Sub

            ' Objects & Users has been double-clicked once, no more action is required
            If pNodeX.GetNodeCount(False) > 0 Then Exit Sub

            ' No action required if object nodes contain 0 count
            If InStr(pNodeX.Text, "(", CompareMethod.Binary) > 0 Then
                ' A node that was already loaded with no results, such as "Tables (0)", is not
                ' queried again; the count suffix is appended after each load.
                If pNodeX.Text.Contains("(0)") Then Exit Sub
            End If

            ' The cursor is reset in the Finally block on every exit from the Try, including the
            ' early Exit Sub statements.
            Me.Cursor = Cursors.AppStarting

            ' Open Connections
            GetConnection(pNodeX, "")

            ' Getting Correct Database
            If pNodeX.Level = 3 Then
                ' Level 3 nodes for these servers sit under a database node. Both readers are
                ' closed first because a connection with an open data reader cannot be used for
                ' other commands such as ChangeDatabase.
                If (mServType = "Sybase" Or mServType = "SQLServer") Then
                    CloseDBReader(mReader)
                    CloseDBReader(mLocalReader)
                    ' The parent text is the database name. Brackets are removed, so "[Sales]"
                    ' becomes "Sales".
                    UserName = pNodeX.Parent.Text
                    If UserName.Contains("[") Then UserName = Replace(UserName, "[", "")
                    If UserName.Contains("]") Then UserName = Replace(UserName, "]", "")
                    mCon.ChangeDatabase(UserName)
                End If
            End If

            ' If there is a scema count in the node text (ie Tables (120))
            ' then remove ( and everything after it. This is done to allow the
            ' schema name to be used when fetching the schema objects from
            ' database system catalogs.
            If InStr(pNodeX.Text, "(", CompareMethod.Binary) > 0 Then
                ' For example "Tables (120)" becomes "Tables", which the Select Case blocks below
                ' compare against and the query lookup uses as its key.
                pNodeX.Text = (Mid(pNodeX.Text, 1, InStr(pNodeX.Text, "(", CompareMethod.Binary) - 1)).Trim
            End If

            ' Update the status script
            StsBarPnl1.Icon = StsBarIcon.Icon
            ' The node text has no count suffix at this point, so the status reads like "Loading
            ' Tables... Please wait."
            StsBarPnl1.Text = "Loading " & pNodeX.Text & "... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            'Load the required SQL script
            sSql = ""

            ' Node texts that a server branch does not list exit through its Case Else, and the
            ' Finally block still restores the status bar.
            If mServType.Equals("Sybase") Then
                ' Sybase
                Select Case (pNodeX.Text)
                    Case "Tables", "Primary Keys", "Foreign Keys", _
                            "Unique Keys", "Check Constraints", "Defaults", _
                            "Rules", "Indexes", "Views", "Triggers", "Procedures"
                        ' For Sybase the parent text, which is the database node, is passed as the
                        ' fifth argument; the Oracle and DB2 branches pass their parent text as
                        ' the eighth argument instead.
                        sSql = modSQLGateway.GetDBSQLQuery("Sybase", mConnectionServerType, pNodeX.Text, "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")

                    ' At level 2 only Users and Roles pass the filter, so Groups is reached only
                    ' at level 3; any other case leaves sSql empty.
                    Case "Groups"
                        ' Sybase Groups
                        If (pNodeX.Level = 3) Then sSql = modSQLGateway.GetDBSQLQuery("Sybase", mConnectionServerType, "Groups_Level_3", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")

                    ' The same "Users" text selects the user list at level 2 and the membership
                    ' query at level 3.
                    Case "Users"
                        ' Sybase Users
                        If (pNodeX.Level = 2) Then
                            ' On 2nd level, display the user list
                            sSql = modSQLGateway.GetDBSQLQuery("Sybase", mConnectionServerType, "Users_Level_2", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")
                        ElseIf (pNodeX.Level = 3) Then
                            ' On 3rd level, display the user membership
                            sSql = modSQLGateway.GetDBSQLQuery("Sybase", mConnectionServerType, "Users_Level_3", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")
                        End If

                    Case Else
                        Me.Cursor = Cursors.Default
                        Exit Sub
                End Select

            ElseIf mServType.Equals("Oracle") Then
                ' Oracle
                If Mid(pNodeX.Parent.Text, 1, 8) = "Packages" And pNodeX.Level = 4 Then

                    ' Under "All Objects" a package node reads schema.package. For example,
                    ' "HR.PAY" gives schName "HR" and pckName "PAY".
                    If pNodeX.Parent.Parent.Text = "All Objects" And pNodeX.Text.Contains(".") Then
                        Dim schName As String = ""
                        Dim pckName As String = ""
                        schName = Mid(pNodeX.Text, 1, InStr(pNodeX.Text, ".") - 1)
                        pckName = Mid(pNodeX.Text, InStr(pNodeX.Text, ".") + 1)
                        ' A different query key is not used here: the package name and schema are
                        ' simply split out of the node text before the call.
                        sSql = modSQLGateway.GetDBSQLQuery("Oracle", mConnectionServerType, "Packages_Level_4", "TREE", "", pckName, "", schName, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "")
                    Else
                        'use this one for package all objects
                        sSql = modSQLGateway.GetDBSQLQuery("Oracle", mConnectionServerType, "Packages_Level_4", "TREE", "", pNodeX.Text, "", pNodeX.Parent.Parent.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "")
                    End If

                Else

                    Select Case (pNodeX.Text)
                        ' Get Objects and put subnodes
                        Case "Tables", "Primary Keys", "Foreign Keys", _
                            "Unique Keys", "Check Constraints", "Indexes", _
                            "Views", "Triggers", "Procedures", "Synonyms", _
                            "Aliases", "Sequences", "Functions", "Packages", _
                            "Package Bodies"
                            ' The parent text is passed as the eighth argument together with the
                            ' Oracle access setting and the list of users to leave out.
                            sSql = modSQLGateway.GetDBSQLQuery("Oracle", mConnectionServerType, pNodeX.Text, "TREE", "", "", "", pNodeX.Parent.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "")

                        ' A level 3 Oracle Users or Roles node builds no query, so it leaves
                        ' through the empty sSql check below.
                        Case "Roles", "Users"
                            ' Oracle users and roles
                            If pNodeX.Level = 2 Then
                                ' On 2nd level, display the user list
                                sSql = modSQLGateway.GetDBSQLQuery("Oracle", mConnectionServerType, pNodeX.Text, "TREE", "", "", "", pNodeX.Parent.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "")
                            End If

                        Case Else
                            Me.Cursor = Cursors.Default
                            Exit Sub
                    End Select
                End If

            ElseIf mServType.Equals("SQLServer") Then
                ' SQL Server
                Select Case (pNodeX.Text)
                    Case "Tables", "Primary Keys", "Foreign Keys", "Unique Keys", "Check Constraints", _
                                "Defaults", "Rules", "Indexes", "Views", "Triggers", "Procedures", "Functions"
                        sSql = modSQLGateway.GetDBSQLQuery("SQLServer", mConnectionServerType, pNodeX.Text, "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")

                    ' At level 2 a SQL Server "Roles" node leaves sSql empty and exits without
                    ' loading.
                    Case "Roles"
                        ' SQL Server Roles
                        If (pNodeX.Level = 3) Then sSql = modSQLGateway.GetDBSQLQuery("SQLServer", mConnectionServerType, "Roles", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")

                    Case "Users"
                        If (pNodeX.Level = 2) Then
                            ' On 2nd level, display the user list
                            sSql = modSQLGateway.GetDBSQLQuery("SQLServer", mConnectionServerType, "Users_Level_2", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")
                        ElseIf (pNodeX.Level = 3) Then
                            ' On 3rd level, display the user membership
                            sSql = modSQLGateway.GetDBSQLQuery("SQLServer", mConnectionServerType, "Users_Level_3", "TREE", pNodeX.Parent.Text, "", "", "", "", "", 0, 0, gObjectDelimiter, "", "")
                        End If

                    Case Else
                        Me.Cursor = Cursors.Default
                        Exit Sub
                End Select

            ElseIf mServType.Equals("IBM DB2") Then
                ' IBM DB2
                Select Case (pNodeX.Text)
                    Case "Tables", "Primary Keys", "Foreign Keys", _
                            "Unique Keys", "Check Constraints", _
                            "Indexes", "Views", "Triggers", "Procedures", "Synonyms", _
                            "Aliases", "Sequences", "Functions"
                        ' DB2 passes the same gOraObjAccess setting as Oracle, but with its own
                        ' gDB2UnwantedUsers list.
                        sSql = modSQLGateway.GetDBSQLQuery("IBM DB2", mConnectionServerType, pNodeX.Text, "TREE", "", "", "", pNodeX.Parent.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gDB2UnwantedUsers, "")

                    Case Else
                        Me.Cursor = Cursors.Default
                        Exit Sub
                End Select
            End If

            ' Exit if no SQL string has been updated
            If sSql = "" Then
                ' Any branch that matched a case but built no query ends here.
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Load the parent node with child nodes
            System.Windows.Forms.Application.DoEvents()

            ' The DoEvents call just before this lets the status text and cursor repaint before
            ' the query blocks; the results land in the shared mReader.
            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

            ' Clears the red colour that an earlier failed load may have left, since the Catch
            ' block sets the node to red.
            pNodeX.ForeColor = System.Drawing.Color.Black
            ' Level 4 Oracle package nodes list the members of one package and take a separate
            ' path, which does not append a count to the node text.
            If mServType.Equals("Oracle") And _
                Mid(pNodeX.Parent.Text, 1, 8) = "Packages" And pNodeX.Level = 4 Then
                With mReader
                    If .HasRows = True Then
                        ' Add objects to treenode
                        Do While .Read
                            ' Columns are read by position here: column 0 is the member name and
                            ' column 1 its type. Each child copies the package node's tag and
                            ' colour.
                            oNode = pNodeX.Nodes().Add(.Item(0).Trim)
                            oNode.Tag = pNodeX.Tag
                            oNode.ForeColor = pNodeX.ForeColor

                            ' Members typed FUNCTION get image 47, and every other member type
                            ' gets image 48.
                            If .Item(1).Trim = "FUNCTION" Then
                                oNode.ImageIndex = 47
                                oNode.SelectedImageIndex = 47
                            Else
                                oNode.ImageIndex = 48
                                oNode.SelectedImageIndex = 48
                            End If
                        Loop
                    End If
                End With

                ' For a package member list, the last selected object type is taken from the
                ' parent node's text rather than from this node.
                If pNodeX.ImageIndex < gNoImageIndexStart Then
                    pLastSelObjType = pNodeX.Parent.Text
                    If mExtracting Then mLastSelObjType = pLastSelObjType
                End If
            Else

                ' The generic path reads columns by name: "name" always, and "tagname" and
                ' "status" only when the query returns them.
                While mReader.Read
                    oNode = pNodeX.Nodes().Add(mReader.Item("name").ToString)
                    oNode.Tag = pNodeX.Tag.ToString

                    With oNode
                        ' Pads or cuts the inherited tag to exactly five characters: "AB" becomes
                        ' "AB   " and "ABCDEFG" becomes "ABCDE". The delimiter and tag name are
                        ' then appended after it.
                        oNode.Tag = Mid(oNode.Tag.ToString & Space(5), 1, 5)
                        ' If a query has no "tagname" column, the tag keeps only its
                        ' five-character prefix. If it has no "status" column, the colour stays as
                        ' it is, because the exception is swallowed.
                        Try
                            .Tag = oNode.Tag.ToString & gObjectDelimiter & mReader.Item("tagname").ToString
                            If mReader.Item("status").ToString.ToUpper = "INVALID" Or _
                                mReader.Item("status").ToString.ToUpper = "DISABLED" Then
                                .ForeColor = Color.Red
                            End If
                        Catch tException As Exception
                        End Try
                        ' Children show the same image as the node they were loaded under.
                        .ImageIndex = pNodeX.ImageIndex
                        .SelectedImageIndex = pNodeX.SelectedImageIndex
                    End With

                    ' Increment node count
                    i = i + 1

                    ' Add a dummy node if the node table
                    If (pNodeX.Text = "Users" And (mServType.Equals("Sybase") Or mServType.Equals("IBM DB2"))) Then oNode.NodeFont = New Font("Courier New", 10, FontStyle.Regular)
                    ' And binds tighter than Or, so this means: the node is "Tables", or it is an
                    ' Oracle level 3 "Packages" node. Such children get a "dbgetempty" placeholder
                    ' so they can be expanded later, and oNode now points at that placeholder.
                    If pNodeX.Text = "Tables" Or mServType.Equals("Oracle") And _
                                                Mid(pNodeX.Text, 1, 8) = "Packages" And pNodeX.Level = 3 Then
                        oNode = oNode.Nodes.Add("dbgetempty")
                        oNode.Tag = pNodeX.Tag.ToString
                        oNode.Tag = Mid(oNode.Tag.ToString & Space(5), 1, 5)
                        oNode.ImageIndex = pNodeX.ImageIndex
                        oNode.SelectedImageIndex = pNodeX.SelectedImageIndex
                    End If
                End While

                ' The text was already stripped of its "(" before loading, so normally the Else
                ' branch runs; for example "Tables" with 120 rows becomes "Tables (120)".
                If InStr(pNodeX.Text, "(", CompareMethod.Binary) > 0 Then
                    pNodeX.Text = (Mid(pNodeX.Text, 1, InStr(pNodeX.Text, "(", CompareMethod.Binary) - 1)).Trim & " (" & i & ")"
                Else
                    pNodeX.Text = pNodeX.Text & " (" & i & ")"
                End If

                ' An empty result shifts both image indexes up by gImageCount, but only for nodes
                ' whose image is below gNoImageIndexStart.
                If i = 0 And pNodeX.ImageIndex < gNoImageIndexStart Then
                    ImgAdd = pNodeX.ImageIndex + gImageCount
                    pNodeX.ImageIndex = ImgAdd
                    pNodeX.SelectedImageIndex = ImgAdd
                End If

                If pNodeX.ImageIndex < gNoImageIndexStart Then
                    ' The value stored includes the new count suffix, for example "Tables (120)".
                    pLastSelObjType = pNodeX.Text
                    If mExtracting Then mLastSelObjType = pLastSelObjType
                End If
            End If

            ' During extraction the nodes are filled but not expanded.
            If pNodeX IsNot Nothing AndAlso Not mExtracting Then pNodeX.Expand()
        Catch ex As Exception
            ' When mToggleClick is set, a failed load disables the Get, export and dictionary
            ' commands and resets their captions and tooltips.
            If mToggleClick Then
                ' Disable the Context menu "Get"
                ConMnuExportSel.Enabled = False
                ConMnuExportSel.Text = "Get"
                ConMnuDBDictionary.Enabled = False
                ButDBDictionary.Enabled = False
                MnuDBDictionary.Enabled = False
                MnuExportSel.Enabled = False
                MnuExportSel.ToolTipText = ""
                ButExport.Enabled = False
                ButExport.ToolTipText = "Get"
            End If

            ' Make Node text as red colour
            pNodeX.ForeColor = System.Drawing.Color.Red
            ErrMsg = ex.Message
            ' Removes the ODBC driver prefix so that only the server's own text is shown and
            ' matched below.
            ErrMsg = Replace(ErrMsg, "ERROR [HY000] [INTERSOLV][ODBC SQL Server driver][SQL Server]", "")

            ' On these permission messages the load moves up to the parent node, colours it red
            ' and removes all of that node's children.
            If ErrMsg.ToLower.Contains("not a valid user") Or _
                ErrMsg.ToLower.Contains("not allowed") Or _
                ErrMsg.ToLower.Contains("not able to access") Then
                pNodeX = pNodeX.Parent
                pNodeX.ForeColor = System.Drawing.Color.Red
                ' Removal runs from the last index down so that removing a node does not shift the
                ' indexes still to be visited.
                For i = pNodeX.Nodes.Count - 1 To 0 Step -1
                    pNodeX.Nodes(i).Remove()
                Next
                ' Both branches show the same message whether or not the grandparent text has a
                ' count suffix.
                If pNodeX.Parent.Text.Contains("(") Then
                    MessageBox.Show("Error occured while loading schema objects." _
                                        & vbCrLf & vbCrLf & ErrMsg, gAppName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Error occured while loading schema objects." _
                                        & vbCrLf & vbCrLf & ErrMsg, gAppName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf ErrMsg.ToUpper.Contains("THE CONNECTION IS CLOSED") Then
                MessageBox.Show("Error occured while loading Schema objects." _
                                        & vbCrLf & vbCrLf & "The Connection is closed.", gAppName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ErrMsg.ToUpper.Contains("DOES NOT EXIST") Then
                ' A "does not exist" error is reported as a privilege warning and not as a load
                ' failure.
                MessageBox.Show("Warning: This type of objects could be seen only by users with DBA privileges.", gAppName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ErrMsg.ToUpper.Contains("INVALID ATTEMPT TO CALL READ WHEN READER IS CLOSED") Then
                MessageBox.Show("Error occured while loading Schema objects.", gAppName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error occured while loading Schema objects." _
                                    & vbCrLf & vbCrLf & ErrMsg, gAppName, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Finally
            ' Runs on every exit from the Try, including the early Exit Sub statements. It puts
            ' back the text saved before loading, refreshes the status through SetStatus and
            ' restores the default cursor.
            StsBarPnl1.Text = srvStsBarPnl
            SetStatus()
            Me.Cursor = Cursors.Default

        End Try

    End Sub

End Class
End Namespace
