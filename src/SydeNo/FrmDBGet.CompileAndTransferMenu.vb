' Supports an Oracle-style object tree and a data-transfer dialog from the main database form.
' CompileObject reads the selected tree node's tag and its parent and grandparent captions to work
' out owner, name and object type. It loads the object's source into RTxtExport and runs it as SQL
' in a SQL tab. The transfer routines copy the current server and schema into shared gTran
' globals, build a newline list of servers from the four root nodes (Sybase, Oracle, SQLServer,
' IBM DB2), and fill a combo with a server's child schema nodes. Several handlers close menus
' while the shared busy flags gSQLFileLoading, gSQLExecuting or gDoingUndoRedo are set.
Imports System
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel 'Add Reference Microsoft Excel <ver.> Object Library (In COM Tab)
Imports System.Data.oracleClient
Imports System.ComponentModel
Imports System.Drawing

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the selected object's DDL and runs it so the database recompiles it. The node turns
    ''' red when the run fails and black when it succeeds.
    ''' </summary>
    Private Sub CompileObject()

    'Prepare script and execute it to compile the current object

        Dim mCurrentNode As TreeNode
        Dim mParentNode As String
        Dim mScriptHeaderStatus As Boolean
        Dim mText As String
        Dim mScript As String
        Dim mOwner As String
        Dim mObjectName As String
        Dim mArr() As String
        Dim mType As String
        Dim mObject As String
        Dim mOriginalShowQueryPlanState As Boolean
    'Check status of Command execution
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If

        ' These two exits come before the Try block, so nothing has been changed yet and the
        ' Finally restore is not needed.
        If LicenseCheck(False) = False Then Exit Sub

        ' These globals are changed below and put back in Finally, so they must be captured first.
        mOriginalShowQueryPlanState = gShowQueryPlan
        mScriptHeaderStatus = gAddDDLHeaderInScript
        ' Captured before the Try so that Finally restores the right status text even if the sub
        ' exits at the null-node check.
        mScript = StsBarPnl1.Text

        Try
            mCurrentNode = TVObjects.SelectedNode
            If mCurrentNode Is Nothing Then
                Exit Sub
            End If

            ' A root node has no parent, so this line throws and the error message box is shown
            ' instead.
            mParentNode = mCurrentNode.Parent.Text     'this gets the parent node from where the object i.e. the selected node is clicked
            mText = ""
        'Check Connection to Server
            GetConnection(mCurrentNode, "")
        'Get original header status and set new
            mScriptHeaderStatus = gAddDDLHeaderInScript
            mOwner = ""
            mObjectName = ""
            mType = ""

        'Get Object Text
            mArr = Split(mCurrentNode.Tag, gObjectDelimiter)

            ' Removes the count suffix from the folder caption. For "Triggers (5)", InStr gives
            ' 10, Mid keeps "Triggers " and the next line makes it "TRIGGERS".
            If mParentNode.Contains("(") Then
                mParentNode = Mid(mParentNode, 1, InStr(mParentNode, "(") - 1)
            End If
            mParentNode = mParentNode.ToUpper.Trim

        'Check to see if object type is a trigger, because the name can be duplicate
            mOwner = mCurrentNode.Parent.Parent.Text
            ' Trigger tags keep the name one field later than other objects. Under an "All
            ' Objects" grandparent, the owner comes from tag field 1 instead of the caption.
            If mParentNode = "TRIGGERS" Then
                If mOwner = "All Objects" Then
                    mOwner = mArr(1)
                    mObjectName = mArr(3)
                Else
                    mObjectName = mArr(3)
                End If
            Else
                If mOwner = "All Objects" Then
                    mOwner = mArr(1)
                    mObjectName = mArr(2)
                Else
                    mObjectName = mArr(2)
                End If
            End If

            ' The DDL header is turned off only while the code is extracted, so the script run
            ' below holds just the object body.
            gAddDDLHeaderInScript = False

            StsBarPnl1.Icon = StsBarIcon.Icon
            mScript = StsBarPnl1.Text
            StsBarPnl1.Text = "Extracting... Please wait."
            Me.Cursor = Cursors.WaitCursor
            StsBarPnl1.Icon = StsBarIcon.Icon

            ' LoadObjectCode leaves the extracted text in RTxtExport, which the next lines read.
            LoadObjectCode(mCurrentNode.Parent.Parent.Text, mParentNode, mCurrentNode.Text, True, Mid(mCurrentNode.Tag, 1, 5).Trim, mCurrentNode.Tag, Nothing, False, False, False)
            gAddDDLHeaderInScript = mScriptHeaderStatus
            mText = RTxtExport.Text

            ' The type keyword comes from the first four letters of the folder caption, e.g.
            ' "Procedures (3)" gives "PROC", which becomes PROCEDURE.
            mObject = Mid(mCurrentNode.Parent.Text, 1, 4).Trim.ToUpper
            If mObject = "PROC" Then
                mType = "PROCEDURE"
            ElseIf mObject = "FUNC" Then
                mType = "FUNCTION"
            ElseIf mObject = "PACK" Then
                mType = "PACKAGE"
            ElseIf mObject = "TRIG" Then
                mType = "TRIGGER"
            ElseIf mObject = "VIEW" Then
                mType = "VIEW"
            End If
            ' "Package Bodies" also starts with "PACK", so it first maps to PACKAGE and is then
            ' overridden here to PACKAGE BODY.
            If Mid(mCurrentNode.Parent.Text, 1, 14).Trim.ToUpper = "PACKAGE BODIES" Then
                mType = "PACKAGE BODY"
            End If

            ' Empty extracted text skips the run, and the node colour stays unchanged.
            If mText.Trim <> "" Then
            'Create new window if current window is not a SQL window
                If Mid(TabDisplayNew.SelectedTab.Name, 1, 6) <> "TabSQL" Then
                    AddSQLWindow("", "", False, False)
                End If

            'Execute SQL command
                gShowQueryPlan = False
                ' The query plan flag is off for this run only and is restored in Finally.
                If ButRunSQL(False, "", "", mText, True, mType, mOwner, mObjectName, "Function", True) = False Then
                    mCurrentNode.ForeColor = Color.Red
                Else
                    mCurrentNode.ForeColor = Color.Black
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while trying to compile." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' These restores run on success, on error and on the early exit inside the Try, so the
            ' shared settings never stay changed.
            gShowQueryPlan = mOriginalShowQueryPlanState
            gAddDDLHeaderInScript = mScriptHeaderStatus
            Me.Cursor = Cursors.Default
            StsBarPnl1.Text = mScript
            StsBarPnl1.Icon = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This and the next three handlers close their drop-downs while an undo or redo is in
    ''' progress, so no menu command can run mid-operation.
    ''' </summary>
    Private Sub MnuOptions_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles MnuOptions.DropDownOpening
        If gDoingUndoRedo Then MnuOptions.DropDown.Close()
    End Sub

    Private Sub MnuTools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuTools.Click
        If gDoingUndoRedo Then MnuTools.DropDown.Close()
    End Sub

    Private Sub MnuServer_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles MnuServer.DropDownOpening
        If gDoingUndoRedo Then MnuServer.DropDown.Close()
    End Sub

    Private Sub MnuFile_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles MnuFile.DropDownOpening
        If gDoingUndoRedo Then MnuFile.DropDown.Close()
    End Sub

    Private Sub ContextMenuStrip1_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles ContextMenuStrip1.Closed
        RepaintTabs()       'This will repaint the tabs to solve the tab disappearing issue
    End Sub

    ''' <summary>
    ''' Closes the context menu while a file is loading, SQL is running or undo/redo is active.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            ContextMenuStrip1.Close()
        End If
    End Sub

    Private Sub MnuLogFilePath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuLogFilePath.Click
        ' Sets the shared mode flag before the modal dialog opens.
        gOptionsOpenMode = "LOGFILE"
        FrmAutoUpdate.ShowDialog()
    End Sub

    Private Sub MnuLogSQL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuLogSQL.Click
        ' The checked state is saved to settings, and the log path item is enabled only while
        ' logging is on.
        ' under Mono a CheckOnClick item that has a submenu is not toggled by its click
        If Type.GetType("Mono.Runtime") IsNot Nothing Then MnuLogSQL.Checked = Not MnuLogSQL.Checked
        ' The checked state is kept in both My.Settings and gLogSQL, so the saved setting and the
        ' live flag agree.
        If MnuLogSQL.Checked = True Then
            My.Settings.LogFile = True
            MnuLogFilePath.Enabled = True
            gLogSQL = True
        Else
            My.Settings.LogFile = False
            MnuLogFilePath.Enabled = False
            gLogSQL = False
        End If
        ' Saves the setting to disk and then re-reads it.
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

