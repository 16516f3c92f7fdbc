' Extracts the database objects chosen in the object tree and saves each one's source text to a
' file under gFolderPath, reporting progress in FrmExport's grid and the status bar.
' ShowExportDialog prepares the selection state and opens FrmExport; StoreFiles then uses the
' remembered server, database and object type to find the tree node whose children are the
' objects. It adds one grid row per selected child, then walks the same children again, calling
' LoadObjectCode and writing the resulting file. ExtractMode, mVersionChanged and ObjCreationDate
' decide whether an object is saved and whether revision data is recorded. The menu handlers at
' the end only set a mode flag around the call they wrap.
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region ""
    ''' <summary>
    ''' Both loops below pick the same children with the same SelectedImageIndex test. This keeps
    ''' xRow in step with the rows added here. Any exception shows one message box, and the Finally
    ''' block restores the cursor and clears the status icon.
    ''' </summary>
    Public Sub StoreFiles()
        Dim xRow As Integer
        Dim xCntRow As Integer
        Dim xString As String
        Dim xConnection As String
        Dim xExtension As String
        Dim xStoreString As String
        Dim xDBName As String
        Dim xNod As TreeNode
        Dim xServString() As String
        Dim xObjType As String
        Dim xServName As String
        Dim xNoOfItems As Integer
        Dim xItemNo As Integer
        Dim xObjName As String = ""
        Dim xExecString As String
        Dim xCreationDate As String
        Dim xRevision As String
        Dim mVersionExists As Boolean

        xItemNo = 0
        xNoOfItems = 0
        xRow = 0
        xString = ""
        xServName = ""
        xDBName = ""
        xExtension = ""
        xConnection = ""
        xStoreString = ""
        xObjType = ""
        xExecString = ""
        xCreationDate = ""
        xRevision = ""
        mVersionExists = False
        Try
            ' The server node is searched for among the children of the first four root nodes, in
            ' order, and the first match wins.
            xNod = GetTreeNode(Me.TVObjects, mLastSelServer, Me.TVObjects.Nodes(0).Nodes, False, False)
            If xNod Is Nothing Then xNod = GetTreeNode(Me.TVObjects, mLastSelServer, Me.TVObjects.Nodes(1).Nodes, False, False)
            If xNod Is Nothing Then xNod = GetTreeNode(Me.TVObjects, mLastSelServer, Me.TVObjects.Nodes(2).Nodes, False, False)
            If xNod Is Nothing Then xNod = GetTreeNode(Me.TVObjects, mLastSelServer, Me.TVObjects.Nodes(3).Nodes, False, False)
            If xNod Is Nothing Then
                MessageBox.Show("Error occured while fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            xNod = GetTreeNode(Me.TVObjects, mLastSelDB, xNod.Nodes, False, False)
            If xNod Is Nothing Then
                MessageBox.Show("Error occured while fetching selected objects..", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            xNod = GetTreeNode(Me.TVObjects, pLastSelObjType, xNod.Nodes, False, True)
            If xNod Is Nothing Then
                MessageBox.Show("Error occured while fetching selected objects...", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            xRevision = Me.StsBarPnl1.Text
            ' Only a level-3 node with children is processed. Any other node ends the method
            ' silently, without a message.
            If xNod.Level = 3 AndAlso xNod.GetNodeCount(False) > 0 Then
                GetConnection(xNod, "")
                ' The type name is the node text before the first "(", so "Tables (12)" becomes
                ' "Tables" and maps to pTableExtn. Names not matched below keep the "tmp"
                ' extension.
                xObjType = If(InStr(xNod.Text, "(") > 0, Mid(xNod.Text, 1, InStr(xNod.Text, "(") - 1), xNod.Text)
                xObjType = xObjType.Trim
                xExtension = "tmp"
                Select Case xObjType.ToLower.Trim
                    Case "tables" : xExtension = pTableExtn
                    Case "primary keys" : xExtension = pPrimaryExtn
                    Case "foreign keys" : xExtension = pForeignExtn
                    Case "unique keys" : xExtension = pUniqueExtn
                    Case "check constraints" : xExtension = pChkConsExtn
                    Case "defaults" : xExtension = pDefaultExtn
                    Case "rules" : xExtension = pRuleExtn
                    Case "indexes" : xExtension = pIndexExtn
                    Case "triggers" : xExtension = pTriggerExtn
                    Case "views" : xExtension = pViewExtn
                    Case "procedures" : xExtension = pProcedureExtn
                    Case "functions" : xExtension = pFunctionExtn
                    Case "sequences" : xExtension = pSequenceExtn
                    Case "synonyms" : xExtension = pSynonymExtn
                    Case "aliases" : xExtension = pSynonymExtn '++ For Sybase Aliases
                    Case "packages" : xExtension = pPackageExtn
                    Case "package bodies" : xExtension = pPackageBodyExtn
                End Select

                xItemNo = 0
                xNoOfItems = 0
                With FrmExport.grdView
                    If .Rows.Count > 0 Then
                        ' The first new row's index equals the grid's row count before adding.
                        ' Example: with 2 existing rows and 3 selected objects, rows 2–4 are added
                        ' and numbered 1–3 in column 0, and the second loop updates rows 2–4.
                        xRow = .Rows.Count
                    End If
                    For xCntRow = 0 To xNod.Nodes.Count - 1
                        ' Children whose SelectedImageIndex is at or above gNoImageIndexStart are
                        ' skipped in both loops.
                        If xNod.Nodes(xCntRow).SelectedImageIndex < gNoImageIndexStart Then
                            xNoOfItems = xNoOfItems + 1
                            .Rows.Add()
                            .Rows(.Rows.Count - 1).Cells(0).Value = xNoOfItems
                            .Rows(.Rows.Count - 1).Cells(1).Value = xObjType
                            xString = xNod.Nodes(xCntRow).Text
                            ' Slashes and backslashes are removed so the displayed name matches
                            ' the file name built later, which also removes colons.
                            xString = Replace(Replace(xString, "/", ""), "\", "")
                            .Rows(.Rows.Count - 1).Cells(2).Value = xString


                            .Rows(.Rows.Count - 1).Cells(3).Value = ""
                            .Rows(.Rows.Count - 1).Cells(4).Value = ""
                        End If
                    Next
                End With
                Try
                    ' A throwaway file is saved into gFolderPath and deleted again. Any exception
                    ' is swallowed, so a failure here does not stop the extraction.
                    Me.RTxtExport.Text = "TEST@@@_@@@_@@@.@@@"
                    RTxtExport.SaveFile(gFolderPath & "\" & "TEST@@@_@@@_@@@.@@@", RichTextBoxStreamType.PlainText)
                    If File.Exists(gFolderPath & "\TEST@@@_@@@_@@@.@@@") = True Then
                        File.Delete(gFolderPath & "\TEST@@@_@@@_@@@.@@@")
                    End If
                Catch ex As Exception

                End Try
                Me.RTxtExport.Text = ""
                Me.Cursor = Cursors.AppStarting
                Application.DoEvents()
                Me.Cursor = Cursors.AppStarting
                If xNoOfItems > 0 Then
                    Me.Cursor = Cursors.AppStarting
                    With FrmExport.grdView
                        For xCntRow = 0 To xNod.Nodes.Count - 1
                            ' Cancellation is checked before each object. Rows not yet reached
                            ' keep their empty status and file cells.
                            If Me.gCancelExtract = True Then
                                Exit For
                            End If
                            If xNod.Nodes(xCntRow).SelectedImageIndex < gNoImageIndexStart Then
                                Me.StsBarPnl1.Icon = Me.StsBarIcon.Icon
                                Me.StsBarPnl1.Text = "Extracted " + CStr(xItemNo) + " of " + CStr(xNoOfItems) + " " + xObjType + " selected. Getting " + xNod.Nodes(xCntRow).Text + "..."
                                Me.StsBarPnl1.Icon = Me.StsBarIcon.Icon
                                .Rows(xRow).Cells(3).Value = "Getting..."
                                .Rows(xRow).Cells(3).Style.ForeColor = Color.Red
                                Application.DoEvents()
                                xServName = xNod.Nodes(xCntRow).Parent.Parent.Text
                                ' The return value of LoadObjectCode becomes the status text. An
                                ' empty string is treated as success by the Select Case below, and
                                ' anything else as an error message.
                                .Rows(xRow).Cells(3).Value = LoadObjectCode(xServName, xObjType.ToUpper, xNod.Nodes(xCntRow).Text, True, Mid(xNod.Tag, 1, 5).Trim, xNod.Nodes(xCntRow).Tag, Nothing, False, False, False)

                                '++ Create Revision file in the Main folder 
                                If mVersionExists = False And (ObjCreationDate <> "" And (ExtractMode = 1 Or ExtractMode = 2)) Then
                                    CreateBaselineFolderinINDFile() '++ Add Folder to Create baseline
                                    mVersionExists = True
                                End If
                                If mVersionExists = True And (ObjCreationDate <> "" And (ExtractMode = 1 Or ExtractMode = 2)) Then
                                    ' The array grows by one slot per recorded object, so
                                    ' gFileBase_Rev must already be allocated when GetUpperBound
                                    ' is called. Each entry reads "TYPE | name | creation date".
                                    ReDim Preserve gFileBase_Rev(gFileBase_Rev.GetUpperBound(0) + 1)
                                    gFileBase_Rev(gFileBase_Rev.GetUpperBound(0)) = xObjType.ToUpper & " | " & xNod.Nodes(xCntRow).Text & " | " & ObjCreationDate
                                End If

                                Select Case .Rows(xRow).Cells(3).Value
                                    Case ""
                                        ' In mode 3 an unchanged version is shown as "No change";
                                        ' every other successful fetch is shown as "Completed" in
                                        ' bold.
                                        If ExtractMode = 3 And mVersionChanged = False Then
                                            .Rows(xRow).Cells(3).Value = "No change"
                                            .Rows(xRow).Cells(3).Style.ForeColor = Color.Blue
                                        Else
                                            .Rows(xRow).Cells(3).Value = "Completed"
                                            .Rows(xRow).Cells(3).Style.ForeColor = Color.MediumSeaGreen
                                            .Rows(xRow).Cells(3).Style.Font = New Font(.Rows(xRow).Cells(3).InheritedStyle.Font, FontStyle.Bold)
                                        End If
                                        xStoreString = ""
                                    Case Else
                                        ' The "ERROR" marker makes the storage condition below
                                        ' false, so a failed object is never written to disk. The
                                        ' whole row is then drawn red and bold.
                                        xStoreString = "ERROR"
                                        'Creating a error file for DB Dictionary
                                        mExractStatus = True
                                        .Rows(xRow).DefaultCellStyle.ForeColor = Color.Red
                                        ' under Mono a row's InheritedStyle leaves the grid's font out (Nothing); a cell's has it
                                        .Rows(xRow).DefaultCellStyle.Font = New Font(.Rows(xRow).Cells(3).InheritedStyle.Font, FontStyle.Bold)
                                End Select
                                ' When a following row exists, the current cell is set to it first
                                ' and then back to this row's status cell, so the selection ends
                                ' on the row just processed.
                                If xRow < .Rows.Count - 1 Then
                                    .CurrentCell = FrmExport.grdView(3, xRow + 1)
                                End If
                                .CurrentCell = FrmExport.grdView(3, xRow)

                                ' An object is saved only on success and in one of these cases: it
                                ' has a creation date in modes 1 or 2, it has a changed version in
                                ' mode 3, or the mode is 4 or 5.
                                If xStoreString = "" And ((ObjCreationDate <> "" And (ExtractMode = 1 Or ExtractMode = 2)) Or (ExtractMode = 3 And mVersionChanged = True) Or ExtractMode = 4 Or ExtractMode = 5) Then
                                    xStoreString = xNod.Nodes(xCntRow).Text
                                    xStoreString = Replace(Replace(xStoreString, "/", ""), "\", "")
                                    '++Chk for Colon
                                    xStoreString = Replace(xStoreString, ":", "")
                                    Dim mSchemNameByTag() As String
                                    mSchemNameByTag = Split(xNod.Nodes.Item(xCntRow).Tag, gObjectDelimiter)
                                    ' The child's Tag is split on gObjectDelimiter, and its second
                                    ' field is used as the schema name. A Tag with fewer than two
                                    ' fields throws, and the outer Catch reports it.
                                    xDBName = mSchemNameByTag(1).Trim
                                    ' Oracle and DB2 object names are qualified with their schema
                                    ' unless the server node is "All Objects". Example: schema HR
                                    ' and object EMP give "HR.EMP".
                                    If xServName.ToUpper.Trim <> "ALL OBJECTS" And (mServType = "Oracle" Or mServType = "IBM DB2") Then
                                        xStoreString = xDBName & "." & xStoreString
                                    End If

                                    ' With gOnlyVersion set, no file is written, but column 4
                                    ' still shows the bare object name instead of a path.
                                    If gOnlyVersion = False Then
                                        If gIncludeOwnerInDDLExport = False And xStoreString.Contains(".") = True Then
                                            ' A qualified Oracle/DB2 name goes straight into
                                            ' gFolderPath. Any other dotted name gets a subfolder
                                            ' named after the schema from the Tag.
                                            If xServName.ToUpper.Trim <> "ALL OBJECTS" And (mServType = "Oracle" Or mServType = "IBM DB2") Then
                                                xDBName = gFolderPath
                                            Else
                                                xDBName = gFolderPath & "\" & xDBName
                                            End If
                                            ' Only the text after the first dot forms the file
                                            ' name, so "HR.EMP" with pTableExtn is saved as
                                            ' EMP.<extension>. A name ending in a dot keeps the
                                            ' whole string instead.
                                            xExecString = Mid(xStoreString, InStr(xStoreString, ".") + 1)
                                            If xExecString.Trim = "" Then
                                                xExecString = xStoreString
                                            End If

                                            If Not Directory.Exists(xDBName) Then
                                                Try
                                                    Directory.CreateDirectory(xDBName)
                                                Catch iox As Exception
                                                    ' If the schema folder cannot be created, the file
                                                    ' falls back to gFolderPath rather than failing the
                                                    ' object.
                                                    xDBName = gFolderPath
                                                End Try
                                            End If
                                            xStoreString = xDBName & "\" & xExecString & "." & xExtension
                                        Else
                                            ' Without owner stripping, or for an undotted name,
                                            ' the full name is used as the file name directly
                                            ' under gFolderPath.
                                            xStoreString = gFolderPath & "\" & xStoreString & "." & xExtension
                                        End If
                                        RTxtExport.SaveFile(xStoreString, RichTextBoxStreamType.PlainText)
                                    End If
                                    .Rows(xRow).Cells(4).Value = xStoreString
                                    If ExtractMode = 3 And mVersionChanged = True And ObjCreationDate <> "" Then
                                        ' In mode 3 a changed object's creation date is written
                                        ' through PutCreateDateInEXTFile, and gRevisionsChanged
                                        ' records that a revision changed.
                                        PutCreateDateInEXTFile(xObjType.ToUpper, xNod.Nodes(xCntRow).Text, ObjCreationDate)
                                        gRevisionsChanged = True
                                    End If
                                    xStoreString = ""
                                    ' mVersionChanged is reset after each saved object so the next
                                    ' object does not inherit it.
                                    mVersionChanged = False
                                End If
                                xItemNo = xItemNo + 1
                                ' xRow advances only for selected children, matching the rows
                                ' added in the first loop.
                                xRow = xRow + 1
                            End If
                        Next
                    End With
                    Me.StsBarPnl1.Text = "Extracted " + CStr(xItemNo) + " of " + CStr(xNoOfItems) + " " + xObjType + " selected."
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured when getting Objects." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            Me.StsBarPnl1.Icon = Nothing
            xDBName = ""
            xString = ""
            xConnection = ""
            xExtension = ""
            xStoreString = ""
            xObjType = ""
            xExecString = ""
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Does nothing while a SQL file is loading, SQL is executing, undo/redo is running, or the
    ''' license check fails. Otherwise it records the current server and schema for StoreFiles and
    ''' shows FrmExport modally.
    ''' </summary>
    Private Sub ShowExportDialog()
        Dim xIndexFlag As Boolean
        Dim xFncBasedIndexFlag As Boolean
        Dim xConstraintFlag As Boolean
        If Me.gSQLFileLoading = True Or Me.gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
        'Modified in Ver 4.3.2.0
        'Purpose: License Check
        If LicenseCheck(False) = False Then Exit Sub 'Check For License
        Try
            ' The three include flags are saved here and put back after the dialog, so changes
            ' made during an export do not last. An exception from the dialog skips that restore.
            xIndexFlag = mIncludeIndexes
            xFncBasedIndexFlag = mIncludeFncIndexes
            xConstraintFlag = mIncludeConstraints
            gConfirmExport = False
            ExtractMode = -1
            gCheckCount = 0
            mLastSelObjType = ""
            ' The server type comes from the prefix of the selected node's FullPath. A path
            ' matching none of the four prefixes leaves mLastSelServerType unchanged.
            If Mid(Me.TVObjects.SelectedNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                mLastSelServerType = "Sybase"
            ElseIf Mid(Me.TVObjects.SelectedNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                mLastSelServerType = "Oracle"
            ElseIf Mid(Me.TVObjects.SelectedNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                mLastSelServerType = "SQLServer"
            ElseIf Mid(Me.TVObjects.SelectedNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                mLastSelServerType = "IBM DB2"
            End If
            mLastSelServer = Me.CmbServerRef.Text
            ' For Oracle and DB2 with no schema chosen, the database is recorded as "All Objects",
            ' the same name StoreFiles tests for when qualifying names.
            If Me.CmbDatabaseRef.Text = "[No Schema Selected]" And (mServType = "Oracle" Or mServType = "IBM DB2") Then
                mLastSelDB = "All Objects"
            Else
                mLastSelDB = Me.CmbDatabaseRef.Text
            End If

            'Check if Last Selection details are same
            If (pLastSelServer & pLastSelDB = CmbServerRef.Text & CmbDatabaseRef.Text) Or (pLastSelServer = CmbServerRef.Text And pLastSelDB = "All Objects" And CmbDatabaseRef.Text = "[No Schema Selected]") Then
                gCheckCount = mCheckCount
                mLastSelObjType = pLastSelObjType
            End If

            FrmExport.ShowDialog()
            SetStatus() 'Reset the Status Bar text
            ' After the dialog closes, the check count, object type and ExtractMode go back to
            ' their idle values, matching the reset done before the dialog opened.
            gCheckCount = 0
            mLastSelObjType = ""
            ExtractMode = -1
            mIncludeIndexes = xIndexFlag
            mIncludeConstraints = xConstraintFlag
            mIncludeFncIndexes = xFncBasedIndexFlag
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ConMnuExportSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuExportSel.Click
        ShowExportDialog()
    End Sub

    Private Sub ConMnuDBDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuDBDictionary.Click
        ' gDBDictionary stays set only for the duration of the dialog. ShowExportDialog catches
        ' its own exceptions, so the flag is always cleared afterwards.
        gDBDictionary = True
        ShowExportDialog()
        gDBDictionary = False
    End Sub

    Private Sub MnuDBDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDBDictionary.Click
        gDBDictionary = True
        ShowExportDialog()
        gDBDictionary = False
    End Sub

    Private Sub ButDBDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gDBDictionary = True
        ShowExportDialog()
        gDBDictionary = False
    End Sub

    Private Sub ButSchemaCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' gSchemaCompare is set only while SchemaCompare runs. If SchemaCompare throws, the flag
        ' is not cleared.
        gSchemaCompare = True
        SchemaCompare()
        gSchemaCompare = False
    End Sub

    Private Sub MnuSchemaCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSchemaCompare.Click
        gSchemaCompare = True
        SchemaCompare()
        gSchemaCompare = False
    End Sub

    Private Sub ButTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This handler has no Handles clause, so it runs only if it is wired up elsewhere; it does
        ' the same as ConMnuTransfer_Click.
        DataTransfer()
    End Sub

    Private Sub ConMnuTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuTransfer.Click
        DataTransfer()
    End Sub

End Class
End Namespace
