' Saves the data-map tree shown in TVDataMap to an encoded file, rebuilds it from that file, and
' handles the tree's context-menu edits. Saving walks the tree depth-first into one text: a
' version line, then for each node with children a "<[path]>" header followed by its direct
' children, with childless rows carrying their Tag after mSectionDelimit. That text is encoded
' with GetCryptedStr and written as a single length-prefixed string. Loading reads the string
' back, decodes it with DecodedCryptStr and replays the headers to find each parent before adding
' its children. mBinTreeMapString and the mBinIniReader/mBinIniWriter fields are shared across
' these steps, and the menu handlers route to ShowConsMsg, which adds, renames or deletes map,
' sheet and section nodes on levels 1 to 3 under the single root.
Imports SydeNo.FrmMain
Imports LorreTro
Imports System.Environment
Imports System.IO

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

#Region "  XeL BIN FILE RELATED DECLARATIONS  "

#End Region

#Region "  SAVE / LOAD BINARY MAP TREE  "

    ''' <summary>
    ''' Rebuilds TVDataMap from pImportFileName, or from gXeLBinIniFilePath when that is empty, and
    ''' returns True only when every row was placed. pImport picks the message wording and whether
    ''' the file is re-hidden. With pImport False a missing file just empties the tree, while
    ''' importing a missing file leaves the current tree untouched. Once the file has been read,
    ''' every failure returns False with an empty tree.
    ''' </summary>
    Private Function LoadTreeFromIni_Binary(Optional ByVal pImportFileName As String = "", Optional ByVal pImport As Boolean = False) As Boolean
        Try
            ' Set first so that each early Exit Function below reports False.
            LoadTreeFromIni_Binary = False
            Me.Cursor = Cursors.WaitCursor
            If pImportFileName = "" Then
                pImportFileName = gXeLBinIniFilePath
            End If
            If File.Exists(pImportFileName) = False Then
                If pImport = False Then
                    TVDataMap.Nodes.Clear()
                Else
                    MessageBox.Show("Data Map file not found." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Me.Cursor = Cursors.Default
                Exit Function
            End If
            Try
                ' ReadString expects the length prefix that BinaryWriter.Write(String) puts down
                ' in SaveTreeInIni_Binary, so the file is read as exactly one string. pSysGen is
                ' False because GetCryptedStr output has no leading seven-character block to drop.
                mBinIniReader = New BinaryReader(File.OpenRead(pImportFileName))
                mBinTreeMapString = ""
                mBinTreeMapString = mBinIniReader.ReadString
                '  decrypting the string to prepare for reading it as array
                mBinTreeMapString = DecodedCryptStr(mBinTreeMapString, False)
            Catch ex As Exception
                If pImport = False Then
                    MessageBox.Show("Error occured while loading saved Data Maps.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Error occured while importing.  The Data Map file may possibly be corrupt or invalid." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                TVDataMap.Nodes.Clear()
                Me.Cursor = Cursors.Default
                Exit Function
            End Try
            Dim lSearchNode As String = ""
            Dim lTreeLeaf As String = ""
            Dim lNewNodes(0) As String
            Dim lNewNode As TreeNode = Nothing
            Dim lSubNode As TreeNode = Nothing
            Dim lRowIndex As Integer = 0
            Dim lRowVal As Integer = 0
            Dim lIniVersion As String = ""

            ' Only the program's own map file is marked Hidden and System, never an import source;
            ' the Finally block repeats this so it also happens after an error.
            If pImport = False Then
                Try
                    File.SetAttributes(pImportFileName, FileAttributes.Hidden Or FileAttributes.System)
                Catch ex As Exception

                End Try
            End If

            Dim lDetailLines() As String
            ' Each row is trimmed below, so blank rows are skipped, such as the one that follows
            ' the version line on save.
            lDetailLines = mBinTreeMapString.Split(vbNewLine)

            TVDataMap.Nodes.Clear()
            ' Row 0 must equal gXeLIniVersion after trimming; any other value is reported as an
            ' old file and nothing is loaded.
            lIniVersion = lDetailLines(0).ToString.Trim

            If lIniVersion <> gXeLIniVersion Then
                If pImport = True Then
                    MessageBox.Show("Data Map file version is old." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Data Map file version is old." & ControlChars.NewLine & ControlChars.NewLine, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.Cursor = Cursors.Default
                Exit Function
            End If

            ' Worked example: a root "Maps" holding map M1, sheet S1 and section Sec1 is saved as
            ' "<[Maps    ]>", "M1", "<[Maps    \M1]>", "S1", "<[Maps    \M1\S1]>", then "Sec1"
            ' plus the delimiter and its tag. Each header moves lNewNode to an existing node, and
            ' the plain rows after it become that node's children.
            For lRowIndex = 1 To lDetailLines.GetUpperBound(0)
                lSearchNode = lDetailLines(lRowIndex).Trim
                If lSearchNode <> "" Then
                    ' A header holds a node's FullPath between "<[" and "]>". The two Mid calls
                    ' strip those markers, and the path is split on "\" into names from the root
                    ' down.
                    If Mid(lSearchNode, 1, 2) = "<[" Then
                        '  found a new Map , so add it as a new root node
                        lSearchNode = Mid(lSearchNode, 3)
                        lSearchNode = Mid(lSearchNode, 1, lSearchNode.Length - 2)
                        lNewNodes = lSearchNode.Split("\")
                        ' A one-name header creates the root only while the tree is still empty; a
                        ' later one-name header adds nothing and leaves lNewNode where it was. The
                        ' four trailing spaces added to the root's text are removed by Trim
                        ' wherever the root is compared.
                        If lNewNodes.GetUpperBound(0) = 0 And TVDataMap.Nodes.Count = 0 Then
                            lNewNode = TVDataMap.Nodes.Add(lNewNodes(0).ToString.Trim & Space(4))
                            lNewNode.NodeFont = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
                            lNewNode.ForeColor = Color.Green
                            lNewNode.Expand()
                        End If
                        ' The first name must match the root's text, ignoring case and surrounding
                        ' spaces. Each further name is looked up among the current node's children
                        ' with GetTreeNode. A name that is not found sets lNewNode to Nothing, and
                        ' the next lookup or a later child row then fails the load.
                        If lNewNodes.GetUpperBound(0) > 0 And TVDataMap.Nodes.Count > 0 Then
                            If lNewNodes(0).ToString.Trim.ToUpper = TVDataMap.Nodes(0).Text.Trim.ToUpper Then
                                lNewNode = TVDataMap.Nodes(0)
                            Else
                                lNewNode = Nothing
                            End If
                            For lRowVal = 1 To lNewNodes.GetUpperBound(0)
                                If lNewNode Is Nothing = False Then
                                    lNewNode = GetTreeNode(lNewNode, lNewNodes(lRowVal))
                                Else
                                    TVDataMap.Nodes.Clear()
                                    If pImport = False Then
                                        MessageBox.Show("Error occured while loading saved Data Maps.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        MessageBox.Show("Error occured while importing.  The Data Map file may possibly be corrupt or invalid." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                    Me.Cursor = Cursors.Default
                                    Exit Function
                                End If
                            Next
                        End If
                    Else    '  add the remaining rows as sheets/sections for the existing root node
                        ' A child row before any usable header has no parent to go under, so the
                        ' whole load fails.
                        If (lNewNode Is Nothing = False) Then
                            lTreeLeaf = ""
                            ' Only the first occurrence of mSectionDelimit splits the row, so a
                            ' node's name must not contain it while its Tag may. Rows without the
                            ' delimiter, which is how nodes with children are written, get an
                            ' empty Tag.
                            If lSearchNode.Contains(mSectionDelimit) Then
                                lTreeLeaf = Mid(lSearchNode, InStr(lSearchNode, mSectionDelimit) + mSectionDelimit.Length)
                                lSearchNode = Mid(lSearchNode, 1, InStr(lSearchNode, mSectionDelimit) - 1)
                            End If
                            lSubNode = lNewNode.Nodes.Add(lSearchNode)
                            lSubNode.Tag = lTreeLeaf
                            ' The colors follow the level (maps Brown, sheets Blue, sections
                            ' DarkBlue), the same ones ShowConsMsg uses when adding nodes.
                            If lSubNode.Level = 1 Then
                                lSubNode.ForeColor = Color.Brown
                            ElseIf lSubNode.Level = 2 Then
                                lSubNode.ForeColor = Color.Blue
                            ElseIf lSubNode.Level = 3 Then
                                lSubNode.ForeColor = Color.DarkBlue
                            End If
                        Else
                            TVDataMap.Nodes.Clear()
                            If pImport = False Then
                                MessageBox.Show("Error occured while loading saved Data Maps.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                MessageBox.Show("Error occured while importing.  The Data Map file may possibly be corrupt or invalid." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            Me.Cursor = Cursors.Default
                            Exit Function
                        End If
                    End If
                End If
            Next

            If TVDataMap.Nodes.Count > 0 Then
                TVDataMap.Nodes(0).Expand()
            End If
            ' Reaching this point means every row found a parent.
            LoadTreeFromIni_Binary = True

        Catch ex As Exception
            If pImport = False Then
                MessageBox.Show("Error occured while loading saved Data Maps.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error occured while importing.  The Data Map file may possibly be corrupt or invalid." & ControlChars.NewLine & ControlChars.NewLine & pImportFileName, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            LoadTreeFromIni_Binary = False
            TVDataMap.Nodes.Clear()
        Finally
            ' Finally also runs on each Exit Function above, including the missing-file return,
            ' when mBinIniReader may not be set and the file may not exist. That is why each step
            ' here swallows its own exception.
            Try
                mBinIniReader.Close()
            Catch ex As Exception
            End Try
            If pImport = False Then
                Try
                    File.SetAttributes(pImportFileName, FileAttributes.Hidden Or FileAttributes.System)
                Catch ex As Exception

                End Try
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Writes the same layout as SaveTreeNodeNames_Binary, line by line through mIniWriter, with an
    ''' empty line before each header instead of a leading vbCrLf. Exceptions are swallowed, so a
    ''' failure stops the walk without notice.
    ''' </summary>
    Private Sub SaveTreeNodeNames(ByRef pNodeX As TreeNode)
        Dim lNodeName As String = ""
        Dim lNewNode As TreeNode = Nothing
        Try
            If pNodeX.GetNodeCount(False) > 0 Then
                mIniWriter.WriteLine("")
                lNodeName = "<[" & pNodeX.FullPath & "]>"
                mIniWriter.WriteLine(lNodeName)
            End If
            For Each lNewNode In pNodeX.Nodes
                lNodeName = lNewNode.Text
                ' Only childless nodes carry their Tag. A Nothing Tag is set to "" on the live
                ' node so that the row still gets the delimiter.
                If lNewNode.GetNodeCount(False) = 0 Then
                    If lNewNode.Tag Is Nothing Then
                        lNewNode.Tag = ""
                    End If
                    lNodeName &= mSectionDelimit & lNewNode.Tag
                End If
                '  write the Map name
                mIniWriter.WriteLine(lNodeName)
            Next

            ' adding the own child sheets
            For Each lNewNode In pNodeX.Nodes
                SaveTreeNodeNames(lNewNode)
            Next
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Encodes the whole tree into one string and writes it to pExportFileName, or to
    ''' gXeLBinIniFilePath when that is empty. pExport only chooses the message text and whether the
    ''' file is marked Hidden and System. With an empty tree it returns at once with the default
    ''' False and leaves any existing file as it is.
    ''' </summary>
    Private Function SaveTreeInIni_Binary(Optional ByVal pExportFileName As String = "", Optional ByVal pExport As Boolean = False) As Boolean
        If TVDataMap.Nodes.Count = 0 Then
            Exit Function
        End If
        Dim lMesg As String = ""
        Try
            SaveTreeInIni_Binary = False
            Me.Cursor = Cursors.WaitCursor
            If pExportFileName = "" Then
                pExportFileName = gXeLBinIniFilePath
            End If
            Try
                ' The old file is deleted first because File.OpenWrite opens an existing file
                ' without truncating it; a failed delete is ignored here.
                If File.Exists(pExportFileName) Then
                    File.Delete(pExportFileName)
                End If
            Catch ex As Exception

            End Try
            Try
                mBinIniWriter = New BinaryWriter(File.OpenWrite(pExportFileName))
                If pExport = False Then
                    Try
                        File.SetAttributes(pExportFileName, FileAttributes.Hidden Or FileAttributes.System)
                    Catch ex As Exception

                    End Try
                End If
                mBinTreeMapString = ""
                ' The version line comes first because the loader checks row 0 before anything
                ' else. SaveTreeNodeNames_Binary prefixes every entry with vbCrLf, so a blank row
                ' follows the version line.
                mBinTreeMapString = gXeLIniVersion & vbCrLf
                ' Only Nodes(0) is walked, so everything must sit under one root. The extra
                ' parentheses pass the node as a value rather than by reference.
                SaveTreeNodeNames_Binary((TVDataMap.Nodes(0)))
                ' GetCryptedStr only returns text that DecodedCryptStr(…, False) turns back into
                ' this exact string, which is the call the loader makes.
                mBinTreeMapString = GetCryptedStr(mBinTreeMapString)
                mBinIniWriter.Write(mBinTreeMapString)
            Catch ex As Exception
                lMesg = ex.Message
                If lMesg.ToLower.Contains("denied") Or lMesg.ToLower.Contains("access to the path") Then
                    lMesg = lMesg.Replace(gXeLIniVersion, "")
                End If
                If pExport = False Then
                    MessageBox.Show("Error occured while saving Data Maps." & ControlChars.NewLine & ControlChars.NewLine & lMesg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Error occured while exporting Data Maps." & ControlChars.NewLine & ControlChars.NewLine & lMesg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.Cursor = Cursors.Default
                Exit Function
            End Try

            SaveTreeInIni_Binary = True
        Catch ex As Exception
            SaveTreeInIni_Binary = False
        Finally
            ' Close is wrapped because mBinIniWriter is not set when File.OpenWrite fails. The
            ' early return for an empty tree sits before the Try, so it never reaches this block.
            Try
                mBinIniWriter.Close()
            Catch ex As Exception

            End Try
            If pExport = False Then
                Try
                    File.SetAttributes(pExportFileName, FileAttributes.Hidden Or FileAttributes.System)
                Catch ex As Exception

                End Try
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Appends a pre-order listing to mBinTreeMapString: a header with pNodeX's FullPath if it has
    ''' children, then one row per direct child, then the same for each child in turn. This order
    ''' means every header names a node whose row was already read, which is what the loader relies
    ''' on. Exceptions are swallowed, so the caller gets whatever was appended before a failure.
    ''' </summary>
    Private Sub SaveTreeNodeNames_Binary(ByRef pNodeX As TreeNode)
        Dim lNodeName As String = ""
        Dim lNewNode As TreeNode = Nothing
        Try
            If pNodeX.GetNodeCount(False) > 0 Then
                lNodeName = "<[" & pNodeX.FullPath & "]>"
                mBinTreeMapString &= vbCrLf & lNodeName
            End If
            For Each lNewNode In pNodeX.Nodes
                lNodeName = lNewNode.Text
                If lNewNode.GetNodeCount(False) = 0 Then
                    If lNewNode.Tag Is Nothing Then
                        lNewNode.Tag = ""
                    End If
                    lNodeName &= mSectionDelimit & lNewNode.Tag
                End If
                '  write the Map name
                mBinTreeMapString &= vbCrLf & lNodeName
            Next

            ' adding the own child sheets
            For Each lNewNode In pNodeX.Nodes
                SaveTreeNodeNames_Binary(lNewNode)
            Next
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first direct child of pNodeX whose text equals pSearchNode after trimming and
    ''' uppercasing, or Nothing when there is none. With duplicate sibling names the first one wins,
    ''' so on load the rows under a later twin's header end up under the first twin.
    ''' </summary>
    Private Function GetTreeNode(ByRef pNodeX As TreeNode, ByVal pSearchNode As String) As TreeNode
        Try
            GetTreeNode = Nothing
            Dim lNewNode As TreeNode = Nothing
            For Each lNewNode In pNodeX.Nodes
                If lNewNode.Text.Trim.ToUpper = pSearchNode.Trim.ToUpper Then
                    GetTreeNode = lNewNode
                    Exit For
                End If
            Next
        Catch ex As Exception
            GetTreeNode = Nothing
        End Try
    End Function
#End Region

    '  Treeview related
    Private Sub ShowConsMsg(Optional ByVal pNodeType As String = "", Optional ByVal pActionType As String = "")
        ' Applies a context-menu action to the selected node. "RENAME" starts label editing, "ADD"
        ' creates a node of pNodeType under the selection along with any lower levels it needs,
        ' and "DELETE" removes the selection unless it is its parent's last child. Nothing happens
        ' while comparing or when no node is selected.
        Dim lParaName As String = ""
        Dim lNewNode As TreeNode
        Dim lSelectedNode As TreeNode
        Dim lDetailTableName As String = ""
        Dim lDTLDetailFieldName As String = ""
        Dim lFromCellCol As String
        Dim lFromCellRow As String
        Dim lToCell As String
        Dim lTreeLeaf As String = ""
        Dim lNodeString As String

        If mComparing = True Then Exit Sub

        lSelectedNode = TVDataMap.SelectedNode
        lFromCellCol = "0"
        lFromCellRow = "0"
        lToCell = "0"
        ' lNodeString is three "0" fields joined with mXLFieldDelimit, and it heads every new
        ' section's Tag.
        lNodeString = lFromCellCol & mXLFieldDelimit & lFromCellRow & mXLFieldDelimit & lToCell
        If lSelectedNode Is Nothing = True Then
            Exit Sub
        End If
        lNewNode = Nothing
        If pActionType = "RENAME" Then
            lSelectedNode.BeginEdit()
            Return
        ElseIf pActionType = "ADD" Then
            lTreeLeaf = ""
            Select Case pNodeType
                ' A new map comes with one sheet and one section, and a new sheet with one
                ' section, so every new branch ends in a section holding a default Tag. lNewNode
                ' keeps the topmost added node so that it is the one selected and expanded
                ' afterwards.
                Case "MAP"
                    lParaName = GetNewName("MAP")
                    lDetailTableName = GetNewName("SHEET")
                    lDTLDetailFieldName = GetNewName("SECTION")
                    lSelectedNode = TVDataMap.SelectedNode.Nodes.Add(lParaName)
                    lSelectedNode.ForeColor = Color.Brown
                    lNewNode = lSelectedNode
                    lSelectedNode = lSelectedNode.Nodes.Add(lDetailTableName)
                    lSelectedNode.ForeColor = Color.Blue
                    lSelectedNode = lSelectedNode.Nodes.Add(lDTLDetailFieldName)
                    lSelectedNode.ForeColor = Color.DarkBlue
                    ' The default Tag is lNodeString followed by the field list lTreeLeaf twice,
                    ' separated by mXLSectionDelimit. lTreeLeaf starts with the sheet and section
                    ' names and ends with mMaxCheckRowCount.
                    lTreeLeaf = lDetailTableName & mXLFieldDelimit & lDTLDetailFieldName & mXLFieldDelimit & "A" & mXLFieldDelimit & _
                                "B" & mXLFieldDelimit & "A" & mXLFieldDelimit & "1" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & _
                                mXLFieldDelimit & mMaxCheckRowCount.ToString
                    lSelectedNode.Tag = lNodeString & mXLSectionDelimit & lTreeLeaf & mXLSectionDelimit & lTreeLeaf
                Case "SHEET"
                    lDetailTableName = GetNewName("SHEET")
                    lDTLDetailFieldName = GetNewName("SECTION")
                    lSelectedNode = lSelectedNode.Nodes.Add(lDetailTableName)
                    lSelectedNode.ForeColor = Color.Blue
                    lNewNode = lSelectedNode
                    lSelectedNode = lSelectedNode.Nodes.Add(lDTLDetailFieldName)
                    lSelectedNode.ForeColor = Color.DarkBlue
                    lTreeLeaf = lDetailTableName & mXLFieldDelimit & lDTLDetailFieldName & mXLFieldDelimit & "A" & mXLFieldDelimit & _
                                "B" & mXLFieldDelimit & "A" & mXLFieldDelimit & "1" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & _
                                mXLFieldDelimit & mMaxCheckRowCount.ToString
                    lSelectedNode.Tag = lNodeString & mXLSectionDelimit & lTreeLeaf & mXLSectionDelimit & lTreeLeaf
                Case "SECTION"
                    lDTLDetailFieldName = GetNewName("SECTION")
                    lSelectedNode = lSelectedNode.Nodes.Add(lDTLDetailFieldName)
                    lSelectedNode.ForeColor = Color.DarkBlue
                    ' lDetailTableName is not assigned in this case, so the first field of the
                    ' default leaf keeps its initial value.
                    lTreeLeaf = lDetailTableName & mXLFieldDelimit & lDTLDetailFieldName & mXLFieldDelimit & "A" & mXLFieldDelimit & _
                                "B" & mXLFieldDelimit & "A" & mXLFieldDelimit & "1" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & _
                                mXLFieldDelimit & mMaxCheckRowCount.ToString
                    lSelectedNode.Tag = lNodeString & mXLSectionDelimit & lTreeLeaf & mXLSectionDelimit & lTreeLeaf
                    lNewNode = lSelectedNode
            End Select
            If lNewNode Is Nothing = False Then
                TVDataMap.SelectedNode = lNewNode
                lNewNode.EnsureVisible()
                lNewNode.ExpandAll()
            End If
            ' Enabling ButSaveTree marks the tree as changed, and LoadDataMapDropDown is called so
            ' that it reflects the new nodes.
            ButSaveTree.Enabled = True
            LoadDataMapDropDown()
        ElseIf pActionType = "DELETE" Then
            ' The last child under a parent cannot be removed, which keeps the root with a map,
            ' each map with a sheet and each sheet with a section. The parent is selected before
            ' Remove so the selection never points at a removed node.
            If lSelectedNode.Parent.Nodes.Count > 1 Then
                If MessageBox.Show("Are you sure you want to delete '" & lSelectedNode.Text & "' ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    TVDataMap.SelectedNode = lSelectedNode.Parent
                    lSelectedNode.Remove()
                    ButSaveTree.Enabled = True
                    LoadDataMapDropDown()
                End If
            Else
                ' The menu codes are turned into readable words only for this message.
                Select Case pNodeType
                    Case "MAP"
                        pNodeType = "Data Map"
                    Case "SHEET"
                        pNodeType = "Sheet"
                    Case "SECTION"
                        pNodeType = "Section"
                End Select
                MessageBox.Show("Atleast one " & pNodeType & " should be present under '" & lSelectedNode.Parent.Text.Trim & "'" & _
                                    ControlChars.NewLine & ControlChars.NewLine & "Cannot delete '" & lSelectedNode.Text & "'" & Space(4), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ShowConsMsg adds under or deletes the selected node, so each item is enabled only on the tree
    ''' level it fits: a map under the root, a sheet under a map, a section under a sheet. The menu
    ''' stays shut while comparing or with no node selected.
    ''' </summary>
    Private Sub MnuDataMap_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MnuDataMap.Opening
        ' under Mono the menu opens before NodeMouseClick has selected the node right-clicked
        Dim lNode As TreeNode = TVDataMap.GetNodeAt(TVDataMap.PointToClient(Cursor.Position))
        ' The node under the pointer becomes the selection only when ButSave is disabled and no
        ' comparison is running; otherwise the existing selection decides which items are enabled.
        If lNode IsNot Nothing AndAlso Not ButSave.Enabled AndAlso Not mComparing Then TVDataMap.SelectedNode = lNode
        If mComparing = True Or TVDataMap.SelectedNode Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        ' MnuDMRename is not set here, so its enabled state stays as it was left elsewhere.
        MnuDMAddNewMap.Enabled = (TVDataMap.SelectedNode.Level = 0)
        MnuDMAddNewSheet.Enabled = (TVDataMap.SelectedNode.Level = 1)
        MnuDMAddNewSection.Enabled = (TVDataMap.SelectedNode.Level = 2)
        MnuDMDelMap.Enabled = (TVDataMap.SelectedNode.Level = 1)
        MnuDMDelSheet.Enabled = (TVDataMap.SelectedNode.Level = 2)
        MnuDMDelSection.Enabled = (TVDataMap.SelectedNode.Level = 3)
    End Sub
    Private Sub MnuDMAddNewMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMAddNewMap.Click
        ShowConsMsg("MAP", "ADD")
    End Sub
    Private Sub MnuDMAddNewSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMAddNewSheet.Click
        ShowConsMsg("SHEET", "ADD")
    End Sub
    Private Sub MnuDMAddNewSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMAddNewSection.Click
        ShowConsMsg("SECTION", "ADD")
    End Sub
    Private Sub MnuDMRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMRename.Click
        ShowConsMsg("", "RENAME")
    End Sub
    Private Sub MnuDMDelMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMDelMap.Click
        ShowConsMsg("MAP", "DELETE")
    End Sub
    Private Sub MnuDMDelSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMDelSheet.Click
        ShowConsMsg("SHEET", "DELETE")
    End Sub
    Private Sub MnuDMDelSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDMDelSection.Click
        ShowConsMsg("SECTION", "DELETE")
    End Sub

    Private Sub LblOpenTemplateFile_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblOpenTemplateFile.MouseLeave
        ' The label acts as a link: the hand cursor shows while the pointer is over it, and the
        ' default cursor returns when it leaves.
        LblOpenTemplateFile.Cursor = Cursors.Default
    End Sub

    Private Sub LblOpenTemplateFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblOpenTemplateFile.Click
        ' XeLExtractTemplateFile is called before the existence check. The path is passed in
        ' quotes so that spaces in it stay one argument, and errors from starting the process are
        ' swallowed, with the cursor reset in Finally.
        XeLExtractTemplateFile()
        Try
            If File.Exists(gXeLTemplateFile) = True Then
                Dim lStartInfo As New System.Diagnostics.ProcessStartInfo("Excel")
                lStartInfo.Arguments = ControlChars.Quote & gXeLTemplateFile & ControlChars.Quote
                lStartInfo.WindowStyle = ProcessWindowStyle.Normal
                Me.Cursor = Cursors.AppStarting
                ' DoEvents lets the form repaint with the AppStarting cursor before Process.Start
                ' runs.
                Application.DoEvents()
                Me.Cursor = Cursors.AppStarting
                Process.Start(lStartInfo)
            Else
                MessageBox.Show("Unable to open '" & gXeLTemplateFile & "'" & ControlChars.NewLine & ControlChars.NewLine, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LblOpenTemplateFile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblOpenTemplateFile.MouseMove
        LblOpenTemplateFile.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Reverses GetCryptedStr's output. With pSysGen True the first seven characters are dropped
    ''' first; the remaining steps remove the dash groups, take the key, reverse the text and
    ''' subtract the key.
    ''' </summary>
    Public Function DecodedCryptStr(ByVal pCryptStr As String, Optional ByVal pSysGen As Boolean = True) As String
        Dim lIndex As Integer
        Dim lSrcStr As String
        Dim lDestStr As String
        Dim lKeyVal As Integer
        Try
            lSrcStr = ""
            lDestStr = ""
            DecodedCryptStr = ""
            If pCryptStr.Trim = "" Then
                Exit Function
            End If
            If pSysGen = True Then
                pCryptStr = Mid(pCryptStr, 8)
            End If
            lSrcStr = pCryptStr
            lDestStr = ""
            ' At each source index that is a multiple of 6, a "-" is dropped together with the
            ' character after it, and changing lIndex inside the For also moves the loop on.
            ' Example: "abcdef-xghi" has "-" at index 6, so "-" and "x" are skipped and the result
            ' is "abcdefghi". A dash in the last or second-to-last position makes Substring run
            ' past the end, and the Catch then returns "".
            For lIndex = 0 To lSrcStr.Length - 1
                If lIndex Mod 6 = 0 AndAlso lSrcStr.Substring(lIndex, 1) = "-" Then
                    lIndex += 1
                    If lIndex < lSrcStr.Length Then
                        lIndex += 1
                    End If
                End If
                lDestStr &= lSrcStr.Substring(lIndex, 1)
            Next
            pCryptStr = lDestStr
            ' The first remaining character's code is the key, the rest is read backwards, and the
            ' key is subtracted from each code. Example: for "#ih" the key is 35, "ih" reversed is
            ' "hi", and 104−35=69 and 105−35=70 give "EF".
            lKeyVal = Asc(Mid(pCryptStr, 1, 1))
            lDestStr = Mid(pCryptStr, 2)
            lSrcStr = ""
            For lIndex = lDestStr.Length - 1 To 0 Step -1
                lSrcStr &= lDestStr.Substring(lIndex, 1)
            Next
            lDestStr = ""
            For lIndex = 0 To lSrcStr.Length - 1
                lDestStr &= Chr(Asc(lSrcStr.Substring(lIndex, 1)) - lKeyVal)
            Next
            DecodedCryptStr = lDestStr
        Catch ex As Exception
            DecodedCryptStr = ""
        End Try
    End Function

    ''' <summary>
    ''' Calls GetCryptedStrCore with pOrigKey and pKey repeatedly until DecodedCryptStr(…, False)
    ''' gives pOrigKey back, and returns the first result that does. A returned value therefore
    ''' always decodes to the input, and any exception returns "".
    ''' </summary>
    Public Function GetCryptedStr(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        Try
            Dim lDecodedStr As String = ""
            Dim lCryptStr As String = ""
            GetCryptedStr = ""
            Do
                lCryptStr = GetCryptedStrCore(pOrigKey, pKey)
                lDecodedStr = DecodedCryptStr(lCryptStr, False)
                If lDecodedStr = pOrigKey Then
                    GetCryptedStr = lCryptStr
                    Exit Function
                End If
            Loop
        Catch ex As Exception
            GetCryptedStr = ""
        End Try
    End Function
End Class
End Namespace
