' Adds a database table picked in the tree to the relationship sheet as a grid, and keeps the
' sheet's table drop-downs and preview in step. TreeNodeAddPanel builds a qualified name from the
' node and its parent and splits it into database, owner and table by server type. It rejects
' duplicates, reads the column dictionary through the FrmDBGet connection and hands the rows to
' AddTblGrid, then draws links and saves an undo snapshot. Drop-down selection and
' SetActiveTableFocus share mGridSelected and the mDropDownChange flag, so choosing a table
' scrolls to its grid and highlights it.
Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    'Relationship parameter information
    'Target Collection

    Private Sub TreeNodeAddPanel(ByRef TvNode As TreeNode, ByVal pPoint As Point)
        ' These guards return before the Try, so the Finally block (reader close, flag and cursor
        ' reset) runs only once table work has started. Only level-1 nodes are accepted, the same
        ' test ConMnuTree_Opening uses.
        If mWorking Then
            Exit Sub
        End If
        If TvNode Is Nothing Then
            Exit Sub
        End If

        'Exit if not selected table
        If TvNode.Level <> 1 Then
            Exit Sub
        End If

        ' Declared outside the Try so the Finally block can close the reader even after an error.
        Dim dtColumnsCat As Object = Nothing
        Dim dreTableCat As Object = Nothing

        Try
            Dim strSqlCat As String
            Dim pTblOwner As String
            Dim pTblDB As String
            Dim pTblUnDecName As String
            Dim pTblName As String
            Dim strCol(,) As String
            Dim lCol As Integer
            Dim pNavToTable As String
            Dim pNavToCol As String
            Dim pPKValue As String
            Dim pTableToRead As String

            If TvNode.Level = 1 Then
                Call ResetLinkDraw()

                'Read Table Single Columns
                pTblOwner = ""
                pTblName = ""
                pTblDB = ""
                pTblUnDecName = ""
                pNavToTable = ""
                pNavToCol = ""
                pPKValue = ""
                strSqlCat = ""
                ' strCol is 7 rows by N+1 slots: slot 0 stays empty and each reader row is
                ' appended at a new upper index, so a table with 3 columns ends with upper bound
                ' 3.
                ReDim strCol(6, 0)
                lCol = 0
                pTblName = TvNode.Parent.Text
                'Database name may be appended after the data type, remove it
                If (pTblName.Contains("(")) Then
                    ' Keeps the parent text up to the first "(", trimmed; e.g. "Sales (x)" gives
                    ' "Sales", which becomes "Sales.Orders" for a node "Orders".
                    pTblName = Mid(pTblName, 1, InStr(pTblName, "(", CompareMethod.Binary) - 1).Trim
                End If
                pTblName = pTblName & "." & TvNode.Text
                pTblUnDecName = pTblName
                If mERLastSelServerType = "Oracle" Or mERLastSelServerType = "IBM DB2" Then
                    'Split owner and table name for oracle
                    If pTblUnDecName.Contains(".") Then
                        ' Splits at the first dot only: "SCOTT.EMP" gives owner "SCOTT" and table
                        ' "EMP"; a name without a dot keeps an empty owner.
                        pTblOwner = Mid(pTblUnDecName, 1, InStr(pTblUnDecName, ".", CompareMethod.Binary) - 1)
                        pTblUnDecName = Mid(pTblUnDecName, InStr(pTblUnDecName, ".", CompareMethod.Binary) + 1)
                    End If
                ElseIf mERLastSelServerType = "Sybase" Or mERLastSelServerType = "SQLServer" Then
                    'Split owner and table name for other databases
                    Dim pTableName As String
                    pTableName = pTblUnDecName
                    If pTblUnDecName.Contains(".") Then
                        ' Traced examples: "MyDB.dbo.Orders" gives database "MyDB", owner "dbo",
                        ' table "Orders"; "MyDB..Orders" gives database "MyDB" and an empty owner
                        ' that becomes "dbo" below; "X.Orders" has one dot, so "X" moves from
                        ' database to owner and the database is left empty.
                        pTblDB = Mid(pTableName, 1, InStr(pTableName, ".", CompareMethod.Binary) - 1)
                        pTableName = Mid(pTableName, InStr(pTableName, ".", CompareMethod.Binary) + 1)
                        If Mid(pTableName, 1, 1) = "." Then
                            pTableName = Mid(pTableName, 2)
                            pTblOwner = ""
                            pTblUnDecName = pTableName
                        Else
                            If pTableName.Contains(".") Then
                                pTblOwner = Mid(pTableName, 1, InStr(pTableName, ".", CompareMethod.Binary) - 1)
                                pTableName = Mid(pTableName, InStr(pTableName, ".", CompareMethod.Binary) + 1)
                                pTblUnDecName = pTableName
                            Else
                                pTblOwner = pTblDB
                                pTblDB = ""
                                pTblUnDecName = pTableName
                            End If
                        End If
                    End If
                    If pTblOwner = "" Then
                        pTblOwner = "dbo"
                    End If
                End If

                ' The check uses the full qualified name pTblName, which is also the name later
                ' given to the grid and to the drop-down items.
                If isTableDuplicate(pTblName) Then
                    MessageBox.Show("This Table has already been added to the sheet." & vbCrLf & vbCrLf & pTblName & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                ' gERDProcessing is raised only while the dictionary SQL is built and the database
                ' switched, and is lowered before the query runs.
                gERDProcessing = True
                If mERLastSelServerType = "SQLServer" Then
                    ' SQL Server and Sybase pass the quoted table name, database and owner, and
                    ' switch the shared connection to that database with brackets stripped, e.g.
                    ' "[MyDB]" becomes "MyDB"; with an empty database the connection is left as it
                    ' is.
                    strSqlCat = GetDictionarySQL_SQLServer("'" & pTblUnDecName & "'", pTblDB, pTblOwner)
                    pTableToRead = pTblDB
                    'Remove [] from search name
                    If pTableToRead.Contains("[") Then
                        pTableToRead = pTableToRead.Replace("[", "")
                    End If
                    If pTableToRead.Contains("]") Then
                        pTableToRead = pTableToRead.Replace("]", "")
                    End If
                    'Change database accordingly
                    If pTblDB <> "" Then
                        FrmDBGet.mCon.ChangeDatabase(pTableToRead)
                    End If
                ElseIf mERLastSelServerType = "Sybase" Then
                    strSqlCat = GetDictionarySQL_Sybase("'" & pTblUnDecName & "'", pTblDB, pTblOwner)
                    pTableToRead = pTblDB
                    'Remove [] from search name
                    If pTableToRead.Contains("[") Then
                        pTableToRead = pTableToRead.Replace("[", "")
                    End If
                    If pTableToRead.Contains("]") Then
                        pTableToRead = pTableToRead.Replace("]", "")
                    End If
                    'Change database accordingly
                    If pTblDB <> "" Then
                        FrmDBGet.mCon.ChangeDatabase(pTableToRead)
                    End If
                ElseIf mERLastSelServerType = "Oracle" Then
                    ' Oracle and DB2 pass only the quoted table name and owner and never change
                    ' the connection's database; any other server type leaves the SQL empty.
                    strSqlCat = GetDictionarySQL_Oracle("'" & pTblUnDecName & "'", pTblOwner)
                ElseIf mERLastSelServerType = "IBM DB2" Then
                    strSqlCat = GetDictionarySQL_DB2("'" & pTblUnDecName & "'", pTblOwner)
                End If
                gERDProcessing = False
                ' Any reader left in dreTableCat is closed before a new one is opened into the
                ' same variable.
                Call CloseDBReader(dreTableCat)
                DB_ExecuteReader(FrmDBGet.mCon, dtColumnsCat, FrmDBGet.mTransaction, strSqlCat, dreTableCat)
                Me.Cursor = Cursors.WaitCursor

                'Get columns
                Do While (dreTableCat.Read)
                    ' ReDim Preserve can only grow the last dimension, which is why columns are
                    ' indexed by the second dimension; each row copies the whole array.
                    ReDim Preserve strCol(6, strCol.GetUpperBound(1) + 1)
                    ' Reader fields 3 to 6 supply name, type, nullability and key marker; fields 0
                    ' to 2 are not read here.
                    strCol(0, strCol.GetUpperBound(1)) = dreTableCat(3).ToString.Trim   'column name
                    strCol(1, strCol.GetUpperBound(1)) = dreTableCat(4).ToString.Trim  'column data type
                    strCol(2, strCol.GetUpperBound(1)) = dreTableCat(5).ToString.Trim   'column nulls
                    strCol(3, strCol.GetUpperBound(1)) = dreTableCat(6).ToString.Trim   'column key pk/fk
                    ' Navigation values are cleared per row so one row's referenced table and
                    ' column never carry into the next row.
                    pNavToTable = ""

                    pNavToCol = ""

                    pPKValue = pPKValue.Replace("FKEY:References", "").Trim
                    If pPKValue <> "" Then
                        If pPKValue.Contains("|") Then
                            pNavToTable = Mid(pPKValue, InStr(pPKValue, "|", CompareMethod.Binary) + 1).Trim
                            If pNavToTable.Contains(".") Then
                                'fkey table name with db, imp to first strip the fkey table name from Pk Value
                                pNavToCol = Mid(pNavToTable, InStr(pNavToTable, ".", CompareMethod.Binary) + 1).Trim
                                pNavToTable = Mid(pNavToTable, 1, InStr(pNavToTable, ".", CompareMethod.Binary) - 1).Trim
                            End If
                            'Strip fkey table from  value
                            pPKValue = Mid(pPKValue, 1, InStr(pPKValue, "|", CompareMethod.Binary) - 1).Trim
                        End If

                        'Add ownership of db to table name
                        If mERLastSelServerType = "SQLServer" Then
                            pPKValue = pTblDB & "." & pPKValue
                        ElseIf mERLastSelServerType = "Sybase" Then
                            pPKValue = pTblDB & "." & pPKValue
                        ElseIf mERLastSelServerType = "Oracle" Then
                            'Don't do any thing
                        ElseIf mERLastSelServerType = "IBM DB2" Then

                        End If
                    End If
                    strCol(4, strCol.GetUpperBound(1)) = pPKValue   'column key value
                    strCol(5, strCol.GetUpperBound(1)) = pNavToTable   'column key table
                    strCol(6, strCol.GetUpperBound(1)) = pNavToCol   'column key col
                Loop
                'Determine relationship and set internal base relations
                If mERLastSelServerType = "SQLServer" Then
                    ' Relationships are loaded by database plus "owner.table" for SQL Server and
                    ' Sybase, and by owner plus bare table name for Oracle and DB2.
                    LoadRelationShipInCol(pTblDB, pTblOwner & "." & pTblUnDecName)
                ElseIf mERLastSelServerType = "Sybase" Then
                    LoadRelationShipInCol(pTblDB, pTblOwner & "." & pTblUnDecName)
                ElseIf mERLastSelServerType = "Oracle" Then
                    LoadRelationShipInCol(pTblOwner, pTblUnDecName)
                ElseIf mERLastSelServerType = "IBM DB2" Then
                    LoadRelationShipInCol(pTblOwner, pTblUnDecName)
                End If

                'Add Table grid and select active
                If strCol.GetUpperBound(1) >= 1 Then
                    Me.Cursor = Cursors.WaitCursor
                    Call AddTblGrid(pTblName, strCol, pPoint, False, 0, 0)
                    CmbTableLookup.Items.Add(pTblName)
                    CmbMainSource.Items.Add(pTblName)
                    CmbMainTarget.Items.Add(pTblName)
                    LblTblCount.Text = " Table Count : " & CmbTableLookup.Items.Count
                    CmbTableLookup.Sorted = True
                Else
                    Exit Sub
                End If
                ' All four pens are reset to the unselected colour and one-to-many is made the
                ' current link type before links for the new table are drawn.
                pPen.Color = gcpLineUnSel
                pEntryPen.Color = gcpLineUnSel
                pExitPen.Color = gcpLineUnSel
                pLinePen.Color = gcpLineUnSel
                'Set parent link default
                mCurLink = RELATIONSHIP.ONE_TO_MANY
                'Set one to many
                Call SetCaps(RELATIONSHIP.ONE_TO_MANY)

                'Draw the form and savesnap shot for undo
                Call DrawFormOnPanel()
                ' The snapshot is taken after the grid is drawn but before SetParentChildLink adds
                ' links, and the form is drawn again afterwards so the new links show.
                Call SaveSnapshot()
                'Draw links
                Call SetParentChildLink(pTblName)

                'Draw the form
                Call DrawFormOnPanel()

                'Reset link draw
                Call ResetLinkDraw()

                'Show Preview
                Call ShowPreview()

                'Set Active in drop down
                Call SetActiveTableInDropDown(pTblName)
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while trying to add the Table in the sheet!" & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call CloseDBReader(dreTableCat)
            ' Cleared on every path through the Try, including the early exits for duplicates and
            ' tables with no columns.
            gERDTableColumnsList = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Looks for the name first among the grids in element 1 of each mSourceTblCol entry, then
    ''' among DataGridView controls on PanelER. Any exception counts as a duplicate, so a failed
    ''' check blocks the add rather than allowing it.
    ''' </summary>
    Private Function isTableDuplicate(ByVal pTableName As String) As Boolean
        Try
            isTableDuplicate = False
            For Each mTblCol In mSourceTblCol
                pSourceGrid = mTblCol(1)
                If pSourceGrid IsNot Nothing Then
                    If pSourceGrid.Name = pTableName Then
                        isTableDuplicate = True
                        Exit Function
                    End If
                End If
            Next
            For Each dCntrl As Control In PanelER.Controls
                If TypeOf dCntrl Is DataGridView Then
                    If dCntrl.Name = pTableName Then
                        isTableDuplicate = True
                        Exit Function
                    End If
                End If
            Next
        Catch ex As Exception
            isTableDuplicate = True
        End Try
    End Function
    ''' <summary>
    ''' With bGetGridRef set, returns the matching grid without touching selection or scroll;
    ''' otherwise it clears the old selection, colours the headers, enables delete, records
    ''' mGridSelected and scrolls. Returns Nothing when no grid on PanelER has the name.
    ''' </summary>
    Private Function SetActiveTableFocus(ByVal pTableName As String, Optional ByVal bGetGridRef As Boolean = False) As DataGridView
        SetActiveTableFocus = Nothing
        Dim pGrid As DataGridView
        Dim pLeft, pTop As Integer
        For Each dCntrl As Control In PanelER.Controls
            If TypeOf dCntrl Is DataGridView Then
                If dCntrl.Name = pTableName Then
                    pGrid = dCntrl
                    If bGetGridRef Then
                        SetActiveTableFocus = pGrid
                        Exit Function
                    End If
                    'Reset the grid selections
                    Call ResetActiveFocus()
                    'Set the grid as selected
                    pGrid.RowHeadersDefaultCellStyle.BackColor = GrdSelectionColor
                    pGrid.ColumnHeadersDefaultCellStyle.BackColor = GrdSelectionColor
                    ButDelete.Enabled = True
                    isGridSelected = True
                    mGridSelected = pGrid

                    'Focus on the table
                    pLeft = pGrid.Left
                    pTop = pGrid.Top
                    ' Scrolls so the grid sits about half a panel in from the top-left corner: a
                    ' grid at Left 900 in a 600-wide panel scrolls to 600, and one at Left 200
                    ' would give -100, which is clamped to 0.
                    If pLeft - (MainPanel.Width / 2) <> 0 Then pLeft = pLeft - (MainPanel.Width / 2)
                    If pTop - (MainPanel.Height / 2) <> 0 Then pTop = pTop - (MainPanel.Height / 2)
                    If pLeft < 0 Then pLeft = 0
                    If pTop < 0 Then pTop = 0

                    MainPanel.AutoScrollPosition = New Point(Int32.Parse(pLeft), Int32.Parse(pTop))
                    ' Puts the grid above any grids overlapping it.
                    pGrid.BringToFront()
                    SetActiveTableFocus = pGrid
                    Exit Function
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Matches by exact text in CmbTableLookup and sets CmbMainSource from the item at the same
    ''' index; nothing changes if the name is absent.
    ''' </summary>
    Private Sub SetActiveTableInDropDown(ByVal pTableName As String)
        Dim pNum As Integer = 0
        For pNum = 0 To CmbTableLookup.Items.Count - 1
            If CmbTableLookup.Items.Item(pNum) = pTableName Then
                CmbTableLookup.Text = CmbTableLookup.Items.Item(pNum)
                CmbMainSource.Text = CmbMainSource.Items.Item(pNum)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub CmbTableLookup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbTableLookup.SelectedIndexChanged
        ' mDropDownChange stops re-entry while this handler writes the combo texts, and choosing
        ' the table that is already selected does nothing.
        If mWorking Then
            Exit Sub
        End If
        If mDropDownChange Then Exit Sub
        If mGridSelected IsNot Nothing Then
            'If selected grid is not reselected then set for reselect
            If mGridSelected.Name = CmbTableLookup.Text Then Exit Sub
        End If
        mDropDownChange = True
        Dim mTableName As String
        ' The chosen text is kept before focusing and written back to both combos afterwards.
        mTableName = CmbTableLookup.Text
        'Set Active GridFocus
        Call SetActiveTableFocus(CmbTableLookup.Text)

        'Set Active Table in Tree node
        CmbTableLookup.Text = mTableName
        CmbMainSource.Text = mTableName

        'Show Preview
        Call ShowPreview()

        mDropDownChange = False
    End Sub

    Private Sub ConMnuAddTable_Click(sender As Object, e As EventArgs) Handles ConMnuAddTable.Click
        ' Clears drag mode and adds the tree's selected node, passing point (0,0) as the position
        ' for the new grid.
        mTreeNodeDrag = False
        If TreeTables.SelectedNode IsNot Nothing Then
            Call TreeNodeAddPanel(TreeTables.SelectedNode, New Point(0, 0))
        End If
    End Sub

    Private Sub ConMnuTree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ConMnuTree.Opening
        mTreeNodeDrag = False
        ' The Add Table item is enabled only for level-1 nodes, the same level TreeNodeAddPanel
        ' accepts.
        ConMnuAddTable.Enabled = False
        If TreeTables.SelectedNode IsNot Nothing Then
            If TreeTables.SelectedNode.Level = 1 Then ConMnuAddTable.Enabled = True
        End If
    End Sub

    Private Sub ShowGridLinesinPreview()
        Dim mGraphicImage As Graphics = Nothing
        Dim pNum As Integer
        ' Page rectangles come from CalculatePages and are drawn in black onto PreviewImage
        ' itself, which is then shown in both picture boxes.
        mGraphicImage = Graphics.FromImage(PreviewImage)
        Call CalculatePages(PreviewImage, True)
        ' The handler is set after CalculatePages, so only failures while drawing jump to L0,
        ' where the Graphics is still disposed and the images still assigned.
        On Error GoTo L0
        For pNum = 0 To _PreviewpageRectangles.GetUpperBound(0) - 1
            mGraphicImage.DrawRectangle(Pens.Black, _PreviewpageRectangles(pNum))
        Next
L0:
        mGraphicImage.Dispose()
        PicPreview.Image = PreviewImage
        PicLayout.Image = PreviewImage
    End Sub

    Private Sub ButERFromDB_Click(sender As Object, e As EventArgs) Handles ButERFromDB.Click
        ' All loading of the diagram from the database is left to LoadERFromDB.
        Call LoadERFromDB()
    End Sub

End Class
End Namespace
