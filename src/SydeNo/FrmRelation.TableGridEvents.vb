' Handles the mouse, keyboard, scroll and paint events of the table grids placed on the PanelER
' diagram canvas, along with tree-view drag and drop that adds tables and the sizing of the panel
' and its previews. Dragging a grid moves or resizes it either live or, when mShadowDrag is set,
' as a dashed reversible frame that is applied on mouse-up. In link mode, dragging from one grid
' to another records the relationship in the nested mSourceTblCol collections and draws the line
' into the buffer bitmap. Position, size and scroll changes are wrapped in MoveTableLinks calls,
' with True as the second argument before the change and True as the third after it, and then
' DrawFormOnPanel repaints the panel from m_BufferBitmap. Shared flags such as mWorking, mLink,
' mLinkMouseDown, mGrdMouseDown and the three resize flags carry state between mouse down, move
' and up.
#Region " Imports "
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
#End Region

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in one of two modes. In link mode it draws a rubber-band line. Otherwise, with the
    ''' left button held, it resizes or moves the grid, either live or as a reversible frame. It
    ''' then picks the grid's cursor from the zone under the mouse.
    ''' </summary>
    Private Sub DataGrdTbl_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Input is ignored while mWorking is set.
        If mWorking Then Exit Sub
        Dim pGrd As DataGridView = CType(sender, DataGridView)
        If mLink Then
            sender.Cursor = Cursors.Cross
            If mLinkMouseDown Then
                Dim mcpLoc As Point
                ' The line is drawn on the panel, so the cursor is converted to PanelER client
                ' coordinates rather than the grid's own coordinates.
                mcpLoc = PanelER.PointToClient(Cursor.Position)
                m_X2 = mcpLoc.X
                m_Y2 = mcpLoc.Y
                ' DrawForm first repaints the buffer over the whole panel, which erases the
                ' previous rubber-band line so only one line shows per move.
                Using gr As Graphics = PanelER.CreateGraphics
                    DrawForm(gr)
                    pPen.Color = Color.Gray
                    gr.DrawLine(pPen, m_X1, m_Y1, m_X2, m_Y2)
                End Using
            End If
        Else
            If (e.Button = Windows.Forms.MouseButtons.Left) Then
                If mGrdDownResize Then
                    ' The new bottom edge must stay below the column header and no lower than the
                    ' last row plus 2 pixels. With a 23-pixel header and 5 rows of 22 pixels, e.Y
                    ' must lie in 24..135.
                    If e.Y > pGrd.ColumnHeadersHeight And e.Y <= pGrd.RowCount * pGrd.RowTemplate.Height + pGrd.ColumnHeadersHeight + 2 Then
                        If mShadowDrag Then
                            ' DrawReversibleFrame inverts pixels, so drawing the same rectangle
                            ' again erases it. The previous frame is redrawn to remove it before
                            ' the new one is drawn. An empty GridOldRect means no frame is on
                            ' screen yet.
                            If GridOldRect.IsEmpty = False Then
                                ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                                pGrd.Refresh()
                            End If
                            Dim mcp As Point = PanelER.PointToScreen(New Point(pGrd.Location.X + (e.X - mCurPosX), pGrd.Location.Y + (e.Y - mCurPosY)))
                            ' e.Y is the cursor's offset from the grid's top in grid coordinates,
                            ' so the frame's bottom follows the cursor.
                            GridMovingRect.Height = e.Y
                            ' The frame is kept only if it lies wholly inside the panel's client
                            ' area. Otherwise it reverts to the last accepted rectangle, so it
                            ' stops at the panel edge.
                            If PanelER.ClientRectangle.Contains(PanelER.RectangleToClient(GridMovingRect)) Then
                                GridOldRect = GridMovingRect
                            Else
                                GridMovingRect = GridOldRect
                            End If
                            ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                        Else
                            ' Live resize: the links are updated around the height change and the
                            ' panel is repainted on every move.
                            MoveTableLinks(pGrd, True, False, False, 0, 0)
                            pGrd.Height = e.Y
                            MoveTableLinks(pGrd, False, True, False, 0, 0)
                            DrawFormOnPanel()
                        End If
                    End If
                ElseIf mGrdLeftResize Then
                ElseIf mGrdRightResize Then
                    ' Width may not shrink below the row header plus 20 pixels.
                    If e.X > pGrd.RowHeadersWidth + 20 Then
                        If mShadowDrag Then
                            If GridOldRect.IsEmpty = False Then
                                ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                                pGrd.Refresh()
                            End If
                            Dim mcp As Point = PanelER.PointToScreen(New Point(pGrd.Location.X + (e.X - mCurPosX), pGrd.Location.Y + (e.Y - mCurPosY)))
                            GridMovingRect.Width = e.X
                            If PanelER.ClientRectangle.Contains(PanelER.RectangleToClient(GridMovingRect)) Then
                                GridOldRect = GridMovingRect
                            Else
                                GridMovingRect = GridOldRect
                            End If
                            ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                        Else
                            MoveTableLinks(pGrd, True, False, False, 0, 0)
                            pGrd.Width = e.X
                            ' The first column fills the grid less 39 pixels, so a grid 200 wide
                            ' gets a 179-pixel column. MouseUp applies the same rule.
                            pGrd.Columns(0).Width = pGrd.Width - 39
                            MoveTableLinks(pGrd, False, True, False, 0, 0)
                            DrawFormOnPanel()
                        End If
                    End If
                End If
            End If
            ' Title-bar drag moves the grid. This check runs even after a resize branch above.
            If mGrdMouseDown And e.Button = Windows.Forms.MouseButtons.Left Then
                Dim mcp As Point
                If mShadowDrag Then
                    If GridOldRect.IsEmpty = False Then
                        ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                        pGrd.Refresh()
                    End If
                    ' The frame's position is the grid's location shifted by the cursor's offset
                    ' from mCurPosX/mCurPosY. It is converted to screen coordinates because
                    ' reversible frames are drawn on the screen.
                    mcp = PanelER.PointToScreen(New Point(pGrd.Location.X + (e.X - mCurPosX), pGrd.Location.Y + (e.Y - mCurPosY)))
                    GridMovingRect.X = mcp.X
                    GridMovingRect.Y = mcp.Y
                    If PanelER.ClientRectangle.Contains(PanelER.RectangleToClient(GridMovingRect)) Then
                        GridOldRect = GridMovingRect
                    Else
                        GridMovingRect = GridOldRect
                    End If
                    ControlPaint.DrawReversibleFrame(GridMovingRect, PanelER.BackColor, FrameStyle.Dashed)
                Else
                    Dim mcp1 As Point
                    mcp1 = PanelER.PointToClient(Cursor.Position)
                    ' A zero in mCurPosX or mCurPosY means no earlier sample exists, so the first
                    ' move only records the position. Later moves shift the grid by the change
                    ' since the last sample: from 100,50 to 110,45 gives Left +10 and Top −5. Each
                    ' axis is applied only if the grid stays strictly inside the panel.
                    If mCurPosX > 0 And mCurPosY > 0 Then
                        MoveTableLinks(pGrd, True, False, False, 0, 0)
                        If (pGrd.Top + (mcp1.Y - mCurPosY)) > 0 And (pGrd.Top + pGrd.Height + (mcp1.Y - mCurPosY)) < PanelER.Height Then
                            pGrd.Top += (mcp1.Y - mCurPosY)
                        End If
                        If (pGrd.Left + (mcp1.X - mCurPosX)) > 0 And (pGrd.Left + pGrd.Width + ((mcp1.X - mCurPosX)) < PanelER.Width) Then
                            pGrd.Left += (mcp1.X - mCurPosX)
                        End If
                        MoveTableLinks(pGrd, False, True, False, 0, 0)
                        DrawFormOnPanel()
                    End If
                    mCurPosX = mcp1.X
                    mCurPosY = mcp1.Y
                End If
            End If
            ' The zones are tested in order: header, bottom edge, left edge (no cursor change),
            ' right edge, then field area. All but the last change the cursor only from Default or
            ' Cross, so a resize cursor already shown survives edge jitter. The ±3-pixel bands
            ' give the edges a 7-pixel grab width.
            If e.Y < pGrd.ColumnHeadersHeight And (pGrd.Cursor = Cursors.Default Or pGrd.Cursor = Cursors.Cross) Then 'Title bar of table
                pGrd.Cursor = Cursors.Hand
            ElseIf e.Y >= pGrd.Height - 3 And e.Y <= pGrd.Height + 3 And (pGrd.Cursor = Cursors.Default Or pGrd.Cursor = Cursors.Cross) Then 'Bottom bar of table
                pGrd.Cursor = Cursors.SizeNS
            ElseIf e.X >= -3 And e.X <= +3 And (pGrd.Cursor = Cursors.Default Or pGrd.Cursor = Cursors.Cross) Then 'Left side of table
            ElseIf e.X >= pGrd.Width - 3 And e.X <= pGrd.Width + 3 And (pGrd.Cursor = Cursors.Default Or pGrd.Cursor = Cursors.Cross) Then 'Right side of table
                pGrd.Cursor = Cursors.SizeWE
            ElseIf e.Y >= pGrd.ColumnHeadersHeight Then 'field area of table
                pGrd.Cursor = Cursors.Default
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clears every selection. Grids whose row header shows the selection colour get the normal
    ''' colour back, the selection fields are reset, the links are redrawn, and all relation combos
    ''' and grids are emptied. mRelationshipDirty is left False.
    ''' </summary>
    Private Sub ResetActiveFocus()
        Dim pTmpTblGrd As DataGridView
        For Each mLinkDestTblGrd In PanelER.Controls
            If TypeOf mLinkDestTblGrd Is DataGridView Then
                pTmpTblGrd = CType(mLinkDestTblGrd, DataGridView)
                If pTmpTblGrd.RowHeadersDefaultCellStyle.BackColor = GrdSelectionColor Then
                    pTmpTblGrd.RowHeadersDefaultCellStyle.BackColor = GrdColor
                    pTmpTblGrd.ColumnHeadersDefaultCellStyle.BackColor = GrdColor
                End If
            End If
        Next
        isGridSelected = False
        isLinkLineSelected = False
        mLinkRelationship = -1
        mGridSelected = Nothing
        mLinkDblClkSrcGrd = Nothing
        mLinkDblClkTgtGrd = Nothing
        ' A Nothing grid with only the after-change flag set is passed, because no single grid
        ' changed here.
        MoveTableLinks(Nothing, False, True, False, 0, 0)
        DrawFormOnPanel()
        ButDelete.Enabled = False
        CmbTableLookup.SelectedIndex = -1
        CmbMainSource.SelectedIndex = -1
        CmbMainTarget.SelectedIndex = -1
        CmbSource.Items.Clear()
        CmbTarget.Items.Clear()
        CmbForeignKey.Items.Clear()
        CmbForeignKey.Text = ""
        CmbSource.SelectedIndex = -1
        CmbTarget.SelectedIndex = -1
        CmbForeignKey.SelectedIndex = -1
        CmbForeignKey.Text = ""
        CmbSource.Enabled = False
        CmbTarget.Enabled = False

        GrdSource.Rows.Clear()
        GrdTarget.Rows.Clear()
        GrdSourceToTarget.Rows.Clear()
        mRelationshipDirty = False
    End Sub

    ''' <summary>
    ''' Runs four independent steps in order: select a clicked grid, apply a finished shadow drag,
    ''' complete a link drag, and finally clear the drag state. GridOldRect is emptied first so the
    ''' next shadow drag starts without a frame to erase.
    ''' </summary>
    Private Sub DataGrdTbl_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mWorking Then Exit Sub
        Dim pLinkAdded As Boolean
        Dim pSourceGrid As DataGridView = CType(sender, DataGridView)
        Dim pSelectedItem As String = ""
        GridOldRect = Rectangle.Empty
        ' Selection happens only on a plain click with no link or resize in progress. The grid is
        ' reselected if it is not the current one or if the main source combo shows a different
        ' name.
        If Not mLink And Not mLinkMouseDown And Not mGrdDownResize And Not mGrdLeftResize And Not mGrdRightResize Then
            If CmbMainSource.SelectedIndex > -1 Then
                pSelectedItem = CmbMainSource.Items(CmbMainSource.SelectedIndex)
            End If
            If pSourceGrid IsNot mGridSelected Or pSelectedItem <> pSourceGrid.Name Then
                ResetActiveFocus()
                pSourceGrid.RowHeadersDefaultCellStyle.BackColor = GrdSelectionColor
                pSourceGrid.ColumnHeadersDefaultCellStyle.BackColor = GrdSelectionColor
                ButDelete.Enabled = True
                isGridSelected = True
                mGridSelected = pSourceGrid
                ' mDropDownChange is True only while SetActiveTableInDropDown runs.
                mDropDownChange = True
                SetActiveTableInDropDown(pSourceGrid.Name)
                mDropDownChange = False
            End If
        End If
        ' Applies the final frame of a shadow drag. A resize copies both the frame's width and
        ' height, while a move converts the frame's screen position back to panel coordinates.
        If Not mLink And Not mLinkMouseDown And (mGrdMouseDown Or mGrdDownResize Or mGrdLeftResize Or mGrdRightResize) And mShadowDrag Then
            ' Zeroing these makes the next live move start by recording a fresh position.
            mCurPosX = 0
            mCurPosY = 0
            MoveTableLinks(pSourceGrid, True, False, False, 0, 0)
            If mGrdDownResize Or mGrdLeftResize Or mGrdRightResize Then
                pSourceGrid.Height = GridMovingRect.Height
                pSourceGrid.Width = GridMovingRect.Width
                pSourceGrid.Columns(0).Width = pSourceGrid.Width - 39
            Else
                pSourceGrid.Location = PanelER.PointToClient(New Point(GridMovingRect.X, GridMovingRect.Y))
            End If
            MoveTableLinks(pSourceGrid, False, True, False, 0, 0)
            Me.Refresh()
            ' under Mono the form's Refresh invalidates only its own children, not PanelER inside them.
            DrawFormOnPanel()
            GridMovingRect = Rectangle.Empty
        End If
        ' The drop target is whichever panel child lies under the cursor. Only a DataGridView
        ' counts, so releasing over empty canvas records nothing.
        If mLink And mLinkMouseDown Then
            mLinkDestTblGrd = Nothing
            mLinkDestTblGrd = PanelER.GetChildAtPoint(PanelER.PointToClient(Cursor.Position))

            If mLinkDestTblGrd IsNot Nothing And TypeOf mLinkDestTblGrd Is DataGridView Then
                ' Without ER notation, entry and exit arrows are drawn and their points are
                ' fetched into m_X1..m_Y2. With ER notation, the line runs toward the middle of
                ' the target's title bar: a target at 300,100 that is 160 wide with a 24-pixel
                ' header gives 380,112. The line is then clipped to both grids' borders, and a 0,0
                ' result keeps the unclipped point.
                If Not mERNotation Then
                    pLinePen.Color = gcpLineUnSel
                    pEntryPen.Color = gcpLineUnSel
                    pExitPen.Color = gcpLineUnSel
                    DrawEntryExitArrow(pSourceGrid, True, False)
                    DrawEntryExitArrow(mLinkDestTblGrd, False, False)
                    GetEntryExitArrow(pSourceGrid, True, m_X2, m_Y2)
                    GetEntryExitArrow(mLinkDestTblGrd, False, m_X1, m_Y1)
                    pLinePen.Color = gcpLineUnSel
                Else
                    Dim pGrd As DataGridView = CType(mLinkDestTblGrd, DataGridView)
                    Dim mcp As Point = New Point(mLinkDestTblGrd.Location.X + (mLinkDestTblGrd.Width / 2), mLinkDestTblGrd.Location.Y + (pGrd.ColumnHeadersHeight / 2))
                    m_X2 = mcp.X
                    m_Y2 = mcp.Y
                    Dim mIx As Integer = 0
                    Dim mIy As Integer = 0
                    GetIntersectionPoint(m_X1, m_Y1, m_X2, m_Y2, pGrd, mIx, mIy)
                    If mIx > 0 Or mIy > 0 Then
                        m_X2 = mIx
                        m_Y2 = mIy
                    End If
                    GetIntersectionPoint(m_X1, m_Y1, m_X2, m_Y2, pSourceGrid, mIx, mIy)
                    If mIx > 0 Or mIy > 0 Then
                        m_X1 = mIx
                        m_Y1 = mIy
                    End If
                    pPen.Color = gcpLineUnSel
                End If

                ' The link is stored both ways: target under source with flag False, and source
                ' under target with flag True. Only the first result decides whether the line is
                ' drawn.
                pLinkAdded = AddTableLinks(pSourceGrid, mLinkDestTblGrd, False)
                AddTableLinks(mLinkDestTblGrd, pSourceGrid, True)
                'Draw line in buffer bitmap
                If pLinkAdded Then
                    If Not mERNotation Then
                        ' Drawing into the buffer bitmap makes the line survive every later
                        ' DrawForm repaint.
                        m_BufferGraphics.DrawLine(pLinePen, m_X1, m_Y1, m_X2, m_Y2)
                    Else
                        m_BufferGraphics.DrawLine(pPen, m_X1, m_Y1, m_X2, m_Y2)
                    End If
                Else
                    ' For a link that already exists, the arrows just drawn are painted over in
                    ' the background colour to erase them.
                    If Not mERNotation Then
                        pEntryPen.Color = PanelER.BackColor
                        pExitPen.Color = PanelER.BackColor
                        pLinePen.Color = PanelER.BackColor
                        DrawEntryExitArrow(pSourceGrid, True, False)
                        DrawEntryExitArrow(mLinkDestTblGrd, False, False)
                    End If
                End If
            End If
            DrawFormOnPanel()
            ResetActiveFocus()
            SetActiveTableInDropDown(pSourceGrid.Name)
        End If
        ' mGrdMouseDown is cleared here only in shadow mode. The resize flags are cleared last
        ' because the steps above read them.
        If mShadowDrag Then
            mGrdMouseDown = False
        End If
        ShowPreview()
        ResetLinkDraw()
        mGrdDownResize = False: mGrdLeftResize = False: mGrdRightResize = False
    End Sub

    ''' <summary>
    ''' mSourceTblCol is a 1-based VB Collection of per-table collections. In each one, item 1 is
    ''' the source grid and items 2..n are entries of the form [target grid, flag, mCurLink]. The
    ''' source entry is found by grid Name and created if absent. Returns False when the same target
    ''' name and flag already exist, otherwise appends an entry and returns True.
    ''' </summary>
    Private Function AddTableLinks(ByRef cSourceTable As DataGridView, ByRef cTargetTable As DataGridView, ByVal mIsSubItemSource As Boolean) As Boolean

        Dim mAdded As Boolean
        Dim I As Integer
        Dim pFound As Boolean = False
        I = 0
        Dim mIsItemSource As Boolean
        Dim pSourceGrid As DataGridView = Nothing
        Dim pTargetGrid As DataGridView = Nothing
        mIsItemSource = False
        mAdded = False

        ' mTblCol is a shared field used as the loop variable. Exit For leaves it on the matching
        ' entry, which the code below extends.
        For Each mTblCol In mSourceTblCol
            pSourceGrid = CType(mTblCol.Item(1), DataGridView)
            If pSourceGrid IsNot Nothing Then
                If pSourceGrid.Name = cSourceTable.Name Then
                    pFound = True
                    Exit For
                End If
            End If

        Next
        If Not pFound Then
            mTblCol = New Collection
            mTblCol.Add(cSourceTable)
            mSourceTblCol.Add(mTblCol)
        End If
        If mTblCol IsNot Nothing Then
            ' Index 1 holds the source grid, so target entries start at 2.
            For I = 2 To mTblCol.Count
                mTargetTblCol = CType(mTblCol.Item(I), Collection)
                pTargetGrid = CType(mTargetTblCol.Item(1), DataGridView)
                mIsItemSource = CType(mTargetTblCol.Item(2), Boolean)
                If pTargetGrid.Name = cTargetTable.Name And mIsItemSource = mIsSubItemSource Then
                    Exit Function
                End If
            Next
            mTargetTblCol = New Collection
            mTargetTblCol.Add(cTargetTable)
            mTargetTblCol.Add(mIsSubItemSource)
            mTargetTblCol.Add(mCurLink)
            mTblCol.Add(mTargetTblCol)
            mAdded = True
        End If
        Return mAdded
    End Function

    ''' <summary>
    ''' The Delete key removes the current selection through DeleteObject unless mWorking is set.
    ''' </summary>
    Private Sub DataGrdTbl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            If mWorking Then Exit Sub
            DeleteObject()
        End If
    End Sub

    ''' <summary>
    ''' mScrolling blocks re-entry, because setting FirstDisplayedScrollingRowIndex below can raise
    ''' Scroll again.
    ''' </summary>
    Private Sub DataGrdTbl_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        If mScrolling Then Exit Sub
        mScrolling = True
        Dim gg As DataGridView = CType(sender, DataGridView)
        Dim mValue As Integer = 0
        Dim cFirstRowIndex As Integer
        Dim mStrText As String
        cFirstRowIndex = gg.FirstDisplayedScrollingRowIndex
        ' Tag holds "<number>,<first visible row>". Val keeps the leading number, and the new
        ' first row replaces the tail.
        mStrText = gg.Tag.ToString
        gg.Tag = Val(mStrText) & "," & cFirstRowIndex.ToString
        If mStrText Is Nothing Then mStrText = ""
        If mStrText.Contains(",") Then
            ' Mid is 1-based and LastIndexOf is 0-based, so +2 starts just past the comma. For
            ' "7,3" the comma is at index 1, Mid starts at 3, and mValue is 3.
            mValue = Val(Mid(mStrText, mStrText.LastIndexOf(",") + 2))
        End If
        ' The grid is scrolled back to the previous first row so the before-change link call sees
        ' the old row positions, then scrolled to the new row for the after-change call.
        gg.FirstDisplayedScrollingRowIndex = mValue
        MoveTableLinks(gg, True, False, False, 0, 0)
        gg.FirstDisplayedScrollingRowIndex = cFirstRowIndex
        MoveTableLinks(gg, False, True, False, 0, 0)
        DrawFormOnPanel()
        mScrolling = False
    End Sub

    ''' <summary>
    ''' Draws each row's 1-based number in its row header, using the header's fore colour and the
    ''' grid's default font, offset 2,4 from the row's corner. sender is used late-bound.
    ''' </summary>
    Private Sub DataGrdTbl_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        Dim pForeColor As Color = sender.RowHeadersDefaultCellStyle.ForeColor
        Dim listRowStyle As SolidBrush = New SolidBrush(pForeColor)
        Try
            e.Graphics.DrawString((e.RowIndex + 1).ToString, sender.DefaultCellStyle.Font, listRowStyle, e.RowBounds.Location.X + 2, e.RowBounds.Location.Y + 4)
        Finally
            listRowStyle.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' With pEraseLink False the whole source table goes: its own entry is dropped, and in every
    ''' other entry any target named cTargetGrdTable is removed. With pEraseLink True only the
    ''' source's entry is searched, and only targets whose flag differs from bSourceTbl are removed.
    ''' </summary>
    Private Sub DeleteTableInCollection(ByRef cSourceGrdTable As DataGridView, ByRef cTargetGrdTable As DataGridView, ByVal pEraseLink As Boolean, ByVal bSourceTbl As Boolean)
        Dim J As Integer = 0

        If pEraseLink = False Then
            DeleteRelationInCol(cTargetGrdTable.Name, "", "", True)
        Else
            If bSourceTbl = False Then
                DeleteRelationInCol(cTargetGrdTable.Name, "", cSourceGrdTable.Name, False)
            End If
        End If
        J = mSourceTblCol.Count
        ' Both loops run from the end so that Remove does not shift indices not yet visited.
        Do While (J >= 1)
            mTblCol = CType(mSourceTblCol.Item(J), Collection)
            pSourceGrid = CType(mTblCol.Item(1), DataGridView)
            If pSourceGrid IsNot Nothing Then
                If pSourceGrid.Name = cSourceGrdTable.Name And Not pEraseLink Then
                    mSourceTblCol.Remove(J)
                ElseIf pSourceGrid.Name = cSourceGrdTable.Name Or Not pEraseLink Then
                    pI = mTblCol.Count
                    Do While pI >= 2
                        mTargetTblCol = CType(mTblCol.Item(pI), Collection)
                        pTargetGrid = CType(mTargetTblCol.Item(1), DataGridView)
                        If pTargetGrid IsNot Nothing And (pEraseLink = False Or mTargetTblCol.Item(2) <> bSourceTbl) Then
                            If pTargetGrid.Name = cTargetGrdTable.Name Then
                                mTblCol.Remove(pI)
                            End If
                        End If
                        pI = pI - 1
                    Loop
                End If
            End If
            J = J - 1
        Loop

    End Sub

    ''' <summary>
    ''' Deletes a table or a single link, wrapped in the usual before/after MoveTableLinks calls and
    ''' a repaint. Any exception is shown in a message box rather than propagated.
    ''' </summary>
    Private Sub DeleteTblGrid(ByRef pSourceGrdTable As DataGridView, ByRef pTargetGrdTable As DataGridView, _
        ByVal pEraseLink As Boolean, ByVal bSourceTbl As Boolean)
        Dim I As Integer = 0
        Dim mMsg As String = ""
        Try
            MoveTableLinks(pSourceGrdTable, True, False, False, 0, 0)
            DeleteTableInCollection(pSourceGrdTable, pTargetGrdTable, pEraseLink, bSourceTbl)
            If pEraseLink = False Then
                mMsg = pSourceGrdTable.Name
                PanelER.Controls.Remove(pSourceGrdTable)
                ' The same index is removed from all three combos, which relies on CmbTableLookup,
                ' CmbMainSource and CmbMainTarget listing the same names in the same order.
                I = CmbTableLookup.Items.Count - 1
                While I >= 0
                    If CmbTableLookup.Items(I) = mMsg Then
                        CmbTableLookup.Items.RemoveAt(I)
                        CmbMainSource.Items.RemoveAt(I)
                        CmbMainTarget.Items.RemoveAt(I)
                        LblTblCount.Text = " Table Count : " & CmbTableLookup.Items.Count
                        ResetActiveFocus()
                        Exit While
                    End If
                    I = I - 1
                End While
            End If
            MoveTableLinks(pSourceGrdTable, False, True, False, 0, 0)
            DrawFormOnPanel()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the buffer with a bitmap of the panel's current size, cleared to the background
    ''' colour, and copies the old buffer in at the top-left. Growing the panel keeps the drawn
    ''' lines, and shrinking it crops them. The old Graphics and bitmap are disposed.
    ''' </summary>
    Private Sub SaveSnapshot()
        Dim pSize As Size = (PanelER.Size)
        Dim bitmap As Bitmap
        Using pPanelGraphics As Graphics = PanelER.CreateGraphics
            bitmap = New Bitmap(pSize.Width, PanelER.Size.Height, pPanelGraphics)
        End Using
        ' Create a graphics object to translate the original Image to bmp
        If m_BufferGraphics IsNot Nothing Then m_BufferGraphics.Dispose()
        m_BufferGraphics = Graphics.FromImage(bitmap)
        m_BufferGraphics.Clear(PanelER.BackColor)
        If m_BufferBitmap IsNot Nothing Then
            ' Draw the original Image
            m_BufferGraphics.DrawImage(m_BufferBitmap, 0, 0)
            m_BufferBitmap.Dispose()
        End If
        m_BufferBitmap = bitmap
    End Sub
    ''' <summary>
    ''' Shows PreviewImage, after CaptureScreen(False), in both the preview and the layout picture
    ''' boxes.
    ''' </summary>
    Private Sub ShowPreview()
        CaptureScreen(False)
        PicPreview.Image = PreviewImage
        PicLayout.Image = PreviewImage
    End Sub

    ''' <summary>
    ''' Fits the preview panel to its parent at the PanelERMaxHeight:PanelERMaxWidth ratio. For a
    ''' 2000×1000 maximum and a 405×300 parent, 0.5×400 = 200 fits, so the panel is 400×195 with top
    ''' 52.5, stored as an integer. When the ratio would be too tall, the panel fills the parent
    ''' less 5 pixels.
    ''' </summary>
    Private Sub ResizePreviewWindow()
        With PnlERPreview
            .Left = 0
            If (PanelERMaxHeight / PanelERMaxWidth) * (.Parent.Width - 5) > .Parent.Height Then
                .Top = 0
                .Width = .Parent.Width - 5
                .Height = .Parent.Height - 5
            Else
                .Width = .Parent.Width - 5
                .Height = (PanelERMaxHeight / PanelERMaxWidth) * .Width - 5
                .Top = (.Parent.Height / 2) - (.Height / 2)
                If .Top + .Height > .Parent.Height Then
                    .Top = 0
                End If
            End If
        End With
        ' A cursor label left outside its resized picture is moved back to the origin.
        If LblPreviewCursor.Left > PicPreview.Width Or LblPreviewCursor.Top > PicPreview.Height Then
            LblPreviewCursor.Left = 0
            LblPreviewCursor.Top = 0
        End If
        With PnlLayout
            .Left = 0
            .Top = 0
            .Width = ERSplitContain.Panel2.Width - 10
            .Height = ERSplitContain.Panel2.Height - 40
        End With
        If LblLayoutCursor.Left > PicLayout.Width Or LblLayoutCursor.Top > PicLayout.Height Then
            LblLayoutCursor.Left = 0
            LblLayoutCursor.Top = 0
        End If

    End Sub

    ''' <summary>
    ''' Repaints the panel from the buffer through a temporary Graphics that is disposed at once.
    ''' </summary>
    Private Sub DrawFormOnPanel()
        Using gr As Graphics = PanelER.CreateGraphics
            DrawForm(gr)
        End Using
    End Sub

    Private Sub DrawForm(ByVal gr As Graphics)
        ' The panel is cleared first so that nothing outside the buffer bitmap remains.
        gr.Clear(PanelER.BackColor)
        If m_BufferBitmap IsNot Nothing Then
            gr.DrawImage(m_BufferBitmap, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Loads children lazily. A lone "dbgetempty" placeholder child is removed, and LoadDBTables
    ''' runs only when the node has no children, so nodes with real children are not reloaded.
    ''' </summary>
    Private Sub TreeTables_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeTables.BeforeExpand
        Dim mTreeNodeSel As TreeNode
        mTreeNodeSel = e.Node
        If mTreeNodeSel Is Nothing Then Exit Sub
        If mTreeNodeSel.GetNodeCount(False) = 1 AndAlso mTreeNodeSel.Nodes(0).Text = "dbgetempty" Then
            mTreeNodeSel.Nodes(0).Remove()
        End If
        If mTreeNodeSel.GetNodeCount(False) = 0 Then
            LoadDBTables(mTreeNodeSel)
        End If
    End Sub

    Private Sub TreeTables_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeTables.DragOver
    End Sub
    ''' <summary>
    ''' Double-click adds the table at 0,0. Clearing mTreeNodeDrag stops the following mouse move
    ''' from starting a drag.
    ''' </summary>
    Private Sub TreeTables_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeTables.NodeMouseDoubleClick
        Dim mTreeNodeSel As TreeNode
        mTreeNodeSel = e.Node
        mTreeNodeDrag = False
        TreeNodeAddPanel(mTreeNodeSel, New Point(0, 0))
    End Sub
    Private Sub TreeTables_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeTables.MouseDown
        Dim mTreeNode As TreeNode
        ' A press arms the drag, and the first MouseMove with a selected node starts it.
        mTreeNodeDrag = True
        mTreeNode = TreeTables.GetNodeAt(e.X, e.Y)
        If mTreeNode IsNot Nothing Then
            TreeTables.SelectedNode = mTreeNode
        End If
    End Sub
    Private Sub TreeTables_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeTables.MouseMove
        If TreeTables.SelectedNode IsNot Nothing And mTreeNodeDrag Then
            ' DoDragDrop is blocking, so the flag is cleared only after the drop ends, giving one
            ' drag per press.
            TreeTables.DoDragDrop(TreeTables.SelectedNode, DragDropEffects.Move)
            mTreeNodeDrag = False
        End If
    End Sub
    Private Sub TreeTables_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeTables.MouseUp
        mTreeNodeDrag = False
    End Sub
    Private Sub PanelER_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PanelER.DragOver
        ' Only TreeNode data can be dropped on the canvas.
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub PanelER_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PanelER.DragDrop
        Dim selectedNode As TreeNode
        ' The drop point arrives in screen coordinates and is converted to panel coordinates
        ' below.
        selectedNode = e.Data.GetData(e.Data.GetFormats()(0), True)
        If selectedNode IsNot Nothing Then TreeNodeAddPanel(selectedNode, PanelER.PointToClient(New Point(e.X, e.Y)))
    End Sub
    Private Sub PanelER_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelER.LocationChanged
        ' Keeps Left in −Width..0 and Top in −Height..0, snapping back to 0 when out of range. A
        ' panel 1000 wide may sit at Left −1000 but not at −1001 or +1.
        If PanelER.Left > 0 Or PanelER.Left < -PanelER.Width Then
            PanelER.Left = 0
        End If
        If PanelER.Top > 0 Or PanelER.Top < -PanelER.Height Then
            PanelER.Top = 0
        End If
    End Sub
    Private Sub PanelER_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelER.Resize
        ' If either dimension exceeds its maximum, both are set to the maximums.
        If PanelER.Height > PanelERMaxHeight Or PanelER.Width > PanelERMaxWidth Then
            PanelER.Width = PanelERMaxWidth
            PanelER.Height = PanelERMaxHeight
        End If
    End Sub
    Private Sub PanelER_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelER.MouseDoubleClick
    End Sub

End Class
End Namespace
