' Lays out the column grids of the relationship form, fills the key-pair grid for the chosen
' parent/child relationship, and draws connector lines between the table grids on the ER panel.
' Picking a table in CmbSource or CmbTarget copies that table's column rows into GrdSource or
' GrdTarget. SetParentChildRelationshipGrid then turns GrdSourceToTarget into two combo columns
' and pre-fills key pairs from the first matching entry of mMainRelationCol. SetParentChildLink
' walks the same collection, finds both grids on PanelER by name and hands them to DrawLink, which
' picks endpoints by mERNotation and mShowRowLinks and draws into m_BufferGraphics. The button
' handlers return early while mWorking is True, and mRelationshipDirty is cleared whenever the
' pair grid is reset or a relation is deleted.
Option Strict Off
Option Explicit On

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds a table grid from scratch with seven columns. The last three (FKey, FKeyName,
    ''' FKeyPos) are hidden but still carry per-column key data that SetParentChildTableColumns
    ''' copies cell by cell by index, so the column order here must match that copy.
    ''' </summary>
    Private Sub SetTablesGridLayout(ByRef TblGrd As System.Windows.Forms.DataGridView)


        With TblGrd

            .Rows.Clear()
            .Columns.Clear()

            .BackgroundColor = GrdColor

            .Columns.Add("Column", "Column")
            .Columns.Add("Type", "Type")
            .Columns.Add("Null", "Null")
            .Columns.Add("Key", "Key")
            .Columns.Add("FKey", "FKey")
            .Columns.Add("FKeyName", "FKeyName")
            .Columns.Add("FKeyPos", "FKeyPos")

            .ColumnHeadersDefaultCellStyle.BackColor = GrdColor
            .RowHeadersDefaultCellStyle.BackColor = GrdColor

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = False

            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            .ScrollBars = ScrollBars.Both

            .RowTemplate.Height = 20

            .Font = New Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular)

            ' The header height comes from a shared form value, so every table grid and the link
            ' grid have headers of equal height.
            .ColumnHeadersHeight = mDefaultTblGrdFullHeight

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .Columns.Item(0).Width = 105
            .Columns.Item(1).Width = 35
            .Columns.Item(2).Width = 30
            .Columns.Item(3).Width = 30

            ' These widths only matter if the hidden key columns are made visible again.
            .Columns.Item(4).Width = 15
            .Columns.Item(5).Width = 15
            .Columns.Item(6).Width = 15

            .RowHeadersWidth = 20

            .Columns.Item(4).Visible = False
            .Columns.Item(5).Visible = False
            .Columns.Item(6).Visible = False

            .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Regular)
            .CellBorderStyle = DataGridViewCellBorderStyle.Raised
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            .MultiSelect = False
            ' Read-only with full-row selection makes the grid a display and pick list. Rows are
            ' filled only by code, since user add and delete are off.
            .ReadOnly = True

            .Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(4).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(5).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(6).SortMode = DataGridViewColumnSortMode.NotSortable

            ' Pads row header cells by the row header width, 20 pixels on each side.
            .RowHeadersDefaultCellStyle.Padding = New Padding(.RowHeadersWidth)

            ' RowPostPaint draws extra content on each row after the grid paints it.
            AddHandler TblGrd.RowPostPaint, AddressOf DataGrdTbl_RowPostPaint

        End With

    End Sub

    ''' <summary>
    ''' Resets GrdSourceToTarget to two plain, empty columns. SetParentChildRelationshipGrid later
    ''' replaces them with combo columns under the same names and widths.
    ''' </summary>
    Private Sub SetLinkTablesGridLayout()

        With GrdSourceToTarget
            .Rows.Clear()
            .Columns.Clear()

            ' An emptied pair grid holds no edits, so the relationship counts as unchanged again.
            mRelationshipDirty = False

            .BackgroundColor = GrdColor

            .Columns.Add("ParentKey", "Parent Key")
            .Columns.Add("ForeignKey", "Foreign Key")

            .ColumnHeadersDefaultCellStyle.BackColor = GrdColor
            .RowHeadersDefaultCellStyle.BackColor = GrdColor

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

            .ScrollBars = ScrollBars.Both

            .Font = New Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular)

            .ColumnHeadersHeight = mDefaultTblGrdFullHeight
            .RowTemplate.Height = 20

            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .Columns.Item(0).Width = 128
            .Columns.Item(1).Width = 127

            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Regular)
            .CellBorderStyle = DataGridViewCellBorderStyle.Raised
            ' Cell selection, unlike the table grids, lets the user pick one key cell at a time to
            ' edit.
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False

            .Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable

            .RowHeadersDefaultCellStyle.Padding = New Padding(.RowHeadersWidth)
        End With

    End Sub

    ''' <summary>
    ''' Shows the chosen target table's columns in GrdTarget. The pair grid is rebuilt here only
    ''' when the foreign-key list is empty, so a stored relation is not overwritten while keys are
    ''' listed.
    ''' </summary>
    Private Sub CmbTarget_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTarget.SelectedIndexChanged

        If CmbTarget.SelectedIndex > -1 Then
            Me.SetParentChildTableColumns(CmbTarget.Items.Item(CmbTarget.SelectedIndex), GrdTarget)
        End If

        If CmbForeignKey.Items.Count = 0 Then
            SetParentChildRelationshipGrid()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the target handler for the source side, filling GrdSource.
    ''' </summary>
    Private Sub CmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSource.SelectedIndexChanged

        If CmbSource.SelectedIndex > -1 Then
            Me.SetParentChildTableColumns(CmbSource.Items.Item(CmbSource.SelectedIndex), GrdSource)
        End If

        If CmbForeignKey.Items.Count = 0 Then
            SetParentChildRelationshipGrid()
        End If

    End Sub

    ''' <summary>
    ''' Copies the rows of the named table grid into pDestGrid, one row per column with all seven
    ''' cells in order, then reloads the foreign-key list.
    ''' </summary>
    Private Sub SetParentChildTableColumns(ByVal pTableName As String, ByRef pDestGrid As DataGridView)
        Dim pLoopInd As Integer
        Dim pTable As DataGridView

        pLoopInd = 0

        ' The lookup returns the table's grid from the panel, or Nothing when no such table is
        ' shown.
        pTable = Me.SetActiveTableFocus(pTableName, True)

        With pDestGrid
            ' The destination is cleared first, so an unknown table leaves it empty.
            .Rows.Clear()

            If pTable Is Nothing = True Then
                ' This early exit also skips LoadForeignKeys, so the foreign-key list keeps its
                ' previous contents.
                Exit Sub
            Else
                For pLoopInd = 0 To pTable.Rows.Count - 1
                    .Rows.Add()
                    ' Each cell is written to the row just added, which is always the last row.
                    .Rows.Item(.Rows.Count - 1).Cells(0).Value = pTable.Rows.Item(pLoopInd).Cells(0).Value 'Column
                    .Rows.Item(.Rows.Count - 1).Cells(1).Value = pTable.Rows.Item(pLoopInd).Cells(1).Value 'Type
                    .Rows.Item(.Rows.Count - 1).Cells(2).Value = pTable.Rows.Item(pLoopInd).Cells(2).Value 'Null
                    .Rows.Item(.Rows.Count - 1).Cells(3).Value = pTable.Rows.Item(pLoopInd).Cells(3).Value 'Key
                    .Rows.Item(.Rows.Count - 1).Cells(4).Value = pTable.Rows.Item(pLoopInd).Cells(4).Value 'FKey
                    .Rows.Item(.Rows.Count - 1).Cells(5).Value = pTable.Rows.Item(pLoopInd).Cells(5).Value 'FKeyName
                    .Rows.Item(.Rows.Count - 1).Cells(6).Value = pTable.Rows.Item(pLoopInd).Cells(6).Value 'FKeyPos
                Next
            End If
        End With

        Me.LoadForeignKeys()
    End Sub

    ''' <summary>
    ''' Rebuilds GrdSourceToTarget as two combo columns: parent-key choices from GrdSource's column
    ''' names and foreign-key choices from GrdTarget's. When a foreign key is selected or typed, it
    ''' pre-fills the pairs from the first stored relation whose child table, parent table and key
    ''' name all match the current selection.
    ''' </summary>
    Private Sub SetParentChildRelationshipGrid()
        Dim lGridComboCell As DataGridViewComboBoxCell
        Dim lSrcColInd As Integer
        Dim lTarColInd As Integer
        Dim lColInd As Integer
        Dim lParentTable As String
        Dim lSubParentTable As String
        Dim lForeignKey As String
        Dim lColName As String
        Dim lSubColName As String = ""
        Dim lForeignKeyCol As String
        Dim llinkTblCol As String
        Dim lColParentKey As DataGridViewComboBoxColumn
        Dim lColForeignKey As DataGridViewComboBoxColumn
        Dim lFKeyCount As String = ""

        Dim lFKeyWasFound As Boolean = False
        Dim lColChildKey As DataGridViewComboBoxColumn

        Dim lParts() As String

        'Setting combo column field for Link Tables Grid
        With GrdSourceToTarget
            .Rows.Clear()
        End With

        ' With keys listed but none selected, the first key is chosen so a stored relation shows
        ' at once.
        If CmbForeignKey.SelectedIndex = -1 And CmbForeignKey.Items.Count > 0 Then
            CmbForeignKey.SelectedIndex = 0
        End If

        ' On either early exit the rows are already cleared, but the previous columns stay.
        If CmbSource.SelectedIndex = -1 Or CmbTarget.SelectedIndex = -1 Then Exit Sub

        If GrdSource.Rows.Count = 0 Or GrdTarget.Rows.Count = 0 Then Exit Sub

        lColParentKey = New DataGridViewComboBoxColumn
        lColForeignKey = New DataGridViewComboBoxColumn

        lForeignKey = ""

        If CmbForeignKey.SelectedIndex > -1 Then
            lForeignKey = CmbForeignKey.Items.Item(CmbForeignKey.SelectedIndex)
        Else
            lForeignKey = CmbForeignKey.Text
        End If

        lColParentKey.HeaderText = "Parent Key"
        lColParentKey.Name = "ParentKey"

        lColForeignKey.HeaderText = "Foreign Key"
        lColForeignKey.Name = "ForeignKey"

        ' Both grids are non-empty at this point, so a leading blank item is always added. It lets
        ' a pair cell be set back to no column.
        If GrdSource.Rows.Count > 0 Then
            lColParentKey.Items.Add("")
        End If

        For lSrcColInd = 0 To GrdSource.Rows.Count - 1
            ' A column cell whose value is Nothing would fail here, so every copied row needs a
            ' column name.
            lColParentKey.Items.Add(GrdSource.Rows.Item(lSrcColInd).Cells(0).Value.ToString().Trim())
        Next

        If GrdSource.Rows.Count > 0 Then
            lColForeignKey.Items.Add("")
        End If

        For lTarColInd = 0 To GrdTarget.Rows.Count - 1
            lColForeignKey.Items.Add(GrdTarget.Rows.Item(lTarColInd).Cells(0).Value.ToString().Trim())
        Next

        lParentTable = ""
        lSubParentTable = ""
        lForeignKeyCol = ""
        lColName = ""
        llinkTblCol = ""

        With GrdSourceToTarget
            .Rows.Clear()
            .Columns.Clear()

            .Columns.Add(lColParentKey)
            .Columns.Add(lColForeignKey)
            .Columns.Item(0).Width = 128
            .Columns.Item(1).Width = 127

            ' The grid gets as many rows as the larger table has columns. For example, 4 source
            ' columns and 6 target columns give 6 rows, most of them blank pairs.
            If GrdSource.Rows.Count < GrdTarget.Rows.Count Then
                .RowCount = GrdTarget.Rows.Count
            Else
                .RowCount = GrdSource.Rows.Count
            End If

            ' With no foreign-key name, the grid stays as empty rows ready for a new relation.
            If lForeignKey = "" Then
                Exit Sub
            End If

            ' Each relation entry uses slots 1 to 5: parent table, key name, child table,
            ' child-side column list and parent-side column list, the last two comma separated.
            For Each mSubRelationCol In mMainRelationCol

                lParentTable = mSubRelationCol.Item(1).ToString.Trim()
                lSubParentTable = mSubRelationCol.Item(2).ToString.Trim()
                lForeignKeyCol = mSubRelationCol.Item(3).ToString.Trim()
                lColName = mSubRelationCol.Item(4).ToString.Trim()
                llinkTblCol = mSubRelationCol.Item(5).ToString.Trim()

                ' CmbSource holds the child table (slot 3) and CmbTarget the parent table (slot
                ' 1). This matches SetParentChildLink, where slot 1 names the parent grid and slot
                ' 3 the child grid.
                If CmbSource.Items.Item(CmbSource.SelectedIndex) = lForeignKeyCol And CmbTarget.Items.Item(CmbTarget.SelectedIndex) = lParentTable And lForeignKey = lSubParentTable Then

                    'Setting and editing combo box values and selection
                    lParts = llinkTblCol.Split(CChar(","))
                    ' For example, a slot 5 value of "ID, CODE" puts ID in row 0 and CODE in row 1
                    ' of the Parent Key column. Each list needs no more entries than the grid has
                    ' rows.
                    For lColInd = 0 To lParts.GetUpperBound(0)
                        lGridComboCell = .Rows.Item(lColInd).Cells(0)
                        lGridComboCell.Value = lParts(lColInd).ToString.Trim
                    Next

                    ' The child-side list from slot 4 fills the Foreign Key column row by row, so
                    ' matching positions in the two lists form one key pair.
                    lParts = lColName.Split(CChar(","))
                    For lColInd = 0 To lParts.GetUpperBound(0)
                        lGridComboCell = .Rows.Item(lColInd).Cells(1)
                        lGridComboCell.Value = lParts(lColInd).ToString.Trim
                    Next

                    ' Only the first matching relation is shown.
                    Exit For
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' A stored column name missing from a combo's items raises DataError. Handling the event with
    ''' an empty body stops the DataGridView from showing its default error dialog.
    ''' </summary>
    Private Sub GrdSourceToTarget_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles GrdSourceToTarget.DataError

    End Sub

    ''' <summary>
    ''' Builds the data-dictionary query through the shared gateway. For SQL Server the database
    ''' name goes in the fifth argument and the trimmed owner in the eighth.
    ''' </summary>
    Private Function GetDictionarySQL_SQLServer(ByVal pTables As String, ByVal pDBName As String, ByVal pOwner As String) As String

        GetDictionarySQL_SQLServer = modSQLGateway.GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "DICTIONARY_MAIN", pDBName, pTables, "", pOwner.Trim, "", "", 0, 0, "", "", "")

    End Function

    ''' <summary>
    ''' Same argument layout as the SQL Server version, with only the engine name changed.
    ''' </summary>
    Private Function GetDictionarySQL_Sybase(ByVal pTables As String, ByVal pDBName As String, ByVal pOwner As String) As String

        GetDictionarySQL_Sybase = modSQLGateway.GetDBSQLQuery("Sybase", mERConnectionServerType, "", "DICTIONARY_MAIN", pDBName, pTables, "", pOwner.Trim, "", "", 0, 0, "", "", "")

    End Function

    ''' <summary>
    ''' For DB2 the database name goes in the eighth (owner) slot instead and gOraObjAccess fills
    ''' the tenth, the layout the Oracle version also uses.
    ''' </summary>
    Private Function GetDictionarySQL_DB2(ByVal pTables As String, ByVal pDBName As String) As String

        GetDictionarySQL_DB2 = modSQLGateway.GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "DICTIONARY_MAIN", "", pTables, "", pDBName, "", gOraObjAccess, 0, 0, "", "", "")

    End Function

    Private Function GetDictionarySQL_Oracle(ByVal pTables As String, ByVal pDBName As String) As String

        GetDictionarySQL_Oracle = modSQLGateway.GetDBSQLQuery("Oracle", mERConnectionServerType, "", "DICTIONARY_MAIN", "", pTables, "", pDBName, "", gOraObjAccess, 0, 0, "", "", "")

    End Function

