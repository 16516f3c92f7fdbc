' Lets the user pick columns of the table named in gGenerateInsertTBL, whose name, type and
' nullability come from the shared array gGenerateInsertColumns, and turns that choice into SQL
' for the caller. Each check change rebuilds a SELECT; its unfiltered form is kept in gSelectQry,
' and the filter box and the Oracle row limit add to it. The user can produce an INSERT template
' into gGenerateInsertSQL, or pass a limited SELECT in gCreateInsertSQL to
' FrmDBGet.GenerateInsertStmtswValues, or, for Oracle only, extract rows to a CSV file.
' pManualCheck stops check events from reacting during bulk changes, and pWorking marks a running
' generation so Cancel asks before it stops.
Namespace SydeNo
Public Class FrmCreateInsert

#Region " General Declarations "

    ''' <summary>
    ''' True while code changes check states itself, so LstViewColumns_ItemChecked and
    ''' CheckBLOBSelection return at once instead of reacting to each item.
    ''' </summary>
    Dim pManualCheck As Boolean = False
    ''' <summary>
    ''' SELECT with column list and FROM clause but never a WHERE; CreateSelectStmt rebuilds it,
    ''' ButNotAll clears it, and the filter and Oracle row-limit code append to it.
    ''' </summary>
    Dim gSelectQry As String = ""
    ''' <summary>
    ''' Set only for the duration of ButOK_Click's generation; CheckCancel uses it to choose between
    ''' asking to cancel and closing the form.
    ''' </summary>
    Dim pWorking As Boolean = False
    Dim mOraSQLLoaderRunning As Boolean = False

#End Region

