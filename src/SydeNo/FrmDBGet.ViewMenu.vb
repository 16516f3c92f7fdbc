' Drives the View menu of a database object browser for Sybase, Oracle, SQL Server and IBM DB2
' connections. SetViewMenuItems sets which View items are enabled, visible and what they are
' labelled, based on mServType and whether CmbDatabaseRef holds a schema. A menu click passes the
' item caption to LoadViewTreeObjects, which uses the connection for the selected tree node,
' switches the database for Sybase and SQL Server, builds a query with GetDBSQLQuery and runs it
' through ButRunSQL in a SQL tab. CloseDBReader closes the shared readers mReader and mLocalReader
' around that work. The remaining handlers open the connection-string, export and schema-compare
' dialogs, and SchemaCompare sets global compare state before its dialog and clears it afterwards.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Imports System.Data.OleDb
Imports System
Imports Microsoft
Imports System.Drawing
Imports System.Windows.Forms


Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "View Menu"

    ''Enable/Disable based on DBMS
    Private Sub SetViewMenuItems()
        ' Any exception is swallowed, so a failure part way through leaves the menu items in
        ' whatever mix of states had been set up to that point.
        Try

            ' The caption is reset on every call because the DB2 branches rename it to "Aliases".
            ' Without the reset, switching from DB2 to another server would keep that label.
            MnuVwSynonyms.Text = "Synonyms" 'set default value

            ' This first Select sets only Enabled, and the second Select below sets Visible and
            ' Text. Order matters: the DB2 case below disables Databases, Groups and Users after
            ' this block may have enabled them, so DB2 always ends with those three disabled.
            Select Case CmbDatabaseRef.Text
                ' With no schema selected, Sybase and SQL Server leave only All Users and
                ' Databases usable, Oracle enables everything, and DB2 enables the object items.
                ' An unmatched server type leaves Enabled as it was.
                Case "[No Schema Selected]"
                    Select Case mServType 'Case When CmbDatabaseRef.Text = "[No Schema Selected]"
                        Case "Sybase"
                            'don't enable only following menus
                            MnuVwAllUsers.Enabled = True
                            MnuVwDatabases.Enabled = True

                            MnuVwTables.Enabled = False
                            MnuVwPrimaryKeys.Enabled = False
                            MnuVwForeignKeys.Enabled = False
                            MnuVwUniqueKeys.Enabled = False
                            MnuVwCheckConstraints.Enabled = False
                            MnuVwDefaults.Enabled = False
                            MnuVwRules.Enabled = False
                            MnuVwIndexes.Enabled = False
                            MnuVwTriggers.Enabled = False
                            MnuVwViews.Enabled = False
                            MnuVwProcedures.Enabled = False
                            MnuVwSequences.Enabled = False
                            MnuVwSynonyms.Enabled = False
                            MnuVwFunctions.Enabled = False
                            MnuVwPackages.Enabled = False
                            MnuVwPackageBodies.Enabled = False
                            MnuVwGroups.Enabled = False
                            MnuVwUsers.Enabled = False
                        Case "Oracle"
                            'don't enable only following menus
                            MnuVwAllUsers.Enabled = True
                            MnuVwDatabases.Enabled = True

                            MnuVwTables.Enabled = True
                            MnuVwPrimaryKeys.Enabled = True
                            MnuVwForeignKeys.Enabled = True
                            MnuVwUniqueKeys.Enabled = True
                            MnuVwCheckConstraints.Enabled = True
                            MnuVwDefaults.Enabled = True
                            MnuVwRules.Enabled = True
                            MnuVwIndexes.Enabled = True
                            MnuVwTriggers.Enabled = True
                            MnuVwViews.Enabled = True
                            MnuVwProcedures.Enabled = True
                            MnuVwSequences.Enabled = True
                            MnuVwSynonyms.Enabled = True
                            MnuVwFunctions.Enabled = True
                            MnuVwPackages.Enabled = True
                            MnuVwPackageBodies.Enabled = True
                            MnuVwGroups.Enabled = True
                            MnuVwUsers.Enabled = True
                        Case "SQLServer"
                            'don't enable only following menus
                            MnuVwAllUsers.Enabled = True
                            MnuVwDatabases.Enabled = True

                            MnuVwTables.Enabled = False
                            MnuVwPrimaryKeys.Enabled = False
                            MnuVwForeignKeys.Enabled = False
                            MnuVwUniqueKeys.Enabled = False
                            MnuVwCheckConstraints.Enabled = False
                            MnuVwDefaults.Enabled = False
                            MnuVwRules.Enabled = False
                            MnuVwIndexes.Enabled = False
                            MnuVwTriggers.Enabled = False
                            MnuVwViews.Enabled = False
                            MnuVwProcedures.Enabled = False
                            MnuVwSequences.Enabled = False
                            MnuVwSynonyms.Enabled = False
                            MnuVwFunctions.Enabled = False
                            MnuVwPackages.Enabled = False
                            MnuVwPackageBodies.Enabled = False
                            MnuVwGroups.Enabled = False
                            MnuVwUsers.Enabled = False

                        ' The DB2 branch never touches All Users, Databases, Packages, Package
                        ' Bodies, Groups or Users, so they keep their previous Enabled state.
                        ' Databases, Groups and Users are disabled later for DB2, and All Users,
                        ' Packages and Package Bodies stay hidden for it.
                        Case "IBM DB2"

                            'don't enable only following menus
                            MnuVwTables.Enabled = True
                            MnuVwPrimaryKeys.Enabled = True
                            MnuVwForeignKeys.Enabled = True
                            MnuVwUniqueKeys.Enabled = True
                            MnuVwCheckConstraints.Enabled = True
                            MnuVwDefaults.Enabled = True
                            MnuVwRules.Enabled = True
                            MnuVwIndexes.Enabled = True
                            MnuVwTriggers.Enabled = True
                            MnuVwViews.Enabled = True
                            MnuVwProcedures.Enabled = True
                            MnuVwSequences.Enabled = True
                            MnuVwSynonyms.Enabled = True
                            MnuVwSynonyms.Text = "Aliases"
                            MnuVwFunctions.Enabled = True
                    End Select
                ' Any text other than the no-schema marker enables every item, whatever the server
                ' type. Visibility below then decides which of them the user can actually see.
                Case Else
                    'Everyghing Enabled
                    MnuVwAllUsers.Enabled = True
                    MnuVwDatabases.Enabled = True

                    MnuVwTables.Enabled = True
                    MnuVwPrimaryKeys.Enabled = True
                    MnuVwForeignKeys.Enabled = True
                    MnuVwUniqueKeys.Enabled = True
                    MnuVwCheckConstraints.Enabled = True
                    MnuVwDefaults.Enabled = True
                    MnuVwRules.Enabled = True
                    MnuVwIndexes.Enabled = True
                    MnuVwTriggers.Enabled = True
                    MnuVwViews.Enabled = True
                    MnuVwProcedures.Enabled = True
                    MnuVwSequences.Enabled = True
                    MnuVwSynonyms.Enabled = True
                    MnuVwFunctions.Enabled = True
                    MnuVwPackages.Enabled = True
                    MnuVwPackageBodies.Enabled = True
                    MnuVwGroups.Enabled = True
                    MnuVwUsers.Enabled = True
            End Select


            ' Every server-specific item is hidden first, so each server case below only has to
            ' show its own. An unknown server type ends with all eight hidden. Items not listed
            ' here, such as Tables, Indexes, Views, Groups, Users and Databases, stay visible for
            ' every server.
            MnuVwAllUsers.Visible = False
            MnuVwDefaults.Visible = False
            MnuVwRules.Visible = False
            MnuVwSequences.Visible = False
            MnuVwSynonyms.Visible = False
            MnuVwFunctions.Visible = False
            MnuVwPackages.Visible = False
            MnuVwPackageBodies.Visible = False

            'setting default text for groups
            MnuVwGroups.Text = "Roles"

            ' Example: Oracle with a schema selected shows Sequences, Synonyms, Functions,
            ' Packages and Package Bodies and labels Databases as "Schemas". All Users, Defaults
            ' and Rules stay hidden for it.
            Select Case mServType
                Case "Sybase"
                    MnuVwAllUsers.Visible = True
                    MnuVwDatabases.Text = "Databases"
                    MnuVwDefaults.Visible = True
                    MnuVwRules.Visible = True
                    MnuVwGroups.Text = "Groups"
                Case "Oracle"
                    MnuVwDatabases.Text = "Schemas"
                    MnuVwSequences.Visible = True
                    MnuVwSynonyms.Visible = True
                    MnuVwFunctions.Visible = True
                    MnuVwPackages.Visible = True
                    MnuVwPackageBodies.Visible = True
                Case "SQLServer"
                    MnuVwAllUsers.Visible = True
                    MnuVwDatabases.Text = "Databases"
                    MnuVwDefaults.Visible = True
                    MnuVwRules.Visible = True
                    MnuVwFunctions.Visible = True
                Case "IBM DB2"
                    MnuVwDatabases.Text = "Schemas"
                    MnuVwSequences.Visible = True
                    MnuVwSynonyms.Visible = True
                    MnuVwSynonyms.Text = "Aliases"
                    MnuVwFunctions.Visible = True
                    ' These three are disabled for DB2 even when a schema is selected, which
                    ' overrides the Case Else above that enabled them.
                    MnuVwDatabases.Enabled = False
                    MnuVwGroups.Enabled = False
                    MnuVwUsers.Enabled = False
            End Select
        Catch ex As Exception
            'no handler defined
        End Try
    End Sub

    ''' <summary>
    ''' pObjType is the clicked menu caption, such as "Schemas", "Aliases" or "Groups", so captions
    ''' set in SetViewMenuItems must appear in the case lists below. pDBName is empty when no schema
    ''' is selected.
    ''' </summary>
    Private Sub LoadViewTreeObjects(ByVal pObjType As String, ByVal pDBName As String)


        'Taking backup of existing statusbar text
        Dim lTreeNode As System.Windows.Forms.TreeNode
        ' A top-level node ends the method before the Try. As a result, the cursor, the status
        ' text and the readers are not touched on that path.
        lTreeNode = TVObjects.SelectedNode
        If (lTreeNode.Level = 0) Then Exit Sub
        ' The status text is saved so the Finally block can put it back after the "Fetching ..."
        ' message.
        Dim lStsText As String = StsBarPnl1.Text
        Try
            If (lTreeNode.Level = 0) Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            GetConnection(lTreeNode, "")

            ' Called without an argument, this closes both shared readers, mReader and
            ' mLocalReader, before a new query is built.
            CloseDBReader()
            ' Only Sybase and SQL Server switch the connection's current database. Oracle and DB2
            ' instead pass the name into GetDBSQLQuery as the schema argument.
            If (pDBName <> "") And (mServType = "Sybase" Or mServType = "SQLServer") Then

                'let's change the database to the SSS
                CloseDBReader(mReader)
                CloseDBReader(mLocalReader)

                'remove []
                Dim removeValue As String
                ' Brackets are stripped before ChangeDatabase. For example, "[sales]" becomes
                ' "sales". Replace removes every bracket, including any inside the name.
                removeValue = pDBName
                If (removeValue.Contains("[") = True) Then
                    removeValue = removeValue.Replace("[", "")
                End If

                If (removeValue.Contains("]") = True) Then
                    removeValue = removeValue.Replace("]", "")
                End If

                mCon.ChangeDatabase(removeValue)
            End If

            'showing statusbar
            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Fetching " & pObjType & "... Please wait."

            StsBarPnl1.Icon = StsBarIcon.Icon
            ' sSql is cleared so that a server type matching no branch leaves it empty. In that
            ' case neither the SQL tab nor the query run below happens.
            sSql = ""

            ' Select Case True takes the first branch whose comparison is true. Each server branch
            ' accepts only the captions it supports, and any other caption resets the cursor and
            ' exits. The Finally block still restores the status text.
            Select Case True
                Case modDBGet_SubMain.mServType.Equals("Sybase")

                    Select pObjType
                        ' Sybase passes pDBName both as the database argument and as the schema
                        ' argument.
                        Case "Databases", "Tables", "Primary Keys", "Foreign Keys", "Unique Keys", "Check Constraints", "Defaults", "Rules", "Indexes", "Views", "Triggers", "Procedures", "Functions", "Groups", "Roles", "All Users", "Users"
                            'DatabaseComboBox , ssql changes, sender.text property will have the Menu item where this method is triggered
                            sSql = GetDBSQLQuery("Sybase", mConnectionServerType, pObjType, "TREE", pDBName, "", "", pDBName, "", gOraObjAccess, 0, 0, gObjectDelimiter, gDB2UnwantedUsers, "View") 'pDBName passed which contains DB name returned ClickEventhandler() 
                        Case Else
                            Me.Cursor = Cursors.Default
                            Exit Sub
                    End Select

                Case modDBGet_SubMain.mServType.Equals("Oracle")
                    ' Oracle and DB2 substitute "All Objects" when no schema is selected. The
                    ' substitute is passed only as the schema argument, while the database
                    ' argument stays empty.
                    If pDBName = "" Then
                        pDBName = "All Objects"
                    End If
                    'DatabaseComboBox , ssql changes, sender.text property will have the Menu item where this method is triggered
                    Select pObjType
                        Case "Schemas", "Tables", "Primary Keys", "Foreign Keys", "Unique Keys", "Check Constraints", "Indexes", "Views", "Triggers", "Procedures", "Synonyms", "Aliases", "Sequences", "Functions", "Packages", "Package Bodies", "Roles", "Users"
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, pObjType, "TREE", "", "", "", pDBName, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "View") 'pDBName passed which contains DB name returned ClickEventhandler() 
                        Case Else
                            Me.Cursor = Cursors.Default
                            Exit Sub
                    End Select

                Case modDBGet_SubMain.mServType.Equals("SQLServer")
                    Select pObjType
                        Case "Databases", "Tables", "Primary Keys", "Foreign Keys", "Unique Keys", "Check Constraints", "Defaults", "Rules", "Indexes", "Views", "Triggers", "Procedures", "Functions", "Roles", "All Users", "Users"
                            ' SQL Server uses the same argument layout as Sybase. "Groups" is
                            ' absent from its list because its caption stays "Roles".
                            sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, pObjType, "TREE", pDBName, "", "", pDBName, "", gOraObjAccess, 0, 0, gObjectDelimiter, gDB2UnwantedUsers, "View") 'pDBName passed which contains DB name returned ClickEventhandler() 
                        Case Else
                            Me.Cursor = Cursors.Default
                            Exit Sub
                    End Select

                Case modDBGet_SubMain.mServType.Equals("IBM DB2")

                    If pDBName = "" Then
                        pDBName = "All Objects"
                    End If
                    Select pObjType
                        Case "Tables", "Primary Keys", "Foreign Keys", "Unique Keys", "Check Constraints", "Indexes", "Views", "Triggers", "Procedures", "Synonyms", "Aliases", "Sequences", "Functions"
                            sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, pObjType, "TREE", "", "", "", pDBName, "", gOraObjAccess, 0, 0, gObjectDelimiter, gDB2UnwantedUsers, "View") 'pDBName passed which contains DB name returned ClickEventhandler() 
                        Case Else
                            Me.Cursor = Cursors.Default
                            Exit Sub
                    End Select
            End Select

            ' Results need a SQL tab. Any tab whose name starts with "TabSQL" counts as one;
            ' otherwise AddSQLWindow opens one before the query runs.
            If sSql <> "" Then
                'tab winodw should be there to show the results
                If Mid(TabDisplayNew.SelectedTab.Name, 1, 6) <> "TabSQL" Then
                    AddSQLWindow("", "", False, False)
                End If
            End If

            ' The query plan option, the Run button state and SQL logging are saved and overridden
            ' for this generated query. This lets it run without a plan or a log entry, even while
            ' Run is disabled, and the saved values are put back just after.
            Dim lQueryPlan As Boolean = gShowQueryPlan
            Dim lbButRunEnabled As Boolean = ButRun.Enabled
            Dim lbLogSQL As Boolean = gLogSQL

            gShowQueryPlan = False
            ButRun.Enabled = True
            gLogSQL = False
            'running the trimmed sql
            If (sSql <> "") Then
                ButRunSQL(False, "", "", sSql, False, "", "", "", "Function", False)
            End If
            'resetting back to values
            gLogSQL = lbLogSQL
            gShowQueryPlan = lQueryPlan
            ButRun.Enabled = lbButRunEnabled
        Catch Excep As Exception

            ' Permission errors are recognised by case-insensitive substrings of the message. They
            ' are reported as a schema access message instead of the raw error text.
            If Excep.Message.ToLower.Contains("not a valid user") Or Excep.Message.ToLower.Contains("not allowed") _
                Or Excep.Message.ToLower.Contains("not able to access") Or Excep.Message.ToLower.Contains("denied") Then

                If CmbDatabaseRef.Text = "[No Schema Selected]" Then
                    MessageBox.Show("Not a valid user in this Schema  ", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Not a valid user in '" & CmbDatabaseRef.Text & "' Schema  ", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                'showing error message
                MessageBox.Show("Error occured while fetching " & pObjType & vbCrLf & vbCrLf & Excep.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Finally
            ' Finally also runs on the early Exit Sub paths inside the Try. So once the Try is
            ' entered, the readers are closed, the status text is restored and the cursor is reset
            ' on every exit.
            CloseDBReader()

            'Restore the statusbar text
            StsBarPnl1.Text = lStsText
            SetStatus()

            'Set cursor as default arrow
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub MnuViewGeneric_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Option Strict Off lets sender.Text be read late-bound as the object type. The no-schema
        ' marker is mapped to an empty database name.
        LoadViewTreeObjects(sender.Text, IIf(CmbDatabaseRef.Text = "[No Schema Selected]", "", CmbDatabaseRef.Text))
    End Sub
#End Region

#Region "Close DB Reader"
    ''' <summary>
    ''' With a reader passed in, only that reader is closed. With Nothing, both shared readers are
    ''' closed; so CloseDBReader(mReader) while mReader is Nothing also closes mLocalReader.
    ''' IsClosed and Close are called late-bound, and errors are ignored.
    ''' </summary>
    Private Sub CloseDBReader(Optional ByRef pReader As Object = Nothing)
        Try
            If Not pReader Is Nothing Then
                If pReader.IsClosed = False Then
                    pReader.Close()
                End If
            Else
                If Not mReader Is Nothing Then
                    If mReader.IsClosed = False Then
                        mReader.Close()
                    End If
                End If

                If Not mLocalReader Is Nothing Then
                    If mLocalReader.IsClosed = False Then
                        mLocalReader.Close()
                    End If

                End If
            End If
        Catch ex As Exception
            'no handler defined
        End Try
    End Sub
