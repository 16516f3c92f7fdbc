' Copies rows from a table on one server connection into a table on another, or runs a BCP export
' or import through FrmDBGet.BCP. Picking a server, database or table cascades through the combo
' handlers, and each one empties the shared gTransferTableColumns array and refills a column
' ListView through LoadColumns. DisplaySelectStmt rebuilds the SELECT text after every reorder,
' delete or expression edit of the lists. ButExecute turns the lists into SELECT, INSERT and COUNT
' statements for FrmDBGet.StartDataTransfer, and SaveMapping and OpenSavedMapping store and
' restore the lists and SQL settings in an encoded file. Public fields carry values to and from
' the modal dialogs this form opens.
Imports System.IO


Namespace SydeNo
Public Class FrmDataTransfer
    ''' <summary>
    ''' True only while ButExecute is running a transfer; CheckCancel reads it to choose between
    ''' raising the cancel flag and closing the form.
    ''' </summary>
    Private mTransfering As Boolean = False
    Private mCancelTransfer As Boolean = False
    ''' <summary>
    ''' Tilde-joined target column type names, each cut off at any opening parenthesis, built by
    ''' CreateSelectInsertStmt in insert mode and passed to StartDataTransfer; target columns of
    ''' VARCHAR2(30) and NUMBER give "VARCHAR2~NUMBER~".
    ''' </summary>
    Private pTargetColumnsDataType As String = ""
    ''' <summary>
    ''' COUNT statement for the source table, passed alongside the SELECT; ButExecute rebuilds it on
    ''' each run and leaves it empty when an SQL override is used.
    ''' </summary>
    Private pSelectCountStmt As String = ""

    ''' <summary>
    ''' Pre- and post-transfer SQL text, public so other forms can set it; ButExecute passes both
    ''' trimmed, and the mapping file saves and restores them.
    ''' </summary>
    Public mPreSQLStr As String = ""
    Public mPostSQLStr As String = ""
    '**************************
    'Source column data
    '**************************
    Public mSQDialogType As String = "" 'COL/STMT/PRESQL/POSTSQL/SQLOVRD
    ''' <summary>
    ''' Copied from the selected source row by ShowColumnValueDialog before FrmDTColumnExpr opens;
    ''' mSourceColumnExpr is read back after the dialog closes and written into the row's expression
    ''' column.
    ''' </summary>
    Public mSourceColumnName As String = ""
    Public mSourceColumnType As String = ""
    Public mSourceColumnNull As String = ""
    Public mSourceColumnExpr As String = ""
    ''' <summary>
    ''' Holds the override text while FrmDTSQLOverride is open; ShowSQLOverrideTextDialog copies it
    ''' in before the dialog and back out after it.
    ''' </summary>
    Public mSQLOverrideText As String = ""
    '**************************
    'BCP Parameters
    '**************************
    Public mBCPBinPath As String = "" 'Bin path
    Public mBCPOutServerType As String = "" 'Source Server Type
    Public mBCPInServerType As String = "" 'Target Server Type       
    Public mBCPTable As String = "" 'Source/Target Table name
    Public mBCPWhere As String = "" 'SQL Where Condition
    Public mBCPFileName As String = "" 'Source/Target BCP File name
    Public mBCPFieldDelimit As String = "" 'Source/Target Cell Delimiter
    Public mBCPAction As String = "" 'Action = OUT/IN/QUERYOUT

    ''' <summary>
    ''' Both default to 10 and are set back to 10 whenever they are zero just before FrmDBGet.BCP is
    ''' called.
    ''' </summary>
    Public mBCPMaxError As Integer = 10 'BCPMaxError/BCPCommitBatch
    Public mBCPBatchSize As Integer = 10 'BCPBatchSize

    ''' <summary>
    ''' Escape takes the same CheckCancel path as the Cancel button, so it either asks to stop a
    ''' running transfer or closes the form.
    ''' </summary>
    Private Sub FrmTransfer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then CheckCancel()
    End Sub
    ''' <summary>
    ''' True from the start of Load until the end of Shown; it is passed to GetTransTables and
    ''' GetTransTableColumns, so those calls receive whether the opening cascade is still running.
    ''' </summary>
    Private mFormLoading As Boolean = False
    ''' <summary>
    ''' Compared against "Oracle", "IBM DB2", "Sybase" and "SQLServer"; mTargetServerType is set in
    ''' CmbServer_SelectedIndexChanged, while mSourceServerType is only read in this class.
    ''' </summary>
    Public mSourceServerType As String = ""
    Public mTargetServerType As String = ""
    ''' <summary>
    ''' Sets defaults only; the server combos and column lists are filled in Shown.
    ''' </summary>
    Private Sub FrmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.mFormLoading = True

        ' The first status panel takes whatever width the other two leave, less 8 pixels.
        Me.StsBarPnl1.Width = Me.Width - Me.StsBarPnl3.Width - Me.StsBarPnl2.Width - 8
        Me.StsBarPnl3.Text = "Target: Auto Commit ?"
        Me.StsBarPnl2.Text = "Last Transfer:"

        ' Default row limit is on with 10 rows, and the default batch size is 300.
        Me.ChkRowCount.Checked = True
        Me.TxtRowCount.Enabled = True
        Me.TxtRowCount.Text = "10"

        Me.TxtBatchCount.Text = "300"
        Me.TxtSelect.Text = ""
        Me.TxtSelect.ReadOnly = True

        Me.ChkSQLOverride.Checked = False
        Me.TxtSQLOverride.Text = ""
        ' The override box stays read-only, so its text changes only through FrmDTSQLOverride or
        ' by code; its background color shows whether the override is active.
        Me.TxtSQLOverride.ReadOnly = True
        Me.TxtSQLOverride.BackColor = Color.FromKnownColor(KnownColor.Control)

    End Sub
    Private Sub FrmDataTransfer_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub
    ''' <summary>
    ''' Loading happens here rather than in Load, so the form is already visible; DoEvents lets the
    ''' "Working" status paint before the slow lookups start.
    ''' </summary>
    Private Sub FrmTransfer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.WaitCursor

        Me.StsBarPnl1.Text = "Working... Please wait"
        Application.DoEvents()

        ' A 4 by 1 array has no usable columns because LoadColumns reads from index 1 onward, so
        ' these two calls clear both lists.
        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        LoadColumns(Me.LstSourceColumns)
        LoadColumns(Me.LstTargetColumns)
        Me.LstLink.Font = New Font(Me.LstLink.Font.Name, Me.LstLink.Font.Size, FontStyle.Regular)

        Dim i As Integer = 0

        Me.CmbTargetServer.Items.Clear()
        Me.CmbSourceServer.Items.Clear()
        i = 0
        ' Both combos get the same list of connections. The loop stops one short of the last
        ' piece, so each name must be followed by a carriage return; with CR LF separators, Trim
        ' removes the line feed left at the start of each later piece.
        Dim mTargetServers As String() = modDBGet_SubMain.gTranTargetServers.Split(New Char() {Chr(13)})

        For i = 0 To mTargetServers.GetUpperBound(0) - 1
            Me.CmbTargetServer.Items.Add(mTargetServers(i).ToString().Trim())
            Me.CmbSourceServer.Items.Add(mTargetServers(i).ToString().Trim())
        Next

        ' Setting SelectedIndex raises CmbServer_SelectedIndexChanged, which fills the database
        ' combo and cascades on to tables and columns. The source combo picks the configured
        ' source server by exact text; FindStringExact returns -1 when the name is absent, which
        ' leaves nothing selected.
        If Me.CmbTargetServer.Items.Count > 0 Then Me.CmbTargetServer.SelectedIndex = 0

        If Me.CmbSourceServer.Items.Count > 0 Then Me.CmbSourceServer.SelectedIndex = Me.CmbSourceServer.FindStringExact(modDBGet_SubMain.gTranSourceServerName.Trim())
        Me.CmbSourceServer.Enabled = True

        ' Built after the cascade, so it reflects the columns loaded for the first source table.
        Me.TxtSelect.Text = DisplaySelectStmt()

        Me.StsBarPnl1.Text = "Ready"
        Me.mFormLoading = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' During a transfer this sets FrmDBGet.gCancelSearch only after a Yes and leaves the form
    ''' open; ButExecute clears the flag again when the run ends. Otherwise the shared FrmBCPOutput
    ''' window is closed, ignoring any error, and this form is disposed and closed.
    ''' </summary>
    Private Sub CheckCancel()
        If Me.mTransfering Then
            If MessageBox.Show("Are you sure you want to cancel the operation ?", modDBGet_SubMain.gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                FrmDBGet.gCancelSearch = True
            End If
            Return
        Else
            Try
                FrmBCPOutput.TxtBCPOutput.Cursor = Cursors.Default
                FrmBCPOutput.ControlBox = True
                FrmBCPOutput.Close()
            Catch ex As Exception

            End Try

            Me.Dispose()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the tables of the chosen source database. Selecting index 0 raises
    ''' CmbSourceTable_SelectedIndexChanged, which loads the columns and sets the status back to
    ''' Ready, so the status check below resets it only when that nested handler did not run.
    ''' </summary>
    Private Sub CmbSourceDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSourceDB.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Me.StsBarPnl1.Text = "Working... Please wait"

        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        LoadColumns(Me.LstSourceColumns)
        Application.DoEvents()

        FrmDBGet.GetTransTables(Me.mFormLoading, Me.CmbSourceTable, True, Me.CmbSourceServer.Text, Me.CmbSourceDB.Text)
        If Me.CmbSourceTable.Items.Count > 0 Then Me.CmbSourceTable.SelectedIndex = 0

        If Me.StsBarPnl1.Text = "Working... Please wait" Then Me.StsBarPnl1.Text = "Ready"
        If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirrors the source handler for the target side; GetTransTables gets False here where the
    ''' source passes True.
    ''' </summary>
    Private Sub CmbTargetDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTargetDB.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Me.StsBarPnl1.Text = "Working... Please wait"

        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        LoadColumns(Me.LstTargetColumns)
        Application.DoEvents()

        FrmDBGet.GetTransTables(Me.mFormLoading, Me.CmbTargetTable, False, Me.CmbTargetServer.Text, Me.CmbTargetDB.Text)
        If Me.CmbTargetTable.Items.Count > 0 Then Me.CmbTargetTable.SelectedIndex = 0

        If Me.StsBarPnl1.Text = "Working... Please wait" Then Me.StsBarPnl1.Text = "Ready"
        If Me.LstSourceColumns.Items.Count = 0 Then Me.TxtSelect.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by both server combos, with sender.Name deciding the side. Every path empties the
    ''' column array first, so the reload calls below show an empty list until new columns arrive.
    ''' </summary>
    Private Sub CmbServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSourceServer.SelectedIndexChanged, CmbTargetServer.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Me.StsBarPnl1.Text = "Working... Please wait"
        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        If sender.Name.ToUpper() = "CMBTARGETSERVER" Then
            ' mTargetServerType is set to "Oracle" just before the checks below, so on this path
            ' the batch size is fixed at 50 and disabled, BCP in is disabled, and the auto-commit
            ' panel follows FrmDBGet.gIsAutoCommitOn.
            Me.mTargetServerType = "Oracle"
            LoadColumns(Me.LstTargetColumns)
            Application.DoEvents()

            ' Picking index 0 raises CmbTargetDB_SelectedIndexChanged, which then lists the tables
            ' of that database.
            FrmDBGet.GetTransDatabases(Me.CmbTargetDB, Me.CmbTargetServer.Text, False)
            If Me.CmbTargetDB.Items.Count > 0 Then Me.CmbTargetDB.SelectedIndex = 0

            Me.StsBarPnl3.Text = "Target: Auto Commit On"
            If FrmDBGet.gIsAutoCommitOn = False And Me.mTargetServerType = "Oracle" Then
                Me.StsBarPnl3.Text = "Target: Auto Commit Off"
            End If

            If Me.mTargetServerType = "Oracle" Then
                Me.TxtBatchCount.Text = "50"
                Me.TxtBatchCount.Enabled = False
            Else
                Me.TxtBatchCount.Text = "300"
                Me.TxtBatchCount.Enabled = True
            End If

            ' Records the target type for ButBCPIn_Click, which uses it to look up the bulk-copy
            ' binary path.
            Select Case Me.mTargetServerType
                Case "Sybase"
                    Me.ButBCPIn.Enabled = True
                    Me.mBCPInServerType = "Sybase"
                Case "Oracle"
                    Me.ButBCPIn.Enabled = False
                    Me.mBCPInServerType = "Oracle"
                Case "SQLServer"
                    Me.ButBCPIn.Enabled = True
                    Me.mBCPInServerType = "SQLServer"
                Case "IBM DB2"
                    Me.ButBCPIn.Enabled = False
                    Me.mBCPInServerType = "IBM DB2"
            End Select
        Else
            LoadColumns(Me.LstSourceColumns)
            Application.DoEvents()

            ' Filling the databases and selecting the first one cascades on through
            ' CmbSourceDB_SelectedIndexChanged to tables and columns.
            FrmDBGet.GetTransDatabases(Me.CmbSourceDB, Me.CmbSourceServer.Text, True)
            If Me.CmbSourceDB.Items.Count > 0 Then Me.CmbSourceDB.SelectedIndex = 0

            ' A value outside the four names leaves ButBCPOut and mBCPOutServerType as they were.
            Select Case Me.mSourceServerType
                Case "Sybase"
                    Me.ButBCPOut.Enabled = True
                    Me.mBCPOutServerType = "Sybase"
                Case "Oracle"
                    Me.ButBCPOut.Enabled = True
                    Me.mBCPOutServerType = "Oracle"
                Case "SQLServer"
                    Me.ButBCPOut.Enabled = True
                    Me.mBCPOutServerType = "SQLServer"
                Case "IBM DB2"
                    Me.ButBCPOut.Enabled = False
                    Me.mBCPOutServerType = "IBM DB2"
            End Select
        End If
        
        Me.StsBarPnl1.Text = "Ready"
        If Me.LstSourceColumns.Items.Count = 0 Then Me.TxtSelect.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' LoadColumns runs twice: first on the emptied array, to clear the list while the lookup runs,
    ''' then after GetTransTableColumns, to show whatever the shared array then holds. The SELECT
    ''' text is rebuilt because the source columns changed.
    ''' </summary>
    Private Sub CmbSourceTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSourceTable.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Me.StsBarPnl1.Text = "Working... Please wait"

        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        LoadColumns(Me.LstSourceColumns)
        Application.DoEvents()

        FrmDBGet.GetTransTableColumns(Me.mFormLoading, True, Me.CmbSourceServer.Text, Me.CmbSourceDB.Text, Me.CmbSourceTable.Text)
        LoadColumns(Me.LstSourceColumns)

        Me.TxtSelect.Text = DisplaySelectStmt()
        If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""

        Me.StsBarPnl1.Text = "Ready"
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The SELECT text is rebuilt here too because DisplaySelectStmt emits no more source columns
    ''' than the target list has rows.
    ''' </summary>
    Private Sub CmbTargetTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTargetTable.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Me.StsBarPnl1.Text = "Working... Please wait"

        modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
        LoadColumns(Me.LstTargetColumns)
        Application.DoEvents()

        FrmDBGet.GetTransTableColumns(Me.mFormLoading, False, Me.CmbTargetServer.Text, Me.CmbTargetDB.Text, Me.CmbTargetTable.Text)
        LoadColumns(Me.LstTargetColumns)

        Me.TxtSelect.Text = DisplaySelectStmt()
        If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""

        Me.StsBarPnl1.Text = "Ready"
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills a list from modDBGet_SubMain.gTransferTableColumns, whose rows 0 to 3 hold name, type,
    ''' null flag and expression and whose column 0 is never shown; items are numbered from 1.
    ''' Source lists get a fifth, blue expression column, and that blue color is what
    ''' LstSourceColumns_MouseUp checks before opening the expression editor. Any error leaves the
    ''' list empty.
    ''' </summary>
    Private Sub LoadColumns(ByRef LstViewColumns As ListView)
        Dim i As Integer = 0
        Dim LstItem As ListViewItem
        Try
            With LstViewColumns
                .Items.Clear()
                .Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                .Columns(0).Width = 30
                .Columns(1).Width = 182
                .Columns(2).Width = 100
                .Columns(3).Width = 40
                ' The source list has the extra expression column, so its other columns are
                ' narrowed to fit it.
                If LstViewColumns.Name.ToUpper() = "LSTSOURCECOLUMNS" Then
                    .Columns(1).Width = 130
                    .Columns(2).Width = 80
                    .Columns(3).Width = 39
                    .Columns(4).Width = 147
                End If

                For i = 1 To UBound(gTransferTableColumns, 2)
                    LstItem = .Items.Add(CStr(i))
                    With LstItem
                        .UseItemStyleForSubItems = False
                        .SubItems(0).ForeColor = Color.Gray
                        .SubItems.Add(gTransferTableColumns(0, i))
                        .SubItems(1).ForeColor = Color.Gray
                        .SubItems.Add(gTransferTableColumns(1, i))
                        .SubItems(2).ForeColor = Color.Gray
                        .SubItems.Add(gTransferTableColumns(2, i))
                        .SubItems(3).ForeColor = Color.Gray
                        If LstViewColumns.Name.ToUpper() = "LSTSOURCECOLUMNS" Then
                            ' A missing or empty expression defaults to the column name. The
                            ' default is written back into the shared array as well as shown, and
                            ' DisplaySelectStmt then emits plain T.name for that column.
                            If gTransferTableColumns(3, i) Is Nothing Then gTransferTableColumns(3, i) = gTransferTableColumns(0, i)
                            If gTransferTableColumns(3, i) = "" Then gTransferTableColumns(3, i) = gTransferTableColumns(0, i)
                            .SubItems.Add(gTransferTableColumns(3, i))
                            .SubItems(4).ForeColor = Color.Blue
                        End If
                    End With
                Next
            End With
        Catch ex As Exception
            LstViewColumns.Items.Clear()
        End Try
    End Sub

    Private Sub ButUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButUp.Click
        MoveColumnPositions(Me.LstTargetColumns, True)
    End Sub
    Private Sub ButDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDown.Click
        MoveColumnPositions(Me.LstTargetColumns, False)
    End Sub
    ''' <summary>
    ''' Removes the first selected row and renumbers the rest from 1, so removing row 2 of 4 leaves
    ''' rows numbered 1 to 3. Before the removal, selection moves to the next row, or to the
    ''' previous row when the last one is removed.
    ''' </summary>
    Private Sub DeleteColumns(ByRef LstViewColumns As ListView)
        Dim i As Integer = 0
        Dim LstItem As ListViewItem

        Try
            Me.Cursor = Cursors.WaitCursor
            With LstViewColumns
                i = 0

                ' Exit Sub inside Try still runs Finally, so the wait cursor is reset on every
                ' path.
                If .SelectedItems.Count = 0 Then Exit Sub
                LstItem = .SelectedItems.Item(0)
                i = .SelectedItems.Item(0).Index
                If i < .Items.Count - 1 Then
                    .Items(i + 1).Selected = True
                    .Items(i + 1).Focused = True
                ElseIf i > 0 Then
                    .Items(i - 1).Selected = True
                    .Items(i - 1).Focused = True
                End If
                LstItem.Remove()

                For i = 0 To .Items.Count - 1
                    LstItem = .Items(i)
                    LstItem.SubItems(0).Text = (i + 1).ToString()
                Next
                .Focus()
            End With

            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Error occured while deleting the Column.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Moves a column by swapping the text of sub-items 1 to 3, plus the expression in 4 for the
    ''' source list, with the row above or below instead of moving the item, so the number in
    ''' sub-item 0 stays with its position. The top row cannot move up and the bottom row cannot
    ''' move down; selection then follows the moved values to the neighbor row.
    ''' </summary>
    Private Sub MoveColumnPositions(ByRef LstViewColumns As ListView, ByVal pDirectionUp As Boolean)
        Dim i As Integer = 0
        Dim LstItem As ListViewItem
        Dim LstItemCurrent As ListViewItem

        Dim pSourceColumnName As String = ""
        Dim pTargetColumnType As String = ""
        Dim pSourceColumnNull As String = ""
        Dim pSourceColumnExpr As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor
            With LstViewColumns
                If .SelectedItems.Count = 0 Then Exit Sub

                LstItemCurrent = .SelectedItems(0)
                If pDirectionUp = True And LstItemCurrent.Index > 0 Then
                    LstItem = .Items(LstItemCurrent.Index - 1)
                ElseIf pDirectionUp = False And LstItemCurrent.Index < .Items.Count - 1 Then
                    LstItem = .Items(LstItemCurrent.Index + 1)
                Else : Exit Sub
                End If

                pSourceColumnName = LstItem.SubItems(1).Text.ToString()
                pTargetColumnType = LstItem.SubItems(2).Text.ToString()
                pSourceColumnNull = LstItem.SubItems(3).Text.ToString()
                If LstViewColumns.Name.ToUpper() = "LSTSOURCECOLUMNS" Then pSourceColumnExpr = LstItem.SubItems(4).Text.ToString()


                LstItem.SubItems(1).Text = LstItemCurrent.SubItems(1).Text.ToString()
                LstItem.SubItems(2).Text = LstItemCurrent.SubItems(2).Text.ToString()
                LstItem.SubItems(3).Text = LstItemCurrent.SubItems(3).Text.ToString()
                If LstViewColumns.Name.ToUpper() = "LSTSOURCECOLUMNS" Then LstItem.SubItems(4).Text = LstItemCurrent.SubItems(4).Text.ToString()

                LstItemCurrent.SubItems(1).Text = pSourceColumnName
                LstItemCurrent.SubItems(2).Text = pTargetColumnType
                LstItemCurrent.SubItems(3).Text = pSourceColumnNull
                If LstViewColumns.Name.ToUpper() = "LSTSOURCECOLUMNS" Then LstItemCurrent.SubItems(4).Text = pSourceColumnExpr

                LstItem.Selected = True
                LstItem.Focused = True
                LstViewColumns.Focus()
            End With
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Error occured while moving the Column.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' In insert mode returns the head of an INSERT for the target table and fills
    ''' pTargetColumnsDataType. For target columns A of VARCHAR2(10) and B of NUMBER it gives
    ''' "INSERT INTO DB.TGT (A,B)", then a line break, four spaces and "VALUES (" left open, with
    ''' types "VARCHAR2~NUMBER~". On any error both the result and the type list are empty.
    ''' </summary>
    Private Function CreateSelectInsertStmt(ByRef lstViewColumns As ListView, Optional ByVal pInsert As Boolean = False) As String
        Dim vCntGen As Integer = 0
        Dim vRetValue As String = ""

        Dim ILstCol As ListViewItem = Nothing

        Dim pSelect As String = ""
        Dim pDataType As String = ""
        Dim pColList As String = ""
        Try
            If lstViewColumns.Items.Count = 0 Then Return vRetValue
            Me.Cursor = Cursors.WaitCursor

            With lstViewColumns
                ILstCol = Nothing

                'Select ColumnA, ColumnB, (D+E)*F ColumnG FROM DB.Table 
                pSelect = "SELECT "
                If pInsert = True Then pSelect = "INSERT INTO " & Me.CmbTargetDB.Text & "." & Me.CmbTargetTable.Text & " ("
                pColList = ""
                Me.pTargetColumnsDataType = ""
                pDataType = ""
                For vCntGen = 0 To LstTargetColumns.Items.Count - 1
                    ILstCol = lstViewColumns.Items(vCntGen)

                    If pInsert Then
                        pSelect += ILstCol.SubItems(1).Text.ToString() & ","
                        pDataType = ILstCol.SubItems(2).Text.ToUpper()
                        ' Keeps only the text before the first parenthesis, so NUMBER(10,2)
                        ' becomes NUMBER.
                        If pDataType.Contains("(") Then pDataType = Mid(pDataType, 1, InStr(pDataType, "(") - 1).Trim()
                        Me.pTargetColumnsDataType &= pDataType.Trim() & "~"
                    Else
                        Select Case ILstCol.SubItems(2).Text.ToUpper()
                            ' These types are read through TO_NUMBER unless the expression column
                            ' holds a plain number, which is then used as a literal.
                            Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                                If (IsNumeric(ILstCol.SubItems(4).Text)) Then
                                    pSelect += ILstCol.SubItems(4).Text & ","
                                Else : pSelect += "TO_NUMBER(T." & ILstCol.SubItems(1).Text.ToString() & "),"
                                End If
                            Case Else
                                If ILstCol.SubItems(1).Text <> ILstCol.SubItems(4).Text.ToString() Then
                                    pSelect += ILstCol.SubItems(4).Text & ","
                                Else : pSelect += "T." & ILstCol.SubItems(1).Text & ","
                                End If

                        End Select
                    End If
                Next

                ' Trim drops trailing spaces, and Mid then removes the last character, which is
                ' the comma after the final column.
                pSelect = pSelect.Trim()
                pSelect = Mid(pSelect, 1, pSelect.Length - 1)
                If pInsert = True Then
                    pSelect += ")" & vbCrLf & Space(4) & "VALUES ("
                Else
                    pSelect += " FROM " & Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text & " T"
                End If
                vRetValue = pSelect
            End With
        Catch ex As Exception
            vRetValue = "" : Me.pTargetColumnsDataType = ""
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return vRetValue
    End Function
    ''' <summary>
    ''' The checks run in order and stop at the first failure: the two server connections must
    ''' differ, both column lists must be filled, and the override text must not be blank when the
    ''' override is on.
    ''' </summary>
    Private Sub ButExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExecute.Click
        If Me.CmbSourceServer.Text = Me.CmbTargetServer.Text Then
            MessageBox.Show("Source server connection and Target server connection cannot be the same.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Me.LstSourceColumns.Items.Count = 0 Then
            MessageBox.Show("Select Source Table for Data Transfer.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Me.LstTargetColumns.Items.Count = 0 Then
            MessageBox.Show("Select Target Table for Data Transfer.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Me.ChkSQLOverride.Checked And Me.TxtSQLOverride.Text.Trim() = "" Then
            MessageBox.Show("Invalid SQL Override Select statement for Data Transfer.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim vSelectStmt As String = ""
        Dim vInsertStmt As String = ""
        ' Saved because ButBCPIn is disabled for the run while its proper state depends on the
        ' target server type; Finally restores it from this value.
        Dim vBCPInEnabled As Boolean = Me.ButBCPIn.Enabled

        Try
            Me.Cursor = Cursors.AppStarting
            Me.StsBarPnl1.Text = "Working... Please wait"
            pSelectCountStmt = ""
            ' Without an override, the SELECT is the text DisplaySelectStmt last put in TxtSelect,
            ' and the COUNT covers the whole source table; with an override, the COUNT statement
            ' stays empty.
            If Not Me.ChkSQLOverride.Checked Then
                vSelectStmt = Me.TxtSelect.Text.Trim()
                Me.pSelectCountStmt = "SELECT COUNT(*) FROM " & Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text & " T"
            Else
                vSelectStmt = Me.TxtSQLOverride.Text.Trim()
                pSelectCountStmt = ""
            End If
            pTargetColumnsDataType = ""
            vInsertStmt = CreateSelectInsertStmt(Me.LstTargetColumns, True)

            If vSelectStmt <> "" Then
                ' The row limit applies only to the generated SELECT, never to override text. For
                ' a limit of 10, Oracle gets " WHERE ROWNUM <= 10" on both statements, IBM DB2
                ' gets "FETCH FIRST 10 ROWS ONLY" on a new line, and any other type has the SELECT
                ' wrapped between "SET ROWCOUNT 10" and "SET ROWCOUNT 0".
                If Me.ChkRowCount.Enabled And Me.TxtRowCount.Enabled Then
                    If Me.ChkRowCount.Checked = True And Val(Me.TxtRowCount.Text.Trim()) > 0 Then
                        If Not Me.ChkSQLOverride.Checked Then
                            ' Appending a WHERE clause fits here because the trimmed generated
                            ' text ends with the table alias T and has no WHERE of its own.
                            If mSourceServerType = "Oracle" Then
                                vSelectStmt += " WHERE ROWNUM <= " & Val(Me.TxtRowCount.Text.Trim())
                                If pSelectCountStmt <> "" Then pSelectCountStmt += " WHERE ROWNUM <= " & Val(Me.TxtRowCount.Text.Trim())
                            ElseIf mSourceServerType = "IBM DB2" Then
                                vSelectStmt += vbCrLf & "FETCH FIRST " & Val(Me.TxtRowCount.Text.Trim()) & " ROWS ONLY"
                            Else
                                vSelectStmt = "SET ROWCOUNT " & Val(Me.TxtRowCount.Text.Trim()) & vbCrLf & vSelectStmt & vbCrLf & "SET ROWCOUNT 0"
                            End If
                        End If
                    End If
                End If
            End If


            ' The cancel flag is cleared and mTransfering set before the run, so Escape or Cancel
            ' during StartDataTransfer goes to the confirmation branch of CheckCancel instead of
            ' closing the form.
            FrmDBGet.gCancelSearch = False
            Me.mTransfering = True
            Me.GrpSource.Enabled = False
            Me.GrpTarget.Enabled = False

            Me.LstSourceColumns.Enabled = False
            Me.LstTargetColumns.Enabled = False
            Me.ButSourceUp.Enabled = False
            Me.ButSourceDown.Enabled = False
            Me.ButUp.Enabled = False
            Me.ButDown.Enabled = False

            Me.GrpSQ.Enabled = False

            Me.ChkSQLOverride.Enabled = False
            Me.GrpSQLOverride.Enabled = False

            Me.GrpSettings.Enabled = False
            Me.ButExecute.Enabled = False
            Me.ButOpen.Enabled = False
            Me.ButSave.Enabled = False
            Me.ButBCPIn.Enabled = False

            ' The batch size is clamped to 1 to 1000: zero, negative or non-numeric text becomes
            ' 300, and anything above 1000 becomes 1000, so "5000" runs with 1000. The clamped
            ' value is stored in the shared gDataTransferBatchsize.
            If Val(Me.TxtBatchCount.Text) <= 0 Then Me.TxtBatchCount.Text = "300"
            If Val(Me.TxtBatchCount.Text) > 1000 Then Me.TxtBatchCount.Text = "1000"
            modDBGet_SubMain.gDataTransferBatchsize = CInt(Val(Me.TxtBatchCount.Text))

            ' Every statement, the type list and the pre and post SQL go in one call; the logging
            ' flag comes from ChkLogSQL.
            FrmDBGet.StartDataTransfer(Me.CmbSourceServer.Text, Me.CmbSourceDB.Text, Me.CmbSourceTable.Text, _
                                        Me.CmbTargetServer.Text, Me.CmbTargetDB.Text, Me.CmbTargetTable.Text, pTargetColumnsDataType, _
                                            vSelectStmt, vInsertStmt, pSelectCountStmt, _
                                            Me.mPreSQLStr.Trim(), Me.mPostSQLStr.Trim(), Me.ChkLogSQL.Checked)

        Catch ex As Exception
            'Do Nothing
        Finally
            ' Runs whether the transfer ends, fails or is cancelled, and errors are swallowed
            ' above, so the controls, cancel flag, cursor and status are put back here in every
            ' case.
            Me.GrpSource.Enabled = True
            Me.GrpTarget.Enabled = True
            Me.LstSourceColumns.Enabled = True
            Me.LstTargetColumns.Enabled = True
            Me.ButSourceUp.Enabled = True
            Me.ButSourceDown.Enabled = True
            Me.ButUp.Enabled = True
            Me.ButDown.Enabled = True

            Me.GrpSQ.Enabled = True
            Me.ChkSQLOverride.Enabled = True
            Me.GrpSQLOverride.Enabled = True

            Me.GrpSettings.Enabled = True
            Me.ButExecute.Enabled = True
            Me.ButOpen.Enabled = True
            Me.ButSave.Enabled = True
            Me.ButBCPIn.Enabled = vBCPInEnabled

            Me.mTransfering = False

            FrmDBGet.gCancelSearch = False
            Me.Cursor = Cursors.Default
            Me.StsBarPnl1.Text = "Ready"
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CheckCancel()
    End Sub
    ''' <summary>
    ''' The row-count box is usable only while its checkbox is ticked; ButExecute also needs both
    ''' enabled before it adds a limit.
    ''' </summary>
    Private Sub ChkRowCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRowCount.CheckedChanged
        If Me.ChkRowCount.Checked Then
            Me.TxtRowCount.Enabled = True
        Else
            Me.TxtRowCount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With pValue False, shows Grp in front and disables the rest of the form. With True, hides
    ''' Grp, re-enables everything, and moves focus to the source list for GrpOptions or to the
    ''' Execute button for any other group.
    ''' </summary>
    Private Sub SetControls(ByRef Grp As GroupBox, ByVal pValue As Boolean)
        Grp.Visible = Not pValue
        Me.GrpSource.Enabled = pValue
        Me.GrpTarget.Enabled = pValue

        Me.LstSourceColumns.Enabled = pValue
        Me.LstTargetColumns.Enabled = pValue
        Me.ButSourceUp.Enabled = pValue
        Me.ButSourceDown.Enabled = pValue
        Me.ButUp.Enabled = pValue
        Me.ButDown.Enabled = pValue
        Me.GrpSQ.Enabled = pValue
        Me.ChkSQLOverride.Enabled = pValue
        Me.GrpSQLOverride.Enabled = pValue
        Me.GrpSettings.Enabled = pValue
        Me.GrpControls.Enabled = pValue

        If pValue = True Then
            If Grp.Name.ToUpper() = "GRPOPTIONS" Then
                Me.LstSourceColumns.Focus()
            Else
                Me.ButExecute.Focus()
            End If
        Else
            Grp.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Only the expression sub-item of the source list is blue, so a click on it opens the editor
    ''' for the selected row.
    ''' </summary>
    Private Sub LstSourceColumns_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LstSourceColumns.MouseUp
        Dim pListViewHitTest As ListViewHitTestInfo = Me.LstSourceColumns.HitTest(e.Location)
        If Not pListViewHitTest.Item Is Nothing Then
            If Not pListViewHitTest.SubItem Is Nothing Then
                If pListViewHitTest.SubItem.ForeColor() = Color.Blue Then
                    ShowColumnValueDialog()
                End If
            End If
        End If
    End Sub

    Private Sub LstSourceColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstSourceColumns.DoubleClick
        ShowColumnValueDialog()
    End Sub
    ''' <summary>
    ''' Works on the first selected source row through the public mSourceColumn fields. A blank name
    ''' does nothing. A blank expression defaults to the name both before and after the dialog, so
    ''' clearing it in the dialog restores plain T.name in the SELECT.
    ''' </summary>
    Private Sub ShowColumnValueDialog()
        If Me.LstSourceColumns.SelectedItems.Count = 0 Then Exit Sub
        Dim pListViewItem As ListViewItem = Me.LstSourceColumns.SelectedItems(0)

        Me.mSourceColumnName = pListViewItem.SubItems(1).Text.ToString().Trim()
        Me.mSourceColumnType = pListViewItem.SubItems(2).Text.ToString().Trim()
        Me.mSourceColumnNull = pListViewItem.SubItems(3).Text.ToString().Trim()
        Me.mSourceColumnExpr = pListViewItem.SubItems(4).Text.ToString().Trim()

        If Me.mSourceColumnName <> "" Then
            If Me.mSourceColumnExpr = "" Then Me.mSourceColumnExpr = Me.mSourceColumnName
            Me.mSQDialogType = "COLEXPR"
            FrmDTColumnExpr.ShowDialog()
            If Me.mSourceColumnExpr.Trim() = "" Then Me.mSourceColumnExpr = Me.mSourceColumnName
            pListViewItem.SubItems(4).Text = Me.mSourceColumnExpr
            Me.TxtSelect.Text = DisplaySelectStmt()
            If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' The override box is read-only, so its text changes only through this dialog round trip.
    ''' </summary>
    Private Sub ShowSQLOverrideTextDialog()
        Me.mSQLOverrideText = Me.TxtSQLOverride.Text
        FrmDTSQLOverride.ShowDialog()
        Me.TxtSQLOverride.Text = Me.mSQLOverrideText
    End Sub
    ''' <summary>
    ''' Turning the override on seeds it with the generated SELECT when it is empty and disables the
    ''' row limit, which ButExecute applies only to generated SQL. Turning it off re-enables the
    ''' limit checkbox, and the count box too if the checkbox is ticked.
    ''' </summary>
    Private Sub ChkSQLOverride_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSQLOverride.CheckedChanged
        If Me.ChkSQLOverride.Checked Then
            Me.TxtSQLOverride.BackColor = Color.White
            If Me.TxtSQLOverride.Text.Trim() = "" Then Me.TxtSQLOverride.Text = Me.TxtSelect.Text
            Me.ChkRowCount.Enabled = False
            Me.TxtRowCount.Enabled = False
        Else
            Me.TxtSQLOverride.BackColor = Color.FromKnownColor(KnownColor.Control)
            Me.ChkRowCount.Enabled = True
            If Me.ChkRowCount.Checked Then Me.TxtRowCount.Enabled = True
        End If
        If Me.LstSourceColumns.Items.Count = 0 Then Me.TxtSelect.Text = ""

    End Sub

    ''' <summary>
    ''' Builds the formatted SELECT shown in TxtSelect, one column per line indented by four spaces,
    ''' reading from DB.TABLE aliased T. For ID and NAME with expression UPPER(T.NAME) the lines are
    ''' "SELECT", "    T.ID,", "    UPPER(T.NAME)", "FROM" and "    DB.TAB T". Returns an empty
    ''' string when the source list is empty or on error.
    ''' </summary>
    Private Function DisplaySelectStmt() As String
        Dim vCntGen As Integer = 0
        Dim vRetValue As String = ""

        Dim ILstColSource As ListViewItem = Nothing

        Dim pSelect As String = ""
        Dim pBrk As String = ""
        Try
            If Me.LstSourceColumns.Items.Count = 0 Then Return vRetValue
            Me.Cursor = Cursors.WaitCursor
            With Me
                ILstColSource = Nothing

                'Select ColumnA, ColumnB, (D+E)*F ColumnG FROM DB.Table 
                pSelect = "SELECT " : pSelect += vbCrLf
                pBrk = ""
                pTargetColumnsDataType = ""

                ' When a target list exists, only the first N source columns are used, N being the
                ' smaller of the two counts, so source columns past the last target row are left
                ' out of the SELECT.
                If Me.LstTargetColumns.Items.Count > 0 Then
                    For vCntGen = 0 To LstTargetColumns.Items.Count - 1
                        If vCntGen >= Me.LstSourceColumns.Items.Count Then Exit For
                        ILstColSource = Me.LstSourceColumns.Items(vCntGen)

                        Select Case ILstColSource.SubItems(2).Text.ToUpper()
                            Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                                If (IsNumeric(ILstColSource.SubItems(4).Text)) Then
                                    pSelect += Space(4)
                                    pSelect += ILstColSource.SubItems(4).Text.Trim() & ","
                                Else
                                    pSelect += Space(4)
                                    pSelect += "TO_NUMBER(T." & ILstColSource.SubItems(1).Text.ToString() & "),"
                                End If
                                pSelect += vbCrLf
                            Case Else
                                ' An expression that differs from the name, ignoring case and
                                ' spaces, is pasted as written, so it has to qualify its own
                                ' columns with T; an equal one gives T.name.
                                If ILstColSource.SubItems(1).Text.ToLower().Trim() <> ILstColSource.SubItems(4).Text.ToLower().Trim() Then
                                    pSelect += Space(4)
                                    pSelect += ILstColSource.SubItems(4).Text.Trim() & ","
                                Else
                                    pSelect += Space(4)
                                    pSelect += "T." & ILstColSource.SubItems(1).Text & ","
                                End If
                                pSelect += vbCrLf
                        End Select
                    Next
                Else
                    For vCntGen = 0 To LstSourceColumns.Items.Count - 1
                        ILstColSource = Me.LstSourceColumns.Items(vCntGen)
                        Select Case ILstColSource.SubItems(2).Text.ToUpper()
                            Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                                If (IsNumeric(ILstColSource.SubItems(4).Text)) Then
                                    pSelect += Space(4)
                                    pSelect += ILstColSource.SubItems(4).Text.Trim() & ","
                                Else
                                    pSelect += Space(4)
                                    pSelect += "TO_NUMBER(T." & ILstColSource.SubItems(1).Text.ToString() & "),"
                                End If
                                pSelect += vbCrLf
                            Case Else
                                If ILstColSource.SubItems(1).Text.ToLower().Trim() <> ILstColSource.SubItems(4).Text.ToLower().Trim() Then
                                    pSelect += Space(4)
                                    pSelect += ILstColSource.SubItems(4).Text.Trim() & ","
                                Else
                                    pSelect += Space(4)
                                    pSelect += "T." & ILstColSource.SubItems(1).Text & ","
                                End If
                                pSelect += vbCrLf
                        End Select
                    Next
                End If

                ' Trim removes the final line break, and Mid then drops the comma after the last
                ' column.
                pSelect = pSelect.Trim()
                pSelect = Mid(pSelect, 1, pSelect.Length - 1)
                pSelect += " " & vbCrLf
                pSelect += "FROM " & vbCrLf & Space(4) & Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text & " T "
                pSelect += vbCrLf
                ' Appends a FROM clause to whatever pSelectCountStmt held; ButExecute builds its
                ' own COUNT statement before each run.
                Me.pSelectCountStmt = pSelectCountStmt & " FROM " & Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text & " T"

                vRetValue = pSelect
            End With
        Catch ex As Exception
            vRetValue = ""
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return vRetValue
    End Function

    ''' <summary>
    ''' Normalizes the value when focus leaves the box: "  050 " becomes "50", non-numeric or
    ''' non-positive text becomes "300", and values above 1000 become "1000".
    ''' </summary>
    Private Sub TxtBatchCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBatchCount.Validated
        sender.Text = sender.Text.Trim()
        If Not IsNumeric(sender.Text) Or Val(sender.Text) <= 0 Then sender.Text = "300"
        If Val(sender.Text) > 1000 Then sender.Text = "1000"
        sender.Text = Val(sender.Text).ToString()
    End Sub
    ''' <summary>
    ''' Same normalizing with a default of 10 and no upper limit, so "abc" becomes "10" and "0" also
    ''' becomes "10".
    ''' </summary>
    Private Sub TxtRowCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRowCount.Validated
        sender.Text = sender.Text.Trim()
        If Not IsNumeric(sender.Text) Or Val(sender.Text) <= 0 Then sender.Text = "10"
        sender.Text = Val(sender.Text).ToString()
    End Sub
    ''' <summary>
    ''' F2 or Enter opens the expression editor. Delete first asks for confirmation, with No as the
    ''' default button, then removes the row and rebuilds the SELECT.
    ''' </summary>
    Private Sub LstSourceColumns_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstSourceColumns.KeyDown
        Dim pListViewItem As ListViewItem

        If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.Enter Then
            ShowColumnValueDialog()
        ElseIf e.KeyCode = Keys.Delete Then
            If Me.LstSourceColumns.SelectedItems.Count = 0 Then Exit Sub
            pListViewItem = Me.LstSourceColumns.SelectedItems(0)
            If MessageBox.Show("Are you sure you want to remove the Source column - '" & pListViewItem.SubItems(1).Text & "' ?", modDBGet_SubMain.gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            DeleteColumns(Me.LstSourceColumns)
            Me.TxtSelect.Text = DisplaySelectStmt()
            If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Deleting a target row also rebuilds the SELECT because the target row count caps how many
    ''' source columns it includes.
    ''' </summary>
    Private Sub LstTargetColumns_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstTargetColumns.KeyDown
        Dim pListViewItem As ListViewItem
        If e.KeyCode = Keys.Delete Then
            If Me.LstTargetColumns.SelectedItems.Count = 0 Then Exit Sub
            pListViewItem = Me.LstTargetColumns.SelectedItems(0)
            If MessageBox.Show("Are you sure you want to remove the Target column - '" & pListViewItem.SubItems(1).Text & "' ?", modDBGet_SubMain.gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            DeleteColumns(Me.LstTargetColumns)
            Me.TxtSelect.Text = DisplaySelectStmt()
            If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
        End If
    End Sub

    Private Sub ButPrePostTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPrePostTarget.Click
        FrmDTPrePostSQL.ShowDialog()
        ButPrePostTarget.Focus()
    End Sub

    ''' <summary>
    ''' Source order decides the SELECT column order, so the SELECT is rebuilt after each move;
    ''' target moves need no rebuild because the INSERT is built only when Execute runs.
    ''' </summary>
    Private Sub ButSourceUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSourceUp.Click
        MoveColumnPositions(Me.LstSourceColumns, True)
        Me.TxtSelect.Text = DisplaySelectStmt()
        If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
    End Sub

    Private Sub ButSourceDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSourceDown.Click
        MoveColumnPositions(Me.LstSourceColumns, False)
        Me.TxtSelect.Text = DisplaySelectStmt()
        If Me.LstSourceColumns.Items.Count = 0 Then TxtSelect.Text = ""
    End Sub

    ''' <summary>
    ''' A click or any key press on the override box opens the editor dialog, but only while the
    ''' override is on.
    ''' </summary>
    Private Sub TxtSQLOverride_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSQLOverride.Click
        If Me.ChkSQLOverride.Checked Then ShowSQLOverrideTextDialog()
    End Sub
    Private Sub TxtSQLOverride_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSQLOverride.KeyDown
    End Sub
    Private Sub TxtSQLOverride_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLOverride.KeyPress
        If Me.ChkSQLOverride.Checked Then ShowSQLOverrideTextDialog()
    End Sub
    Private Sub TxtSQLOverride_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSQLOverride.TextChanged
    End Sub

    Private Sub ButOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOpen.Click
        OpenSavedMapping()
    End Sub

    Private Sub ButConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButConfigure.Click
        MessageBox.Show("This functionality is not available at this time.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        SaveMapping()
    End Sub

    ''' <summary>
    ''' Requires both tables, then writes one string through BinaryWriter, which stores it with a
    ''' length prefix for ReadString in OpenSavedMapping. Sections are separated by
    ''' "&lt;%^&amp;%~&gt;" markers, and each row puts "&lt;$%$&gt;" before every sub-item, for
    ''' example "&lt;$%$&gt;1&lt;$%$&gt;ID&lt;$%$&gt;NUMBER&lt;$%$&gt;N&lt;$%$&gt;T.ID". The whole
    ''' text passes through modDBGet_SubMain.GetCryptedStr before it is written.
    ''' </summary>
    Private Sub SaveMapping()
        If Me.CmbSourceTable.Text = "" Then
            MessageBox.Show("Select the Source Table.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Me.CmbTargetTable.Text = "" Then
            MessageBox.Show("Select the Target Table.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim FileSaveDialog1 As New SaveFileDialog()
        With FileSaveDialog1
            ' The suggested file name is the target table with a .ddt extension, and an existing
            ' file is overwritten only after the prompt.
            .DefaultExt = "ddt"
            .FileName = Me.CmbTargetTable.Text & ".ddt"
            .Filter = modDBGet_SubMain.gAppProdName & " Mapping File (*.ddt)|*.ddt|All Files (*.*)|*.*"
            .OverwritePrompt = True
            .Title = "Save"
        End With 'Properties of the fileDialogControl

        If FileSaveDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim pFileName As String = ""
            Dim pFileInfo As String = ""
            Dim i As Integer = 0
            Dim j As Integer = 0

            Try
                pFileName = FileSaveDialog1.FileName
                FileSaveDialog1.Dispose()
                FileSaveDialog1 = Nothing
            Catch ex As Exception

            End Try

            Me.Cursor = Cursors.WaitCursor
            ' FileMode.Create truncates an existing file. The writer is closed in the Try and
            ' again in Finally, where an error from the second close is ignored.
            Dim Fs As New FileStream(pFileName, FileMode.Create, FileAccess.Write)
            Dim w As BinaryWriter = Nothing
            w = New BinaryWriter(Fs)
            Dim EncodeStr As String = ""
            Dim LstItem As ListViewItem = Nothing
            pFileInfo = "<SOURCE COLUMNS><%^&%~>"
            Try
                With Me.LstSourceColumns
                    For i = 0 To .Items.Count - 1
                        LstItem = .Items(i)
                        For j = 0 To LstItem.SubItems.Count - 1
                            If (LstItem.SubItems(j) Is Nothing) Then
                                LstItem.SubItems(j).Text = ""
                            End If
                            pFileInfo += "<$%$>" & LstItem.SubItems(j).Text
                        Next
                        pFileInfo = pFileInfo & "<%^&%~>"
                    Next
                End With

                pFileInfo += "<%^&%~><TARGET COLUMNS><%^&%~>"
                With Me.LstTargetColumns
                    For i = 0 To .Items.Count - 1
                        LstItem = .Items(i)
                        For j = 0 To LstItem.SubItems.Count - 1
                            If (LstItem.SubItems(j) Is Nothing) Then
                                LstItem.SubItems(j).Text = ""
                            End If
                            pFileInfo += "<$%$>" & LstItem.SubItems(j).Text
                        Next
                        pFileInfo = pFileInfo & "<%^&%~>"
                    Next
                End With


                ' Booleans concatenate as "True" or "False", which is the text OpenSavedMapping
                ' compares against. Each section ends with a marker and the next header starts
                ' with one, so an empty piece lies between sections, which the loader skips.
                pFileInfo += "<%^&%~><SOURCE QUALIFIER><%^&%~>"
                pFileInfo = pFileInfo & Me.TxtSelect.Text & "<%^&%~>"
                pFileInfo += "<%^&%~><CHECK OVERRIDE><%^&%~>"
                pFileInfo = pFileInfo & Me.ChkSQLOverride.Checked & "<%^&%~>"
                pFileInfo += "<%^&%~><SQL OVERRIDE><%^&%~>"
                pFileInfo = pFileInfo & Me.TxtSQLOverride.Text & "<%^&%~>"
                pFileInfo += "<%^&%~><CHECK ROW COUNT><%^&%~>"
                pFileInfo = pFileInfo & Me.ChkRowCount.Checked & "<%^&%~>"
                pFileInfo += "<%^&%~><ROW COUNT><%^&%~>"
                pFileInfo = pFileInfo & Me.TxtRowCount.Text & "<%^&%~>"

                pFileInfo += "<%^&%~><PRE SQL><%^&%~>"
                pFileInfo = pFileInfo & Me.mPreSQLStr & "<%^&%~>"
                pFileInfo += "<%^&%~><POST SQL><%^&%~>"
                pFileInfo = pFileInfo & Me.mPostSQLStr & "<%^&%~>"

                ' The text is encoded as a whole; OpenSavedMapping reverses this with
                ' DecodedCryptStr.
                EncodeStr = modDBGet_SubMain.GetCryptedStr(pFileInfo, -1)
                w.Write(EncodeStr)
                w.Close()
            Catch ex As Exception
                MessageBox.Show("Error occured while saving the mappings." & vbCrLf & vbCrLf & ex.Message, modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Try
                    w.Close()
                Catch ex As Exception
                    'Do Nothing
                End Try
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Both tables must already be chosen. Reads the length-prefixed string, decodes it, and
    ''' rebuilds the lists and settings; an empty read or decode result is reported as an invalid
    ''' mapping file.
    ''' </summary>
    Public Sub OpenSavedMapping()
        If Me.CmbSourceTable.Text = "" Then
            MessageBox.Show("Select the Source Table.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Me.CmbTargetTable.Text = "" Then
            MessageBox.Show("Select the Target Table.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim FileSaveDialog1 As New OpenFileDialog()
        With FileSaveDialog1
            .DefaultExt = "ddt"
            .FileName = Me.CmbTargetTable.Text & ".ddt"
            .Filter = modDBGet_SubMain.gAppProdName & " Mapping File (*.ddt)|*.ddt|All Files (*.*)|*.*"
            .Title = "Open"
        End With 'Properties of the OpenFileDiag

        If FileSaveDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim pFileName As String = ""
            Dim pFileData As String = ""

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim NewColCnt As Integer = 0

            Try
                pFileName = FileSaveDialog1.FileName
                FileSaveDialog1.Dispose()
                FileSaveDialog1 = Nothing
            Catch ex As Exception

            End Try

            Me.Cursor = Cursors.WaitCursor
            Dim fs As New BinaryReader(File.OpenRead(pFileName))
            Try
                ' ReadString expects the length prefix BinaryWriter wrote; any read error turns
                ' into an empty string and leads to the invalid-file message.
                pFileData = fs.ReadString
                fs.Close()
            Catch ex As Exception
                pFileData = ""
            Finally
                Try
                    fs.Close()
                Catch ex As Exception

                End Try
            End Try

            If pFileData = "" Then
                MessageBox.Show("Error occured while loading mappings." & vbCrLf & vbCrLf & "Invalid Mapping file.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default : Exit Sub
            End If

            Try
                pFileData = modDBGet_SubMain.DecodedCryptStr(pFileData, False)
                If pFileData = "" Then
                    MessageBox.Show("Error occured while loading mappings." & vbCrLf & vbCrLf & "Invalid Mapping file.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Cursor = Cursors.Default : Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("Error occured while loading mappings." & vbCrLf & vbCrLf & "Invalid Mapping file.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default : Exit Sub
            End Try

            Try
                ' Parsing walks the marker-separated pieces and skips blank ones. The last piece,
                ' after the final marker, is not visited, and because the saved text ends with a
                ' marker that piece is empty.
                Dim pFile() As String = Split(pFileData, "<%^&%~>")
                Dim HdrStr As String = ""

                ' Starts empty, with column 0 unused, so the first column section fills from index
                ' 1 as LoadColumns expects.
                modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
                Dim pSplit() As String
                For j = 0 To pFile.GetUpperBound(0) - 1
                    If pFile(j).Trim <> "" Then
                        Select Case pFile(j).Trim
                            Case "<SOURCE COLUMNS>", "<TARGET COLUMNS>", "<SOURCE QUALIFIER>", _
                                    "<CHECK OVERRIDE>", "<SQL OVERRIDE>", "<CHECK ROW COUNT>", _
                                        "<ROW COUNT>", "<PRE SQL>", "<POST SQL>"
                                ' The rows collected so far belong to HdrStr, the section now
                                ' ending, so they are loaded into its list and the array is
                                ' emptied before HdrStr moves to the new header.
                                If HdrStr = "<SOURCE COLUMNS>" Then
                                    LoadColumns(Me.LstSourceColumns)
                                    'Init gTransferTableColumns
                                    modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
                                ElseIf HdrStr = "<TARGET COLUMNS>" Then
                                    LoadColumns(Me.LstTargetColumns)
                                    'Init gTransferTableColumns
                                    modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
                                End If
                                HdrStr = pFile(j).Trim
                        End Select
                        ' Header pieces equal HdrStr and are skipped here; every other piece is
                        ' content for the current section.
                        If HdrStr <> pFile(j).Trim Then
                            Select Case HdrStr
                                Case "<SOURCE COLUMNS>"
                                    ' Each row text starts with the "<$%$>" marker, so pSplit(0)
                                    ' is empty and pSplit(1) is the saved row number; for
                                    ' "<$%$>1<$%$>ID<$%$>NUMBER<$%$>N<$%$>T.ID", pSplit(2) to
                                    ' pSplit(5) are ID, NUMBER, N and T.ID. ReDim Preserve appends
                                    ' one array column per row.
                                    pSplit = Split(pFile(j), "<$%$>", -1, CompareMethod.Binary)
                                    ReDim Preserve modDBGet_SubMain.gTransferTableColumns(3, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1) + 1)
                                    modDBGet_SubMain.gTransferTableColumns(0, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(2).Trim()
                                    modDBGet_SubMain.gTransferTableColumns(1, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(3).Trim()
                                    modDBGet_SubMain.gTransferTableColumns(2, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(4).Trim()
                                    modDBGet_SubMain.gTransferTableColumns(3, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(5).Trim()
                                Case "<TARGET COLUMNS>"
                                    pSplit = Split(pFile(j), "<$%$>", -1, CompareMethod.Binary)
                                    ReDim Preserve modDBGet_SubMain.gTransferTableColumns(3, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1) + 1)
                                    modDBGet_SubMain.gTransferTableColumns(0, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(2).Trim()
                                    modDBGet_SubMain.gTransferTableColumns(1, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(3).Trim()
                                    modDBGet_SubMain.gTransferTableColumns(2, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(4).Trim()
                                    ' Target rows have no expression sub-item, so the name fills
                                    ' the expression slot.
                                    modDBGet_SubMain.gTransferTableColumns(3, modDBGet_SubMain.gTransferTableColumns.GetUpperBound(1)) = pSplit(2).Trim()
                                Case "<SOURCE QUALIFIER>"
                                    ' The saved SELECT text is restored as it was stored rather
                                    ' than rebuilt from the loaded lists.
                                    Me.TxtSelect.Text = pFile(j).Trim
                                Case "<CHECK OVERRIDE>"
                                    ' Setting the checkbox runs ChkSQLOverride_CheckedChanged,
                                    ' which may seed the override text; the SQL OVERRIDE section
                                    ' comes later in the file and replaces that text.
                                    Me.ChkSQLOverride.Checked = IIf(pFile(j).Trim = "True", True, False)
                                Case "<SQL OVERRIDE>"
                                    Me.TxtSQLOverride.Text = pFile(j).Trim
                                Case "<CHECK ROW COUNT>"
                                    Me.ChkRowCount.Checked = IIf(pFile(j).Trim = "True", True, False)
                                Case "<ROW COUNT>"
                                    Me.TxtRowCount.Text = pFile(j).Trim
                                Case "<PRE SQL>"
                                    Me.mPreSQLStr = pFile(j).Trim
                                    If Me.mPreSQLStr = "" Then
                                        If Me.CmbTargetTable.Text <> "" Then
                                        End If
                                    End If
                                Case "<POST SQL>"
                                    Me.mPostSQLStr = pFile(j).Trim
                                    If Me.mPostSQLStr = "" Then
                                        'No Default setting is required
                                    End If
                            End Select
                        End If
                    End If
                Next
                Exit Sub
            Catch ex As Exception
                ' Any parse error, such as a row with too few parts, clears both lists, the SELECT
                ' and override text, and the pre and post SQL.
                MessageBox.Show("Error occured while loading mappings." & vbCrLf & vbCrLf & "Invalid Mapping file.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                modDBGet_SubMain.gTransferTableColumns = New String(3, 0) {}
                Me.LoadColumns(Me.LstSourceColumns)
                Me.LoadColumns(Me.LstTargetColumns)

                Me.TxtSelect.Text = ""
                Me.TxtSQLOverride.Text = ""
                Me.mPreSQLStr = ""
                Me.mPostSQLStr = ""
                Exit Sub
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prepares an export. The defaults are action "out", a comma delimiter, and a .csv file named
    ''' after DB.TABLE in the application folder; FrmBCP can then edit these fields before
    ''' FrmDBGet.BCP runs against the source server.
    ''' </summary>
    Private Sub ButBCPOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBCPOut.Click
        If Me.CmbSourceTable.Text = "" Then
            MessageBox.Show("Please select a source table for download.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim pSourceTableHeaderSQL As String = ""
        Dim pSourcetableDataSQL As String = ""
        Me.mBCPAction = "out"
        Me.mBCPFieldDelimit = ","
        Me.mBCPWhere = ""
        Me.mBCPFileName = Application.StartupPath() & "\"

        Me.mBCPTable = Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text

        ' For non-Oracle sources, an active override replaces the table name with the query text,
        ' and the file name then uses gAppLogPrefix plus "_QryData.csv" instead of the table name.
        If mSourceServerType <> "Oracle" AndAlso Me.ChkSQLOverride.Checked Then
            Me.mBCPTable = Me.TxtSQLOverride.Text.Trim()
        End If

        If Me.mBCPTable = Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text Then
            Me.mBCPFileName &= Me.mBCPTable & ".csv"
        Else
            Me.mBCPFileName &= modDBGet_SubMain.gAppLogPrefix & "_QryData.csv"
        End If


        ' Oracle names get the T alias that the generated SQL uses.
        If mSourceServerType = "Oracle" Then
            Me.mBCPTable &= " T"
        End If

        Me.mBCPBinPath = modDBGet_SubMain.GetBinPath(Me.mBCPOutServerType)
        FrmBCP.ShowDialog()
        ' A file name cleared in FrmBCP cancels the export.
        If Me.mBCPFileName.Trim() = "" Then Exit Sub
        ' An override that matches the generated SELECT, ignoring case and outer spaces, goes back
        ' to a plain table export. A different override switches the action to "queryout", with
        ' the query text as the table argument.
        If Me.mSourceServerType <> "Oracle" AndAlso Me.ChkSQLOverride.Checked Then
            If Me.TxtSQLOverride.Text.ToUpper().Trim() <> Me.TxtSelect.Text.ToUpper().Trim() Then
                Me.mBCPAction = "queryout"

            Else
                Me.mBCPTable = Me.CmbSourceDB.Text & "." & Me.CmbSourceTable.Text
            End If
        End If

        ' For Oracle, the table argument becomes a header query followed by a data query, both
        ' built from the source list. The row limit is passed only when the limit checkbox is both
        ' checked and enabled.
        If mSourceServerType = "Oracle" Then
            pSourceTableHeaderSQL = modDBGet_SubMain.GetHeaderSQL(Me.LstSourceColumns, True)
            pSourcetableDataSQL = modDBGet_SubMain.GetSelectSQL(Me.LstSourceColumns, True, Me.mBCPTable, Me.mBCPWhere, Me.ChkRowCount.Checked() And Me.ChkRowCount.Enabled, CInt(Val(Me.TxtRowCount.Text.Trim())))
            Me.mBCPTable = pSourceTableHeaderSQL & vbCrLf & pSourcetableDataSQL & vbCrLf
        End If

        If Me.mBCPMaxError = 0 Then Me.mBCPMaxError = 10
        If Me.mBCPBatchSize = 0 Then Me.mBCPBatchSize = 10

        FrmDBGet.BCP(Me.CmbSourceServer.Text, Me.mBCPTable, Me.mBCPFieldDelimit, Me.mBCPFileName, Me.mBCPAction, Me.mBCPMaxError, Me.mBCPBatchSize, Me.mBCPBinPath)

    End Sub

    ''' <summary>
    ''' Prepares an import into the target table from DB.TABLE.csv in the application folder, with
    ''' action "in". FrmBCP may change the fields, and an empty file name cancels; the bulk-copy
    ''' path comes from the target type recorded when the target server was chosen.
    ''' </summary>
    Private Sub ButBCPIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBCPIn.Click
        If Me.CmbTargetTable.Text = "" Then
            MessageBox.Show("Please select a target table for upload.", modDBGet_SubMain.gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.mBCPAction = "in"
        Me.mBCPFieldDelimit = ","
        Me.mBCPFileName = Application.StartupPath() & "\"
        Me.mBCPTable = Me.CmbTargetDB.Text & "." & Me.CmbTargetTable.Text
        Me.mBCPFileName &= Me.mBCPTable & ".csv"

        Me.mBCPBinPath = modDBGet_SubMain.GetBinPath(Me.mBCPInServerType)
        FrmBCP.ShowDialog()
        If Me.mBCPFileName = "" Then Exit Sub

        If Me.mBCPMaxError = 0 Then Me.mBCPMaxError = 10
        If Me.mBCPBatchSize = 0 Then Me.mBCPBatchSize = 10

        FrmDBGet.BCP(Me.CmbTargetServer.Text, Me.mBCPTable, Me.mBCPFieldDelimit, Me.mBCPFileName, Me.mBCPAction, Me.mBCPMaxError, Me.mBCPBatchSize, Me.mBCPBinPath)
    End Sub
End Class
End Namespace