#Region " Form Controls "

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CheckCancel()
    End Sub

    ''' <summary>
    ''' While generation runs, a Yes only raises FrmDBGet.gCancelSearch, which ButOK_Click reads
    ''' after the call returns. Otherwise the three shared result strings are emptied before
    ''' closing, so the caller receives no SQL.
    ''' </summary>
    Private Sub CheckCancel()
        If pWorking Then
            If MessageBox.Show("Are you sure you want to cancel this operation ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                FrmDBGet.gCancelSearch = True
                pWorking = False
            End If
        Else
            gInsertSelectColumns = ""
            gGenerateInsertSQL = ""
            gCreateInsertSQL = ""
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Produces only a template with placeholder comments and reads no data; the text is left in
    ''' gGenerateInsertSQL for the caller once the form closes.
    ''' </summary>
    Private Sub ButGenerateInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButGenerateInsert.Click

        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to generate Insert Statement.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        gGenerateInsertSQL = GetGenerateSQL()
        Me.Close()

    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to create Insert Statement.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Refreshes TxtSelect and gSelectQry from the current checks and filter, so the copy on
        ' the next line matches what is on screen.
        CreateSelectStmt()

        gCreateInsertSQL = TxtSelect.Text

        ' Val turns the text into a number, e.g. "25" gives 25; empty or non-numeric text gives 0,
        ' so no limit is added. Server types other than the four named below get no limit at all.
        If ChkRowCount.Checked And Val(TxtRowCount.Text.Trim) > 0 Then
            If FrmDBGet.mLastSelServerType.Trim = "Sybase" Or FrmDBGet.mLastSelServerType.Trim = "SQLServer" Then

                ' With a limit of 10 this gives "SET ROWCOUNT 10", the SELECT, then "SET ROWCOUNT
                ' 0", which lifts the limit again for later statements.
                gCreateInsertSQL = "SET ROWCOUNT " & Val(TxtRowCount.Text.Trim) & vbCrLf & gCreateInsertSQL & vbCrLf & "SET ROWCOUNT 0"

            ElseIf FrmDBGet.mLastSelServerType.Trim = "IBM DB2" Then
                ' The DB2 clause goes after any WHERE that TxtSelect already holds.
                gCreateInsertSQL = gCreateInsertSQL & vbCrLf & "FETCH FIRST " & Val(TxtRowCount.Text.Trim) & " ROWS ONLY"
            ElseIf FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
                ' With a filter, the statement is rebuilt with the filter in brackets and the
                ' ROWNUM limit joined with AND, so an OR in the filter cannot escape the limit;
                ' otherwise the limit opens its own WHERE.
                If TxtWhere.Text.Trim <> "" Then
                    ' A filter typed as "WHERE a = 1" loses its first six characters, so the
                    ' brackets hold "a = 1" and no second WHERE appears.
                    gCreateInsertSQL = gSelectQry & " WHERE (" & If(Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE ", Mid(TxtWhere.Text.Trim, 7), TxtWhere.Text.Trim) & ") AND ROWNUM <= " & Val(TxtRowCount.Text.Trim)
                Else
                    gCreateInsertSQL = gCreateInsertSQL & " WHERE ROWNUM <= " & Val(TxtRowCount.Text.Trim)
                End If
            End If
        End If

        ' Cleared before the run so a cancel left over from an earlier run cannot make this one
        ' look cancelled.
        FrmDBGet.gCancelSearch = False

        pWorking = True

        ' Column, filter and option groups are locked during the run so the checks and filter that
        ' produced gCreateInsertSQL cannot change under it; Cancel stays usable.
        GrpColumns.Enabled = False
        GrpSelect.Enabled = False
        GrpOptions.Enabled = False
        ButOK.Enabled = False
        Me.Cursor = Cursors.AppStarting

        FrmDBGet.GenerateInsertStmtswValues(gGenerateInsertTBL.Trim)

        Me.Cursor = Cursors.Default
        GrpColumns.Enabled = True
        GrpSelect.Enabled = True
        GrpOptions.Enabled = True
        ButOK.Enabled = True

        ' The form closes only on an uncancelled run; gGenerateInsertSQL is emptied so only
        ' gCreateInsertSQL carries a result back.
        If Not FrmDBGet.gCancelSearch Then
            gGenerateInsertSQL = ""
            Me.Close()
        End If

        ' Reset again so a cancel from this run does not affect the next one.
        FrmDBGet.gCancelSearch = False

        pWorking = False

    End Sub

    Private Sub FrmCreateInsert_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through the same path as the Cancel button, including the confirmation while
        ' a run is active.
        If e.KeyCode = Keys.Escape Then
            CheckCancel()
        End If
    End Sub

    Private Sub FrmCreateInsert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The shared result strings are cleared at start so values from an earlier use of the form
        ' are not returned if it is closed without a result.
        gGenerateInsertSQL = ""
        gCreateInsertSQL = ""
        gInsertSelectColumns = ""

        ButAll.Enabled = True
        ButNotAll.Enabled = False
        ChkRowCount.Checked = True
        TxtRowCount.Enabled = True
        TxtRowCount.Text = "10"
        TxtWhere.Text = ""
        TxtSelect.Text = ""

        ' Items are added unchecked, so the status starts as "Selected 0 of N Columns".
        LoadColumns()
        LblColumnStatus.Text = "Selected " & LstViewColumns.CheckedItems.Count.ToString & " of " & LstViewColumns.Items.Count.ToString & " Columns"

        StsBar.Text = "Ready"
        Me.Text = "Create Insert Statements - " & gGenerateInsertTBL.Trim

        ' Extraction goes through TransOracleSQLFileLoad with the Oracle TNS name, so the button
        ' is only enabled for Oracle connections.
        If FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
            ButExrtactData.Enabled = True
        Else
            ButExrtactData.Enabled = False
        End If

    End Sub

    Private Sub ButAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAll.Click
        ButAll.Enabled = False
        ButNotAll.Enabled = True
        ' CheckColumns sets pManualCheck, so the per-item ItemChecked handler does no work; the
        ' SELECT is therefore rebuilt explicitly here.
        CheckColumns(True)
        CreateSelectStmt()
    End Sub

    Private Sub ButNotAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNotAll.Click
        ButAll.Enabled = True
        ButNotAll.Enabled = False
        CheckColumns(False)

        ' With gSelectQry empty, TxtWhere_TextChanged stops rewriting TxtSelect until columns are
        ' checked again.
        gSelectQry = ""
        TxtSelect.Text = ""
    End Sub

#End Region

#Region " Load Columns "

    ''' <summary>
    ''' Fills the list from gGenerateInsertColumns, where row 0 of the first dimension holds the
    ''' column name, row 1 the type and row 2 the nullable text. Any exception, such as an unset
    ''' array, leaves the list empty instead of half filled.
    ''' </summary>
    Private Sub LoadColumns()
        Dim ColCnt As Integer = 0

        Try

            With LstViewColumns
                Dim lcItem As ListViewItem

                .Items.Clear()

                .Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)

                .Columns(0).Width = 176
                .Columns(1).Width = 100
                .Columns(2).Width = 60

                ' Counting starts at 1, so slot 0 of the second dimension is never shown; with an
                ' upper bound of 5, five columns are listed.
                For ColCnt = 1 To gGenerateInsertColumns.GetUpperBound(1)
                    lcItem = .Items.Add(gGenerateInsertColumns(0, ColCnt), 0)
                    lcItem.SubItems.Add(gGenerateInsertColumns(1, ColCnt))
                    lcItem.SubItems.Add(gGenerateInsertColumns(2, ColCnt))
                Next

            End With

        Catch ex As Exception
            LstViewColumns.Items.Clear()
        End Try

    End Sub

