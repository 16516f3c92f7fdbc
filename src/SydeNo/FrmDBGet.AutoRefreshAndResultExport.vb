' Form logic for a database client: timed refresh of a process-monitor tab, export of grid results
' to CSV or Excel, running a stored procedure chosen in a dialog, a few persisted menu toggles,
' and a status-bar warning about automatic updates. Auto-refresh menu clicks keep the main menu
' and the context menu checked alike through SetAutoRefreshTime and then set the ProcessMon timer,
' whose ticks call SPWho. Export goes SaveGridResults → SaveResults, which always writes the
' shared temp file gResSaveTempCSVFile first; CSV output moves that file and Excel output converts
' it through SaveCSV2XL. Export and procedure execution both do nothing while gSQLFileLoading,
' gSQLExecuting or gDoingUndoRedo is set.
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.OracleClient
Imports Oracle.DataAccess
Imports System.Net.Mail
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region " Variable Declarations "

#Region " Variables "

#End Region

#End Region 'Variable Declarations

#Region "Methods"

#End Region

#Region "Functions"

#End Region

#Region "Event Functions"


#Region "Auto Refresh Time"

    ''' <summary>
    ''' Maps a menu slot to check marks: 1 is Off, then 2..8 are the 2, 3, 5, 10, 15, 30 and 60
    ''' second items, and each main-menu item is set the same as its context-menu twin. A value
    ''' outside 1..8 changes no check mark. The timer itself is not touched here, so every caller
    ''' must set ProcessMon after this.
    ''' </summary>
    Private Sub SetAutoRefreshTime(ByVal pPos As Byte)
        If pPos = 1 Then
            MnuProcAutoOff.Checked = True
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = True
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 2 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = True
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = True
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 3 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = True
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = True
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 4 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = True
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = True
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 5 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = True
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = True
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 6 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = True
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = True
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 7 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = True
            MnuProcAuto60Sec.Checked = False
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = True
            ConMnuProcAuto60Sec.Checked = False
        ElseIf pPos = 8 Then
            MnuProcAutoOff.Checked = False
            MnuProcAuto2Sec.Checked = False
            MnuProcAuto3Sec.Checked = False
            MnuProcAuto5Sec.Checked = False
            MnuProcAuto10Sec.Checked = False
            MnuProcAuto15Sec.Checked = False
            MnuProcAuto30Sec.Checked = False
            MnuProcAuto60Sec.Checked = True
            ConMnuProcAutoOff.Checked = False
            ConMnuProcAuto2Sec.Checked = False
            ConMnuProcAuto3Sec.Checked = False
            ConMnuProcAuto5Sec.Checked = False
            ConMnuProcAuto10Sec.Checked = False
            ConMnuProcAuto15Sec.Checked = False
            ConMnuProcAuto30Sec.Checked = False
            ConMnuProcAuto60Sec.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Off only disables the timer and leaves its Interval as it was, so the next timed choice must
    ''' set Interval again, as each handler below does.
    ''' </summary>
    Private Sub MnuProcAutoOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAutoOff.Click
        SetAutoRefreshTime(1)
        ProcessMon.Enabled = False
    End Sub

    Private Sub conMnuProcAutoOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAutoOff.Click
        SetAutoRefreshTime(1)
        ProcessMon.Enabled = False
    End Sub

    ''' <summary>
    ''' Interval is in milliseconds and is set before Enabled, so the first tick already uses the
    ''' new period.
    ''' </summary>
    Private Sub MnuProcAuto2Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto2Sec.Click
        SetAutoRefreshTime(2)
        ProcessMon.Interval = 2000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto2Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto2Sec.Click
        SetAutoRefreshTime(2)
        ProcessMon.Interval = 2000
        ProcessMon.Enabled = True
    End Sub

    Private Sub MnuProcAuto3Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto3Sec.Click
        SetAutoRefreshTime(3)
        ProcessMon.Interval = 3000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto3Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto3Sec.Click
        SetAutoRefreshTime(3)
        ProcessMon.Interval = 3000
        ProcessMon.Enabled = True
    End Sub

    ''' <summary>
    ''' The argument is the menu slot and not the seconds: the 5-second item is slot 4, while its
    ''' interval is 5000 ms.
    ''' </summary>
    Private Sub MnuProcAuto5Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto5Sec.Click
        SetAutoRefreshTime(4)
        ProcessMon.Interval = 5000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto5Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto5Sec.Click
        SetAutoRefreshTime(4)
        ProcessMon.Interval = 5000
        ProcessMon.Enabled = True
    End Sub

    Private Sub MnuProcAuto10Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto10Sec.Click
        SetAutoRefreshTime(5)
        ProcessMon.Interval = 10000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto10Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto10Sec.Click
        SetAutoRefreshTime(5)
        ProcessMon.Interval = 10000
        ProcessMon.Enabled = True
    End Sub

    Private Sub MnuProcAuto15Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto15Sec.Click
        SetAutoRefreshTime(6)
        ProcessMon.Interval = 15000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto15Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto15Sec.Click
        SetAutoRefreshTime(6)
        ProcessMon.Interval = 15000
        ProcessMon.Enabled = True
    End Sub

    Private Sub MnuProcAuto30Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto30Sec.Click
        SetAutoRefreshTime(7)
        ProcessMon.Interval = 30000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto30Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto30Sec.Click
        SetAutoRefreshTime(7)
        ProcessMon.Interval = 30000
        ProcessMon.Enabled = True
    End Sub

    Private Sub MnuProcAuto60Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProcAuto60Sec.Click
        SetAutoRefreshTime(8)
        ProcessMon.Interval = 60000
        ProcessMon.Enabled = True
    End Sub

    Private Sub conMnuProcAuto60Sec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuProcAuto60Sec.Click
        SetAutoRefreshTime(8)
        ProcessMon.Interval = 60000
        ProcessMon.Enabled = True
    End Sub