#Region "Draw Links"

    ''' <summary>
    ''' Draws a link for every stored relation that involves pSrcName, or for all of them when
    ''' pSrcName is empty. A relation is drawn only when both its parent grid (slot 1) and child
    ''' grid (slot 3) are found on PanelER by control name. Returns True once at least one relation
    ''' had both grids found.
    ''' </summary>
    Private Function SetParentChildLink(ByVal pSrcName As String) As Boolean
        Dim lGrdLink As Control
        Dim pSource As String
        Dim pSubSource As String
        Dim pTarget As String
        Dim pFKeyCol As String
        Dim pChildGridView As DataGridView
        Dim pDataGridView As DataGridView
        Dim pColFound As Boolean
        Dim lDrawLink As Boolean
        Dim pTableFound As Boolean
        Dim lFinalDrawLink As Boolean
        Dim llinkTblCol As String

        pColFound = False

        pChildGridView = Nothing
        pDataGridView = Nothing

        lGrdLink = Nothing

        lDrawLink = False
        lFinalDrawLink = False

        pSource = ""
        pSubSource = ""
        pTarget = ""
        pFKeyCol = ""
        llinkTblCol = ""

        For Each mSubRelationCol In mMainRelationCol

            pSource = mSubRelationCol.Item(1).ToString().Trim
            pSubSource = mSubRelationCol.Item(2).ToString().Trim
            pTarget = mSubRelationCol.Item(3).ToString().Trim
            pFKeyCol = mSubRelationCol.Item(4).ToString().Trim

            llinkTblCol = mSubRelationCol.Item(5).ToString().Trim
            pTableFound = False
            pColFound = False

            ' A table matches as either the parent or the child of a relation, so moving one table
            ' redraws links on both of its sides.
            If pSrcName = "" Or pSource = pSrcName Or pTarget = pSrcName Then

                'Search for the parent table
                For Each lGrdLink In PanelER.Controls
                    ' Panel controls other than DataGridView are skipped, so only table grids
                    ' match by name.
                    If TypeOf lGrdLink Is DataGridView Then
                        If lGrdLink.Name = pSource Then
                            pDataGridView = CType(lGrdLink, DataGridView)
                            pColFound = True
                            Exit For
                        End If
                    End If
                Next
                'Search for the child table
                For Each lGrdLink In PanelER.Controls
                    If TypeOf lGrdLink Is DataGridView Then
                        If lGrdLink.Name = pTarget Then
                            pChildGridView = CType(lGrdLink, DataGridView)
                            pTableFound = True
                            Exit For
                        End If
                    End If
                Next

                If pTableFound And pColFound Then
                    ' The child grid is passed as the source and the parent grid as the target.
                    lDrawLink = Me.DrawLink(pChildGridView, pDataGridView)
                    lDrawLink = True
                    If lFinalDrawLink = False Then lFinalDrawLink = lDrawLink
                End If
            End If
        Next

        SetParentChildLink = lFinalDrawLink
    End Function

    ''' <summary>
    ''' Works out the line endpoints, registers the link on both grids, and draws into the
    ''' off-screen buffer only if the first registration succeeds. Returns False when registration
    ''' fails or an exception is caught and reported.
    ''' </summary>
    Private Function DrawLink(ByRef SourceGrd As DataGridView, ByRef TargetGrd As DataGridView) As Boolean
        Dim pOrig As Point
        Dim pStartx As Integer
        Dim pStarty As Integer
        Dim pEndx As Integer
        Dim pEndy As Integer

        Try

            Dim pWasDrawingSuccessful As Boolean

            ' In arrow mode, each grid gets an arrow and the line runs between the arrow points.
            ' The source grid's arrow sets the end point and the target's sets the start. With row
            ' links on, no coordinates are worked out because ConnectRows draws them.
            If mERNotation = False Then
                If mShowRowLinks = False Then
                    Me.DrawEntryExitArrow(SourceGrd, True, False)
                    Me.DrawEntryExitArrow(TargetGrd, False, False)

                    Me.GetEntryExitArrow(SourceGrd, True, pEndx, pEndy)
                    Me.GetEntryExitArrow(TargetGrd, False, pStartx, pStarty)
                End If
            Else
                With SourceGrd
                    ' ER mode starts from the centre of each grid's header band. For example, a
                    ' grid at (100,50), 200 wide with a 20-pixel header, gives (200,60).
                    pOrig = New Point(.Location.X + .Width / 2, .Location.Y + (.ColumnHeadersHeight / 2))
                End With
                pStartx = pOrig.X
                pStarty = pOrig.Y

                With TargetGrd
                    pOrig = New Point(.Location.X + .Width / 2, .Location.Y + (.ColumnHeadersHeight / 2))
                End With
                pEndx = pOrig.X
                pEndy = pOrig.Y

                Dim pNewPointx, pNewPointy As Integer

                pNewPointx = 0
                pNewPointy = 0

                ' Cuts the centre-to-centre line at the target grid's edge so the line does not
                ' cross into the grid. A result of (0,0) means no edge point was found and the
                ' centre is kept.
                GetIntersectionPoint(pStartx, pStarty, pEndx, pEndy, TargetGrd, pNewPointx, pNewPointy)
                If pNewPointx > 0 Or pNewPointy > 0 Then
                    pEndx = pNewPointx
                    pEndy = pNewPointy
                End If

                ' The same clipping for the source end, using the already clipped end point.
                GetIntersectionPoint(pStartx, pStarty, pEndx, pEndy, SourceGrd, pNewPointx, pNewPointy)
                If pNewPointx > 0 Or pNewPointy > 0 Then
                    pStartx = pNewPointx
                    pStarty = pNewPointy
                End If
            End If

            ' The link is added in both directions, the second with its flag set, but only the
            ' first result decides whether a line is drawn.
            pWasDrawingSuccessful = Me.AddTableLinks(SourceGrd, TargetGrd, False)
            Me.AddTableLinks(TargetGrd, SourceGrd, True)

            If pWasDrawingSuccessful = True Then
                DrawLink = True

                If mERNotation = False Then
                    If mShowRowLinks = False Then
                        m_BufferGraphics.DrawLine(pLinePen, pStartx, pStarty, pEndx, pEndy)
                    Else
                        Me.ConnectRows(SourceGrd, TargetGrd)
                    End If
                Else
                    ' ER mode draws with pPen, while arrow mode uses pLinePen.
                    m_BufferGraphics.DrawLine(pPen, pStartx, pStarty, pEndx, pEndy)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while setting up Table Relationships!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Function

#End Region

    ''' <summary>
    ''' Discards the edits in the pair grid by rebuilding it from the stored relation after a
    ''' confirmation.
    ''' </summary>
    Private Sub ButResetRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButResetRelation.Click

        If mWorking = True Then Exit Sub

        ' An unchanged grid with a named key has nothing to reset. An empty key name skips this
        ' check, so the user can still clear a half-entered relation.
        If mRelationshipDirty = False And Not (CmbForeignKey.Text.Trim() = "") Then
            MessageBox.Show("No changes were made to reset this Table Relationship.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Nothing is selected and no keys exist, so only the typed key text is cleared, without
        ' asking.
        If (CmbSource.SelectedIndex = -1 Or CmbTarget.SelectedIndex = -1) And CmbForeignKey.Items.Count = 0 Then
            CmbForeignKey.Text = ""
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to reset this Table Relationship ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub

        mRelationshipDirty = False
        SetParentChildRelationshipGrid()
    End Sub

    Private Sub ButValidateAllRel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButValidateAllRel.Click

        If mWorking = True Then Exit Sub

        ValidateAllRelationships(False)

    End Sub

    ''' <summary>
    ''' Does the same as the Validate All Relationships button.
    ''' </summary>
    Private Sub ButValidateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButValidateAll.Click

        If mWorking = True Then Exit Sub

        ValidateAllRelationships(False)

    End Sub

    ''' <summary>
    ''' Removes the relationship named by the selected parent table, child table and typed foreign
    ''' key. It then rebuilds the pair grid and repaints the panel.
    ''' </summary>
    Private Sub ButDeleteRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDeleteRelation.Click
        If mWorking Then Exit Sub

        ' Writing the trimmed text back keeps the later lookup and the list removal matching
        ' stored names.
        CmbForeignKey.Text = CmbForeignKey.Text.Trim()

        If CmbSource.SelectedIndex = -1 Or _
            CmbTarget.SelectedIndex = -1 Or CmbForeignKey.Text.Trim = "" Then

            MessageBox.Show("Select a Relationship to Delete!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim lColInd As Integer
        Dim pActiveTable As DataGridView
        Dim pFK As String = ""

        lColInd = 0

        If MessageBox.Show("Are you sure you want to remove the Table Relationship ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub

        pActiveTable = Nothing

        'Move links for current table
        pActiveTable = Me.SetActiveTableFocus(CmbTarget.Items.Item(CmbTarget.SelectedIndex), True)

        Try
            ' Cleared before the delete, so it stays cleared even if the delete fails.
            mRelationshipDirty = False

            pFK = CmbForeignKey.Text.Trim()

            ' The lookup takes the parent table, the key name and the child table, in the same
            ' order the delete call uses.
            If Me.iSRelationExistsInCol(CmbTarget.Items.Item(CmbTarget.SelectedIndex), CmbForeignKey.Text.Trim, CmbSource.Items.Item(CmbSource.SelectedIndex)) Then

                ' Called with its first flag set before the deletion and with its second flag set
                ' after the deletion and grid rebuild. This order must be kept.
                Me.MoveTableLinks(pActiveTable, True, False, False, 0, 0)
                Me.DeleteRelationInCol(CmbTarget.Items.Item(CmbTarget.SelectedIndex), CmbForeignKey.Text.Trim, CmbSource.Items.Item(CmbSource.SelectedIndex), False)

                'Remove FKey from the combo list
                For lColInd = CmbForeignKey.Items.Count - 1 To 0 Step -1
                    If CmbForeignKey.Items.Item(lColInd).ToString.Trim() = pFK Then
                        CmbForeignKey.Items.RemoveAt(lColInd)
                        Exit For
                    End If
                Next
                CmbForeignKey.Text = ""

                ' With the key text cleared, the rebuild selects the first remaining key if there
                ' is one, or leaves empty rows.
                Me.SetParentChildRelationshipGrid()

                Me.MoveTableLinks(pActiveTable, False, True, False, 0, 0)

                ' Repaints straight onto the panel. Using disposes the Graphics object obtained
                ' from CreateGraphics.
                Using lPanelGraphics As System.Drawing.Graphics = PanelER.CreateGraphics()
                    Me.DrawForm(lPanelGraphics)
                End Using

                MessageBox.Show("Table Relationship successfully deleted.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Table Relationship not found!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while deleting Table Relationships.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

    End Sub

End Class
End Namespace
