Imports System.Drawing.Drawing2D

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

#Region "Table Links"

    ''' <summary>
    ''' Erases or draws the link lines of pGrid, or of every table when pGrid is Nothing, in the
    ''' buffer bitmap; DrawForm then shows the buffer. Erasing draws the links in the panel colour
    ''' where the grid stands now, so it runs before the grid moves or resizes. Drawing clears the
    ''' buffer and draws every link again, so a line that crossed an erased link is whole again.
    ''' With pHitTest the first link passing within 2 pixels of pX, pY (PanelER coordinates)
    ''' becomes the selected link and is drawn in the selection colour.
    ''' </summary>
    Private Sub MoveTableLinks(ByVal pGrid As DataGridView, ByVal pErase As Boolean, ByVal pDraw As Boolean, ByVal pHitTest As Boolean, ByVal pX As Integer, ByVal pY As Integer)
        ' A table added by hand comes before any snapshot, so the buffer is made on first use.
        If m_BufferGraphics Is Nothing Then SaveSnapshot()
        If pErase Then
            DrawTableLinks(pGrid, True, False, 0, 0)
        End If
        If pDraw Then
            m_BufferGraphics.Clear(PanelER.BackColor)
            DrawTableLinks(Nothing, False, pHitTest, pX, pY)
        End If
        ' The pens and caps go back to the unselected colour and the current link type, which the
        ' other drawing code expects.
        SetLinkPenColor(gcpLineUnSel, pRowColor)
        SetCaps(mCurLink)
    End Sub

    ''' <summary>
    ''' Each link is stored twice in mSourceTblCol: under the parent grid with flag False and under
    ''' the child grid with flag True. Only the parent's entry is drawn, with the parent as the
    ''' source and the child as the target, as DrawLink does.
    ''' </summary>
    Private Sub DrawTableLinks(ByVal pGrid As DataGridView, ByVal pErase As Boolean, ByVal pHitTest As Boolean, ByVal pX As Integer, ByVal pY As Integer)
        Dim vTblCol As Collection
        Dim vTargetTblCol As Collection
        Dim vParentGrd As DataGridView
        Dim vChildGrd As DataGridView
        Dim vLink As RELATIONSHIP
        Dim vI As Integer
        Dim vX1, vY1, vX2, vY2 As Integer

        For Each vTblCol In mSourceTblCol
            vParentGrd = CType(vTblCol.Item(1), DataGridView)
            If vParentGrd IsNot Nothing Then
                For vI = 2 To vTblCol.Count
                    vTargetTblCol = CType(vTblCol.Item(vI), Collection)
                    vChildGrd = CType(vTargetTblCol.Item(1), DataGridView)
                    vLink = CType(vTargetTblCol.Item(3), RELATIONSHIP)
                    If vTargetTblCol.Item(2) = False And (pGrid Is Nothing OrElse pGrid Is vParentGrd OrElse pGrid Is vChildGrd) Then
                        GetTableLinkLine(vParentGrd, vChildGrd, vX1, vY1, vX2, vY2)
                        If pHitTest And Not isLinkLineSelected Then
                            If DistanceToLine(pX, pY, vX1, vY1, vX2, vY2) <= 2 Then
                                isLinkLineSelected = True
                                mLinkDblClkSrcGrd = vParentGrd
                                mLinkDblClkTgtGrd = vChildGrd
                                mLinkRelationship = vLink
                            End If
                        End If
                        If pErase Then
                            SetLinkPenColor(PanelER.BackColor, PanelER.BackColor)
                        ElseIf isLinkLineSelected And vParentGrd Is mLinkDblClkSrcGrd And vChildGrd Is mLinkDblClkTgtGrd Then
                            SetLinkPenColor(gcpLineSel, gcpLineSel)
                        Else
                            SetLinkPenColor(gcpLineUnSel, pRowColor)
                        End If
                        DrawTableLink(vParentGrd, vChildGrd, vLink, vX1, vY1, vX2, vY2)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' The line of one link. ER notation joins the centres of the two title bars, cut back to the
    ''' grid borders; ETL notation runs from the child's exit stub to the parent's entry stub.
    ''' </summary>
    Private Sub GetTableLinkLine(ByRef pParentGrd As DataGridView, ByRef pChildGrd As DataGridView, ByRef pX1 As Integer, ByRef pY1 As Integer, ByRef pX2 As Integer, ByRef pY2 As Integer)
        Dim vIx As Integer = 0
        Dim vIy As Integer = 0
        If mERNotation Then
            pX1 = pParentGrd.Left + pParentGrd.Width / 2
            pY1 = pParentGrd.Top + pParentGrd.ColumnHeadersHeight / 2
            pX2 = pChildGrd.Left + pChildGrd.Width / 2
            pY2 = pChildGrd.Top + pChildGrd.ColumnHeadersHeight / 2
            GetIntersectionPoint(pX1, pY1, pX2, pY2, pChildGrd, vIx, vIy)
            If vIx > 0 Or vIy > 0 Then
                pX2 = vIx
                pY2 = vIy
            End If
            GetIntersectionPoint(pX1, pY1, pX2, pY2, pParentGrd, vIx, vIy)
            If vIx > 0 Or vIy > 0 Then
                pX1 = vIx
                pY1 = vIy
            End If
        Else
            GetEntryExitArrow(pChildGrd, False, pX1, pY1)
            GetEntryExitArrow(pParentGrd, True, pX2, pY2)
        End If
    End Sub

    ''' <summary>
    ''' Draws one link with the pens as they are set. Row links are drawn by ConnectRows from the
    ''' relation columns.
    ''' </summary>
    Private Sub DrawTableLink(ByRef pParentGrd As DataGridView, ByRef pChildGrd As DataGridView, ByVal pLink As RELATIONSHIP, ByVal pX1 As Integer, ByVal pY1 As Integer, ByVal pX2 As Integer, ByVal pY2 As Integer)
        Try
            If mERNotation Then
                SetCaps(pLink)
                m_BufferGraphics.DrawLine(pPen, pX1, pY1, pX2, pY2)
            ElseIf mShowRowLinks Then
                ConnectRows(pParentGrd, pChildGrd)
            Else
                DrawEntryExitArrow(pParentGrd, True, False)
                DrawEntryExitArrow(pChildGrd, False, False)
                m_BufferGraphics.DrawLine(pLinePen, pX1, pY1, pX2, pY2)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetLinkPenColor(ByVal pLineColor As Color, ByVal pRowLineColor As Color)
        pPen.Color = pLineColor
        pLinePen.Color = pLineColor
        pEntryPen.Color = pLineColor
        pExitPen.Color = pLineColor
        pRowEntryPen.Color = pRowLineColor
        pRowExitPen.Color = pRowLineColor
        pRowPen.Color = pRowLineColor
    End Sub

    ''' <summary>
    ''' Distance from the point pX, pY to the segment pX1, pY1 - pX2, pY2. For a segment of no
    ''' length it is the distance to its one point.
    ''' </summary>
    Private Shared Function DistanceToLine(ByVal pX As Integer, ByVal pY As Integer, ByVal pX1 As Integer, ByVal pY1 As Integer, ByVal pX2 As Integer, ByVal pY2 As Integer) As Double
        Dim vDX As Double = pX2 - pX1
        Dim vDY As Double = pY2 - pY1
        Dim vT As Double = 0
        If vDX <> 0 Or vDY <> 0 Then
            ' The foot of the perpendicular, kept within the segment's two ends.
            vT = ((pX - pX1) * vDX + (pY - pY1) * vDY) / (vDX * vDX + vDY * vDY)
            vT = Math.Max(0, Math.Min(1, vT))
        End If
        Return Math.Sqrt((pX1 + vT * vDX - pX) ^ 2 + (pY1 + vT * vDY - pY) ^ 2)
    End Function

#End Region

    ''' <summary>
    ''' Partner of DataGrdTbl_MouseMove and DataGrdTbl_MouseUp. In link mode the press starts the
    ''' link line at the pointer, in PanelER coordinates. Otherwise the cursor MouseMove chose
    ''' gives the drag: Hand on the title bar moves the grid, SizeNS on the bottom edge and SizeWE
    ''' on the right edge resize it. The shadow frame starts as the grid's screen rectangle;
    ''' mCurPosX, mCurPosY hold the grab point, inside the grid for a shadow drag and inside
    ''' PanelER for a live one.
    ''' </summary>
    Private Sub DataGrdTbl_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mWorking Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim pGrd As DataGridView = CType(sender, DataGridView)
        If mLink Then
            mLinkMouseDown = True
            m_X1 = pGrd.Left + e.X
            m_Y1 = pGrd.Top + e.Y
        Else
            ' under Mono the grid's own OnMouseMove sets its Cursor back to Default after the
            ' MouseMove handler chose one, so the choice is made again here at the press.
            DataGrdTbl_MouseMove(sender, New MouseEventArgs(MouseButtons.None, 0, e.X, e.Y, 0))
            mGrdMouseDown = (pGrd.Cursor = Cursors.Hand)
            mGrdDownResize = (pGrd.Cursor = Cursors.SizeNS)
            mGrdRightResize = (pGrd.Cursor = Cursors.SizeWE)
            GridMovingRect = PanelER.RectangleToScreen(pGrd.Bounds)
            If mShadowDrag Then
                mCurPosX = e.X
                mCurPosY = e.Y
            Else
                mCurPosX = pGrd.Left + e.X
                mCurPosY = pGrd.Top + e.Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cuts pImage into page-sized rectangles, row by row, from PrintDoc's page size less its
    ''' margins. Printing reads one rectangle per page from _pageRectangles; the preview array keeps
    ''' one more, empty slot at the end, as its reader stops one short of the upper bound.
    ''' </summary>
    Private Sub CalculatePages(ByVal pImage As Image, ByVal pPreview As Boolean)
        Dim vRects() As Rectangle
        Dim vX, vY As Integer
        Try
            With PrintDoc.DefaultPageSettings
                _PageWidth = .Bounds.Width - .Margins.Left - .Margins.Right
                _PageHeight = .Bounds.Height - .Margins.Top - .Margins.Bottom
            End With
            _PagesWide = Math.Ceiling(pImage.Width / _PageWidth)
            _PagesTall = Math.Ceiling(pImage.Height / _PageHeight)
            If pPreview Then
                ReDim _PreviewpageRectangles(_PagesWide * _PagesTall)
                vRects = _PreviewpageRectangles
            Else
                ReDim _pageRectangles(_PagesWide * _PagesTall - 1)
                vRects = _pageRectangles
            End If
            For vY = 0 To _PagesTall - 1
                For vX = 0 To _PagesWide - 1
                    vRects(vY * _PagesWide + vX) = New Rectangle(vX * _PageWidth, vY * _PageHeight, _PageWidth, _PageHeight)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws the owner-drawn status panel: its text in blue, on one line, centred vertically.
    ''' </summary>
    Private Sub StsBar_DrawItem(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StsBar.DrawItem
        Try
            Stssbp = sbdevent.Panel
            Stssf.LineAlignment = StringAlignment.Center
            Stssf.FormatFlags = StringFormatFlags.NoWrap
            MainRect = New RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height)
            sbdevent.Graphics.DrawString(Stssbp.Text, StsBar.Font, StsBrushColor, MainRect, Stssf)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Paints both tool strips with the scheme gradient before their items are drawn. With no
    ''' scheme colours set the gradient is transparent and the strip keeps its BackColor.
    ''' </summary>
    Private Sub ToolER_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ToolERLinks.Paint, ToolERTools.Paint
        Try
            ToolRec = sender.ClientRectangle
            GBrush = New LinearGradientBrush(ToolRec, mAppSchemeGradientBeginColor, mAppSchemeGradientEndColor, 90.0F)
            e.Graphics.FillRectangle(GBrush, ToolRec)
            GBrush.Dispose()
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
