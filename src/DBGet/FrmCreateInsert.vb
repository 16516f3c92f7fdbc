' Lets the user pick columns of the table named in gGenerateInsertTBL and produce insert
' statements from them in one of three ways. "Generate Insert" builds a template INSERT into
' gGenerateInsertSQL. "OK" builds a SELECT with an optional WHERE and row limit into
' gCreateInsertSQL and runs FrmDBGet.GenerateInsertStmtswValues. On Oracle, "Extract Data" writes
' the rows to a CSV file through TransOracleSQLFileLoad. Column names, types and nullability come
' from the shared gGenerateInsertColumns array. pManualCheck stops the ItemChecked handler from
' reacting while code changes check marks.
Imports System.IO
Namespace DBGet
Public Class FrmCreateInsert
    ''' <summary>
    ''' True while code sets check marks itself; LstViewColumns_ItemChecked and CheckBLOBSelection
    ''' return at once while it is set, so bulk changes neither re-enter nor rebuild the SELECT for
    ''' every item.
    ''' </summary>
    Private pManualCheck As Boolean = False
    ''' <summary>
    ''' SELECT text without any WHERE clause; TxtWhere_TextChanged appends the filter to this base
    ''' so repeated edits never stack WHERE clauses. Empty means no SELECT has been built.
    ''' </summary>
    Private gSelectQry As String = ""
    ''' <summary>
    ''' True only while ButOK_Click is running the generation; CheckCancel uses it to choose between
    ''' stopping the run and closing the form.
    ''' </summary>
    Private pWorking As Boolean = False
    Private mOraSQLLoaderRunning As Boolean = False

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CheckCancel()
    End Sub
    ''' <summary>
    ''' While a run is in progress a Yes answer only raises FrmDBGet.gCancelSearch, which
    ''' ButOK_Click reads when the call returns; when idle, clearing the three result globals tells
    ''' the caller nothing was produced.
    ''' </summary>
    Private Sub CheckCancel()
        ' Check if working and ask for cancel
        If pWorking = True Then
            If MessageBox.Show("Are you sure to cancel this operation ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Cancel the process and reset values
                FrmDBGet.gCancelSearch = True
                pWorking = False
            End If
        Else
            ' Close the form and reset values
            gInsertSelectColumns = ""
            gGenerateInsertSQL = ""
            gCreateInsertSQL = ""
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Only the template path sets gGenerateInsertSQL; ButOK_Click clears it on success, so the
    ''' caller can tell which action closed the form.
    ''' </summary>
    Private Sub ButGenerateInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButGenerateInsert.Click
        ' Check for a minimum of 1 column selection
        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to generate Insert Statement.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Else generate the insert statements 
        gGenerateInsertSQL = GetGenerateSQL()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the SELECT for the checked columns, adds a row limit in the syntax of the last
    ''' selected server type, and hands the table to FrmDBGet for generation, keeping the form
    ''' locked until the call returns.
    ''' </summary>
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Check for a minimum of 1 column selection
        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to create Insert Statement.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        CreateSelectStmt()
        gCreateInsertSQL = TxtSelect.Text
        ' Val turns non-numeric text into 0, so such text skips the row limit rather than failing.
        If ChkRowCount.Checked = True And Val(TxtRowCount.Text.Trim) > 0 Then
            If FrmDBGet.mLastSelServerType.Trim = "Sybase" Or FrmDBGet.mLastSelServerType.Trim = "SQLServer" Then
                ' E.g. a limit of 10 gives "SET ROWCOUNT 10", the SELECT, then "SET ROWCOUNT 0" so
                ' later statements on the connection are not limited.
                gCreateInsertSQL = "SET ROWCOUNT " & Val(TxtRowCount.Text.Trim) & vbCrLf & gCreateInsertSQL & vbCrLf & _
                                    "SET ROWCOUNT 0"
            ElseIf FrmDBGet.mLastSelServerType.Trim = "IBM DB2" Then
                gCreateInsertSQL = gCreateInsertSQL & vbCrLf & _
                                   "FETCH FIRST " & Val(TxtRowCount.Text.Trim) & " ROWS ONLY"
            ElseIf FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
                ' Append Rowcount to Where
                If TxtWhere.Text.Trim <> "" Then
                    gCreateInsertSQL = gCreateInsertSQL & " AND ROWNUM <= " & Val(TxtRowCount.Text.Trim)
                Else
                    gCreateInsertSQL = gCreateInsertSQL & " WHERE ROWNUM <= " & Val(TxtRowCount.Text.Trim)
                End If
            End If
        End If
        ' Cleared before the run so an earlier cancel does not end this one at once; the groups
        ' and OK are disabled so the selection cannot change mid-run.
        FrmDBGet.gCancelSearch = False
        pWorking = True : GrpColumns.Enabled = False : GrpSelect.Enabled = False : GrpOptions.Enabled = False
        ButOK.Enabled = False
        Cursor = Cursors.AppStarting
        FrmDBGet.GenerateInsertStmtswValues(gGenerateInsertTBL.Trim)
        Cursor = Cursors.Default
        GrpColumns.Enabled = True : GrpSelect.Enabled = True : GrpOptions.Enabled = True
        ButOK.Enabled = True
        ' In a single-line If every statement after Then is conditional, so the form closes only
        ' when the run was not cancelled; after a cancel it stays open for another try.
        If FrmDBGet.gCancelSearch = False Then gGenerateInsertSQL = "" : Me.Close()
        FrmDBGet.gCancelSearch = False
        pWorking = False
    End Sub

    Private Sub FrmCreateInsert_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then CheckCancel()
    End Sub

    ''' <summary>
    ''' Resets the shared results so stale output from an earlier use of the form is never returned,
    ''' and sets the row limit to 10 by default.
    ''' </summary>
    Private Sub FrmCreateInsert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gGenerateInsertSQL = "" : gCreateInsertSQL = "" : gInsertSelectColumns = ""
        ButAll.Enabled = True : ButNotAll.Enabled = False
        ChkRowCount.Checked = True : TxtRowCount.Enabled = True : TxtRowCount.Text = "10"
        TxtWhere.Text = "" : TxtSelect.Text = ""
        LoadColumns()
        LblColumnStatus.Text = "Selected " + LstViewColumns.CheckedItems.Count.ToString + " of " + _
                               LstViewColumns.Items.Count.ToString + " Columns"
        StsBar.Text = "Ready"
        Me.Text = "Create Insert Statements - " + gGenerateInsertTBL.Trim
        ' CSV extraction goes through Oracle client tools, so the button is enabled only for
        ' Oracle servers.
        If FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
            ButExrtactData.Enabled = True
        Else
            ButExrtactData.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' CheckColumns sets the checks with pManualCheck raised, so the SELECT is rebuilt once here
    ''' and not once per item.
    ''' </summary>
    Private Sub ButAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAll.Click
        ButAll.Enabled = False : ButNotAll.Enabled = True
        CheckColumns(True)
        CreateSelectStmt()
    End Sub

    Private Sub ButNotAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNotAll.Click
        ButAll.Enabled = True : ButNotAll.Enabled = False
        CheckColumns(False)
        gSelectQry = "" : TxtSelect.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the list from gGenerateInsertColumns, where row 0 holds the column name, row 1 its
    ''' type and row 2 its nullable flag; the loop starts at index 1, so index 0 is skipped. E.g. an
    ''' upper bound of 3 yields three items. Any error leaves the list empty.
    ''' </summary>
    Private Sub LoadColumns()
        Dim vCnt As Integer = 0
        Try
            With LstViewColumns
                .Items.Clear() : .Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                .Columns(0).Width = 176 : .Columns(1).Width = 100 : .Columns(2).Width = 60
                For vCnt = 1 To gGenerateInsertColumns.GetUpperBound(1)
                    With .Items.Add(gGenerateInsertColumns(0, vCnt), 0)
                        .SubItems.Add(gGenerateInsertColumns(1, vCnt)) : .SubItems.Add(gGenerateInsertColumns(2, vCnt))
                    End With
                Next
            End With
        Catch ex As Exception
            LstViewColumns.Items.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Checks or unchecks every column and sets bold blue or regular black text to match; columns
    ''' of type BLOB are always left unchecked whatever pCheck is.
    ''' </summary>
    Private Sub CheckColumns(ByVal pCheck As Boolean)
        Dim vCnt As Integer = 0
        Try
            pManualCheck = True
            With LstViewColumns
                For vCnt = 0 To .Items.Count - 1
                    If .Items(vCnt).SubItems(1).Text.ToUpper.Trim <> "BLOB" Then
                        .Items(vCnt).Checked = pCheck
                        If pCheck = False Then
                            .Items(vCnt).Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                            .Items(vCnt).ForeColor = Color.Black
                        Else
                            .Items(vCnt).Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Bold)
                            .Items(vCnt).ForeColor = Color.Blue
                        End If
                    Else
                        .Items(vCnt).Checked = False
                        .Items(vCnt).Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                        .Items(vCnt).ForeColor = Color.Black
                    End If
                Next

                LblColumnStatus.Text = "Selected " + LstViewColumns.CheckedItems.Count.ToString + " of " + _
                                       LstViewColumns.Items.Count.ToString + " Columns"
            End With
        Catch ex As Exception
        Finally
            pManualCheck = False
        End Try
    End Sub
    ''' <summary>
    ''' Ignored while code changes checks. Otherwise BLOB checks are undone first, so the count,
    ''' formatting and SELECT all reflect the final state.
    ''' </summary>
    Private Sub LstViewColumns_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LstViewColumns.ItemChecked
        If pManualCheck = True Then Return
        CheckBLOBSelection()
        If LstViewColumns.CheckedItems.Count > 0 Then
            ' "Select All" stays enabled at all times; "Select None" is enabled only while at
            ' least one column is checked.
            ButAll.Enabled = True : ButNotAll.Enabled = True
        Else
            ButAll.Enabled = True : ButNotAll.Enabled = False
        End If
        FormatSelectedItem(e.Item)
        CreateSelectStmt()
    End Sub
    Private Sub FormatSelectedItem(ByRef eItem As ListViewItem)
        Try
            With eItem
                If .Checked = False Then
                    .Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                    .ForeColor = Color.Black
                Else
                    .Font = New Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Bold)
                    .ForeColor = Color.Blue
                End If
                ' Status text is recomputed from the list itself, e.g. "Selected 2 of 5 Columns".
                LblColumnStatus.Text = "Selected " + LstViewColumns.CheckedItems.Count.ToString + _
                                               " of " + LstViewColumns.Items.Count.ToString + " Columns"

            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns a template INSERT listing the checked columns, with a comment placeholder for each
    ''' value that shows its type and nullability, or an empty string when nothing is checked or an
    ''' error occurs.
    ''' </summary>
    Private Function GetGenerateSQL() As String
        Dim vRetVal As String = ""
        Try
            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then Return vRetVal
            Dim vCnt As Integer = 0
            Dim vItem As ListViewItem = Nothing
            Dim vFirst As Boolean = True
            Dim pFirstPart As String = ""
            Dim pSecondPart As String = ""
            pFirstPart = "INSERT INTO " & gGenerateInsertTBL & vbCrLf & Space(3) & "("
            pSecondPart = "VALUES" & vbCrLf & Space(3) & "("
            For Each vItem In LstViewColumns.CheckedItems
                If vFirst = True Then
                    pFirstPart = pFirstPart + vItem.Text + ","
                    pSecondPart = pSecondPart + "/* " + vItem.Text + "_value" + " = " + vItem.SubItems(1).Text & _
                                  IIf(vItem.SubItems(2).Text = "Yes", " NULL", " NOT NULL") & _
                                  " */,"
                    vFirst = False
                Else
                    pFirstPart = pFirstPart + vbCrLf + Space(4) + vItem.Text + ","
                    pSecondPart = pSecondPart + vbCrLf + Space(4) + "/* " + vItem.Text + "_value" + " = " + vItem.SubItems(1).Text & _
                                  IIf(vItem.SubItems(2).Text = "Yes", " NULL", " NOT NULL") & _
                                  " */,"
                End If
            Next
            ' Every column adds a trailing comma, so the last character is dropped before the
            ' closing parenthesis.
            pFirstPart = Mid(pFirstPart, 1, pFirstPart.Length - 1)
            pFirstPart = pFirstPart + ")" + vbCrLf
            pSecondPart = Mid(pSecondPart, 1, pSecondPart.Length - 1)

            ' The batch terminator follows the server type: "/" for Oracle, ";" for IBM DB2 and
            ' "GO" for any other type.
            If FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
                pSecondPart = pSecondPart + ")" + vbCrLf + "/" + vbCrLf
            ElseIf FrmDBGet.mLastSelServerType.Trim = "IBM DB2" Then
                pSecondPart = pSecondPart + ")" + vbCrLf + ";" + vbCrLf
            Else
                pSecondPart = pSecondPart + ")" + vbCrLf + "GO" + vbCrLf
            End If

            vRetVal = pFirstPart + pSecondPart

        Catch ex As Exception
            vRetVal = ""
        End Try
        Return vRetVal

    End Function
    ''' <summary>
    ''' Rebuilds the preview SELECT aliased as T, stores its unfiltered form in gSelectQry and also
    ''' builds the "INSERT INTO table (cols)" prefix in gInsertSelectColumns; any error clears all
    ''' three.
    ''' </summary>
    Private Sub CreateSelectStmt()
        Try
            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then
                TxtSelect.Text = "" : Exit Sub
            End If
            Dim vItem As ListViewItem = Nothing
            Dim vSelQry As String = "SELECT "
            gInsertSelectColumns = ""
            Dim vTblAlias As String = ""
            Dim vTblName As String = gGenerateInsertTBL
            If gGenerateInsertTBL.Contains(".") Then vTblName = Mid(gGenerateInsertTBL, gGenerateInsertTBL.LastIndexOf(".") + 2)
            gInsertSelectColumns = "INSERT INTO " & gGenerateInsertTBL & " ("
            For Each vItem In LstViewColumns.CheckedItems
                Select Case vItem.SubItems(1).Text.ToUpper
                    ' These Oracle types are selected through TO_NUMBER; all other types are
                    ' selected as they are.
                    Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                        vSelQry = vSelQry & "TO_NUMBER(T." & vItem.Text & "),"
                    Case Else
                        vSelQry = vSelQry & "T." & vItem.Text & ","
                End Select
                gInsertSelectColumns = gInsertSelectColumns + vItem.Text + ", "
            Next
            ' Each column added ", ", so Trim removes the final space and Mid removes the final
            ' comma, e.g. "(A, B, " becomes "(A, B".
            gInsertSelectColumns = gInsertSelectColumns.Trim
            gInsertSelectColumns = Mid(gInsertSelectColumns, 1, gInsertSelectColumns.Length - 1)
            gInsertSelectColumns = gInsertSelectColumns + ")" + vbCrLf + Space(4) + "VALUES ("
            vSelQry = Mid(vSelQry, 1, vSelQry.Length - 1)
            vSelQry = vSelQry + " FROM " + gGenerateInsertTBL + " T"
            TxtSelect.Text = vSelQry : gSelectQry = vSelQry
            If TxtWhere.Text.Trim <> "" Then
                ' A leading "WHERE " typed by the user, in any case, is stripped so the clause is
                ' not doubled, e.g. "where id=1" becomes " WHERE id=1".
                If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                    TxtSelect.Text = TxtSelect.Text + " WHERE " + Mid(TxtWhere.Text.Trim, 7)
                Else
                    TxtSelect.Text = TxtSelect.Text + " WHERE " + TxtWhere.Text.Trim
                End If
            End If
        Catch ex As Exception
            TxtSelect.Text = "" : gSelectQry = "" : gInsertSelectColumns = ""
        End Try
    End Sub
    Private Function GenerateFormattedInsertStmts() As String
        Dim vRetVal As String = ""
        Dim vItem As ListViewItem = Nothing
        Dim vSelQry As String = "SELECT ", vSelTxt As String = "", vConvQry As String = ""
        Try
            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then
                TxtSelect.Text = "" : Return vRetVal
            End If
            gInsertSelectColumns = ""
            Dim vTblAlias As String = ""
            Dim vTblName As String = gGenerateInsertTBL
            If gGenerateInsertTBL.Contains(".") Then vTblName = Mid(gGenerateInsertTBL, gGenerateInsertTBL.LastIndexOf(".") + 2)
            gInsertSelectColumns = "INSERT INTO " & gGenerateInsertTBL & " ("
            vSelTxt = "SELECT 'INSERT INTO ' + '" + gGenerateInsertTBL + "' + '(' ,"

            For Each vItem In LstViewColumns.CheckedItems
                Select Case vItem.SubItems(1).Text.ToUpper.Trim
                    Case "INT", "SMALLINT"
                        vConvQry = vConvQry + "CONVERT(VARCHAR," + vItem.Text + "),"
                    Case "DATE", "DATETIME", "SMALLDATETIME"
                        vConvQry = vConvQry + "''''" + " + " + "CONVERT(VARCHAR," + vItem.Text + "," + "101" + ")" + " + " + "''''" + ","
                    Case Else
                        vSelQry = vSelQry + "T." + vItem.Text + ","
                        vConvQry = vConvQry + "''''" + " + " + "RTRIM(" + vItem.Text + ")" + " + " + "''''" + ","
                End Select
                gInsertSelectColumns = gInsertSelectColumns + vItem.Text + ", "
                vSelTxt = vSelTxt + "'" + vItem.Text + "'" + ","
            Next
            gInsertSelectColumns = gInsertSelectColumns.Trim
            gInsertSelectColumns = Mid(gInsertSelectColumns, 1, gInsertSelectColumns.Length - 1)
            gInsertSelectColumns = gInsertSelectColumns + ")" + vbCrLf + Space(4) + "VALUES ("
            vSelQry = Mid(vSelQry, 1, vSelQry.Length - 1)
            vSelQry = vSelQry + " FROM " + gGenerateInsertTBL + " T"
            vSelTxt = vSelTxt.Trim
            vSelTxt = Mid(vSelTxt, 1, vSelTxt.Length - 1)
            vSelTxt = vSelTxt + " + ')' + SPACE(4) + CHAR(13) + 'VALUES (', "
            vConvQry = Mid(vConvQry, 1, vConvQry.Length - 1)
            vSelTxt = "SELECT " + vConvQry + " FROM " + gGenerateInsertTBL
            TxtSelect.Text = vSelQry : gSelectQry = vSelQry
            If TxtWhere.Text.Trim <> "" Then
                If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                    TxtSelect.Text = TxtSelect.Text + " WHERE " + Mid(TxtWhere.Text.Trim, 7)
                Else
                    TxtSelect.Text = TxtSelect.Text + " WHERE " + TxtWhere.Text.Trim
                End If
            End If
        Catch ex As Exception
            TxtSelect.Text = "" : gSelectQry = "" : gInsertSelectColumns = "" : vRetVal = ""
        End Try
        Return vRetVal

    End Function
    ''' <summary>
    ''' Marks the space key as handled so it produces no key press in the list.
    ''' </summary>
    Private Sub LstViewColumns_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstViewColumns.KeyDown
        If e.KeyCode = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until a SELECT exists; then rebuilds the preview from gSelectQry with the same
    ''' WHERE handling as CreateSelectStmt.
    ''' </summary>
    Private Sub TxtWhere_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtWhere.TextChanged
        If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Or gSelectQry = "" Then Exit Sub
        If TxtWhere.Text.Trim <> "" Then
            If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                TxtSelect.Text = gSelectQry + " WHERE " + Mid(TxtWhere.Text.Trim, 7)
            Else
                TxtSelect.Text = gSelectQry + " WHERE " + TxtWhere.Text.Trim
            End If
        Else
            TxtSelect.Text = gSelectQry
        End If
    End Sub

    ''' <summary>
    ''' Trims the text, replaces non-numeric or non-positive input with "10", then normalises it
    ''' through Val, e.g. " 007 " becomes "7" and "abc" becomes "10".
    ''' </summary>
    Private Sub TxtRowCount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRowCount.Validated
        sender.Text = sender.Text.Trim
        If Not IsNumeric(sender.Text) Or Val(sender.Text) <= 0 Then sender.Text = "10"
        sender.Text = Val(sender.Text).ToString
    End Sub

    Private Sub ChkRowCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRowCount.CheckedChanged
        If ChkRowCount.Checked = True Then
            TxtRowCount.Enabled = True
        Else
            TxtRowCount.Enabled = False
        End If
    End Sub

    Private Sub TxtRowCount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRowCount.TextChanged

    End Sub

    Private Sub ButExrtactData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExrtactData.Click
        ' Check for a minimum of 1 column selection
        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to extract data.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Suggests "<table>.csv" as the file name and asks before an existing file is overwritten.
        Dim pValidSaveFile As String = "", pDlgSaveFile As New SaveFileDialog
        With pDlgSaveFile
            .DefaultExt = "csv" : .FileName = gGenerateInsertTBL.Trim + ".csv"
            .Filter = "Comma Separated Values File (*.csv)|*.csv|All Files (*.*)|*.*"
            .OverwritePrompt = True : .Title = "Save File"
        End With

        If pDlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                pValidSaveFile = pDlgSaveFile.FileName
                pDlgSaveFile.Dispose()
                pDlgSaveFile = Nothing

            Catch ex As Exception

            End Try
            Try
                ' The old file is deleted first, so a file held open elsewhere is reported here
                ' before any extraction starts.
                If System.IO.File.Exists(pValidSaveFile) Then System.IO.File.Delete(pValidSaveFile)
            Catch ex As Exception
                MessageBox.Show("Error occured while opening file." + vbCrLf + vbCrLf + _
                                "Please close the file if it is open and try again.", _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Cursor = Cursors.WaitCursor : FrmDBGet.Cursor = Cursors.WaitCursor : StsBarPnl1.Text = _
                "Extracting data from " + gGenerateInsertTBL + ". Please wait..." : Enabled = False
            Dim pQryHead As String = "", pSQLStmt As String = ""
            ' The header and select SQL are built from the same list and filters as the preview,
            ' including the row limit when it is checked.
            pQryHead = GetHeaderSQL(LstViewColumns, False)
            pSQLStmt = GetSelectSQL(LstViewColumns, False, gGenerateInsertTBL + " T", TxtWhere.Text.Trim, ChkRowCount.Checked, Val(TxtRowCount.Text.Trim))
            Cursor = Cursors.AppStarting
            ' Lets the status text and cursor changes paint before the long loader call blocks the
            ' UI thread.
            Application.DoEvents()
            ' Passes the TNS name, server, credentials and Oracle client bin folder (with a
            ' trailing backslash) to the loader along with the target file and the two SQL texts.
            Call TransOracleSQLFileLoad(Me, pValidSaveFile, False, pQryHead, pSQLStmt, _
                                        FrmDBGet.mOraTNSName.Trim, mServer, FrmDBGet.mUserName, FrmDBGet.mPass, _
                                        My.Settings.OracleBINPath + "\")
            StsBarPnl1.Text = "Ready"
            FrmDBGet.Cursor = Cursors.Default
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Applies the BLOB rule again when focus leaves the list, in case a check got through without
    ''' the ItemChecked handler.
    ''' </summary>
    Private Sub LstViewColumns_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstViewColumns.Leave
        CheckBLOBSelection()
    End Sub

    Private Sub LstViewColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstViewColumns.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Unchecks every BLOB column. Setting pManualCheck first makes the ItemChecked events caused
    ''' by these unchecks return at once, and the early exit keeps it from running while
    ''' CheckColumns is already setting checks.
    ''' </summary>
    Private Sub CheckBLOBSelection()
        ' On any error control jumps to L0, so pManualCheck is always cleared and ItemChecked
        ' handling does not stay disabled.
        On Error GoTo L0
        Dim vCnt As Integer = 0

        If pManualCheck = True Then Exit Sub
        pManualCheck = True
        If LstViewColumns.Enabled = True Then
            For vCnt = 0 To LstViewColumns.Items.Count - 1
                If LstViewColumns.Items(vCnt).SubItems(1) IsNot Nothing Then
                    If LstViewColumns.Items(vCnt).SubItems(1).Text.ToUpper.Trim = "BLOB" Then
                        LstViewColumns.Items(vCnt).Checked = False
                    End If
                End If
            Next
        End If
L0:     pManualCheck = False
    End Sub

End Class
End Namespace
