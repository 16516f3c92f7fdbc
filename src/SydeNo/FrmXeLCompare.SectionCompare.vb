' Compares a named section of rows between two Excel worksheets through Office interop and marks
' the results on the sheets themselves. CompareXLSheetSections finds each section's header row,
' then calls LoadSectionInMemory once per sheet. Each of those calls rebuilds the shared list
' boxes and fills gRightListBox with one key string per data row, so the first sheet's list must
' be kept before the second load replaces it. Rows are then paired by key or by position, and
' differing cells and unmatched rows are coloured and logged. Section start and end rows go into
' form fields that the reverse pass uses, and errors set iErrStatus, which StsBar_DrawItem reads
' to draw the status text in red.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmXeLCompare
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads rows from iRightStartRow down to pRightMaxRowsToCheck and adds one upper-cased key per
    ''' row to gRightListBox, so item i is the key of row iRightStartRow + i. The empty Catch stops
    ''' the read without a message, keeping the keys added so far and leaving the end-row field
    ''' unset.
    ''' </summary>
    Private Sub LoadSectionInMemory(ByRef pXLWrkSheet2 As Excel.Worksheet, ByVal pRightSectionName As String, ByVal iRightStartRow As Integer,
                                    ByVal pRightStartColumn As Integer, ByVal pRightEndColumn As Integer, ByVal pRightKeyColumns As String, ByVal pRightMaxRowsToCheck As Integer,
                                    ByVal pRightSectionTerminateString As String, ByVal pLookUp As Boolean)
        Try
            Dim iLoop1 As Integer = 0
            Dim iLoop2 As Byte = 0
            Dim iReadDataRowStart As Integer
            Dim bFound As Boolean
            Dim iCntr1 As Integer
            Dim iMergeCellCount As Integer
            Dim bRowKeyEmpty As Boolean
            Dim bRightEmpty As Boolean
            Dim bLeftEmpty As Boolean
            Dim iSrNo As Integer
            Dim sErr As String
            Dim sXLData As String
            Dim sKeyConcat As String
            Dim sRightData As String
            Dim iRightStartColumn As Integer
            Dim sRightSectionName As String
            Dim sRightKeyColumns As String
            Dim sRightVariable As String
            Dim sRightCellValues As String
            Dim iRightMaxRowsToCheck As Integer
            Dim sRightSectionTerminateString As String
            Dim iSectionStartRow As Integer
            Dim iReadingRowsSkipped As Integer
            Dim pMasterUI As Label

            iLoop1 = 0
            sErr = ""
            sXLData = ""
            sKeyConcat = ""
            sRightData = ""
            iRightStartColumn = 0
            iSectionStartRow = 0
            iRightMaxRowsToCheck = 0
            iMergeCellCount = 0
            bFound = False
            iCntr1 = 0

            bLeftEmpty = False
            bRightEmpty = False

            ' Both list boxes are replaced on every call, and only gRightListBox receives keys, so
            ' a caller must hold its own reference to keep an earlier sheet's keys.
            gLeftListBox = New System.Windows.Forms.ListBox
            gRightListBox = New System.Windows.Forms.ListBox

            Dim iColumn() As String

            ' With no key columns given, column A alone is the key.
            If pRightKeyColumns <> "" Then
                iColumn = pRightKeyColumns.Split(",")
            Else
                iColumn = "A".Split(",")
            End If

            ' The first key column's position decides whether the start-column value can serve as
            ' the whole key.
            iRightStartColumn = GetPosFromAlpha(iColumn(0))

            For iLoop1 = iRightStartRow To pRightMaxRowsToCheck

                sRightData = ""

                ' XLRange2 is a form-level field reused for every cell read here.
                XLRange2 = pXLWrkSheet2.Cells(iLoop1, pRightStartColumn)

                ' For a cell inside a merged block, the count of cells in the block less one is
                ' positive; the top-left cell is then treated like an unmerged cell and reads its
                ' own value.
                iMergeCellCount = XLRange2.MergeArea.Cells.Count - 1

                If iMergeCellCount > 0 Then
                    If XLRange2.Address() = XLRange2.MergeArea.Cells(1).Address() Then
                        iMergeCellCount = -1
                    End If
                End If

                If iMergeCellCount > 0 Then
                    ' A lower cell of a merged block takes the top-left value plus its row offset,
                    ' which keeps keys distinct. For example, with A5:A7 merged and holding "Tax",
                    ' row 6 reads "Tax1" and row 7 reads "Tax2".
                    sXLData = pXLWrkSheet2.Range(XLRange2.MergeArea.Cells(1).Address()).Value
                    If sXLData IsNot Nothing Then
                        sXLData = sXLData & (XLRange2.Row - XLRange2.MergeArea.Cells(1).Row).ToString
                    End If
                    iMergeCellCount = -1
                Else
                    sXLData = XLRange2.Value()
                End If

                If sXLData Is Nothing Then
                    sXLData = ""
                End If

                ' Trimming and upper-casing make the terminate-string test and key matching ignore
                ' case and outer spaces.
                sXLData = sXLData.Trim().ToUpper()

                ' This is true only when the terminate string is blank and the cell is blank. Such
                ' a row ends the section before it is added, so no empty key is stored for it.
                If sXLData = "" And sXLData = pRightSectionTerminateString.Trim().ToUpper() Then
                    bRightEmpty = True
                    Exit For
                End If

                ' A single key column that is also the start column reuses the value just read;
                ' otherwise every listed key column is read with the same merged-cell handling.
                If iColumn.GetUpperBound(0) = 0 And iRightStartColumn = pRightStartColumn Then
                    sRightData = sXLData
                Else
                    For iLoop2 = 0 To iColumn.GetUpperBound(0)

                        XLRange2 = pXLWrkSheet2.Range(iColumn(iLoop2).ToString & iLoop1.ToString)

                        iMergeCellCount = XLRange2.MergeArea.Cells.Count - 1

                        If iMergeCellCount > 0 Then
                            If XLRange2.Address() = XLRange2.MergeArea.Cells(1).Address() Then
                                iMergeCellCount = -1
                            End If
                        End If

                        If iMergeCellCount <= 0 Then
                            sRightVariable = XLRange2.Value()
                        Else
                            sRightVariable = pXLWrkSheet2.Range(XLRange2.MergeArea.Cells(1).Address()).Value

                            If sRightVariable IsNot Nothing Then
                                sRightVariable = sRightVariable & (XLRange2.Row - XLRange2.MergeArea.Cells(1).Row).ToString
                            End If
                        End If

                        If sRightVariable Is Nothing Then
                            sRightVariable = ""
                        End If

                        ' Key parts are joined with "|". For example, columns "A,C" holding "x"
                        ' and "y" give "x|y|", which becomes "X|Y" once the last character is
                        ' dropped.
                        sRightData += sRightVariable & "|"

                    Next

                    sRightData = sRightData.Trim().ToUpper

                    If sRightData <> "" Then
                        sRightData = Mid(sRightData, 1, sRightData.Length - 1).Trim()
                    End If
                End If

                ' The row is added before the terminate test, so a row holding a non-blank
                ' terminate string is itself in the list.
                gRightListBox.Items.Add(sRightData)

                If sXLData = pRightSectionTerminateString.Trim().ToUpper() Then
                    bRightEmpty = True
                    Exit For
                End If

            Next

            ' After Exit For, iLoop1 is the terminating row. If the loop runs to the end, it is
            ' pRightMaxRowsToCheck + 1. pLookUp chooses which end-row field receives it.
            If pLookUp = True Then
                mLeftEndRow = iLoop1
            Else
                mRightEndRow = iLoop1
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares one section of sheet A with the same section of sheet B. A section starts at the
    ''' first row, from its start row down to its max row, whose start column holds the section
    ''' name; its data rows follow the rows to skip and are read by LoadSectionInMemory. Each data
    ''' row of A is matched to the B row with the same key, or to the B row at the same place for a
    ''' row-to-row compare. Differing cells are coloured yellow (6) on both sides, and A rows with
    ''' no match are coloured turquoise (8) across the section columns; both are logged. The reverse
    ''' pass, where A is workbook 2, only looks for missing rows, as the first pass has marked the
    ''' differences. The section rows found are kept in mLStartRow and mRStartRow for that pass.
    ''' pIgnore is never True here, as CompareXLSheet does not call this for an ignored section.
    ''' </summary>
    Private Sub CompareXLSheetSections(ByVal pCheckUntilMaxRows As Boolean, ByVal pDirectRowCompare As Boolean, ByVal pIgnore As Boolean, _
            ByRef pXLWrkSheetA As Excel.Worksheet, ByVal pSheetA As String, ByVal pSectionA As String, ByVal pStartColumnA As Integer, _
            ByVal pEndColumnA As Integer, ByVal pKeyColumnsA As String, ByVal pStartRowA As Integer, ByVal pRowsToSkipA As Integer, _
            ByVal pTerminateStringA As String, ByVal pMaxRowsToCheckA As Integer, _
            ByRef pXLWrkSheetB As Excel.Worksheet, ByVal pSheetB As String, ByVal pSectionB As String, ByVal pStartColumnB As Integer, _
            ByVal pEndColumnB As Integer, ByVal pKeyColumnsB As String, ByVal pStartRowB As Integer, ByVal pRowsToSkipB As Integer, _
            ByVal pTerminateStringB As String, ByVal pMaxRowsToCheckB As Integer, ByVal pReverse As Boolean)
        ' The workbook labels swap in the reverse pass so log lines still name the real workbook.
        Dim lBookA As String = IIf(pReverse, "Workbook 2", "Workbook 1")
        Dim lBookB As String = IIf(pReverse, "Workbook 1", "Workbook 2")
        Dim lSectionRowA As Integer = -1
        Dim lSectionRowB As Integer = -1
        Dim lRowA, lRowB, lIndex, lIndexB, lColumn As Integer
        Dim lValueA, lValueB As Object
        Dim lKeysA As ListBox
        Dim lDiffer As Boolean
        Dim lMesg As String = ""

        Try
            ' A start row below 1 in the reverse pass means the first pass did not find the section
            ' and has logged it already.
            If pReverse And (pStartRowA < 1 Or pStartRowB < 1) Then Exit Sub

            ' Only the first row whose start-column cell equals the section name, ignoring case
            ' and spaces, is taken; -1 means it was not found.
            For lRowA = pStartRowA To pMaxRowsToCheckA
                lValueA = pXLWrkSheetA.Cells(lRowA, pStartColumnA).Value
                If lValueA IsNot Nothing AndAlso CStr(lValueA).Trim.ToUpper = pSectionA.Trim.ToUpper Then
                    lSectionRowA = lRowA
                    Exit For
                End If
            Next
            For lRowB = pStartRowB To pMaxRowsToCheckB
                lValueB = pXLWrkSheetB.Cells(lRowB, pStartColumnB).Value
                If lValueB IsNot Nothing AndAlso CStr(lValueB).Trim.ToUpper = pSectionB.Trim.ToUpper Then
                    lSectionRowB = lRowB
                    Exit For
                End If
            Next
            ' In the reverse pass, sheet A belongs to workbook 2, so the assignment is swapped.
            ' This keeps mLStartRow for workbook 1 and mRStartRow for workbook 2 in both passes.
            If pReverse Then
                mRStartRow = lSectionRowA : mLStartRow = lSectionRowB
            Else
                mLStartRow = lSectionRowA : mRStartRow = lSectionRowB
            End If

            ' Later lines overwrite earlier ones, so the "either s/sheet" message wins when both
            ' sections are missing.
            If lSectionRowA = -1 Then lMesg = "Error: '" & pSectionA & "' section not found in '" & pSheetA & "' s/sheet of " & lBookA
            If lSectionRowB = -1 Then lMesg = "Error: '" & pSectionB & "' section not found in '" & pSheetB & "' s/sheet of " & lBookB
            If lSectionRowA = -1 And lSectionRowB = -1 Then lMesg = "Error: '" & pSectionA & "' section not found in either s/sheet"
            If lMesg <> "" Then
                If mLogDiffMissingSec = True Then
                    Try : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & ": " & lMesg) : Catch ex As Exception : End Try
                End If
                If mLogDiff = True Then
                    Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & ": " & lMesg) : Catch ex As Exception : End Try
                End If
                ' iErrStatus makes StsBar_DrawItem paint the status text red.
                iErrStatus = True : StsBarPnl1.Text = lMesg & ", please wait..."
                Exit Sub
            End If

            ' With Compare until Max Rows the terminate string becomes the section delimiter, which
            ' no Tag field can hold, so the rows are read down to the max row. pLookUp True stores
            ' the end row in mLeftEndRow, so it is True for the left sheet.
            LoadSectionInMemory(pXLWrkSheetA, pSectionA, lSectionRowA + pRowsToSkipA + 1, pStartColumnA, pEndColumnA, pKeyColumnsA, _
                                pMaxRowsToCheckA, IIf(pCheckUntilMaxRows, mXLSectionDelimit, pTerminateStringA), Not pReverse)
            ' The next load recreates gRightListBox, so A's keys are kept here; item i is the key of
            ' data row i.
            lKeysA = gRightListBox
            LoadSectionInMemory(pXLWrkSheetB, pSectionB, lSectionRowB + pRowsToSkipB + 1, pStartColumnB, pEndColumnB, pKeyColumnsB, _
                                pMaxRowsToCheckB, IIf(pCheckUntilMaxRows, mXLSectionDelimit, pTerminateStringB), pReverse)

            For lIndex = 0 To lKeysA.Items.Count - 1
                ' Data rows are consecutive from the row after the skipped rows, so the list index
                ' gives the sheet row directly.
                lRowA = lSectionRowA + pRowsToSkipA + 1 + lIndex
                If pDirectRowCompare = True Then
                    ' Positional pairing: A's item i pairs with B's item i, and A rows beyond B's
                    ' count are missing.
                    lIndexB = IIf(lIndex < gRightListBox.Items.Count, lIndex, -1)
                Else
                    ' A key found more than once in B matches its first row.
                    lIndexB = gRightListBox.Items.IndexOf(lKeysA.Items(lIndex))
                End If

                ' The whole section width of the unmatched A row is coloured, not only its key
                ' cells.
                If lIndexB = -1 Then
                    For lColumn = pStartColumnA To pEndColumnA
                        pXLWrkSheetA.Cells(lRowA, lColumn).Interior.ColorIndex = 8
                    Next
                    If mLogDiff = True Then
                        ' Each log write has its own Try, so a failed write cannot stop the
                        ' compare.
                        Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & ": Missing Row - [" & pSheetA & "].[" & pSectionA & "] " & lBookA & _
                                " row " & lRowA.ToString & ", Key '" & lKeysA.Items(lIndex) & "', not found in " & lBookB) : Catch ex As Exception : End Try
                    End If
                ElseIf pReverse = False Then
                    lRowB = lSectionRowB + pRowsToSkipB + 1 + lIndexB
                    ' Columns are paired by offset from each sheet's start column over A's width.
                    ' For example, A columns 2 to 5 with B starting at 3 compare B columns 3 to 6,
                    ' and B's end column is not used.
                    For lColumn = 0 To pEndColumnA - pStartColumnA
                        lValueA = pXLWrkSheetA.Cells(lRowA, pStartColumnA + lColumn).Value
                        lValueB = pXLWrkSheetB.Cells(lRowB, pStartColumnB + lColumn).Value
                        ' Empty cells become "", which IsNumeric rejects, so an empty cell against
                        ' 0 is compared as text and differs.
                        If lValueA Is Nothing Then lValueA = ""
                        If lValueB Is Nothing Then lValueB = ""
                        ' Numbers are compared as Decimal, so 1.001 - 1 is exactly 0.001. Tolerance
                        ' is a percentage of A's value; with neither option, both values are cut to
                        ' the decimal precision, or rounded to it with Round.
                        If IsNumeric(lValueA) And IsNumeric(lValueB) Then
                            ' The options are checked in order: tolerance first, then difference,
                            ' then rounding, then truncation. With a 5% tolerance and A = 200, the
                            ' allowed gap is 10, so 209 matches and 211 differs.
                            If ChkTolerance.Checked Then
                                lDiffer = Math.Abs(CDec(lValueA) - CDec(lValueB)) > Math.Abs(CDec(lValueA)) * CDec(mTolerance) / 100
                            ElseIf ChkDifference.Checked Then
                                ' The allowed gap is the fixed amount mDifference, whatever the
                                ' size of A.
                                lDiffer = Math.Abs(CDec(lValueA) - CDec(lValueB)) > CDec(mDifference)
                            ElseIf ChkRound.Checked Then
                                ' With precision 0.01, 1.234 gives 123.4, which rounds to 123,
                                ' while 1.236 gives 123.6, which rounds to 124, so they differ.
                                ' Decimal Math.Round rounds halves to even. A zero mPrecision
                                ' raises DivideByZeroException and ends in the outer Catch.
                                lDiffer = Math.Round(CDec(lValueA) / CDec(mPrecision)) <> Math.Round(CDec(lValueB) / CDec(mPrecision))
                            Else
                                ' Truncation drops the rest, so 1.231 and 1.239 both give 123 at
                                ' precision 0.01 and match.
                                lDiffer = Decimal.Truncate(CDec(lValueA) / CDec(mPrecision)) <> Decimal.Truncate(CDec(lValueB) / CDec(mPrecision))
                            End If
                        Else
                            ' Text compares case-sensitively after trimming. A number against text
                            ' also lands here.
                            lDiffer = CStr(lValueA).Trim <> CStr(lValueB).Trim
                        End If
                        If lDiffer = True Then
                            pXLWrkSheetA.Cells(lRowA, pStartColumnA + lColumn).Interior.ColorIndex = 6
                            pXLWrkSheetB.Cells(lRowB, pStartColumnB + lColumn).Interior.ColorIndex = 6
                            If mLogDiff = True Then
                                Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & ": Difference - [" & pSheetA & "].[" & pSectionA & "] " & _
                                        lBookA & " " & GetAlphaFromPos(pStartColumnA + lColumn) & lRowA.ToString & " = '" & CStr(lValueA) & "', " & _
                                        lBookB & " " & GetAlphaFromPos(pStartColumnB + lColumn) & lRowB.ToString & " = '" & CStr(lValueB) & "'") : Catch ex As Exception : End Try
                            End If
                        End If
                    Next
                End If
            Next
        Catch err As Exception
            ' Any failure in the section is logged to both logs when they are enabled and flags
            ' the status bar, and the caller's loop continues.
            If mLogDiffMissingSec = True Then
                Try : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while comparing Sections - '" & pSectionA & "' & '" & pSectionB & "'") : Catch ex As Exception : End Try
            End If
            If mLogDiff = True Then
                Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while comparing Sections - '" & pSectionA & "' & '" & pSectionB & "'") : Catch ex As Exception : End Try
            End If
            iErrStatus = True : StsBarPnl1.Text = "Error occurred while comparing Sections - '" & pSectionA & "' & '" & pSectionB & "', please wait..."
        End Try
    End Sub

    ''' <summary>
    ''' Owner-draws each status bar panel. Text is blue by default, red while iErrStatus is set, and
    ''' StsBarPnl2 is always dark green and centred.
    ''' </summary>
    Private Sub StsBar_DrawItem(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StsBar.DrawItem
        Try
            Dim StsBarPnl As StatusBarPanel
            Dim StsBarPnlFormat As StringFormat
            Dim StsBarPnlColor As Brush

            StsBarPnl = sbdevent.Panel
            StsBarPnlFormat = New StringFormat
            StsBarPnlColor = Brushes.Blue
            If iErrStatus = True Then StsBarPnlColor = Brushes.Red

            ' NoWrap keeps long status messages on one line, clipped to the panel bounds.
            StsBarPnlFormat.LineAlignment = StringAlignment.Center
            StsBarPnlFormat.FormatFlags = StringFormatFlags.NoWrap
            If StsBarPnl Is StsBarPnl2 Then
                StsBarPnlColor = Brushes.DarkGreen
                StsBarPnlFormat.Alignment = StringAlignment.Center
            End If

            sbdevent.Graphics.FillRectangle(Brushes.Transparent, sbdevent.Bounds)
            sbdevent.Graphics.DrawString(StsBarPnl.Text, StsBar.Font, StsBarPnlColor, New System.Drawing.RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height), StsBarPnlFormat)
            ' Only the StringFormat is disposed; the brushes come from the shared Brushes set.
            StsBarPnlFormat.Dispose()
        Catch ex As Exception

        Finally

        End Try
    End Sub

End Class
End Namespace
