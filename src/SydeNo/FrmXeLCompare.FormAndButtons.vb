' Handles the form's startup, shutdown and button events for comparing two Excel workbooks. Load
' builds the log and ini paths, resets the tolerance and difference options, and reads the data
' map tree from the binary ini or builds and saves a default one. It then fills the dropdown, sets
' the compare mode and expands the form to show the data map group. Shown selects the root tree
' node and reports a default load when mDefaultLoad is set. The shared mComparing flag blocks
' closing, cancelling and the data map button while a compare runs, and ButSaveTree.Enabled marks
' unsaved data map changes when the form closes.
Imports System.IO
Imports System.Runtime.InteropServices

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    Private Sub ButDataMapClick()

        ' While a compare runs, the layout is left as it is.
        If mComparing = True Then Exit Sub

        GrpDataMap.Visible = True
        ' Under Mono the form is scaled to its font, so the height follows the data map group.
        Me.Height = Me.Height - Me.ClientSize.Height + GrpDataMap.Bottom + 5 + StsBar.Height
        ' Shown disables this button again, so it starts disabled after load.
        ButDataMaps.Enabled = False
        Me.StartPosition = FormStartPosition.CenterScreen

    End Sub

    Private Sub FrmXeLCompare_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim resp As Object

        ' Closing is refused during a compare. CancelClick sets mCancel but also checks this flag
        ' before closing.
        If mComparing = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' An enabled Save Tree button means the data map has unsaved edits. Shown disables it once
        ' loading is done.
        If ButSaveTree.Enabled = True Then
            resp = MessageBox.Show("There are unsaved changes to the Data Map." & vbCrLf & vbCrLf _
                & "Would you like to the save the changes now and exit ? ", Me.Text, _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            ' Yes saves and lets the close go on, No closes without saving, and Cancel keeps the
            ' form open with focus on the Cancel button.
            If resp = vbYes Then
                ButSaveTreeClick()
            ElseIf resp = vbNo Then
            Else
                e.Cancel = True
                ButCancel.Focus()
            End If

        End If

    End Sub

    Private Sub FrmXeLCompare_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape goes through CancelClick, so it sets mCancel too and does not close the form
        ' during a compare.
        If e.KeyCode = Keys.Escape Then CancelClick(True)

    End Sub

    Private Sub FrmXeLCompare_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub

    Private Sub FrmXeLCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both log files sit in gEXELogPath, and the ini file name is gXeLIniVersion inside
        ' gEXEPath.
        gXeLLogFilePath = gEXELogPath & "\XeLCompare.log"
        gXeLLogFileMissingSecPath = gEXELogPath & "\XeLCompare_MissingSections.log"
        gXeLBinIniFilePath = gEXEPath & "\" & gXeLIniVersion

        GrpDataMap.Visible = False
        ' Start with the collapsed height. ButDataMapClick below expands the form to show
        ' the map group.
        Me.Height = 215
        Me.StartPosition = FormStartPosition.CenterScreen
        iErrStatus = False
        ChkLogDiff.Checked = False
        mLogDiff = False
        ChkTolerance.Checked = False
        TxtTolerance.Enabled = False
        TxtTolerance.Text = "5"
        ChkDifference.Checked = False
        TxtDifference.Enabled = False
        TxtDifference.Text = "1"
        ' The compare reads the fields, which otherwise follow these texts only once validated.
        mTolerance = CDbl(Val(TxtTolerance.Text))
        mDifference = CDbl(Val(TxtDifference.Text))
        ChkRound.Checked = False

        StsBarPnl2.Text = ""
        StsBarPnl2.Width = 90
        ' Panel 1 takes the width left after panel 2's fixed 90. A form 600 wide gives 600 - 90 -
        ' 8 = 502.
        Me.StsBarPnl1.Width = Me.Width - Me.StsBarPnl2.Width - 8
        StsBarPnl1.Text = "Ready"
        TxtMaxRowsToCheck1.Text = ""

        ' When no saved tree can be read, the built-in tree is loaded and written back, so the
        ' next start finds a saved one.
        If LoadTreeFromIni_Binary("", False) = False Then
            LoadDataMapTree()
            SaveTreeInIni_Binary("", False)
        End If

        ' The dropdown is filled only after the tree exists. SetCompareList is called directly
        ' because its handler runs only when the check box changes.
        LoadDataMapDropDown()
        SetCompareList()

        ButDataMapClick()

    End Sub

    Private Sub FrmXeLCompare_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' DoEvents lets the status text and cursor paint before the update check. CheckUpdates
        ' returns immediately.
        Me.Cursor = Cursors.AppStarting
        StsBarPnl1.Text = "Checking for updates. Please wait..."
        Application.DoEvents()
        Me.Cursor = Cursors.AppStarting
        CheckUpdates()
        Me.Cursor = Cursors.Default
        StsBarPnl1.Text = "Ready"

        ' Setup and loading are not edits, so both save buttons start disabled.
        ButSaveTree.Enabled = False
        ButSave.Enabled = False
        ButDataMaps.Enabled = False

        ' The root's first child is selected first and the root right after it, so the root ends
        ' up selected.
        If Me.TVDataMap.Nodes.Count > 0 Then
            If Me.TVDataMap.Nodes(0).GetNodeCount(False) > 0 Then
                Me.TVDataMap.SelectedNode = Me.TVDataMap.Nodes(0).Nodes(0)
            End If
        End If

        If Me.TVDataMap.Nodes.Count > 0 Then
            Me.TVDataMap.SelectedNode = Me.TVDataMap.Nodes(0)
        End If

        ' The notice appears only once the form is visible, and the flag is then cleared so it is
        ' not shown again.
        If mDefaultLoad = True Then
            MessageBox.Show("No saved Data Maps found. Default Data Maps loaded.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            mDefaultLoad = False
        End If

        TxtXLFile1.Focus()

    End Sub

    Private Sub CheckUpdates()

        Exit Sub

    End Sub

    Private Sub DisplayLogFile(ByVal pFileName As String, Optional ByVal pLogDiff As Boolean = False)

        ' Does nothing unless difference logging was requested.
        If pLogDiff = False Then Exit Sub

        Try

            If IO.File.Exists(pFileName) = True Then
                Dim myProcess As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo("Notepad")
                ' The path is quoted so a path with spaces reaches Notepad as one argument.
                myProcess.Arguments = """" & pFileName & """"
                myProcess.WindowStyle = ProcessWindowStyle.Normal

                Me.Cursor = Cursors.AppStarting
                Application.DoEvents()
                Me.Cursor = Cursors.AppStarting

                Dim myEXEProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(myProcess)
            Else
                MessageBox.Show(pFileName & vbCrLf & vbCrLf & " does not exist." & vbCrLf & vbCrLf, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception

        Finally
            ' The cursor is restored whether or not Notepad started. Exceptions from starting it
            ' are caught without a message.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub ButOpenXL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ButOpenXL1.Click

        ' An empty result means the dialog was cancelled or failed, so the text box keeps its old
        ' value.
        Dim resp As String = OpenXLFile()

        If resp <> "" Then
            TxtXLFile1.Text = resp
        End If

    End Sub

    Private Sub ButOpenXL2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ButOpenXL2.Click

        Dim resp As String = OpenXLFile()

        If resp <> "" Then
            TxtXLFile2.Text = resp
        End If

    End Sub

    Private Sub ButCompareList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ButCompareList.Click

        Dim resp As String = OpenXLFile()

        If resp <> "" Then
            TxtCompareList.Text = resp
        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed path picked in the dialog, or an empty string when the dialog is
    ''' cancelled, the name is blank, the file is missing or an error occurs. Errors are shown in a
    ''' message box.
    ''' </summary>
    Private Function OpenXLFile() As String

        Dim openFileDlg As OpenFileDialog
        Dim mFileT As String = ""
        Dim mFileTList() As String = New String(0) {}

        Try

            openFileDlg = New OpenFileDialog()
            openFileDlg.Title = "Open File"
            openFileDlg.FileName = ""
            ' The first filter, .xlsx, is the default. The user switches to .xls or .xlsm in the
            ' dialog.
            openFileDlg.Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel 5.0/95, 97-2003 Workbook (*.xls)|*.xls|Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm"

            ' Presetting the result to empty makes every early exit return an empty string.
            OpenXLFile = ""

            If openFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If openFileDlg.FileName.Trim <> "" Then
                    mFileT = openFileDlg.FileName.Trim
                    Try
                        If IO.File.Exists(mFileT) = False Then
                            MessageBox.Show(mFileT & " does not exist.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Function
                        End If
                        OpenXLFile = mFileT
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If

            End If

        Catch ex As Exception
            OpenXLFile = ""
            MessageBox.Show("Error opening Excel File." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click

        CancelClick()

    End Sub

    Private Sub CancelClick(Optional ByVal pFormKeyEscape As Boolean = False)

        mCancel = True
        ' mCancel is set even during a compare, but the close is skipped then.
        If mComparing = True Then Exit Sub

        ' Both branches close the form, so Escape and the Cancel button end the same way.
        If pFormKeyEscape = True Then
            Me.Close()
        Else
            Me.Close()
        End If

    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

    End Sub

    ''' <summary>
    ''' Quits Excel when the object is the Application and releases the COM wrapper until its count
    ''' is zero. It then forces a collection and waits for finalizers, so the references Excel holds
    ''' are freed.
    ''' </summary>
    Private Sub NAR(ByRef XLObj As Object)
        Try
            Try
                If TypeOf (XLObj) Is Microsoft.Office.Interop.Excel.Application Then XLObj.quit()
            Catch ex As Exception
            End Try
            ' ReleaseComObject returns the remaining reference count, so the loop runs until every
            ' reference is gone.
            Do While Marshal.ReleaseComObject(XLObj) <> 0
            Loop
            Try
                ' Any exception from quitting again after the release is caught and ignored.
                If TypeOf (XLObj) Is Microsoft.Office.Interop.Excel.Application Then XLObj.quit()
            Catch ex As Exception
            End Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        Finally
            ' The parameter is ByRef, so the caller's variable is cleared even when the release
            ' fails.
            XLObj = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' StartCompare reads either the file pair, Data Map and Sheet, or the Compare List workbook,
    ''' so only the boxes of the mode chosen by ChkCompareList are enabled.
    ''' </summary>
    Private Sub SetCompareList() Handles ChkCompareList.CheckedChanged
        TxtXLFile1.Enabled = Not ChkCompareList.Checked
        ButOpenXL1.Enabled = Not ChkCompareList.Checked
        TxtXLFile2.Enabled = Not ChkCompareList.Checked
        ButOpenXL2.Enabled = Not ChkCompareList.Checked
        CmbDataMap.Enabled = Not ChkCompareList.Checked
        CmbSheet.Enabled = Not ChkCompareList.Checked
        TxtCompareList.Enabled = ChkCompareList.Checked
        ButCompareList.Enabled = ChkCompareList.Checked
    End Sub

    Private Sub ButHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButHelp.Click
        FrmHelp.ShowDialog()
    End Sub

    Private Sub ButCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCompare.Click


        ' StartCompare is reached only when FrmDBGet reports Excel as available. Otherwise the
        ' user is told Excel is required.
        If FrmDBGet.gIsExcelAvailable = False Then
            MessageBox.Show("To compare Excel files, Microsoft Excel 2007 or later must be installed in this machine." & Space(4), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        StartCompare()

    End Sub

End Class
End Namespace
