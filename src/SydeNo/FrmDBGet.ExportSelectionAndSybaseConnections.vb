' Exports the database objects selected in the object tree into folders on disk, and handles
' several toolbar and menu actions: connect, disconnect, export, clearing the baseline and opening
' the key generator. It also loads, looks up and clears the Sybase connections saved in
' application settings. SelectExportTreeObjects finds the last selected server and database nodes
' in TVObjects and, depending on ExtractMode, calls StoreFiles once per object-type folder or once
' for the selected type. It then updates the baseline EXT file and opens the output folder in
' Explorer. Saved Sybase connections are read as five-field records that share the global
' gConnections array, so the loader and the lookup both overwrite it.
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Diagnostics
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    Public Sub SelectExportTreeObjects()
        ' If LicenseCheck(False) fails, nothing is touched, including the cleanup in the Finally
        ' block below.
        If Not LicenseCheck(False) Then
            Exit Sub
        End If
        Try

            Dim i As Integer
            Dim pDB As String
            Dim pFolder As String
            Dim pNode As TreeNode
            Dim ServerNode As TreeNode
            Dim DBNode As TreeNode
            Dim pPrevFolder As String

            Try

                pPrevFolder = ""
                '----Add objects from Sybase tree node
                ServerNode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(0).Nodes, False, False)
                If ServerNode Is Nothing Then
                    '----Add objects from Oracle tree node
                    ServerNode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(1).Nodes, False, False)
                End If
                If ServerNode Is Nothing Then
                    '----Add objects from SQL Server tree node
                    ServerNode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(2).Nodes, False, False)
                End If
                If ServerNode Is Nothing Then
                    '----Add objects from DB2 tree node
                    ServerNode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(3).Nodes, False, False)
                End If
                If ServerNode Is Nothing Then
                    MessageBox.Show("Error occured while fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                DBNode = GetTreeNode(TVObjects, mLastSelDB, ServerNode.Nodes, False, False)
                If DBNode Is Nothing Then
                    MessageBox.Show("Error occured while fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' A True value when the run ends is reported as "Extract completed with errors".
                mExractStatus = False
                '----Export objects
                pFolder = gFolderPath

                '----Set the mode of the extraction
                ExtractMode = FrmExport.gExtractMode
                ' Baseline revision state is reset before LoadBaselineFromEXTFile runs, so nothing
                ' from a previous extract remains in it.
                ReDim pUpdBase_Rev(2, 0)
                ReDim gFileBase_Rev(0)
                LoadBaselineFromEXTFile()
                gRevisionsChanged = False

                '----Export all selected objects types
                '---------------------------------------
                If ExtractMode = 1 Or ExtractMode = 3 Or ExtractMode = 5 Then 'Get baseline folder name from ext file only if export all filtered EXTNs objects else get from tree selection

                    ' Each child of the database node is an object-type node whose label may carry
                    ' a bracketed suffix.
                    For i = 0 To DBNode.GetNodeCount(False) - 1
                        If gCancelExtract Then
                            Exit For
                        End If
                        pDB = DBNode.Nodes(i).Text.ToUpper.Trim
                        If InStr(pDB, "(") > 0 Then
                            ' The bracketed part is cut off before matching, so "Procedures (5)"
                            ' becomes "PROCEDURES" and is then looked up in ExportTypes.
                            pDB = Mid(pDB, 1, InStr(pDB, "(") - 1).Trim
                        End If
                        If ExportTypes.Contains(pDB) Then
                            pNode = DBNode.Nodes(i)
                            ' And binds tighter than Or, so this reads as (mode 3 And the type has
                            ' a baseline entry) Or mode 1 Or mode 5. Mode 3 therefore exports only
                            ' the types recorded in the baseline file.
                            If ExtractMode = 3 And CheckBaselineTypeInFileExists(pNode.Text) Or ExtractMode = 1 Or ExtractMode = 5 Then
                                LoadTreeObjects(pNode)
                                TVObjects.SelectedNode = pNode
                                If gCancelExtract Then
                                    Exit For
                                End If
                                ' Nodes whose selected image index is at or above
                                ' gNoImageIndexStart are passed to ToggleSelection, with
                                ' mToggleClick set first.
                                If pNode.SelectedImageIndex >= gNoImageIndexStart Then
                                    mToggleClick = True
                                    ToggleSelection(pNode)
                                End If
                                If pNode.GetNodeCount(False) > 0 Then
                                    ' pPrevFolder keeps the base folder, which is the one opened
                                    ' in Explorer at the end. pFolder is never changed, so each
                                    ' type's subfolder is created beside the others rather than
                                    ' nested inside them.
                                    pPrevFolder = pFolder
                                    ' The subfolder is named after the node text before any "(",
                                    ' so "TABLES (12)" writes into pFolder\TABLES.
                                    gFolderPath = pFolder & "\" & If(InStr(pNode.Text, "(") > 0, Mid(pNode.Text, 1, InStr(pNode.Text, "(") - 1).Trim, pNode.Text.Trim)
                                    Dim pDir As New IO.DirectoryInfo(gFolderPath)
                                    If gCancelExtract Then
                                        Exit For
                                    End If
                                    If Not pDir.Exists Then 'Create SQL folder
                                        Try
                                            pDir.Create()
                                        Catch ex As Exception
                                            MessageBox.Show("Error occured while attempting to create folder." & vbNewLine & vbNewLine & gFolderPath & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Exit Sub
                                        End Try
                                    ElseIf ExtractMode <> 5 Then
                                        If MessageBox.Show("Source files will be overwritten if it already exist in " & gFolderPath & "." & vbNewLine & vbNewLine & "Do you wish to continue ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                            Exit Sub
                                        End If
                                    End If
                                    ' StoreFiles writes into gFolderPath, which at this point is
                                    ' the per-type subfolder set above.
                                    StoreFiles()
                                    '----Delete the folder if it is empty
                                    Try
                                        ' A non-recursive Delete fails on a folder that holds
                                        ' files, and the exception is swallowed, so only empty
                                        ' folders are removed. The parent is tried only when the
                                        ' subfolder was actually deleted.
                                        pDir.Delete()
                                        pDir.Parent.Delete()
                                    Catch ex As Exception
                                    End Try
                                    If gCancelExtract Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                    '----Export the selected objects only
                    '---------------------------------------
                ElseIf ExtractMode = 2 Or ExtractMode = 3 Then

                ElseIf ExtractMode = 4 Then
                    '----Add the selected objects for extract
                    ServerNode = GetTreeNode(TVObjects, pLastSelObjType, DBNode.Nodes, False, True)
                    If ServerNode Is Nothing Then
                        MessageBox.Show("Error occured while fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    '----Export objects
                    pPrevFolder = gFolderPath
                    Dim pDir As New IO.DirectoryInfo(gFolderPath)
                    If Not gCancelExtract Then
                        If Not pDir.Exists Then 'Create folder
                            Try
                                pDir.Create()
                            Catch ex As Exception
                                MessageBox.Show("Error occured while attempting to create folder." & vbNewLine & vbNewLine & gFolderPath & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End Try
                        ElseIf MessageBox.Show("Source files will be overwritten if it already exist in " & gFolderPath & "." & vbNewLine & vbNewLine & "Do you wish to continue ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                    StoreFiles()
                End If
                ' The baseline file is rewritten with ExportTypes only after mode 1 or 2 runs, and
                ' only when a baseline EXT file name is set.
                If gBaselineEXTFile <> "" And (ExtractMode = 1 Or ExtractMode = 2) Then
                    WriteBaselineInEXTFile(ExportTypes)
                End If

                CloseAccess()

                ' Cancellation skips both the result message and the opening of the folder. The
                ' cursor is reset here because this path returns early.
                If gCancelExtract Then
                    pUpdBase_Rev = Nothing
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Extract cancelled.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                '----Show Extract success message and launch folder
                Dim pMsg As String = ""
                If mExractStatus = False Then
                    ' With no errors flagged, an empty export grid is reported as "nothing to
                    ' extract" rather than as success.
                    If FrmExport.grdView.RowCount = 0 Then
                        pMsg = "No objects are available to extract."
                    Else
                        pMsg = "Extract completed successfully."
                    End If
                Else
                    pMsg = "Extract completed with errors."
                End If
                Try
                    ' Re-baselining is offered only after a mode 3 run that changed revisions and
                    ' has baseline types. If the user answers No, the question itself already
                    ' showed the result, so no second message appears.
                    If gBaselineEXTFile <> "" And ExtractMode = 3 And gBaselineTypes <> "" And gRevisionsChanged Then
                        If MessageBox.Show(pMsg & vbNewLine & vbNewLine & "Would you like to re-baseline the extracted objects ?" & vbNewLine & vbNewLine & "File revisions will not be overwritten in baseline folder.", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            WriteBaselineInEXTFile(gBaselineTypes)
                            gRevisionsChanged = False
                            MessageBox.Show("Re-baselining completed successfully.", gAppName, MessageBoxButtons.OK)
                            Exit Try
                        End If
                    Else
                        MessageBox.Show(pMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch 'Buf# B_0003
                    MessageBox.Show(pMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
postOpenFolder:
                ReDim pUpdBase_Rev(2, 0)
                Try 'Buf# B_0002
                    ' pPrevFolder stays "" when no type folder was processed. Building a
                    ' DirectoryInfo from "" then throws, and the silent Catch skips opening
                    ' Explorer.
                    Dim pDir As New IO.DirectoryInfo(pPrevFolder)
                    If pDir.Exists Then
                        Dim psi As New System.Diagnostics.ProcessStartInfo("Explorer")
                        ' The path is quoted so Explorer receives a folder containing spaces as a
                        ' single argument.
                        psi.Arguments = """" & pPrevFolder & """"
                        psi.WindowStyle = ProcessWindowStyle.Normal
                        ' Pending UI messages are processed so the form repaints before Explorer
                        ' starts.
                        Application.DoEvents()
                        Process.Start(psi)
                    End If
                Catch
                End Try

            Catch ex As Exception
                MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Finally
            ' This cleanup runs on every exit after the license check, including the early Exit
            ' Sub paths. It clears revision state and returns ExtractMode to -1.
            ReDim gFileBase_Rev(0)
            gRevisionsLstBox.Items.Clear()
            ExtractMode = -1
        End Try
    End Sub

    Private Sub MnuExportSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExportSel.Click
        ShowExportDialog()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The tick handler runs its start-up work once: the timer is stopped before anything else.
        Timer1.Stop()
        Timer1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        StsBarPnl1.Icon = StsBarIcon.Icon
        StsBarPnl1.Text = "Initializing... Please wait."
        StsBarPnl1.Icon = StsBarIcon.Icon
        Me.Text = " " & gAppName & " - " & "Initializing... Please wait."
        Application.DoEvents()
        ' Start-up first calls PutAccLogIn and then LoadSavedExtns, while the wait cursor and the
        ' "Initializing" status are shown.
        PutAccLogIn()
        LoadSavedExtns()
        StsBarPnl1.Text = "Ready"
        StsBarPnl1.Icon = Nothing
        Me.Text = " " & gAppName
        ' MeText keeps the plain title restored above.
        MeText = Me.Text
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MnuKeyGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuKeyGen.Click
        Dim Response As String = ""
        Response = InputBox("Please enter your Admin password.", "Admin password")
        ' A blank entry returns silently, and so does Cancel, because InputBox returns an empty
        ' string.
        If Response.Trim = "" Then
            Exit Sub
        End If
        ' The key generator opens only when the entry equals a fixed value. Any other non-blank
        ' entry shows an error.
        If Response = "<ADMIN_PASSWORD>" Then
            FrmKeyGen.ShowDialog()
        Else
            MessageBox.Show("Incorrect password. Please contact " & gAppProdName & "  support.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub ButServerConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButServerConnect.Click
        ' Connecting is ignored while a SQL file is loading, a statement is executing, or an undo
        ' or redo is in progress. The disconnect, export and clear-baseline handlers below use the
        ' same guard.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        ShowConnectDialog()
    End Sub

    Private Sub ButServerDisConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButServerDisConnect.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        RemoveConnection(False)
    End Sub

    Private Sub ButExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExport.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        ShowExportDialog()
    End Sub

    Private Sub MnuClearBaseline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuClearBaseline.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        If Not isBaselineFileExists() Then
            MessageBox.Show("No Baseline has been created yet.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you want to clear all the saved baseline information ?" & vbNewLine & vbNewLine & "Extracted files will not be deleted.", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Passing True to DeleteBaselineFolderFromINDFile clears all baseline records. Per the
            ' prompt, the extracted files are left in place.
            DeleteBaselineFolderFromINDFile(True)
        End If
    End Sub

    Private Sub ClearSavedConnections(ByVal pServer As String, ByVal pConfirm As Boolean)
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Try
            Dim j As Integer
            Dim pResult As Integer
            ' When pConfirm is False, pResult keeps its default of 0, and the "Or pConfirm =
            ' False" test below lets the clear go ahead without a prompt.
            If pConfirm Then pResult = MessageBox.Show("Are you sure you want to clear all the saved " & pServer & " connections ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If pResult = Windows.Forms.DialogResult.Yes Or pConfirm = False Then
                ' Only the four exact names shown are recognised. Any other value clears no
                ' setting but still saves and reloads the settings.
                If pServer = "Sybase" Then
                    My.Settings.SybaseConn = ""
                ElseIf pServer = "Oracle" Then
                    My.Settings.OracleConn = ""
                ElseIf pServer = "SQLServer" Then
                    My.Settings.SQLConn = ""
                ElseIf pServer = "IBM DB2" Then
                    My.Settings.DB2Conn = ""
                End If
                My.Settings.Save()
                My.Settings.Reload()
                If pServer = "Sybase" Then
                    ' The loop runs backwards so that removing a node does not shift the indexes
                    ' still to be visited. Only saved entries (Tag "-999") with no loaded children
                    ' are removed, so expanded connections stay in the tree.
                    For j = (TVObjects.Nodes(0).GetNodeCount(False) - 1) To 0 Step -1
                        If TVObjects.Nodes(0).Nodes(j).Tag = "-999" And TVObjects.Nodes(0).Nodes(j).GetNodeCount(False) = 0 Then
                            TVObjects.Nodes(0).Nodes(j).Remove()
                        End If
                    Next
                    gConnSaved = False
                    MnuClearSybase.Enabled = False
                ElseIf pServer = "Oracle" Then
                    For j = (TVObjects.Nodes(1).GetNodeCount(False) - 1) To 0 Step -1
                        If TVObjects.Nodes(1).Nodes(j).Tag = "-999" And TVObjects.Nodes(1).Nodes(j).GetNodeCount(False) = 0 Then
                            TVObjects.Nodes(1).Nodes(j).Remove()
                        End If
                    Next
                    gOraConnSaved = False
                    MnuClearOracle.Enabled = False
                ElseIf pServer = "SQLServer" Then
                    For j = (TVObjects.Nodes(2).GetNodeCount(False) - 1) To 0 Step -1
                        If TVObjects.Nodes(2).Nodes(j).Tag = "-999" And TVObjects.Nodes(2).Nodes(j).GetNodeCount(False) = 0 Then
                            TVObjects.Nodes(2).Nodes(j).Remove()
                        End If
                    Next
                    gSQLConnSaved = False
                    MnuClearSQL.Enabled = False
                ElseIf pServer = "IBM DB2" Then
                    For j = (TVObjects.Nodes(3).GetNodeCount(False) - 1) To 0 Step -1
                        If TVObjects.Nodes(3).Nodes(j).Tag = "-999" And TVObjects.Nodes(3).Nodes(j).GetNodeCount(False) = 0 Then
                            TVObjects.Nodes(3).Nodes(j).Remove()
                        End If
                    Next
                    gDB2ConnSaved = False
                    MnuClearDB2.Enabled = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LoadSavedSybaseConnections()
        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim serverNode As TreeNode
            Dim pServerDisp As String
            Dim pDB As String
            Dim pPass As String
            Dim pServer As String
            Dim pUser As String
            Dim pVersion As String
            Dim pSybaseConn As String
            Dim pRegKeyValue As String

            i = 0
            j = 0
            k = 0
            pServerDisp = ""
            pUser = ""
            pDB = ""
            pPass = ""
            pServer = ""
            pVersion = ""
            pSybaseConn = ""
            pRegKeyValue = ""
            If pSybaseConn.Trim = "" Then
                ' The stored setting goes through DecodedCryptStr. An empty setting gives an empty
                ' string and therefore no entries.
                pSybaseConn = DecodedCryptStr(My.Settings.SybaseConn, False)
                ' A non-empty setting that decodes to blank is treated as unreadable: the Sybase
                ' setting is cleared without a prompt and the user is pointed to the .dbc import.
                If pSybaseConn.Trim = "" And My.Settings.SybaseConn.Length > 0 Then
                    ClearSavedConnections("Sybase", False)
                    MessageBox.Show("Error occured when retrieving saved Sybase connections." & vbNewLine & vbNewLine & "Try importing from the saved connections (.dbc) file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' Each saved connection is five consecutive fields: display name, user, a field
            ' holding the database and version, password, and server. The loops below stop one
            ' element short of the upper bound, so the last split element is never read.
            gConnections = Split(pSybaseConn, "|~|")
            gConnSaved = False

            LstSQLDirty.Items.Clear()
            ' The first pass collects only the "server (user)" labels, and setting Sorted lets the
            ' list box put them in alphabetical order.
            For i = 0 To gConnections.GetUpperBound(0) - 1
                If j = 0 Then
                    pServerDisp = gConnections(i)
                End If
                If j = 1 Then
                    pUser = gConnections(i)
                End If
                j += 1
                If j = 5 Then
                    LstSQLDirty.Items.Add(pServerDisp & " (" & pUser & ")")
                    j = 0
                End If
            Next
            LstSQLDirty.Sorted = True

            j = 0
            ' The second pass walks the sorted labels and, for each one, scans the records for the
            ' first record with the same label. The tree and combo therefore get their entries in
            ' alphabetical order. A duplicated label adds that first record twice.
            For k = 0 To (LstSQLDirty.Items.Count - 1)
                j = 0
                For i = 0 To gConnections.GetUpperBound(0) - 1
                    If j = 0 Then
                        pServerDisp = gConnections(i)
                    End If
                    If j = 1 Then
                        pUser = gConnections(i)
                    End If
                    If j = 2 Then
                        ' The third field is fixed-width: characters 1 to 40 hold the database
                        ' name and the rest holds the version, so a 40-character padded name
                        ' followed by a version string splits into those two parts.
                        pDB = Mid(gConnections(i), 1, 40).Trim
                        pVersion = Mid(gConnections(i), 41).Trim
                    End If
                    If j = 3 Then
                        pPass = gConnections(i)
                    End If
                    If j = 4 Then
                        pServer = gConnections(i)
                    End If
                    j += 1
                    If j = 5 Then
                        If pServerDisp & " (" & pUser & ")" = LstSQLDirty.Items(k).ToString Then
                            ' Root node 0 is the Sybase root, and it becomes the parent of each
                            ' saved-connection node.
                            TVObjects.SelectedNode = TVObjects.Nodes(0)
                            serverNode = TVObjects.SelectedNode
                            CmbServerRef.Items.Add(New ComboBoxIconItem(pServerDisp & " (" & pUser & ")", 0))
                            CmbServerRef.Text = pServerDisp & " (" & pUser & ")"
                            ' ReDim Preserve may only grow the last dimension, so each connection
                            ' adds a column. Row 0 holds the combo label and row 1 holds the
                            ' version. gServerVersion must already be allocated before this runs.
                            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
                            gServerVersion(0, gServerVersion.GetUpperBound(1)) = CmbServerRef.Text
                            gServerVersion(1, gServerVersion.GetUpperBound(1)) = pVersion
                            serverNode = serverNode.Nodes.Add(pServerDisp & " (" & pUser & ")")
                            ' The "-999" tag marks a saved but unconnected entry.
                            ' ClearSavedConnections relies on this tag to decide which nodes it
                            ' may remove.
                            serverNode.Tag = "-999"
                            serverNode.ImageIndex = 1
                            serverNode.SelectedImageIndex = 1
                            serverNode.EnsureVisible()
                            gConnSaved = True
                            Exit For
                        End If
                        j = 0
                    End If
                Next
            Next

        Catch ex As Exception
            ' On any error, all saved Sybase connections are cleared without a prompt and the user
            ' is pointed to the .dbc import.
            LstSQLDirty.Items.Clear()
            ClearSavedConnections("Sybase", False)
            MessageBox.Show("Error occured when loading saved Sybase connections." & vbNewLine & vbNewLine & "Try importing from the saved connections (.dbc) file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' LstSQLDirty is used only as a sorting buffer, so it is always emptied when loading
            ' ends.
            LstSQLDirty.Items.Clear()
        End Try
    End Sub

    '----Returns true if the server name is found
    Private Function GetSavedSybaseConnParams(ByVal pNodeName As String) As Boolean
        Try
            Dim i As Integer
            Dim j As Integer
            Dim pServerDisp As String
            Dim pDB As String
            Dim pPass As String
            Dim pServer As String
            Dim pUser As String
            Dim pVersion As String
            Dim pSybaseConn As String

            j = 0
            pServerDisp = ""
            pUser = ""
            pDB = ""
            pPass = ""
            pServer = ""
            pVersion = ""
            pSybaseConn = ""
            If pSybaseConn.Trim = "" Then
                pSybaseConn = DecodedCryptStr(My.Settings.SybaseConn, False)
            End If
            gConnections = Split(pSybaseConn, "|~|")
            GetSavedSybaseConnParams = False
            For i = 0 To gConnections.GetUpperBound(0) - 1
                If j = 0 Then
                    pServerDisp = gConnections(i)
                End If
                If j = 1 Then
                    pUser = gConnections(i)
                End If
                If j = 2 Then
                    pDB = Mid(gConnections(i), 1, 40).Trim
                    pVersion = Mid(gConnections(i), 41).Trim
                End If
                If j = 3 Then
                    pPass = gConnections(i)
                End If
                If j = 4 Then
                    pServer = gConnections(i)
                End If
                j += 1
                If j = 5 Then
                    ' Matching is case-insensitive and ignores surrounding spaces, so the node
                    ' "srv1 (sa)" matches a record with display name "SRV1" and user "sa ".
                    If pNodeName.Trim.ToUpper = pServerDisp.ToUpper.Trim & " (" & pUser.Trim.ToUpper & ")" Then
                        ' On a match, the gSybase* globals receive the record's values, and later
                        ' connection code can read them. Without a match they keep their previous
                        ' values.
                        gSybaseServerDisp = pServerDisp
                        gSybaseUser = pUser
                        gSybaseDB = pDB
                        gSybasePass = pPass
                        gSybaseServer = pServer
                        gSybaseServerVersion = pVersion
                        GetSavedSybaseConnParams = True
                        Exit For
                    End If
                    j = 0
                End If
            Next

        Catch ex As Exception
            ' On failure, every gSybase* global is blanked so no partial record is left behind.
            GetSavedSybaseConnParams = False
            gSybaseServerDisp = ""
            gSybaseUser = ""
            gSybaseDB = ""
            gSybasePass = ""
            gSybaseServerVersion = ""
            gSybaseServer = ""
        Finally
            ' CloseAccess is called whether or not a match was found.
            CloseAccess()
        End Try
    End Function

End Class
End Namespace
