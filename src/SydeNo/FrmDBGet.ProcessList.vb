' Fills a process-list grid for the connection bound to the grid. SPWho asks GetSPWhoSQL for two
' per-server queries: one returns this session's own id, the other lists processes. It writes the
' listed rows into the grid, colours them and rebuilds the user filter combo box from the same
' rows. The global gProcMonRunning flag keeps refreshes from overlapping, and the Finally block
' releases the reader and command, restores the cursor and clears the flag. The query-plan menu
' item and toolbar button mirror each other into gShowQueryPlan, and both search handlers route
' through CallSearchInDB.
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Data Declarations"
#Region "Private Data"

#End Region
#End Region
#Region "Private Functions"
    ''' <summary>
    ''' GrdSPWho is ByRef, so when the caller passes nothing, the looked-up grid is handed back.
    ''' NoHeadUpd True keeps the existing columns, and False clears them and rebuilds the headers
    ''' from the reader.
    ''' </summary>
    Private Sub SPWho(Optional ByRef GrdSPWho As DataGridView = Nothing, Optional ByVal NoHeadUpd As Boolean = True)
        ' Re-entrancy guard. The flag is set before the Try and cleared only in Finally, so every
        ' path after it releases the flag, and a call made meanwhile returns at once.
        If gProcMonRunning = True Then
            Exit Sub
        End If
        gProcMonRunning = True

        Dim I As Integer, SelTxt As String = "", RowVal As Object = Nothing
        Dim ConVal As Object = Nothing, DbAccessParam As Object = Nothing, ConServer As String = "", tDBCommandParameter As Object = Nothing
        Dim RowArr() As String, CmdVal1 As Object = Nothing, SPID As Integer = 0, SameRow As Boolean = False
        Dim PrevCur As Object = Me.Cursor

        Dim UIDComboBox As ComboBox

        Try
            Me.Cursor = Cursors.WaitCursor
            If GrdSPWho Is Nothing Then GrdSPWho = GetActiveControl("GRID", -1)
            UIDComboBox = GetActiveControl("UIDFILTER", -1)

            Dim tDataGrid As DataGridView
            Dim SQLStr As String = ""
            Dim tConnectionParam As Object = Nothing

            ' The collection comes from the grid's Tag. Item 4 is the connection, item 1 the
            ' server type string and item 8 a parameter list. If no collection is found, ConVal
            ' stays Nothing and the Else branch shows "Server Connection Unavailable".
            tConnectionParam = GetConnectionCol(GrdSPWho.Tag)

            If tConnectionParam IsNot Nothing Then
                ConVal = tConnectionParam.Item(4)
                ' A broken or closed connection is reopened, with DoEvents letting the UI repaint
                ' before the blocking Open. Any exception here falls to the empty Catch, and
                ' Finally does the cleanup.
                If ConVal.State = ConnectionState.Broken Or ConVal.State = ConnectionState.Closed Then
                    Application.DoEvents()
                    ConVal.Open()
                End If
            End If

            If ConVal IsNot Nothing Then
                ' Server type
                ConServer = tConnectionParam.Item(1)
                ' DbAccessParam Arraylist value
                DbAccessParam = tConnectionParam.Item(8)
                'If the list has items then only assign value else keep it as nothing
                If DbAccessParam.Count > 0 Then
                    ' When the list is empty the command parameter stays Nothing.
                    tDBCommandParameter = DbAccessParam.Item(1)
                End If

                'Set the appropriate forms item
                tDataGrid = GrdSPWho
                tDataGrid.Rows.Clear()
                ' Columns are dropped only when the headers will be rebuilt, so a refresh keeps
                ' the user's column widths and order.
                If NoHeadUpd = False Then
                    tDataGrid.Columns.Clear()
                    tDataGrid.ColumnHeadersDefaultCellStyle.Font = New Font(tDataGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                End If

                ' Status panels are reset first so a failed query does not leave a stale row
                ' count.
                StsBarPnl3.Text = "0 Row(s)"
                StsBarPnl8.Text = ""

                'Get SQL to fetch spid
                SQLStr = GetSPWhoSQL(ConServer, True)

                DB_ExecuteReader(ConVal, CmdVal1, tDBCommandParameter, SQLStr, RowVal)

                If RowVal.HasRows = True Then
                    While RowVal.Read()
                        ' Only the first row's first column is read, as this session's id. DBNull
                        ' becomes 0, which then matches no process row.
                        SPID = IIf(IsDBNull(RowVal(0)) = True, 0, RowVal(0))
                        Exit While
                    End While
                End If

                'Get Sql to fetch SP_WHO
                SQLStr = GetSPWhoSQL(ConServer)
                ' The second query returns the process list into the same reader variable.
                DB_ExecuteReader(ConVal, CmdVal1, tDBCommandParameter, SQLStr, RowVal)

                ' Exit Sub still runs Finally, but the grid now holds one row, so the fallback
                ' message there is not added again.
                If RowVal.HasRows = False Then
                    With GrdSPWho
                        .Columns.Clear()
                        .Columns.Add("Col", "")
                        .Columns(0).Width = 300
                        .Rows.Add("Unable to show processes for this connection.")
                        .Rows(.Rows.Count - 1).Cells(0).Style.ForeColor = Color.Red
                        StsBarPnl3.Text = "1 Row(s)"
                        StsBarPnl8.Text = ""

                    End With

                    Exit Sub
                End If

                ' Columns that no longer match the reader (e.g. the one-column message grid) are rebuilt.
                If NoHeadUpd = True AndAlso tDataGrid.ColumnCount <> RowVal.FieldCount - 1 Then
                    tDataGrid.Columns.Clear()
                    NoHeadUpd = False
                End If

                'Update the header only if NoHeadUpd is false (passed from View SP WHO menu, or set above when columns do not match)
                If NoHeadUpd = False Then
                    ' Columns are named by their index, and the header text is the trimmed field
                    ' name.
                    For I = 0 To RowVal.FieldCount - 2
                        With tDataGrid
                            .Columns.Add(I, RowVal.GetName(I).ToString.Trim)
                            .Columns(I).SortMode = DataGridViewColumnSortMode.Automatic
                            ' Typing numeric columns makes automatic sorting compare numbers
                            ' rather than text.
                            Select Case (RowVal.GetFieldType(I).ToString)
                                ' Only these numeric field types are set as the column's
                                ' ValueType. Other columns keep the default.
                                Case "System.Decimal", "System.Int16", "System.Int32", "System.Int64", "System.Single", "System.Double" : .Columns(I).ValueType = Type.GetType(RowVal.GetFieldType(I).ToString)
                            End Select
                        End With
                    Next
                End If

                'Get the currently selected UID in filter
                If UIDComboBox.SelectedIndex <> -1 Then
                    SelTxt = UIDComboBox.Items(UIDComboBox.SelectedIndex).ToString
                End If
                If SelTxt = "<ALL>" Then SelTxt = ""

                'Add the <ALL> choice in filter
                UIDComboBox.Items.Clear()
                UIDComboBox.Items.Add("<ALL>")
                ' Column 2 of each row is the user value added to the filter. FindStringExact
                ' ignores case, so the loop re-checks with exact case. For example, with "sa"
                ' listed, "SA" is found by FindStringExact, misses in the loop and is added too.
                While RowVal.Read
                    SQLStr = RowVal(2).ToString.Trim
                    If UIDComboBox.FindStringExact(SQLStr) = -1 Then
                        UIDComboBox.Items.Add(SQLStr)
                    Else
                        SameRow = False
                        For I = 0 To UIDComboBox.Items.Count - 1
                            If SQLStr = UIDComboBox.Items(I).ToString.Trim Then
                                SameRow = True
                                Exit For
                            End If
                        Next
                        If SameRow = False Then
                            UIDComboBox.Items.Add(SQLStr)
                        End If
                    End If
                    ' Only rows whose user equals the remembered filter are added, or every row
                    ' when there is no filter.
                    If SelTxt = SQLStr Or SelTxt = "" Then
                        ReDim RowArr(RowVal.FieldCount - 2)
                        For I = 0 To RowVal.FieldCount - 2
                            RowArr(I) = RowVal(I).ToString.Trim
                            ' For Sybase, a non-empty column 3 value found in gMacIP is shown as
                            ' gMacName instead.
                            If (I = 3 AndAlso ConServer = "Sybase" And RowArr(I) <> "") Then
                                If gMacIP.Contains(RowArr(I)) Then
                                    RowArr(I) = gMacName
                                End If
                            End If
                        Next
                        ' RowArr(0) is compared with the integer SPID through VB conversion. The
                        ' row for this session gets column 6 replaced by the product name plus " -
                        ' Process Monitor".
                        If RowArr(0) = SPID Then
                            RowArr(6) = (gAppProdName + " - Process Monitor")
                        End If
                        tDataGrid.Rows.Add(RowArr)

                        ' Val turns text such as "0042" into 42, dropping leading zeros; the id
                        ' cell is then centred.
                        tDataGrid.Rows(tDataGrid.RowCount - 1).Cells(0).Value = Val(tDataGrid.Rows(tDataGrid.RowCount - 1).Cells(0).Value) 'Remove leading 0(zero)
                        tDataGrid.Rows(tDataGrid.RowCount - 1).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        SQLStr = RowVal(RowVal.FieldCount - 1).ToString.Trim
                        ' Colour precedence follows these branches. Own session gets a
                        ' LavenderBlush background. A row whose last field matches gMacIP or
                        ' gMacName gets Cornsilk. Otherwise the foreground follows status (column
                        ' 1) and user (column 2). For example, "sleeping" with user "" gives
                        ' DarkGray, and "runnable" with user "sa" reaches the Select and gives
                        ' Purple.
                        If RowArr(0) = SPID Then
                            tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.BackColor = Color.LavenderBlush
                        ElseIf SQLStr <> "" And (gMacIP.Contains(SQLStr) Or (SQLStr & " ").Contains(gMacName)) Then
                            tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.BackColor = Color.Cornsilk
                        ElseIf RowArr(1).ToLower = "active" Or RowArr(1).ToLower = "running" Then
                            tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.Red
                        ElseIf RowArr(1).ToLower = "sleeping" And (RowArr(2).ToLower = "" Or RowArr(2).ToLower = "<n/a>") Then
                            tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.DarkGray
                        ElseIf RowArr(2).ToLower = "" Or RowArr(2).ToLower = "<n/a>" Then
                            tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.HotPink
                        Else
                            Select Case RowArr(1).ToLower
                                Case "blocked" : tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.Red
                                Case "runnable" : tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.Purple
                                Case "send sleep", "" : tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.Blue
                                Case "sleeping" : tDataGrid.Rows(tDataGrid.RowCount - 1).DefaultCellStyle.ForeColor = Color.DarkGray
                            End Select
                        End If
                    End If
                End While
                ' Sorting is switched on after all items are added, so the filter list is
                ' reordered once.
                UIDComboBox.Sorted = True

                ' With no filter the combo shows "<ALL>" and selects index 0; otherwise the
                ' remembered user text is put back.
                If SelTxt = "" Then
                    UIDComboBox.Text = "<ALL>"
                    UIDComboBox.SelectedIndex = 0
                Else
                    UIDComboBox.Text = SelTxt
                End If
                ' "NOMATCH" marks a grid left empty by the filter, so Finally does not replace it
                ' with the error message.
                If tDataGrid.RowCount = 0 Then SelTxt = "NOMATCH"

                tDataGrid.AutoResizeColumns()
                StsBarPnl3.Text = tDataGrid.RowCount.ToString & " Row(s)"
                StsBarPnl8.Text = ""

            Else
                ' No usable connection: the grid shows a single red message row, and CloseSQLTab
                ' is called. "NOMATCH" again stops Finally from overwriting the message.
                With GrdSPWho
                    .Rows.Clear()
                    .Columns.Clear()
                    .Columns.Add("Col", "")
                    .Columns(0).Width = 300
                    .Rows.Add("Server Connection Unavailable.")
                    .Rows(.Rows.Count - 1).Cells(0).Style.ForeColor = Color.Red
                    StsBarPnl3.Text = "1 Row(s)"
                    StsBarPnl8.Text = ""
                    SelTxt = "NOMATCH"
                End With
                CloseSQLTab()
            End If
        Catch ex As Exception
        Finally
            'Clearing up the region following closing of connections (To cater any unexpected error. Ex: Network cable ripped out.
            Try
                CmdVal1.Dispose()
            Catch ex As Exception
            End Try
            Try
                If RowVal IsNot Nothing AndAlso RowVal.IsClosed = False Then RowVal.Close()
                RowVal.Dispose()
            Catch ex As Exception
            End Try
            ' Fallback for a grid left empty by anything other than the filter, such as an
            ' exception before any row was added.
            If GrdSPWho.RowCount = 0 And SelTxt <> "NOMATCH" Then
                With GrdSPWho
                    .Columns.Clear()
                    .Columns.Add("Col", "")
                    .Columns(0).Width = 300
                    .Rows.Add("Unable to show processes for this connection.")
                    .Rows(.Rows.Count - 1).Cells(0).Style.ForeColor = Color.Red
                    StsBarPnl3.Text = "1 Row(s)"
                    StsBarPnl8.Text = ""
                End With
            End If
            SetRowColGrid(GrdSPWho)
            Me.Cursor = PrevCur
            ' The flag is cleared last, after the grid and cursor are settled, so no new refresh
            ' starts midway.
            gProcMonRunning = False
        End Try
    End Sub
    ''' <summary>
    ''' Maps the server type to a query key: GET_SPID when pSPID is True, otherwise SP_WHO. A server
    ''' type outside the four cases returns "".
    ''' </summary>
    Private Function GetSPWhoSQL(ByVal pServer As String, Optional ByVal pSPID As Boolean = False) As String
        Dim tSQL As String = ""

        Select Case pServer
            Case "Sybase"
                If pSPID = True Then
                    tSQL = GetDBSQLQuery("Sybase", mConnectionServerType, "", "GET_SPID", "", "", "", "", "", "", 0, 0, "", "", "")
                Else
                    tSQL = GetDBSQLQuery("Sybase", mConnectionServerType, "", "SP_WHO", "", "", "", "", "", "", 0, 0, "", "", "")
                End If
            Case "Oracle"
                If pSPID = True Then
                    tSQL = GetDBSQLQuery("Oracle", mConnectionServerType, "", "GET_SPID", "", "", "", "", "", "", 0, 0, "", "", "")
                Else
                    tSQL = GetDBSQLQuery("Oracle", mConnectionServerType, "", "SP_WHO", "", "", "", "", "", "", 0, 0, "", "", "")
                End If
            Case "SQLServer"
                If pSPID = True Then
                    tSQL = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "GET_SPID", "", "", "", "", "", "", 0, 0, "", "", "")
                Else
                    tSQL = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "SP_WHO", "", "", "", "", "", "", 0, 0, "", "", "")
                End If
            Case "IBM DB2"
                If pSPID = True Then
                    tSQL = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "GET_SPID", "", "", "", "", "", "", 0, 0, "", "", "")
                Else
                    tSQL = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "SP_WHO", "", "", "", "", "", "", 0, 0, "", "", "")
                End If
        End Select

        Return tSQL
    End Function

    ''' <summary>
    ''' The menu's checked state is copied to the toolbar button. Both captions and gShowQueryPlan
    ''' follow it, so either control leaves the two in step.
    ''' </summary>
    Private Sub MnuQueryPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuQueryPlan.Click
        If MnuQueryPlan.Checked = True Then
            ButQueryPlan.Checked = True
            ButQueryPlan.ToolTipText = "Query Plan - On"
            MnuQueryPlan.Text = "Query Plan - On"
            gShowQueryPlan = True
        Else
            ButQueryPlan.Checked = False
            ButQueryPlan.ToolTipText = "Query Plan - Off"
            MnuQueryPlan.Text = "Query Plan - Off"
            gShowQueryPlan = False
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the menu handler, driven from the button's checked state.
    ''' </summary>
    Private Sub ButQueryPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ButQueryPlan.Checked = True Then
            MnuQueryPlan.Checked = True
            ButQueryPlan.ToolTipText = "Query Plan - On"
            MnuQueryPlan.Text = "Query Plan - On"
            gShowQueryPlan = True
        Else
            MnuQueryPlan.Checked = False
            ButQueryPlan.ToolTipText = "Query Plan - Off"
            MnuQueryPlan.Text = "Query Plan - Off"
            gShowQueryPlan = False
        End If
    End Sub
    Private Sub QueryPlan()

    End Sub
    Private Sub MnuDBSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuDBSearch.Click
        CallSearchInDB()
    End Sub
    Private Sub ButDBSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        CallSearchInDB()
    End Sub
    Private Sub CallSearchInDB()
        If gSQLFileLoading = True Or gSQLExecuting = True Or gDoingUndoRedo = True Then Exit Sub
        If LicenseCheck(False) = False Then Exit Sub

        FrmDBSearch.ShowDialog()

        StsBarPnl3.Text = "0 Row(s)"
        StsBarPnl4.Text = "Line : 1"
        StsBarPnl5.Text = "Col : 1"
        StsBarPnl8.Text = ""
    End Sub
#End Region
End Class
End Namespace
