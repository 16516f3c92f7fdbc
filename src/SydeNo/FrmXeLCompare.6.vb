Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmXeLCompare
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads one section's row keys into gRightListBox, from iRightStartRow through row
    ''' pRightMaxRowsToCheck inclusive, so that value is a last row number, not a count. It stops at
    ''' the first row whose start-column value equals the terminate string. Any exception is
    ''' swallowed, leaving the end row unchanged.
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

            ' Both lists are recreated on every call, so keys from an earlier section are dropped.
            gLeftListBox = New System.Windows.Forms.ListBox
            gRightListBox = New System.Windows.Forms.ListBox

            Dim iColumn() As String

            ' With no key columns given, column A alone forms the key.
            If pRightKeyColumns <> "" Then
                iColumn = pRightKeyColumns.Split(",")
            Else
                iColumn = "A".Split(",")
            End If

            iRightStartColumn = GetPosFromAlpha(iColumn(0))

            For iLoop1 = iRightStartRow To pRightMaxRowsToCheck

                sRightData = ""

                XLRange2 = pXLWrkSheet2.Cells(iLoop1, pRightStartColumn)

                ' This is zero for an unmerged cell, otherwise the number of other cells in its
                ' merge area.
                iMergeCellCount = XLRange2.MergeArea.Cells.Count - 1

                If iMergeCellCount > 0 Then
                    ' The top-left cell of a merge is read like an unmerged cell, with no offset
                    ' appended.
                    If XLRange2.Address() = XLRange2.MergeArea.Cells(1).Address() Then
                        iMergeCellCount = -1
                    End If
                End If

                If iMergeCellCount > 0 Then
                    ' Lower cells of a merge take the top-left value plus their row offset, so
                    ' each row still gets a distinct key. With A5:A7 merged and holding "X", the
                    ' keys are "X", "X1" and "X2".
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

                sXLData = sXLData.Trim().ToUpper()

                ' This holds only when the terminate string is blank. The first empty cell then
                ' ends the section without being added.
                If sXLData = "" And sXLData = pRightSectionTerminateString.Trim().ToUpper() Then
                    bRightEmpty = True
                    Exit For
                End If

                ' A single key column that is the start column reuses the value already read.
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

                        ' Parts are joined with "|"; the trailing one is removed below, so "x" and
                        ' "y" become "X|Y".
                        sRightData += sRightVariable & "|"

                    Next

                    sRightData = sRightData.Trim().ToUpper

                    If sRightData <> "" Then
                        sRightData = Mid(sRightData, 1, sRightData.Length - 1).Trim()
                    End If
                End If

                ' The key is added before the terminate check, so the terminating row is kept in
                ' the list.
                gRightListBox.Items.Add(sRightData)

                If sXLData = pRightSectionTerminateString.Trim().ToUpper() Then
                    bRightEmpty = True
                    Exit For
                End If

            Next

            ' After Exit For this is the terminating row. If no marker is found, it is
            ' pRightMaxRowsToCheck + 1.
            If pLookUp = True Then
                mLeftEndRow = iLoop1
            Else
                mRightEndRow = iLoop1
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub StsBar_DrawItem(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StsBar.DrawItem
        Try
            Dim StsBarPnl As StatusBarPanel
            Dim StsBarPnlFormat As StringFormat
            Dim StsBarPnlColor As Brush

            StsBarPnl = sbdevent.Panel
            StsBarPnlFormat = New StringFormat
            StsBarPnlColor = Brushes.Blue
            ' The StsBarPnl2 panel overrides this, staying dark green and centred even on error.
            If iErrStatus = True Then StsBarPnlColor = Brushes.Red

            StsBarPnlFormat.LineAlignment = StringAlignment.Center
            StsBarPnlFormat.FormatFlags = StringFormatFlags.NoWrap
            If StsBarPnl Is StsBarPnl2 Then
                StsBarPnlColor = Brushes.DarkGreen
                StsBarPnlFormat.Alignment = StringAlignment.Center
            End If

            sbdevent.Graphics.FillRectangle(Brushes.Transparent, sbdevent.Bounds)
            sbdevent.Graphics.DrawString(StsBarPnl.Text, StsBar.Font, StsBarPnlColor, New System.Drawing.RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height), StsBarPnlFormat)
        Catch ex As Exception

        Finally

        End Try
    End Sub

End Class
End Namespace
