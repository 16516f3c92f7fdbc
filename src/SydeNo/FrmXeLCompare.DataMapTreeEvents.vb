' Maintains a tree of data maps whose levels are root (0), data map (1), sheet (2) and section
' (3), where each section node's Tag holds a delimited string of compare settings. Label edits are
' checked and cleaned, then applied to the node; renaming a sheet or section rewrites the names
' inside the affected section tags and rebuilds the data map and sheet drop-downs. Selecting a
' section parses its Tag into a flags group and two nine-field groups of controls, and
' SaveSectionParameters writes them back in the same layout, so parser and writer must change
' together. When edits are pending, BeforeSelect and NodeMouseClick share mSetCurNode and
' mPrevTreeNode to keep or move the selection. While mComparing is set, no label can be edited.
Imports SydeNo.DataSources
Imports SydeNo.Common
Imports SydeNo.IfxWrapper
Imports System.Math
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancelling here stops any node from entering edit mode while a comparison runs, so names and
    ''' tags stay fixed during it.
    ''' </summary>
    Private Sub TVDataMap_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TVDataMap.BeforeLabelEdit
        If mComparing Then e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Applies a user rename: rejects empty or duplicate names, cleans the text, and writes it to
    ''' the selected node itself rather than letting the control commit the typed text.
    ''' </summary>
    Private Sub TVDataMap_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TVDataMap.AfterLabelEdit
        Dim vNode As TreeNode = Nothing
        Dim vLevel As String = ""
        Dim vNewLabel As String

        If mComparing Then Exit Sub

        Try
            vNewLabel = ""

            ' Label is Nothing when the edit ends without a change, so the node is left as it was.
            If e.Label Is Nothing Then
                e.CancelEdit = True
                Exit Sub
            End If

            'If the end user did not enter what they thought they did,
            'don't allow the Label to be changed.
            If e.Label.Trim = "" Then
                e.CancelEdit = True
                Exit Sub
            End If

            ' Names must be unique among siblings, compared trimmed and case-insensitive; for
            ' example, renaming a sheet to "totals " is refused when a sibling sheet is named
            ' "TOTALS". The root has no siblings and is not checked. ResetSheetSectionNames
            ' depends on this uniqueness when it matches a section by its text.
            If e.Node.Level > 0 Then
                For Each vNode In e.Node.Parent.Nodes
                    If vNode IsNot e.Node AndAlso vNode.Text.Trim.ToUpper = e.Label.Trim.ToUpper Then
                        Select Case e.Node.Level
                            Case 1 : vLevel = "Data Map"
                            Case 2 : vLevel = "Sheet"
                            Case 3 : vLevel = "Section"
                        End Select
                        MessageBox.Show("Cannot rename '" & e.Label.Trim & "': A " & vLevel & " with the name you specified already exists. " _
                                        & "Specify a different " & vLevel & " name.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Next
            End If

            ' The edit is cancelled on every path, so the control never stores the raw label; the
            ' cleaned text is assigned to the node below.
            e.CancelEdit = True

            ' Separators and the tag delimiters become spaces so a name cannot split the section
            ' tag when it is stored there. Example: " <[ Q1/Totals" trims to "<[ Q1/Totals",
            ' becomes "<[ Q1 Totals", and then loses its "<[" prefix to give "Q1 Totals".
            vNewLabel = e.Label.Trim
            vNewLabel = vNewLabel.Replace("\", " ").Trim
            vNewLabel = vNewLabel.Replace("/", " ").Trim
            vNewLabel = vNewLabel.Replace(mSectionDelimit, " ").Trim
            vNewLabel = vNewLabel.Replace(mXLSectionDelimit, " ").Trim
            vNewLabel = vNewLabel.Replace(mXLFieldDelimit, " ").Trim
            vNewLabel = vNewLabel.Replace(vbNewLine, " ").Trim

            If Mid(vNewLabel, 1, 2) = "<[" Then
                vNewLabel = Mid(vNewLabel, 3).Trim
            End If

            ' The root label always carries four trailing spaces.
            If e.Node.Level = 0 Then vNewLabel = vNewLabel.Trim & Space(4)

            'No changes have actually been made in the TreeView
            If vNewLabel = TVDataMap.SelectedNode.Text.Trim Then Exit Sub

            ' A label made only of separators, such as "/", is empty after cleaning and is
            ' dropped.
            If vNewLabel <> "" Then
                TVDataMap.SelectedNode.Text = vNewLabel

                ' The order matters: pending control edits are saved into the tag first, then the
                ' names inside the tags are rewritten, and finally the controls are reloaded from
                ' the updated tag.
                If TVDataMap.SelectedNode.Level = 2 Or TVDataMap.SelectedNode.Level = 3 Then
                    SaveSectionParameters()
                    ResetSheetSectionNames()
                    SetSectionParameters()
                End If

                ' The drop-downs list node texts, so they are rebuilt after any rename, and the
                ' tree save button marks the tree as changed.
                LoadDataMapDropDown()
                ReloadSheetDropDown()

                ButSaveTree.Enabled = True
            End If

        Catch ex As Exception
            'Ignore errors
        End Try
    End Sub

    ''' <summary>
    ''' After the user confirms, writes the renamed sheet, and for a section also its new name, into
    ''' both sides of the affected section tags. Flags and the other fields are kept, but trimmed.
    ''' </summary>
    Private Sub ResetSheetSectionNames()
        Me.Cursor = Cursors.AppStarting

        Try
            With TVDataMap
                Dim foundNode As TreeNode = .SelectedNode
                Dim newSheet As String = ""
                Dim newSection As String = ""

                ' Exit Sub inside the Try still runs Finally, so the cursor is restored on these
                ' early exits too, including when the user answers No.
                If foundNode.Level <> 2 And foundNode.Level <> 3 Then Exit Sub

                If foundNode.Level = 2 Then
                    If MessageBox.Show("Would you like to update the new Sheet Name in all Sections Attributes ?", Me.Text, MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
                Else
                    If MessageBox.Show("Would you like to make the update in Section Attributes ?", Me.Text, MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
                End If

                ' For a section rename, newSection holds the node's already-updated text, and the
                ' loop then walks its siblings and rewrites only the one with that name. For a
                ' sheet rename, newSection stays "" and every section under the sheet is
                ' rewritten.
                If foundNode.Level = 3 Then
                    newSection = foundNode.Text
                    foundNode = foundNode.Parent
                End If

                Dim oneNode As TreeNode = Nothing
                Dim curRowData As String = ""

                Dim curSttrData(0) As String, curFld1(0) As String
                Dim curSttr1(0) As String, curSttr2(0) As String

                newSheet = foundNode.Text

                'Reads all Sections of this Data Map Sheet
                For Each oneNode In foundNode.Nodes
                    If newSection = "" Or newSection = oneNode.Text Then
                        curRowData = oneNode.Tag
                        If curRowData Is Nothing Then curRowData = ""

                        ' Sections with an empty tag are skipped; SetSectionParameters fills in
                        ' defaults for them when they are selected.
                        If curRowData.Trim <> "" Then
                            'Parse data string of the Section
                            If curRowData.Contains(mXLSectionDelimit) Then
                                ReDim curSttrData(2)
                                curSttrData(0) = Mid(curRowData, 1, InStr(curRowData, mXLSectionDelimit) - 1)
                                curRowData = Mid(curRowData, InStr(curRowData, mXLSectionDelimit) + mXLSectionDelimit.Length)
                                curSttrData(1) = Mid(curRowData, 1, InStr(curRowData, mXLSectionDelimit) - 1)
                                curRowData = Mid(curRowData, InStr(curRowData, mXLSectionDelimit) + mXLSectionDelimit.Length)
                                curSttrData(2) = curRowData
                            End If

                            ' CChar keeps only the first character of the field delimiter, so
                            ' splitting matches the joins below only while that delimiter is one
                            ' character long.
                            curFld1 = curSttrData(0).Split(CChar(mXLFieldDelimit))
                            curSttr1 = curSttrData(1).Split(CChar(mXLFieldDelimit))
                            curSttr2 = curSttrData(2).Split(CChar(mXLFieldDelimit))

                            ' The three flags are copied unchanged, and both sides then get the
                            ' current sheet name. The section name is replaced only on a section
                            ' rename; the other seven fields are copied trimmed. A side with fewer
                            ' than nine fields throws, and the Catch leaves the rest unprocessed.
                            curRowData = ""
                            curRowData &= curFld1(0)
                            curRowData &= mXLFieldDelimit & curFld1(1)
                            curRowData &= mXLFieldDelimit & curFld1(2)

                            curRowData &= mXLSectionDelimit
                            curRowData &= newSheet
                            If newSection <> "" Then
                                curRowData &= mXLFieldDelimit & newSection
                            Else
                                curRowData &= mXLFieldDelimit & curSttr1(1).Trim
                            End If
                            curRowData &= mXLFieldDelimit & curSttr1(2).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(3).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(4).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(5).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(6).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(7).Trim
                            curRowData &= mXLFieldDelimit & curSttr1(8).Trim

                            curRowData &= mXLSectionDelimit
                            curRowData &= newSheet
                            If newSection <> "" Then
                                curRowData &= mXLFieldDelimit & newSection
                            Else
                                curRowData &= mXLFieldDelimit & curSttr2(1).Trim
                            End If
                            curRowData &= mXLFieldDelimit & curSttr2(2).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(3).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(4).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(5).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(6).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(7).Trim
                            curRowData &= mXLFieldDelimit & curSttr2(8).Trim

                            oneNode.Tag = curRowData
                        End If
                    End If
                Next oneNode

            End With
        Catch ex As Exception
            'Ignore Error
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' F2 starts a rename of the selected node, except during a comparison.
    ''' </summary>
    Private Sub TVDataMap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TVDataMap.KeyDown
        If mComparing Then Exit Sub
        If e.KeyCode = Keys.F2 Then 'F2, In Edit Mode
            If TVDataMap.SelectedNode Is Nothing Then Exit Sub
            TVDataMap.SelectedNode.BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' When the save button is enabled and the selection is leaving mPrevTreeNode, asks whether to
    ''' apply the section edits. Yes saves them to the tag, No drops them, and Cancel keeps the
    ''' current node and sets mSetCurNode so NodeMouseClick leaves the selection alone.
    ''' </summary>
    Private Sub TVDataMap_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TVDataMap.BeforeSelect
        Dim vResp As Object

        If ButSave.Enabled AndAlso TVDataMap.SelectedNode Is mPrevTreeNode Then
            vResp = MessageBox.Show("Apply changes made to the Section ?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If vResp = Windows.Forms.DialogResult.Yes Then
                SaveSectionParameters()
                EnableSave(True)
                mSetCurNode = False
            ElseIf vResp = Windows.Forms.DialogResult.No Then
                mSetCurNode = False
            Else
                e.Cancel = True
                mSetCurNode = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the selected node as mPrevTreeNode. Unless BeforeSelect asked it to leave the
    ''' selection alone, it either puts the selection back on that node while edits are still
    ''' pending, or moves it to the clicked node. The flag is then cleared so it affects only this
    ''' one click.
    ''' </summary>
    Private Sub TVDataMap_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVDataMap.NodeMouseClick
        If TVDataMap.SelectedNode IsNot Nothing Then
            mPrevTreeNode = TVDataMap.SelectedNode
        End If

        If Not mSetCurNode Then
            If ButSave.Enabled Then
                TVDataMap.SelectedNode = mPrevTreeNode
            Else
                TVDataMap.SelectedNode = e.Node
            End If
        End If
        mSetCurNode = False
    End Sub

    ''' <summary>
    ''' Each selection change reloads the parameter panel from the new node's tag.
    ''' </summary>
    Private Sub TVDataMap_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVDataMap.AfterSelect
        SetSectionParameters()
    End Sub

    ''' <summary>
    ''' Fills the parameter controls from the selected section's tag, supplies defaults for blank
    ''' fields, and enables editing; for any other node the panel is left cleared and disabled.
    ''' </summary>
    Private Sub SetSectionParameters()
        Dim foundNode As TreeNode
        Dim curSttrData() As String
        Dim curSttr1() As String
        Dim curSttr2() As String
        Dim curFld1() As String
        Dim curRowData As String

        Try
            ' Stays True while the controls are filled and is reset in Finally, even when parsing
            ' throws.
            mSettingParameters = True

            ' Everything is cleared and disabled first, so non-section nodes, or a tag that fails
            ' to parse, leave no stale values editable. A tag with fewer than nine fields on a
            ' side throws; the fields filled so far remain, but every control stays disabled.
            ChkCheckUntilMaxRows.Checked = False
            ChkDirectRowCompare.Checked = False
            ChkIgnoreSectionCompare.Checked = False
            TxtSheetName1.Text = ""
            TxtSectionName1.Text = ""
            TxtStartColumn1.Text = ""
            TxtEndColumn1.Text = ""
            TxtKeyColumn1.Text = ""
            TxtStartRow1.Text = ""
            TxtRowsToSkip1.Text = ""
            TxtTerminateString1.Text = ""
            TxtMaxRowsToCheck1.Text = ""
            ChkCopySection.Checked = False
            TxtSheetName2.Text = ""
            TxtSectionName2.Text = ""
            TxtStartColumn2.Text = ""
            TxtEndColumn2.Text = ""
            TxtKeyColumn2.Text = ""
            TxtStartRow2.Text = ""
            TxtRowsToSkip2.Text = ""
            TxtTerminateString2.Text = ""
            TxtMaxRowsToCheck2.Text = ""

            ChkCheckUntilMaxRows.Enabled = False
            ChkDirectRowCompare.Enabled = False
            ChkIgnoreSectionCompare.Enabled = False
            TxtSheetName1.Enabled = False
            TxtSectionName1.Enabled = False
            TxtStartColumn1.Enabled = False
            TxtEndColumn1.Enabled = False
            TxtKeyColumn1.Enabled = False
            TxtStartRow1.Enabled = False
            TxtRowsToSkip1.Enabled = False
            TxtTerminateString1.Enabled = False
            TxtMaxRowsToCheck1.Enabled = False
            ChkCopySection.Enabled = False
            TxtSheetName2.Enabled = False
            TxtSectionName2.Enabled = False
            TxtStartColumn2.Enabled = False
            TxtEndColumn2.Enabled = False
            TxtKeyColumn2.Enabled = False
            TxtStartRow2.Enabled = False
            TxtRowsToSkip2.Enabled = False
            TxtTerminateString2.Enabled = False
            TxtMaxRowsToCheck2.Enabled = False

            ButSave.Enabled = False
            ButReset.Enabled = False

            If TVDataMap.SelectedNode Is Nothing Then Exit Sub

            With TVDataMap
                foundNode = .SelectedNode

                If foundNode.Level = 3 Then
                    curRowData = foundNode.Tag
                    If curRowData Is Nothing Then curRowData = ""

                    ReDim curSttrData(0)
                    ReDim curFld1(0)
                    ReDim curSttr1(0)
                    ReDim curSttr2(0)

                    'Parse data string
                    If curRowData.Contains(mXLSectionDelimit) Then
                        ReDim curSttrData(2)
                        curSttrData(0) = Mid(curRowData, 1, InStr(curRowData, mXLSectionDelimit) - 1)
                        curRowData = Mid(curRowData, InStr(curRowData, mXLSectionDelimit) + mXLSectionDelimit.Length)
                        curSttrData(1) = Mid(curRowData, 1, InStr(curRowData, mXLSectionDelimit) - 1)
                        curRowData = Mid(curRowData, InStr(curRowData, mXLSectionDelimit) + mXLSectionDelimit.Length)
                        curSttrData(2) = curRowData
                    End If

                    curFld1 = curSttrData(0).Split(CChar(mXLFieldDelimit))
                    curSttr1 = curSttrData(1).Split(CChar(mXLFieldDelimit))
                    curSttr2 = curSttrData(2).Split(CChar(mXLFieldDelimit))

                    ' A flag field equal to "1" means checked; any other value means unchecked.
                    ChkCheckUntilMaxRows.Checked = IIf(curFld1(0) = "1", True, False)
                    ChkDirectRowCompare.Checked = IIf(curFld1(1) = "1", True, False)
                    ChkIgnoreSectionCompare.Checked = IIf(curFld1(2) = "1", True, False)

                    TxtSheetName1.Text = curSttr1(0).Trim
                    TxtSectionName1.Text = curSttr1(1).Trim
                    TxtStartColumn1.Text = curSttr1(2).Trim
                    TxtEndColumn1.Text = curSttr1(3).Trim
                    TxtKeyColumn1.Text = curSttr1(4).Trim
                    TxtStartRow1.Text = curSttr1(5).Trim
                    TxtRowsToSkip1.Text = curSttr1(6).Trim
                    TxtTerminateString1.Text = curSttr1(7).Trim
                    TxtMaxRowsToCheck1.Text = curSttr1(8).Trim

                    TxtSheetName2.Text = curSttr2(0).Trim
                    TxtSectionName2.Text = curSttr2(1).Trim
                    TxtStartColumn2.Text = curSttr2(2).Trim
                    TxtEndColumn2.Text = curSttr2(3).Trim
                    TxtKeyColumn2.Text = curSttr2(4).Trim
                    TxtStartRow2.Text = curSttr2(5).Trim
                    TxtRowsToSkip2.Text = curSttr2(6).Trim
                    TxtTerminateString2.Text = curSttr2(7).Trim
                    TxtMaxRowsToCheck2.Text = curSttr2(8).Trim

                    ' Blank names default to the parent sheet's text and the node's own text.
                    If TxtSheetName1.Text.Trim = "" Then TxtSheetName1.Text = foundNode.Parent.Text
                    If TxtSectionName1.Text.Trim = "" Then TxtSectionName1.Text = foundNode.Text
                    If TxtStartColumn1.Text = "" Then TxtStartColumn1.Text = "A"
                    ' The start column tags are set for every section, as the end-column check
                    ' measures from them. End column tags are computed only while empty; that check
                    ' recomputes them from the text.
                    TxtStartColumn1.Tag = GetPosFromAlpha(TxtStartColumn1.Text).ToString
                    If TxtEndColumn1.Text = "" Then TxtEndColumn1.Text = "A"
                    If TxtEndColumn1.Tag = "" Or TxtEndColumn1.Tag Is Nothing Then TxtEndColumn1.Tag = GetPosFromAlpha(TxtEndColumn1.Text).ToString
                    If TxtKeyColumn1.Text = "" Then TxtKeyColumn1.Text = TxtStartColumn1.Text
                    ' Val gives 0 for empty or non-numeric text, so "abc" in the start row becomes
                    ' "1" and an empty rows-to-skip field becomes "0"; a max-rows value of 0 is
                    ' replaced by mMaxCheckRowCount.
                    If Val(TxtStartRow1.Text) = 0 Then TxtStartRow1.Text = "1"
                    If Val(TxtRowsToSkip1.Text) = 0 Then TxtRowsToSkip1.Text = "0"
                    If Val(TxtMaxRowsToCheck1.Text) = 0 Then TxtMaxRowsToCheck1.Text = mMaxCheckRowCount

                    If TxtSheetName2.Text.Trim = "" Then TxtSheetName2.Text = foundNode.Parent.Text
                    If TxtSectionName2.Text.Trim = "" Then TxtSectionName2.Text = foundNode.Text
                    If TxtStartColumn2.Text = "" Then TxtStartColumn2.Text = "A"
                    TxtStartColumn2.Tag = GetPosFromAlpha(TxtStartColumn2.Text).ToString
                    If TxtEndColumn2.Text = "" Then TxtEndColumn2.Text = "A"
                    If TxtEndColumn2.Tag = "" Or TxtEndColumn2.Tag Is Nothing Then TxtEndColumn2.Tag = GetPosFromAlpha(TxtEndColumn2.Text).ToString
                    If TxtKeyColumn2.Text = "" Then TxtKeyColumn2.Text = TxtStartColumn2.Text
                    If Val(TxtStartRow2.Text) = 0 Then TxtStartRow2.Text = "1"
                    If Val(TxtRowsToSkip2.Text) = 0 Then TxtRowsToSkip2.Text = "0"
                    If Val(TxtMaxRowsToCheck2.Text) = 0 Then TxtMaxRowsToCheck2.Text = mMaxCheckRowCount

                    TxtSheetName1.Enabled = True
                    TxtSectionName1.Enabled = True
                    TxtStartColumn1.Enabled = True
                    TxtEndColumn1.Enabled = True
                    TxtKeyColumn1.Enabled = True
                    TxtStartRow1.Enabled = True
                    TxtRowsToSkip1.Enabled = True
                    TxtTerminateString1.Enabled = True
                    TxtMaxRowsToCheck1.Enabled = True
                    ChkCopySection.Enabled = True

                    ' Side-two fields are enabled only when SetCopySectionCheckBox returns True,
                    ' while the direct-row and ignore-section flags are enabled for every section.
                    If SetCopySectionCheckBox() Then
                        TxtSheetName2.Enabled = True
                        TxtSectionName2.Enabled = True
                        TxtStartColumn2.Enabled = True
                        TxtEndColumn2.Enabled = True
                        TxtKeyColumn2.Enabled = True
                        TxtStartRow2.Enabled = True
                        TxtRowsToSkip2.Enabled = True
                        TxtTerminateString2.Enabled = True
                        TxtMaxRowsToCheck2.Enabled = True
                    End If
                    ChkDirectRowCompare.Enabled = True
                    ChkIgnoreSectionCompare.Enabled = True
                End If
            End With
        Catch ex As Exception
            'Ignore errors
        Finally
            mSettingParameters = False
        End Try

    End Sub

    ''' <summary>
    ''' Writes the control values back into the selected section's tag in the layout that
    ''' SetSectionParameters parses: three flags, then nine fields for side one, then nine for side
    ''' two. The copy-section checkbox is not stored.
    ''' </summary>
    Private Sub SaveSectionParameters()
        Try
            ' Nothing is written unless a node is selected, the side-one controls are enabled and
            ' the save button shows pending changes.
            If TVDataMap.SelectedNode Is Nothing Or Not TxtStartColumn1.Enabled Or Not ButSave.Enabled Then Exit Sub
            If TVDataMap.SelectedNode.Level = 3 Then       'If Section Level
                Dim dataMapCommand As String = ""

                dataMapCommand &= IIf(ChkCheckUntilMaxRows.Checked, "1", "0")
                dataMapCommand &= mXLFieldDelimit & IIf(ChkDirectRowCompare.Checked, "1", "0")
                dataMapCommand &= mXLFieldDelimit & IIf(ChkIgnoreSectionCompare.Checked, "1", "0")

                dataMapCommand &= mXLSectionDelimit
                dataMapCommand &= TxtSheetName1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtSectionName1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtStartColumn1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtEndColumn1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtKeyColumn1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtStartRow1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtRowsToSkip1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtTerminateString1.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtMaxRowsToCheck1.Text.Trim

                dataMapCommand &= mXLSectionDelimit
                dataMapCommand &= TxtSheetName2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtSectionName2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtStartColumn2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtEndColumn2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtKeyColumn2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtStartRow2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtRowsToSkip2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtTerminateString2.Text.Trim
                dataMapCommand &= mXLFieldDelimit & TxtMaxRowsToCheck2.Text.Trim

                TVDataMap.SelectedNode.Tag = dataMapCommand

            End If
        Catch ex As Exception
            'Ignore Error
        End Try
    End Sub

    ''' <summary>
    ''' Lists the data maps, which are the root's children, and leaves nothing selected with an
    ''' empty sheet list.
    ''' </summary>
    Private Sub LoadDataMapDropDown()
        Dim oneNode As TreeNode = Nothing

        If TVDataMap.Nodes.Count = 0 Then Exit Sub

        CmbDataMap.Items.Clear()
        For Each oneNode In TVDataMap.Nodes(0).Nodes
            CmbDataMap.Items.Add(oneNode.Text)
        Next
        CmbDataMap.SelectedIndex = -1
        CmbSheet.Items.Clear()
    End Sub

    Private Sub CmbDataMap_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDataMap.SelectedIndexChanged
        ReloadSheetDropDown()
    End Sub

    ''' <summary>
    ''' Lists "&lt;All Sheets&gt;" followed by the sheets of the data map whose text matches the
    ''' data map drop-down, and selects "&lt;All Sheets&gt;".
    ''' </summary>
    Private Sub ReloadSheetDropDown()
        Dim oneNode As TreeNode = Nothing
        Dim nodeNode As TreeNode = Nothing

        CmbSheet.Items.Clear()
        If TVDataMap.Nodes.Count = 0 Then Exit Sub

        ' oneNode is declared outside the loop, so when no name matches it keeps the last node
        ' visited; the text is compared again below for that reason.
        For Each oneNode In TVDataMap.Nodes(0).Nodes
            If CmbDataMap.Text = oneNode.Text Then Exit For
        Next

        CmbSheet.Items.Add("<All Sheets>")
        ' With no matching data map, for example when nothing is selected, only "<All Sheets>" is
        ' listed.
        If oneNode IsNot Nothing AndAlso CmbDataMap.Text = oneNode.Text Then
            For Each nodeNode In oneNode.Nodes
                CmbSheet.Items.Add(nodeNode.Text)
            Next
        ElseIf oneNode Is Nothing Then
            ' oneNode is still Nothing only when the root has no data map children.
            MessageBox.Show("Error retrieving Sheets in Data Map." & vbNewLine, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        CmbSheet.SelectedIndex = 0
    End Sub

End Class
End Namespace