#End Region

#Region " Check/ Uncheck Columns "

    ''' <summary>
    ''' Checks or unchecks every row in one pass, but BLOB rows always end unchecked whatever pCheck
    ''' says. Checked rows are bold blue and others regular black, matching FormatSelectedItem.
    ''' Exceptions are swallowed, and the Finally block resets pManualCheck even then.
    ''' </summary>
    Private Sub CheckColumns(ByVal pCheck As Boolean)

        Try

            Dim lColCnt As Integer = 0
            pManualCheck = True

            With LstViewColumns

                For lColCnt = 0 To .Items.Count - 1
                    ' The type text is trimmed and upper-cased first, so "blob " also counts as
                    ' BLOB.
                    If .Items(lColCnt).SubItems(1).Text.ToUpper.Trim <> "BLOB" Then
                        .Items(lColCnt).Checked = pCheck
                        If pCheck = False Then
                            .Items(lColCnt).Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                            .Items(lColCnt).ForeColor = Color.Black
                        Else
                            .Items(lColCnt).Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Bold)
                            .Items(lColCnt).ForeColor = Color.Blue
                        End If
                    Else
                        .Items(lColCnt).Checked = False
                        .Items(lColCnt).Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                        .Items(lColCnt).ForeColor = Color.Black
                    End If
                Next

                LblColumnStatus.Text = "Selected " & LstViewColumns.CheckedItems.Count.ToString & " of " & LstViewColumns.Items.Count.ToString & " Columns"

            End With

        Catch ex As Exception
        Finally
            pManualCheck = False
        End Try
    End Sub

    ''' <summary>
    ''' Fires once per item. CheckBLOBSelection may uncheck a BLOB the user just ticked; that raises
    ''' this event again, but the nested call exits because CheckBLOBSelection has set pManualCheck.
    ''' FormatSelectedItem then reads the final state, so the BLOB row shows regular black.
    ''' </summary>
    Private Sub LstViewColumns_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LstViewColumns.ItemChecked

        If pManualCheck Then Exit Sub

        CheckBLOBSelection()

        ' Select All stays enabled in both branches; Clear All is enabled only while something is
        ' checked.
        If LstViewColumns.CheckedItems.Count > 0 Then
            ButAll.Enabled = True
            ButNotAll.Enabled = True
        Else
            ButAll.Enabled = True
            ButNotAll.Enabled = False
        End If
        FormatSelectedItem(e.Item)
        CreateSelectStmt()
    End Sub

    Private Sub FormatSelectedItem(ByRef eItem As ListViewItem)
        Try
            With eItem
                If Not .Checked Then
                    .Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Regular)
                    .ForeColor = Color.Black
                Else
                    .Font = New System.Drawing.Font(LstViewColumns.Font.Name, LstViewColumns.Font.Size, FontStyle.Bold)
                    .ForeColor = Color.Blue
                End If
                ' The label is refreshed here because bulk changes in CheckColumns skip this
                ' method.
                LblColumnStatus.Text = "Selected " & LstViewColumns.CheckedItems.Count.ToString & " of " & LstViewColumns.Items.Count.ToString & " Columns"
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Generate Insert Statements "