#End Region


#Region "Monitor Processes"

    ''' <summary>
    ''' Refreshes only when the selected tab's name starts with the 10 characters "TabProcMon" and
    ''' no refresh is already running, so ticks never start an overlapping SPWho. Any exception,
    ''' including one from having no selected tab, is swallowed so the timer keeps firing.
    ''' </summary>
    Private Sub ProcessMon_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessMon.Tick
        Try
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) = "TabProcMon" And gProcMonRunning = False Then SPWho(Nothing, True)
        Catch ex As Exception

        End Try
    End Sub

#End Region


#Region "Save Grid Results To Excel"

    ''' <summary>
    ''' Type 1 selects CSV output; type 2 (below) selects Excel.
    ''' </summary>
    Private Sub MnuResSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuResSaveCSV.Click
        SaveGridResults(1)
    End Sub

    Private Sub MnuResSaveExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuResSaveExcel.Click
        SaveGridResults(2)
    End Sub

    ''' <summary>
    ''' Asks for a target file, fixes its extension, then hands the active grid to SaveResults. It
    ''' returns quietly when a load, execution or undo/redo is in progress, when no grid is active,
    ''' or when the dialog is cancelled.
    ''' </summary>
    Private Sub SaveGridResults(ByVal pType As Byte)
        Dim vDialog As SaveFileDialog
        Dim vOK As System.Windows.Forms.DialogResult
        Dim vGrd As DataGridView
        Dim vOutFileName As String

        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub

        Try
            vOutFileName = ""

            vGrd = GetActiveControl("GRID", -1)
            If vGrd Is Nothing Then Exit Sub
            ' Clears any temp file left from an earlier save so SaveResults starts from an empty
            ' file.
            If File.Exists(gResSaveTempCSVFile) = True Then File.Delete(gResSaveTempCSVFile)

            vDialog = New SaveFileDialog()
            With vDialog
                If pType = 1 Then
                    .DefaultExt = "csv"
                    ' The default name is the grid's parent caption with spaces removed, e.g.
                    ' "Result 1" becomes "Result1.csv".
                    .FileName = vGrd.Parent.Text.Replace(" ", "") & ".csv"
                    .Filter = "CSV File (*.csv)|*.csv"
                ElseIf pType = 2 Then
                    .DefaultExt = "xlsx"
                    .FileName = vGrd.Parent.Text.Replace(" ", "") & ".xlsx"
                    .Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel 5.0/95, 97-2003 Workbook (*.xls)|*.xls"
                End If
                .OverwritePrompt = True
                .Title = "Save Results As"
            End With

            vOK = vDialog.ShowDialog()
            If vOK = Windows.Forms.DialogResult.OK Then
                Try
                    vOutFileName = vDialog.FileName
                    vDialog.Dispose()
                    vDialog = Nothing
                Catch ex As Exception
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If

            ' Mid is 1-based, so Mid(s, Length-3, 4) is the last four characters. For Excel,
            ' "out.xlsx" keeps its name because its last five are ".xlsx", "out.xls" matches
            ' ".xls", and "report" fails both tests and becomes "report.xls".
            If vOutFileName.Length >= 4 Then
                If pType = 1 Then
                    If Mid(vOutFileName, vOutFileName.Length - 3, 4).ToLower <> ".csv" Then
                        vOutFileName = vOutFileName & ".csv"
                    End If
                ElseIf pType = 2 Then
                    If Mid(vOutFileName, vOutFileName.Length - 3, 4).ToLower <> ".xls" And Mid(vOutFileName, vOutFileName.Length - 4, 5).ToLower <> ".xlsx" Then
                        vOutFileName = vOutFileName & ".xls"
                    End If
                End If
            Else
                ' Names shorter than four characters cannot hold an extension, so one is appended
                ' directly: "ab" becomes "ab.csv" or "ab.xls".
                If pType = 1 Then
                    vOutFileName = vOutFileName & ".csv"
                Else
                    vOutFileName = vOutFileName & ".xls"
                End If
            End If

            If vOutFileName.Trim <> "" Then SaveResults(vGrd, pType, vOutFileName)
        Catch ex As Exception
            MessageBox.Show("Error occured while saving the results.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every header and cell of the grid to the temp CSV, then either moves it to the target
    ''' (type 1) or converts it (type 2). While it works it shows a wait cursor, a status message
    ''' and a tab icon and disables both save items; Finally restores all of these, re-enabling CSV
    ''' always and Excel only if it was enabled before.
    ''' </summary>
    Private Sub SaveResults(ByRef pGrd As DataGridView, ByVal pType As Byte, ByVal pOutFileName As String)
        Dim vSW As StreamWriter = Nothing
        Dim vDataStr As String
        Dim vFS As FileStream
        Dim vCurTab As Integer
        Dim vSBText As String
        Dim vExcelEnabled As Boolean

        If pOutFileName.Trim = "" Then Exit Sub

        vCurTab = TabDisplayNew.SelectedIndex
        vSBText = StsBarPnl1.Text
        TabDisplayNew.TabPages(vCurTab).ImageIndex = 0
        vExcelEnabled = MnuResSaveExcel.Enabled
        StsBarPnl1.Icon = StsBarIcon.Icon
        StsBarPnl1.Text = "Saving " & pOutFileName & "... Please wait."
        StsBarPnl1.Icon = StsBarIcon.Icon

        vDataStr = ""

        Try
            Me.Cursor = Cursors.WaitCursor
            MnuResSaveCSV.Enabled = False
            MnuResSaveExcel.Enabled = False

            Dim vStr As String = ""
            Dim vRow As Integer = 0
            Dim vCol As Integer = 0
            ' FileMode.Create truncates an existing temp file, so old content never trails the new
            ' rows.
            vFS = New FileStream(gResSaveTempCSVFile, FileMode.Create, FileAccess.Write)
            vSW = New StreamWriter(vFS)

            With pGrd
                'Write Headers
                For vCol = 0 To .ColumnCount - 1
                    ' Each field is quoted, inner quotes are doubled and a comma follows every
                    ' field, the last one included: a header He said "hi" is written as "He said
                    ' ""hi""",.
                    vSW.Write("""" & .Columns(vCol).HeaderText.ToString.Replace("""", """""") & """,")
                Next
                vSW.WriteLine()

                For vRow = 0 To .RowCount - 1
                    For vCol = 0 To .ColumnCount - 1
                        ' A cell with no value is written as an empty quoted field, so every row
                        ' keeps the same number of fields as the header.
                        If .Rows(vRow).Cells(vCol).Value Is Nothing Then
                            vDataStr = """"","
                        Else
                            vDataStr = """" & .Rows(vRow).Cells(vCol).Value.ToString.Replace("""", """""") & ""","
                        End If
                        vSW.Write(vDataStr)
                    Next
                    vSW.WriteLine()
                Next

            End With
            ' The writer must be closed before File.Move or Excel opens the temp file; otherwise
            ' the open handle would block both.
            vSW.Close()

            If pType = 1 Then

                ' File.Move fails if the destination exists; the dialog has already asked before
                ' overwriting, so the old file is removed first.
                If File.Exists(pOutFileName) = True Then File.Delete(pOutFileName)
                File.Move(gResSaveTempCSVFile, pOutFileName)
            ElseIf pType = 2 Then
                ' Lets the status text and cursor repaint before the long Excel conversion blocks
                ' the UI thread.
                Application.DoEvents()
                SaveCSV2XL(pOutFileName)
            End If
            'Routine to convert the results to Excel

            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Error occured while saving the results.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            ' Finally runs even after the Exit Sub above; the second Close is harmless, and the
            ' temp file is deleted here, which after a CSV move finds nothing to delete.
            Try : vSW.Close() : Catch ex As Exception : End Try
            Try
                If File.Exists(gResSaveTempCSVFile) = True Then File.Delete(gResSaveTempCSVFile)
            Catch ex As Exception

            End Try
            MnuResSaveCSV.Enabled = True
            MnuResSaveExcel.Enabled = vExcelEnabled
            Me.Cursor = Cursors.Default
            TabDisplayNew.TabPages(vCurTab).ImageIndex = -1
            StsBarPnl1.Icon = Nothing
            StsBarPnl1.Text = vSBText
        End Try
    End Sub

    ''' <summary>
    ''' Starts a hidden Excel instance, opens the temp CSV as a workbook, renames its first sheet to
    ''' gAppProdName &amp; "_Result", and saves it in the format the extension asks for. Finally
    ''' quits Excel whether or not the save succeeded.
    ''' </summary>
    Private Sub SaveCSV2XL(ByVal pOutFileName As String)
        Dim xlApp As Excel.Application = New Excel.Application()
        Dim xlBk As Excel.Workbook = Nothing

        xlApp.Visible = False
        Try
            ' Turning alerts off keeps Excel from showing its own overwrite or format prompts,
            ' which would block the hidden instance.
            xlApp.DisplayAlerts = False
            xlBk = xlApp.Workbooks.Open(gResSaveTempCSVFile)
            xlBk.Sheets(1).Name = gAppProdName & "_Result"

            ' ".xlsx" does not end with ".xls", so only true .xls names get the older xlExcel8
            ' format; all others are saved as xlOpenXMLWorkbook.
            If pOutFileName.ToLower.EndsWith(".xls") Then
                xlBk.SaveAs(pOutFileName, Excel.XlFileFormat.xlExcel8)
            Else
                xlBk.SaveAs(pOutFileName, Excel.XlFileFormat.xlOpenXMLWorkbook)
            End If
            xlBk.Close(True)
        Catch ex As Exception
            MessageBox.Show("Error occured while saving the results.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Try
                ' Each cleanup step has its own Try so a failure, such as closing a workbook
                ' already closed above or never opened, cannot stop Quit from running.
                xlBk.Close(False)
            Catch ex As Exception

            End Try
            Try
                xlApp.Quit()
            Catch ex As Exception

            End Try
            Try
                xlApp = Nothing
            Catch ex As Exception

            End Try
        End Try
    End Sub

#End Region


#Region "Execute Proc"

    Private Sub ButExecProc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ExecuteProc()
    End Sub

    Private Sub ConMnuExecuteProc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuExecuteProc.Click
        ExecuteProc()
    End Sub

    ''' <summary>
    ''' Both global inputs are cleared before the modal FrmExecuteProc opens, so if the dialog
    ''' leaves gExecuteStr empty, ExecuteProcedure returns at its first check. The license check
    ''' runs after the busy-state guards, and any exception is swallowed.
    ''' </summary>
    Private Sub ExecuteProc()

        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        If LicenseCheck(False) = False Then Exit Sub

        Try
            gExecuteStr = ""
            gExecProcFunction = ""
            FrmExecuteProc.ShowDialog()

            ExecuteProcedure()
            gExecProcFunction = ""

        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Reads the item's Checked state after the click and copies it into the form field and the
    ''' persisted setting; Save writes user settings and Reload rereads them.
    ''' </summary>
    Private Sub MnuShowCodeOnClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuShowCodeOnClick.Click
        If MnuShowCodeOnClick.Checked = True Then
            mDDLOnClick = True
            My.Settings.DLLOnClick = True
        Else
            mDDLOnClick = False
            My.Settings.DLLOnClick = False
        End If
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    ''' <summary>
    ''' Same pattern as the show-code toggle, for reusing the results window.
    ''' </summary>
    Private Sub MnuReuseResultsWin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuReuseResultsWin.Click
        If MnuReuseResultsWin.Checked = True Then
            mReuseResults = True
            My.Settings.ReuseResults = True
        Else
            mReuseResults = False
            My.Settings.ReuseResults = False
        End If
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    ''' <summary>
    ''' Runs gExecuteStr through ButRunSQL, first opening a SQL window if the current tab's name
    ''' does not start with "TabSQL". The object name comes from the parent of the selected tree
    ''' node; for Oracle, a parent at level 4 under a node starting with "Packages" is treated as
    ''' "Packages".
    ''' </summary>
    Private Sub ExecuteProcedure()
        Dim ObjName As String
        Dim vShowQueryPlan As Boolean = False

        Try
            If gExecuteStr = "" Then Exit Sub
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 6) <> "TabSQL" Then
                AddSQLWindow("", "", False, False)
            End If
            ObjName = TVObjects.SelectedNode.Parent.Text
            If TVObjects.SelectedNode.Parent.Level = 4 And mServType = "Oracle" Then
                If Mid(TVObjects.SelectedNode.Parent.Parent.Text, 1, 8) = "Packages" Then ObjName = "Packages"
            End If

            ' The query-plan flag is saved and cleared so the procedure runs without a plan;
            ' Finally puts it back.
            vShowQueryPlan = gShowQueryPlan
            gShowQueryPlan = False
            ' InStr is 1-based, so for "Proc1(a)" it returns 6 and Mid(…, 1, 5) gives "Proc1"; the
            ' result is then trimmed and upper-cased to "PROC1".
            If ObjName.Contains("(") Then ObjName = Mid(ObjName, 1, InStr(ObjName, "(") - 1)
            ObjName = ObjName.Trim.ToUpper
            ' Oracle servers proceed only over the System.Data.OracleClient or Oracle.DataAccess
            ' connection types; any other server type always proceeds.
            If ((mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Or mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection") And mServType = "Oracle") Or (mServType <> "Oracle") Then
                ButRunSQL(True, gExecuteStr, ObjName, "", False, "", "", "", gExecProcFunction, True)
            Else
                MessageBox.Show("This server connection is established via ODBC driver." & vbNewLine & vbNewLine & _
                      "        Unable to proceed with execution.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Error executing " & gExecuteStr & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Restores the flag only when it was True on entry; a False flag stays False.
            If vShowQueryPlan = True Then gShowQueryPlan = True
        End Try
    End Sub
#End Region

#Region "Automatic Updates"

    Private Sub MnuAutomaticUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAutomaticUpdate.Click
        ' under Mono a CheckOnClick item that has a submenu is not toggled by its click
        If Type.GetType("Mono.Runtime") IsNot Nothing Then MnuAutomaticUpdate.Checked = Not MnuAutomaticUpdate.Checked
        ' On enables the location item; Off also clears gAutoUpdErr, so the next AutoUpdErr tick
        ' hides the disconnected panel.
        If MnuAutomaticUpdate.Checked = True Then
            My.Settings.AutoUpdate = True
            MnuAutomaticUpdate.Text = "Automatic Updates - On"
            MnuAutomaticUpdateLocation.Enabled = True
            gAutomaticUpdates = True
        Else
            My.Settings.AutoUpdate = False
            MnuAutomaticUpdate.Text = "Automatic Updates - Off"
            MnuAutomaticUpdateLocation.Enabled = False
            gAutomaticUpdates = False
            gAutoUpdErr = False
        End If
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    Private Sub MnuAutomaticUpdateLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAutomaticUpdateLocation.Click
        ' The mode string is set before ShowDialog so it is already in place while the dialog
        ' runs.
        gOptionsOpenMode = "AUTOUPDATE"
        FrmAutoUpdate.ShowDialog()
    End Sub

#End Region

#Region "Tables Scan"

    Private Sub MnuTablesScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTablesScan.Click
        ' The scan dialog opens only after the license check passes.
        If LicenseCheck(False) = False Then Exit Sub
        FrmScanTable.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows or hides status panel 7 to follow gAutoUpdErr, and acts only when the panel's state
    ''' differs from the flag, so repeated ticks with no change do nothing.
    ''' </summary>
    Private Sub AutoUpdateErr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoUpdErr.Tick
        Try
            If gAutoUpdErr = True Then
                If StsBarPnl7.Width = 0 Then
                    StsBarPnl7.Width = 132
                    StsBarPnl7.Text = "Auto Updates - Disconnected"
                    StsBarPnl7.ToolTipText = "Disconnected from Automatic Updates source location - """ & gAutomaticUpdateServerExePath & """"
                    ' Panel 1 takes the width that is left: with a 1000-pixel form, panels 2–5 and
                    ' 8 at 100 each and panel 7 at 132, it gets 1000 − 500 − 132 − 50 = 318.
                    StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
                    Exit Sub
                End If
            Else
                If Not StsBarPnl7.Width = 0 Then
                    StsBarPnl7.Width = 0
                    StsBarPnl7.Text = ""
                    ' Panel 7 is zero here, so the same formula gives panel 1 back the 132 pixels.
                    StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

End Class
End Namespace
