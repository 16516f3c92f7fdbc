Namespace SydeNo
''' <summary>
''' Shows two texts side by side, lined up line by line, with the differing lines marked. Tools
''' opens it empty and its Open button asks FrmDiffFiles for two files; Schema Compare fills it
''' with two DDLs through LoadFile and StartDiff before showing it.
''' </summary>
Public Class FrmVisualDiff

#Region "Variables"
    ''' <summary>
    ''' The paths FrmDiffFiles chose; both are "" when that dialog was cancelled.
    ''' </summary>
    Friend Shared gFile1 As String = ""
    Friend Shared gFile2 As String = ""
    ''' <summary>
    ''' Comparison options, set by FrmDiffFiles and Schema Compare and kept between uses.
    ''' </summary>
    Friend Shared gDiffIgnoreAllSpace As Boolean = False
    Friend Shared gDiffIgnoreOutSpace As Boolean = False
    Friend Shared gDiffIgnoreCase As Boolean = False
    ''' <summary>
    ''' Set by HighlightMismatches when any line differs.
    ''' </summary>
    Friend mIsDifferent As Boolean = False
    ''' <summary>
    ''' The lines of each text as LoadFile read them; StartDiff lines them up in the grids.
    ''' </summary>
    Friend LstFile1 As New List(Of String)
    Friend LstFile2 As New List(Of String)
    ''' <summary>
    ''' First grid row of each difference, and the one Previous/Next last showed (-1 for none).
    ''' </summary>
    Private mDiffRows As New List(Of Integer)
    Private mDiffPos As Integer = -1
    ''' <summary>
    ''' Set while GrdFile_Scroll moves the other grid.
    ''' </summary>
    Private mScrolling As Boolean = False
#End Region

    ''' <summary>
    ''' Reads the file pPath into pList, one item a line, and shows its lines in pGrid.
    ''' </summary>
    Friend Sub LoadFile(ByVal pGrid As DataGridView, ByVal pList As List(Of String), ByVal pPath As String)
        pList.Clear()
        pList.AddRange(IO.File.ReadAllLines(pPath, System.Text.Encoding.Default))
        FillGrid(pGrid, pList)
    End Sub

    ''' <summary>
    ''' Shows pRows in pGrid, one row a line (Nothing gives a blank row), and widens its column to
    ''' the longest line.
    ''' </summary>
    Private Sub FillGrid(ByVal pGrid As DataGridView, ByVal pRows As List(Of String))
        pGrid.Rows.Clear()
        For Each lLine As String In pRows
            pGrid.Rows.Add(New Object() {lLine})
        Next
        pGrid.AutoResizeColumn(0, DataGridViewAutoSizeColumnMode.AllCells)
    End Sub

    ''' <summary>
    ''' Lines up the texts in LstFile1 and LstFile2 in the grids, marks the rows that differ and
    ''' notes where each difference starts for Previous and Next. The status bar gives the number
    ''' of differences.
    ''' </summary>
    Friend Sub StartDiff()
        Dim lRows1 As New List(Of String)
        Dim lRows2 As New List(Of String)
        Dim lRow As Integer

        Try
            Me.Cursor = Cursors.WaitCursor
            AlignLines(LstFile1, LstFile2, lRows1, lRows2)
            FillGrid(GrdFile1, lRows1)
            FillGrid(GrdFile2, lRows2)
            ' Equal widths let the horizontal scrolling of one grid be copied to the other.
            ColFile1.Width = Math.Max(ColFile1.Width, ColFile2.Width)
            ColFile2.Width = ColFile1.Width
            SyncRowsinGrids(GrdFile1, GrdFile2)
            HighlightMismatches(GrdFile1, GrdFile2)
            ' Filling selects the first row, whose selection colour would hide its mark.
            GrdFile1.ClearSelection()
            GrdFile2.ClearSelection()

            ' A difference is a run of marked rows; Previous and Next go to its first row.
            mDiffRows.Clear()
            mDiffPos = -1
            For lRow = 0 To GrdFile1.RowCount - 1
                If GrdFile1.Rows(lRow).Cells(0).Style.ForeColor = Color.Red Then
                    If lRow = 0 OrElse GrdFile1.Rows(lRow - 1).Cells(0).Style.ForeColor <> Color.Red Then mDiffRows.Add(lRow)
                End If
            Next
            StsBarPnl1.Text = mDiffRows.Count & " difference(s)"
        Catch ex As Exception
            StsBarPnl1.Text = ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A line as the comparison sees it, after the ignore options. Nothing, the blank row that
    ''' AlignLines puts in, stays Nothing so that it differs even from an empty line.
    ''' </summary>
    Friend Shared Function DiffText(ByVal pLine As String) As String
        If pLine Is Nothing Then Return Nothing
        If gDiffIgnoreAllSpace = True Then
            pLine = pLine.Replace(" ", "").Replace(vbTab, "")
        ElseIf gDiffIgnoreOutSpace = True Then
            pLine = pLine.Trim(" "c, ControlChars.Tab)
        End If
        If gDiffIgnoreCase = True Then pLine = pLine.ToUpper
        Return pLine
    End Function

    ''' <summary>
    ''' Lines two texts up on their longest common subsequence of lines, compared through DiffText.
    ''' pRows1 and pRows2 receive the lines of each text, with Nothing rows added where the other
    ''' text has more lines before the next common line, so equal lines get the same row index and
    ''' the lines between them face each other. Only the two ends can differ in length.
    ''' </summary>
    Friend Shared Sub AlignLines(ByVal pLines1 As List(Of String), ByVal pLines2 As List(Of String), ByVal pRows1 As List(Of String), ByVal pRows2 As List(Of String))
        Dim lCount1 As Integer = pLines1.Count
        Dim lCount2 As Integer = pLines2.Count
        Dim lKey1(lCount1 - 1), lKey2(lCount2 - 1) As String
        ' lCommon(i, j) is the length of the longest common subsequence of the lines from i and j on.
        Dim lCommon(lCount1, lCount2) As Integer
        Dim i, j As Integer

        For i = 0 To lCount1 - 1
            lKey1(i) = DiffText(pLines1(i))
        Next
        For j = 0 To lCount2 - 1
            lKey2(j) = DiffText(pLines2(j))
        Next
        For i = lCount1 - 1 To 0 Step -1
            For j = lCount2 - 1 To 0 Step -1
                If lKey1(i) = lKey2(j) Then
                    lCommon(i, j) = lCommon(i + 1, j + 1) + 1
                Else
                    lCommon(i, j) = Math.Max(lCommon(i + 1, j), lCommon(i, j + 1))
                End If
            Next
        Next

        i = 0
        j = 0
        Do While i < lCount1 Or j < lCount2
            If i < lCount1 AndAlso j < lCount2 AndAlso lKey1(i) = lKey2(j) Then
                Do While pRows1.Count < pRows2.Count
                    pRows1.Add(Nothing)
                Loop
                Do While pRows2.Count < pRows1.Count
                    pRows2.Add(Nothing)
                Loop
                pRows1.Add(pLines1(i))
                pRows2.Add(pLines2(j))
                i += 1
                j += 1
            ElseIf j = lCount2 OrElse (i < lCount1 AndAlso lCommon(i + 1, j) >= lCommon(i, j + 1)) Then
                pRows1.Add(pLines1(i))
                i += 1
            Else
                pRows2.Add(pLines2(j))
                j += 1
            End If
        Loop
    End Sub

#Region "Sync the rows in both grids"
    ''' <summary>
    ''' Pads the shorter grid with blank rows at its end so both have the same count. With 10 and 7
    ''' rows, 3 rows are added to the second grid.
    ''' </summary>
    Private Sub SyncRowsinGrids(ByRef pGrd1 As DataGridView, ByRef pGrd2 As DataGridView)
        Dim Temp As Integer = 0
        Dim iCnt As Integer = 0

        Try
            If pGrd1.RowCount < pGrd2.RowCount Then
                With pGrd1
                    Temp = .RowCount
                    .Rows.Insert(.RowCount, pGrd2.RowCount - .RowCount)
                End With
            ElseIf pGrd2.RowCount < pGrd1.RowCount Then
                With pGrd2
                    Temp = .RowCount
                    .Rows.Insert(.RowCount, pGrd1.RowCount - .RowCount)
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Compares the two grids line by line by row index, through DiffText. Differing lines are
    ''' marked red on light gray in both grids, and mIsDifferent is set when any line differs.
    ''' </summary>
    Private Sub HighlightMismatches(ByRef GrdFile1 As DataGridView, ByRef GrdFile2 As DataGridView)
        Dim Temp As Integer = 0
        Dim mCompare As String = ""
        Dim mCompare2 As String = ""
        Dim lGrd1 As DataGridView
        Dim lGrd2 As DataGridView

        Try
            ' Now take one string 
            ' Take another string
            ' Compare both are equal Highlight with red
            Temp = 0
            mCompare = ""
            mCompare2 = ""

            mIsDifferent = False

            lGrd1 = Nothing
            lGrd2 = Nothing

            ' The longer grid drives the loop, and its rows past the end of the shorter grid are
            ' marked as differing.
            If GrdFile1.RowCount >= GrdFile2.RowCount Then
                lGrd1 = GrdFile1
                lGrd2 = GrdFile2
            Else
                lGrd1 = GrdFile2
                lGrd2 = GrdFile1
            End If
            With lGrd1
                For Temp = 0 To .RowCount - 1
                    ' A blank row (Nothing) is kept apart from an empty line, so String.Equals
                    ' compares rather than =.
                    mCompare = DiffText(.Rows(Temp).Cells(0).Value)
                    If Temp <= lGrd2.RowCount - 1 Then
                        mCompare2 = DiffText(lGrd2.Rows(Temp).Cells(0).Value)
                        If String.Equals(mCompare, mCompare2) = False Then
                            .Rows(Temp).Cells(0).Style.ForeColor = Color.Red
                            .Rows(Temp).Cells(0).Style.BackColor = Color.LightGray
                            lGrd2.Rows(Temp).Cells(0).Style.ForeColor = Color.Red
                            lGrd2.Rows(Temp).Cells(0).Style.BackColor = Color.LightGray
                            mIsDifferent = True
                        End If
                    Else
                        .Rows(Temp).Cells(0).Style.ForeColor = Color.Red
                        .Rows(Temp).Cells(0).Style.BackColor = Color.LightGray
                        mIsDifferent = True
                    End If
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks FrmDiffFiles for two files and the options, then loads and compares them.
    ''' </summary>
    Private Sub ButOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOpenFile.Click
        Try
            FrmDiffFiles.ShowDialog()
            ' FrmDiffFiles leaves both paths empty when it is cancelled.
            If gFile1 = "" Or gFile2 = "" Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            LblFile1.Text = gFile1
            LblFile2.Text = gFile2
            LoadFile(GrdFile1, LstFile1, gFile1)
            LoadFile(GrdFile2, LstFile2, gFile2)
            StartDiff()
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ButNextDiff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButNextDiff.Click
        If mDiffPos < mDiffRows.Count - 1 Then ShowDiff(mDiffPos + 1)
    End Sub

    Private Sub ButPrevDiff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButPrevDiff.Click
        If mDiffPos > 0 Then ShowDiff(mDiffPos - 1)
    End Sub

    ''' <summary>
    ''' Scrolls both grids to a few rows above difference pIndex and selects its first row.
    ''' </summary>
    Private Sub ShowDiff(ByVal pIndex As Integer)
        Dim lRow As Integer
        Try
            mDiffPos = pIndex
            lRow = mDiffRows(pIndex)
            ScrollToRow(GrdFile1, Math.Max(lRow - 3, 0))
            ScrollToRow(GrdFile2, Math.Max(lRow - 3, 0))
            GrdFile1.CurrentCell = GrdFile1.Rows(lRow).Cells(0)
            GrdFile2.CurrentCell = GrdFile2.Rows(lRow).Cells(0)
            StsBarPnl1.Text = "Difference " & (pIndex + 1) & " of " & mDiffRows.Count
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scrolls pGrid so that row pRow is at the top, or as near as the end of the grid allows.
    ''' Mono's FirstDisplayedScrollingRowIndex does not scroll, so the first row and then the last
    ''' row of the page that starts at pRow are made current, which scrolls alike under .NET and
    ''' Mono; the selection is then cleared.
    ''' </summary>
    Private Sub ScrollToRow(ByVal pGrid As DataGridView, ByVal pRow As Integer)
        If pGrid.RowCount = 0 Then Exit Sub
        pGrid.CurrentCell = pGrid.Rows(0).Cells(0)
        pGrid.CurrentCell = pGrid.Rows(Math.Min(pRow + pGrid.DisplayedRowCount(False) - 1, pGrid.RowCount - 1)).Cells(0)
        pGrid.ClearSelection()
    End Sub

    ''' <summary>
    ''' Keeps the grids in step: scrolling one scrolls the other to the same top row and
    ''' horizontal offset. The top row is found by a hit test, because Mono marks every grid Scroll
    ''' event horizontal and its FirstDisplayedScrollingRowIndex does not follow the scroll bar.
    ''' The other grid's own Scroll events are ignored while it follows.
    ''' </summary>
    Private Sub GrdFile_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles GrdFile1.Scroll, GrdFile2.Scroll
        Dim lOther As DataGridView = GrdFile1
        Dim lRow As Integer
        If mScrolling = True Then Exit Sub
        Try
            mScrolling = True
            If sender Is GrdFile1 Then lOther = GrdFile2
            lRow = sender.HitTest(1, 1).RowIndex
            If lRow >= 0 AndAlso lOther.HitTest(1, 1).RowIndex <> lRow Then ScrollToRow(lOther, lRow)
            lOther.HorizontalScrollingOffset = sender.HorizontalScrollingOffset
        Catch ex As Exception

        Finally
            mScrolling = False
        End Try
    End Sub

    ''' <summary>
    ''' Showing the grids selects their first row again after Schema Compare has filled them.
    ''' </summary>
    Private Sub FrmVisualDiff_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        GrdFile1.ClearSelection()
        GrdFile2.ClearSelection()
    End Sub

    ''' <summary>
    ''' This is a default instance that Schema Compare fills before showing and Tools shows as it
    ''' stands, so it is emptied on closing to open clean the next time.
    ''' </summary>
    Private Sub FrmVisualDiff_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GrdFile1.Rows.Clear()
        GrdFile2.Rows.Clear()
        LstFile1.Clear()
        LstFile2.Clear()
        mDiffRows.Clear()
        mDiffPos = -1
        LblFile1.Text = ""
        LblFile2.Text = ""
        StsBarPnl1.Text = "Ready"
        ButOpenFile.Enabled = True
        ButPrevDiff.Enabled = True
        ButNextDiff.Enabled = True
    End Sub
End Class
End Namespace
