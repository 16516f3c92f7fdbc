' Sets up the entity-relationship diagram window and creates the table boxes placed on it. On load
' the form copies connection and colour settings from FrmDBGet, makes the drawing panel about
' three times the form's size, and prepares the arrow pens, cursor labels, owner-drawn tabs and
' side grids. On first show it sizes and centres itself, builds the preview and starts loading
' tables. Callers such as NewTblGrid pass AddTblGrid a column array whose index 0 is left empty.
' AddTblGrid builds a read-only DataGridView, saves its full height in Tag, collapses it to its
' header, finds a free spot on PanelER and makes it the selected box, and a header double click
' switches a box between collapsed and expanded.
Imports Microsoft.Office.Interop
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    Private Sub FrmRelation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "Entity-Relationships - " & FrmDBGet.CmbServerRef.Text
        mDBName = FrmDBGet.CmbDatabaseRef.Text
        mShowRowLinks = False
        mShowRowLinks = True
        mPrimaryColor = Color.Red
        mForeignColor = Color.Purple
        mUniqueColor = Color.Blue
        LblPrimaryColor.ForeColor = mPrimaryColor
        LblUniqueColor.ForeColor = mUniqueColor
        LblForeignColor.ForeColor = mForeignColor
        ' Server type and unwanted-user lists are copied into this form's own fields at load, so
        ' later changes on FrmDBGet are not seen here.
        mERConnectionServerType = FrmDBGet.mConnectionServerType
        mEROraUnwantedUsers = FrmDBGet.gOraUnwantedUsers
        mERDB2UnwantedUsers = FrmDBGet.gDB2UnwantedUsers
        mERLastSelServerType = FrmDBGet.mLastSelServerType
        GrdColor = Color.AliceBlue
        mAppSchemeColor = FrmDBGet.gAppSchemeColor
        mAppSchemeGradientBeginColor = FrmDBGet.gAppSchemeGradientBeginColor
        mAppSchemeGradientEndColor = FrmDBGet.gAppSchemeGradientEndColor
        mAppInfoViewColor = FrmDBGet.gAppInfoViewColor
        StsBarPnl1.Style = StatusBarPanelStyle.OwnerDraw
        ERSplitContain.Panel2.BackColor = GrdColor
        ToolERLinks.Visible = True
        ToolERTools.BackColor = GrdColor
        ToolERLinks.BackColor = GrdColor
        ButDelete.Enabled = False
        ConMnuDelete.Text = "Remove"
        PanelER.BackColor = Color.White
        ' The drawing surface is three times the form height and three times the width less 400;
        ' for an 800x600 form that is 2000 wide and 1800 high. AddTblGrid's auto-placement keeps
        ' boxes inside these bounds.
        PanelERMaxHeight = Me.Height * 3
        PanelERMaxWidth = Me.Width * 3 - 400
        PanelER.Width = PanelERMaxWidth
        PanelER.Height = PanelERMaxHeight
        ' The arrow cap becomes the end cap of both link pens, while mNo_Cap, built on an empty
        ' path, is the start cap, so nothing extra is drawn where a link begins.
        mArrow_Cap.WidthScale = 3
        mArrow_Cap.BaseCap = LineCap.Square
        mArrow_Cap.Height = 2
        ' The stroke path is a flat bar from x -6 to x 6 at y -5, which mLine_Cap draws across a
        ' line end.
        mLine_Path.AddLine(-6, -5, 6, -5)
        mLine_Cap = New Drawing2D.CustomLineCap(Nothing, mLine_Path)
        mNo_Cap = New Drawing2D.CustomLineCap(Nothing, New Drawing2D.GraphicsPath)
        mDefaultTblGrdHeight = 25
        pEntryPen.CustomStartCap = mNo_Cap
        pEntryPen.CustomEndCap = mArrow_Cap
        pRowEntryPen.CustomStartCap = mNo_Cap
        pRowEntryPen.CustomEndCap = mArrow_Cap
        ' Both cursor labels, one on PicPreview and one on PicLayout, get the same 20x20
        ' transparent bordered box and the same three mouse handlers.
        With LblPreviewCursor
            .Name = "LblPreviewCursor"
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .BackColor = Color.Transparent
            .Cursor = Cursors.Hand
            .Visible = True
            .Parent = PicPreview
            .Top = 0
            .Left = 0
            .AutoSize = False
            .Width = 20
            .Height = 20
            .Text = ""
            AddHandler .MouseDown, AddressOf LblCursor_MouseDown
            AddHandler .MouseMove, AddressOf LblCursor_MouseMove
            AddHandler .MouseUp, AddressOf LblCursor_MouseUp
        End With
        With LblLayoutCursor
            .Name = "LblLayoutCursor"
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .BackColor = Color.Transparent
            .Cursor = Cursors.Hand
            .Visible = True
            .Parent = PicLayout
            .Top = 0
            .Left = 0
            .AutoSize = False
            .Width = 20
            .Height = 20
            .Text = ""
            AddHandler .MouseDown, AddressOf LblCursor_MouseDown
            AddHandler .MouseMove, AddressOf LblCursor_MouseMove
            AddHandler .MouseUp, AddressOf LblCursor_MouseUp
        End With
        ' Tabsf is the string format TabTables_DrawItem uses for every tab caption: left aligned,
        ' centred vertically, never wrapped.
        Tabsf.Alignment = StringAlignment.Near
        Tabsf.LineAlignment = StringAlignment.Center
        Tabsf.FormatFlags = StringFormatFlags.NoWrap
        TabTools.DrawMode = TabDrawMode.OwnerDrawFixed
        TabTools.BackColor = GrdColor
        TabRelationships.BackColor = GrdColor
        TabLayout.BackColor = GrdColor
        TabTools.TabStop = False
        ' TabTools and TabTables share one DrawItem handler, which finds the tab control through
        ' sender.
        AddHandler TabTools.DrawItem, AddressOf TabTables_DrawItem
        TabTables.DrawMode = TabDrawMode.OwnerDrawFixed
        TabPreview.BackColor = GrdColor
        TabTables.TabStop = False
        AddHandler TabTables.DrawItem, AddressOf TabTables_DrawItem
        CmbTableLookup.Width = 200
        CmbTableLookup.DropDownWidth = 300
        CmbSource.DropDownWidth = 300
        CmbTarget.DropDownWidth = 300
        CmbForeignKey.DropDownWidth = 300
        CmbMainSource.DropDownWidth = 300
        CmbMainTarget.DropDownWidth = 300
        CmbSource.Sorted = True
        CmbTarget.Sorted = True
        CmbForeignKey.Sorted = True
        CmbMainSource.Sorted = True
        CmbMainTarget.Sorted = True
        CmbSchema.DropDownWidth = 200
        MainSplitContain.BackColor = mAppSchemeColor
        ERSplitContain.BackColor = mAppSchemeColor
        ' With no printer installed the page settings cannot be read; the rest of the load still
        ' runs, and printing reports the missing printer itself.
        Try
            With PrintDoc.DefaultPageSettings
                .Landscape = True
                .Margins.Left = 0
                .Margins.Right = 0
                .Margins.Top = 0
                .Margins.Bottom = 0
                If gLegalPaperSize IsNot Nothing Then
                    .PaperSize = gLegalPaperSize
                End If
            End With
        Catch ex As Exception
        End Try
        ' Same text format that NewTblGrid writes after each table is added.
        LblTblCount.Text = " Table Count : 0"
        ConMnuDelete.Image = ButDelete.Image
        SetTablesGridLayout(GrdSource)
        SetTablesGridLayout(GrdTarget)
        SetLinkTablesGridLayout()
        ' The two click handlers are called directly with Nothing arguments at the end of load,
        ' once every control they might touch has been set up.
        ButShortName_Click(Nothing, Nothing)
        ButETLNotation_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Fills the tab's rectangle with the scheme colour, or the gradient end colour when selected,
    ''' and draws the caption inside it; sender is late bound, so any TabControl wired here works,
    ''' and a drawing error is swallowed so the rest of the paint continues.
    ''' </summary>
    Private Sub TabTables_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' Static locals are shared by every tab control using this handler, but each call
        ' overwrites them before reading, so no value carries between calls.
        Static TabClr As Color
        Static TabRec As Rectangle
        Try
            ' A state that includes Selected gets the gradient end colour.
            TabClr = IIf((e.State And DrawItemState.Selected) = DrawItemState.Selected, mAppSchemeGradientEndColor, mAppSchemeColor)
            TabRec = sender.GetTabRect(e.Index)
            Using TabBrush As New SolidBrush(TabClr)
                e.Graphics.FillRectangle(TabBrush, TabRec)
            End Using
            e.Graphics.DrawString(sender.TabPages(e.Index).Text, Me.Font, Brushes.Black, TabRec, Tabsf)
            e.DrawFocusRectangle()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enforces a 500x550 minimum; setting Width or Height inside Resize raises Resize again, and
    ''' that call passes the checks.
    ''' </summary>
    Private Sub FrmRelation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.Width < 500 Then
            Me.Width = 500
        End If
        If Me.Height < 550 Then
            Me.Height = 550
        End If
        ' With the links toolbar on top the split container starts below both toolbars, e.g.
        ' toolbars of 25 each give Top 50 and, for a 650-high form with a 22-high status bar,
        ' Height 650-50-22-25 = 553; docked left it starts after the toolbar's width instead.
        If ToolERLinks.Dock = DockStyle.Top Then
            MainSplitContain.Top = ToolERTools.Height + ToolERLinks.Height
            MainSplitContain.Left = 0
            MainSplitContain.Height = Me.Height - MainSplitContain.Top - StsBar.Height - ToolERTools.Height
            MainSplitContain.Width = Me.Width
        ElseIf ToolERLinks.Dock = DockStyle.Left Then
            MainSplitContain.Top = ToolERTools.Height
            MainSplitContain.Left = ToolERLinks.Width
            MainSplitContain.Height = Me.Height - MainSplitContain.Top - StsBar.Height - ToolERTools.Height
            MainSplitContain.Width = Me.Width - MainSplitContain.Left
        End If
    End Sub
    ''' <summary>
    ''' Adds a table box with a single placeholder column under the given name, unless a box with
    ''' that name is already on the sheet.
    ''' </summary>
    Private Sub NewTblGrid(ByVal TblName As String)
        Dim mTblName As String = ""
        ' The column dimension starts at upper bound 0 and is grown to 1, so the one placeholder
        ' column sits at index 1; AddTblGrid reads from index 1 and never uses index 0.
        Dim mTblColumns(6, 0) As String
        mTblName = "Test_Table"
        mTblName = TblName
        ReDim Preserve mTblColumns(6, mTblColumns.GetUpperBound(1) + 1)
        mTblColumns(0, mTblColumns.GetUpperBound(1)) = "Column_A"
        mTblColumns(1, mTblColumns.GetUpperBound(1)) = "VARCHAR2(100)"
        mTblColumns(2, mTblColumns.GetUpperBound(1)) = "NOT NULL"
        mTblColumns(3, mTblColumns.GetUpperBound(1)) = "P"
        mTblColumns(4, mTblColumns.GetUpperBound(1)) = "FKEY"
        mTblColumns(5, mTblColumns.GetUpperBound(1)) = "FKEYName"
        mTblColumns(6, mTblColumns.GetUpperBound(1)) = "FKEYPos"
        ' On a duplicate name nothing is added and the lookup lists stay unchanged.
        If isTableDuplicate(mTblName) Then
            System.Windows.Forms.MessageBox.Show("This table has already been added to the sheet." & vbNewLine & vbNewLine & mTblName & vbNewLine & vbNewLine, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Point (0,0) asks AddTblGrid to choose a free position itself.
        AddTblGrid(mTblName, mTblColumns, New Point(0, 0), False)
        CmbTableLookup.Items.Add(mTblName)
        CmbMainSource.Items.Add(mTblName)
        CmbMainTarget.Items.Add(mTblName)
        LblTblCount.Text = " Table Count : " & CmbTableLookup.Items.Count
        CmbTableLookup.Sorted = True
        ' mDropDownChange is True only while SetActiveTableInDropDown runs, so code reading it can
        ' tell this selection came from here.
        mDropDownChange = True
        SetActiveTableInDropDown(mTblName)
        mDropDownChange = False
    End Sub
    ''' <summary>
    ''' Builds one table box: seven columns, only the first visible, one row per entry from index 1
    ''' of TblColumns. It is placed at pPoint, or auto-placed when pPoint is (0,0), and sized
    ''' explicitly only when both optional sizes are positive. pDBERGen switches to the tighter
    ''' row-of-seven layout and skips scrolling the view to the new box.
    ''' </summary>
    Private Sub AddTblGrid(ByVal TableName As String, ByVal TblColumns(,) As String, ByVal pPoint As Point, ByVal pDBERGen As Boolean, Optional ByVal pGrdHeight As Integer = 0, Optional ByVal pGrdWidth As Integer = 0)
        Dim i As Integer = 0
        Dim mFont As Object = Me.Font
        Dim mDataGrd As New DataGridView
        With mDataGrd
            .Name = TableName
            .Rows.Clear()
            .Columns.Clear()
            .BackgroundColor = GrdColor
            ' The first two headers hold the full table name; the third holds the part after the
            ' last dot.
            .Columns.Add("Column", TableName)
            .Columns.Add("Type", TableName)
            ' For "HR.EMPLOYEES" LastIndexOf gives 2 (zero based) and Mid from 1-based position 4
            ' returns "EMPLOYEES".
            If TableName.Contains(".") Then
                .Columns.Add("Null", Mid(TableName, TableName.LastIndexOf(".") + 2))
            Else
                .Columns.Add("Null", TableName)
            End If
            ' When ButFullName shows no image the visible header takes the short name from column
            ' 2.
            If ButFullName.Image Is Nothing Then
                .Columns.Item(0).HeaderText = .Columns.Item(2).HeaderText
            End If
            .Columns.Add("Key", "Key")
            .Columns.Add("FKey", "FKey")
            .Columns.Add("FKeyName", "FKeyName")
            .Columns.Add("FKeyPos", "FKeyPos")
            .ColumnHeadersDefaultCellStyle.BackColor = GrdColor
            .RowHeadersDefaultCellStyle.BackColor = GrdColor
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .ScrollBars = ScrollBars.Both
            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            mFont = New Font("Microsoft Sans Serif", 7, FontStyle.Regular)
            .Font = mFont
            .ColumnHeadersHeight = mDefaultTblGrdFullHeight
            .RowTemplate.Height = 15
            ' under Mono a cell's text is drawn only where its whole line fits, and the cells keep the
            ' 8.25-point default font: with the raised borders a row needs 21 pixels to show an underscore, and at 15 the boxes showed empty rows
            If Type.GetType("Mono.Runtime") IsNot Nothing Then .RowTemplate.Height = 21
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Only the 110-pixel name column is shown; the hidden columns still carry type,
            ' nullability, key and foreign-key values for code that reads the grid.
            .Columns(0).Width = 110
            .Columns(1).Width = 15
            .Columns(2).Width = 15
            .Columns(3).Width = 15
            .Columns(4).Width = 15
            .Columns(5).Width = 15
            .Columns(6).Width = 15
            .Columns(1).Visible = False
            .Columns(2).Visible = False
            .Columns(3).Visible = False
            .Columns(4).Visible = False
            .Columns(5).Visible = False
            .Columns(6).Visible = False
            .RowHeadersWidth = 20
            .Columns.Item(0).Resizable = DataGridViewTriState.False
            .Columns.Item(1).Resizable = DataGridViewTriState.False
            .Columns.Item(2).Resizable = DataGridViewTriState.False
            .Columns.Item(3).Resizable = DataGridViewTriState.False
            .Columns.Item(4).Resizable = DataGridViewTriState.False
            .Columns.Item(5).Resizable = DataGridViewTriState.False
            .Columns.Item(6).Resizable = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Regular)
            .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = True
            .Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(4).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(5).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(6).SortMode = DataGridViewColumnSortMode.NotSortable
            .RowHeadersDefaultCellStyle.Padding = New Padding(.RowHeadersWidth)
            ' Starts at 1 because index 0 of the column dimension holds no entry; row header
            ' numbers follow that index.
            For i = 1 To TblColumns.GetUpperBound(1)
                .Rows.Add()
                .Rows.Item(.Rows.Count - 1).HeaderCell.Value = i.ToString
                .Rows.Item(.Rows.Count - 1).Cells(0).Value = TblColumns(0, i)
                .Rows.Item(.Rows.Count - 1).Cells(1).Value = TblColumns(1, i)
                .Rows.Item(.Rows.Count - 1).Cells(2).Value = TblColumns(2, i)
                .Rows.Item(.Rows.Count - 1).Cells(3).Value = TblColumns(3, i)
                If TblColumns(3, i) <> "" Then
                End If
                ' Colours are tried in order and the first match wins: a key text containing
                ' "Primary" beats "Unique" or "Identity", and the foreign-key lookup runs only
                ' when neither matched.
                If TblColumns(3, i).Contains("Primary") Then
                    .Rows.Item(.Rows.Count - 1).Cells(0).Style.ForeColor = mPrimaryColor
                ElseIf (TblColumns(3, i).Contains("Unique") Or TblColumns(3, i).Contains("Identity")) Then
                    .Rows.Item(.Rows.Count - 1).Cells(0).Style.ForeColor = mUniqueColor
                ElseIf iSColumnFKeyInCol(TableName, TblColumns(0, i)) = True Then
                    .Rows.Item(.Rows.Count - 1).Cells(0).Style.ForeColor = mForeignColor
                End If
                .Rows.Item(.Rows.Count - 1).Cells(4).Value = TblColumns(4, i)
                .Rows.Item(.Rows.Count - 1).Cells(5).Value = TblColumns(5, i)
                .Rows.Item(.Rows.Count - 1).Cells(6).Value = TblColumns(6, i)
            Next
            ' Height shows at most 10 rows: with header height H and 15-pixel rows, 4 rows give
            ' 60+H+2, and 25 rows are capped at 150+H+2.
            If .RowCount > 10 Then
                .Height = (10 * .RowTemplate.Height) + .ColumnHeadersHeight + 2
            Else
                .Height = (.RowCount * .RowTemplate.Height) + .ColumnHeadersHeight + 2
            End If
            ' Width is the 110-pixel name column plus 39 for the 20-pixel row header and borders,
            ' 149 in all.
            .Width = .Columns.Item(0).Width + 39
        End With
        AddHandler mDataGrd.MouseDown, AddressOf DataGrdTbl_MouseDown
        AddHandler mDataGrd.MouseUp, AddressOf DataGrdTbl_MouseUp
        AddHandler mDataGrd.MouseMove, AddressOf DataGrdTbl_MouseMove
        AddHandler mDataGrd.MouseClick, AddressOf DataGrdTbl_MouseClick
        AddHandler mDataGrd.MouseDoubleClick, AddressOf DataGrdTbl_MouseDoubleClick
        AddHandler mDataGrd.RowPostPaint, AddressOf DataGrdTbl_RowPostPaint
        AddHandler mDataGrd.Scroll, AddressOf DataGrdTbl_Scroll
        AddHandler mDataGrd.KeyDown, AddressOf DataGrdTbl_KeyDown
        AddHandler mDataGrd.ColumnHeaderMouseDoubleClick, AddressOf DataGrdTbl_ColumnHeaderMouseDoubleClick

        mDataGrd.Parent = PanelER
        PanelER.Controls.Add(mDataGrd)
        mDataGrd.Visible = True
        mDataGrd.BringToFront()

        ' Tag keeps the expanded height as "height,0"; the header double click reads it back with
        ' Val to restore the box.
        mDataGrd.Tag = mDataGrd.Height.ToString & "," & 0
        ' The box starts collapsed to a 25-pixel header, and the placement steps below use this
        ' collapsed height.
        mDataGrd.ColumnHeadersHeight = mDefaultTblGrdHeight
        mDataGrd.Height = mDataGrd.ColumnHeadersHeight

        Dim ColIndex As Integer = 0
        Dim RowIndex As Byte = 0
        Dim mPointPlaced As Boolean = False
        ' Free-placement steps the probe point right by width plus 10 and down 30; DB generation
        ' uses width plus 30 across and header plus 30 (55 at 25) between rows, with 50-pixel
        ' margins.
        Dim mNewGridWidth As Integer = mDataGrd.Width + 10
        Dim mNewGridHeight As Integer = 30
        Dim mXPadding As Integer = 100
        Dim mYPadding As Integer = 100
        Dim mColMaxCount As Byte = 7
        Dim mColCount As Byte = 0
        If pDBERGen Then
            mNewGridWidth = mDataGrd.Width + 30
            mNewGridHeight = mDataGrd.Height + 30
            mXPadding = 50
            mYPadding = 50
            mColMaxCount = 7
        End If

        Dim mTestPoint As New Point(mXPadding, mYPadding)
        If pPoint.X = 0 And pPoint.Y = 0 Then

            Do
                mLinkDestTblGrd = Nothing
                ' mLinkDestTblGrd is reused as scratch here, so after this method it holds
                ' whatever the last probe hit.
                mLinkDestTblGrd = PanelER.GetChildAtPoint(mTestPoint)
                ' Only a DataGridView under the probe point counts as taken; any other child
                ' control, or empty panel, lets the box go there.
                If mLinkDestTblGrd IsNot Nothing And TypeOf mLinkDestTblGrd Is DataGridView Then
                    mColCount += 1
                    If pDBERGen Then
                        ' After seven boxes across, the probe returns to the band's left edge one
                        ' row lower; once 13 rows have been passed an extra 80 pixels are added
                        ' and the row counter restarts.
                        If mColCount = mColMaxCount Then
                            If RowIndex >= 13 Then
                                mTestPoint.Y = mTestPoint.Y + 80
                            End If
                            mTestPoint = New Point(mXPadding + (mNewGridWidth + 21) * ColIndex * (mColMaxCount), mTestPoint.Y + mNewGridHeight)
                            mColCount = 0
                            If RowIndex >= 13 Then
                                RowIndex = 0
                            Else
                                RowIndex += 1
                            End If
                        Else
                            mTestPoint = New Point(mTestPoint.X + mNewGridWidth, mTestPoint.Y)
                        End If
                    Else
                        ' Without DB generation each occupied spot moves the probe diagonally,
                        ' e.g. from (100,100) with a 149-wide box to (259,130).
                        mTestPoint = New Point(mTestPoint.X + (mNewGridWidth + 0), mTestPoint.Y + mNewGridHeight)
                    End If
                Else
                    ' A spot that would push the box past the panel's bottom or right edge starts
                    ' a new column band at the top margin.
                    If (mTestPoint.Y + mDataGrd.Height) > Math.Abs(PanelER.Height) Or (mTestPoint.X + mDataGrd.Width) > Math.Abs(PanelER.Width) Then
                        mColCount = 0
                        RowIndex = 0
                        ColIndex += 1
                        If pDBERGen Then
                            mTestPoint = New Point(mXPadding + (mNewGridWidth + 21) * ColIndex * mColMaxCount, mYPadding)
                        Else
                            mTestPoint = New Point(mXPadding + (mNewGridWidth + 0) * ColIndex, mYPadding)
                        End If
                        ' If even the top of the new band does not fit, mMaxAutoPlacementReached
                        ' is set and the box is dropped at the margins, possibly over another box.
                        If (mTestPoint.Y + mDataGrd.Height) > Math.Abs(PanelER.Height) Or (mTestPoint.X + mDataGrd.Width) > Math.Abs(PanelER.Width) Then
                            mMaxAutoPlacementReached = True
                            mDataGrd.Left = mXPadding
                            mDataGrd.Top = mYPadding
                            Exit Do
                        End If
                    Else
                        mDataGrd.Left = mTestPoint.X
                        mDataGrd.Top = mTestPoint.Y
                        Exit Do
                    End If
                End If
            Loop
        Else
            mDataGrd.Left = pPoint.X
            mDataGrd.Top = pPoint.Y
        End If

        ' Both sizes must be positive; a single positive size is ignored.
        If pGrdHeight > 0 And pGrdWidth > 0 Then
            mDataGrd.Height = pGrdHeight
            mDataGrd.Width = pGrdWidth
        End If

        ' The new box becomes the selected one: focus is reset on the others, its headers take the
        ' selection colour and Delete is enabled.
        ResetActiveFocus()
        mDataGrd.RowHeadersDefaultCellStyle.BackColor = GrdSelectionColor
        mDataGrd.ColumnHeadersDefaultCellStyle.BackColor = GrdSelectionColor
        ButDelete.Enabled = True
        isGridSelected = True
        mGridSelected = mDataGrd

        ' The scroll target centres the box in MainPanel, clamped at 0; a box at Left 100 in an
        ' 800-wide panel gives 100-400 = -300, so the view stays at the left edge.
        Dim mVP_XOffSet, mVP_YOffSet As Integer
        mVP_XOffSet = mDataGrd.Left
        mVP_YOffSet = mDataGrd.Top
        If mVP_XOffSet - (MainPanel.Width / 2) <> 0 Then
            mVP_XOffSet -= (MainPanel.Width / 2)
        End If
        If mVP_YOffSet - (MainPanel.Height / 2) <> 0 Then
            mVP_YOffSet -= (MainPanel.Height / 2)
        End If
        If mVP_XOffSet < 0 Then
            mVP_XOffSet = 0
        End If
        If mVP_YOffSet < 0 Then
            mVP_YOffSet = 0
        End If
        ' During DB generation the view is not scrolled to each box as it is added.
        If Not pDBERGen Then
            MainPanel.AutoScrollPosition = New Point(Integer.Parse(mVP_XOffSet), Integer.Parse(mVP_YOffSet))
        End If
    End Sub
    Private Sub FrmRelation_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The form stays hidden while its size and splitters change, and is shown before the
        ' preview is built. Mono raises Shown again when Visible turns True below; that second
        ' call does nothing.
        Static vShown As Boolean
        If vShown Then Exit Sub
        vShown = True
        Me.Visible = False
        Me.Width = 1200
        Me.Height = 650
        ' For a 1200-wide split container the splitter lands at 960, giving the diagram side four
        ' fifths; the ER splitter is placed at three quarters of MainSplitContain's height, not
        ' its own.
        MainSplitContain.SplitterDistance = MainSplitContain.Width - MainSplitContain.Width / 5
        ERSplitContain.SplitterDistance = MainSplitContain.Height - MainSplitContain.Height / 4
        Me.CenterToScreen()
        Me.Visible = True
        Application.DoEvents()
        ' Under Mono the split panels are still unsized when SplitterMoved runs above, which
        ' leaves the diagram and tool panels at no size; they are sized again now.
        ResizeControls()
        ShowPreview()
        ' The second tab is selected before tables load, and table loading starts only once the
        ' preview exists.
        TabTables.SelectTab(1)
        LoadDBTables(LoadDatabases)
    End Sub
    ''' <summary>
    ''' Toggles a table box between collapsed and expanded on a header double click, then redraws
    ''' the diagram and preview.
    ''' </summary>
    Private Sub DataGrdTbl_ColumnHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        If mWorking Then Exit Sub
        Dim mInstance As DataGridView
        mInstance = CType(sender, DataGridView)
        ' MoveTableLinks runs once before the size change and once after it with different flags,
        ' so the first call sees the old height and the second the new one.
        MoveTableLinks(mInstance, True, False, False, 0, 0)
        With sender
            ' When the header is taller than mDefaultTblGrdFullHeight the box is expanded to the
            ' height saved in Tag; Val reads "94,0" as 94. Otherwise it collapses to a bare
            ' 25-pixel header.
            If .ColumnHeadersHeight > mDefaultTblGrdFullHeight Then
                .ColumnHeadersHeight = mDefaultTblGrdFullHeight
                .height = (Val(.Tag))
            Else
                .ColumnHeadersHeight = mDefaultTblGrdHeight
                .Height = .ColumnHeadersHeight
            End If
            ' An expanded box that would run past the panel's bottom is moved up so its bottom
            ' edge meets the panel's.
            If .Top + .Height > .parent.Height Then
                .Top = .Parent.Height - .Height
            End If
        End With
        MoveTableLinks(mInstance, False, True, False, 0, 0)
        DrawFormOnPanel()
        ShowPreview()
        ' With shadow dragging on, mGrdMouseDown is cleared so the press behind the double click
        ' is no longer counted as held.
        If mShadowDrag Then mGrdMouseDown = False

    End Sub
    ''' <summary>
    ''' Ignored while mWorking is set; otherwise any link being drawn is reset.
    ''' </summary>
    Private Sub DataGrdTbl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mWorking Then Exit Sub
        ResetLinkDraw()
    End Sub
    Private Sub DataGrdTbl_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mWorking Then Exit Sub
        If mShadowDrag Then mGrdMouseDown = False
        ResetLinkDraw()
    End Sub
End Class
End Namespace
