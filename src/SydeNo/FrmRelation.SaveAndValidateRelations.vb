' Saves and validates parent-child foreign key relationships on an ER diagram form. The save
' handler checks the chosen parent and child tables, the key name and the dirty flag. It then runs
' the grid checks in ValidateDuplicateRelationShips and builds paired column lists from
' GrdSourceToTarget. Finally it replaces the stored relation and redraws PanelER.
' mRelationshipDirty is set by grid edits and typing in the key combo, and cleared by a save or by
' picking a key; mWorking and mRelationshipValidating block reentry. LoadForeignKeys fills the key
' combo, ValidateAllRelationships checks that every diagram table is linked, and two helpers query
' object names for the chosen schema.
Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in a fixed order: selection, key name, dirty flag, grid rows, then user
    ''' confirmation. Each failure exits before any collection or diagram state is touched.
    ''' </summary>
    Private Sub ButSaveRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSaveRelation.Click
        ' Clicks are ignored while a database lookup in this form has mWorking set.
        If mWorking = True Then Exit Sub
        ' Trimming the visible text first means the combo item comparison and the stored relation
        ' name below both use the same trimmed value.
        Me.CmbForeignKey.Text = Me.CmbForeignKey.Text.Trim

        Dim tTargetTableGrid As DataGridView = Nothing
        Dim tSourceColumns As String
        Dim tTargetColumns As String
        Dim tLoopIndex As Integer
        Dim tFKColumnName As String
        Dim tPKColumnName As String
        Dim tFKFound As Boolean
        If Me.CmbSource.SelectedIndex = -1 Or Me.CmbTarget.SelectedIndex = -1 Then
            MessageBox.Show("Select a Relationship to Add or Modify!", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' A key name counts as given when an item is selected or the typed text is not blank.
        If CmbForeignKey.SelectedIndex = -1 And (Me.CmbForeignKey.Text = "" Or Me.CmbForeignKey.Text.Trim = "") Then
            MessageBox.Show("No Name specified for the Foreign Key.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If mRelationshipDirty = False Then
            MessageBox.Show("No changes were made to save Table Relationship.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The parent table name comes from the source combo and is passed as ServerTable to every
        ' relation collection call.
        Dim ServerTable As String = CStr(CmbSource.Items(CmbSource.SelectedIndex))

        tTargetColumns = ""
        tSourceColumns = ""
        tLoopIndex = 0
        tPKColumnName = ""
        tFKColumnName = ""
        tFKFound = False
        If ValidateDuplicateRelationShips() = False Then Exit Sub


        If MessageBox.Show("Are you sure you want to save the Table Relationship ?", gAppName, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' The grid returned here supplies the child table name used as the relation key; if it is
        ' Nothing, the Try block does nothing and no message is shown.
        tTargetTableGrid = SetActiveTableFocus(CStr(CmbTarget.Items.Item(CmbTarget.SelectedIndex)), True)
        Try
            If Not tTargetTableGrid Is Nothing Then
                ' Saving goes ahead only when the diagram grid and GrdTarget have the same row
                ' count; otherwise the handler ends silently.
                If tTargetTableGrid.RowCount = GrdTarget.RowCount Then
                    For tLoopIndex = 0 To GrdSourceToTarget.Rows.Count - 1
                        ' The combined test is true only when both the parent cell and the child
                        ' cell hold a value; rows with an empty side are skipped.
                        If Not GrdSourceToTarget.Rows(tLoopIndex).Cells(0).Value Is Nothing = True And Not GrdSourceToTarget.Rows(tLoopIndex).Cells(1).Value Is Nothing = True Then
                            tPKColumnName = GrdSourceToTarget.Rows(tLoopIndex).Cells(0).Value.ToString.Trim
                            tFKColumnName = GrdSourceToTarget.Rows(tLoopIndex).Cells(1).Value.ToString.Trim
                            If tPKColumnName <> "" And tFKColumnName <> "" Then
                                ' Pairs are appended in row order so that positions match. For
                                ' example, rows (ID, PARENT_ID) and (CODE, PARENT_CODE) give
                                ' tSourceColumns "ID,CODE" and tTargetColumns
                                ' "PARENT_ID,PARENT_CODE".
                                tTargetColumns &= IIf(tTargetColumns <> "", ",", "") & tFKColumnName
                                tSourceColumns &= IIf(tSourceColumns <> "", ",", "") & tPKColumnName
                            End If
                        End If
                    Next
                    If tTargetColumns <> "" And tSourceColumns <> "" Then
                        ' The collection update is bracketed by MoveTableLinks on the target grid.
                        ' The first call passes True as the second argument, and the call after
                        ' the update passes True as the third.
                        MoveTableLinks(tTargetTableGrid, True, False, False, 0, 0)
                        ' An existing relation with the same child, key name and parent is deleted
                        ' first, so saving an edited key replaces it instead of adding a second
                        ' entry.
                        If iSRelationExistsInCol(tTargetTableGrid.Name, Me.CmbForeignKey.Text.Trim, ServerTable) = True Then
                            DeleteRelationInCol(tTargetTableGrid.Name, Me.CmbForeignKey.Text.Trim, ServerTable, False)
                        End If
                        AddNewRelationInCol(tTargetTableGrid.Name, Me.CmbForeignKey.Text.Trim, ServerTable, tTargetColumns, tSourceColumns)
                        mRelationshipDirty = False
                        ' A key name that is new to the combo is added once; a name already listed
                        ' is left alone.
                        For tLoopIndex = 0 To CmbForeignKey.Items.Count - 1
                            If CmbForeignKey.Items.Item(tLoopIndex) = CmbForeignKey.Text Then
                                tFKFound = True
                                Exit For
                            End If
                        Next
                        If tFKFound = False Then
                            CmbForeignKey.Items.Add(CmbForeignKey.Text)
                        End If
                        MoveTableLinks(tTargetTableGrid, False, True, False, 0, 0)
                        ' The Using block disposes the panel's Graphics after DrawForm has
                        ' repainted the links.
                        Using tPanelGraphics As System.Drawing.Graphics = PanelER.CreateGraphics
                            Call DrawForm(tPanelGraphics)
                        End Using
                        MessageBox.Show("Table Relationships successfully saved.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while saving Table Relationships.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Any edit that changes a cell's committed value marks the relationship dirty, which the save
    ''' handler requires before it continues.
    ''' </summary>
    Private Sub GrdSourceToTarget_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles GrdSourceToTarget.CellValidating
        If e.FormattedValue <> Me.GrdSourceToTarget.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Then
            mRelationshipDirty = True
        End If
    End Sub

    'Validate Relationship Grid Data Before Saving
    Private Function ValidateDuplicateRelationShips() As Boolean
        ' This guard stops reentry. A nested call returns the default False without touching the
        ' flag, and the outer call's Finally resets it.
        If mRelationshipValidating = True Then Exit Function
        mRelationshipValidating = True
        ValidateDuplicateRelationShips = False
        Try
            Dim tLoopIndex As Integer
            Dim tLoopIndex1 As Integer
            Dim tMatchFound As Boolean
            Dim tPKColName As String
            Dim tFKColName As String
            Dim tPKColText As String
            Dim tFKColText As String
            tLoopIndex = 0
            tLoopIndex1 = 0
            tPKColName = ""
            tPKColText = ""
            tFKColText = ""
            tFKColName = ""
            tMatchFound = False
            With GrdSourceToTarget
                For tLoopIndex1 = 0 To .Rows.Count - 1
                    ' First pass: a row with only one side filled is rejected. The message gives a
                    ' 1-based row number, so index 2 is reported as Row : 3, and the empty cell is
                    ' selected before the grid takes focus.
                    If .Rows(tLoopIndex1).Cells(0).Value Is Nothing = True And (.Rows(tLoopIndex1).Cells(1).Value Is Nothing = False) Then
                        MessageBox.Show("Empty Parent Key!" & ControlChars.NewLine & ControlChars.NewLine & _
                        "Parent Key column not selected in Row : " & (tLoopIndex1 + 1).ToString, gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                        .Rows(tLoopIndex1).Cells(0).Selected = True
                        .Focus()
                        Exit Function
                    ElseIf (.Rows(tLoopIndex1).Cells(0).Value Is Nothing = False) And .Rows(tLoopIndex1).Cells(1).Value Is Nothing = True Then
                        MessageBox.Show("Empty Foreign Key!" & ControlChars.NewLine & ControlChars.NewLine & _
                        "Foreign Key column not selected in Row : " & (tLoopIndex1 + 1).ToString, gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                        .Rows(tLoopIndex1).Cells(1).Selected = True
                        .Focus()
                        Exit Function
                    End If
                Next
                ' Second pass: tMatchFound starts True and is cleared by the first row holding any
                ' value. It stays True only when every row is empty, and that blocks the save.
                tMatchFound = True
                For tLoopIndex1 = 0 To .Rows.Count - 1
                    If (.Rows(tLoopIndex1).Cells(0).Value Is Nothing = False) Or (.Rows(tLoopIndex1).Cells(1).Value Is Nothing = False) Then
                        tMatchFound = False
                        Exit For
                    End If
                Next
                If tMatchFound = True Then
                    MessageBox.Show("Select atleast one Foreign Key Relationship to save!", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    .Rows(0).Cells(0).Selected = True
                    .Focus()
                    Exit Function
                End If
                ' True is reached only when both passes succeed.
                ValidateDuplicateRelationShips = True
            End With

        Catch ex As Exception
            ' Any exception yields False, so the save handler stops without a message of its own.
            ValidateDuplicateRelationShips = False
        Finally
            mRelationshipValidating = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every control on PanelER appears in mSourceTblCol as a linked parent
    ''' or child, and every unflagged child link has a stored relation. pNoMsg suppresses only the
    ''' final success message.
    ''' </summary>
    Private Function ValidateAllRelationships(Optional ByVal pNoMsg As Boolean = False) As Boolean
        Dim tLoopIndex As Integer = 0
        Dim tParentTable As String
        Dim tFKName As String = ""
        Dim tChildTable As String = ""
        Dim tRelationShipFound As Boolean = False
        ValidateAllRelationships = False
        ' For an empty panel the error message still shows. The result is True unless pNoMsg is
        ' set, in which case it is False.
        If PanelER.Controls.Count = 0 Then
            MessageBox.Show("No Tables found in the sheet to validate!", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            ValidateAllRelationships = True
            If pNoMsg = True Then ValidateAllRelationships = False
            Exit Function
        End If
        For Each chcntl As Windows.Forms.Control In PanelER.Controls
            tRelationShipFound = False
            ' Each mSourceTblCol entry is a 1-based collection. Item 1 is the parent grid, and
            ' items 2 onward are child entries, each holding the child grid at 1, a flag at 2 and
            ' a RELATIONSHIP at 3.
            For Each mTblCol In mSourceTblCol
                pSourceGrid = mTblCol(1)
                If pSourceGrid Is Nothing = False Then
                    ' A parent matches only if its entry has at least one child (Count > 1).
                    ' Otherwise the Else branch searches its child entries; with Count 1, that
                    ' loop from 2 to 1 runs zero times.
                    If pSourceGrid.Name = chcntl.Name And mTblCol.Count > 1 Then
                        tRelationShipFound = True
                        Exit For
                    Else
                        For pI = 2 To mTblCol.Count
                            mTargetTblCol = mTblCol.Item(pI)
                            pTargetGrid = mTargetTblCol.Item(1)
                            mTmpLink = CType(mTargetTblCol.Item(3), RELATIONSHIP)
                            If pTargetGrid.Name = chcntl.Name Then
                                tRelationShipFound = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
            ' The first unlinked table is shown in CmbTableLookup, and validation stops with
            ' False.
            If tRelationShipFound = False Then
                CmbTableLookup.Text = chcntl.Name
                MessageBox.Show("Validation Error!" & ControlChars.NewLine & ControlChars.NewLine & "Parent-Child Relationship not set up for Table '" & chcntl.Name & "'", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Exit Function
            End If
        Next
        For Each mTblCol In mSourceTblCol
            pSourceGrid = mTblCol(1)
            If pSourceGrid Is Nothing = False Then
                For pI = 2 To mTblCol.Count
                    mTargetTblCol = mTblCol.Item(pI)
                    pTargetGrid = mTargetTblCol.Item(1)
                    mTmpLink = CType(mTargetTblCol.Item(3), RELATIONSHIP)
                    tRelationShipFound = False
                    ' Child entries whose flag at item 2 is set are skipped. The others must have
                    ' a relation in the collection for that child and parent, checked here with an
                    ' empty key name.
                    If mTargetTblCol.Item(2) = False And pTargetGrid Is Nothing = False And TypeOf pTargetGrid Is DataGridView Then
                        If iSRelationExistsInCol(pTargetGrid.Name, "", pSourceGrid.Name) = False Then
                            ' Both combos are set to the failing pair so the user lands on it.
                            CmbTableLookup.Text = pSourceGrid.Name
                            CmbTarget.Text = pTargetGrid.Name
                            MessageBox.Show("Validation Error!" & ControlChars.NewLine & ControlChars.NewLine & "Parent-Foreign Key not setup for this Relationship!" & _
                                            ControlChars.NewLine & ControlChars.NewLine & " Parent Table : " & pSourceGrid.Name & ControlChars.NewLine & _
                                            " Child Table : " & pTargetGrid.Name & ControlChars.NewLine & ControlChars.NewLine, gAppName, _
                                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                            Exit Function
                        End If
                    End If
                Next
            End If
        Next
        ' This line is reached only after both loops find no problem.
        If Not pNoMsg Then MessageBox.Show("Validation of all Table Relationships successful!", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
        ValidateAllRelationships = True
    End Function

    ''' <summary>
    ''' The key combo is rebuilt for the current parent and child pair. The grid, items and text are
    ''' cleared first, so stale entries are gone even when no pair is selected.
    ''' </summary>
    Private Sub LoadForeignKeys()
        Me.CmbForeignKey.Items.Clear()
        GrdSourceToTarget.Rows.Clear()
        Me.CmbForeignKey.Text = ""
        Dim LoopIndex As Integer = 0
        Dim FKFound As Boolean = False

        If Me.CmbSource.SelectedIndex = -1 Or Me.CmbTarget.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim tTargetColumns As String = ""
        Dim tSourceColumns As String = ""
        Dim tPKTableName As String
        Dim tPKColumnName As String
        Dim tFKColumnName As String

        tPKTableName = ""
        tPKColumnName = ""
        tFKColumnName = ""

        ' Each mMainRelationCol entry is read at items 1 to 5. Item 1 is compared with the
        ' selected target name, item 3 with the selected source name, and item 2 is the value
        ' listed in the key combo.
        For Each mSubRelationCol In mMainRelationCol
            tTargetColumns = mSubRelationCol.Item(1).ToString().Trim
            tSourceColumns = mSubRelationCol.Item(2).ToString().Trim
            tPKTableName = mSubRelationCol.Item(3).ToString().Trim ' PK table got Stored in FKey collection
            tPKColumnName = mSubRelationCol.Item(4).ToString().Trim
            tFKColumnName = mSubRelationCol.Item(5).ToString().Trim
            ' When several matching entries carry the same item 2, the inner scan makes it appear
            ' only once in the combo.
            If Me.CmbSource.Items.Item(Me.CmbSource.SelectedIndex) = tPKTableName And Me.CmbTarget.Items.Item(Me.CmbTarget.SelectedIndex) = tTargetColumns Then
                FKFound = False
                For LoopIndex = 0 To Me.CmbForeignKey.Items.Count - 1
                    If Me.CmbForeignKey.Items.Item(LoopIndex) = tSourceColumns Then
                        FKFound = True
                        Exit For
                    End If
                Next
                If FKFound = False Then
                    Me.CmbForeignKey.Items.Add(tSourceColumns)
                End If
            End If
        Next
        If Me.CmbForeignKey.Items.Count > 0 Then
            ' Selecting the first item raises SelectedIndexChanged, which loads the grid through
            ' SetParentChildRelationshipGrid and clears the dirty flag.
            Me.CmbForeignKey.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Any key press in the combo marks the relationship dirty, so renaming a key is enough to
    ''' allow a save.
    ''' </summary>
    Private Sub CmbForeignKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbForeignKey.KeyPress
        mRelationshipDirty = True
    End Sub

    Private Sub CmbForeignKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbForeignKey.TextChanged
    End Sub

    ''' <summary>
    ''' Picking an existing key reloads the column grid and resets the dirty flag, so a later save
    ''' needs a further edit.
    ''' </summary>
    Private Sub CmbForeignKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbForeignKey.SelectedIndexChanged
        If CmbForeignKey.SelectedIndex > -1 Then
            Call SetParentChildRelationshipGrid()
        End If
        mRelationshipDirty = False
    End Sub

    ''' <summary>
    ''' Returns True at once, with no query, when the typed name is already a combo item. Otherwise
    ''' it returns True only when the schema query finds no object of that name, and False when one
    ''' exists or the query fails.
    ''' </summary>
    Private Function CheckDuplicateFKName() As Boolean
        Dim tCon As Object = Nothing
        Dim tDR As Object = Nothing
        Dim tSchemaName As String = CmbSchema.Text.Trim
        CheckDuplicateFKName = False
        Dim LoopIndex As Integer = 0
        Dim tObjectName As String = CmbForeignKey.Text.Trim
        For LoopIndex = 0 To Me.CmbForeignKey.Items.Count - 1
            If Me.CmbForeignKey.Items.Item(LoopIndex).ToString.Trim = tObjectName Then
                CheckDuplicateFKName = True
                Exit Function
            End If
        Next
        Dim tQuery As String = ""
        Try
            mWorking = True
            Me.StsBarPnl1.Text = "Checking object name... Please wait."
            CloseDBReader(tDR)
            Me.Cursor = Cursors.WaitCursor
            ' The server type picks the query dialect. Oracle and IBM DB2 pass the schema in a
            ' later argument position, along with the object access setting and their own
            ' excluded-user list; any other type leaves tQuery empty.
            If mServType.Equals("Sybase") Then
                tQuery = GetDBSQLQuery("Sybase", mERConnectionServerType, "", "CHECK_NAMES", tSchemaName, Me.CmbForeignKey.Text.Trim, "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
            ElseIf mServType.Equals("Oracle") Then
                tQuery = GetDBSQLQuery("Oracle", mERConnectionServerType, "", "CHECK_NAMES", "", Me.CmbForeignKey.Text.Trim, "", tSchemaName, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mEROraUnwantedUsers, "")
            ElseIf mServType.Equals("SQLServer") Then
                tQuery = GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "CHECK_NAMES", tSchemaName, Me.CmbForeignKey.Text.Trim, "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
            ElseIf mServType.Equals("IBM DB2") Then
                tQuery = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "CHECK_NAMES", "", Me.CmbForeignKey.Text.Trim, "", tSchemaName, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mERDB2UnwantedUsers, "")
            End If

            DB_ExecuteReader(FrmDBGet.mCon, tCon, FrmDBGet.mTransaction, tQuery, tDR)
            ' DoEvents lets the form repaint before the reader is inspected, and mWorking keeps
            ' the save handler from acting meanwhile.
            Application.DoEvents()
            Me.Cursor = Cursors.Default
            If tDR.HasRows = True Then
                MessageBox.Show((("'" & CmbForeignKey.Text & "' already exists in the Schema.") & ControlChars.NewLine & ControlChars.NewLine & ("Please input another name for the Foreign Key.")), gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                CmbForeignKey.Focus()
                Exit Function
            Else
                CheckDuplicateFKName = True
            End If
            ' Finally still runs after Exit Function, so the cursor, status text, reader and
            ' mWorking are reset on every path.
            Exit Function
        Catch ex As Exception
            CheckDuplicateFKName = False
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error occured while checking object name.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            StsBarPnl1.Text = "Ready"
            CloseDBReader(tDR)
            mWorking = False
        End Try
    End Function

    ''' <summary>
    ''' LstObjectNames is filled with the "name" column of each row from the ALL_NAMES query. The
    ''' list is cleared first, so an error leaves it empty or only partly filled.
    ''' </summary>
    Private Sub GetAllObjectNames()
        Me.LstObjectNames.Items.Clear()
        Dim tCon As Object = Nothing
        Dim tDR As Object = Nothing
        Dim tSchemaName As String = CmbSchema.Text.Trim
        Dim tQuery As String = ""
        Try
            mWorking = True
            Me.StsBarPnl1.Text = "Loading object names... Please wait."
            CloseDBReader(tDR)
            Me.Cursor = Cursors.WaitCursor
            If mServType.Equals("Sybase") Then
                tQuery = GetDBSQLQuery("Sybase", mERConnectionServerType, "", "ALL_NAMES", tSchemaName, "", "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
            ElseIf mServType.Equals("Oracle") Then
                tQuery = GetDBSQLQuery("Oracle", mERConnectionServerType, "", "ALL_NAMES", "", "", "", tSchemaName, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mEROraUnwantedUsers, "")
            ElseIf mServType.Equals("SQLServer") Then
                tQuery = GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "ALL_NAMES", tSchemaName, "", "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
            ElseIf mServType.Equals("IBM DB2") Then
                tQuery = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "ALL_NAMES", "", "", "", tSchemaName, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mERDB2UnwantedUsers, "")
            End If
            DB_ExecuteReader(FrmDBGet.mCon, tCon, FrmDBGet.mTransaction, tQuery, tDR)
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            While tDR.Read
                Me.LstObjectNames.Items.Add(tDR("name"))
            End While
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error occured while loading object names.", gAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        Finally
            ' Whether reading finished or failed, the cursor, status text, reader and mWorking are
            ' restored here.
            Me.Cursor = Cursors.Default
            StsBarPnl1.Text = "Ready"
            CloseDBReader(tDR)
            mWorking = False
        End Try
    End Sub

    Private Sub CmbSchema_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSchema.SelectedIndexChanged
        If mWorking = True Then Exit Sub
    End Sub

End Class
End Namespace
