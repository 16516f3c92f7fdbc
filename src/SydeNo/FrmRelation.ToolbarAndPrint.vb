Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Printing

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    Private Sub PanelER_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelER.MouseUp
        If mWorking Then Exit Sub
        ' A right-click leaves before the selection state below is cleared. A link or grid
        ' selected earlier therefore stays selected while the context menu is open, and
        ' ConMnuDelete acts on it.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then Exit Sub
        'The MouseUp event will occur if you click any of the objects on the sheet.
        'A line could be selected and need to be removed or some other action need to be taken

        'Assume that the line was not selected.
        mLinkDblClkSrcGrd = Nothing
        ' These are cleared before the hit test so that only a link found by this click counts as
        ' selected.
        mLinkDblClkTgtGrd = Nothing
        isLinkLineSelected = False
        mLinkRelationship = -1

        'If left button mouse key is selected
        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            'Release may have been on a table grid.
            'NOTE: The destination grid is set as a shadow.  if it is different than the mSrcTblGrd
            'then drop the column onto the destination table.
            'This is used to handle drag and drop.
            mLinkDestTblGrd = Nothing
            ' Uses the current cursor position in panel coordinates. GetChildAtPoint gives Nothing
            ' when the release is over the panel background, and only then is a line hit tested.
            mLinkDestTblGrd = PanelER.GetChildAtPoint(PanelER.PointToClient(System.Windows.Forms.Cursor.Position))

            'If this is NOT the panel then there is no need to continue from here.
            'The resources will be used to create the relationship between the two grids.
            'The compiler could get confused as to the test if the value of mLinkDestTblGrd is "Nothing".
            'nFor this reason the test is for: mLinkDestTblGrd Is Nothing.
            If mLinkDestTblGrd Is Nothing Then
                'Check maybe they scroll and then clicked on the line
                ResetActiveFocus()
                ' e.X and e.Y are already relative to PanelER, since this handler belongs to it.
                ToggleLineSelect(e.X, e.Y)

                'If both are not null then a link was selected.
                If (Not mLinkDblClkSrcGrd Is Nothing) And (Not mLinkDblClkTgtGrd Is Nothing) Then
                    ''Notify source grid that it has been deselected
                    mLinkDblClkSrcGrd.RowHeadersDefaultCellStyle.BackColor = GrdSelectionColor
                    mLinkDblClkSrcGrd.ColumnHeadersDefaultCellStyle.BackColor = GrdSelectionColor

                    isGridSelected = False
                    mGridSelected = Nothing

                    ' The flag is set only around this call and must be cleared right after it.
                    mDropDownChange = True
                    SetActiveTableInDropDown((mLinkDblClkSrcGrd.Name))
                    mDropDownChange = False

                    'Set the active in the Target
                    CmbTarget.Text = mLinkDblClkTgtGrd.Name
                    ShowPreview()
                End If
            End If
        End If
        ' Runs for every left or middle release and ends any link drawing in progress.
        ResetLinkDraw()
    End Sub

    Private Sub ToggleLineSelect(ByVal eX As Integer, ByVal eY As Integer)
        Dim vLineSelected As Boolean
        vLineSelected = False

        'A line has been selected.
        'CHECK: If any other line drawling operations were invoked.
        'If any other line operations were being performed then do not continue.
        vLineSelected = isLineSelected(eX, eY)
        If vLineSelected = False Then Exit Sub

        MoveTableLinks(Nothing, False, True, True, eX, eY)
        Using vG As Graphics = PanelER.CreateGraphics
            DrawForm(vG)
        End Using
    End Sub

    ''' <summary>
    ''' Hit test by colour. The pixel under the cursor is read from the buffer bitmap, which holds
    ''' the link lines as DrawForm shows them on the panel, not from the stored link geometry.
    ''' </summary>
    Private Function isLineSelected(ByVal eX As Integer, ByVal eY As Integer) As Boolean

        '----------------------------------
        'for pixel color
        '----------------------------------
        gcpColor = m_BufferBitmap.GetPixel(eX, eY)

        ' Only an exact match of all three channels with the unselected line colour or the red
        ' colour counts, and alpha is ignored. A click one pixel beside the line, or on a pixel
        ' blended with something drawn over it, misses.
        If gcpColor.R = gcpLineUnSel.R And gcpColor.G = gcpLineUnSel.G And gcpColor.B = gcpLineUnSel.B Then
            isLineSelected = True
        ElseIf gcpColor.R = gcpRedColor.R And gcpColor.G = gcpRedColor.G And gcpColor.B = gcpRedColor.B Then
            isLineSelected = True
        Else
            isLineSelected = False
        End If

    End Function

    Private Sub PanelER_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelER.Paint
        'When paint event is raised an invalidation or refresh is done
        DrawForm(e.Graphics)
    End Sub

    'This method is used to determine the intersection point between a rectangle and a single line.
    'The point is on the rectangle boundry.
    'To determine this, the technique of determinants is used with the corners of the rectangle.
    'pStartX1, pStartY1 = start point of the line
    'pEndX2, pEndY2 = end point of the line
    'pTargetGrid = rectangle (grid)
    'pIntersectX, pIntersectY = intersection point with the rectangle
    Private Sub GetIntersectionPoint(ByVal pStartX1 As Integer, ByVal pStartY1 As Integer, _
        ByVal pEndX2 As Integer, ByVal pEndY2 As Integer, _
        ByRef pTargetGrid As System.Windows.Forms.DataGridView, _
        ByRef pIntersectX As Integer, ByRef pIntersectY As Integer)

        Dim iX1 As Integer = 0
        Dim iX2 As Integer, iY1 As Integer, iY2 As Integer
        Dim iX3 As Integer = 0
        Dim iY3 As Integer, iX4 As Integer, iY4 As Integer
        iX1 = 0 : iY1 = 0
        iX2 = 0 : iY2 = 0
        iX3 = 0 : iY3 = 0
        iX4 = 0 : iY4 = 0

        'Calculate the x,y of all the four corners of the table/rectangle
        iX1 = pTargetGrid.Left
        iY1 = pTargetGrid.Top

        iX2 = (pTargetGrid.Left + pTargetGrid.Width)
        iY2 = pTargetGrid.Top


        iX3 = pTargetGrid.Left
        iY3 = (pTargetGrid.Top + pTargetGrid.Height)

        iX4 = (pTargetGrid.Left + pTargetGrid.Width)
        iY4 = (pTargetGrid.Top + pTargetGrid.Height)

        'These have to be set or you cannot pass byref
        pIntersectX = 0
        pIntersectY = 0

        ' CheckIntersectionPoint writes the outputs only on a crossing, so the zeros set above
        ' mean no hit. Edges are tried top, left, right, bottom, and the first hit wins. A hit at
        ' (0,0) cannot be told apart from no hit, so it falls through to the next edge. If no edge
        ' is hit, both outputs stay 0.
        CheckIntersectionPoint(pStartX1, pStartY1, pEndX2, pEndY2, iX1, iY1, iX2, iY2, pIntersectX, pIntersectY)
        If (pIntersectX > 0 Or pIntersectY > 0) Then Exit Sub

        CheckIntersectionPoint(pStartX1, pStartY1, pEndX2, pEndY2, iX1, iY1, iX3, iY3, pIntersectX, pIntersectY)
        If (pIntersectX > 0 Or pIntersectY > 0) Then Exit Sub

        CheckIntersectionPoint(pStartX1, pStartY1, pEndX2, pEndY2, iX2, iY2, iX4, iY4, pIntersectX, pIntersectY)
        If (pIntersectX > 0 Or pIntersectY > 0) Then Exit Sub

        CheckIntersectionPoint(pStartX1, pStartY1, pEndX2, pEndY2, iX3, iY3, iX4, iY4, pIntersectX, pIntersectY)
        If (pIntersectX > 0 Or pIntersectY > 0) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Solves two segments in the form i*x + j*y + k = 0. For a line from (0,0) to (10,10), i = 10,
    ''' j = -10 and k = 0. The corner (0,10) then gives -100 and the corner (10,0) gives 100;
    ''' opposite signs mean that edge crosses the line. The outputs are written only when each
    ''' segment straddles the other and the two are not parallel.
    ''' </summary>
    Private Sub CheckIntersectionPoint(ByVal pStartX1 As Integer, ByVal pStartY1 As Integer, _
        ByVal pEndX2 As Integer, ByVal pEndY2 As Integer, _
        ByVal pStartX3 As Integer, ByVal pStartY3 As Integer, _
        ByVal pEndX4 As Integer, ByVal pEndY4 As Integer, _
        ByRef pIntersectX As Integer, ByRef pIntersectY As Integer)

        Dim iX3 As Integer = 0
        Dim iX3_ As Integer, iY3 As Integer, iY4 As Integer

        iX3 = 0 : iY3 = 0
        iX3_ = 0 : iY3 = 0
        iY4 = 0

        'Get i,j,k,l for equation for line and rectangle segment
        iX3 = pStartX3
        iY3 = pStartY3
        iX3_ = pEndX4
        iY4 = pEndY4

        Dim i_Line As Integer, j_Line As Integer, k_Line As Integer
        Dim Seg1a As Integer, Seg1b As Integer
        Dim dblDETseg1 As Integer
        Dim i_Seg2 As Integer, j_Seg2 As Integer, k_Seg2 As Integer '=i*Xpoint+j*Ypoint+k
        Dim Seg2a As Integer, Seg2b As Integer
        Dim dblDETseg2 As Integer
        Dim dblTemp As Integer

        ' All terms are Integer products of coordinates. Visual Basic checks overflow, so
        ' coordinates must stay small enough for these products and the determinants below to fit
        ' in Integer.
        i_Line = pEndY2 - pStartY1
        j_Line = pStartX1 - pEndX2
        k_Line = pEndX2 * pStartY1 - pStartX1 * pEndY2

        Seg1a = i_Line * iX3 + j_Line * iY3 + k_Line
        Seg1b = i_Line * iX3_ + j_Line * iY4 + k_Line
        ' Both edge ends strictly on the same side of the line means no crossing. A zero result,
        ' with an end exactly on the line, still counts as touching.
        If Seg1a <> 0 And Seg1b <> 0 And ((Seg1a > 0 And Seg1b > 0) Or (Seg1a < 0 And Seg1b < 0)) Then
            Exit Sub
        End If

        i_Seg2 = iY4 - iY3
        j_Seg2 = iX3 - iX3_
        k_Seg2 = iX3_ * iY3 - iX3 * iY4
        Seg2a = i_Seg2 * pStartX1 + j_Seg2 * pStartY1 + k_Seg2
        Seg2b = i_Seg2 * pEndX2 + j_Seg2 * pEndY2 + k_Seg2
        ' This is the same test the other way round, so the crossing must lie within the drawn
        ' segment and not only on its infinite extension.
        If Seg2a <> 0 And Seg2b <> 0 And ((Seg2a > 0 And Seg2b > 0) Or (Seg2a < 0 And Seg2b < 0)) Then
            Exit Sub
        End If

        dblDETseg1 = i_Line * j_Seg2 - i_Seg2 * j_Line ' Denominator.
        ' A zero denominator means the segments are parallel or collinear, and no point is
        ' returned.
        If dblDETseg1 = 0 Then
            Exit Sub
        End If

        ' Half the absolute denominator is added away from zero before dividing, so the quotient
        ' is rounded rather than truncated.
        dblTemp = CInt(IIf(dblDETseg1 < 0, (-dblDETseg1) \ 2, dblDETseg1 \ 2)) ' Offset for rounding.

        dblDETseg2 = j_Line * k_Seg2 - j_Seg2 * k_Line
        pIntersectX = CInt(IIf(dblDETseg2 < 0, dblDETseg2 - dblTemp, dblDETseg2 + dblTemp) \ dblDETseg1)
        dblDETseg2 = i_Seg2 * k_Line - i_Line * k_Seg2
        pIntersectY = CInt(IIf(dblDETseg2 < 0, dblDETseg2 - dblTemp, dblDETseg2 + dblTemp) \ dblDETseg1)

    End Sub

    Private Sub ResizeToolsWindow()
        Try
            With TabTools
                .Top = 0
                .Left = 0
                .Width = ERSplitContain.Panel2.Width + 5
                .Height = ERSplitContain.Panel2.Height - 7

                PnlTools.Top = 0
                PnlTools.Left = 0
                PnlTools.Width = .Width - 10
                PnlTools.Height = .Height - 26

                'grid group
                If (PnlTools.Height - GrpRelationships.Top) > 100 Then
                    GrpRelationships.Height = PnlTools.Height - (GrpRelationships.Top)
                    GrdSource.Height = GrpRelationships.Height - (GrdSource.Top + 5)
                    GrdSourceToTarget.Height = GrpRelationships.Height - (GrdSourceToTarget.Top + 5)
                    GrdTarget.Height = GrpRelationships.Height - (GrdTarget.Top + 5)
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ResizeControls()
        Try
            With MainPanel
                .Top = 0
                .Left = 0

                Me.PanelER.Top = 0
                Me.PanelER.Left = 0

                .Width = Me.ERSplitContain.Panel1.Width
                .Height = Me.ERSplitContain.Panel1.Height
            End With

            ResizePreviewWindow()
            ResizeToolsWindow()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ERSplitContain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles ERSplitContain.SplitterMoved
        ResizeControls()
        ToolERTools.Focus()
    End Sub

    Private Sub MainSplitContain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles MainSplitContain.SplitterMoved
        ResizeControls()
        ToolERTools.Focus()
    End Sub

    Private Sub MainSplitContain_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles MainSplitContain.SplitterMoving

    End Sub

    Private Sub ERSplitContain_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles ERSplitContain.SplitterMoving

    End Sub

    Private Sub ERSplitContain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ERSplitContain.Resize

    End Sub

    Private Sub MainSplitContain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainSplitContain.Resize
        ResizeControls()
    End Sub

    Private Sub ResetLinkDraw()

        mLink = False
        mLinkMouseDown = False
        PanelER.Cursor = windows.Forms.Cursors.Default

        If mShadowDrag = False Then mGrdMouseDown = False
        ' In a single-line If, every statement after Then is conditional, including the one after
        ' the colon. During a shadow drag, both the mouse-down flag and the cursor position
        ' survive.
        If mShadowDrag = False Then mCurPosX = 0 : mCurPosY = 0
        mLineStartX = 0 : mLineStartY = 0


    End Sub

    Private Sub ButDefaultCursor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButDefaultCursor.Click
        If mWorking Then Exit Sub
        ResetLinkDraw()
    End Sub

    Private Sub ButAddTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButAddTable.Click
        If mWorking Then Exit Sub
        ResetLinkDraw()

        ' TblCount only grows here, and RemoveAllTables leaves it as is. After the sheet is
        ' cleared, names continue from the last number.
        TblCount = TblCount + 1
        NewTblGrid("Table-" & TblCount)
        ShowPreview()
    End Sub

    Private Sub ConMnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuDelete.Click
        If mWorking Then Exit Sub
        DeleteObject()
    End Sub

    Private Sub ButClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButClearAll.Click
        RemoveAllTables(True)
    End Sub

    Private Sub RemoveAllTables(ByVal pPrompt As Boolean)
        If mWorking Then Exit Sub
        ' With pPrompt False, neither the confirmation nor the empty-sheet message appears, and
        ' the clear always runs.
        If pPrompt = True Then
            If CmbTableLookup.Items.Count > 0 Then
                If MessageBox.Show("Are you sure you want to remove all the Tables from the sheet ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            Else
                MessageBox.Show("No Tables found in the sheet to remove!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ' mDeleteAll stays True for the whole clear. DeleteObject reads it to skip its prompts and
        ' its per-item refresh.
        mDeleteAll = True

        CmbTableLookup.Items.Clear()
        CmbMainSource.Items.Clear() : CmbMainTarget.Items.Clear()
        CmbSource.Items.Clear() : CmbTarget.Items.Clear()
        CmbForeignKey.Items.Clear() : CmbForeignKey.Text = ""
        GrdSource.Rows.Clear()
        GrdTarget.Rows.Clear()
        GrdSourceToTarget.Rows.Clear()
        mRelationshipDirty = False

        LblTblCount.Text = " Table Count : " & CmbTableLookup.Items.Count
        Dim vOldControls(PanelER.Controls.Count - 1) As Control
        PanelER.Controls.CopyTo(vOldControls, 0)
        PanelER.Controls.Clear()

        Using vG As Graphics = PanelER.CreateGraphics
            Dim vOldBuffer As Bitmap = m_BufferBitmap
            m_BufferBitmap = New Bitmap(PanelER.Size.Width, PanelER.Size.Height, vG)
            If vOldBuffer IsNot Nothing Then vOldBuffer.Dispose()
        End Using
        m_BufferGraphics = Graphics.FromImage(m_BufferBitmap)

        ' New collections replace the old ones rather than clearing them.
        mSourceTblCol = New Collection
        mMainRelationCol = New Collection

        ResetActiveFocus()
        ShowPreview()

        For Each vOldControl As Control In vOldControls
            vOldControl.Dispose()
        Next

        Me.Cursor = Windows.Forms.Cursors.Default
        mDeleteAll = False

    End Sub

    Private Sub ButDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        If mWorking Then Exit Sub
        DeleteObject()
    End Sub

    Private Sub DeleteObject()
        If mWorking Then Exit Sub
        ResetLinkDraw()
        Dim vSrcTblName As String = ""
        Dim vTgtTblName As String = ""
        ' Any exception below is reported and the view is refreshed, unless all items are being deleted.
        Try
            'CHECK: If the table grid is selected
            'If the line is selectedd
            If (isGridSelected = True And Not mGridSelected Is Nothing) _
                Or (isLinkLineSelected = True And Not mLinkDblClkSrcGrd Is Nothing And Not mLinkDblClkTgtGrd Is Nothing) Then
                ' A selected grid takes precedence over a selected link when both flags are set.
                If isGridSelected Then
                    vSrcTblName = mGridSelected.Name
                    If mDeleteAll = False Then
                        If MessageBox.Show("Are you sure you want to remove the selected Table from the sheet ?" & vbCrLf & vbCrLf & "Table : " & vSrcTblName & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                ElseIf isLinkLineSelected Then
                    vSrcTblName = mLinkDblClkSrcGrd.Name
                    vTgtTblName = mLinkDblClkTgtGrd.Name
                    If mDeleteAll = False Then
                        If MessageBox.Show("Are you sure you want to remove the selected Relationship from the sheet ?" & vbCrLf & vbCrLf & "Source Table : " & vSrcTblName & vbCrLf & "Target Table : " & vTgtTblName & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Sub
                End If

                'Reset link drawing parameters
                ResetLinkDraw()

                'Delete element
                If isGridSelected Then
                    DeleteTblGrid(mGridSelected, mGridSelected, False, True)
                ElseIf isLinkLineSelected Then
                    ' The link is removed from both ends, with source and target swapped in the
                    ' second call. Only the first call passes True as the last argument.
                    DeleteTblGrid(mLinkDblClkSrcGrd, mLinkDblClkTgtGrd, True, True)
                    DeleteTblGrid(mLinkDblClkTgtGrd, mLinkDblClkSrcGrd, True, False)
                End If

                If mDeleteAll = False Then
                    ResetActiveFocus()
                    ShowPreview()
                End If

            ElseIf mDeleteAll = False Then
                'No item is selected
                ResetActiveFocus()
                MessageBox.Show("Select a Table or Link to remove from the sheet.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            If mDeleteAll = False Then
                MessageBox.Show("An unexpected error occured while performing the operation.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ResetActiveFocus()
                ShowPreview()
            End If
        End Try
    End Sub

    Private Sub SetLinkStart()
        mLink = True
        mLinkMouseDown = False
        PanelER.Cursor = windows.Forms.Cursors.No

        mGrdMouseDown = False
        mCurPosX = 0 : mCurPosY = 0
        mLineStartX = 0 : mLineStartY = 0

    End Sub

    Private Sub ButOneToOne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOneToOne.Click
        If mWorking Then Exit Sub
        ' Row links are switched off before a typed link is started. ButSimple does not do this.
        If mShowRowLinks Then
            ReSetNotations(True)
            ButShowRowLinks.Checked = False
        End If

        ResetLinkDraw()
        SetLinkStart()
        mCurLink = RELATIONSHIP.ONE_TO_ONE
        SetCaps(RELATIONSHIP.ONE_TO_ONE)

    End Sub

    Private Sub ButOneToMany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOneToMany.Click
        If mWorking Then Exit Sub
        If mShowRowLinks Then
            ReSetNotations(True)
            ButShowRowLinks.Checked = False
        End If

        ResetLinkDraw()
        SetLinkStart()
        mCurLink = RELATIONSHIP.ONE_TO_MANY
        SetCaps(RELATIONSHIP.ONE_TO_MANY)
    End Sub

    Private Sub ButManyToMany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButManyToMany.Click
        If mWorking Then Exit Sub
        If mShowRowLinks Then
            ReSetNotations(True)
            ButShowRowLinks.Checked = False
        End If

        ResetLinkDraw()
        SetLinkStart()
        mCurLink = RELATIONSHIP.MANY_TO_MANY
        SetCaps(RELATIONSHIP.MANY_TO_MANY)
    End Sub

    Private Sub ButSimple_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSimple.Click
        If mWorking Then Exit Sub
        ResetLinkDraw()
        SetLinkStart()
        mCurLink = RELATIONSHIP.SIMPLE
        SetCaps(RELATIONSHIP.SIMPLE)
    End Sub

    ''' <summary>
    ''' RELATIONSHIP.SIMPLE and any other value match no case, so pPen keeps the caps from the
    ''' previous relationship.
    ''' </summary>
    Private Sub SetCaps(ByVal pRelationship As RELATIONSHIP)
        Select Case pRelationship
            Case RELATIONSHIP.ONE_TO_ONE
                pPen.CustomStartCap = mLine_Cap
                pPen.CustomEndCap = mLine_Cap
            Case RELATIONSHIP.ONE_TO_MANY
                pPen.CustomStartCap = mArrow_Cap
                pPen.CustomEndCap = mNo_Cap
            Case RELATIONSHIP.MANY_TO_MANY
                pPen.CustomStartCap = mArrow_Cap
                pPen.CustomEndCap = mArrow_Cap
        End Select

    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        If mWorking Then Exit Sub
        Me.Cursor = windows.Forms.Cursors.WaitCursor
        CaptureScreen(True)
        CalculatePages(PrintImage, False)
        ' under Mono the preview keeps whatever status-dialog controller the document has, so after a
        ' Print it sent the diagram to the printer; from the standard one it puts in its own
        If Type.GetType("Mono.Runtime") IsNot Nothing Then PrintDoc.PrintController = New StandardPrintController
        PrintPrev.Document = PrintDoc
        Me.Cursor = windows.Forms.Cursors.Default
        PrintPrev.ShowDialog()

    End Sub

    Private Sub MnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        If mWorking Then Exit Sub
        Me.Cursor = windows.Forms.Cursors.WaitCursor
        CaptureScreen(True)

        CalculatePages(PrintImage, False)
        Dim vPrDlg As New PrintDialog
        ' under Mono a Preview leaves its preview controller on the document and the dialog's OK
        ' wraps it, so Print after Preview sent no job; printing starts from the standard controller
        If Type.GetType("Mono.Runtime") IsNot Nothing Then PrintDoc.PrintController = New StandardPrintController
        vPrDlg.Document = PrintDoc
        If vPrDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            PrintDoc.Print()
        End If
        Me.Cursor = windows.Forms.Cursors.Default

    End Sub

    Private Sub MnuPrintSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintSetup.Click
        If mWorking Then Exit Sub
        Me.Cursor = windows.Forms.Cursors.WaitCursor
        Dim vPage As New PageSetupDialog
        vPage.Document = PrintDoc
        ' The cursor is restored before the dialog opens, since ShowDialog blocks until the user
        ' closes it.
        Me.Cursor = windows.Forms.Cursors.Default
        vPage.ShowDialog()
        Me.Cursor = windows.Forms.Cursors.Default
    End Sub

    '************************************************************************************
    '                   Print Manipulation Methods
    '************************************************************************************
    'This method will be used for the Print Preview screen.
    'This will make a small sized image of the panel.
    'The image might be better since it would be smaller than the large printed image.
    'In addition, the image is needed to show on the screen.

    'This method will be used for both the Preview and the Print.
    'The pForPrint parameter is used to determine if it is printing or just preview.
    Private Sub CaptureScreen(ByVal pForPrint As Boolean)
        ' sometimes this throws an error, when i select the tables, relations in the ER diagram
        ' and then do a preview.
        ' until i know what could have caused it.. we will ignore this error
        On Error Resume Next


        'This section is to prevent the scroll bar from showing up on the screen.
        'The problem encountered was: the panel would resize and cause the vertical scroll bar to be displayed.
        'This smeared the screen.  This was handled by doing the image copy without the scroll bar being veiwable.
        If pForPrint Then
            ' Scrolling is turned off and the panel is allowed to grow and shrink. Its size, read
            ' below, then fits the whole diagram and not only the visible part.
            MainPanel.AutoScroll = False
            'When the scroll bar disapprs the panel automatically resizes and expands outside the active screen window.
            PanelER.AutoSize = True
            PanelER.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            mPrintingPanelImage = True
        End If

        ' Under On Error Resume Next, a failing statement is skipped and the next one runs. A
        ' failure can leave the panel settings or the image partly updated, with no message.
        Dim vG As Graphics
        Dim vG_DC As IntPtr
        Dim vG1 As Graphics
        Dim vW As Integer
        Dim vH As Integer
        Dim vMemoryDC_Of_Form As IntPtr

        vG = PanelER.CreateGraphics
        With PanelER.Size
            vW = .Width
            vH = .Height
        End With
        vG1 = Nothing

        ' A zero-sized panel gives no bitmap. The restore below still runs, and the method leaves
        ' with the previous image kept.
        If vW > 0 And vH > 0 Then
            memoryImage = New Bitmap(vW, vH, vG)
            vG1 = Graphics.FromImage(memoryImage)
        End If

        'Set back the original settings of the panel for display
        If pForPrint Then
            mPrintingPanelImage = False
            'Turned off the auto size to allow for proper resize
            PanelER.AutoSize = False
            If PanelER.Top <> 0 Then PanelER.Top = 0
            If PanelER.Left <> 0 Then PanelER.Left = 0
            ' The panel returns to its fixed maximum size here, while the bitmap keeps the size
            ' measured while AutoSize was on.
            If PanelER.Width <> PanelERMaxWidth Then PanelER.Width = PanelERMaxWidth
            If PanelER.Height <> PanelERMaxHeight Then PanelER.Height = PanelERMaxHeight
            MainPanel.AutoScroll = True
            ResizeControls()
        End If

        If vW <= 0 Or vH <= 0 Or vG1 Is Nothing Then Exit Sub

        vMemoryDC_Of_Form = vG.GetHdc
        ' The panel, then each table grid from back to front, draws itself into the memory
        ' bitmap, so the bitmap gets their own painting rather than a copy of the screen.
        PanelER.DrawToBitmap(memoryImage, New Rectangle(0, 0, vW, vH))
        For vI As Integer = PanelER.Controls.Count - 1 To 0 Step -1
            Dim vCtl As Control = PanelER.Controls(vI)
            Dim vCtlImage As New Bitmap(vCtl.Width, vCtl.Height)
            vCtl.DrawToBitmap(vCtlImage, New Rectangle(0, 0, vCtl.Width, vCtl.Height))
            vG1.DrawImage(vCtlImage, vCtl.Left, vCtl.Top)
            vCtlImage.Dispose()
        Next

        If pForPrint Then
            ' Each capture makes a new bitmap. Assigning it here does not overwrite an image taken
            ' by an earlier call.
            PrintImage = memoryImage
        Else
            PreviewImage = memoryImage
        End If
        vG.ReleaseHdc(vMemoryDC_Of_Form)
        vG.Dispose()
        vG1.Dispose()

        GC.Collect()

    End Sub

    Private Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        ' Reset at the start of every print run, so preview and print each begin with the first
        ' page rectangle.
        CheckPrint = 0
    End Sub

    Private Sub PrintImages(ByVal e As PrintPageEventArgs)
        ' Without an image, HasMorePages stays at its default False and the job ends after this
        ' page.
        If PrintImage Is Nothing Then Exit Sub

        Dim vPrintPage As New Bitmap(_PageWidth, _PageHeight)
        Dim vPrintGraphic As Graphics = Graphics.FromImage(vPrintPage)

        ' Copies one page rectangle of the captured image, in pixels, to the origin of a
        ' page-sized bitmap. That bitmap is then drawn at the top-left of the margins.
        vPrintGraphic.DrawImage(PrintImage, 0, 0, _pageRectangles(CheckPrint), _
                                GraphicsUnit.Pixel)

        e.Graphics.DrawImage(vPrintPage, _
        New Point(e.MarginBounds.Left, e.MarginBounds.Top))
        vPrintGraphic.Dispose()
        vPrintPage.Dispose()

        CheckPrint = CheckPrint + 1

        ' The run ends after the last rectangle from CalculatePages. CheckPrint must start at 0,
        ' or the index runs past the array.
        If CheckPrint = _pageRectangles.GetLength(0) Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Try
            PrintImages(e)
        Catch ex As Exception
            MessageBox.Show("An unexpected error occured while performing the operation.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '************************************************************************************
    '                   Load Treeview Methods
    '************************************************************************************

    Private Function LoadDatabases() As TreeNode
        Dim vWorkNode1 As TreeNode
        Dim vConReader As Object = Nothing
        Dim vCommand As Object = Nothing
        Dim sSQL As String
        Dim vNode As TreeNode = Nothing

        ' mWorking stays True until Finally. The handlers that check it do nothing while schemas
        ' load, including during the DoEvents call below.
        mWorking = True

        ' The result stays Nothing when no row matches mDBName or when loading fails.
        LoadDatabases = vNode

        ' its good to clear up the schema combo.  it is added in PopulateTables also
        ' i got duplicate while populating... and i found the populate added there
        CmbSchema.Items.Clear()

        Try
            sSQL = ""
            ' String.Equals is case-sensitive. Any other mServType leaves sSQL empty.
            If mServType.Equals("Sybase") Then
                sSQL = modSQLGateway.GetDBSQLQuery("Sybase", mERConnectionServerType, "", "TREE_DB", "", "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("Oracle") Then
                sSQL = modSQLGateway.GetDBSQLQuery("Oracle", mERConnectionServerType, "", "TREE_DB", "", "", "", "", "", gOraObjAccess, 0, 0, "", mEROraUnwantedUsers, "")
            ElseIf mServType.Equals("SQLServer") Then
                sSQL = modSQLGateway.GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "TREE_DB", "", "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("IBM DB2") Then
                sSQL = modSQLGateway.GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "TREE_DB", "", "", "", "", "", gOraObjAccess, 0, 0, "", mERDB2UnwantedUsers, "")
            End If

            StsBarPnl1.Text = "Loading Schemas... Please wait."

            CloseDBReader(vConReader)
            DB_ExecuteReader(FrmDBGet.mCon, vCommand, FrmDBGet.mTransaction, sSQL, vConReader)

            Me.Cursor = windows.Forms.Cursors.WaitCursor
            ' DoEvents lets the wait cursor and status text show before the rows are read. Queued
            ' input is also handled at this point.
            Application.DoEvents()
            Me.Cursor = windows.Forms.Cursors.WaitCursor
            Do While vConReader.Read
                ' For Oracle and DB2, a row with this name is skipped and added neither to the
                ' tree nor to the schema list.
                If (vConReader("name") = "000_ORA_ALL_OBJECTS_DBGET" And mServType = "Oracle") Or (vConReader("name") = "000_DB2_ALL_OBJECTS_DBGET" And mServType = "IBM DB2") Then
                Else
                    vWorkNode1 = TreeTables.Nodes.Add(vConReader("name"))
                    vWorkNode1.Tag = ""
                    vWorkNode1.ForeColor = Color.Blue
                    ' Every schema except the current database gets a dummy child, so the tree
                    ' shows an expand glyph for it. The current database gets none.
                    If Not vWorkNode1.Text = mDBName Then vWorkNode1.Nodes.Add("dbgetempty")
                    ' If several rows match mDBName, the last one is returned.
                    If vWorkNode1.Text = mDBName Then vNode = vWorkNode1
                    CmbSchema.Items.Add(vWorkNode1.Text)
                End If
                ' Cancelling stops after the current row, and Finally then closes the form.
                If mCancel Then Exit Do
            Loop
            Return vNode
        Catch ex As Exception
            Me.Cursor = windows.Forms.Cursors.Default
            MessageBox.Show("Error occured while loading Schema objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = windows.Forms.Cursors.Default
            StsBarPnl1.Text = "Ready"
            CloseDBReader(vConReader)
            mWorking = False

            If mCancel = True Then
                Me.Close()
            End If

        End Try
    End Function

End Class
End Namespace
