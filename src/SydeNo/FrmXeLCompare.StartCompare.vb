' Runs an Excel workbook comparison from the form. It first validates either a single pair of
' workbooks with a chosen data map and sheet, or a compare-list workbook, and turns that input
' into the XLCompareList table of pairs. For each pair it opens the two workbooks in separate
' hidden Excel instances, finds the matching data-map and sheet nodes in the TVDataMap tree, and
' calls CompareXLSheet for each selected sheet. Progress and errors go to the status bar and, when
' mLogDiff and mLogDiffMissingSec are set, to two timestamped log files. The local mCancelled flag
' acts as a go-ahead: True lets the next step run, and a failed open or a same-file pair sets it
' False so the remaining steps for that pair are skipped.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.COMException

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    Private Sub StartCompare()
        Dim i As Integer
        Dim j As Integer
        Dim mCancelled As Boolean = False

        i = 0
        j = 0

        ' Every check here exits before any UI state changes or Excel starts, so an early return
        ' needs no cleanup. Focus moves to the control that failed the check.
        If TVDataMap.Nodes.Count = 0 Then
            MessageBox.Show("No Data Maps loaded to use for comparison.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            CmbDataMap.Focus()
            Exit Sub
        End If

        ' Single-pair mode needs both paths non-blank and present on disk, plus a data map and a
        ' sheet. List mode needs only the list file, because each row supplies its own map and
        ' sheet. File.Exists checks the untrimmed text, while the trimmed text is what gets stored
        ' below.
        If ChkCompareList.Checked = False Then
            If TxtXLFile1.Text.Trim = "" Then
                MessageBox.Show("Select the Excel file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtXLFile1.Focus()
                Exit Sub
            End If
            If TxtXLFile2.Text.Trim = "" Then
                MessageBox.Show("Select the Excel file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtXLFile2.Focus()
                Exit Sub
            End If
            If File.Exists(TxtXLFile1.Text) = False Then
                MessageBox.Show("""" & TxtXLFile1.Text & """ does not exist. Please select a valid Excel file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtXLFile1.Focus()
                Exit Sub
            End If
            If File.Exists(TxtXLFile2.Text) = False Then
                MessageBox.Show("""" & TxtXLFile2.Text & """ does not exist. Please select a valid Excel file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtXLFile2.Focus()
                Exit Sub
            End If
            If CmbDataMap.Text.Trim = "" Then
                MessageBox.Show("Select the Data Map to use for comparison.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                CmbDataMap.Focus()
                Exit Sub
            End If
            If CmbSheet.Text.Trim = "" Then
                MessageBox.Show("Select the Sheet for comparison.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                CmbSheet.Focus()
                Exit Sub
            End If
        Else
            If TxtCompareList.Text.Trim = "" Then
                MessageBox.Show("Select the Excel Compare List file.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtCompareList.Focus()
                Exit Sub
            End If
            If File.Exists(TxtCompareList.Text) = False Then
                MessageBox.Show("""" & TxtCompareList.Text & """ does not exist. Please select a valid Excel Compare List file.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                TxtCompareList.Focus()
                Exit Sub
            End If
        End If

        mCancelled = False
        ' XLCompareList is a 4-row table with one column per pair: row 0 is workbook 1, row 1
        ' workbook 2, row 2 the data map name, and row 3 the sheet name. Column 0 is never filled
        ' and pairs start at column 1. That is why the compare loop runs from 1, and why an upper
        ' bound of 0 means there are no pairs.
        ReDim XLCompareList(3, 0)

        If ChkCompareList.Checked = False Then
            ' ReDim Preserve can only grow the last dimension of a multi-dimensional array, so
            ' each pair is added as a new column. A single pair leaves the upper bound at 1.
            ReDim Preserve XLCompareList(3, XLCompareList.GetUpperBound(1) + 1)
            XLCompareList(0, XLCompareList.GetUpperBound(1)) = TxtXLFile1.Text.Trim
            XLCompareList(1, XLCompareList.GetUpperBound(1)) = TxtXLFile2.Text.Trim
            XLCompareList(2, XLCompareList.GetUpperBound(1)) = CmbDataMap.Text
            XLCompareList(3, XLCompareList.GetUpperBound(1)) = CmbSheet.Text
            ' Single mode has nothing more to read, so the go-ahead is set directly. i stays 0,
            ' which later keeps the "Read N lines" entry out of the logs.
            mCancelled = True
        Else
            mCancelled = True
            ' The form is locked while the list workbook is read. DoEvents repaints it before
            ' Excel starts and blocks the UI thread.
            Me.Cursor = Cursors.WaitCursor
            iErrStatus = False
            StsBarPnl1.Text = "Initializing, please wait..."
            GrpBox.Enabled = False
            LblWarning.Visible = True
            LblWarning.Left = 164
            LblWarning.Top = 52
            LblWarning.BringToFront()
            TVDataMap.BackColor = Color.FromKnownColor(KnownColor.Control)
            GrpDataMap.Enabled = False
            ButCompare.Enabled = False
            Application.DoEvents()

            ' This hidden instance is used only to read the list and is released before the
            ' comparison instances are created. DisplayAlerts False stops Excel from raising its
            ' own prompts while the workbook is opened and closed.
            XLApp0 = New Excel.ApplicationClass
            XLApp0.Visible = False
            XLApp0.DisplayAlerts = False

            Try
                XLWrkBook0 = XLApp0.Workbooks.Open(TxtCompareList.Text.Trim)
            Catch ex0 As Exception
                MessageBox.Show("Error occurred while opening '" & TxtCompareList.Text.Trim & "'" & vbCrLf & vbCrLf & ex0.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                mCancelled = False
            End Try
            Try
                ' The list must sit on a sheet named exactly "XeLCompare List". If that sheet is
                ' missing, the go-ahead is cleared and no rows are read.
                XLWrkSheet0 = XLWrkBook0.Sheets("XeLCompare List")
            Catch ex0 As Exception
                MessageBox.Show("Error occurred while opening sheet 'XeLCompare List'." & vbCrLf & vbCrLf & ex0.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Try
                Catch e As Exception
                End Try
                iErrStatus = True
                StsBarPnl1.Text = "Error occurred while opening sheet 'XeLCompare List'. Please wait..."
                mCancelled = False
            End Try

            If mCancelled = True Then
                Dim tmpDM As String = ""
                Dim tmpSheet As String = ""
                Dim tmpXLFile1 As String = ""
                Dim tmpXLFile2 As String = ""
                ' Rows are read from row 3 downward: column B holds the data map, C workbook 1, D
                ' workbook 2, and E the sheet. The first row with any of these four cells empty
                ' after trimming ends the list, so a gap row hides every row after it. Example:
                ' rows 3 and 4 are complete and row 5 has no path in D, which gives two pairs.
                i = 3
                ' Reading also stops after row 65536 even when no blank row is found.
                Do
                    XLRange0 = XLWrkSheet0.Cells(i, 2)
                    ' An empty cell returns Nothing, which is replaced with an empty string so
                    ' Trim cannot fail. With Option Strict Off, a numeric cell is converted to
                    ' text by this assignment.
                    tmpDM = XLRange0.Value
                    If tmpDM Is Nothing Then tmpDM = ""
                    tmpDM = tmpDM.Trim

                    If tmpDM = "" Then
                        Exit Do
                    End If

                    XLRange0 = XLWrkSheet0.Cells(i, 3)
                    tmpXLFile1 = XLRange0.Value
                    If tmpXLFile1 Is Nothing Then tmpXLFile1 = ""
                    tmpXLFile1 = tmpXLFile1.Trim

                    If tmpXLFile1 = "" Then
                        Exit Do
                    End If

                    XLRange0 = XLWrkSheet0.Cells(i, 4)
                    tmpXLFile2 = XLRange0.Value
                    If tmpXLFile2 Is Nothing Then tmpXLFile2 = ""
                    tmpXLFile2 = tmpXLFile2.Trim

                    If tmpXLFile2 = "" Then
                        Exit Do
                    End If

                    XLRange0 = XLWrkSheet0.Cells(i, 5)
                    tmpSheet = XLRange0.Value
                    If tmpSheet Is Nothing Then tmpSheet = ""
                    tmpSheet = tmpSheet.Trim

                    If tmpSheet = "" Then
                        Exit Do
                    End If

                    ' Each complete row adds one column, in the order the single pair uses:
                    ' workbook 1 (C), workbook 2 (D), data map (B), then sheet (E).
                    ReDim Preserve XLCompareList(3, XLCompareList.GetUpperBound(1) + 1)
                    XLCompareList(0, XLCompareList.GetUpperBound(1)) = tmpXLFile1
                    XLCompareList(1, XLCompareList.GetUpperBound(1)) = tmpXLFile2
                    XLCompareList(2, XLCompareList.GetUpperBound(1)) = tmpDM
                    XLCompareList(3, XLCompareList.GetUpperBound(1)) = tmpSheet
                    i += 1
                Loop Until i > 65536
                ' i now holds the number of pairs read. Example: three complete rows give an upper
                ' bound of 3, so i = 3. That value is logged later as the line count, and 0
                ' triggers the "No entries" message below.
                i = XLCompareList.GetUpperBound(1)
            End If

            Try
                ' The list objects are released from child to parent: range, sheet, workbook, then
                ' application.
                XLRange0 = Nothing
            Catch ex As Exception
            End Try
            NAR(XLWrkSheet0)
            XLWrkSheet0 = Nothing

            If i = 0 Then
                MessageBox.Show("No entries found to compare in " & vbCrLf & vbCrLf & "'" & TxtCompareList.Text.Trim & "'", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                mCancelled = False
            End If

            Try
                ' Close(False) discards any change, so the list file on disk is left as it was.
                XLWrkBook0.Close(False)
                Application.DoEvents()
            Catch ex As Exception
                MessageBox.Show("Error occurred while closing Excel Workbook(0)." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                mCancelled = False
            End Try

            Try
                NAR(XLWrkBook0)
                XLWrkBook0 = Nothing
            Catch ex As Exception
                MessageBox.Show("Error occurred while disposing Excel Workbook object(0)." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                mCancelled = False
            End Try

            Try
                NAR(XLApp0)
                XLApp0 = Nothing
            Catch ex As Exception
                MessageBox.Show("Error occurred while closing Excel Application(0)." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                mCancelled = False
            End Try
        End If

        ' Reached in single mode, or in list mode only when the list opened, gave at least one row
        ' and raised no error during Excel cleanup.
        If mCancelled = True Then
            Try
                Me.Cursor = Cursors.WaitCursor
                iErrStatus = False
                StsBarPnl1.Text = "Initializing, please wait..."
                ' Clearing mCancel keeps a stop request from an earlier run from ending this one.
                ' mComparing stays True until the tail of this method clears it.
                mCancel = False
                mCancelExited = False
                mComparing = True
                GrpBox.Enabled = False
                LblWarning.Visible = True
                LblWarning.Left = 164
                LblWarning.Top = 52
                LblWarning.BringToFront()
                TVDataMap.BackColor = Color.LightGray
                TVDataMap.BackColor = Color.FromKnownColor(KnownColor.Control)
                GrpDataMap.Enabled = False
                ButCompare.Enabled = False
                Me.Cursor = Cursors.AppStarting
                Application.DoEvents()
                Me.Cursor = Cursors.AppStarting

                ' Each workbook of a pair gets its own hidden instance. This lets two workbooks
                ' with the same file name in different folders be open at once, which a single
                ' Excel instance refuses.
                XLApp1 = New Excel.ApplicationClass
                XLApp1.Visible = False
                XLApp1.DisplayAlerts = False

                XLApp2 = New Excel.ApplicationClass
                XLApp2.Visible = False
                XLApp2.DisplayAlerts = False

                ' Both log names include the result of GetCurrentDateT, and FileMode.Append adds
                ' to an existing file with that name instead of replacing it. A failure here is
                ' swallowed and the run goes on. Every later log write sits in its own Try, so a
                ' logging problem never stops the comparison.
                gXeLLogFilePath = gEXELogPath & "\" & "XeLCompare_" & GetCurrentDateT() & ".log"
                gXeLLogFileMissingSecPath = gEXELogPath & "\" & "XeLCompare_MissingSections_" & GetCurrentDateT() & ".log"
                Try
                    mLogStream = New System.IO.FileStream(gXeLLogFilePath, FileMode.Append, FileAccess.Write)
                    mLogWriter = New System.IO.StreamWriter(mLogStream)

                    mLogStreamMissingSec = New System.IO.FileStream(gXeLLogFileMissingSecPath, FileMode.Append, FileAccess.Write)
                    mLogWriterMissingSec = New StreamWriter(mLogStreamMissingSec)
                Catch ex As Exception
                End Try

                ' One pass runs per pair, starting at column 1. The go-ahead is set again on each
                ' pass, so a failed pair does not block the pairs after it.
                For j = 1 To XLCompareList.GetUpperBound(1)
                    mCancelled = True
                    Try
                        ' Both logs get the same header. The long separator marks the first pair
                        ' of a run and the short one separates later pairs. The "Read N lines"
                        ' entry appears only for the first pair: this block runs before the main
                        ' log's block, which zeroes i at the end of its write.
                        With mLogWriterMissingSec
                            If mLogDiffMissingSec = True Then
                                If j = 1 Then
                                    .WriteLine("")
                                    .WriteLine("<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<------------------------------------------>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>")
                                End If
                            End If
                            If i > 0 Then
                                If mLogDiffMissingSec = True Then 'Native logging enabled
                                    .WriteLine("")
                                    .WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                               "Read " & i.ToString & " lines from '" & _
                                               TxtCompareList.Text.Trim & "'")
                                    .WriteLine("")
                                End If
                            End If
                            If mLogDiffMissingSec = True Then 'Native logging enabled
                                .WriteLine("")
                                If j > 1 Then
                                    .WriteLine("<<<------------------------------------------------------------------------------------------------------------------------------>>>")
                                End If
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Starting XeL Compare")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": " & "Workbook 1 - '" & XLCompareList(0, j) & "'")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": " & "Workbook 2 - '" & XLCompareList(1, j) & "'")
                            End If
                        End With
                    Catch ex As Exception
                    End Try

                    Try
                        With mLogWriter
                            If mLogDiff = True Then
                                If j = 1 Then
                                    .WriteLine("")
                                    .WriteLine("<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<------------------------------------------>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>")
                                End If
                            End If
                            If i > 0 Then
                                If mLogDiff = True Then 'Native logging enabled
                                    .WriteLine("")
                                    .WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                               "Read " & i.ToString & " lines from '" & _
                                               TxtCompareList.Text.Trim & "'")
                                    .WriteLine("")
                                End If
                                i = 0
                            End If
                            If mLogDiff = True Then 'Native logging enabled
                                .WriteLine("")
                                If j > 1 Then
                                    .WriteLine("<<<------------------------------------------------------------------------------------------------------------------------------>>>")
                                End If
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Starting XeL Compare")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": " & "Workbook 1 - '" & XLCompareList(0, j) & "'")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": " & "Workbook 2 - '" & XLCompareList(1, j) & "'")
                            End If
                        End With
                    Catch ex As Exception
                    End Try

                    ' Zeroes i even when the main log's Try failed before its own reset, so the
                    ' line count is never written for a second pair.
                    If i > 0 Then
                        i = 0
                    End If

                    ' A pair that names the same path twice, compared without regard to case, is
                    ' logged and skipped. The status bar reports it and the loop moves on to the
                    ' next pair.
                    If mCancelled = True AndAlso (XLCompareList(0, j).ToUpper = XLCompareList(1, j).ToUpper) Then
                        If mLogDiffMissingSec = True Then 'Native logging enabled
                            Try
                                mLogWriterMissingSec.WriteLine("")
                                mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                               "Workbook 1 & Workbook 2 files cannot be the same")
                            Catch ex As Exception
                            End Try
                        End If
                        If mLogDiff = True Then 'Native logging enabled
                            Try
                                mLogWriter.WriteLine("")
                                mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                     "Workbook 1 & Workbook 2 files cannot be the same")
                            Catch ex As Exception
                            End Try
                        End If
                        iErrStatus = True
                        StsBarPnl1.Text = "Workbook 1 & Workbook 2 files cannot be the same. Comparing continues, please wait..."
                        mCancelled = False
                    End If

                    If mCancelled = True Then
                        Try
                            ' Workbook 1 always opens in XLApp1 and workbook 2 in XLApp2. If
                            ' workbook 1 fails to open, workbook 2 is not attempted. Either
                            ' failure clears the go-ahead, so the pair only reaches the closing
                            ' log entries and the release calls.
                            XLWrkBook1 = XLApp1.Workbooks.Open(XLCompareList(0, j))
                        Catch ex As Exception
                            If mLogDiffMissingSec = True Then 'Native logging enabled
                                Try
                                    mLogWriterMissingSec.WriteLine("")
                                    mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                                   "ERROR occured while opening Workbook '" & XLCompareList(0, j) & "'")
                                Catch e As Exception
                                End Try
                            End If
                            If mLogDiff = True Then 'Native logging enabled
                                Try
                                    mLogWriter.WriteLine("")
                                    mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                         "ERROR occured while opening Workbook '" & XLCompareList(0, j) & "'")
                                Catch e As Exception
                                End Try
                            End If
                            iErrStatus = True
                            StsBarPnl1.Text = "Error occured while opening Workbook '" & XLCompareList(0, j) & "'. Comparing continues, please wait..."
                            mCancelled = False
                        End Try
                        If mCancelled = True Then
                            Try
                                XLWrkBook2 = XLApp2.Workbooks.Open(XLCompareList(1, j))
                            Catch ex As Exception
                                If mLogDiffMissingSec = True Then 'Native logging enabled
                                    Try
                                        mLogWriterMissingSec.WriteLine("")
                                        mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                                       "ERROR occured while opening Workbook '" & XLCompareList(1, j) & "'")
                                    Catch e As Exception
                                    End Try
                                End If
                                If mLogDiff = True Then 'Native logging enabled
                                    Try
                                        mLogWriter.WriteLine("")
                                        mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                             "ERROR occured while opening Workbook '" & XLCompareList(1, j) & "'")
                                    Catch e As Exception
                                    End Try
                                End If
                                iErrStatus = True
                                StsBarPnl1.Text = "Error occured while opening Workbook '" & XLCompareList(1, j) & "'. Comparing continues, please wait..."
                                mCancelled = False
                            End Try
                        End If
                    End If

                    If mCancelled = True Then
                        iErrStatus = False
                        StsBarPnl1.Text = "Starting file comparison..."

                        mMapNode = Nothing
                        ' Data maps are the children of the tree's first root node. Names match
                        ' without regard to case or surrounding spaces.
                        For Each mMapNode In TVDataMap.Nodes(0).Nodes
                            If mMapNode.Text.ToUpper.Trim = XLCompareList(2, j).ToUpper.Trim Then Exit For
                        Next
                        ' When a For Each ends without Exit For, the loop variable keeps the last
                        ' node, so this check resets mMapNode to Nothing when no name matched.
                        ' Example: maps "A" and "B" with "C" requested; the loop ends on "B", "B"
                        ' is not "C", so mMapNode becomes Nothing.
                        If mMapNode IsNot Nothing AndAlso mMapNode.Text.ToUpper.Trim <> XLCompareList(2, j).ToUpper.Trim Then mMapNode = Nothing

                        mSheetNode = Nothing
                        If mMapNode IsNot Nothing Then
                            ' mMapNode and mSheetNode are form fields, so CompareXLSheet runs with
                            ' the current map and sheet nodes held in them. With "<ALL SHEETS>",
                            ' every sheet node under the map is compared and True is passed. With
                            ' a named sheet, only the first matching node is compared and then the
                            ' loop exits. A name with no matching node compares nothing and logs
                            ' nothing.
                            For Each mSheetNode In mMapNode.Nodes
                                If (XLCompareList(3, j).ToUpper.Trim = "<ALL SHEETS>" Or _
                                    XLCompareList(3, j).ToUpper.Trim = mSheetNode.Text.ToUpper.Trim) AndAlso _
                                    mCancel = False Then
                                    CompareXLSheet(IIf(XLCompareList(3, j).ToUpper.Trim = "<ALL SHEETS>", True, False))
                                    If XLCompareList(3, j).ToUpper.Trim <> "<ALL SHEETS>" Then Exit For
                                End If
                                ' mCancel is tested after each sheet so the remaining sheets can
                                ' be skipped. It is tested again at the end of each pair to stop
                                ' the remaining pairs.
                                If mCancel = True Then Exit For
                            Next
                        Else
                            ' An unknown data map name is logged and flagged, but the workbooks
                            ' below are still closed.
                            If mLogDiffMissingSec = True Then 'Native logging enabled
                                Try
                                    mLogWriterMissingSec.WriteLine("")
                                    mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                                   "Error retrieving Data Map: '" & XLCompareList(2, j) & "' for comparison.")
                                Catch ex As Exception
                                End Try
                            End If
                            If mLogDiff = True Then 'Native logging enabled
                                Try
                                    mLogWriter.WriteLine("")
                                    mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                         "Error retrieving Data Map: '" & XLCompareList(2, j) & "' for comparison.")
                                Catch ex As Exception
                                End Try
                            End If
                            iErrStatus = True
                            StsBarPnl1.Text = "Error retrieving Data Map: '" & XLCompareList(2, j) & "' for comparison."
                        End If

                        Try
                            ' Close(True) saves any changes made to the workbooks during the
                            ' comparison. Both closes share one Try, so if the first Close throws,
                            ' the second one is not reached and a single message is logged.
                            XLWrkBook1.Close(True)
                            Application.DoEvents()
                            XLWrkBook2.Close(True)
                            Application.DoEvents()
                        Catch ex As Exception
                            If mLogDiffMissingSec = True Then 'Native logging enabled
                                Try
                                    mLogWriterMissingSec.WriteLine("")
                                    mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                                   "Error occurred while closing Excel Workbook.")
                                Catch e As Exception
                                End Try
                            End If
                            If mLogDiff = True Then 'Native logging enabled
                                Try
                                    mLogWriter.WriteLine("")
                                    mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                         "Error occurred while closing Excel Workbook.")
                                Catch e As Exception
                                End Try
                            End If
                            iErrStatus = True
                            StsBarPnl1.Text = "Error occured while closing Excel Workbook."
                        End Try
                        'Comparison Ends
                    End If

                    'Log the message - Finished XeL Compare
                    If mLogDiffMissingSec = True Then 'Native logging enabled
                        ' The end marker is written for every pair, skipped ones included, so each
                        ' "Starting XeL Compare" entry has a matching "Ending" entry.
                        Try
                            mLogWriterMissingSec.WriteLine("")
                            mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": Ending XeL Compare")
                        Catch ex As Exception
                        End Try
                    End If
                    If mLogDiff = True Then 'Native logging enabled
                        Try
                            mLogWriter.WriteLine("")
                            mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": Ending XeL Compare")
                        Catch ex As Exception
                        End Try
                    End If

                    Try
                        ' Runs for every pair, even when the workbooks never opened. Errors are
                        ' logged and shown on the status bar, not in a message box.
                        NAR(XLWrkBook1)
                        XLWrkBook1 = Nothing
                    Catch ex As Exception
                        If mLogDiffMissingSec = True Then 'Native logging enabled
                            Try
                                mLogWriterMissingSec.WriteLine("")
                                mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                               "Error occurred while disposing Excel Workbook object(1).")
                            Catch e As Exception
                            End Try
                        End If
                        iErrStatus = True
                        StsBarPnl1.Text = "Error occurred while disposing Excel Workbook object(1)"
                        If mLogDiff = True Then 'Native logging enabled
                            Try
                                mLogWriter.WriteLine("")
                                mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                     "Error occurred while disposing Excel Workbook object(1).")
                            Catch e As Exception
                            End Try
                        End If
                    End Try

                    Try
                        NAR(XLWrkBook2)
                        XLWrkBook2 = Nothing
                    Catch ex As Exception
                        If mLogDiffMissingSec = True Then 'Native logging enabled
                            Try
                                mLogWriterMissingSec.WriteLine("")
                                mLogWriterMissingSec.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                               "Error occurred while disposing Excel Workbook object(2).")
                            Catch e As Exception
                            End Try
                        End If
                        If mLogDiff = True Then 'Native logging enabled
                            Try
                                mLogWriter.WriteLine("")
                                mLogWriter.WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                                     "Error occurred while disposing Excel Workbook object(2).")
                            Catch e As Exception
                            End Try
                        End If
                        iErrStatus = True
                        StsBarPnl1.Text = "Error occurred while disposing Excel Workbook object(2)"
                    End Try

                    ' DoEvents lets the form repaint and handle pending input between pairs, just
                    ' before mCancel is checked.
                    Me.Cursor = Cursors.AppStarting
                    Application.DoEvents()
                    Me.Cursor = Cursors.AppStarting

                    If mCancel = True Then Exit For
                Next

                ' Column 0 is never filled, so an upper bound of 0 means no pairs. In that case a
                ' "No files to compare" block is written to each enabled log and shown to the
                ' user.
                If XLCompareList.GetUpperBound(1) = 0 Then
                    Try
                        If mLogDiffMissingSec = True Then 'Native logging enabled
                            With mLogWriterMissingSec
                                If i = -1 Then
                                    .WriteLine("")
                                    .WriteLine("<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<------------------------------------------>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>")
                                    .WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                               "Read 0 lines from '" & _
                                               TxtCompareList.Text.Trim & "'")
                                    .WriteLine("")
                                End If
                                .WriteLine("")
                                .WriteLine("<<<------------------------------------------------------------------------------------------------------------------------------>>>")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Starting XeL Compare")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & " No files to compare.")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Ending XeL Compare")
                            End With
                        End If
                        If mLogDiff = True Then 'Native logging enabled
                            With mLogWriter
                                If i = -1 Then
                                    .WriteLine("")
                                    .WriteLine("<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<------------------------------------------>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>")
                                    .WriteLine(Date.Now.ToString() & Space(4) & ": " & _
                                               "Read 0 lines from '" & _
                                               TxtCompareList.Text.Trim & "'")
                                    .WriteLine("")
                                End If
                                .WriteLine("")
                                .WriteLine("<<<------------------------------------------------------------------------------------------------------------------------------>>>")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Starting XeL Compare")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & " No files to compare.")
                                .WriteLine("")
                                .WriteLine(Date.Now.ToString() & Space(4) & ": Ending XeL Compare")
                            End With
                        End If
                        iErrStatus = True
                        StsBarPnl1.Text = "No files to compare."
                        MessageBox.Show("No files to compare...", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Catch ex As Exception
                    End Try
                End If

                ' The status returns to "Ready" even after errors in the loop, so problems with
                ' individual pairs remain only in the logs.
                iErrStatus = False
                StsBarPnl1.Text = "Ready"

                ' Each writer is closed before its stream, which flushes buffered text to the
                ' file. The two logs close in separate Try blocks, so a failure on one still lets
                ' the other close.
                Try
                    'Close the Logsteam and Logwriter
                    mLogWriter.Close()
                    mLogStream.Close()
                Catch ex As Exception
                End Try

                Try
                    'Close the Logsteam and Logwriter
                    mLogWriterMissingSec.Close()
                    mLogStreamMissingSec.Close()
                Catch ex As Exception
                End Try

                Me.Cursor = Cursors.AppStarting
                Application.DoEvents()
                Me.Cursor = Cursors.AppStarting

            Catch ex As Exception
                ' Catches any error not handled by the inner Try blocks, such as a failure while
                ' starting the Excel instances.
                MessageBox.Show("Error occurred while instantiating Excel Application." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Finally
                ' Runs on both success and error. It releases the remaining sheet and application
                ' objects, tells the user the run ended, and opens the main log through
                ' DisplayLogFile, passing mLogDiff.
                Try
                    XLRange1 = Nothing
                    XLRange2 = Nothing
                Catch ex As Exception
                End Try
                Try
                    NAR(XLWrkSheet1)
                    XLWrkSheet1 = Nothing
                Catch ex As Exception
                End Try
                Try
                    NAR(XLWrkSheet2)
                    XLWrkSheet2 = Nothing
                Catch ex As Exception
                End Try
                Try
                    NAR(XLApp2)
                    XLApp2 = Nothing
                Catch ex As Exception
                    MessageBox.Show("Error occurred while closing Excel Application(1)." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End Try
                Try
                    NAR(XLApp1)
                    XLApp1 = Nothing
                Catch ex As Exception
                    MessageBox.Show("Error occurred while closing Excel Application(2)." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End Try
                LblWarning.Visible = False
                MessageBox.Show("XeL Comparison ended.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                DisplayLogFile(gXeLLogFilePath, mLogDiff)
            End Try
        End If

        ' Every path that passes validation ends here, including a failed list read. Controls,
        ' flags and cursor are reset to their idle state, and TVDataMap ends white rather than the
        ' Control color it had while the run was busy.
        ButCompare.Enabled = True
        GrpBox.Enabled = True
        LblWarning.Visible = False
        mComparing = False
        mCancel = False
        TVDataMap.BackColor = Color.White
        GrpDataMap.Enabled = True
        mCancelExited = False
        Me.Cursor = Cursors.Default
        StsBarPnl1.Text = "Ready"
    End Sub

End Class
End Namespace
