' Lets the user save, export and import the data-map tree, tracks unapplied edits in the section
' parameter panel, keeps the second set of section fields in step with the first, cleans up sheet
' names, builds unique default names for new tree nodes, and scrambles a string. Every
' field-change handler funnels into EnableSave, which turns the Apply, Reset and Save buttons on
' or off. The shared flag mSettingParameters silences that tracking while code, not the user,
' fills the fields. Saving and exporting first push the panel into the section and then write the
' whole tree, so the written file always includes the latest panel values.
Imports System.IO
Imports System.Data.SqlClient

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shifts each character code by pKey, or by the current second (0 to 59) when pKey is -1. It
    ''' appends the shift itself as a final character and reverses the whole string. It then puts
    ''' "-" and the last digit of the current second before every fourth character. Example with
    ''' "AB" and key 1: "BC" plus Chr(1), reversed to Chr(1) "CB", then "-d" before index 0, where d
    ''' is that second's digit. Any exception, such as a Nothing input, gives an empty string.
    ''' </summary>
    Public Function GetCryptedStrCore(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        Dim pResult As String
        Dim i As Integer
        Dim pStr As String, pCrypt As String
        Dim pShift As Integer
        Try
            pCrypt = ""
            pResult = ""
            pStr = pOrigKey
            If pKey = -1 Then
                ' The shift is stored in the output as its own character, so a random shift can
                ' still be read back from the result.
                pShift = Now.Second
            Else
                pShift = pKey
            End If
            For i = 0 To pStr.Length - 1
                pCrypt &= Chr(Asc(pStr.Substring(i, 1)) + pShift)
            Next
            ' After the reversal this shift character comes first, right after the first dash
            ' group.
            pCrypt &= Chr(pShift)
            pStr = ""
            For i = pCrypt.Length - 1 To 0 Step -1
                pStr &= pCrypt.Substring(i, 1)
            Next
            pCrypt = ""
            For i = 0 To pStr.Length - 1
                ' Groups start at indexes 0, 4, 8 and so on, so a 5-character string gets two dash
                ' groups. Now.Second is read again for each group, so the digits can differ from
                ' the shift and from one another.
                If i Mod 4 = 0 Then
                    pCrypt = pCrypt & "-" & Strings.Right(CStr(Now.Second), 1).ToString
                End If
                pCrypt &= pStr.Substring(i, 1)
            Next
            ' The result always starts with "-" when the input was readable, so Trim can only
            ' remove trailing spaces that came from shifted characters.
            pStr = pCrypt.Trim
            pResult = pStr
        Catch ex As Exception
            pResult = ""
        End Try
        Return pResult
    End Function

#Region "Save, Export & Import Trees"

    Private Sub ButSaveTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSaveTree.Click
        ButSaveTreeClick()
    End Sub
    ''' <summary>
    ''' Calls SaveSectionParameters first so panel edits that were never applied still reach the
    ''' section before the tree is written.
    ''' </summary>
    Private Sub ButSaveTreeClick()
        If TVDataMap.Nodes.Count > 0 Then
            SaveSectionParameters()
            ' Passing an empty name and False writes to the location the save routine picks
            ' itself, not to a file the user chose.
            SaveTreeInIni_Binary("", False)
            If TVDataMap.Nodes.Count > 0 Then
                TVDataMap.SelectedNode = TVDataMap.Nodes(0)
                TVDataMap.Focus()
            End If
            ' EnableSave(True) turns off only Apply and Reset. Save is turned off on the next line
            ' because the tree now matches what was written.
            EnableSave(True)
            ButSaveTree.Enabled = False
        Else
            MessageBox.Show("No Data Maps to save.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub ButImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButImport.Click
        ' An empty string here means the dialog was cancelled or the file did not exist. In that
        ' case the current tree is kept and only the final checks run.
        Dim pTree As String = GetTreeMapFileName(False).Trim
        If pTree <> "" Then
            ' If the chosen file fails to load, the tree is reloaded with an empty name and False.
            ' If that also fails, it is rebuilt with LoadDataMapTree. A tree that is rebuilt or
            ' imported differs from what is stored, so Save is turned on.
            If Not LoadTreeFromIni_Binary(pTree, True) Then
                If Not LoadTreeFromIni_Binary("", False) Then
                    LoadDataMapTree()
                    ButSaveTree.Enabled = True
                End If
            Else
                ButSaveTree.Enabled = True
            End If
            ' The drop-down is refreshed after any load attempt, so it lists the data maps now in
            ' the tree.
            LoadDataMapDropDown()
        End If
        If TVDataMap.Nodes.Count > 0 Then
            TVDataMap.SelectedNode = TVDataMap.Nodes(0)
            TVDataMap.Focus()
        End If
        ' This runs even after a cancelled dialog, so an empty tree always ends with an error
        ' message and Save turned off.
        If TVDataMap.Nodes.Count = 0 Then
            MessageBox.Show("Unable to load Data Maps.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ButSaveTree.Enabled = False
        End If
    End Sub

    Private Sub ButExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExport.Click
        If TVDataMap.Nodes.Count > 0 Then
            Dim pTree As String = GetTreeMapFileName(True).Trim
            If pTree <> "" Then
                ' Export writes to the chosen file with True. Unlike ButSaveTreeClick, it does not
                ' apply the panel first or change the button states.
                SaveTreeInIni_Binary(pTree, True)
            End If
            If TVDataMap.Nodes.Count > 0 Then
                TVDataMap.SelectedNode = TVDataMap.Nodes(0)
                TVDataMap.Focus()
            End If
        Else
            MessageBox.Show("No Data Maps to export.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' pSave True shows a save dialog with an overwrite prompt. False shows an open dialog and
    ''' rejects a file that does not exist. Returns an empty string on cancel or rejection. The
    ''' dialog is disposed before returning.
    ''' </summary>
    Private Function GetTreeMapFileName(ByVal pSave As Boolean) As String
        Dim pFN As String = ""
        If pSave Then
            Dim pSFD As New System.Windows.Forms.SaveFileDialog
            With pSFD
                .DefaultExt = "map"
                .FileName = "XeLCompare_DataMap1.map"
                .Filter = "Map File (*.map)|*.map"
                .OverwritePrompt = True
                .Title = "Export Data Map File"
            End With
            If pSFD.ShowDialog() = DialogResult.OK Then
                Try
                    pFN = pSFD.FileName
                    ' pSFD is set to Nothing after disposal so the check after the If does not
                    ' dispose it a second time. That later check only matters when the dialog was
                    ' cancelled.
                    pSFD.Dispose()
                    pSFD = Nothing
                Catch ex As Exception
                End Try
            End If
            If pSFD IsNot Nothing Then pSFD.Dispose()
        Else
            Dim pSFD As New System.Windows.Forms.OpenFileDialog
            With pSFD
                .Title = "Import Data Map File"
                .FileName = "XeLCompare_DataMap1.map"
                .Filter = "Map File (*.map)|*.map"
            End With
            If pSFD.ShowDialog() = DialogResult.OK Then
                If pSFD.FileName.Trim <> "" Then
                    pFN = pSFD.FileName.Trim
                    pSFD.Dispose()
                    pSFD = Nothing
                    Try
                        ' The open dialog is not told to require an existing file, so existence is
                        ' checked here. A missing file is reported and clears the name.
                        If Not File.Exists(pFN) Then
                            MessageBox.Show(pFN & " does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pFN = ""
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
            If pSFD IsNot Nothing Then pSFD.Dispose()
        End If
        Return pFN
    End Function
    ''' <summary>
    ''' pDisable True turns off only Apply and Reset and leaves Save as it was. False turns all
    ''' three on. Calls made while mSettingParameters is set change nothing, so code that fills the
    ''' panel does not mark it as edited.
    ''' </summary>
    Private Sub EnableSave(Optional ByVal pDisable As Boolean = False)
        If mSettingParameters Then Exit Sub
        If Not pDisable Then
            ButSave.Enabled = True
            ButReset.Enabled = True
            ButSaveTree.Enabled = True
        Else
            ButSave.Enabled = False
            ButReset.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Apply writes the panel into the selected section's Tag, as the Yes answer in BeforeSelect
    ''' does; Save (ButSaveTree) then writes the tree to the Data Map file.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        SaveSectionParameters()
        EnableSave(True)
    End Sub
    ''' <summary>
    ''' Reset reloads the panel from the section's Tag, which drops the edits not yet applied and
    ''' disables Apply and Reset again.
    ''' </summary>
    Private Sub ButReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReset.Click
        SetSectionParameters()
    End Sub

#End Region

#Region "Save Parameters to .Map file"

    ''' <summary>
    ''' Each handler here is attached to both the column-1 and column-2 control, so an edit on
    ''' either side marks the panel as changed.
    ''' </summary>
    Private Sub TxtStartColumn1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtStartColumn1.TextChanged, TxtStartColumn2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtEndColumn1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEndColumn1.TextChanged, TxtEndColumn2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtKeyColumn1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtKeyColumn1.TextChanged, TxtKeyColumn2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtTerminateString1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTerminateString1.TextChanged, TxtTerminateString2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtRowsToSkip1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRowsToSkip1.TextChanged, TxtRowsToSkip2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtMaxRowsToCheck1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMaxRowsToCheck1.TextChanged, TxtMaxRowsToCheck2.TextChanged
        EnableSave()
    End Sub

    Private Sub ChkCheckUntilMaxRows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCheckUntilMaxRows.CheckedChanged
        EnableSave()
    End Sub
    Private Sub ChkDirectRowCompare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDirectRowCompare.CheckedChanged
        EnableSave()
    End Sub
    Private Sub ChkIgnoreSectionCompare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkIgnoreSectionCompare.CheckedChanged
        EnableSave()
    End Sub

#End Region



    ''' <summary>
    ''' Returns "New Data Map", "New Sheet" or "New Section" with a number added to avoid clashing
    ''' with a child of the selected node. The match ignores case and surrounding spaces. With
    ''' children "New Sheet" and "New Sheet (2)", the name goes to "(2)", clashes again, and ends as
    ''' "New Sheet (3)". It returns an empty string when no node is selected.
    ''' </summary>
    Private Function GetNewName(ByVal pType As String) As String
        pType = pType.Trim.ToUpper
        Dim pNewName As String = ""
        Dim pNode As System.Windows.Forms.TreeNode
        pNode = TVDataMap.SelectedNode
        If pNode Is Nothing Then Return pNewName

        Dim pStr As String = ""
        Dim pStr2 As String = ""
        Dim i As Integer = 1
        Dim pNewOK As Boolean = False
        Select Case pType
            Case "MAP"
                pStr = "New Data Map"
            Case "SHEET"
                pStr = "New Sheet"
            Case "SECTION"
                pStr = "New Section"
        End Select
        pStr2 = pStr

        ' After each rename the scan starts again from the first child, because the new name may
        ' match a child that was already passed.
        Do Until pNewOK
            pNewOK = True
            ' pNode is reused as the loop variable. Its earlier value was only needed for the null
            ' check.
            For Each pNode In TVDataMap.SelectedNode.Nodes
                If pNode.Text.Trim.ToUpper = pStr2.ToUpper Then
                    i += 1
                    pStr2 = pStr & " (" & i & ")"
                    pNewOK = False
                    Exit For
                End If
            Next
        Loop

        pNewName = pStr2
        Return pNewName
    End Function

    Private Sub TxtSheetName1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSheetName1.TextChanged, TxtSheetName2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtSectionName1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSectionName1.TextChanged, TxtSectionName2.TextChanged
        EnableSave()
    End Sub
    Private Sub TxtStartRow1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtStartRow1.TextChanged, TxtStartRow2.TextChanged
        EnableSave()
    End Sub

    ''' <summary>
    ''' Compares the nine column-2 fields with column 1, stopping at the first difference. When all
    ''' match, it checks ChkCopySection and returns False. Otherwise it returns True and leaves the
    ''' checkbox alone.
    ''' </summary>
    Private Function SetCopySectionCheckBox() As Boolean

        Dim pOK As Boolean = True
        Dim pleavechecked As Boolean = True
        If TxtSheetName2.Text <> TxtSheetName1.Text Then
            pOK = False
        ElseIf TxtSectionName2.Text <> TxtSectionName1.Text Then
            pOK = False
        ElseIf TxtStartColumn2.Text <> TxtStartColumn1.Text Then
            pOK = False
        ElseIf TxtEndColumn2.Text <> TxtEndColumn1.Text Then
            pOK = False
        ElseIf TxtKeyColumn2.Text <> TxtKeyColumn1.Text Then
            pOK = False
        ElseIf TxtStartRow2.Text <> TxtStartRow1.Text Then
            pOK = False
        ElseIf TxtRowsToSkip2.Text <> TxtRowsToSkip1.Text Then
            pOK = False
        ElseIf TxtTerminateString2.Text <> TxtTerminateString1.Text Then
            pOK = False
        ElseIf TxtMaxRowsToCheck2.Text <> TxtMaxRowsToCheck1.Text Then
            pOK = False
        End If
        If pOK Then
            ' Setting Checked raises ChkCopySection_CheckedChanged. Unless mSettingParameters is
            ' set, that handler copies the fields and disables column 2.
            ChkCopySection.Checked = True
            pleavechecked = False
        End If
        Return pleavechecked
    End Function
    Private Sub ChkCopySection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCopySection.CheckedChanged
        ' When code sets the checkbox while filling the panel, nothing here runs, including the
        ' enabling or disabling of the column-2 boxes.
        If mSettingParameters Then Exit Sub
        If ChkCopySection.Checked Then
            Dim pChanged As Boolean = False
            ' Raising the flag keeps the copy's TextChanged events from calling EnableSave one by
            ' one. Instead, a single EnableSave call follows, and only if some value really
            ' changed.
            mSettingParameters = True
            If TxtSheetName2.Text <> TxtSheetName1.Text Then
                pChanged = True
                TxtSheetName2.Text = TxtSheetName1.Text
            End If
            If TxtSectionName2.Text <> TxtSectionName1.Text Then
                pChanged = True
                TxtSectionName2.Text = TxtSectionName1.Text
            End If
            If TxtStartColumn2.Text <> TxtStartColumn1.Text Then
                pChanged = True
                TxtStartColumn2.Text = TxtStartColumn1.Text
            End If
            If TxtEndColumn2.Text <> TxtEndColumn1.Text Then
                pChanged = True
                TxtEndColumn2.Text = TxtEndColumn1.Text
            End If
            If TxtKeyColumn2.Text <> TxtKeyColumn1.Text Then
                pChanged = True
                TxtKeyColumn2.Text = TxtKeyColumn1.Text
            End If
            If TxtStartRow2.Text <> TxtStartRow1.Text Then
                pChanged = True
                TxtStartRow2.Text = TxtStartRow1.Text
            End If
            If TxtRowsToSkip2.Text <> TxtRowsToSkip1.Text Then
                pChanged = True
                TxtRowsToSkip2.Text = TxtRowsToSkip1.Text
            End If
            If TxtTerminateString2.Text <> TxtTerminateString1.Text Then
                pChanged = True
                TxtTerminateString2.Text = TxtTerminateString1.Text
            End If
            If TxtMaxRowsToCheck2.Text <> TxtMaxRowsToCheck1.Text Then
                pChanged = True
                TxtMaxRowsToCheck2.Text = TxtMaxRowsToCheck1.Text
            End If
            TxtSheetName2.Enabled = False
            TxtSectionName2.Enabled = False
            TxtStartColumn2.Enabled = False
            TxtEndColumn2.Enabled = False
            TxtKeyColumn2.Enabled = False
            TxtStartRow2.Enabled = False
            TxtRowsToSkip2.Enabled = False
            TxtTerminateString2.Enabled = False
            TxtMaxRowsToCheck2.Enabled = False
            mSettingParameters = False
            If pChanged Then
                EnableSave()
            End If
        Else
            ' Unchecking turns column 2 back on but keeps the copied values, so editing can start
            ' from them.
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
    End Sub

    Private Sub TxtSheetName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSheetName1.Validated, TxtSheetName2.Validated
        If TVDataMap.SelectedNode Is Nothing Then Exit Sub
        ' Only changes names on nodes below the root level, because the fallback below reads the
        ' parent node's text.
        If TVDataMap.SelectedNode.Level = 0 Then Exit Sub
        ' sender is Object, so these members are bound at run time. An empty name falls back to
        ' the parent node's text.
        If sender.Text.Trim = "" Then sender.text = TVDataMap.SelectedNode.parent.text
        ' Path separators, the three delimiters, "|" and line breaks are each replaced by a space,
        ' since they would clash with how names are stored. For example, " Q1/Sales " becomes "Q1
        ' Sales".
        sender.Text = sender.Text.Replace("\", " ").Trim
        sender.Text = sender.Text.Replace("/", " ").Trim
        sender.Text = sender.Text.Replace(mSectionDelimit, " ").Trim
        sender.Text = sender.Text.Replace(mXLSectionDelimit, " ").Trim
        sender.Text = sender.Text.Replace(mXLFieldDelimit, " ").Trim
        sender.text = sender.text.Replace("|", " ")
        sender.text = sender.text.Replace(vbCrLf, " ")
        ' A leading "<[" is removed, along with any spaces that follow it.
        If Mid(sender.text, 1, 2) = "<[" Then
            sender.Text = Mid(sender.Text, 3).Trim
        End If
        ' While copying is on, column 2 stays equal to the cleaned column-1 name. This also runs
        ' when the validated box is TxtSheetName2, which then just copies onto itself.
        If ChkCopySection.Checked Then
            TxtSheetName2.Text = sender.Text
        End If
    End Sub

End Class
End Namespace
