' Builds an Excel data dictionary for the selected database, with one row per column and one row
' per trigger of each table, saved at the path in pTempDictionary. It first gathers table names,
' either from the selection helper or from a catalog query chosen by mLastSelServerType. It then
' starts a hidden Excel, saves an empty workbook, and writes a title row and a heading row. Names
' are sent in small batches to a server-specific dictionary query, and its rows are written while
' the FrmExport grid shows progress and gCancelExtract is checked between steps. The form's
' connection, command, transaction and mLocalReader are shared with the helpers, and the Finally
' block saves, closes and releases the Excel objects.
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    Public Function CreateDataDictionaryInExcel(ByRef pTempDictionary As String, ByVal pServerName As String) As Boolean

        Dim app As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim CellFormat As Microsoft.Office.Interop.Excel.Range

        Dim book As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        CellFormat = Nothing
        ' gExcelError stays True, with gExcelErrorMsg set, only when starting Excel, creating the
        ' workbook or naming the first sheet fails. Those failures return without a message box,
        ' while later failures show one from the outer Catch.
        gExcelError = True

        Dim iTblCount As Integer = 0
        Dim SpreadCount As Integer = 0
        Dim sSheet As String = ""
        Dim iRowCount As Integer = 0
        Dim iColIdx As Byte = 0
        Dim sLen As String = ""
        Dim sCheck As String = ""
        Dim sLastTable As String = ""
        Dim bTrigger As Boolean = False
        Dim xcolCur As Integer = 0
        Dim ts As Integer = 0
        Dim MaxPK As Byte = 0
        Dim pCur As Integer = 0

        ' Slot 0 starts empty. The catalog branch appends names after it, so that branch later
        ' starts reading at index 1, while Split in the selection branch fills slot 0 itself.
        Dim arrTables(0) As String
        sSql = ""

        gExcelError = False

        ' Clears whatever the shared mLocalReader holds before this method issues its own queries;
        ' the same call ends the method in Finally.
        CloseDBReader(Nothing)

        If gDBDictSelectedTables = True Then
            sSql = GetSelectedTables4DBDict()

            If sSql <> "" Then
                ' The selection helper returns one comma-joined string, so each element here is
                ' one table name, starting at index 0.
                arrTables = sSql.Split(",")
            Else
                pTempDictionary = ""
                MessageBox.Show("No objects were found to document for '" & pServerName & "." & mLastSelDB & "' Schema.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                CreateDataDictionaryInExcel = False
                Exit Function
            End If
        Else

            If mLastSelServerType = "SQLServer" Then

                sSql = GetSQLServTablesSQL4DBDict(False, "")

            ElseIf mLastSelServerType = "Sybase" Then

                sSql = GetSybaseTablesSQL4DBDict(False, "")

            ElseIf mLastSelServerType = "Oracle" Then

                sSql = GetOracleTablesSQL4DBDict("", "")

            ElseIf mLastSelServerType = "IBM DB2" Then

                sSql = GetDB2TablesSQL4DBDict("", "")

            Else

                ' A server type other than the four handled returns False with an empty path and
                ' no message.
                pTempDictionary = ""
                CreateDataDictionaryInExcel = False
                Exit Function

            End If


            CloseDBReader(Nothing)
            DB_ExecuteReader(mCon, mLocalCommand, mTransaction, sSql, mLocalReader)


            ' An empty catalog result leaves nothing to write, so the method warns the user and
            ' returns before Excel is started.
            If mLocalReader.HasRows = False Then

                pTempDictionary = ""
                MessageBox.Show("No objects were found to document for '" & pServerName & "." & mLastSelDB & "' Schema.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                CreateDataDictionaryInExcel = False
                Exit Function

            End If

            While mLocalReader.Read

                ' The array grows by one slot per catalog row, keeping the empty slot 0. For
                ' example, three tables give indexes 0 to 3, with names in 1 to 3.
                ReDim Preserve arrTables(arrTables.GetUpperBound(0) + 1)
                arrTables(arrTables.GetUpperBound(0)) = mLocalReader("name")

            End While

        End If

        sSql = ""

        gExcelError = True
        gExcelErrorMsg = ""

        Try

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Instantiating Microsoft Office Excel... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            app = New Microsoft.Office.Interop.Excel.ApplicationClass
            app.Visible = False
            ' With alerts off, SaveAs below replaces an existing file at the same path without
            ' prompting.
            app.DisplayAlerts = False

        Catch ex As Exception
            CreateDataDictionaryInExcel = False
            pTempDictionary = ""
            gExcelErrorMsg = ex.Message
            Exit Function
        End Try

        FrmExport.Focus()

        Try

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Creating Microsoft Office Excel Workbook... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            book = app.Workbooks.Add
            ' Saving at once creates the file, so later File.Exists checks tell whether any
            ' workbook was written at this path.
            book.SaveAs(pTempDictionary, , , , , , Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)

        Catch ex As Exception
            pTempDictionary = ""
            CreateDataDictionaryInExcel = False
            gExcelErrorMsg = ex.Message
            Exit Function
        End Try

        Try

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Adding Spreadsheet... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            ' Fails into the Catch if the new workbook has no sheet by this name.
            sheet = book.Sheets("Sheet1")
            sSheet = "Data_Dictionary_Sheet_1"
            sheet.Name = sSheet

        Catch ex As Exception
            pTempDictionary = ""
            CreateDataDictionaryInExcel = False
            gExcelErrorMsg = ex.Message
            Exit Function
        End Try

        gExcelErrorMsg = ""
        gExcelError = False

        StsBarPnl1.Icon = StsBarIcon.Icon
        StsBarPnl1.Text = "Fetching Columns & Triggers... Please wait."
        StsBarPnl1.Icon = StsBarIcon.Icon
        Me.Cursor = Cursors.AppStarting
        FrmExport.Cursor = Cursors.AppStarting
        FrmExport.grdView.Cursor = Cursors.AppStarting
        ' DoEvents lets the status bar and cursors repaint and lets a cancel click set
        ' gCancelExtract before the first query runs.
        Application.DoEvents()

        ' Cancelling here returns the Boolean default, False, before any rows are written.
        If gCancelExtract = True Then Exit Function

        iTblCount = 1
        SpreadCount = 1
        pCur = 1

        Try

            ' MaxPK sets the batch size through the loop test below: names are taken while ts Mod
            ' MaxPK is not 0. With 26, ts runs from 1 to 25, so 25 names go in each batch; with 3,
            ' only 2 names go in each batch.
            If mLastSelServerType = "SQLServer" Then

                MaxPK = 26

            ElseIf mLastSelServerType = "Sybase" Then

                MaxPK = 26

            ElseIf mLastSelServerType = "Oracle" Then

                MaxPK = 3

            ElseIf mLastSelServerType = "IBM DB2" Then

                MaxPK = 26

            End If

            With sheet
                .Cells.Font.Size = 9

                'Insert Headings
                iRowCount = 1
                ' Row 1 is the title, merged across A to L; row 2 holds the twelve headings for A
                ' to L; data starts at row 3.
                .Cells(iRowCount, 1) = "Data Dictionary - '" & pServerName & "." & mLastSelDB & "'"
                .Range("A" & iRowCount, "L" & iRowCount).Merge()
                .Range("A" & iRowCount, "L" & iRowCount).Interior.ColorIndex = 5

                CellFormat = .Cells(iRowCount, 1)
                CellFormat.HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                CellFormat.Font.ColorIndex = 2
                CellFormat.Font.Size = 11
                CellFormat.Font.Bold = True

                iRowCount = 2
                iColIdx = 1
                .Cells(iRowCount, iColIdx) = "Server"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Database"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "S.No"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Table"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Column|Trigger"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Name"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Type"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Len(,Prec)"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Null?"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Prim|Uniq|Iden"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "ForeignKey"
                iColIdx += 1
                .Cells(iRowCount, iColIdx) = "Description"

                .Rows(iRowCount).RowHeight = 21
                .Range("A" & iRowCount, "L" & iRowCount).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range("A" & iRowCount, "L" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range("A" & iRowCount, "L" & iRowCount).Font.Bold = True
                .Range("A" & iRowCount, "L" & iRowCount).Interior.ColorIndex = 37
                .Range("A" & iRowCount, "L" & iRowCount).Font.Underline = True

                ' Selecting row 3 before FreezePanes keeps the title and heading rows visible
                ' while scrolling.
                .Rows(3).Select()
                .Application.ActiveWindow.FreezePanes = True

            End With

            If gDBDictSelectedTables = True Then
                ' Selected tables fill the array from index 0, so reading starts there, not at 1.
                pCur = 0
            End If

            While pCur <= arrTables.GetUpperBound(0)

                sSql = ""
                ts = 1
                While ((MaxPK = 1 And ts = 1) Or ts Mod MaxPK <> 0) And pCur <= arrTables.GetUpperBound(0)
                    ' Each name is single-quoted with embedded quotes doubled, so O'Hara becomes
                    ' 'O''Hara',.
                    sSql = sSql & "'" & Replace(arrTables(pCur), "'", "''") & "',"
                    pCur += 1
                    ts += 1
                End While

                If sSql <> "" Then
                    ' Drops the trailing comma, so 'A','B', becomes 'A','B'.
                    sSql = Mid(sSql, 1, sSql.Length - 1)
                End If


                ' The query that runs next is whatever sSql holds after this server-specific call.
                If mLastSelServerType = "SQLServer" Then

                    GetDictionarySQL_SQLServer(sSql)

                ElseIf mLastSelServerType = "Sybase" Then

                    GetDictionarySQL_Sybase(sSql)

                ElseIf mLastSelServerType = "Oracle" Then

                    GetDictionarySQL_Oracle(sSql)

                ElseIf mLastSelServerType = "IBM DB2" Then

                    GetDictionarySQL_DB2(sSql)

                End If

                StsBarPnl1.Icon = StsBarIcon.Icon
                StsBarPnl1.Text = "Fetching Columns & Triggers... Please wait."
                StsBarPnl1.Icon = StsBarIcon.Icon

                With FrmExport.grdView

                    ' Marks the grid's last row, from the previous batch, as Completed before
                    ' fetching the next batch.
                    If .Rows.Count > 0 Then

                        .Rows(.Rows.Count - 1).Cells(3).Value = "Completed"
                        .Rows(.Rows.Count - 1).Cells(3).Style.ForeColor = Drawing.Color.MediumSeaGreen
                        .Rows(.Rows.Count - 1).Cells(3).Style.Font = New Font(.Rows(.Rows.Count - 1).Cells(3).InheritedStyle.Font, FontStyle.Bold)

                    End If

                End With

                Me.Cursor = Cursors.AppStarting
                FrmExport.Cursor = Cursors.AppStarting
                FrmExport.grdView.Cursor = Cursors.AppStarting
                Application.DoEvents()

                ' Cancel is checked before each batch query, so a cancel stops the run before any
                ' further batch is fetched.
                If gCancelExtract = True Then Exit While

                DB_ExecuteReader(mCon, mLocalCommand, mTransaction, sSql, mLocalReader)

                While mLocalReader.Read

                    ' Once a sheet reaches 65000 rows, a new sheet is started before the next row
                    ' is written. This keeps each sheet under the 65,536-row limit of the
                    ' xlWorkbookNormal format used when saving.
                    If iRowCount >= 65000 Then

                        ' Closes the open C and D merge for the table that spans the sheet break,
                        ' ending at the old sheet's last row.
                        If xcolCur > 0 Then
                            'we need to merge column idx 3 if all values of that table are same
                            sheet.Range("C" & xcolCur, "C" & iRowCount).Merge()
                            sheet.Range("C" & xcolCur, "C" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                            sheet.Range("D" & xcolCur, "D" & iRowCount).Merge()
                            sheet.Range("D" & xcolCur, "D" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                        End If
                        ' The current table continues on the new sheet, so its merge restarts at
                        ' row 3, the first data row there.
                        xcolCur = 3

                        sheet.Columns("C").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                        sheet.Columns("A:L").EntireColumn.AutoFit()
                        sheet.Columns("L", Type.Missing).ColumnWidth = 35

                        ' The new sheet is inserted after the current one and becomes the target
                        ' of all later writes.
                        sheet = book.Sheets.Add(, sheet)
                        SpreadCount += 1

                        sSheet = "Data_Dictionary_Sheet_" & SpreadCount.ToString
                        sheet.Name = sSheet

                        With sheet

                            .Cells.Font.Size = 9

                            'Insert Headings
                            iRowCount = 1
                            ' The new sheet repeats the title row and the heading layout of the
                            ' first sheet, marked as continued.
                            .Cells(iRowCount, 1) = "Data Dictionary (Contd..) - '" & pServerName & "." & mLastSelDB & "'"
                            .Range("A" & iRowCount, "L" & iRowCount).Merge()
                            .Range("A" & iRowCount, "L" & iRowCount).Interior.ColorIndex = 5

                            CellFormat = .Cells(iRowCount, 1)
                            CellFormat.HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                            CellFormat.Font.ColorIndex = 2
                            CellFormat.Font.Size = 11
                            CellFormat.Font.Bold = True

                            iRowCount = 2
                            iColIdx = 1
                            .Cells(iRowCount, iColIdx) = "Server"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Database"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "S.No"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Table"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Column|Trigger"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Name"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Type"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Len(,Prec)"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Null?"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Prim|Uniq|Iden"

                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "ForeignKey"
                            iColIdx += 1
                            .Cells(iRowCount, iColIdx) = "Description"

                            .Rows(iRowCount).RowHeight = 21
                            .Range("A" & iRowCount, "L" & iRowCount).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                            .Range("A" & iRowCount, "L" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                            .Range("A" & iRowCount, "L" & iRowCount).Font.Bold = True
                            .Range("A" & iRowCount, "L" & iRowCount).Interior.ColorIndex = 37
                            .Range("A" & iRowCount, "L" & iRowCount).Font.Underline = True

                            .Rows(3).Select()
                            .Application.ActiveWindow.FreezePanes = True

                        End With

                    End If

                    ' Rows are expected to arrive grouped by table. A new table is detected when a
                    ' row of kind Table carries a name that differs from the previous one.
                    If sLastTable <> mLocalReader(1).ToString And mLocalReader(0).ToString = "Table" Then

                        ' On every tenth new table (10, 20 and so on), the workbook is saved and
                        ' cancel is checked. A cancel leaves only this inner read loop; the outer
                        ' loop exits on the check after it.
                        If iTblCount Mod 10 = 0 Then

                            book.SaveAs(pTempDictionary, Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal, , , , , Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)
                            Me.Cursor = Cursors.AppStarting
                            FrmExport.Cursor = Cursors.AppStarting
                            FrmExport.grdView.Cursor = Cursors.AppStarting
                            Application.DoEvents()

                            If gCancelExtract = True Then Exit While

                        End If

                        sLastTable = mLocalReader(1).ToString
                        bTrigger = False
                        ' Merges C and D over the previous table's rows, so S.No and Table show
                        ' once per table. For example, with xcolCur 3 and iRowCount 7, cells C3:C7
                        ' and D3:D7 are merged. This is skipped for the first table (xcolCur 0)
                        ' and for a table with a single row.
                        If xcolCur > 0 And xcolCur < iRowCount Then
                            'we need to merge column idx 3 if all values of that table are same
                            sheet.Range("C" & xcolCur, "C" & iRowCount).Merge()
                            sheet.Range("C" & xcolCur, "C" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                            sheet.Range("D" & xcolCur, "D" & iRowCount).Merge()
                            sheet.Range("D" & xcolCur, "D" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                        End If

                        ' The next row written is the first row of the new table, where its merge
                        ' will start.
                        xcolCur = iRowCount + 1

                        With FrmExport.grdView
                            If .Rows.Count > 0 Then
                                .Rows(.Rows.Count - 1).Cells(3).Value = "Completed"
                                .Rows(.Rows.Count - 1).Cells(3).Style.ForeColor = Drawing.Color.MediumSeaGreen
                                .Rows(.Rows.Count - 1).Cells(3).Style.Font = New Font(.Rows(.Rows.Count - 1).Cells(3).InheritedStyle.Font, FontStyle.Bold)
                            End If

                            ' Adds a progress row for the new table showing its number, kind, name
                            ' and the status Writing..., and moves the grid's current cell to it.
                            .Rows.Add()
                            .Rows(.Rows.Count - 1).Cells(0).Value = iTblCount
                            .Rows(.Rows.Count - 1).Cells(1).Value = "Tables"
                            .Rows(.Rows.Count - 1).Cells(2).Value = sLastTable
                            .Rows(.Rows.Count - 1).Cells(3).Value = "Writing..."
                            .Rows(.Rows.Count - 1).Cells(3).Style.ForeColor = Drawing.Color.Blue

                            .CurrentCell = FrmExport.grdView.Item(3, .Rows.Count - 1)
                            .Refresh()

                        End With

                        'Writing information on the status bar
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        StsBarPnl1.Text = "Writing  " & CType(iTblCount, String) & " : " & sLastTable & "... Please wait."
                        StsBarPnl1.Icon = StsBarIcon.Icon

                        ' iTblCount is incremented after the grid row is made, so the rows written
                        ' below use iTblCount - 1 as the table's S.No. For example, the first
                        ' table shows 1 in the grid and 1 in column C.
                        iTblCount += 1

                    End If

                    'Print Table information
                    If mLocalReader(0).ToString = "Table" Then

                        bTrigger = False
                        ' Column rows fill A to L in order: server, database, S.No, table, the
                        ' word Column, then reader fields 3 to 7 as name, type, length,
                        ' nullability, key flags and foreign key, with Description left blank.
                        iRowCount += 1

                        iColIdx = 1

                        sheet.Cells(iRowCount, iColIdx) = pServerName
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLastSelDB
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = (iTblCount - 1).ToString 'mvarSrNo
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = sLastTable  'TableName
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = "Column" 'Column
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLocalReader(3).ToString.Trim
                        iColIdx = iColIdx + 1

                        sLen = mLocalReader(4).ToString  ' ColType & sLen (Length, Precision and Scale)
                        sCheck = ""

                        ' Splits a type such as decimal(10,2) into 'decimal and '10,2. The leading
                        ' apostrophe makes Excel keep the text as typed instead of parsing it. A
                        ' type with no parenthesis goes whole into Type, and Len is left blank.
                        If sLen.Contains("(") Then

                            'Seperate type and length into separate column
                            sCheck = Mid(sLen, InStr(sLen, "(") + 1).Trim
                            ' Removes the closing parenthesis, which is assumed to be the last
                            ' character.
                            sCheck = "'" & Mid(sCheck, 1, sCheck.Length - 1).Trim

                            sLen = Mid(sLen, 1, InStr(sLen, "(") - 1).Trim
                            sLen = "'" & sLen
                        End If

                        sheet.Cells(iRowCount, iColIdx) = sLen
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = sCheck
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLocalReader(5).ToString.Trim  'ColNullable
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLocalReader(6).ToString.Trim
                        iColIdx = iColIdx + 1

                        sLen = mLocalReader(7).ToString.Trim
                        ' Removes the FKEY:References marker and keeps only the referenced target
                        ' text.
                        sLen = sLen.Replace("FKEY:References", "").Trim
                        sheet.Cells(iRowCount, iColIdx) = sLen
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""

                    End If

                    If mLocalReader(0).ToString = "Trigger" And bTrigger = False Then
                        bTrigger = True
                    End If

                    ' Trigger rows fill only the name and reader field 4 after the Trigger label;
                    ' the remaining five cells are written blank.
                    If mLocalReader(0).ToString = "Trigger" Then

                        iRowCount += 1

                        iColIdx = 1

                        sheet.Cells(iRowCount, iColIdx) = pServerName
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLastSelDB
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = (iTblCount - 1).ToString 'mvarSrNo
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = sLastTable  'TableName
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = "Trigger"
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLocalReader(3).ToString.Trim
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = mLocalReader(4).ToString.Trim
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""
                        iColIdx = iColIdx + 1
                        sheet.Cells(iRowCount, iColIdx) = ""

                    End If

                End While

                ' Stops fetching further batches after a cancel, whether it was seen before the
                ' query or during the periodic save.
                If gCancelExtract = True Then Exit While

            End While

            ' Closes the last table's merge, which no following table closed.
            If xcolCur > 0 And xcolCur < iRowCount Then
                'we need to merge column idx 3 if all values of that table are same
                sheet.Range("C" & xcolCur, "C" & iRowCount).Merge()
                sheet.Range("C" & xcolCur, "C" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
                sheet.Range("D" & xcolCur, "D" & iRowCount).Merge()
                sheet.Range("D" & xcolCur, "D" & iRowCount).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop
            End If
            sheet.Columns("C").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            sheet.Columns("A:L").EntireColumn.AutoFit()
            ' Description's width is set after AutoFit so that long text in column L doesn't widen
            ' it.
            sheet.Columns("L", Type.Missing).ColumnWidth = 35

            With sheet
                ' Grid lines and an outer border are drawn from A1 to the last written row of the
                ' current sheet.
                .Range("A1", "L" & iRowCount).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Range("A1", "L" & iRowCount).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Range("A1", "L" & iRowCount).BorderAround(, Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin)
            End With

            With FrmExport.grdView

                If .Rows.Count > 0 Then

                    ' Marks the last table written as Completed.
                    .Rows(.Rows.Count - 1).Cells(3).Value = "Completed"
                    .Rows(.Rows.Count - 1).Cells(3).Style.ForeColor = Drawing.Color.MediumSeaGreen
                    .Rows(.Rows.Count - 1).Cells(3).Style.Font = New Font(.Rows(.Rows.Count - 1).Cells(3).InheritedStyle.Font, FontStyle.Bold)

                    .CurrentCell = FrmExport.grdView.Item(3, .Rows.Count - 1)

                End If

            End With

            ' Finally still runs after this, so the workbook is saved and closed before the method
            ' returns True.
            CreateDataDictionaryInExcel = True
            Exit Function

        Catch ex As Exception

            ' If the workbook file was never created, the path is cleared so that Finally doesn't
            ' try to save it and the caller sees no file.
            If Not File.Exists(pTempDictionary) Then pTempDictionary = ""

            CreateDataDictionaryInExcel = False

            ' Excel's RPC server fault gets a fixed explanatory message; any other error shows its
            ' own message text.
            If ex.Message.Contains("Exception from HRESULT: 0x80010105 (RPC_E_SERVERFAULT)") = True Then
                MessageBox.Show("Error occured while creating Data Dictionary." & CType(vbCrLf, String) & CType(vbCrLf, String) & _
                "Microsoft Office Excel has encountered a problem and threw an exception." & CType(vbCrLf, String) & _
                "(Exception from HRESULT: 0x80010105 (RPC_E_SERVERFAULT))", "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error occured while creating Data Dictionary." & CType(vbCrLf, String) & CType(vbCrLf, String) & ex.Message, "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Exit Function
        Finally
            Try
                ' Runs on success, failure and cancel alike, saving in the xlWorkbookNormal format
                ' and then closing with changes saved.
                If (pTempDictionary <> "" And File.Exists(pTempDictionary)) Then
                    book.SaveAs(pTempDictionary, Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal, , , , , Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)
                    book.Close(True)
                End If
            Catch meex As Exception
                'The final save or close did not complete
                CreateDataDictionaryInExcel = False
            End Try

            Try
                ' Each Excel reference is passed to NAR and cleared inside its own Try, so a
                ' failure on one still lets the rest run. The order goes from the cell range and
                ' the sheet out to the workbook and the application.
                NAR(CellFormat)
                CellFormat = Nothing
            Catch ex As Exception

            End Try

            Try
                NAR(sheet)
                sheet = Nothing
            Catch ex As Exception

            End Try

            Try
                NAR(book)
                book = Nothing
            Catch ex As Exception

            End Try

            Try
                NAR(app)
                app = Nothing
            Catch ex As Exception

            End Try

            CloseDBReader(Nothing)

        End Try

    End Function


End Class

End Namespace
