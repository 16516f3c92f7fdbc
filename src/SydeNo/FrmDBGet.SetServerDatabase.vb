' Brings the form's menus, toolbar buttons, context menu items, status bar and title bar into line
' with the tree node the user has selected. SetServerDatabase first disables most database
' actions. It then works out the server type from the selected node's path and the server and
' database from the node's depth. For a connected node it calls GetConnection, switches databases
' when needed, and turns actions back on according to the server type, the open connection and the
' active tab. Selecting a level 0 node, or a node tagged "-999", leaves early with most actions
' still off.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Microsoft.Office
Imports System.Data.OleDb
Imports System.Drawing.Text
Imports System.Data.OracleClient
Imports System.Resources

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expects Nodex to be the node being selected. Every early exit leaves the form in a
    ''' consistent state, because the reset block runs before any branch.
    ''' </summary>
    Private Sub SetServerDatabase(ByRef Nodex As TreeNode)


        ' Both checks only compare against Nothing, so the non-short-circuit Or does no harm here.
        ' With no node there is nothing to reflect, and the controls are left as they are.
        If Nodex Is Nothing Or TVObjects.SelectedNode Is Nothing Then Exit Sub

        Try


            ' Runs before any control changes, so an open reader from the previous selection
            ' cannot outlive the switch to another server or database.
            CloseDBReader()

            ' Disable the Query Plan option (always)

            ButSQLP.Enabled = False
            ButRun.Enabled = False

            gShowQueryPlan = False
            MnuQueryPlan.Enabled = False
            ButQueryPlan.Enabled = False

            ConMnuRun.Enabled = False

            CmbCommit.Enabled = False


            ButDBSearch.Enabled = False
            MnuDBSearch.Enabled = False

            ButProcMon.Enabled = False
            MnuProcessMonitor.Enabled = False

            ConMnuDisconnect.Enabled = True
            ButServerDisConnect.Enabled = True
            MnuDisconnect.Enabled = True
            ' The connection-string items copy the disconnect state, so every later branch that
            ' turns disconnect off hides them as well.
            MnuViewConnectionString.Enabled = MnuDisconnect.Enabled
            ButConnectionString.Enabled = MnuDisconnect.Enabled
            ConMnuViewConnectionStr.Enabled = ConMnuDisconnect.Enabled


            MnuTransfer.Enabled = True
            ConMnuTransfer.Enabled = True
            ButTransfer.Enabled = True

            MnuER.Enabled = True
            ButER.Enabled = MnuER.Enabled

            MnuSchemaCompare.Enabled = True
            ButSchemaCompare.Enabled = MnuSchemaCompare.Enabled

            ConMnuRemoveCon.Enabled = True

            ButServerRemove.Enabled = True
            MnuRemoveCon.Enabled = True
            ConMnuRemoveCon.Text = "Remove Connection"
            ButServerRemove.ToolTipText = ConMnuRemoveCon.Text
            MnuRemoveCon.Text = ConMnuRemoveCon.Text



            ConMnuConnectAll.Text = "Connect..."
            ConMnuDisconnect.Text = "Disconnect..."


            MnuDisconnect.Text = "Disconnect..."
            ButServerDisConnect.ToolTipText = "Disconnect..."

            MnuExportSel.Text = "Get"
            ButExport.ToolTipText = "Get"
            ConMnuExportSel.Text = "Get"

            MnuExportSel.Enabled = False

            MnuExportSel.ToolTipText = ""

            ButExport.Enabled = False
            ConMnuExportSel.Enabled = False

            ConMnuDBDictionary.Enabled = False
            ButDBDictionary.Enabled = False
            MnuDBDictionary.Enabled = False


            ' Status panel 2 is cleared here and refilled later, either with the server version
            ' (tagged node) or with the connection's server type.
            StsBarPnl2.Text = ""

            MnuView.Enabled = False

            'the status bar
            Try
                ' Panel 1 takes whatever width is left. For example, a 1000-pixel form with the
                ' other six panels at 100 each gives 1000 - 600 - 50 = 350. Any exception, such as
                ' one from a negative width, is swallowed and the layout is left unchanged.
                StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
            Catch eX As Exception

            End Try


            gForceCommitMode = True 'so it does not trigger the event

            If (TVObjects.SelectedNode Is Nothing) Then TVObjects.SelectedNode = Nodex

            ' Tests the server type by comparing the first characters of FullPath. "Oracle\Srv\Db"
            ' matches "Oracle" because Mid(…, 1, 6) returns "Oracle". A path that matches none of
            ' the four types leaves the tooltip, image and commit selection untouched.
            If Mid(TVObjects.SelectedNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                ButSQLP.ToolTipText = "Sybase ISQL Prompt"
                ButSQLP.Image = ImageList12.Images.Item(1)

                CmbCommit.SelectedIndex = 1 'after closing a tab next one won't be right

            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                ButSQLP.ToolTipText = "Oracle SQL*PLus"
                ButSQLP.Image = ImageList12.Images.Item(0)

                ' Only Oracle follows the global auto-commit flag: index 0 when it is off, 1 when
                ' it is on. The other three server types always select index 1.
                If gIsAutoCommitOn = False Then
                    CmbCommit.SelectedIndex = 0
                Else
                    CmbCommit.SelectedIndex = 1
                End If

            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                ButSQLP.ToolTipText = "SQL Server OSQL Prompt"
                ButSQLP.Image = ImageList12.Images.Item(1)
                CmbCommit.SelectedIndex = 1
            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                ButSQLP.ToolTipText = "DB2 Command Line Processor"
                ButSQLP.Image = ImageList12.Images.Item(1)

                CmbCommit.SelectedIndex = 1
            End If

            ' Turned back off so that later user changes to CmbCommit are handled by its event
            ' again.
            gForceCommitMode = False

            ' The node depth decides which ancestor holds the server name and which holds the
            ' database. The root level carries the server-type text, level 1 the server, and
            ' deeper levels are walked up through Parent.
            If Nodex.Level = 0 Then

                ' A root node names no server, so both combos go back to their first or
                ' placeholder entries. The actions that need a server are then switched off before
                ' returning.
                CmbServerRef.SelectedIndex = 0

                CmbDatabaseRef.Items.Clear()

                ' This placeholder text is what the later checks compare CmbDatabaseRef.Text
                ' against to decide whether a database is selected.
                CmbDatabaseRef.Items.Add(New ComboBoxIconItem("[No Schema Selected]", 2))
                CmbDatabaseRef.SelectedIndex = 0

                ConMnuDisconnect.Enabled = False
                ButServerDisConnect.Enabled = False
                MnuDisconnect.Enabled = False

                MnuViewConnectionString.Enabled = MnuDisconnect.Enabled
                ButConnectionString.Enabled = MnuDisconnect.Enabled
                ConMnuViewConnectionStr.Enabled = ConMnuDisconnect.Enabled

                MnuDropTempTables.Enabled = False


                MnuTransfer.Enabled = False
                ConMnuTransfer.Enabled = False
                ButTransfer.Enabled = False

                MnuER.Enabled = False
                ButER.Enabled = MnuER.Enabled

                MnuSchemaCompare.Enabled = False
                ButSchemaCompare.Enabled = MnuSchemaCompare.Enabled
                ConMnuRemoveCon.Enabled = False

                ButServerRemove.Enabled = False
                MnuRemoveCon.Enabled = False
                MnuView.Enabled = False

                Me.Text = MeText
                Exit Sub

            ElseIf Nodex.Level = 1 Then

                ' Selecting a server alone clears the database choice back to the first entry.
                CmbServerRef.Text = Nodex.Text
                CmbDatabaseRef.SelectedIndex = 0

            ElseIf Nodex.Level = 2 Then

                CmbServerRef.Text = Nodex.Parent.Text


                ' Level 2 nodes named Users, Roles or All Objects are folders rather than
                ' databases. Setting their text as a database would be wrong, so the first entry
                ' is used instead.
                If Not (Nodex.Level = 2 And (Mid(Nodex.Text, 1, "Users".Length) = "Users" Or Mid(Nodex.Text, 1, "Roles".Length) = "Roles" Or Mid(Nodex.Text, 1, "All Objects".Length) = "All Objects")) Then

                    CmbDatabaseRef.Text = Nodex.Text

                Else

                    CmbDatabaseRef.SelectedIndex = 0


                End If
            ElseIf Nodex.Level = 3 Then


                CmbServerRef.Text = Nodex.Parent.Parent.Text


                ' This applies the same folder rule one level down, with Groups added. For these
                ' folders the parent is not a database name either.
                If Mid(Nodex.Parent.Text, 1, "Users".Length) = "Users" Or Mid(Nodex.Parent.Text, 1, "Roles".Length) = "Roles" _
                    Or Mid(Nodex.Parent.Text, 1, "Groups".Length) = "Groups" _
                    Or Mid(Nodex.Parent.Text, 1, "All Objects".Length) = "All Objects" Then

                    CmbDatabaseRef.SelectedIndex = 0

                Else
                    CmbDatabaseRef.Text = Nodex.Parent.Text

                End If
            ElseIf Nodex.Level = 4 Then

                ' At level 4 the server is the great-grandparent and the database is the
                ' grandparent, unless the Oracle or DB2 "All Objects" case below applies.
                CmbServerRef.Text = Nodex.Parent.Parent.Parent.Text

                'Oracle - AllObjects: this can be "All Objects" and the Oracle table=show it!

                If Nodex.Parent.Parent.Text = "All Objects" And (Mid(Me.TVObjects.SelectedNode.FullPath, 1, "Oracle".Length) = "Oracle" Or Mid(Me.TVObjects.SelectedNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2") Then
                    'do nothing here because it is an Oracle All Objects or DB2 ... it will be handled in CmbDatabaseRef_TextChanged

                    CmbDatabaseRef.SelectedIndex = 0

                Else
                    CmbDatabaseRef.Text = Nodex.Parent.Parent.Text
                End If

            ElseIf Nodex.Level = 5 Then


                ' At level 5 the server is four levels up and the database three levels up.
                CmbServerRef.Text = Nodex.Parent.Parent.Parent.Parent.Text
                CmbDatabaseRef.Text = Nodex.Parent.Parent.Parent.Text

            End If

            ' The remove captions name the server now shown in CmbServerRef, for example "Remove
            ' MYSERVER".
            ConMnuRemoveCon.Text = "Remove " & CmbServerRef.Text
            ButServerRemove.ToolTipText = ConMnuRemoveCon.Text
            MnuRemoveCon.Text = ConMnuRemoveCon.Text

            If (TVObjects.SelectedNode Is Nothing) Then TVObjects.SelectedNode = Nodex

            ' A node carrying this tag gets no connection attempt. Connection-bound actions stay
            ' off, the status panel shows the result of GetSetServerVersion, and the method
            ' returns before the final CloseDBReader.
            If TVObjects.SelectedNode.Tag = "-999" Then

                ConMnuDisconnect.Enabled = False
                ButServerDisConnect.Enabled = False

                MnuDisconnect.Enabled = False
                MnuViewConnectionString.Enabled = MnuDisconnect.Enabled
                ButConnectionString.Enabled = MnuDisconnect.Enabled
                ConMnuViewConnectionStr.Enabled = ConMnuDisconnect.Enabled

                MnuDropTempTables.Enabled = False


                Me.Text = MeText

                MnuTransfer.Enabled = False
                ConMnuTransfer.Enabled = False
                ButTransfer.Enabled = False

                MnuER.Enabled = False
                ButER.Enabled = MnuER.Enabled

                MnuSchemaCompare.Enabled = False
                ButSchemaCompare.Enabled = MnuSchemaCompare.Enabled

                StsBarPnl2.Text = GetSetServerVersion(CmbServerRef.Text, "")
                MnuView.Enabled = False


                Exit Sub
            End If

            ' From here on the node is treated as connected, so the connect and disconnect
            ' captions name the current server.
            ConMnuConnectAll.Text = "Connect New..."
            ConMnuDisconnect.Text = "Disconnect " & CmbServerRef.Text

            MnuDisconnect.Text = "Disconnect " & CmbServerRef.Text

            ButServerDisConnect.ToolTipText = "Disconnect " & CmbServerRef.Text

            ' The last-selection records are refreshed only while mCheckCount is zero, which keeps
            ' them stable while that count is non-zero.
            If mCheckCount = 0 Then
                pLastSelServer = CmbServerRef.Text
                pLastSelDB = CmbDatabaseRef.Text
                pLastSelObjType = ""

                mLastSelObjType = ""
                gCheckCount = 0
            End If

            ButSQLP.Enabled = True


            If (TVObjects.SelectedNode Is Nothing) Then TVObjects.SelectedNode = Nodex

            ' This is the same prefix test as above, now recorded in mLastSelServerType for the
            ' enablement rules further down.
            If Mid(TVObjects.SelectedNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                mLastSelServerType = "Sybase"

            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                mLastSelServerType = "Oracle"

            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                mLastSelServerType = "SQLServer"
            ElseIf Mid(TVObjects.SelectedNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                mLastSelServerType = "IBM DB2"
            End If

            'get the connection and set the mConectionServeType
            If (TVObjects.SelectedNode Is Nothing) Then TVObjects.SelectedNode = Nodex

            Try
                ' GetConnection is expected to set mCon, mServType and mConnectionServerType,
                ' which the next lines read. If it throws, the inner handler closes the reader and
                ' the method carries on with whatever mCon holds.
                GetConnection(TVObjects.SelectedNode, "")

                StsBarPnl2.Text = mConnectionServerType

                Try
                    StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
                Catch eX As Exception

                End Try


                'If we have already a open database, imediately switch to it
                If (mServType = "Sybase" Or mServType = "SQLServer") And CmbDatabaseRef.Text <> "[No Schema Selected]" Then

                    'if i close all tabs and then change to a open database, it takes the last sql sintax

                    CloseDBReader(mReader)
                    CloseDBReader(mLocalReader)
                    ' For Sybase and SQL Server an already open connection is pointed at the
                    ' chosen database. The readers are closed first so the database change does
                    ' not act on a connection that still has a reader open.
                    Dim temp As String
                    temp = CmbDatabaseRef.Text
                    ' Bracket quoting is removed before ChangeDatabase. For example, "[pubs]"
                    ' becomes "pubs".
                    If temp.Contains("[") Then temp = temp.Replace("[", "")
                    If temp.Contains("]") Then temp = temp.Replace("]", "")
                    mCon.ChangeDatabase(temp)


                End If

                ' Dropping temporary tables is offered only for Sybase and SQL Server connections.
                If mServType = "Sybase" Or mServType = "SQLServer" Then
                    MnuDropTempTables.Enabled = True
                Else
                    MnuDropTempTables.Enabled = False
                End If


            Catch ex As Exception
                CloseDBReader()
            End Try


            'Updates changes
            If Not mCon Is Nothing And (mLastSelServerType = "Oracle" Or mLastSelServerType = "IBM DB2" Or ((mLastSelServerType = "SQLServer" Or mLastSelServerType = "Sybase") And CmbDatabaseRef.Text <> "[No Schema Selected]")) Then
                ButRun.Enabled = True
                ConMnuRun.Enabled = True

                ' Only Oracle gets the commit-mode selector back, which matches it being the only
                ' type whose commit index follows the auto-commit flag.
                If mLastSelServerType = "Oracle" Then
                    CmbCommit.Enabled = True
                End If

                If mLastSelServerType <> "IBM DB2" Then
                    MnuQueryPlan.Enabled = True
                    ButQueryPlan.Enabled = True
                End If

                ' The global query-plan flag is set only when the toolbar toggle is both checked
                ' and usable, so a checked but disabled button has no effect.
                If ButQueryPlan.Checked = True And ButQueryPlan.Enabled = True Then
                    gShowQueryPlan = True
                End If


            End If


            ' Database search, the View menu and, except for DB2, the process monitor need only an
            ' open connection, not a selected database.
            If Not mCon Is Nothing Then
                ButDBSearch.Enabled = True
                MnuDBSearch.Enabled = True

                If mLastSelServerType <> "IBM DB2" Then
                    ButProcMon.Enabled = True
                    MnuProcessMonitor.Enabled = True
                End If

                MnuView.Enabled = True
                SetViewMenuItems()

            End If

            ' When the active tab is a process-monitor tab, the query, search and commit tools set
            ' above are switched off again, so this block has to come after them.
            If TabDisplayNew.SelectedTab IsNot Nothing AndAlso Mid(TabDisplayNew.SelectedTab.Name, 1, "TabProcMon".Length) = "TabProcMon" Then

                'disable the tool setTo No For ProcessMon windows
                MnuQueryPlan.Enabled = False
                ButQueryPlan.Enabled = False
                gShowQueryPlan = False
                MnuFileSearch.Enabled = False
                ButFileSearch.Enabled = False
                MnuGoToLine.Enabled = False
                ButRun.Enabled = False
                ConMnuRun.Enabled = False
                CmbCommit.Enabled = False


                ButDBSearch.Enabled = False
                MnuDBSearch.Enabled = False
            End If

            ' BEGIN 3-Sep-2002: Display the current connection in the title bar
            sSql = CStr(CmbServerRef.Text())
            ' Builds the title from the server text. For example, "SRV1 (sa)" becomes "SRV1 (sa"
            ' and then "SRV1\sa", which gives a title of MeText - [SRV1\sa].
            sSql = sSql.Replace(")", "")
            sSql = sSql.Replace(" (", "\")
            Me.Text = MeText & " - [" & sSql & "]"
            sSql = ""
            ' END 3-Sep-2002: 

        Catch eX As Exception
            ' BEGIN 3-Sep-2002: Display the current connection in the title bar
            Me.Text = MeText
            ' Any failure in the steps above resets the title and shows the exception message
            ' under the application name.
            System.Windows.Forms.MessageBox.Show("Error occured while reading Connection." & vbCrLf & vbCrLf & eX.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' END 3-Sep-2002: 
        End Try

        ' Reached only on paths that did not leave early, including after an error has been
        ' reported.
        CloseDBReader()


    End Sub


End Class
End Namespace
