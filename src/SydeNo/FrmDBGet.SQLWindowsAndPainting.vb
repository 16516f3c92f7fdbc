Imports System.Text.RegularExpressions

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "AddSQLWindow"

    ''' <summary>
    ''' Adds a page to TabDisplayNew, selects it and lists it in the Window menu. pType "" or
    ''' "SOURCE" makes an editor page "TabSQL" &amp; n: a horizontal split named SQLTABSPLITTER whose
    ''' Panel1 (SQLTABSPLITTERPANEL) holds the editor, and the line-number grid when gShowNumLabel,
    ''' and whose Panel2 holds the result tabs. With pSearchTree the page is "TabDBSearch" &amp; n and
    ''' that split sits in Panel2 of a vertical split with the search tree in Panel1. "PROCMON"
    ''' makes a plain page "TabProcMon" &amp; n for AddResultsTab. "SOURCE" returns the editor,
    ''' "PROCMON" the grid, anything else Nothing. pNewTabPage adds the trailing blank "new tab"
    ''' page only. The tab number keys the page's undo and redo buffers.
    ''' </summary>
    Public Function AddSQLWindow(ByVal pType As String, ByVal pTitle As String, ByVal pSearchTree As Boolean, ByVal pNewTabPage As Boolean) As Control
        Dim lTabPage As New TabPage
        Dim lSplit As New SplitContainer
        Dim lTreeSplit As SplitContainer
        Dim lTree As TreeView
        Dim lRTxt As MyRichTextBox
        Dim lNumGrid As DataGridView
        Dim lResTab As New MyTabDisplay
        Dim lUndoBuffers, lRedoBuffers As Collection
        Dim lCntr As Integer

        AddSQLWindow = Nothing
        Try
            ControlRedraw(True)
            SQLTabCount += 1
            If pNewTabPage Then
                lTabPage.Name = "TabSQL" & SQLTabCount
                TabDisplayNew.TabPages.Add(lTabPage)
                Exit Try
            End If

            If pType = "PROCMON" Then
                lTabPage.Name = "TabProcMon" & SQLTabCount
            ElseIf pSearchTree Then
                lTabPage.Name = "TabDBSearch" & SQLTabCount
            Else
                lTabPage.Name = "TabSQL" & SQLTabCount
            End If
            If pTitle.Trim = "" Then pTitle = IIf(pType = "SOURCE", "Source", "SQL" & SQLTabCount & ".sql")
            lTabPage.Text = pTitle.Trim & Space(8)
            lTabPage.BackColor = gAppSchemeColor

            ' With the "new tab" page shown, new pages go in front of it.
            If gShowNewSQLTab And TabDisplayNew.TabCount > 0 AndAlso TabDisplayNew.TabPages(TabDisplayNew.TabCount - 1).Text.Trim = "" Then
                TabDisplayNew.TabPages.Insert(TabDisplayNew.TabCount - 1, lTabPage)
            Else
                TabDisplayNew.TabPages.Add(lTabPage)
            End If
            AddHandler lTabPage.Enter, AddressOf TabSQLNew_Enter

            If pType = "PROCMON" Then
                AddSQLWindow = AddResultsTab(lTabPage)
            Else
                With lSplit
                    .Name = "SQLTABSPLITTER"
                    .Orientation = Orientation.Horizontal
                    .Panel1.Name = "SQLTABSPLITTERPANEL"
                    .BackColor = gAppSchemeColor
                    AddHandler .DoubleClick, AddressOf Split_DoubleClick
                    AddHandler .SplitterMoving, AddressOf NewSQLSplitterMoving
                    AddHandler .SplitterMoved, AddressOf NewSQLSplitterMoved
                    AddHandler .Panel1.Paint, AddressOf Split_Panel1_Paint
                End With
                If pSearchTree Then
                    lTreeSplit = New SplitContainer
                    lTree = New TreeView
                    lTreeSplit.Orientation = Orientation.Vertical
                    lTreeSplit.Panel1.Controls.Add(lTree)
                    lTreeSplit.Panel2.Controls.Add(lSplit)
                    lTabPage.Controls.Add(lTreeSplit)
                    lTree.ImageList = ImageList12
                    AddHandler lTree.AfterSelect, AddressOf TVSearchTree_AfterSelect
                Else
                    lTabPage.Controls.Add(lSplit)
                End If

                If gShowNumLabel Then
                    lNumGrid = New DataGridView
                    With lNumGrid
                        .ColumnCount = 1
                        .ColumnHeadersVisible = False
                        .RowHeadersVisible = False
                        .AllowUserToAddRows = False
                        .ReadOnly = True
                        .ScrollBars = ScrollBars.None
                        .BorderStyle = BorderStyle.None
                        .CellBorderStyle = DataGridViewCellBorderStyle.None
                        .BackgroundColor = gAppSchemeColor
                        .DefaultCellStyle.Font = gAppSchemeSQLFont
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                        AddHandler .KeyDown, AddressOf grdLabel_KeyDown
                        AddHandler .KeyUp, AddressOf grdLabel_KeyUp
                        AddHandler .MouseMove, AddressOf grdLabel_MouseMove
                        AddHandler .MouseDown, AddressOf grdLabel_MouseDown
                        AddHandler .MouseUp, AddressOf grdLabel_MouseUp
                    End With
                    lSplit.Panel1.Controls.Add(lNumGrid)
                    GrdNumActive = lNumGrid
                End If

                lRTxt = New MyRichTextBox
                With lRTxt
                    .Font = gAppSchemeSQLFont
                    .WordWrap = gSQLWordWrap
                    .ContextMenuStrip = SQLConMenu
                    .AcceptsTab = True
                    .HideSelection = False
                    .Tag = ""
                    .LineNumberFontSize = .Font.Size
                    ' The number strip left of the editor holds a five-digit number.
                    If gShowLineNumbers Then gLineNumWidth = TextRenderer.MeasureText("99999", .LineNumberFont).Width
                    If pType = "SOURCE" Then
                        AddHandler .KeyDown, AddressOf RTxtSourceNew_KeyDown
                    Else
                        AddHandler .KeyDown, AddressOf TxtSQLNew_KeyDown
                    End If
                    AddHandler .Enter, AddressOf TxtSQLNew_Enter
                    AddHandler .LostFocus, AddressOf TxtSQLNew_LostFocus
                    AddHandler .Click, AddressOf TxtSQLNew_Click
                    AddHandler .KeyUp, AddressOf TxtSQLNew_KeyUp
                    AddHandler .PreviewKeyDown, AddressOf TxtSQLNew_PreviewKeyDown
                    AddHandler .TextChanged, AddressOf TxtSQLNew_TextChanged
                End With
                lSplit.Panel1.Controls.Add(lRTxt)

                With lResTab
                    .Alignment = TabAlignment.Bottom
                    .ItemSize = New Size(0, 17)
                    .TabSchBackColor = TabDisplayNew.TabSchBackColor
                    .TabSchGradActEndColor = TabDisplayNew.TabSchGradActEndColor
                    .TabSchGradBeginColor = TabDisplayNew.TabSchGradBeginColor
                    .TabSchGradEndColor = TabDisplayNew.TabSchGradEndColor
                    .TabStop = False
                    AddHandler .Enter, AddressOf TabSQLResults_Enter
                    AddHandler .Click, AddressOf TabSQLResults_Click
                    AddHandler .MouseUp, AddressOf TabDispRes_MouseUp
                    AddHandler .MouseClick, AddressOf TabDispRes_MouseClick
                End With
                lSplit.Panel2.Controls.Add(lResTab)
                AddResultsTab(lResTab)

                ' One undo and one redo buffer per page: item 1 the tab number, item 2 the boxes.
                If gRTxtUndoCol Is Nothing Then gRTxtUndoCol = New Collection
                If gRTxtRedoCol Is Nothing Then gRTxtRedoCol = New Collection
                lUndoBuffers = New Collection
                lRedoBuffers = New Collection
                For lCntr = 1 To gUndoRedoBufferCount
                    lUndoBuffers.Add(CreateBufferBox())
                    lRedoBuffers.Add(CreateBufferBox())
                Next
                gRTxtUndoCol.Add(New Collection From {SQLTabCount, lUndoBuffers})
                gRTxtRedoCol.Add(New Collection From {SQLTabCount, lRedoBuffers})

                If pType = "SOURCE" Then AddSQLWindow = lRTxt
            End If

            ResetWindowsSubMenu(lTabPage.Name, lTabPage.Text)
            TabDisplayNew.SelectTab(lTabPage)
            SplitterMoved(lTabPage)
            If lSplit.Height > 0 Then lSplit.SplitterDistance = CInt(lSplit.Height - (lSplit.Height / 2.27))
            If pType <> "PROCMON" Then PushUndoBufferItems(GetActiveControl("RICH", -1), True)
            ButCloseSQL.Enabled = True
            MnuCloseSQL.Enabled = True
        Catch ex As Exception
            MessageBox.Show("Error occured when adding SQL window." & vbCrLf & vbCrLf & ex.Message, gAppName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ControlRedraw(False)
        End Try
    End Function

#End Region

#Region "Window Menu"

    ''' <summary>
    ''' The Window menu holds one item per page, keyed by the page name and showing its trimmed
    ''' caption; clicking it selects the page.
    ''' </summary>
    Private Sub ResetWindowsSubMenu(ByVal pTabName As String, ByVal pTabText As String)
        If Not MnuWindow.DropDownItems.ContainsKey(pTabName) Then
            MnuWindow.DropDownItems.Add(pTabText.Trim, Nothing, AddressOf MnuWindowItem_Click).Name = pTabName
        End If
        MnuWindow.DropDownItems(pTabName).Text = pTabText.Trim
    End Sub

    Private Sub MnuWindowItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
        TabDisplayNew.SelectTab(CType(sender, ToolStripItem).Name)
    End Sub

    Private Sub RemoveWindowsSubMenu(ByVal pTabName As String)
        MnuWindow.DropDownItems.RemoveByKey(pTabName)
    End Sub

    ''' <summary>
    ''' Marks the selected page's item with an image and the scheme colour, and clears the others.
    ''' </summary>
    Private Sub CheckWindowsSubMenu(ByVal pTabName As String, ByVal pTabText As String)
        ResetWindowsSubMenu(pTabName, pTabText)
        For Each lItem As ToolStripItem In MnuWindow.DropDownItems
            If lItem.Name = pTabName Then
                lItem.Image = StsImage.Images(0)
                lItem.BackColor = gAppSchemeColor
            Else
                lItem.Image = Nothing
                lItem.BackColor = Color.Empty
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hover cosmetics of the top menus: the caption takes the scheme's text colour while the
    ''' mouse is over it.
    ''' </summary>
    Private Sub Menu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CType(sender, ToolStripItem).ForeColor = gAppSchemeTextColor
    End Sub

    Private Sub Menu_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        CType(sender, ToolStripItem).ForeColor = MnuStrip.ForeColor
    End Sub

    Private Sub Menu_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        RepaintTabs()
    End Sub

#End Region

#Region "UpdateSetRowNumber"

    ''' <summary>
    ''' With gShowNumLabel, the line-number grid (pNumGrid, else GrdNumActive) gets one row per
    ''' editor line in view, numbered from the first visible line, at the editor's line height.
    ''' pResize and pKeepPos need nothing more here: the rows always follow the editor's size and
    ''' scroll position, and the editor itself is not moved.
    ''' </summary>
    Public Sub UpdateSetRowNumber(ByRef pRTB As MyRichTextBox, ByVal pResize As Boolean, ByVal pNumGrid As DataGridView, ByVal pKeepPos As Boolean)
        If Not gShowNumLabel Or pRTB Is Nothing Then Exit Sub
        Dim lGrid As DataGridView = IIf(pNumGrid Is Nothing, GrdNumActive, pNumGrid)
        If lGrid Is Nothing Then Exit Sub
        Try
            Dim lFirstLine As Integer = pRTB.GetLineFromCharIndex(pRTB.GetCharIndexFromPosition(New Point(1, 1)))
            Dim lLastLine As Integer = pRTB.GetLineFromCharIndex(pRTB.TextLength)
            Dim lLineHeight As Integer = Math.Max(1, pRTB.Font.Height)
            Dim lRows As Integer = Math.Min(pRTB.ClientSize.Height \ lLineHeight + 1, lLastLine - lFirstLine + 1)
            lGrid.RowCount = Math.Max(lRows, 0)
            For lRow As Integer = 0 To lGrid.RowCount - 1
                lGrid.Rows(lRow).Height = lLineHeight
                lGrid.Rows(lRow).Cells(0).Value = (lFirstLine + lRow + 1).ToString
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "GetOracleSQLStr"

    ''' <summary>
    ''' Appends one "/" batch of Oracle text to mRunSQLStr, keeping its empty trailing slot. A
    ''' PL/SQL unit (CREATE ... PROCEDURE, FUNCTION, PACKAGE, TRIGGER or TYPE, DECLARE, BEGIN), or
    ''' any batch being compiled, goes whole; other text is split on ";" outside quotes and
    ''' comments. In query-plan mode each statement becomes a pair: EXPLAIN PLAN at the even index
    ''' and the plan query, whose rows are shown, at the odd one.
    ''' </summary>
    Private Sub GetOracleSQLStr(ByVal pText As String, ByVal pMenuCompile As Boolean)
        Dim lStatements As New List(Of String)
        Dim lStart, lPos As Integer
        Dim lEnd As Integer
        Dim lPlanID As String

        If pMenuCompile Or Regex.IsMatch(pText, "^\s*(CREATE\s+(OR\s+REPLACE\s+)?(PROCEDURE|FUNCTION|PACKAGE|TRIGGER|TYPE)\b|DECLARE\b|BEGIN\b)", RegexOptions.IgnoreCase) Then
            lStatements.Add(pText.Trim)
        Else
            lStart = 0
            lPos = 0
            While lPos < pText.Length
                lEnd = lPos + 1
                If pText.Substring(lPos).StartsWith("--") Then
                    lEnd = pText.IndexOf(vbLf, lPos)
                ElseIf pText.Substring(lPos).StartsWith("/*") Then
                    lEnd = pText.IndexOf("*/", lPos + 2) + 2
                ElseIf pText(lPos) = "'" Or pText(lPos) = """" Then
                    lEnd = pText.IndexOf(pText(lPos), lPos + 1) + 1
                ElseIf pText(lPos) = ";" Then
                    lStatements.Add(pText.Substring(lStart, lPos - lStart).Trim)
                    lStart = lPos + 1
                End If
                ' An unclosed comment or quote runs to the end of the text.
                If lEnd <= lPos Then lEnd = pText.Length
                lPos = lEnd
            End While
            lStatements.Add(pText.Substring(lStart).Trim)
        End If

        For Each lStatement As String In lStatements
            If lStatement = "" Then Continue For
            If gShowQueryPlan Then
                lPlanID = "DBG" & (mRunSQLStr.GetUpperBound(0) \ 2 + 1)
                gQryPlanStmt = gQryPlanStmt & ",'" & lPlanID & "'"
                mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "EXPLAIN PLAN SET STATEMENT_ID = '" & lPlanID & "' FOR " & lStatement
                ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SELECT LPAD(' ', 2 * (LEVEL - 1)) || OPERATION || ' ' || OPTIONS || ' ' || OBJECT_NAME AS ""Query Plan"", COST AS ""Cost"", CARDINALITY AS ""Rows"" FROM plan_table " & _
                    "START WITH ID = 0 AND STATEMENT_ID = '" & lPlanID & "' CONNECT BY PRIOR ID = PARENT_ID AND STATEMENT_ID = '" & lPlanID & "'"
            Else
                mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = lStatement
            End If
            ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
        Next
    End Sub

#End Region

#Region "Painting"

    ''' <summary>
    ''' The organizer captions are painted with the scheme's gradient, their text laid out by
    ''' OrganizerSF.
    ''' </summary>
    Private Sub LblOrganizer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LblOrganizer.Paint, LblSizeOrganizer.Paint
        Dim lLabel As Label = CType(sender, Label)
        If lLabel.ClientRectangle.Width = 0 Or lLabel.ClientRectangle.Height = 0 Then Exit Sub
        GBrush = New System.Drawing.Drawing2D.LinearGradientBrush(lLabel.ClientRectangle, gAppSchemeGradientBeginColor, gAppSchemeGradientEndColor, 90.0F)
        e.Graphics.FillRectangle(GBrush, lLabel.ClientRectangle)
        GBrush.Dispose()
        Using lBrush As New SolidBrush(lLabel.ForeColor)
            e.Graphics.DrawString(lLabel.Text, lLabel.Font, lBrush, lLabel.ClientRectangle, OrganizerSF)
        End Using
    End Sub

    ''' <summary>
    ''' The menu and tool strips, and the object tree, get a bottom edge in the scheme colour.
    ''' </summary>
    Private Sub ToolStrip_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MnuStrip.Paint, ToolStrip1.Paint, ToolStrip2.Paint, TVObjects.Paint
        Using lPen As New Pen(gAppSchemeGradientEndColor)
            e.Graphics.DrawLine(lPen, 0, sender.Height - 1, sender.Width, sender.Height - 1)
        End Using
    End Sub

    Private Sub StsBar_DrawItem(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles StsBar.DrawItem
        Using lBrush As New SolidBrush(GetLightColor(gAppSchemeColor, 2))
            sbdevent.Graphics.FillRectangle(lBrush, sbdevent.Bounds)
        End Using
        sbdevent.Graphics.DrawString(sbdevent.Panel.Text, StsBar.Font, Brushes.Black, sbdevent.Bounds.X + 2, sbdevent.Bounds.Y + 2)
    End Sub

#End Region

End Class
End Namespace