#End Region

    Private Sub ViewConnectionString()
        Try
            ' The connection for the selected node is resolved first, and the dialog opens only if
            ' gConnectionString is non-blank afterwards.
            GetConnection(TVObjects.SelectedNode, "")
            If gConnectionString.Trim <> "" Then
                FrmViewConnStr.ShowDialog()
            End If
        Catch ex As Exception
            'no handler defined
        End Try
    End Sub

    'EventHandlers
    Private Sub ConMnuViewConnectionStr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuViewConnectionStr.Click
        ' The context menu and the main menu both route to the same routine, so both behave
        ' identically.
        ViewConnectionString()
    End Sub

    Private Sub MnuViewConnectionString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuViewConnectionString.Click
        ViewConnectionString()
    End Sub

    Private Sub MnuExportConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExportConnections.Click
        FrmExpImpCon.ShowDialog()
    End Sub

#Region "Schema Compare"
    Private Sub SchemaCompare()

        ' The method returns silently on a failed license check, or while a file is loading, SQL
        ' is executing or undo/redo is in progress.
        If Not LicenseCheck(False) Then Exit Sub

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        'Source server type and database name Source server name
        gTranSourceServerType = mServType
        ' Source server type, name and database are stored in globals before the schema check.
        ' They therefore stay set even when the method exits at the warning below.
        gTranSourceServerName = CmbServerRef.Text
        gTranSourceDB = CmbDatabaseRef.Text

        'Check if current database is selected or not .. if not... you can't tranfer Schema object.
        If gTranSourceDB = "[No Schema Selected]" Then
            ' The no-schema marker text means nothing is selected, so a comparison cannot start.
            MessageBox.Show("Please select a Schema to compare.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'To keep the DDL Header Information
        Dim lbAddDDLHeaderInScript As Boolean = gAddDDLHeaderInScript

        'multiple targets are there... check other appropriate server for the selected source DB is exists
        gTranTargetServers = GetConnectedServers(gTranSourceServerName, gTranSourceServerType)

        ' The comparing flag stays true only while the modal dialog is open and is cleared at the
        ' end of this method.
        gSchemaComparing = True

        'Default value
        gAddDDLHeaderInScript = False
        ' The compare options start false on each run, and the DDL header option is switched off.
        ' The header value saved earlier is restored after the dialog closes.
        gSchCompPrimaryKeys = False
        gSchCompUniqueKeys = False
        gSchCompForeignKeys = False
        gSchCompCheckConstraints = False
        gSchCompIndexes = False
        gSchCompDefaults = False
        gSchCompRules = False

        ' ShowDialog blocks until the dialog closes, so the resets below run only afterwards.
        ' Choices made in the dialog therefore do not carry into later work.
        FrmSchemaCompare.ShowDialog()

        gSchCompPrimaryKeys = False
        gSchCompUniqueKeys = False
        gSchCompForeignKeys = False
        gSchCompCheckConstraints = False
        gSchCompIndexes = False
        gSchCompDefaults = False
        gSchCompRules = False

        gAddDDLHeaderInScript = lbAddDDLHeaderInScript

        gSchemaComparing = False

    End Sub


#End Region

End Class

End Namespace