#Region " Generate Script "

    Private Function GetGenerateSQL() As String

        Dim lInsertStmt As String
        Dim lCheckedItemCount As Integer = 0
        Dim lCheckedItem As ListViewItem = Nothing
        Dim lFirstItem As Boolean = True
        Dim lColHeader As String
        Dim lValues As String

        Try

            lInsertStmt = ""

            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then Return lInsertStmt

            lCheckedItemCount = 0
            lCheckedItem = Nothing
            lFirstItem = True
            lColHeader = ""
            lValues = ""

            lColHeader = "INSERT INTO " & gGenerateInsertTBL & vbCrLf & Space(3) & "("
            lValues = "VALUES" & vbCrLf & Space(3) & "("

            For Each lCheckedItem In LstViewColumns.CheckedItems

                If lFirstItem Then

                    lColHeader = lColHeader & lCheckedItem.Text & ","
                    ' Nullability comes from the third list column: exactly "Yes" writes NULL, and
                    ' any other text writes NOT NULL.
                    lValues = lValues & "/* " & lCheckedItem.Text & "_value = " & lCheckedItem.SubItems(1).Text & IIf(lCheckedItem.SubItems(2).Text = "Yes", " NULL", " NOT NULL") & " */,"
                    lFirstItem = False

                Else

                    lColHeader = lColHeader & vbCrLf & Space(4) & lCheckedItem.Text & ","
                    lValues = lValues & vbCrLf & Space(4) & "/* " & lCheckedItem.Text & "_value = " & lCheckedItem.SubItems(1).Text & IIf(lCheckedItem.SubItems(2).Text = "Yes", " NULL", " NOT NULL") & " */,"

                End If

            Next lCheckedItem

            ' Removes the trailing comma left by the loop; the guard above ensures at least one
            ' column, so there is always a comma to remove.
            lColHeader = Mid(lColHeader, 1, lColHeader.Length - 1)
            lColHeader = lColHeader & ")" & vbCrLf

            lValues = Mid(lValues, 1, lValues.Length - 1)

            ' Oracle scripts end with "/", DB2 with ";", and every other server type with "GO".
            If FrmDBGet.mLastSelServerType.Trim = "Oracle" Then
                lValues = lValues & ")" & vbCrLf & "/" & vbCrLf
            ElseIf FrmDBGet.mLastSelServerType.Trim = "IBM DB2" Then
                lValues = lValues & ")" & vbCrLf & ";" & vbCrLf
            Else
                lValues = lValues & ")" & vbCrLf & "GO" & vbCrLf
            End If

            lInsertStmt = lColHeader & lValues

            Return lInsertStmt

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Builds "SELECT T.A,T.B FROM TBL T" from the checked columns, plus the column-list prefix
    ''' "INSERT INTO TBL (A, B)" followed by a new line and "VALUES (" in gInsertSelectColumns. The
    ''' filter is appended only to TxtSelect, never to gSelectQry. On exception all three are
    ''' emptied together.
    ''' </summary>
    Private Sub CreateSelectStmt()

        Dim lCheckedItem As ListViewItem = Nothing
        Dim lSelectStmt As String
        Dim ltblNM As String

        Try

            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then
                TxtSelect.Text = ""
                Exit Sub
            End If

            lCheckedItem = Nothing
            lSelectStmt = "SELECT "
            gInsertSelectColumns = ""
            ltblNM = ""

            ltblNM = gGenerateInsertTBL

            If gGenerateInsertTBL.Contains(".") Then
                ' Mid is 1-based and LastIndexOf 0-based, so +2 starts just past the last dot:
                ' "dbo.T1" gives index 3 and Mid from 5 returns "T1".
                ltblNM = Mid(gGenerateInsertTBL, gGenerateInsertTBL.LastIndexOf(".") + 2)
            End If

            gInsertSelectColumns = "INSERT INTO " & gGenerateInsertTBL & " ("

            For Each lCheckedItem In LstViewColumns.CheckedItems

                Select Case lCheckedItem.SubItems(1).Text.ToUpper
                    Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                        ' These three types are wrapped in TO_NUMBER, and every other type is
                        ' selected as is.
                        lSelectStmt = lSelectStmt & "TO_NUMBER(T." & lCheckedItem.Text & "),"
                    Case Else
                        lSelectStmt = lSelectStmt & "T." & lCheckedItem.Text & ","
                End Select

                gInsertSelectColumns = gInsertSelectColumns & lCheckedItem.Text & ", "
            Next

            ' Trim drops the trailing space and Mid the trailing comma, so "INSERT INTO TBL (A, B,
            ' " becomes "INSERT INTO TBL (A, B" before ")" and "VALUES (" are added.
            gInsertSelectColumns = gInsertSelectColumns.Trim
            gInsertSelectColumns = Mid(gInsertSelectColumns, 1, gInsertSelectColumns.Length - 1)
            gInsertSelectColumns = gInsertSelectColumns & ")" & vbCrLf & Space(4) & "VALUES ("

            lSelectStmt = Mid(lSelectStmt, 1, lSelectStmt.Length - 1)
            lSelectStmt = lSelectStmt & " FROM " & gGenerateInsertTBL & " T"

            TxtSelect.Text = lSelectStmt
            gSelectQry = lSelectStmt

            If TxtWhere.Text.Trim <> "" Then
                ' The prefix test is case-insensitive over the first six characters, so "where
                ' x=1" and "x=1" both give " WHERE x=1".
                If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                    TxtSelect.Text = TxtSelect.Text & " WHERE " & Mid(TxtWhere.Text.Trim, 7)
                Else
                    TxtSelect.Text = TxtSelect.Text & " WHERE " & TxtWhere.Text.Trim
                End If
            End If

        Catch ex As Exception
            TxtSelect.Text = ""
            gSelectQry = ""
            gInsertSelectColumns = ""
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as CreateSelectStmt and fills TxtSelect, gSelectQry and
    ''' gInsertSelectColumns. It also builds per-column expressions with CONVERT, RTRIM and CHAR.
    ''' The returned string is lInsertStmt as set at the start; results reach other code through
    ''' those three shared values.
    ''' </summary>
    Private Function GenerateFormattedInsertStmts() As String
        Dim lInsertStmt As String
        Dim lCheckedItem As ListViewItem = Nothing
        Dim lSelectStmt As String
        Dim ltblNM As String
        Dim lColFields As String
        Dim lFormatColFields As String

        Try

            lInsertStmt = ""

            If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Then
                TxtSelect.Text = ""
                Return lInsertStmt
            End If

            lCheckedItem = Nothing
            lSelectStmt = "SELECT "
            lFormatColFields = ""
            lColFields = ""
            gInsertSelectColumns = ""
            ltblNM = ""

            ltblNM = gGenerateInsertTBL

            If gGenerateInsertTBL.Contains(".") Then
                ltblNM = Mid(gGenerateInsertTBL, gGenerateInsertTBL.LastIndexOf(".") + 2)
            End If

            gInsertSelectColumns = "INSERT INTO " & gGenerateInsertTBL & " ("

            lFormatColFields = "SELECT 'INSERT INTO ' + '" & gGenerateInsertTBL & "' + '(' ,"

            For Each lCheckedItem In LstViewColumns.CheckedItems
                Select Case lCheckedItem.SubItems(1).Text.ToUpper.Trim
                    ' INT and SMALLINT become unquoted VARCHAR; dates use CONVERT style 101 inside
                    ' quotes, where '''' is one quote character in SQL; all other types are
                    ' right-trimmed, quoted, and are the only ones added to the T. select list.
                    Case "INT", "SMALLINT"
                        lColFields = lColFields & "CONVERT(VARCHAR," & lCheckedItem.Text & "),"
                    Case "DATE", "DATETIME", "SMALLDATETIME"
                        lColFields = lColFields & "'''' + CONVERT(VARCHAR," & lCheckedItem.Text & ",101) + ''''" & ","
                    Case Else
                        lSelectStmt = lSelectStmt & "T." & lCheckedItem.Text & ","
                        lColFields = lColFields & "'''' + RTRIM(" & lCheckedItem.Text & ") + ''''" & ","
                End Select
                gInsertSelectColumns = gInsertSelectColumns & lCheckedItem.Text & ", "
                lFormatColFields = lFormatColFields & "'" & lCheckedItem.Text & "',"
            Next

            gInsertSelectColumns = gInsertSelectColumns.Trim
            gInsertSelectColumns = Mid(gInsertSelectColumns, 1, gInsertSelectColumns.Length - 1)
            gInsertSelectColumns = gInsertSelectColumns & ")" & vbCrLf & Space(4) & "VALUES ("

            lSelectStmt = Mid(lSelectStmt, 1, lSelectStmt.Length - 1)
            lSelectStmt = lSelectStmt & " FROM " & gGenerateInsertTBL & " T"

            lFormatColFields = lFormatColFields.Trim
            lFormatColFields = Mid(lFormatColFields, 1, lFormatColFields.Length - 1)
            lFormatColFields = lFormatColFields & " + ')' + SPACE(4) + CHAR(13) + 'VALUES (', "

            lColFields = Mid(lColFields, 1, lColFields.Length - 1)

            lFormatColFields = "SELECT " & lColFields & " FROM " & gGenerateInsertTBL

            TxtSelect.Text = lSelectStmt
            gSelectQry = lSelectStmt

            If TxtWhere.Text.Trim <> "" Then
                If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                    TxtSelect.Text = TxtSelect.Text & " WHERE " & Mid(TxtWhere.Text.Trim, 7)
                Else
                    TxtSelect.Text = TxtSelect.Text & " WHERE " & TxtWhere.Text.Trim
                End If
            End If

        Catch ex As Exception
            TxtSelect.Text = ""
            gSelectQry = ""
            gInsertSelectColumns = ""
            Return ""
        End Try

        Return lInsertStmt
    End Function

#End Region

    Private Sub LstViewColumns_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstViewColumns.KeyDown
        If e.KeyCode = Keys.Space Then
            ' Suppresses Space, which would otherwise toggle the focused item's check box, so
            ' checks change only by mouse or the All buttons.
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites TxtSelect on each keystroke from gSelectQry plus the filter, stripping a leading
    ''' "WHERE " as CreateSelectStmt does; it does nothing until a SELECT has been built.
    ''' </summary>
    Private Sub TxtWhere_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtWhere.TextChanged

        If LstViewColumns.CheckedItems.Count = 0 Or gGenerateInsertTBL = "" Or gSelectQry = "" Then Exit Sub

        If TxtWhere.Text.Trim <> "" Then
            If Mid(TxtWhere.Text.Trim, 1, 6).ToUpper = "WHERE " Then
                TxtSelect.Text = gSelectQry & " WHERE " & Mid(TxtWhere.Text.Trim, 7)
            Else
                TxtSelect.Text = gSelectQry & " WHERE " & TxtWhere.Text.Trim
            End If
        Else
            TxtSelect.Text = gSelectQry
        End If

    End Sub

    Private Sub TxtRowCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRowCount.Validated
        ' Blank, non-numeric, zero or negative text is reset to "10". Passing back through Val
        ' normalises the rest, e.g. " 007 " becomes "7".
        sender.Text = sender.Text.Trim

        If Not IsNumeric(sender.Text) Or Val(sender.Text) <= 0 Then
            sender.Text = "10"
        End If

        sender.Text = Val(sender.Text).ToString
    End Sub

    Private Sub ChkRowCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRowCount.CheckedChanged
        ' Only enables the box; ButOK_Click and ButExrtactData_Click read ChkRowCount.Checked
        ' themselves before applying the limit.
        If ChkRowCount.Checked Then
            TxtRowCount.Enabled = True
        Else
            TxtRowCount.Enabled = False
        End If

    End Sub

    Private Sub TxtRowCount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRowCount.TextChanged
    End Sub

    ''' <summary>
    ''' Asks for a CSV path, builds header and select SQL from the checked columns, filter and row
    ''' limit, and hands them to TransOracleSQLFileLoad with the connection details held by
    ''' FrmDBGet. The Oracle tool folder comes from My.Settings with a trailing backslash added.
    ''' </summary>
    Private Sub ButExrtactData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExrtactData.Click

        If LstViewColumns.CheckedItems.Count = 0 Then
            MessageBox.Show("Select atleast one column to extract data.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim lFilePath As String = ""
        Dim lSaveFileDialog As New SaveFileDialog
        With lSaveFileDialog
            .DefaultExt = "csv"
            .FileName = gGenerateInsertTBL.Trim & ".csv"
            .Filter = "Comma Separated Values File (*.csv)|*.csv|All Files (*.*)|*.*"
            .OverwritePrompt = True
            .Title = "Save File"
        End With

        If lSaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Try
                lFilePath = lSaveFileDialog.FileName
                lSaveFileDialog.Dispose()
                lSaveFileDialog = Nothing
            Catch ex As Exception
            End Try

            Try
                ' Deleting the old file first means a file held open elsewhere is reported now,
                ' before the extraction starts.
                If IO.File.Exists(lFilePath) Then IO.File.Delete(lFilePath)
            Catch ex As Exception
                MessageBox.Show("Error occured while opening file." & vbCrLf & vbCrLf & "Please close the file if it is open and try again.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Me.Cursor = Cursors.WaitCursor
            FrmDBGet.Cursor = Cursors.WaitCursor
            StsBarPnl1.Text = "Extracting data from " & gGenerateInsertTBL & ". Please wait..."
            Me.Enabled = False

            Dim lHeaderSQL As String = ""
            Dim lFromWhereSubQry As String = ""

            lHeaderSQL = GetHeaderSQL(LstViewColumns, False)
            ' The row limit is passed as CInt(Val(...)) with the checkbox state, so GetSelectSQL
            ' decides whether to apply it.
            lFromWhereSubQry = GetSelectSQL(LstViewColumns, False, gGenerateInsertTBL & " T", TxtWhere.Text.Trim, ChkRowCount.Checked, CInt(Val(TxtRowCount.Text.Trim)))
            Me.Cursor = Cursors.AppStarting
            ' Lets the cursor and status text repaint before the call below runs.
            Application.DoEvents()
            TransOracleSQLFileLoad(Me, lFilePath, False, lHeaderSQL, lFromWhereSubQry, FrmDBGet.mOraTNSName.Trim, mServer, FrmDBGet.mUserName, FrmDBGet.mPass, My.Settings.OracleBINPath & "\")

            StsBarPnl1.Text = "Ready"
            FrmDBGet.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub LstViewColumns_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstViewColumns.Leave
        ' Leaving the list runs the BLOB cleanup again, so no BLOB column stays checked.
        CheckBLOBSelection()
    End Sub

    Private Sub LstViewColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstViewColumns.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Unchecks every BLOB row while the list is enabled. Setting pManualCheck first stops each
    ''' uncheck from re-entering through ItemChecked. On Error jumps to L0, so the flag is reset
    ''' even after an error.
    ''' </summary>
    Private Sub CheckBLOBSelection()
        On Error GoTo L0

        If pManualCheck Then Exit Sub

        pManualCheck = True

        If LstViewColumns.Enabled Then
            For lColCnt As Integer = 0 To LstViewColumns.Items.Count - 1
                If LstViewColumns.Items(lColCnt).SubItems(1) IsNot Nothing AndAlso LstViewColumns.Items(lColCnt).SubItems(1).Text.ToUpper.Trim = "BLOB" Then
                    LstViewColumns.Items(lColCnt).Checked = False
                End If
            Next
        End If
L0:
        pManualCheck = False

    End Sub

#End Region

End Class
End Namespace
