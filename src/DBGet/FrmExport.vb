' Drives a dialog that exports database object scripts into a working folder in one of four modes:
' create a baseline, extract revisions against the current baseline, extract the objects checked
' in the main tree, or extract a chosen list of object types. When the form is shown it resolves
' the current baseline, picks a default mode from how many tree items are checked, and fills the
' object-type list from counts supplied by FrmDBGet. The mode option handlers reload that list and
' relabel the target folder. ButExport_Click validates the folder, copies the chosen options and
' folder into FrmDBGet's shared fields, runs FrmDBGet.SelectExportTreeObjects, then resets the
' dialog to the selection mode. A data dictionary run follows a similar validate-then-delegate
' path through FrmDBGet.CreateDataDictionary. During either run the Cancel button only raises the
' shared gCancelExtract flag.
Imports DBGet.modDBGet_SubMain
Namespace DBGet
Public Class FrmExport

    Dim mFullHeight As Integer
    Dim mBaselineFolder As String

    ''' <summary>
    ''' Holds the current export mode while ButExport_Click runs: 1 for baseline, 3 for revision, 4
    ''' for selection, 5 for list, and -1 when idle. The Finally block returns it to -1 on every
    ''' exit.
    ''' </summary>
    Public gExtractMode As Integer = -1
    ''' <summary>
    ''' Working folder captured at load and after each export; Export_FormClosed writes it back into
    ''' the settings if the stored value has drifted from it.
    ''' </summary>
    Dim pCurWorkingFolder As String
    ''' <summary>
    ''' True while an export or dictionary run is in progress; CloseMe reads it to decide between
    ''' asking for cancellation and closing the form.
    ''' </summary>
    Dim pExtract As Boolean = False

    Private Sub ButExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExport.Click

        Dim mDirInfo As System.IO.DirectoryInfo
        Dim mNewFolder As Boolean

        Try
            ' An empty path falls back to the saved working folder, so the checks below always get
            ' a folder to test.
            If TxtExportPath.Text = "" Then TxtExportPath.Text = My.Settings.WorkingFolder

            mNewFolder = False
            mDirInfo = New System.IO.DirectoryInfo(TxtExportPath.Text)
            ' Normalises the path through DirectoryInfo.FullName and then strips one trailing
            ' backslash, e.g. "C:\Work\" becomes "C:\Work", so later concatenations with "\" do
            ' not produce doubled separators.
            TxtExportPath.Text = mDirInfo.FullName
            If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim

            ' A missing folder is created only if the user agrees; declining or a failed create
            ' leaves the form unchanged and ends the click.
            If Not mDirInfo.Exists Then
                If MessageBox.Show(TxtExportPath.Text & " does not exist." & ControlChars.CrLf & ControlChars.CrLf & "Do you wish to create and proceed ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    Try
                        mDirInfo.Create()
                    Catch ex As Exception
                        MessageBox.Show("Error occured while attempting to create working folder." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                    End Try

                Else
                    TxtExportPath.Focus() : Exit Sub
                End If
            End If

            ' Probes the target folder through CreateLogSQL with a throwaway file name; an empty
            ' return is taken as failure, and the export stops with focus back on the path box.
            If CreateLogSQL(TxtExportPath.Text.Trim & "\@@@@test.@@@", 2, True) = "" Then TxtExportPath.Focus() : Exit Sub

            If isNotRegistered Or isLicenseExpired Then : MessageBox.Show(gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : ButExport.Focus() : Exit Sub : End If

            ' Only the baseline and revision modes require object types to be checked here. The
            ' selection mode takes its objects from the main tree instead, and the list mode is
            ' not checked at this point.
            If LstObjects.CheckedItems.Count = 0 And (OptCreateBaseline.Checked Or OptExtractRev.Checked) Then
                MessageBox.Show("Please select object type(s).", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
            End If

            Cursor = Cursors.AppStarting

            ' The folder and confirmation flag are shared with FrmDBGet, which performs the actual
            ' extraction. The modes below may overwrite gFolderPath with a mode-specific folder.
            FrmDBGet.gFolderPath = TxtExportPath.Text : FrmDBGet.gConfirmExport = True
            grdView.Rows.Clear()

            ' The table constraint and index checkboxes drive both the in-table and stand-alone
            ' flags, and function indexes simply follow the index flag.
            FrmDBGet.mIncludeConstraintsinTbl = ChkConfirmTblCons.Checked : FrmDBGet.mIncludeConstraints = ChkConfirmTblCons.Checked
            FrmDBGet.mIncludeIDXinTbl = ChkConfirmTblIdx.Checked : FrmDBGet.mIncludeIndexes = ChkConfirmTblIdx.Checked
            FrmDBGet.mIncludeFncIndexesinTbl = FrmDBGet.mIncludeIndexes : FrmDBGet.mIncludeFncIndexes = FrmDBGet.mIncludeIndexes

            ' The version-only option counts only while its checkbox is enabled, so a stale check
            ' on a disabled box is ignored.
            If ChkVersion.Enabled And ChkVersion.Checked Then
                FrmDBGet.gOnlyVersion = True
            Else
                FrmDBGet.gOnlyVersion = False
            End If
            FrmDBGet.gIncludeOwnerInDDLExport = ChkIncludeOwnerInExtract.Checked

            ' Locks the option panels during the run so that the mode and folder cannot change
            ' under the extraction.
            Panel1.Enabled = False : Panel2.Enabled = False : ButDictionary.Enabled = False
            gExtractMode = -1

            ' The baseline mode writes into gBaselineFolder. That folder was set earlier by
            ' GetNewBaseline when the baseline option was checked, so the option handler must have
            ' run before this point.
            If OptCreateBaseline.Checked Then
                gExtractMode = 1
                GetSelectedObjectTypes() : DeleteBaselineFolderFromINDFile(False)
                FrmDBGet.gFolderPath = gBaselineFolder
            ElseIf OptExtractRev.Checked Then
                gExtractMode = 3
                ' For revisions, the checked types go to FrmDBGet.ExportTypes and the output goes
                ' to gRevisionFolder.
                GetSelectedObjectTypes() : FrmDBGet.gFolderPath = gRevisionFolder
            ElseIf OptExtractSel.Checked Then
                ' The selection path is built from server, database and tree type, e.g. "C:\Work"
                ' with server S1, database D1 and type Tables gives
                ' "C:\Work\S1\D1\Extract\Tables".
                gExtractMode = 4 : FrmDBGet.gFolderPath = TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract\" & gDBGetObjType
            ElseIf OptExtractList.Checked Then
                ' The list mode shares the Extract root and separates output only by the checked
                ' types gathered into ExportTypes.
                gExtractMode = 5 : GetSelectedObjectTypes()
                FrmDBGet.gFolderPath = TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract"
            End If

            ButCancel.Text = "   &Cancel"
            FrmDBGet.gCancelExtract = False

            ' Hides the title-bar close box during extraction, so the only way out is the Cancel
            ' button, which routes through CloseMe and only sets the cancel flag.
            ControlBox = False

            If FrmDBGet.gConfirmExport Then
                pExtract = True
                ' mExtracting brackets the SelectExportTreeObjects call and is cleared again
                ' straight after it.
                FrmDBGet.mExtracting = True : FrmDBGet.SelectExportTreeObjects()

                ' Version-only is a one-shot choice and is cleared after each run.
                ChkVersion.Checked = False : FrmDBGet.gOnlyVersion = False
            End If

            If gExtractMode = 1 Or gExtractMode = 3 Then gExtractMode = -1
            FrmDBGet.mExtracting = False

            ControlBox = True

            ' DoEvents lets pending window messages be processed before the dialog controls are
            ' reset below.
            Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting

            ' Captured before the next line switches the mode, because that switch changes which
            ' option is checked and ChkBaselineChange then reloads gBaselineFolder as the current
            ' baseline.
            Dim mChangeBaseline As Boolean = OptCreateBaseline.Checked

            ' Forcing the selection option fires OptExtractSel_CheckedChanged; ChkBaselineChange
            ' and SetControls then rebuild the labels and option states from the new baseline.
            OptExtractSel.Checked = True

            ChkVersion.Enabled = False : ChkBaselineChange() : SetControls()
            ' Re-captures the working folder, so a path change made before this export survives
            ' the check in Export_FormClosed.
            pCurWorkingFolder = My.Settings.WorkingFolder

            pExtract = False : FrmDBGet.gCancelExtract = False

            CloseAccess()

            ' After a baseline run, an empty current baseline means the new one could not be
            ' recorded.
            If mChangeBaseline And gBaselineFolder = "" Then
                MessageBox.Show("Unable to save baseline information.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            ' On any error the dialog is restored to the same idle state that the success path
            ' leaves it in.
            Cursor = Cursors.Default : MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            FrmDBGet.gOnlyVersion = False : ControlBox = True : FrmDBGet.mExtracting = False

#Region "Export Fail"

            Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting

            OptExtractSel.Checked = True : ChkVersion.Enabled = False
            ChkBaselineChange() : SetControls()
            pCurWorkingFolder = My.Settings.WorkingFolder
            pExtract = False : FrmDBGet.gCancelExtract = False
            CloseAccess()

#End Region

            ' Exit Sub still runs the Finally block, which resets the mode and the Cancel button
            ' text.
            Exit Sub

        Finally
            ' Runs on success, on failure and on the early exits above, so gExtractMode and the
            ' button caption never stay in their in-run state.
            gExtractMode = -1

            Cursor = Cursors.Default : ButCancel.Text = "   &Close"
        End Try

    End Sub

    Private Sub ButFolderDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFolderDiag.Click
        Try
            FolderDiag.Description = "Select a folder to save the selected objects"

            FolderDiag.ShowDialog()
            ' Keeps the existing path when the dialog returns no selection, for example when the
            ' user cancels it.
            TxtExportPath.Text = IIf(FolderDiag.SelectedPath <> "", FolderDiag.SelectedPath, TxtExportPath.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Export_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Settings changed by TxtExportPath_Leave are rolled back to pCurWorkingFolder unless an
        ' export has refreshed that field since, so only a folder actually used for export
        ' persists.
        If pCurWorkingFolder <> My.Settings.WorkingFolder Then
            My.Settings.WorkingFolder = pCurWorkingFolder : My.Settings.Save() : My.Settings.Reload()
        End If
        Dispose()
    End Sub

    Private Sub Export_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape goes through CloseMe, so during a run it asks to cancel instead of closing the
        ' form.
        If e.KeyCode = Keys.Escape Then CloseMe()
    End Sub

    Private Sub Export_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All mode options start unchecked so that the handlers fired later by SetControls in
        ' Export_Shown see a real change.
        OptCreateBaseline.Checked = False
        ChkVersion.Enabled = False : ChkVersion.Checked = False

        OptExtractRev.Checked = False

        OptExtractSel.Checked = False
        ChkIncludeOwnerInExtract.Checked = FrmDBGet.gIncludeOwnerInDDLExport

        ' isTableBaselined is reset here and set again only when a revision list is loaded.
        TxtExportPath.Text = My.Settings.WorkingFolder.ToString : isTableBaselined = False
        ChkConfirmTblIdx.Checked = FrmDBGet.mIncludeIDXinTbl
        ChkConfirmTblCons.Checked = FrmDBGet.mIncludeConstraintsinTbl
        Me.Text = " Get - " & FrmDBGet.mLastSelServerType & "\" & FrmDBGet.mLastSelServer & "\" & FrmDBGet.mLastSelDB
        If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
            ButDictionary.Enabled = False
        Else
            ButDictionary.Enabled = True
        End If

        mFullHeight = GroupListBox.Top + GroupListBox.Height + 28
        grdView.Rows.Clear() : pCurWorkingFolder = My.Settings.WorkingFolder

        Panel1.Enabled = True : Panel2.Enabled = True : ButCancel.Enabled = True
        ' The form stays disabled until Export_Shown has resolved the baseline and loaded the
        ' object list.
        Me.Enabled = False
    End Sub

    Private Sub OptExtractSel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptExtractSel.CheckedChanged
        If OptExtractSel.Checked Then

#Region "Extract Selection"

            ' The index option is enabled in this mode only when the tree's current type is
            ' Tables.
            ChkConfirmTblIdx.Enabled = False : SetLabelDisplay()
            ' With nothing checked in the tree the type is cleared, so the label ends at the
            ' Extract folder.
            If FrmDBGet.gCheckCount = 0 Then gDBGetObjType = ""
            LblExtractFold.Text = "Extract Folder  :  " & TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract\" & gDBGetObjType
            LstObjects.Enabled = False
            ChkVersion.Enabled = False
            If gDBGetObjType = "Tables" Then ChkConfirmTblIdx.Enabled = True

#End Region
        End If
    End Sub

    Private Sub OptExtractRev_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptExtractRev.CheckedChanged
        OptExtractRevChange()
    End Sub

    Private Sub OptExtractRevChange()
        If OptExtractRev.Checked Then
#Region "Get Revisions"
            ' Reloads the list with only the types that were recorded in the baseline.
            LoadListObjTypes("Revision")

            ' No baselined types means there is nothing to compare, so the revision option is
            ' disabled and, if the tree has checked items, the form falls back to the selection
            ' mode.
            If LstObjects.Items.Count = 0 Then
                OptExtractRev.Enabled = False
                If FrmDBGet.gCheckCount > 0 Then OptExtractSel.Checked = True : ChkVersion.Enabled = False
            Else
                ChkVersion.Enabled = True : SetLabelDisplay() : LstObjects.Enabled = True
                LblExtractFold.Text = "Revision Folder  :  " & GetRevisionFolder()
                ' Index extraction is offered for revisions only when tables were part of the
                ' baseline.
                ChkConfirmTblIdx.Enabled = True : If Not isTableBaselined Then ChkConfirmTblIdx.Enabled = False
            End If
#End Region
        End If
    End Sub

    Private Sub SetControls()
        Try
            Panel1.Enabled = True : Panel2.Enabled = True

            If FrmDBGet.mLastSelDB = "All Objects" And (mServType = "Oracle" Or mServType = "IBM DB2") Then
                ButDictionary.Enabled = False
            Else
                ButDictionary.Enabled = True
            End If

            ' Revisions need an existing baseline folder, so the option is disabled when
            ' gBaselineFolder is empty.
            If gBaselineFolder = "" Then OptExtractRev.Enabled = False Else OptExtractRev.Enabled = True
            ' With no tree items checked, the selection mode is meaningless, so revision is
            ' preferred when a baseline exists and the list mode otherwise. Setting Checked fires
            ' that option's handler, which loads the object list.
            If FrmDBGet.gCheckCount = 0 Then
                If gBaselineFolder <> "" Then OptExtractRev.Checked = True Else OptExtractList.Checked = True
                OptExtractSel.Enabled = False : OptExtractSel.Checked = False
            Else
                OptCreateBaseline.Checked = False
                OptExtractSel.Enabled = True : ChkVersion.Enabled = False : OptExtractSel.Checked = True
            End If

            If FrmDBGet.gCheckCount = 0 Then gDBGetObjType = ""
            LblExtractFold.Text = "Extract Folder  :  " & TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract\" & gDBGetObjType

            If OptExtractRev.Checked Then LblExtractFold.Text = "Revision Folder  :  " & GetRevisionFolder() : ChkVersion.Enabled = True
            ' The option caption names the tree type or shows "< None >" when no type is set.
            OptExtractSel.Text = "Selected " & IIf(gDBGetObjType = "", "< None >", gDBGetObjType)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetCurrentBaseline()
        ' GetAccBaselineFolder fills the shared gBaselineFolder; everything after this call reads
        ' that field.
        GetAccBaselineFolder("CURRENT")

        If gBaselineFolder <> "" Then
            LblCurrentBaseline.Text = "Current Baseline  :  " & gBaselineFolder : OptExtractRev.Enabled = True
            Dim mDirInfo As New System.IO.DirectoryInfo(gBaselineFolder)
            ' The label turns red when a baseline is recorded but its folder no longer exists on
            ' disk.
            If Not mDirInfo.Exists Then
                LblCurrentBaseline.ForeColor = Color.Red
            Else
                LblCurrentBaseline.ForeColor = Color.Blue : LblNoBase.Visible = False
            End If
        Else
            LblCurrentBaseline.Text = "Current Baseline  :  -- Not created --" : LblNoBase.Visible = False
            OptExtractRev.Enabled = False
        End If
    End Sub

    Private Sub GetNewBaseline()
        ' Same flow as GetCurrentBaseline, but it asks for the folder a new baseline would use;
        ' the label stays blue whether or not that folder exists yet.
        GetAccBaselineFolder("NEW")

        If gBaselineFolder <> "" Then
            LblCurrentBaseline.Text = "New Baseline  :  " & gBaselineFolder
            Dim mDirInfo As New System.IO.DirectoryInfo(gBaselineFolder)
            If Not mDirInfo.Exists Then
                LblCurrentBaseline.ForeColor = Color.Blue
            Else
                LblCurrentBaseline.ForeColor = Color.Blue : LblNoBase.Visible = False
            End If
        Else
            LblCurrentBaseline.Text = "Current Baseline  :  -- Not created --" : LblNoBase.Visible = False
        End If
    End Sub

    Private Sub TxtExportPath_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtExportPath.Leave
        Dim mDirInfo As System.IO.DirectoryInfo

        TxtExportPath.Text = TxtExportPath.Text.Trim


        If TxtExportPath.Text = "" Then TxtExportPath.Text = My.Settings.WorkingFolder

        mDirInfo = New System.IO.DirectoryInfo(TxtExportPath.Text)
        TxtExportPath.Text = mDirInfo.FullName
        If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim

        ' The settings are updated only when the path actually changed, and then the labels of the
        ' active mode are rebuilt against the new root.
        If TxtExportPath.Text <> My.Settings.WorkingFolder Then
            My.Settings.WorkingFolder = TxtExportPath.Text.Trim : My.Settings.Save() : My.Settings.Reload()
            If OptCreateBaseline.Checked Then
                GetNewBaseline() : ChkVersion.Enabled = True
            End If

            If OptExtractSel.Checked Then
                LblExtractFold.Text = "Extract Folder  :  " & TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract\" & gDBGetObjType
                ChkVersion.Enabled = False
            ElseIf OptExtractRev.Checked Then
                LblExtractFold.Text = "Revision Folder  :  " & GetRevisionFolder()
                ChkVersion.Enabled = True
            End If
        End If
        ' FrmDBGet always receives the normalised path, even when it is unchanged.
        FrmDBGet.gFolderPath = TxtExportPath.Text

    End Sub

    Private Sub ChkBaselineChange()
        Try
            ' The baseline mode shows the folder a new baseline would use; every other mode shows
            ' the current baseline and enables revisions only when one exists.
            If OptCreateBaseline.Checked Then
                GetNewBaseline() : ChkVersion.Enabled = True
            Else
                GetCurrentBaseline() : If gBaselineFolder = "" Then OptExtractRev.Enabled = False Else OptExtractRev.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CloseMe()
    End Sub

    Private Sub CloseMe()
        If pExtract Then
            ' The second button (No) is the default, so pressing Enter keeps the run going. A Yes
            ' only sets gCancelExtract and never closes the form here.
            If MessageBox.Show("Are you sure to cancel the operation ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then FrmDBGet.gCancelExtract = True
            Exit Sub
        Else
            Dispose() : Close()

        End If
    End Sub

    Private Sub ButOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOptions.Click
        Try
            Panel1.Enabled = False : Panel2.Enabled = False : ButDictionary.Enabled = False
            ButCancel.Enabled = False
            ' Both panels and the close button are disabled while the options dialog is modal, and
            ' are restored after it returns.
            FrmFileExtn.ShowDialog()
            Panel1.Enabled = True : Panel2.Enabled = True : ButCancel.Enabled = True
            If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
                ButDictionary.Enabled = False
            Else
                ButDictionary.Enabled = True
            End If

        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub grdView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdView.CellDoubleClick
        Try
            ' Cell 4 holds a file path; an empty or missing value opens nothing, and an exception
            ' from a null cell falls into the empty Catch.
            If grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString.Trim <> "" Then
                If System.IO.File.Exists(grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString) Then
                    Dim psi As New System.Diagnostics.ProcessStartInfo("NotePad")
                    ' The path is wrapped in quotes so that Notepad receives paths containing
                    ' spaces as a single argument.
                    psi.Arguments = """" & grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString & """"
                    psi.WindowStyle = ProcessWindowStyle.Normal
                    Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting
                    System.Diagnostics.Process.Start(psi)
                Else
                    MessageBox.Show(grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString & ControlChars.CrLf & ControlChars.CrLf & " does not exist." & ControlChars.CrLf & ControlChars.CrLf & ControlChars.CrLf & "It has been deleted or moved to a different location.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Catch ex As Exception
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OptCreateBaseline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCreateBaseline.CheckedChanged
        If OptCreateBaseline.Checked Then
            LoadListObjTypes("Baseline") : SetLabelDisplay() : LstObjects.Enabled = True : ChkVersion.Enabled = True
            CheckTblIndCheckBox()
        End If
        ChkBaselineChange()
    End Sub

    Private Sub SetLabelDisplay()
        ' The baseline label is active only in the baseline mode, and the extract label only
        ' outside it.
        If Not OptCreateBaseline.Checked Then LblCurrentBaseline.Enabled = False Else LblCurrentBaseline.Enabled = True
        If Not OptCreateBaseline.Checked Then LblExtractFold.Enabled = True Else LblExtractFold.Enabled = False
    End Sub

    Private Sub LstObjects_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstObjects.Leave
        CheckTblIndCheckBox()
    End Sub

    Private Sub LstObjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstObjects.SelectedIndexChanged
        CheckTblIndCheckBox()
    End Sub

    ''' <summary>
    ''' Enables the index option when any checked type contains TABLES, then unchecks every type
    ''' whose count is "(0)". If Tables itself has a zero count, the index option is also cleared
    ''' and disabled.
    ''' </summary>
    Private Sub CheckTblIndCheckBox()
        ChkConfirmTblIdx.Enabled = False
        If LstObjects.Enabled Then
            For Each mValue As Object In LstObjects.CheckedItems
                If mValue.ToString.ToUpper.Contains("TABLES") Then ChkConfirmTblIdx.Enabled = True : Exit For
            Next

            Dim I As Integer
            For I = 0 To LstObjects.Items.Count - 1
                If LstObjects.Items(I).ToString.Contains("(0)") Then
                    LstObjects.SetItemCheckState(I, CheckState.Unchecked)

                    If LstObjects.Items(I).ToString.ToUpper.Contains("TABLES") Then
                        ChkConfirmTblIdx.Checked = False : ChkConfirmTblIdx.Enabled = False
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub SelectAllObjects()
        Dim I As Integer
        For I = 0 To LstObjects.Items.Count - 1
            ' Types with a zero count are left unchecked. The index option is enabled
            ' unconditionally here, and callers run CheckTblIndCheckBox afterwards to correct it.
            If Not LstObjects.Items(I).ToString.Contains("(0)") Then LstObjects.SetItemCheckState(I, CheckState.Checked)
        Next
        ChkConfirmTblIdx.Enabled = True
    End Sub

    Private Sub LoadListObjTypes(ByVal pType As String)

        Dim mObjTypeCounts As String
        Dim mBaseObjects As String
        Dim mListObject As CheckedListBox.ObjectCollection

        Try
            mObjTypeCounts = ""
            ' Counts are refreshed from FrmDBGet on every call. They arrive as "Name (n)|"
            ' entries, and each Mid/InStr pair below cuts one entry out of that string.
            If mObjTypeCounts = "" Then : FrmDBGet.GetObjectCounts() : mObjTypeCounts = FrmDBGet.gObjTypeCounts : End If

            mListObject = LstObjects.Items : mListObject.Clear()

            If pType = "Revision" Then
                GetBaselineTypesFromEXTFile()
                mBaseObjects = gBaselineTypes : mBaseObjects = mBaseObjects.ToUpper.Trim

                ' Example: in "Tables (12)|Views (0)|", "Tables" starts at 1 and the next "|" is
                ' 12 characters on, so Mid(s, 1, 11) yields "Tables (12)". An entry without a
                ' following "|" gives a length of -1, and the exception ends loading through the
                ' empty Catch.
                If mBaseObjects.Contains("TABLES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Tables"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Tables")), "|") - 1))
                If mBaseObjects.Contains("TABLES") Then
                    isTableBaselined = True
                Else
                    isTableBaselined = False
                End If
                If mBaseObjects.Contains("PRIMARY KEYS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Primary Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Primary Keys")), "|") - 1))
                If mBaseObjects.Contains("FOREIGN KEYS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Foreign Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Foreign Keys")), "|") - 1))
                If mBaseObjects.Contains("UNIQUE KEYS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Unique Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Unique Keys")), "|") - 1))
                If mBaseObjects.Contains("CHECK CONSTRAINTS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Check Constraints"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Check Constraints")), "|") - 1))
                If mBaseObjects.Contains("DEFAULTS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Defaults"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Defaults")), "|") - 1))
                If mBaseObjects.Contains("RULES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Rules"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Rules")), "|") - 1))
                If mBaseObjects.Contains("INDEXES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Indexes"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Indexes")), "|") - 1))
                If mBaseObjects.Contains("TRIGGERS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Triggers"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Triggers")), "|") - 1))
                If mBaseObjects.Contains("VIEWS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Views"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Views")), "|") - 1))
                If mBaseObjects.Contains("PROCEDURES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Procedures"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Procedures")), "|") - 1))
                If mBaseObjects.Contains("SEQUENCES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Sequences"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Sequences")), "|") - 1))
                If mBaseObjects.Contains("SYNONYMS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Synonyms"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Synonyms")), "|") - 1))
                If mBaseObjects.Contains("ALIASES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Aliases"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Aliases")), "|") - 1))
                If mBaseObjects.Contains("FUNCTIONS") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions")), "|") - 1))
                If mBaseObjects.Contains("PACKAGES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Packages"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Packages")), "|") - 1))
                If mBaseObjects.Contains("PACKAGE BODIES") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Package Bodies"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Package Bodies")), "|") - 1))

            ElseIf pType = "Baseline" Or pType = "List" Then
                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Tables"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Tables")), "|") - 1))
                If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Primary Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Primary Keys")), "|") - 1))

                End If
                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Foreign Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Foreign Keys")), "|") - 1))
                If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Unique Keys"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Unique Keys")), "|") - 1))
                End If

                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Check Constraints"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Check Constraints")), "|") - 1))


                ' Defaults and Rules are listed only for server types other than the two tested
                ' here.
                If FrmDBGet.mLastSelServerType <> "Oracle" And FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Defaults"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Defaults")), "|") - 1))
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Rules"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Rules")), "|") - 1))
                End If
                ' Indexes is listed for every server type except the one tested here, which gets
                ' it only in the list mode.
                If FrmDBGet.mLastSelServerType <> "SQLServer" Or (pType = "List" And FrmDBGet.mLastSelServerType = "SQLServer") Then mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Indexes"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Indexes")), "|") - 1))
                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Triggers"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Triggers")), "|") - 1))
                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Views"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Views")), "|") - 1))
                mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Procedures"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Procedures")), "|") - 1))

                ' Sequences and Functions are added for both server types tested here, while
                ' Synonyms, Aliases and Packages each depend on which of the two is active.
                If FrmDBGet.mLastSelServerType = "Oracle" Or FrmDBGet.mLastSelServerType = "IBM DB2" Then
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Sequences"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Sequences")), "|") - 1))
                    If FrmDBGet.mLastSelServerType = "Oracle" Then
                        mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Synonyms"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Synonyms")), "|") - 1))
                    ElseIf FrmDBGet.mLastSelServerType = "IBM DB2" Then
                        mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Aliases"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Aliases")), "|") - 1))
                    End If

                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions")), "|") - 1))

                    If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                        mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Packages"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Packages")), "|") - 1))
                        mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Package Bodies"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Package Bodies")), "|") - 1))
                    End If
                ElseIf FrmDBGet.mLastSelServerType = "SQLServer" Then
                    mListObject.Add(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions"), InStr(Mid(mObjTypeCounts, InStr(mObjTypeCounts, "Functions")), "|") - 1))
                End If
            End If

            mListObject = Nothing
            ' After a reload every non-empty type starts checked.
            SelectAllObjects()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub GetSelectedObjectTypes()
        Dim mItems As Object
        Dim mObjects As String
        Dim mObjTypes As CheckedListBox.ObjectCollection

        Try
            mObjects = "" : FrmDBGet.ExportTypes = ""
            mObjTypes = LstObjects.Items
            For Each mItems In LstObjects.CheckedItems
                ' Keeps the text before "(", upper-cased, e.g. "Tables (12)" and "Views (3)" give
                ' "|TABLES|VIEWS", with a leading "|". An item without "(" throws, and ExportTypes
                ' stays empty.
                mObjects = mObjects & "|" & Mid(mItems.ToString, 1, InStr(mItems.ToString, "(") - 1).ToUpper.Trim
            Next
            mObjTypes = Nothing

            FrmDBGet.ExportTypes = mObjects
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Export_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The list is cleared first so that the emptiness check below reflects only what this load
        ' produced.
        LstObjects.Items.Clear() : Cursor = Cursors.WaitCursor : Application.DoEvents() : Cursor = Cursors.WaitCursor : Application.DoEvents() : Cursor = Cursors.WaitCursor

        ' Must run before SetControls, which reads gBaselineFolder to pick the default mode.
        GetCurrentBaseline()

        SetControls()
        SetLabelDisplay()

        If FrmDBGet.gCheckCount > 0 Then
            Application.DoEvents() : Cursor = Cursors.WaitCursor : Application.DoEvents()
            ' With checked tree items the baseline type list is loaded directly; otherwise the
            ' mode handler fired inside SetControls has already filled it.
            LoadListObjTypes("Baseline")
        End If

        Me.Enabled = True : Cursor = Cursors.Default

        ' An empty list is treated as a failed schema read, and the form closes.
        If LstObjects.Items.Count = 0 Then
            MessageBox.Show("Error opening Schema. Unable to continue!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If

        If FrmDBGet.gCheckCount > 0 And gDBGetObjType = "Tables" Then
            ChkConfirmTblIdx.Enabled = True
        Else
            CheckTblIndCheckBox()
        End If

        ' When FrmDBGet requests a dictionary, the dictionary run starts automatically, and every
        ' exit path of ButDictionary_Click then closes this form.
        If FrmDBGet.gDBDictionary And LstObjects.Items.Count > 0 Then If ButDictionary.Enabled Then ButDictionary_Click(Nothing, Nothing)
    End Sub

    Private Sub OptExtractList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptExtractList.CheckedChanged
        If OptExtractList.Checked Then
            LoadListObjTypes("List") : SetLabelDisplay() : LstObjects.Enabled = True : ChkVersion.Enabled = False
            ' The list mode labels only the Extract root, since output is separated by type.
            LblExtractFold.Text = "Extract Folder  :  " & TxtExportPath.Text & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Extract\"
            CheckTblIndCheckBox()
        End If
    End Sub

    Private Sub ButDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDictionary.Click

        Dim mDirInfo As System.IO.DirectoryInfo

        ' Reset on entry and on the normal exit; only an explicit Yes to the selected-tables
        ' prompt sets it.
        gDBDictSelectedTables = False

        ' The prompt says "all" unless the selection caption refers to tables, and No (the default
        ' button) abandons the run.
        If MessageBox.Show("'Data Dictionary' will print " & IIf(OptExtractSel.Text.ToLower.Contains("table"), "", "all ") & "Tables and Triggers of '" & FrmDBGet.mLastSelDB & "' Schema in Microsoft Office Excel." & ControlChars.CrLf & "This process might take several minutes to complete." & ControlChars.CrLf & ControlChars.CrLf & "Do you wish to proceed ?", "Data Dictionary", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then CloseMe()

            Exit Sub
        End If

        If isNotRegistered Or isLicenseExpired Then
            MessageBox.Show(gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then CloseMe()

            Exit Sub
        End If

        ' When tables are selected in the tree, Yes restricts the dictionary to them, No prints
        ' all tables, and Cancel abandons the run.
        If OptExtractSel.Text.ToLower.Contains("table") Then
            Select Case MessageBox.Show("Do you want to print only the selected Tables and its Triggers ?" & ControlChars.CrLf & "Clicking 'No' will print all Tables.", "Data Dictionary", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Yes
                    gDBDictSelectedTables = True
                Case Windows.Forms.DialogResult.Cancel
                    ButDictionary.Focus()
                    If FrmDBGet.gDBDictionary Then CloseMe()

                    Exit Sub
                Case Else
            End Select
        End If

        If Not isAppInstalled(MSApplications.EXCEL) Then
            MessageBox.Show("In order to create Data Dictionary, Microsoft Office Excel 2007 or later must be installed in this machine." & Space(4), "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Error) : ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then CloseMe()

            Exit Sub
        End If


        ' Performs the same path normalisation, folder creation and write probe as ButExport_Click
        ' before anything is generated.
        If TxtExportPath.Text = "" Then TxtExportPath.Text = My.Settings.WorkingFolder

        mDirInfo = New System.IO.DirectoryInfo(TxtExportPath.Text)
        TxtExportPath.Text = mDirInfo.FullName
        If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim

        If Not mDirInfo.Exists Then
            If MessageBox.Show(TxtExportPath.Text & " does not exist." & ControlChars.CrLf & ControlChars.CrLf & "Do you wish to create and proceed ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                Try
                    mDirInfo.Create()
                Catch ex As Exception
                    MessageBox.Show("Error occured while attempting to create working folder" & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                End Try

            Else
                TxtExportPath.Focus() : Exit Sub
            End If
        End If


        If CreateLogSQL(TxtExportPath.Text.Trim & "\@@@@test.@@@", 2, True) = "" Then TxtExportPath.Focus() : Exit Sub

        Panel1.Enabled = False : Panel2.Enabled = False : ButDictionary.Enabled = False
        FrmDBGet.gCancelExtract = False : pExtract = True : ControlBox = False : grdView.Rows.Clear()
        ButCancel.Text = "   &Cancel"

        Try
            ' Preset to True so that the message in Finally appears unless CreateDataDictionary
            ' resets the flag; the flag is cleared after the message is shown.
            FrmDBGet.gExcelError = True
            Cursor = Cursors.WaitCursor : Application.DoEvents() : Cursor = Cursors.Default

            FrmDBGet.CreateDataDictionary(True)

        Catch ex As Exception
        Finally
            If FrmDBGet.gExcelError Then
                MessageBox.Show("Error occured while opening Microsoft Office Excel." & ControlChars.CrLf & ControlChars.CrLf & FrmDBGet.gExcelErrorMsg, "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Error)
                FrmDBGet.gExcelError = False
            End If
        End Try


        ' Restores the idle dialog state; the dictionary button stays disabled for the same
        ' database and server combination as at load.
        ButCancel.Text = "   &Close" : ControlBox = True
        Panel1.Enabled = True : Panel2.Enabled = True

        If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
            ButDictionary.Enabled = False
        Else
            ButDictionary.Focus() : ButDictionary.Enabled = True
        End If

        gDBDictSelectedTables = False : FrmDBGet.gCancelExtract = False : pExtract = False : Cursor = Cursors.Default : grdView.Cursor = Cursors.Default
        If FrmDBGet.gDBDictionary Then CloseMe()
    End Sub
End Class
End Namespace
