' Builds an entity-relationship diagram from a database schema and keeps the relationship
' dropdowns in step with it. LoadERFromDB confirms with the user and picks SQL Server, Sybase,
' Oracle or IBM DB2 queries from GetDBSQLQuery. It collects table names, then fetches column
' details in batches of up to 25 tables, turning each table into a grid through AddTblGrid and
' listing it in CmbTableLookup, CmbMainSource and CmbMainTarget. Afterwards it links parents to
' children, redraws the panel and previews the layout. SetRelationshipTables reads the link
' collections in mSourceTblCol to fill the child Source and Target dropdowns whenever either main
' dropdown changes, and the mSettingRelationDropDown flag stops its own selection changes from
' re-entering it.
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Windows.Forms

Imports Microsoft.Win32

Imports Oracle.DataAccess.Client
#End Region

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

#Region "Entity-Relationships Methods"

    ''' <summary>
    ''' Function to generate and draw Entity-Relationship model for the selected Database Schema having Primary, Foreign and Unique Keys defined.
    ''' </summary>
    Private Sub LoadERFromDB()

        ' The schema name is taken from the selected item, replacing the combo text read first.
        ' SQL Server and Sybase treat it as a database name to switch to, while Oracle and DB2
        ' pass it to the query builder in a different argument position.
        Dim pSchemaName As String = CmbSchema.Text
        pSchemaName = CmbSchema.Items(CmbSchema.SelectedIndex)

        ' pOption holds the DialogResult as a Byte. It stays 0 when the panel was empty and no
        ' layout question was asked, becomes 6 (Yes) to discard the current layout or 7 (No) to
        ' add to it, and Cancel (2) leaves at once.
        Dim pOption As Byte = 0
        Dim pAllTables As Boolean = False

        ' With tables already on the panel the user gets Yes/No/Cancel. With an empty panel a
        ' plain Yes/No confirmation is asked, and the caption and panel tag are reset straight
        ' away.
        If (PanelER.Controls.Count > 0) Then
            pOption = MessageBox.Show("Do you want to close the current layout and generate Entity-Relationships diagram for '" & pSchemaName & "' schema ?" & vbCrLf & vbCrLf & "Please note that any unsaved changes in the screen will be lost." & vbCrLf & vbCrLf & "Yes - Close current layout and proceed" & vbCrLf & "No  - Use current layout and proceed" & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If (pOption = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If

        Else
            If MessageBox.Show("Do you want to generate Entity-Relationships diagram for this schema ?" & vbCrLf & vbCrLf & "Schema : '" & CmbSchema.Text & "'", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else
                Me.Text = "Entity-Relationships" & " - " & pSchemaName
                PanelER.Tag = ""
            End If

        End If

        ' These are declared as Object, so HasRows, Read and the column indexer used below are
        ' late-bound calls on whatever DB_ExecuteReader hands back.
        Dim pCmd As Object = Nothing
        Dim pRdr As Object = Nothing

        ' These global flags stay True for the whole load and are cleared only in Finally, so
        ' every exit after this point resets them. The earlier Exit Sub branches leave before the
        ' flags are set.
        gERDProcessing = True
        gERDChildProcessing = True

        Dim pFound As Boolean = False

        mWorking = True
        ' CURSOR and Me.Cursor name the same form property, since Visual Basic ignores case.
        CURSOR = Cursors.WaitCursor
        Dim pTablesFound As Boolean = False

        Dim pTemp As String = "Gathering Entity-Relationships from" & " '" & pSchemaName & "' schema."

        StsBarPnl1.Text = pTemp

        Try
            Dim cSQL As String = ""
            Dim cSQL_Key As String = ""

            ' Each dialect gets two queries. ERD_TABLES supplies tables involved in relationships,
            ' and ERD_TABLES_KEY supplies tables with primary or unique keys; the second runs only
            ' if the user answers Yes further down.
            If (mERLastSelServerType = "SQLServer") Then
                cSQL = GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "ERD_TABLES", pSchemaName, "", "", "", "", "", 0, 0, "", "", "")
                cSQL_Key = GetDBSQLQuery("SQLServer", mERConnectionServerType, "", "ERD_TABLES_KEY", pSchemaName, "", "", "", "", "", 0, 0, "", "", "")

                Dim pDBName As String = pSchemaName

                ' ChangeDatabase is given the name without bracket quoting, so '[Sales]' becomes
                ' 'Sales'. After the switch every later query in this method runs against that
                ' database.
                If (pDBName.Contains("[")) Then
                    pDBName = pDBName.Replace("[", "")
                End If

                If (pDBName.Contains("]")) Then
                    pDBName = pDBName.Replace("]", "")
                End If

                If (pSchemaName <> "") Then
                    FrmDBGet.mCon.ChangeDatabase(pDBName)
                End If

            ElseIf (mERLastSelServerType = "Sybase") Then

                'Get Required Query
                cSQL = GetDBSQLQuery("Sybase", mERConnectionServerType, "", "ERD_TABLES", pSchemaName, "", "", "", "", "", 0, 0, "", "", "")
                cSQL_Key = GetDBSQLQuery("Sybase", mERConnectionServerType, "", "ERD_TABLES_KEY", pSchemaName, "", "", "", "", "", 0, 0, "", "", "")

                Dim pDBName As String = pSchemaName

                ' Same bracket stripping and database switch as in the SQL Server branch.
                If (pDBName.Contains("[")) Then
                    pDBName = pDBName.Replace("[", "")
                End If

                If (pDBName.Contains("]")) Then
                    pDBName = pDBName.Replace("]", "")
                End If

                If (pSchemaName <> "") Then
                    FrmDBGet.mCon.ChangeDatabase(pDBName)
                End If

            ElseIf (mERLastSelServerType = "Oracle") Then
                ' Oracle and DB2 keep the connection's current database. The schema goes to the
                ' query builder together with gOraObjAccess, and for Oracle also
                ' FrmDBGet.gOraUnwantedUsers.
                cSQL = GetDBSQLQuery("Oracle", mERConnectionServerType, "", "ERD_TABLES", "", "", "", pSchemaName, "", gOraObjAccess, 0, 0, "", FrmDBGet.gOraUnwantedUsers, "")
                cSQL_Key = GetDBSQLQuery("Oracle", mERConnectionServerType, "", "ERD_TABLES_KEY", "", "", "", pSchemaName, "", gOraObjAccess, 0, 0, "", FrmDBGet.gOraUnwantedUsers, "")

            ElseIf (mERLastSelServerType = "IBM DB2") Then
                cSQL = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "ERD_TABLES", "", "", "", pSchemaName, "", gOraObjAccess, 0, 0, "", "", "")
                cSQL_Key = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "", "ERD_TABLES_KEY", "", "", "", pSchemaName, "", gOraObjAccess, 0, 0, "", "", "")

            End If

            ' This is asked after both queries are built but before either runs. Yes makes the key
            ' query append its tables to the same name list.
            If (MessageBox.Show("Do you also want to show all Tables that have Primary/Unique keys defined (without Relationships) ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                pAllTables = True
            End If

            Application.DoEvents()
            CURSOR = Cursors.WaitCursor

            ' The reader is closed before each new execution, so only one reader is open on the
            ' shared connection at a time.
            CloseDBReader(pRdr)
            DB_ExecuteReader(FrmDBGet.mCon, pCmd, FrmDBGet.mTransaction, cSQL, pRdr)

            CURSOR = Cursors.WaitCursor

            ' Index 0 is left empty and names start at index 1. That is why Length <= 1 below
            ' means nothing was found, and why the batching loop starts at pLoops = 1.
            Dim pTablesArr(0) As String
            Dim pAvgColOrRow As Integer = 0
            Dim pNumOfLoops As Byte = 0
            Dim pLoops As Integer = 0
            Dim pOldTable As String = ""
            Dim pTable As String = ""
            Dim pConstraint As String = ""
            Dim pRefCol As String = ""
            Dim pRefTable As String = ""

            Dim pTableExists As Boolean = True
            Dim pTableY As Integer = 0


            'Loading all the Tables associated with Relationships
            If (pRdr.HasRows = True) Then
                While (pRdr.Read = True)
                    ' Null and blank names are skipped. A table returned by both queries is stored
                    ' twice, and the lookup-list check during loading keeps it from being drawn
                    ' twice.
                    If Not IsDBNull(pRdr("name")) Then
                        If (pRdr("name").ToString.Trim <> "") Then
                            ReDim Preserve pTablesArr(pTablesArr.GetUpperBound(0) + 1)
                            pTablesArr(pTablesArr.GetUpperBound(0)) = pRdr("name").ToString
                        End If
                    End If
                End While
            End If

            CloseDBReader(pRdr)

            'Loading all the Tables having Primary/Unique Key defined
            If (pAllTables = True) Then
                CURSOR = Cursors.WaitCursor
                DB_ExecuteReader(FrmDBGet.mCon, pCmd, FrmDBGet.mTransaction, cSQL_Key, pRdr)
                If (pRdr.HasRows = True) Then
                    While (pRdr.Read = True)
                        If Not IsDBNull(pRdr("name")) Then
                            If (pRdr("name").ToString.Trim <> "") Then
                                ReDim Preserve pTablesArr(pTablesArr.GetUpperBound(0) + 1)
                                pTablesArr(pTablesArr.GetUpperBound(0)) = pRdr("name").ToString
                            End If
                        End If
                    End While
                End If
            End If

            ' Both early exits here still pass through Finally, which closes the reader and clears
            ' the processing flags.
            If (pTablesArr.Length <= 1) Then
                CloseDBReader(pRdr)

                If (pAllTables = True) Then
                    MessageBox.Show("No Tables found in the Schema with Relationships or Primary/Unique keys!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    MessageBox.Show("No Tables found in the Schema with Relationships!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' 6 is DialogResult.Yes, and only then is the existing layout removed before new
            ' tables are added. With No, or with an empty panel, new grids join what is already
            ' there. mWorking is cleared only around the RemoveAllTables call and set again
            ' straight after.
            If (pOption = 6) Then
                mWorking = False
                RemoveAllTables(False)
                mWorking = True

                Me.Text = "Entity-Relationships" & " - " & pSchemaName
                PanelER.Tag = ""
                Application.DoEvents()
            End If

            ' Every dialect uses 26, which makes each batch below hold 25 table names.
            If mERLastSelServerType = "SQLServer" Then
                pNumOfLoops = 26

            ElseIf mERLastSelServerType = "Sybase" Then
                pNumOfLoops = 26

            ElseIf (mERLastSelServerType = "Oracle") Then
                pNumOfLoops = 26

            ElseIf (mERLastSelServerType = "IBM DB2") Then
                pNumOfLoops = 26

            End If

            pLoops = 1
            ' This is the per-table column buffer. The first dimension has seven fields and the
            ' second grows by one per column with slot 0 unused, so an upper bound of at least 1
            ' means the table has columns.
            Dim pTableValues(6, 0) As String

            StsBarPnl1.Text = pTemp & " Please wait..."
            Application.DoEvents()
            CURSOR = Cursors.WaitCursor

            CloseDBReader(pRdr)
            ' LoadRelationShipInCol runs once, after the old layout may have been removed and
            ' before any new grid is added.
            LoadRelationShipInCol(pSchemaName, "")

            'Loading all the Relationships
            While pLoops <= pTablesArr.GetUpperBound(0) 'Till all the Tables having Relationships (Primary/Unique/Foreign Key defined)
                ' Each pass of this outer loop issues one dictionary query for the next batch of
                ' names and turns its rows into grids.
                CURSOR = Cursors.WaitCursor

                'Logic to get the Tables for loading Relationships
                cSQL = ""
                pAvgColOrRow = 1

                ' The batch counter starts at 1, and names are taken while it is not a multiple of
                ' pNumOfLoops. With 26 that means counts 1 to 25, so 60 tables give batches of 25,
                ' 25 and 10 (indexes 1-25, 26-50, 51-60). With pNumOfLoops = 1 the first clause
                ' lets exactly one name through per batch.
                While (((pNumOfLoops = 1) And (pAvgColOrRow = 1)) Or (pAvgColOrRow Mod pNumOfLoops <> 0)) And (pLoops <= pTablesArr.GetUpperBound(0))
                    ' Names are built into a quoted, comma-separated list, with embedded quotes
                    ' doubled, so O'Neil becomes 'O''Neil'.
                    cSQL = cSQL & "'" & pTablesArr(pLoops).Replace("'", "''") & "',"
                    pLoops = pLoops + 1
                    pAvgColOrRow = pAvgColOrRow + 1
                End While

                ' Drops the trailing comma, so 'A','B', becomes 'A','B'.
                If (cSQL <> "") Then
                    cSQL = Mid(cSQL, 1, (cSQL.Length - 1))

                End If

                ' The dialect's dictionary builder wraps the name list into the column-detail
                ' query for this batch.
                If mERLastSelServerType = "SQLServer" Then
                    cSQL = GetDictionarySQL_SQLServer(cSQL, pSchemaName, "")

                ElseIf mERLastSelServerType = "Sybase" Then
                    cSQL = GetDictionarySQL_Sybase(cSQL, pSchemaName, "")

                ElseIf (mERLastSelServerType = "Oracle") Then
                    cSQL = GetDictionarySQL_Oracle(cSQL, pSchemaName)

                ElseIf (mERLastSelServerType = "IBM DB2") Then
                    cSQL = GetDictionarySQL_DB2(cSQL, pSchemaName)

                End If

                Application.DoEvents()
                CURSOR = Cursors.WaitCursor

                CloseDBReader(pRdr)
                DB_ExecuteReader(FrmDBGet.mCon, pCmd, FrmDBGet.mTransaction, cSQL, pRdr)

                CURSOR = Cursors.WaitCursor

                ' pLoops already points past the batch, so pLoops - 1 is the number of names
                ' consumed, for example 25 after the first batch of 25.
                StsBarPnl1.Text = pTemp & " " & "Scanned" & " " & (pLoops - 1) & " " & "Tables..."

                ' Rows are grouped by the table name in column 1. pOldTable tracks the current
                ' group, so a change of name flushes the previous table's buffered columns.
                pOldTable = ""

                While pRdr.Read = True
                    CURSOR = Cursors.WaitCursor
                    ' A new name closes the previous group. On the first row pOldTable is empty,
                    ' so nothing is flushed.
                    If pOldTable <> pRdr(1).ToString Then
                        If pOldTable <> "" Then
                            ' pFound records that at least one group boundary was passed within a
                            ' result set, and the final success message needs it.
                            pFound = True
                            pTableExists = False
                            ' A linear scan of the lookup list on the qualified 'schema.table'
                            ' name stops a table that came from both queries, or from an earlier
                            ' batch, from getting a second grid.
                            For pTableY = 0 To (CmbTableLookup.Items.Count - 1)
                                If CmbTableLookup.Items(pTableY) = pSchemaName & "." & pOldTable Then
                                    pTableExists = True
                                    Exit For
                                End If
                            Next

                            ' A table with no buffered columns (upper bound 0) is not drawn.
                            If (pTableExists = False) And (pTableValues.GetUpperBound(1) >= 1) Then
                                'Add Tables in the Dropdowns
                                AddTblGrid(pSchemaName & "." & pOldTable, pTableValues, New Point(0, 0), True, 0, 0)
                                ' The same qualified name goes into the lookup list and both
                                ' relationship dropdowns, and the count label follows the lookup
                                ' list.
                                CmbTableLookup.Items.Add(pSchemaName & "." & pOldTable)

                                CmbMainSource.Items.Add(pSchemaName & "." & pOldTable)
                                CmbMainTarget.Items.Add(pSchemaName & "." & pOldTable)

                                LblTblCount.Text = " " & "Table Count :" & " " & CmbTableLookup.Items.Count
                            End If

                        End If

                        pOldTable = pRdr(1).ToString
                        ' Resets the buffer to the empty slot 0 for the new table.
                        ReDim pTableValues(6, 0)
                    End If

                    ' Only rows whose first column is 'Table' add a column entry; other rows are
                    ' ignored.
                    If (pRdr(0).ToString = "Table") Then
                        pTable = pRdr(3).ToString
                        pConstraint = ""
                        pRefCol = ""
                        pRefTable = ""

                        pConstraint = pConstraint.Replace("FKEY:References", "").Trim

                        If pConstraint.Contains("|") Then
                            pRefCol = Mid(pConstraint, InStr(pConstraint, "|") + 1).Trim

                            If (pRefCol.Contains(".")) Then
                                pRefTable = Mid(pRefCol, InStr(pRefCol, ".") + 1).Trim
                                pRefCol = Mid(pRefCol, 1, InStr(pRefCol, ".") - 1).Trim
                            End If

                            pConstraint = Mid(pConstraint, 1, InStr(pConstraint, "|") - 1).Trim
                        End If

                        If (pConstraint <> "") Then
                            If mERLastSelServerType = "SQLServer" Then
                                pConstraint = pSchemaName & "." & pConstraint

                            ElseIf mERLastSelServerType = "Sybase" Then
                                pConstraint = pSchemaName & "." & pConstraint

                            ElseIf (mERLastSelServerType = "Oracle") Then
                                'Do nothing for time Being

                            ElseIf (mERLastSelServerType = "IBM DB2") Then
                                'Do nothing for time Being

                            End If
                        End If

                        ' Appends one column entry. Field 0 comes from reader column 3, fields 1
                        ' to 3 from columns 4 to 6, and fields 4 to 6 from the constraint,
                        ' referenced column and referenced table values computed above.
                        ReDim Preserve pTableValues(6, pTableValues.GetUpperBound(1) + 1)
                        pTableValues(0, pTableValues.GetUpperBound(1)) = pTable
                        pTableValues(1, pTableValues.GetUpperBound(1)) = pRdr(4).ToString.Trim
                        pTableValues(2, pTableValues.GetUpperBound(1)) = pRdr(5).ToString.Trim
                        pTableValues(3, pTableValues.GetUpperBound(1)) = pRdr(6).ToString.Trim
                        pTableValues(4, pTableValues.GetUpperBound(1)) = pConstraint
                        pTableValues(5, pTableValues.GetUpperBound(1)) = pRefCol
                        pTableValues(6, pTableValues.GetUpperBound(1)) = pRefTable

                        pConstraint = ""
                        If pConstraint.Contains("|") Then
                            pConstraint = Mid(pConstraint, 1, InStr(pConstraint, "|") - 1).Trim
                        End If

                    End If

                End While

                ' The last group of a batch has no following name change, so it is flushed here
                ' with the same duplicate check used inside the loop.
                If pTableValues.GetUpperBound(1) >= 1 Then
                    If pOldTable <> "" Then
                        pTableExists = False
                        For pTableY = 0 To (CmbTableLookup.Items.Count - 1)
                            If CmbTableLookup.Items(pTableY) = pSchemaName & "." & pOldTable Then
                                pTableExists = True
                                Exit For
                            End If
                        Next

                        If (pTableExists = False) And (pTableValues.GetUpperBound(1) >= 1) Then
                            'Add Tables in the Dropdowns
                            AddTblGrid(pSchemaName & "." & pOldTable, pTableValues, New Point(0, 0), True, 0, 0)
                            CmbTableLookup.Items.Add(pSchemaName & "." & pOldTable)

                            CmbMainSource.Items.Add(pSchemaName & "." & pOldTable)
                            CmbMainTarget.Items.Add(pSchemaName & "." & pOldTable)

                            LblTblCount.Text = " " & "Table Count :" & " " & CmbTableLookup.Items.Count
                        End If

                    End If

                    ' Cleared so the next batch does not start with this table's columns.
                    ReDim pTableValues(6, 0)

                End If

            End While

            'Sort the Table List/Relationship Source Table/Relationship Target Table Dropdowns
            CmbTableLookup.Sorted = True

            CmbMainSource.Sorted = True
            CmbMainTarget.Sorted = True

            'Setting the line colour and the relationship mode for drawing
            pPen.Color = gcpLineUnSel
            ' New links default to one-to-many, and the line end caps are set to match.
            mCurLink = RELATIONSHIP.ONE_TO_MANY
            Me.SetCaps(RELATIONSHIP.ONE_TO_MANY)

            ' The panel is drawn and a snapshot saved before any links are added, then drawn again
            ' after SetParentChildLink.
            DrawFormOnPanel()
            SaveSnapshot()

            Dim pLinkingFound As Boolean = False
            ' Its Boolean result sets pTablesFound. The completion message needs both this and
            ' pFound; otherwise the no-relationships message is shown.
            pLinkingFound = SetParentChildLink("")
            If (pLinkingFound = True) Then
                pTablesFound = True
            End If

            DrawFormOnPanel()
            ResetLinkDraw()

            'Show the PreviewedLayout
            ShowPreview()

            StsBarPnl1.Text = "Ready"

            If (pTablesFound = True) And (pFound = True) Then
                MessageBox.Show("Completed generating Entity-Relationship model for" & " '" & pSchemaName & "' schema." & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                MessageBox.Show("No Entity-Relationships found in" & " '" & pSchemaName & "' schema." & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            ' Finally still runs after this, repeating the preview and resetting the flags, cursor
            ' and status text.
            Exit Sub

        Catch ex As Exception
            ' Any grids added before the failure stay on the panel and are drawn and previewed
            ' before the error is reported.
            DrawFormOnPanel()
            ResetLinkDraw()

            'Show the PreviewedLayout
            ShowPreview()

            StsBarPnl1.Text = "Ready"
            MessageBox.Show("Error occured while generating Entity-Relationship model for" & " '" & pSchemaName & "' schema." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        Finally
            ' Runs on every exit inside Try, including the early no-tables exits and the error
            ' path.
            CloseDBReader(pRdr)
            Me.Cursor = Cursors.Default

            StsBarPnl1.Text = "Ready"
            mWorking = False
            ResetActiveFocus()
            ShowPreview()

            gERDProcessing = False
            gERDChildProcessing = False
        End Try

    End Sub

    ''' <summary>
    ''' Function to show the Relationship between the selected Tables and columns for relationship in the child form.
    ''' </summary>
    ''' <param name="pSource">True - Source Table is selected in the dropdown on the parent form. False - Target Table is selected in the dropdown on the parent form.</param>
    Private Sub SetRelationshipTables(ByVal pSource As Boolean)
        Dim pSelSourceTable As String = ""
        Dim pIsParent As Boolean = False

        Dim pJ As Integer = 0
        Dim pOldSelTable As String = ""
        Dim pSelTable As String = ""

        ' This is a re-entrancy guard. Setting the other main dropdown's SelectedIndex to -1 below
        ' raises its SelectedIndexChanged, whose handler calls back here; the flag makes that
        ' nested call return at once so the selection just made is not wiped.
        If (mSettingRelationDropDown = True) Then
            Exit Sub
        End If

        mSettingRelationDropDown = True

        Try
            ' Every call starts from empty child dropdowns and grids. Both child dropdowns stay
            ' disabled until a side is chosen.
            CmbSource.Items.Clear()
            CmbTarget.Items.Clear()
            CmbForeignKey.Items.Clear()
            CmbForeignKey.Text = ""

            GrdSource.Rows.Clear()
            GrdSourceToTarget.Rows.Clear()
            GrdTarget.Rows.Clear()

            CmbSource.Enabled = False
            CmbTarget.Enabled = False

            ' The chosen main table becomes the only item on its own side, the opposite child
            ' dropdown is enabled to list related tables, and the other main dropdown is
            ' deselected. With nothing selected the method leaves with the child controls cleared,
            ' and Finally still resets the guard.
            If (pSource = True) Then
                If (CmbMainSource.SelectedIndex > -1) Then
                    CmbSource.Items.Add(CmbMainSource.Items(CmbMainSource.SelectedIndex))
                    CmbTarget.Enabled = True

                    pSelSourceTable = CmbMainSource.Items(CmbMainSource.SelectedIndex)
                    CmbMainTarget.SelectedIndex = -1
                Else
                    Exit Sub
                End If

            Else
                If (CmbMainTarget.SelectedIndex > -1) Then
                    CmbTarget.Items.Add(CmbMainTarget.Items(CmbMainTarget.SelectedIndex))
                    CmbSource.Enabled = True

                    pSelSourceTable = CmbMainTarget.Items(CmbMainTarget.SelectedIndex)
                    CmbMainSource.SelectedIndex = -1
                Else
                    Exit Sub
                End If
            End If

            ' Each mSourceTblCol entry is a 1-based collection. Item 1 is a table's grid, whose
            ' Name is compared with the chosen table, and items 2 onward are link entries holding
            ' the related grid, a parent flag and the link object.
            For Each mTblCol In mSourceTblCol
                pSourceGrid = mTblCol.Item(1)
                pOldSelTable = pSourceGrid.Name

                If (pSourceGrid IsNot Nothing) Then
                    If (pOldSelTable = pSelSourceTable) Then

                        ' Only the entry whose grid name matches the chosen table is expanded.
                        For pI = 2 To mTblCol.Count
                            mTargetTblCol = mTblCol.Item(pI)
                            pTargetGrid = mTargetTblCol.Item(1)
                            pSelTable = pTargetGrid.Name

                            pIsParent = mTargetTblCol.Item(2)
                            mTmpLink = mTargetTblCol.Item(3)

                            pFound = False

                            If (pTargetGrid IsNot Nothing) And (TypeOf pTargetGrid Is DataGridView) Then
                                ' Choosing a source lists related tables whose parent flag is
                                ' False as targets, and choosing a target lists those whose flag
                                ' is True as sources. Each name is added once, checked by a linear
                                ' scan of the dropdown.
                                If (pSource = True) And (pIsParent = False) Then
                                    For pJ = 0 To (CmbTarget.Items.Count - 1)
                                        If CmbTarget.Items(pJ) = pSelTable Then
                                            pFound = True
                                            Exit For
                                        End If
                                    Next

                                    If (pFound = False) Then
                                        CmbTarget.Items.Add(pSelTable)
                                    End If

                                ElseIf (pSource = False) And (pIsParent = True) Then
                                    For pJ = 0 To (CmbSource.Items.Count - 1)
                                        If CmbSource.Items(pJ) = pSelTable Then
                                            pFound = True
                                            Exit For
                                        End If
                                    Next
                                    If (pFound = False) Then
                                        CmbSource.Items.Add(pSelTable)
                                    End If

                                End If
                            End If

                        Next
                    End If
                End If
            Next


            ' Selecting the first item of each child dropdown raises its SelectedIndexChanged
            ' event while the guard flag is still set. CmbForeignKey was cleared above and nothing
            ' in this method adds to it.
            If (CmbSource.Items.Count > 0) Then
                CmbSource.SelectedIndex = 0
            End If

            If (CmbTarget.Items.Count > 0) Then
                CmbTarget.SelectedIndex = 0
            End If

            If (CmbForeignKey.Items.Count > 0) Then
                CmbForeignKey.SelectedIndex = 0
            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while showing the Table Relationships." & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        Finally
            ' Cleared on every path, including the early Exit Sub when nothing is selected, so
            ' later dropdown changes are handled again.
            mSettingRelationDropDown = False
        End Try

    End Sub

    ''' <summary>
    ''' Event triggered when the Table in the Dropdown for the Source table of the selected Relationship is changed on the parent form.
    ''' </summary>
    ''' <param name="sender">Control for which the event triggered.</param>
    ''' <param name="e">EventArgs</param>
    Private Sub CmbMainSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMainSource.SelectedIndexChanged
        ' True tells SetRelationshipTables that the source side changed. The CmbMainTarget
        ' deselection it triggers is stopped by the guard flag.
        SetRelationshipTables(True)
    End Sub

    ''' <summary>
    ''' Event triggered when the Table in the Dropdown for the Source table of the selected Relationship is changed on the parent form.
    ''' </summary>
    ''' <param name="sender">Control for which the event triggered.</param>
    ''' <param name="e">EventArgs</param>
    Private Sub CmbMainSource_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMainSource.SelectedValueChanged
    End Sub

    ''' <summary>
    ''' Event triggered when the Table in the Dropdown for the Target table of the selected Relationship is changed on the parent form.
    ''' </summary>
    ''' <param name="sender">Control for which the event triggered.</param>
    ''' <param name="e">EventArgs</param>
    Private Sub CmbMainTarget_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMainTarget.SelectedIndexChanged
        ' False tells SetRelationshipTables that the target side changed. The CmbMainSource
        ' deselection it triggers is stopped by the guard flag.
        SetRelationshipTables(False)
    End Sub

    ''' <summary>
    ''' Event triggered when the Table in the Dropdown for the Target table of the selected Relationship is changed on the parent form.
    ''' </summary>
    ''' <param name="sender">Control for which the event triggered.</param>
    ''' <param name="e">EventArgs</param>
    Private Sub CmbMainTarget_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMainTarget.SelectedValueChanged
    End Sub

#End Region

End Class
End Namespace
