' Runs a modal dialog that extracts database objects into folders under a chosen working folder,
' using one of four options: create a baseline, extract a revision, extract the objects selected
' on FrmDBGet, or extract a checked list of object types. Load and Shown build the initial state
' from FrmDBGet's shared fields. The option CheckedChanged handlers fill LstObjects through
' LoadListObjTypes, which parses the per-type counts string that FrmDBGet produces.
' ButExport_Click checks the folder, copies the user's choices into FrmDBGet fields and
' gExtractMode, runs FrmDBGet.SelectExportTreeObjects synchronously, and then resets the controls.
' While pExtract is True, Cancel and Escape only raise FrmDBGet.gCancelExtract;
' ButDictionary_Click drives FrmDBGet.CreateDataDictionary through the same flags.
#Region "Imports"

Imports System.Threading
Imports System.IO

#End Region

Namespace SydeNo
Public Class FrmExport

    ''' <summary>
    ''' Set once in Export_Load as the bottom edge of GroupListBox plus 28 pixels; for example, Top
    ''' 100 and Height 200 give 328.
    ''' </summary>
    Private mFullHeight As Integer

    Private mBaselineFolder As String

    ''' <summary>
    ''' Public so other code can read the current run's option: 1 baseline, 3 revision, 4 selected,
    ''' 5 list. It is -1 whenever no export is running, because the Finally block of ButExport_Click
    ''' always resets it.
    ''' </summary>
    Public gExtractMode As Integer = -1

    ''' <summary>
    ''' The working folder as it stood at load or after the last export run. Export_FormClosed
    ''' writes this value back to My.Settings, so a folder typed after the last run is reverted on
    ''' close.
    ''' </summary>
    Private pCurWorkingFolder As String

    ''' <summary>
    ''' True only while an export or dictionary run is in progress. CloseMe reads it to decide
    ''' between asking to cancel and closing the form.
    ''' </summary>
    Private pExtract As Boolean = False

    ''' <summary>
    ''' Export sequence: take the cross-process lock, check the folder and licence, push the options
    ''' into FrmDBGet, run the extract, then restore the controls. Every early Exit Sub still passes
    ''' through Finally, which resets gExtractMode, the cursor and the Cancel caption, and releases
    ''' the lock.
    ''' </summary>
    Private Sub ButExport_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ButExport.Click

        Dim appLock As Mutex = Nothing
        ' Receives the createdNew result of the Mutex constructor; Finally relies on it to close
        ' only a mutex this call created.
        Dim appLockInd As Boolean = False

        Try

            ' The mutex is created unowned and is never waited on. Its only role is existence:
            ' appLockInd is True only when no other handle with this name is open, so a second
            ' instance sees False and stops.
            appLock = New Mutex(False, "X_e_L_C_o_m_p_a_r_e", appLockInd)

            ' Another process already holds the named mutex. This process's handle is closed at
            ' once so that it does not keep the name alive after the other run ends.
            If Not appLockInd Then
                Try
                    appLock.Close()
                    appLock = Nothing
                Catch ex As Exception
                End Try

                MessageBox.Show("Another instance of " + gAppProdName + " is performing extract." + _
                                vbCrLf + vbCrLf + "Please try again after it completes!", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' An empty path falls back to the saved working folder before normalisation. FullName
            ' then turns a relative entry into an absolute one.
            If TxtExportPath.Text = "" Then
                TxtExportPath.Text = My.Settings.WorkingFolder
            End If

            Dim isCreateFolder As Boolean = False

            Dim dirInfo As DirectoryInfo = New DirectoryInfo(TxtExportPath.Text)
            TxtExportPath.Text = dirInfo.FullName

            ' Strips one trailing backslash so that later concatenations add exactly one
            ' separator. For example, "C:\Work\" becomes "C:\Work", and the extract path becomes
            ' "C:\Work\Srv\DB\Extract".
            If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then
                TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim
            End If

            ' dirInfo was built before the backslash was stripped. Exists and Create therefore act
            ' on the same folder the text now names.
            If Not dirInfo.Exists Then

                If MessageBox.Show(TxtExportPath.Text + " does not exist." + _
                           vbCrLf + vbCrLf + "Do you wish to create " + _
                           "and proceed ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Try
                        dirInfo.Create()
                    Catch ex As Exception
                        MessageBox.Show("Error occured while attempting to create working folder." + _
                                        vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Else
                    TxtExportPath.Focus()
                    Exit Sub
                End If
            End If

            ' Probes the folder by asking CreateLogSQL for a file inside it. An empty return
            ' aborts with focus on the path box, so no extract starts against a folder that fails
            ' this probe.
            If CreateLogSQL(TxtExportPath.Text.Trim + "\" + "@@@@test.@@@", 2, True) = "" Then
                TxtExportPath.Focus()
                Exit Sub
            End If

            If isNotRegistered Or isLicenseExpired Then
                MessageBox.Show(gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ButExport.Focus()
                Exit Sub
            End If

            ' The baseline and revision options need at least one checked type. The selected and
            ' list options skip this check here.
            If LstObjects.CheckedItems.Count = 0 And (OptCreateBaseline.Checked Or OptExtractRev.Checked) Then
                MessageBox.Show("Please select object type(s).", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Me.Cursor = Cursors.AppStarting

            ' The default target is the typed folder; each option branch below may override it
            ' with its own folder.
            FrmDBGet.gFolderPath = TxtExportPath.Text
            FrmDBGet.gConfirmExport = True

            grdView.Rows.Clear()
            ' Each include choice is written to both the in-table field and the general field.
            ' Function indexes have no checkbox and simply follow the index choice.
            FrmDBGet.mIncludeConstraintsinTbl = ChkConfirmTblCons.Checked
            FrmDBGet.mIncludeConstraints = ChkConfirmTblCons.Checked

            FrmDBGet.mIncludeIDXinTbl = ChkConfirmTblIdx.Checked
            FrmDBGet.mIncludeIndexes = ChkConfirmTblIdx.Checked

            FrmDBGet.mIncludeFncIndexesinTbl = FrmDBGet.mIncludeIndexes
            FrmDBGet.mIncludeFncIndexes = FrmDBGet.mIncludeIndexes

            ' ChkVersion counts only while enabled, and ChkBaselineChange, OptExtractRevChange and
            ' the option handlers change that state. A checked box that is disabled therefore
            ' leaves gOnlyVersion False.
            If ChkVersion.Enabled And ChkVersion.Checked Then
                FrmDBGet.gOnlyVersion = True

            Else
                FrmDBGet.gOnlyVersion = False

            End If

            FrmDBGet.gIncludeOwnerInDDLExport = ChkIncludeOwnerInExtract.Checked


            ' Disable frame & controls
            Panel1.Enabled = False
            ' The panels and the dictionary button stay disabled during the synchronous run.
            ' SetControls re-enables them afterwards, or the Catch path does.
            Panel2.Enabled = False
            ButDictionary.Enabled = False
            gExtractMode = -1

            ' Only one option branch runs. The baseline, revision and list branches first collect
            ' the checked types into FrmDBGet.ExportTypes.
            If OptCreateBaseline.Checked Then
                gExtractMode = 1

                ' Get the selected object types
                GetSelectedObjectTypes()

                ' The baseline branch calls DeleteBaselineFolderFromINDFile(False) before taking
                ' gBaselineFolder as the export target.
                DeleteBaselineFolderFromINDFile(False)

                FrmDBGet.gFolderPath = gBaselineFolder

            ElseIf OptExtractRev.Checked Then
                gExtractMode = 3

                ' Get the selected object types
                GetSelectedObjectTypes()

                FrmDBGet.gFolderPath = gRevisionFolder

            ElseIf OptExtractSel.Checked Then
                gExtractMode = 4
                ' Selected-objects target, for example "C:\Work\Srv1\DB1\Extract\Tables" when
                ' gDBGetObjType is "Tables"; the list option stops at "...\Extract".
                FrmDBGet.gFolderPath = TxtExportPath.Text + "\" + _
                                       gDBGetServer + "\" + _
                                       gDBGetDatabase + "\" + _
                                       "Extract" + "\" + gDBGetObjType

            ElseIf OptExtractList.Checked Then
                gExtractMode = 5
                'Get the selected object types
                GetSelectedObjectTypes()
                FrmDBGet.gFolderPath = TxtExportPath.Text + "\" + _
                       gDBGetServer + "\" + _
                       gDBGetDatabase + "\" + _
                       "Extract"
            End If

            ' The same button now acts as Cancel, and CloseMe turns its click into a cancel
            ' request because pExtract is set just below. The close box is hidden so the form
            ' cannot be closed mid-run.
            ButCancel.Text = "   &Cancel"
            FrmDBGet.gCancelExtract = False
            Me.ControlBox = False

            ' The extract itself runs on this thread inside SelectExportTreeObjects, with
            ' mExtracting True for its whole duration. Afterwards, ChkVersion and gOnlyVersion are
            ' cleared so the next run starts without version-only mode.
            If FrmDBGet.gConfirmExport Then
                pExtract = True
                FrmDBGet.mExtracting = True
                FrmDBGet.SelectExportTreeObjects()
                ChkVersion.Checked = False
                FrmDBGet.gOnlyVersion = False
            End If

            ' Resets the baseline and revision modes here; Finally resets every mode to -1 anyway.
            If gExtractMode = 1 Or gExtractMode = 3 Then
                gExtractMode = -1
            End If

            FrmDBGet.mExtracting = False

            Me.ControlBox = True
            Me.Cursor = Cursors.AppStarting
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = Cursors.AppStarting

            ' Captured before OptExtractSel.Checked is set below, because that change moves the
            ' checked option away from baseline.
            If OptCreateBaseline.Checked Then
                isCreateFolder = OptCreateBaseline.Checked
            End If

            ' After any run the dialog returns to the selected-objects option. ChkBaselineChange
            ' then reloads the current baseline into gBaselineFolder, and SetControls rebuilds the
            ' enabled states from it.
            OptExtractSel.Checked = True
            ChkVersion.Enabled = False
            ChkBaselineChange()
            SetControls()
            ' Records the folder that was in effect for this run, which is the value
            ' Export_FormClosed restores on close.
            pCurWorkingFolder = My.Settings.WorkingFolder

            pExtract = False

            FrmDBGet.gCancelExtract = False

            CloseAccess()

            ' gBaselineFolder was just reloaded by ChkBaselineChange via GetCurrentBaseline. An
            ' empty value after a baseline run means no current baseline could be read back.
            If isCreateFolder Then
                If gBaselineFolder = "" Then
                    MessageBox.Show("Unable to save baseline information.", gAppName, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Catch ex As Exception
            ' Any exception in the run is shown and then gets the same restore steps as the normal
            ' path. Finally still runs after this Exit Sub.
            Me.Cursor = Cursors.Default

            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            FrmDBGet.gOnlyVersion = False
            FrmDBGet.mExtracting = False
            Me.ControlBox = True
            Me.Cursor = Cursors.AppStarting
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = Cursors.AppStarting
            OptExtractSel.Checked = True
            ChkVersion.Enabled = False
            ChkBaselineChange()
            SetControls()
            pCurWorkingFolder = My.Settings.WorkingFolder

            pExtract = False

            FrmDBGet.gCancelExtract = False

            CloseAccess()

            Exit Sub
        Finally
            gExtractMode = -1
            Me.Cursor = Cursors.Default
            ButCancel.Text = "   &Close"

            ' Closes the mutex only when this call created it. When appLockInd is False, the
            ' handle was already closed and set to Nothing in the check above.
            If appLockInd Then
                Try
                    appLock.Close()
                    appLock = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Opens the folder browser and copies a non-empty SelectedPath into the path box. Errors are
    ''' swallowed, so a failed dialog leaves the path unchanged.
    ''' </summary>
    Private Sub ButFolderDiag_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles ButFolderDiag.Click
        Try

            FolderDiag.Description = "Select a folder to " + _
                                     "save the selected objects"
            FolderDiag.ShowDialog()

            TxtExportPath.Text = CType(IIf(FolderDiag.SelectedPath <> "", _
                                           FolderDiag.SelectedPath, TxtExportPath.Text), _
                                           String)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes pCurWorkingFolder back to the settings when it differs. It then disposes the form
    ''' here, after the close has finished; CloseMe explains why disposal waits until this point.
    ''' </summary>
    Private Sub Export_FormClosed(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                  Handles Me.FormClosed

        If pCurWorkingFolder <> My.Settings.WorkingFolder Then
            My.Settings.WorkingFolder = pCurWorkingFolder
            My.Settings.Save()
            My.Settings.Reload()
        End If

        Dispose()

    End Sub

    ''' <summary>
    ''' Escape goes through CloseMe as well, so during a run it asks to cancel rather than closing
    ''' the form.
    ''' </summary>
    Private Sub Export_KeyDown(ByVal sender As System.Object, _
                               ByVal e As System.Windows.Forms.KeyEventArgs) _
                               Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            CloseMe()
        End If
    End Sub

    ''' <summary>
    ''' Resets the options and mirrors FrmDBGet's include flags into the checkboxes. It leaves the
    ''' form disabled until Export_Shown has loaded the object types.
    ''' </summary>
    Private Sub Export_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles Me.Load

        OptCreateBaseline.Checked = False
        ChkVersion.Enabled = False
        ChkVersion.Checked = False
        OptExtractRev.Checked = False
        OptExtractSel.Checked = False
        ChkIncludeOwnerInExtract.Checked = FrmDBGet.gIncludeOwnerInDDLExport
        TxtExportPath.Text = My.Settings.WorkingFolder.ToString
        isTableBaselined = False

        ChkConfirmTblIdx.Checked = FrmDBGet.mIncludeIDXinTbl
        ChkConfirmTblCons.Checked = FrmDBGet.mIncludeConstraintsinTbl

        Me.Text = " Get - " + FrmDBGet.mLastSelServerType + "\" + _
                              FrmDBGet.mLastSelServer + "\" + _
                              FrmDBGet.mLastSelDB
        ' The dictionary is unavailable for the "All Objects" pseudo-database on "Oracle".
        ' SetControls also disables it for "IBM DB2".
        If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
            ButDictionary.Enabled = False
        Else
            ButDictionary.Enabled = True
        End If

        mFullHeight = GroupListBox.Top + GroupListBox.Height + 28

        grdView.Rows.Clear()
        ' under Mono the designer's 15-pixel rows leave no room for the text: cells show empty
        If Type.GetType("Mono.Runtime") IsNot Nothing Then grdView.RowTemplate.Height = 18

        pCurWorkingFolder = My.Settings.WorkingFolder
        Panel1.Enabled = True
        Panel2.Enabled = True

        ButCancel.Enabled = True
        ' Export_Shown sets Enabled back to True once the baseline and lists are loaded, so the
        ' user cannot act on a half-built form.
        Me.Enabled = False

    End Sub


    ''' <summary>
    ''' The selected-objects mode uses the objects checked on FrmDBGet, so the type list is disabled
    ''' and version-only mode is turned off.
    ''' </summary>
    Private Sub OptExtractSel_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles OptExtractSel.CheckedChanged

        If OptExtractSel.Checked Then
            ChkConfirmTblIdx.Enabled = False

            SetLabelDisplay()

            ' gCheckCount is zero when nothing is checked on FrmDBGet, and in that case the type
            ' suffix is cleared. For example, the label then ends in "...\Extract\".
            If FrmDBGet.gCheckCount = 0 Then
                gDBGetObjType = ""
            End If


            LblExtractFold.Text = "Extract Folder  :  " + TxtExportPath.Text + _
                                  "\" + _
                                  gDBGetServer + "\" + _
                                  gDBGetDatabase + "\" + _
                                  "Extract" + "\" + _
                                  gDBGetObjType

            LstObjects.Enabled = False

            ChkVersion.Enabled = False

            ' Index inclusion only matters when the selection is of the "Tables" type.
            If gDBGetObjType = "Tables" Then
                ChkConfirmTblIdx.Enabled = True
            End If

        End If

    End Sub

    Private Sub OptExtractRev_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles OptExtractRev.CheckedChanged

        OptExtractRevChange()

    End Sub

    ''' <summary>
    ''' Loads the list with only the types recorded in the baseline. If none are recorded, it
    ''' disables the revision option and, when FrmDBGet has checked objects, falls back to the
    ''' selected-objects option.
    ''' </summary>
    Private Sub OptExtractRevChange()

        If OptExtractRev.Checked Then

            LoadListObjTypes("Revision")

            ' Setting OptExtractSel.Checked raises its CheckedChanged handler, which relabels the
            ' form for the selected-objects mode.
            If Me.LstObjects.Items.Count = 0 Then
                Me.OptExtractRev.Enabled = False

                If FrmDBGet.gCheckCount > 0 Then
                    Me.OptExtractSel.Checked = True
                    Me.ChkVersion.Enabled = False
                End If
            Else
                ChkVersion.Enabled = True

                SetLabelDisplay()

                LstObjects.Enabled = True
                LblExtractFold.Text = "Revision Folder  :  " + _
                                       GetRevisionFolder()
                ChkConfirmTblIdx.Enabled = True

                ' isTableBaselined is set by LoadListObjTypes("Revision"), called just above, so
                ' the index box stays disabled when the baseline holds no tables.
                If Not isTableBaselined Then
                    ChkConfirmTblIdx.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds option and label state from FrmDBGet.gCheckCount and gBaselineFolder. It is called
    ''' after Shown and after each export. Setting an option's Checked here raises that option's
    ''' CheckedChanged handler, which can reload LstObjects. Errors are swallowed.
    ''' </summary>
    Private Sub SetControls()

        Try


            Panel1.Enabled = True
            Panel2.Enabled = True
            If FrmDBGet.mLastSelDB = "All Objects" And (mServType = "Oracle" Or mServType = "IBM DB2") Then
                ButDictionary.Enabled = False
            Else
                ButDictionary.Enabled = True
            End If
            ' The revision option is available only when a current baseline folder is known.
            If gBaselineFolder = "" Then
                OptExtractRev.Enabled = False
            Else
                OptExtractRev.Enabled = True
            End If
            ' With nothing checked on FrmDBGet, the form defaults to the revision option if a
            ' baseline exists, otherwise to the list option, and the selected-objects option is
            ' disabled. With checked objects, it defaults to the selected-objects option.
            If FrmDBGet.gCheckCount = 0 Then
                If gBaselineFolder <> "" Then
                    OptExtractRev.Checked = True
                Else
                    Me.OptExtractList.Checked = True
                End If

                OptExtractSel.Enabled = False
                OptExtractSel.Checked = False

            Else

                OptCreateBaseline.Checked = False
                OptExtractSel.Enabled = True
                ChkVersion.Enabled = False
                OptExtractSel.Checked = True

            End If

            If FrmDBGet.gCheckCount = 0 Then
                gDBGetObjType = ""
            End If

            LblExtractFold.Text = "Extract Folder  :  " + TxtExportPath.Text + _
                                    "\" + _
                                    gDBGetServer + "\" + _
                                    gDBGetDatabase + "\" + _
                                    "Extract" + "\" + _
                                    gDBGetObjType
            ' This overrides the extract label set just above when the revision option ended up
            ' checked.
            If OptExtractRev.Checked Then
                LblExtractFold.Text = "Revision Folder  :  " + _
                                       GetRevisionFolder()
                ChkVersion.Enabled = True

            End If

            ' Shows the selected type in the option caption, or "< None >". ButDictionary_Click
            ' later searches this caption for "table".
            OptExtractSel.Text = "Selected " + CType(IIf(gDBGetObjType = "", "< None >", gDBGetObjType), String)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the CURRENT baseline into gBaselineFolder and shows it. The label turns red when the
    ''' recorded folder no longer exists on disk and blue when it does.
    ''' </summary>
    Private Sub GetCurrentBaseline()

        GetAccBaselineFolder("CURRENT")

        If gBaselineFolder <> "" Then
            LblCurrentBaseline.Text = "Current Baseline  :  " + gBaselineFolder
            Me.OptExtractRev.Enabled = True
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(gBaselineFolder)
            If Not dirInfo.Exists Then
                LblCurrentBaseline.ForeColor = Color.Red
            Else
                LblCurrentBaseline.ForeColor = Color.Blue
                LblNoBase.Visible = False
            End If
        Else
            LblCurrentBaseline.Text = "Current Baseline  :  -- Not created --"
            LblNoBase.Visible = False
            Me.OptExtractRev.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Loads the NEW baseline into gBaselineFolder for the create-baseline option. Both branches
    ''' colour the label blue; LblNoBase is hidden only when the folder already exists.
    ''' </summary>
    Private Sub GetNewBaseline()

        GetAccBaselineFolder("NEW")

        If gBaselineFolder <> "" Then
            LblCurrentBaseline.Text = "New Baseline  :  " + gBaselineFolder
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(gBaselineFolder)
            If Not dirInfo.Exists Then
                LblCurrentBaseline.ForeColor = Color.Blue
            Else
                LblCurrentBaseline.ForeColor = Color.Blue
                LblNoBase.Visible = False
            End If
        Else
            LblCurrentBaseline.Text = "Current Baseline  :  -- Not created --"
            LblNoBase.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' On leaving the path box, the text is normalised the same way as in ButExport_Click and saved
    ''' immediately as the working folder. The labels for the active option are then refreshed.
    ''' </summary>
    Private Sub TxtExportPath_Leave(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles TxtExportPath.Leave

        TxtExportPath.Text = TxtExportPath.Text.Trim

        If TxtExportPath.Text = "" Then
            TxtExportPath.Text = My.Settings.WorkingFolder
        End If

        Dim dirInfo As DirectoryInfo = New DirectoryInfo(TxtExportPath.Text)
        TxtExportPath.Text = dirInfo.FullName

        If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then
            TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim
        End If

        ' The settings are saved and reloaded only when the value actually changed, and then the
        ' folder labels are recomputed. gFolderPath is updated even when the setting did not
        ' change.
        If TxtExportPath.Text <> My.Settings.WorkingFolder Then

            My.Settings.WorkingFolder = TxtExportPath.Text.Trim
            My.Settings.Save()
            My.Settings.Reload()
            If OptCreateBaseline.Checked Then
                GetNewBaseline()
                Me.ChkVersion.Enabled = True
            End If

            If OptExtractSel.Checked Then
                LblExtractFold.Text = "Extract Folder  :  " + TxtExportPath.Text + _
                      "\" + _
                      gDBGetServer + "\" + _
                      gDBGetDatabase + "\" + _
                      "Extract" + "\" + _
                      gDBGetObjType
                Me.ChkVersion.Enabled = False

            ElseIf OptExtractRev.Checked Then
                LblExtractFold.Text = "Revision Folder  :  " + _
                      GetRevisionFolder()
                Me.ChkVersion.Enabled = True

            End If

        End If

        FrmDBGet.gFolderPath = TxtExportPath.Text

    End Sub

    ''' <summary>
    ''' Picks NEW or CURRENT baseline according to the create-baseline option. In the CURRENT case
    ''' it also syncs the revision option's availability with gBaselineFolder.
    ''' </summary>
    Private Sub ChkBaselineChange()

        Try


            If OptCreateBaseline.Checked Then
                GetNewBaseline()
                ChkVersion.Enabled = True
            Else
                GetCurrentBaseline()

                If gBaselineFolder = "" Then
                    Me.OptExtractRev.Enabled = False
                Else
                    Me.OptExtractRev.Enabled = True
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles ButCancel.Click

        CloseMe()

    End Sub

    ''' <summary>
    ''' Shared by the Cancel button, the Escape key and the dictionary paths, so every way out
    ''' respects a running extract.
    ''' </summary>
    Private Sub CloseMe()

        ' Cancelling only raises FrmDBGet.gCancelExtract. The form stays open until the run ends.
        If pExtract Then
            If MessageBox.Show("Are you sure you want to cancel the operation ?", _
                               gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                FrmDBGet.gCancelExtract = True
            End If
        Else
            ' under Mono a modal form disposed before Close keeps its modal loop running, and the
            ' main window stays disabled; Export_FormClosed disposes it once closed
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Disables the panels and buttons while the FrmFileExtn modal dialog is open, then restores
    ''' them. The dictionary rule is the same as in Export_Load.
    ''' </summary>
    Private Sub ButOptions_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles ButOptions.Click

        Try


            Panel1.Enabled = False
            Panel2.Enabled = False

            ButDictionary.Enabled = False
            ButCancel.Enabled = False

            FrmFileExtn.ShowDialog()

            Panel1.Enabled = True
            Panel2.Enabled = True
            ButCancel.Enabled = True
            If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
                ButDictionary.Enabled = False
            Else
                ButDictionary.Enabled = True
            End If

        Catch ex As Exception
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Column 4 of the result grid holds a file path. A non-blank path that exists opens in
    ''' NotePad; a missing file gets a message. An exception, for example when no row is current, is
    ''' swallowed, and Finally restores the cursor.
    ''' </summary>
    Private Sub grdView_CellDoubleClick(ByVal sender As System.Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                        Handles grdView.CellDoubleClick

        Try


            If grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString.Trim <> "" Then
                If File.Exists(grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString) Then
                    Dim startInfo As ProcessStartInfo

                    startInfo = New ProcessStartInfo("NotePad")
                    ' Chr(34) wraps the path in double quotes so that a path containing spaces
                    ' reaches NotePad as a single argument.
                    startInfo.Arguments = Chr(34) + grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString + Chr(34)
                    startInfo.WindowStyle = ProcessWindowStyle.Normal

                    Me.Cursor = Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.AppStarting

                    Process.Start(startInfo)
                Else
                    MessageBox.Show(grdView.Rows(grdView.CurrentRow.Index).Cells(4).Value.ToString + _
                                    vbCrLf + vbCrLf + " does not exist." + vbCrLf + vbCrLf + _
                                    vbCrLf + "It has been deleted or moved to a different location.", _
                                    gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Checking the baseline option loads all server-appropriate types and checks those with
    ''' objects. ChkBaselineChange runs on both check and uncheck so the baseline label follows the
    ''' option.
    ''' </summary>
    Private Sub OptCreateBaseline_CheckedChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles OptCreateBaseline.CheckedChanged

        If OptCreateBaseline.Checked Then

            LoadListObjTypes("Baseline")

            SetLabelDisplay()

            LstObjects.Enabled = True
            ChkVersion.Enabled = True

            CheckTblIndCheckBox()

        End If

        ChkBaselineChange()

    End Sub

    ''' <summary>
    ''' The baseline label and the extract-folder label are enabled in opposite states, both keyed
    ''' to the create-baseline option.
    ''' </summary>
    Private Sub SetLabelDisplay()

        If Not OptCreateBaseline.Checked Then
            LblCurrentBaseline.Enabled = False
        Else
            LblCurrentBaseline.Enabled = True
        End If

        If Not OptCreateBaseline.Checked Then
            LblExtractFold.Enabled = True
        Else
            LblExtractFold.Enabled = False
        End If

    End Sub

    Private Sub LstObjects_Leave(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles LstObjects.Leave

        CheckTblIndCheckBox()

    End Sub

    Private Sub LstObjects_SelectedIndexChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles LstObjects.SelectedIndexChanged

        CheckTblIndCheckBox()

    End Sub

    ''' <summary>
    ''' Enables index inclusion only when a checked item mentions TABLES. Every item whose text
    ''' contains "(0)" is then unchecked; if that item is the tables entry, the index box is also
    ''' cleared and disabled. For example, "Tables (0)" leaves ChkConfirmTblIdx unchecked and
    ''' disabled.
    ''' </summary>
    Private Sub CheckTblIndCheckBox()

        ChkConfirmTblIdx.Enabled = False

        If LstObjects.Enabled Then

            For Each item In LstObjects.CheckedItems
                If item.ToString.ToUpper.Contains("TABLES") Then
                    ChkConfirmTblIdx.Enabled = True
                    Exit For
                End If
            Next

            For i As Integer = 0 To LstObjects.Items.Count - 1
                If LstObjects.Items(i).ToString.Contains("(0)") Then
                    LstObjects.SetItemCheckState(i, CheckState.Unchecked)
                    If LstObjects.Items(i).ToString.ToUpper.Contains("TABLES") Then
                        ChkConfirmTblIdx.Checked = False
                        ChkConfirmTblIdx.Enabled = False
                    End If
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Checks every type whose count is not "(0)". It enables the index box unconditionally, so
    ''' callers rely on CheckTblIndCheckBox to correct it.
    ''' </summary>
    Private Sub SelectAllObjects()

        For i As Integer = 0 To LstObjects.Items.Count - 1
            If Not LstObjects.Items(i).ToString.Contains("(0)") Then
                LstObjects.SetItemCheckState(i, CheckState.Checked)
            End If
        Next

        ChkConfirmTblIdx.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills LstObjects with "Name (count)" entries cut from FrmDBGet.gObjTypeCounts, then checks
    ''' every non-empty one. "Revision" lists only the types named by the baseline. "Baseline" and
    ''' "List" choose types by server type. Any parse failure is swallowed and leaves the list
    ''' partly filled.
    ''' </summary>
    Private Sub LoadListObjTypes(ByVal pType As String)

        Try
            Dim lCounts As String

            Dim pTypes As String

            ' lCounts is always empty at this test, so the counts are fetched from FrmDBGet on
            ' every call.
            lCounts = ""

            If lCounts = "" Then
                FrmDBGet.GetObjectCounts()
                lCounts = FrmDBGet.gObjTypeCounts
            End If

            With LstObjects.Items
                .Clear()
                If pType = "Revision" Then

                    ' Fills gBaselineTypes; upper-casing lets the Contains tests below match
                    ' however the names were stored.
                    GetBaselineTypesFromEXTFile()
                    pTypes = gBaselineTypes
                    pTypes = pTypes.ToUpper.Trim

                    If pTypes.Contains("TABLES") Then
                        ' Each entry is cut out of the counts string. The cut starts at the type
                        ' name and its length runs up to, but not including, the next "|". For
                        ' example, in "Tables (12)|Views (3)|", the text from "Views" is "Views
                        ' (3)|", where "|" sits at position 10, so 9 characters give "Views (3)".
                        .Add(Mid(lCounts, InStr(lCounts, "Tables"), InStr(Mid(lCounts, InStr(lCounts, "Tables")), "|") - 1))
                    End If
                    If pTypes.Contains("TABLES") Then
                        isTableBaselined = True
                    Else
                        isTableBaselined = False
                    End If
                    If pTypes.Contains("PRIMARY KEYS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Primary Keys"), InStr(Mid(lCounts, InStr(lCounts, "Primary Keys")), "|") - 1))
                    End If
                    If pTypes.Contains("FOREIGN KEYS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Foreign Keys"), InStr(Mid(lCounts, InStr(lCounts, "Foreign Keys")), "|") - 1))
                    End If
                    If pTypes.Contains("UNIQUE KEYS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Unique Keys"), InStr(Mid(lCounts, InStr(lCounts, "Unique Keys")), "|") - 1))
                    End If

                    If pTypes.Contains("CHECK CONSTRAINTS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Check Constraints"), InStr(Mid(lCounts, InStr(lCounts, "Check Constraints")), "|") - 1))
                    End If

                    If pTypes.Contains("DEFAULTS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Defaults"), InStr(Mid(lCounts, InStr(lCounts, "Defaults")), "|") - 1))
                    End If

                    If pTypes.Contains("RULES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Rules"), InStr(Mid(lCounts, InStr(lCounts, "Rules")), "|") - 1))
                    End If

                    If pTypes.Contains("INDEXES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Indexes"), InStr(Mid(lCounts, InStr(lCounts, "Indexes")), "|") - 1))
                    End If
                    If pTypes.Contains("TRIGGERS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Triggers"), InStr(Mid(lCounts, InStr(lCounts, "Triggers")), "|") - 1))
                    End If
                    If pTypes.Contains("VIEWS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Views"), InStr(Mid(lCounts, InStr(lCounts, "Views")), "|") - 1))
                    End If
                    If pTypes.Contains("PROCEDURES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Procedures"), InStr(Mid(lCounts, InStr(lCounts, "Procedures")), "|") - 1))
                    End If
                    If pTypes.Contains("SEQUENCES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Sequences"), InStr(Mid(lCounts, InStr(lCounts, "Sequences")), "|") - 1))
                    End If
                    If pTypes.Contains("SYNONYMS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Synonyms"), InStr(Mid(lCounts, InStr(lCounts, "Synonyms")), "|") - 1))
                    End If
                    If pTypes.Contains("ALIASES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Aliases"), InStr(Mid(lCounts, InStr(lCounts, "Aliases")), "|") - 1))
                    End If
                    If pTypes.Contains("FUNCTIONS") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Functions"), InStr(Mid(lCounts, InStr(lCounts, "Functions")), "|") - 1))
                    End If
                    If pTypes.Contains("PACKAGES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Packages"), InStr(Mid(lCounts, InStr(lCounts, "Packages")), "|") - 1))
                    End If
                    If pTypes.Contains("PACKAGE BODIES") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Package Bodies"), InStr(Mid(lCounts, InStr(lCounts, "Package Bodies")), "|") - 1))
                    End If
                ElseIf pType = "Baseline" Or pType = "List" Then
                    ' The type set depends on FrmDBGet.mLastSelServerType. "IBM DB2" skips primary
                    ' and unique keys. Defaults and rules appear only for types other than
                    ' "Oracle" and "IBM DB2". Sequences and functions are added for "Oracle" and
                    ' "IBM DB2", plus synonyms and packages for "Oracle" or aliases for "IBM DB2".
                    ' Functions are also added for "SQLServer".
                    .Add(Mid(lCounts, InStr(lCounts, "Tables"), InStr(Mid(lCounts, InStr(lCounts, "Tables")), "|") - 1))

                    If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                        .Add(Mid(lCounts, InStr(lCounts, "Primary Keys"), InStr(Mid(lCounts, InStr(lCounts, "Primary Keys")), "|") - 1))
                    End If
                    .Add(Mid(lCounts, InStr(lCounts, "Foreign Keys"), InStr(Mid(lCounts, InStr(lCounts, "Foreign Keys")), "|") - 1))
                    If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                        .Add(Mid(lCounts, InStr(lCounts, "Unique Keys"), InStr(Mid(lCounts, InStr(lCounts, "Unique Keys")), "|") - 1))
                    End If
                    .Add(Mid(lCounts, InStr(lCounts, "Check Constraints"), InStr(Mid(lCounts, InStr(lCounts, "Check Constraints")), "|") - 1))
                    If FrmDBGet.mLastSelServerType <> "Oracle" And FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                        .Add(Mid(lCounts, InStr(lCounts, "Defaults"), InStr(Mid(lCounts, InStr(lCounts, "Defaults")), "|") - 1))
                        .Add(Mid(lCounts, InStr(lCounts, "Rules"), InStr(Mid(lCounts, InStr(lCounts, "Rules")), "|") - 1))
                    End If
                    ' Indexes are left out for "SQLServer" in the baseline option but included in
                    ' the list option. For example, ("Baseline", "SQLServer") skips them, while
                    ' ("List", "SQLServer") adds them.
                    If FrmDBGet.mLastSelServerType <> "SQLServer" Or (pType = "List" And FrmDBGet.mLastSelServerType = "SQLServer") Then
                        .Add(Mid(lCounts, InStr(lCounts, "Indexes"), InStr(Mid(lCounts, InStr(lCounts, "Indexes")), "|") - 1))
                    End If
                    .Add(Mid(lCounts, InStr(lCounts, "Triggers"), InStr(Mid(lCounts, InStr(lCounts, "Triggers")), "|") - 1))
                    .Add(Mid(lCounts, InStr(lCounts, "Views"), InStr(Mid(lCounts, InStr(lCounts, "Views")), "|") - 1))
                    .Add(Mid(lCounts, InStr(lCounts, "Procedures"), InStr(Mid(lCounts, InStr(lCounts, "Procedures")), "|") - 1))
                    If FrmDBGet.mLastSelServerType = "Oracle" Or FrmDBGet.mLastSelServerType = "IBM DB2" Then
                        .Add(Mid(lCounts, InStr(lCounts, "Sequences"), InStr(Mid(lCounts, InStr(lCounts, "Sequences")), "|") - 1))
                        If FrmDBGet.mLastSelServerType = "Oracle" Then
                            .Add(Mid(lCounts, InStr(lCounts, "Synonyms"), InStr(Mid(lCounts, InStr(lCounts, "Synonyms")), "|") - 1))
                        ElseIf FrmDBGet.mLastSelServerType = "IBM DB2" Then
                            .Add(Mid(lCounts, InStr(lCounts, "Aliases"), InStr(Mid(lCounts, InStr(lCounts, "Aliases")), "|") - 1))
                        End If
                        .Add(Mid(lCounts, InStr(lCounts, "Functions"), InStr(Mid(lCounts, InStr(lCounts, "Functions")), "|") - 1))
                        If FrmDBGet.mLastSelServerType <> "IBM DB2" Then
                            .Add(Mid(lCounts, InStr(lCounts, "Packages"), InStr(Mid(lCounts, InStr(lCounts, "Packages")), "|") - 1))
                            .Add(Mid(lCounts, InStr(lCounts, "Package Bodies"), InStr(Mid(lCounts, InStr(lCounts, "Package Bodies")), "|") - 1))
                        End If
                    ElseIf FrmDBGet.mLastSelServerType = "SQLServer" Then
                        .Add(Mid(lCounts, InStr(lCounts, "Functions"), InStr(Mid(lCounts, InStr(lCounts, "Functions")), "|") - 1))
                    End If
                End If
            End With

            ' Checks every type whose count is above zero, so a fresh list starts with everything
            ' extractable selected.
            SelectAllObjects()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds FrmDBGet.ExportTypes as "|"-prefixed upper-case names from the checked items. For
    ''' example, "Tables (12)" and "Views (3)" give "|TABLES|VIEWS". The field is cleared first, so
    ''' a failure leaves it empty rather than stale.
    ''' </summary>
    Private Sub GetSelectedObjectTypes()

        Try


            Dim selObjTypes As String = ""
            FrmDBGet.ExportTypes = ""

            With LstObjects.Items
                For Each li In LstObjects.CheckedItems
                    ' Takes the text before the first "(" and trims it. An item without "(" makes
                    ' the Mid length -1, which throws into the empty Catch.
                    selObjTypes += "|" + Mid(li.ToString, 1, InStr(li.ToString, "(") - 1).ToUpper.Trim
                Next
            End With


            FrmDBGet.ExportTypes = selObjTypes

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Completes the set-up that Export_Load deferred. It loads the current baseline, sets the
    ''' options through SetControls, loads the baseline types when FrmDBGet has checked objects, and
    ''' only then enables the form.
    ''' </summary>
    Private Sub Export_Shown(ByVal sender As Object, _
                         ByVal e As System.EventArgs) Handles Me.Shown

        Me.LstObjects.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        GetCurrentBaseline()

        SetControls()

        SetLabelDisplay()

        ' When nothing is checked on FrmDBGet, the list is filled instead by the CheckedChanged
        ' handler of whichever option SetControls checked.
        If FrmDBGet.gCheckCount > 0 Then
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            LoadListObjTypes("Baseline")

        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default

        ' An empty type list after all loading means the counts could not be produced, so the
        ' dialog shows an error and closes.
        If Me.LstObjects.Items.Count = 0 Then
            MessageBox.Show("Error opening Schema. Unable to continue!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If


        If FrmDBGet.gCheckCount > 0 And gDBGetObjType = "Tables" Then
            ChkConfirmTblIdx.Enabled = True
        Else
            CheckTblIndCheckBox()
        End If
        If FrmDBGet.gDBDictionary And LstObjects.Items.Count > 0 Then
            If ButDictionary.Enabled Then
                ' under Mono Shown is raised before ShowDialog's modal loop starts, and a Close here
                ' left the main window disabled: the dictionary runs once the loop is up
                BeginInvoke(New EventHandler(AddressOf ButDictionary_Click), Nothing, EventArgs.Empty)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The list option extracts the checked types into the server's Extract folder without a type
    ''' subfolder. For example, the label shows "C:\Work\Srv1\DB1\Extract\".
    ''' </summary>
    Private Sub OptExtractList_CheckedChanged(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles OptExtractList.CheckedChanged
        If OptExtractList.Checked Then

            LoadListObjTypes("List")

            SetLabelDisplay()

            LstObjects.Enabled = True
            ChkVersion.Enabled = False

            LblExtractFold.Text = "Extract Folder  :  " + TxtExportPath.Text + _
                  "\" + _
                  gDBGetServer + "\" + _
                  gDBGetDatabase + "\" + _
                  "Extract" + "\"
            CheckTblIndCheckBox()

        End If
    End Sub

    ''' <summary>
    ''' Produces the data dictionary through FrmDBGet.CreateDataDictionary after the same folder
    ''' checks as ButExport_Click. When FrmDBGet.gDBDictionary is set, the form was opened just for
    ''' the dictionary, so every exit path calls CloseMe.
    ''' </summary>
    Private Sub ButDictionary_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles ButDictionary.Click
        gDBDictSelectedTables = False
        ' The prompt says "all" Tables unless the selected-objects caption mentions a table type;
        ' in that case the next question asks about the selected tables.
        If MessageBox.Show("'Data Dictionary' will print " + CType(IIf(Not OptExtractSel.Text.ToLower.Contains("table"), "all ", ""), String) + "Tables and Triggers " _
                           + "of '" + FrmDBGet.mLastSelDB + _
                           "' Schema in Microsoft Office Excel." + vbCrLf + _
                           "This process might take several minutes to complete." + vbCrLf + vbCrLf + _
                           "Do you wish to proceed ?", "Data Dictionary", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then
                CloseMe()
            End If
            Exit Sub

        ElseIf isNotRegistered Or isLicenseExpired Then
            MessageBox.Show(gLicenseMsg, gAppName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then
                CloseMe()
            End If
            Exit Sub
        End If

        If OptExtractSel.Text.ToLower.Contains("table") Then
            Dim msgResult As Object = MessageBox.Show("Do you want to print only the selected Tables and its Triggers ?" + vbCrLf + _
                                                "Clicking 'No' will print all Tables.", _
                                              "Data Dictionary", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' Yes limits the dictionary to the selected tables through gDBDictSelectedTables, No
            ' keeps all tables, and Cancel aborts.
            If msgResult = DialogResult.Yes Then
                gDBDictSelectedTables = True
            ElseIf msgResult = DialogResult.Cancel Then
                ButDictionary.Focus()
                If FrmDBGet.gDBDictionary Then
                    CloseMe()
                End If
                Exit Sub
            End If
        End If

        ' The dictionary requires the spreadsheet application that isAppInstalled checks for;
        ' without it the method stops before touching the folder.
        If Not isAppInstalled(MSApplications.EXCEL) Then
            MessageBox.Show("In order to create Data Dictionary, Microsoft Office Excel 2007 " + _
                            "or later must be installed in this machine." + Space(4), _
                            "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ButDictionary.Focus()
            If FrmDBGet.gDBDictionary Then
                CloseMe()
            End If
            Exit Sub
        End If

        If TxtExportPath.Text = "" Then
            TxtExportPath.Text = My.Settings.WorkingFolder
        End If

        Dim dirInfo As DirectoryInfo = New DirectoryInfo(TxtExportPath.Text)

        TxtExportPath.Text = dirInfo.FullName

        If Mid(TxtExportPath.Text, TxtExportPath.Text.Length, 1) = "\" Then
            TxtExportPath.Text = Mid(TxtExportPath.Text, 1, TxtExportPath.Text.Length - 1).Trim
        End If

        If Not dirInfo.Exists Then

            If MessageBox.Show(TxtExportPath.Text + " does not exist." + _
                       vbCrLf + vbCrLf + "Do you wish to create " + _
                       "and proceed ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Try
                    dirInfo.Create()
                Catch ex As Exception
                    MessageBox.Show("Error occured while attempting to create working folder" + _
                                    vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Else
                TxtExportPath.Focus()
                Exit Sub
            End If
        End If

        If CreateLogSQL(TxtExportPath.Text.Trim + "\" + "@@@@test.@@@", 2, True) = "" Then
            TxtExportPath.Focus()
            Exit Sub
        End If

        Panel1.Enabled = False
        Panel2.Enabled = False

        ButDictionary.Enabled = False

        ' This sets the same run flags as an export, so Cancel and Escape send cancel requests
        ' while the dictionary is being built.
        FrmDBGet.gCancelExtract = False
        pExtract = True
        Me.ControlBox = False

        grdView.Rows.Clear()
        ButCancel.Text = "   &Cancel"

        Try
            ' The flag is set before the call and checked in Finally. If it is still True
            ' afterwards, including after a swallowed exception, FrmDBGet.gExcelErrorMsg is shown
            ' and the flag is cleared.
            FrmDBGet.gExcelError = True
            Me.Cursor = Cursors.WaitCursor

            System.Windows.Forms.Application.DoEvents()

            Me.Cursor = Cursors.Default

            FrmDBGet.CreateDataDictionary(True)

        Catch ex As Exception

        Finally
            If FrmDBGet.gExcelError Then
                MessageBox.Show("Error occured while opening Microsoft Office Excel." + _
                                vbCrLf + vbCrLf + FrmDBGet.gExcelErrorMsg, "Data Dictionary", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                FrmDBGet.gExcelError = False
            End If
        End Try

        ButCancel.Text = "   &Close"
        Me.ControlBox = True
        Panel1.Enabled = True
        Panel2.Enabled = True
        ' The controls are restored with the same dictionary availability rule as in Export_Load,
        ' and the selected-tables flag is cleared for the next run.
        If FrmDBGet.mLastSelDB = "All Objects" And mServType = "Oracle" Then
            ButDictionary.Enabled = False
        Else
            ButDictionary.Focus()
            ButDictionary.Enabled = True
        End If
        gDBDictSelectedTables = False
        FrmDBGet.gCancelExtract = False
        pExtract = False

        Me.Cursor = Cursors.Default
        grdView.Cursor = Cursors.Default

        ' In dictionary-only mode the form closes once the run ends. pExtract is already False, so
        ' CloseMe closes the form without asking.
        If FrmDBGet.gDBDictionary Then
            CloseMe()
        End If

    End Sub
End Class
End Namespace