#Region "Data Transfer"
    Private Sub MnuTransfer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuTransfer.Click
        DataTransfer()
    End Sub

    ''' <summary>
    ''' Copies the current source server and schema into shared gTran globals. It then builds the
    ''' target server list and opens the transfer dialog. The globals must be filled before
    ''' ShowDialog.
    ''' </summary>
    Private Sub DataTransfer()

        If LicenseCheck(False) = False Then Exit Sub      'False because there is no function login prompt in this sub

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If

        gTranSourceServerType = mServType
        gTranSourceServerName = CmbServerRef.Text
        gTranSourceDB = CmbDatabaseRef.Text

        gTranSourceServerType = gTranSourceServerType.Trim

        If gTranSourceServerName.Contains("(") Then
        End If

        ' With no schema chosen on Oracle or IBM DB2, the source becomes "All Tables".
        If gTranSourceDB = "[No Schema Selected]" And (gTranSourceServerType = "Oracle" Or gTranSourceServerType = "IBM DB2") Then
            gTranSourceDB = "All Tables"
        End If

    'Get list of connected servers and list it in the frmDataTransfer form
        gTranTargetServers = GetConnectedServers(gTranSourceServerName, "")

        FrmDataTransfer.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns every child server name under the chosen root, or under all four roots when the type
    ''' is empty, each name followed by vbNewLine. For example, servers A and B give "A" &amp;
    ''' vbNewLine &amp; "B" &amp; vbNewLine.
    ''' </summary>
    Private Function GetConnectedServers(Optional ByVal pSourceServer As String = "", Optional ByVal pSourceServerType As String = "") As String
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mServer As String = ""
            Dim mCount As Integer = 0

            Dim mI As Integer

            If pSourceServer = "" Then
                pSourceServer = gTranSourceServerName
            End If

            ' Root nodes are indexed by platform: 0 Sybase, 1 Oracle, 2 SQLServer, 3 IBM DB2. The
            ' tree must keep this order.
            If pSourceServerType = "Sybase" Or pSourceServerType = "" Then
                For mI = 0 To TVObjects.Nodes(0).GetNodeCount(False) - 1     'Sybase
                    ' Server nodes whose selected image index is 1 are left out of the list.
                    If TVObjects.Nodes(0).Nodes(mI).SelectedImageIndex <> 1 Then
                        mServer = mServer & TVObjects.Nodes(0).Nodes(mI).Text.ToString & vbNewLine
                    End If
                Next mI
            End If

            If pSourceServerType = "Oracle" Or pSourceServerType = "" Then
                For mI = 0 To TVObjects.Nodes(1).GetNodeCount(False) - 1     'Oracle
                    If TVObjects.Nodes(1).Nodes(mI).SelectedImageIndex <> 1 Then
                        mServer = mServer & TVObjects.Nodes(1).Nodes(mI).Text.ToString & vbNewLine
                    End If
                Next mI
            End If

            If pSourceServerType = "SQLServer" Or pSourceServerType = "" Then
                For mI = 0 To TVObjects.Nodes(2).GetNodeCount(False) - 1     'SQLServer
                    If TVObjects.Nodes(2).Nodes(mI).SelectedImageIndex <> 1 Then
                        mServer = mServer & TVObjects.Nodes(2).Nodes(mI).Text.ToString & vbNewLine
                    End If
                Next mI
            End If

            If pSourceServerType = "IBM DB2" Or pSourceServerType = "" Then
                For mI = 0 To TVObjects.Nodes(3).GetNodeCount(False) - 1     'IBM DB2
                    If TVObjects.Nodes(3).Nodes(mI).SelectedImageIndex <> 1 Then
                        mServer = mServer & TVObjects.Nodes(3).Nodes(mI).Text.ToString & vbNewLine
                    End If
                Next mI
            End If
            GetConnectedServers = mServer
        Catch ex As Exception
            ' Any error, such as a missing root node, gives an empty list instead of a partial
            ' one.
            GetConnectedServers = ""
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Fills CmbDatabases with the child nodes of the server named pServerName. It also records
    ''' that server's platform in FrmDataTransfer as source or target, as pSourceServer decides.
    ''' </summary>
    Sub GetTransDatabases(ByRef CmbDatabases As ComboBox, ByVal pServerName As String, Optional ByVal pSourceServer As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mConnectionString As String = ""
            Dim mServer As TreeNode = Nothing
            Dim mServerFound As Boolean = False
            Dim mCount As Integer = 0
            Dim mServType As TreeNode = Nothing

        'Clear database list
            CmbDatabases.Items.Clear()

        'Sybase
            For Each mServer In TVObjects.Nodes(0).Nodes
                ' Names are compared after trimming. Roots are searched in platform order, so a
                ' name that appears under both Sybase and Oracle resolves to Sybase.
                If pServerName.Trim = mServer.Text.Trim Then
                    mServerFound = True
                    Exit For
                End If
            Next

            If Not mServerFound Then
                For Each mServer In TVObjects.Nodes(1).Nodes
                    If pServerName.Trim = mServer.Text.Trim Then
                        mServerFound = True
                        Exit For
                    End If
                Next
            End If

            If Not mServerFound Then
                For Each mServer In TVObjects.Nodes(2).Nodes
                    If pServerName.Trim = mServer.Text.Trim Then
                        mServerFound = True
                        Exit For
                    End If
                Next
            End If

            If Not mServerFound Then
                For Each mServer In TVObjects.Nodes(3).Nodes
                    If pServerName.Trim = mServer.Text.Trim Then
                        mServerFound = True
                        Exit For
                    End If
                Next
            End If

            ' When a For Each ends without a match, mServer keeps the last node visited. The
            ' mServerFound flag is therefore what proves a real match.
            If Not mServer Is Nothing And mServerFound = True Then
                ' The platform comes from the first segment of the node's FullPath, which is the
                ' root caption.
                If Mid(mServer.FullPath, 1, "Sybase".Length) = "Sybase" Then
                    If pSourceServer = False Then
                        FrmDataTransfer.mTargetServerType = "Sybase"
                    Else
                        FrmDataTransfer.mSourceServerType = "Sybase"
                    End If
                ElseIf Mid(mServer.FullPath, 1, "Oracle".Length) = "Oracle" Then
                    If pSourceServer = False Then
                        FrmDataTransfer.mTargetServerType = "Oracle"
                    Else
                        FrmDataTransfer.mSourceServerType = "Oracle"
                    End If
                ElseIf Mid(mServer.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                    If pSourceServer = False Then
                        FrmDataTransfer.mTargetServerType = "SQLServer"
                    Else
                        FrmDataTransfer.mSourceServerType = "SQLServer"
                    End If
                ElseIf Mid(mServer.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                    If pSourceServer = False Then
                        FrmDataTransfer.mTargetServerType = "IBM DB2"
                    Else
                        FrmDataTransfer.mSourceServerType = "IBM DB2"
                    End If
                End If

                For Each mServType In mServer.Nodes
                    ' Child nodes whose captions begin with "Users", "Roles" or "All Objects" are
                    ' skipped. Every other child caption is added as a schema.
                    If Not Mid(mServType.Text, 1, "Users".Length) = "Users" And Not Mid(mServType.Text, 1, "Roles".Length) = "Roles" And Not Mid(mServType.Text, 1, "All Objects".Length) = "All Objects" Then
                        If Mid(mServType.Text, 1, "All Objects".Length) = "All Objects" Then
                            CmbDatabases.Items.Add("All Tables")
                        Else
                            CmbDatabases.Items.Add(mServType.Text)
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            ' On error, the combo is left empty rather than partly filled.
            CmbDatabases.Items.Clear()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region


End Class
End Namespace
