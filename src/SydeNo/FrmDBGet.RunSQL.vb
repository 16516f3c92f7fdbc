' Runs SQL against the connection of the selected tree node and shows every result set, output
' parameter, server message and error in the active results grid. The text to run is the editor
' selection, the whole editor text, a supplied statement or a stored-procedure name. ButRunSQL
' locks the UI and switches database on Sybase or SQL Server. It then has the server-specific
' parser fill mRunSQLStr with statements and appends trailer statements. Each statement runs on a
' worker thread (ExecuteSQLQuery) while the UI thread polls for cancel, and the statement's
' reader, mLocalReader, is then rendered. The Finally block disposes the command, closes the
' reader, drops temp tables and restores every control from saved state.
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.IO
Imports System.Threading

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True for a normal run. It returns False when a check stops it before any UI is
    ''' locked, when an error is shown, when output parameters are shown, or when a compile reports
    ''' errors. A call that ends before anything runs after the lock, such as an empty script, still
    ''' returns True. The optional parameters choose the mode: pExecProc runs pExecProcSQL as a
    ''' procedure call using gExecuteParamArray, pCompile adds the Oracle compile-error query, and
    ''' pExecSQL overrides the editor text.
    ''' </summary>
    Private Function ButRunSQL(Optional ByVal pExecProc As Boolean = False, Optional ByVal pExecProcSQL As String = "", Optional ByVal pExecType As String = "", Optional ByVal pExecSQL As String = "", Optional ByVal pCompile As Boolean = False, Optional ByVal pCompileType As String = "", Optional ByVal pCompileOwner As String = "", Optional ByVal pCompileFileName As String = "", Optional ByVal pExecProcFunction As String = "Function", Optional ByVal pDropTempTables As Boolean = True) As Boolean
        LicenseCheck(False)

        ' mCon is tested right after this call, so the connection for the selected node is
        ' expected here, or Nothing when there is none.
        GetConnection(TVObjects.SelectedNode, "")

        ' Leaving here, before the return value is set, returns False and touches no controls.
        If mCon Is Nothing Then Exit Function

        Dim iLoop As Integer
        Dim iLoop1 As Integer
        Dim iLoop3 As Integer

        Dim lParameter As Object

        Dim lStartTime As DateTime
        Dim lElapseTime As TimeSpan

        ' Tabs whose names start with these 10 characters refuse a run, and the Finally block
        ' keeps the run buttons disabled while such a tab is selected.
        Const mTabName As String = "TabProcMon"

        ' A Sybase query-plan run needs isql.exe in the configured client Bin folder. The check
        ' comes before any control is disabled, so exiting here leaves nothing to restore.
        If gShowQueryPlan And pExecProc = False And mServType = "Sybase" Then
            If My.Settings.SybaseBINPath.Trim() = "" Then
                MessageBox.Show("Please set a valid " & mServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            ElseIf Not File.Exists(My.Settings.SybaseBINPath.Trim() & "\isql.exe") Then
                MessageBox.Show("Please set a valid " & mServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If
        End If

        ' These enabled states are captured before the run disables the controls, so the Finally
        ' block puts each control back as it was rather than simply turning it on.
        Dim lExecProc As Boolean = ButExecProc.Enabled
        Dim lConMnuReport As Boolean = ConMnuSelectFrom.Enabled
        Dim lConMnuGenerateDatabase As Boolean = ConMnuCreateInsert.Enabled
        Dim lConMnuShowDDL As Boolean = ConMnuShowDDL.Enabled
        Dim lConMnuCompile As Boolean = ConMnuCompile.Enabled
        Dim lConMnuGenAnonBlock As Boolean = ConMnuGenAnonBlock.Enabled
        Dim lMnuView As Boolean = MnuView.Enabled
        Dim lConMnuDropTempTables As Boolean = MnuDropTempTables.Enabled

        ' Re-entry guard: no run starts while a file is loading, a run is in progress, undo/redo
        ' is active or Run is disabled. A pending cancel (mCancelRun) lets the call past this
        ' guard, and it then stops inside the Try so that the Finally cleanup runs.
        If mCancelRun = False And (gSQLFileLoading Or ButRun.Enabled = False Or gSQLExecuting Or _
            gDoingUndoRedo = True) Then Exit Function

        If mCancelRun = False Then
            ' The length test keeps Mid$ from comparing a shorter name, so only a name of at least
            ' 10 characters can match the prefix.
            If TabDisplayNew.SelectedTab.Name.Length >= 10 AndAlso Mid$(TabDisplayNew.SelectedTab.Name, 1, 10) = mTabName Then
                Exit Function
            End If
        End If

        ' From here on the result stays True unless an error, output parameters or compile errors
        ' set it to False.
        ButRunSQL = True

        Dim lSaveStatusMsg As String = ""
        Dim lSaveSelTabText As String = ""
        ' Holds the selected tab index, which the Finally block uses to clear the tab icon and
        ' restore its caption. As a Byte it holds indexes from 0 to 255.
        Dim SaveTabImgIdx As Byte = 0
        ' -1 means no usable row count, so the completion text reads 'no results returned' instead
        ' of a count.
        Dim iTotalRowsAffected As Integer = -1
        Dim lSchemaOnly As Boolean = False
        Dim lSQLParamString As String = ""
        Dim lProcSQL As String = ""
        Dim lProcFileName As String = ""
        Dim lCount As Byte = 1
        Dim lProgressTooltipShown As Boolean = False
        Dim lUserFunction As Boolean = False

        lStartTime = DateTime.Now
        ' Starts the elapsed time at zero, so the outer Catch can format it even when a failure
        ' comes before any timing update.
        lElapseTime = DateTime.Now - lStartTime
        ' Set before the Try and cleared only in Finally, so the re-entry guard above blocks
        ' nested runs for the whole execution.
        gSQLExecuting = True

        lSaveSelTabText = TabDisplayNew.SelectedTab.Text
        SaveTabImgIdx = TabDisplayNew.SelectedIndex

        Dim lBG_DataGrid As DataGridView = Nothing
        iLoop3 = 0
        Dim lOraOutputCursor As Boolean = False
        ' The script box in the active editor tab. Its selection or full text is the default
        ' source of SQL.
        Dim lRED As MyRichTextBox = GetActiveControl("RICH", -1)     'Active Script Box
        iLoop = 0
        iLoop1 = 0
        Dim lRunCount As Byte = 0
        Dim lStoreProcPrefix As Boolean = False
        lParameter = Nothing
        Dim lOraOutputParam As Boolean = False
        Dim lIsFunction As Boolean = False
        Dim lTempBuffer As String = ""
        Dim lOraErrorLine As Boolean = False
        Dim lCloseWarning As Boolean = False

        Try
            'Disabled when user presses cancel from password window.
            If mCancelRun = True Then Exit Function
            ' Source priority: in procedure mode pExecProcSQL is used. Otherwise a non-blank
            ' pExecSQL is used, then the editor selection, then the whole editor text. For
            ' example, with 'select 1' highlighted inside a longer script, only 'select 1' runs.
            If pExecProc = False Then
                If pExecSQL.Trim = "" Then
                    sSql = IIf(lRED.SelectedText = "", lRED.Text.Trim, lRED.SelectedText.Trim)
                Else
                    sSql = pExecSQL
                End If
            Else
                sSql = pExecProcSQL
            End If

            ' A blank statement, or Run already disabled, ends the call through Finally with
            ' nothing executed.
            If sSql = "" Or ButRun.Enabled = False Then 'Prevents Closing Prompting During Blank SQL
                Exit Function
            End If
            ' Sybase and SQL Server editor runs need a database chosen in the combo box. A caller
            ' that passes pExecSQL skips this requirement.
            If pExecSQL = "" AndAlso (mServType = "Sybase" Or mServType = "SQLServer") And CmbDatabaseRef.Text = "[No Schema Selected]" Then Exit Function

            Me.Cursor = Cursors.AppStarting
            ' With result reuse on, the current results tab is closed first. Otherwise the run
            ' keeps the current tab only if it has never been used (empty Tag), and adds a new
            ' results tab if it has.
            If mReuseResults = True Then
                CloseResultsTab(True)
            End If

            Dim lCurrentResultsTab As MyTabDisplay
            lCurrentResultsTab = GetActiveControl("RESTAB", -1)
            If Not mReuseResults Then
                If lCurrentResultsTab.Tag = "" Then
                    lCurrentResultsTab.Tag = "TabAdded"
                Else
                    AddResultsTab(GetActiveControl("RESTAB", -1))
                End If
            End If
            ' Fetched after the tab handling, so this is the grid of whichever results tab is now
            ' active, and all output goes there.
            lBG_DataGrid = GetActiveControl("GRID", -1)

            If lRED Is Nothing = False Then
                lRED.Cursor = Cursors.AppStarting
            End If
            lBG_DataGrid.Cursor = Cursors.AppStarting

            ' During the run only Cancel is enabled. Every run, generate, compile, plan and view
            ' action is disabled until Finally restores it.
            ButCanRun.Enabled = True
            ConMnuCanRun.Enabled = True
            ConMnuClearResults.Enabled = False

            ButRun.Enabled = False
            ConMnuRun.Enabled = False
            ButExecProc.Enabled = False
            ConMnuExecuteProc.Enabled = False

            ConMnuGenAnonBlock.Enabled = False

            ButSelectFrom.Enabled = False
            ConMnuSelectFrom.Enabled = False
            ConMnuSelectCountFrom.Enabled = False
            ConMnuTruncateTable.Enabled = False
            ButCreateInsert.Enabled = False
            ConMnuCreateInsert.Enabled = False
            ButGenerateInsert.Enabled = False
            ConMnuGenerateInsert.Enabled = False
            ConMnuShowDDL.Enabled = False
            ButShowDDL.Enabled = False
            ButCompile.Enabled = False
            ConMnuCompile.Enabled = False
            CmbCommit.Enabled = False
            ' Cleared here so that a cancel left over from an earlier run cannot abort this one.
            ' From now on, only the Cancel button sets it.
            mCancelRun = False
            MnuQueryPlan.Enabled = False
            ButQueryPlan.Enabled = False
            MnuView.Enabled = False
            MnuDropTempTables.Enabled = False

            lSaveStatusMsg = StsBarPnl1.Text
            ' The grid is emptied completely, because the first result set of this run rebuilds
            ' the columns from its own field names.
            lBG_DataGrid.Rows.Clear()
            lBG_DataGrid.Columns.Clear()
            lBG_DataGrid.RowHeadersWidth = 60
            StsBarPnl3.Text = "0 Row(s)"
            StsBarPnl8.Text = "0 Sec(s)"

            ' Cleared here and read again from the same source after the database switch.
            sSql = ""

            TabDisplayNew.SelectedTab.Text = lSaveSelTabText

            If gFindShown Then
                If FrmFind.Visible = True Then
                    FrmFind.Visible = False
                End If
            End If

            Me.Cursor = Cursors.AppStarting
            ' Lets the form repaint the disabled buttons and busy cursor before the blocking work
            ' starts.
            System.Windows.Forms.Application.DoEvents()

            Me.Cursor = Cursors.AppStarting
            If lRED Is Nothing = False Then
                lRED.Cursor = Cursors.AppStarting
            End If
            lBG_DataGrid.Cursor = Cursors.AppStarting

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Closing pending resultset... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            CloseDBReader(Nothing)
            ' Sybase and SQL Server switch to the selected database before running, after both
            ' open readers are closed. Square brackets are removed from the name, so '[pubs]'
            ' becomes 'pubs'.
            If CmbDatabaseRef.Text <> "[No Schema Selected]" AndAlso (mServType = "Sybase" Or mServType = "SQLServer") Then
                CloseDBReader(mReader)
                CloseDBReader(mLocalReader)

                StsBarPnl1.Icon = StsBarIcon.Icon
                StsBarPnl1.Text = "Changing database to " & CmbDatabaseRef.Text & "... Please wait."
                StsBarPnl1.Icon = StsBarIcon.Icon

                'R1.1 - Change Database - Trim the schema and database names using the 
                '       delimiter " [ ] " otherwise Change Database would give error for sqlserver 
                Try
                    Dim lchangedb As String
                    lchangedb = CmbDatabaseRef.Text
                    If lchangedb.Contains("[") Then
                        lchangedb = lchangedb.Replace("[", "")
                    End If
                    If lchangedb.Contains("]") Then
                        lchangedb = lchangedb.Replace("]", "")
                    End If
                    mCon.ChangeDatabase(lchangedb)
                Catch ex As Exception
                    ' If the first switch fails, the connection is closed and reopened, and the
                    ' same switch is tried once more. A second failure goes to the outer Catch and
                    ' is shown in the grid.
                    mCon.close()
                    mCon.open()

                    Dim lchangedb As String
                    lchangedb = CmbDatabaseRef.Text
                    If lchangedb.Contains("[") Then
                        lchangedb = lchangedb.Replace("[", "")
                    End If
                    If lchangedb.Contains("]") Then
                        lchangedb = lchangedb.Replace("]", "")
                    End If
                    mCon.ChangeDatabase(lchangedb)
                End Try
            End If

            ' mRunSQLStr always keeps one empty slot at the end. Statements occupy indexes 0 to
            ' UBound-1, and each append writes into the last slot and then grows the array by one.
            ' For example, a single DB2 statement ends with UBound 1 and the statement at index 0.
            ReDim mRunSQLStr(0)
            Dim mRunSQLStr2(0) As String
            Dim lIgnoreResultCheck As Boolean = False
            Dim lWhereClause As String = ""
            Dim lMinObjName As String = ""
            Dim iRows As Integer = 0
            Dim iCursorCnt As Integer = 0
            Dim lColNames As String = ""
            Dim mDataTables(0) As String

            If pExecProc = False Then
                If pExecSQL.Trim = "" Then
                    sSql = IIf(lRED.SelectedText = "", lRED.Text.Trim, lRED.SelectedText.Trim)
                Else
                    sSql = pExecSQL
                End If
            Else
                sSql = pExecProcSQL
            End If

            ' The parsers read from RTxtExport, so it holds exactly the text chosen above.
            RTxtExport.Text = sSql

            ' mRunningSQL is True only while focus moves back to the script box.
            mRunningSQL = True
            lRED.Focus()
            mRunningSQL = False

            Me.Cursor = Cursors.AppStarting
            System.Windows.Forms.Application.DoEvents()

            Me.Cursor = Cursors.AppStarting
            If lRED Is Nothing = False Then
                lRED.Cursor = Cursors.AppStarting
            End If
            lBG_DataGrid.Cursor = Cursors.AppStarting

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Preparing... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            'Parse the script into the statements to run
            sSql = ""
            ' Sybase and SQL Server share one parser. Oracle's parser is told whether the run is a
            ' compile or procedure call. DB2 sends the whole text as a single statement. Any other
            ' server type leaves no statements, so the loop below does nothing.
            If mServType = "Sybase" Or mServType = "SQLServer" Then
                ParseSybaseSQL_New(RTxtExport.Text)
            ElseIf mServType = "Oracle" Then
                ParseOracle_New(RTxtExport.Text, (pCompile Or pExecProc))
            ElseIf mServType = "IBM DB2" Then
                mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = RTxtExport.Text.Trim
                ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
            End If

            Dim iRowsAffected As Integer = 0
            Dim iRowsAffected2 As Integer = 0
            Dim iFieldCount As Integer = 0
            Dim lResultsFound As Boolean = False
            Dim lRowsAffected As Integer = 0

            'Build command text for results based on the sql statement.
            If pExecProc = False Then
                ' With manual commit on Oracle, the first statement starting with insert, update,
                ' delete or merge opens a transaction if none exists. The transaction is saved
                ' against the tree node so later runs reuse it. Only the first matching statement
                ' matters, because the scan stops there.
                If CmbCommit.Text = "Auto Commit Off" And mServType = "Oracle" Then
                    For iLoop3 = 0 To mRunSQLStr.GetUpperBound(0) - 1
                        sSql = mRunSQLStr(iLoop3)
                        'If User has selected manual commit - Then Save Single Transaction Object
                        If sSql.Trim <> "" Then
                            ' The match uses the statement's first word after trimming, so '
                            ' UPDATE emp ...' matches while an update inside a PL/SQL block does
                            ' not.
                            If (mServType = "Oracle") And (Mid(sSql.Trim, 1, 6).ToLower() = "insert" Or Mid(sSql.Trim, 1, 6).ToLower() = "update" Or Mid(sSql.Trim, 1, 6).ToLower() = "delete" Or Mid(sSql.Trim, 1, 5).ToLower() = "merge") Or (mServType <> "Oracle") And (sSql.ToLower.Contains("insert ") Or sSql.ToLower.Contains("update ") Or sSql.ToLower.Contains("delete ") Or sSql.ToLower.Contains("merge ")) Then
                                CloseDBReader(Nothing)
                                If mTransaction Is Nothing Then
                                    mTransaction = mCon.BeginTransaction()
                                    SaveTransObj(TVObjects.SelectedNode, mTransaction)
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' A trailing SET NOCOUNT OFF resets that session option after the user's
                ' statements. The 16-space padding lets the logging step recognize this exact
                ' entry, and lSchemaOnly keeps its results out of the grid.
                If mServType = "Sybase" Then
                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOCOUNT OFF" & Space(16)
                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                    lSchemaOnly = True
                End If

                ' SQL Server gets a trailing SET NOEXEC OFF so that a script which turned NOEXEC
                ' on does not leave the session that way. Padding and lSchemaOnly work as for
                ' Sybase.
                If mServType = "SQLServer" Then
                    mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = "SET NOEXEC OFF" & Space(16)
                    ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                    lSchemaOnly = True
                End If

                If mServType = "Oracle" Then
                    ' In Oracle plan mode the last statement empties plan_table. In the loop,
                    ' statements come in pairs: an even index whose output is not rendered, then
                    ' an odd index whose rows are shown.
                    If gShowQueryPlan = True Then
                        If gQryPlanStmt.Length > 0 Then
                            gQryPlanStmt = Mid(gQryPlanStmt, 2)
                        End If
                        mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = " DELETE FROM plan_table "
                        ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                        gQryPlanStmt = ""
                    End If
                    ' On an Oracle compile with at least one statement and a full type/owner/name,
                    ' a query for that object's compile errors is appended as the last statement.
                    ' Quotes are doubled, so an owner of O'X is written as 'O''X'.
                    If gShowQueryPlan = False And pCompile = True And mRunSQLStr.GetUpperBound(0) > 0 AndAlso pCompileType.Trim <> "" And pCompileOwner.Trim <> "" And pCompileFileName.Trim <> "" Then
                        mRunSQLStr(mRunSQLStr.GetUpperBound(0)) = " SELECT Text AS ""Error Message"", Line AS ""Line"", Position AS ""Column"", Sequence AS ""Sequence"" FROM " & gOraObjAccess & "ERRORS WHERE TYPE = '" & pCompileType.Replace("'", "''") & "' AND OWNER = '" & pCompileOwner.Replace("'", "''") & "' AND NAME = '" & pCompileFileName.Replace("'", "''") & "' ORDER BY LINE,POSITION,SEQUENCE"
                        ReDim Preserve mRunSQLStr(mRunSQLStr.GetUpperBound(0) + 1)
                    End If
                End If
                If mServType = "IBM DB2" Then

                End If
            End If

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Working... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon

            StsBarPnl1.Icon = StsBarIcon.Icon

            'Dataset for multiple tables
            Dim lDsMulti As New DataSet

            With lBG_DataGrid
                .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)

                'Results Displayed Better With Lines
                ' under Mono a raised border leaves no room for the text in the 18-pixel rows: cells show empty
                If Type.GetType("Mono.Runtime") Is Nothing Then .CellBorderStyle = DataGridViewCellBorderStyle.Raised

                'Allow User To Select Mutliple Rows
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                .MultiSelect = True

                ' Runs every parsed and appended statement in order. The upper bound minus one
                ' skips the empty slot at the end.
                For iLoop3 = 0 To mRunSQLStr.GetUpperBound(0) - 1
                    sSql = mRunSQLStr(iLoop3)
                    sSql = sSql.Trim()

                    lCloseWarning = False
                    ' Statements carrying this marker text are error checks. When the statement
                    ' just before one failed (lOraErrorLine), the check is blanked and not run. A
                    ' check that runs and returns no rows adds nothing to the grid.
                    If mServType = "Oracle" And pCompile = False AndAlso sSql.Contains("-- DBGet Error Check Should BE Checked And IGNORED If THE Result Set IS <<Empty>> --") Then
                        lCloseWarning = True
                        If lOraErrorLine Then sSql = ""
                    End If
                    ' Reset for every statement, so only a failure in the immediately preceding
                    ' statement suppresses an error check.
                    lOraErrorLine = False

                    ' Seeds for the wrapper built around a procedure call: lProcSQL gathers
                    ' DECLAREs for OUT variables and lProcFileName gathers the SELECT that returns
                    ' them afterward.
                    lProcSQL = "DECLARE "
                    lProcFileName = "SELECT "

                    If sSql.Trim() <> "" Then
                        ' In Sybase plan mode the first two statements are not sent, and the
                        ' middle ones go to ExecSybaseQryPlan. The last (trailer) statement takes
                        ' the normal path.
                        If pExecProc = False And mServType = "Sybase" And gShowQueryPlan And iLoop3 < mRunSQLStr.GetUpperBound(0) - 1 Then
                            If iLoop3 >= 2 And iLoop3 < mRunSQLStr.GetUpperBound(0) - 1 Then
                                ExecSybaseQryPlan(sSql, lBG_DataGrid)
                            End If
                        Else

                            Try
                                CloseDBReader(Nothing)
                                If mServType = "Oracle" Then
                                    ' DBMS_OUTPUT is turned on before each Oracle statement and
                                    ' read after each of its result sets, so PL/SQL output appears
                                    ' in the grid.
                                    Ora_DBMS_OUTPUT_ENABLE(mCon, mLocalCommand)
                                End If

                                If pExecProc = False Then
                                    DB_OpenCommand(mCon, mLocalCommand, sSql)
                                Else
                                    DB_OpenCommand(mCon, mLocalCommand, "")
                                    If mServType = "Oracle" Then
                                        mLocalCommand.Connection = mCon
                                        ' Oracle procedure names get their last part quoted to
                                        ' keep its case: 'SCOTT.MyProc' becomes SCOTT."MyProc".
                                        ' LastIndexOf is 0-based and Mid is 1-based, which is why
                                        ' the first part takes that many characters and the second
                                        ' part starts two positions later.
                                        If sSql.Contains(".") Then
                                            sSql = Mid(sSql, 1, sSql.LastIndexOf(".")).Trim() & ".""" & Mid(sSql, sSql.LastIndexOf(".") + 2).Trim() & """"
                                        End If
                                        mLocalCommand.Commandtext = sSql
                                        mLocalCommand.CommandType = CommandType.StoredProcedure
                                    ElseIf mServType = "IBM DB2" Then
                                        mLocalCommand.Connection = mCon

                                        ' For DB2 only the text before the last dot is kept, so
                                        ' 'A.B' becomes 'A'.
                                        If sSql.Contains(".") Then
                                            sSql = Mid(sSql, 1, sSql.LastIndexOf("."))
                                        End If
                                        mLocalCommand.Commandtext = sSql
                                        mLocalCommand.CommandType = CommandType.StoredProcedure
                                    End If
                                    ' gExecuteParamArray is indexed (field, parameter). Field 0 is
                                    ' the name, 1 the value, 2 is compared with DEFAULT, 3 is the
                                    ' data type and 4 the direction (IN, IN/OUT, OUT). Nothing
                                    ' entries are changed to empty strings first, so the
                                    ' comparisons below never see Nothing.
                                    lSQLParamString = ""
                                    'Add Parameters to the command
                                    For iLoop1 = 0 To gExecuteParamArray.GetUpperBound(1)
                                        If gExecuteParamArray(0, iLoop1) Is Nothing Then gExecuteParamArray(0, iLoop1) = ""
                                        If gExecuteParamArray(1, iLoop1) Is Nothing Then gExecuteParamArray(1, iLoop1) = ""
                                        If gExecuteParamArray(2, iLoop1) Is Nothing Then gExecuteParamArray(2, iLoop1) = ""
                                        If gExecuteParamArray(3, iLoop1) Is Nothing Then gExecuteParamArray(3, iLoop1) = ""
                                        If gExecuteParamArray(4, iLoop1) Is Nothing Then gExecuteParamArray(4, iLoop1) = ""

                                        ' Oracle procedures skip unnamed rows, because only
                                        ' functions have an unnamed return-value row.
                                        If gExecuteParamArray(0, iLoop1) = "" And pExecProcFunction = "Procedure" And mServType = "Oracle" Then Continue For
                                        ' Only rows that have a data type and are not marked
                                        ' DEFAULT become arguments. A DEFAULT row is left out so
                                        ' the procedure uses its own default.
                                        If gExecuteParamArray(3, iLoop1) <> "" And gExecuteParamArray(2, iLoop1) <> "DEFAULT" Then
                                            If mCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                                                lParameter = New System.Data.Odbc.OdbcParameter
                                                lParameter.ParameterName = gExecuteParamArray(0, iLoop1)
                                            ElseIf mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                                ' ODP.NET parameters come from
                                                ' Get_Ora_DAC_Parameter, and lParameter is an
                                                ' Object, so its members are bound at run time. An
                                                ' unnamed row for a function or non-procedure call
                                                ' is named return_value, and lIsFunction records a
                                                ' real function.
                                                lParameter = Get_Ora_DAC_Parameter()
                                                lParameter.ParameterName = gExecuteParamArray(0, iLoop1)
                                                'Return Values
                                                If lParameter.ParameterName = "" And pExecProcFunction <> "Procedure" Then
                                                    If pExecProcFunction = "Function" Then
                                                        lIsFunction = True
                                                    End If
                                                    lParameter.ParameterName = "return_value"
                                                End If
                                            ElseIf mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                                                lParameter = New System.Data.OracleClient.OracleParameter
                                                lParameter.ParameterName = gExecuteParamArray(0, iLoop1)
                                                'Return Values
                                                If lParameter.ParameterName = "" And pExecProcFunction <> "Procedure" Then
                                                    If pExecProcFunction = "Function" Then
                                                        lIsFunction = True
                                                    End If
                                                    lParameter.ParameterName = "return_value"
                                                End If
                                            ElseIf mCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then
                                            End If

                                            ' SQL Server, and Sybase or DB2 over ODBC, pass
                                            ' arguments as literal text. Each IN value is rendered
                                            ' as a literal, and each OUT name is declared, passed
                                            ' as 'name out' and selected afterward.
                                            If mCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Or (mCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" And (mServType = "Sybase" Or mServType = "IBM DB2")) Then
                                                If gExecuteParamArray(1, iLoop1).ToString <> "<~!@#$%DBGetiSNuLl~!@#$%>" Then
                                                    ' Example: an IN @a int with value 5 and an OUT @b
                                                    ' varchar give 'DECLARE @b varchar', '5,@b out' and
                                                    ' 'SELECT @b'. Once the trailing commas are removed,
                                                    ' these become the DECLARE, EXEC and SELECT lines of
                                                    ' the command.
                                                    If gExecuteParamArray(4, iLoop1).ToUpper.Trim = "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                        lProcSQL = lProcSQL & gExecuteParamArray(0, iLoop1) & " " & gExecuteParamArray(3, iLoop1) & ","
                                                        lSQLParamString = lSQLParamString & gExecuteParamArray(0, iLoop1) & " out" & ","
                                                        lProcFileName = lProcFileName & gExecuteParamArray(0, iLoop1) & ","
                                                    Else
                                                        Select Case gExecuteParamArray(3, iLoop1).ToLower.Trim()
                                                            Case "binary", "bit", "decimal", "double", "decimaln", "float", "floatn", "int", "integer", "intn", "money", "moneyn", "numeric", "numericn", "real", "smallint", "bigint", "smallmoney", "tinyint", "varbinary"
                                                                If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                                    ' Numeric types go through Val, so '12abc' becomes
                                                                    ' 12 and text that is not numeric becomes 0. The
                                                                    ' Case Else branch converts unknown types the same
                                                                    ' way.
                                                                    lSQLParamString = lSQLParamString & Val(gExecuteParamArray(1, iLoop1)) & ","
                                                                End If
                                                            Case "varchar2", "varchar", "nvarchar", "text", "univarchar", "ntext", "sql_variant", "sysname", "clob"
                                                                If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                                    ' String, char and date values are quoted with
                                                                    ' apostrophes doubled, so O'Brien becomes
                                                                    ' 'O''Brien'.
                                                                    lSQLParamString = lSQLParamString & "'" & gExecuteParamArray(1, iLoop1).ToString.Replace("'", "''") & "',"
                                                                End If
                                                            Case "char", "nchar", "unichar", "character"
                                                                If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                                    lSQLParamString = lSQLParamString & "'" & gExecuteParamArray(1, iLoop1).ToString.Replace("'", "''") & "',"
                                                                End If
                                                            Case "date", "daten", "datetime", "datetimn", "smalldatetime", "time", "timen", "timestamp"
                                                                If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                                    lSQLParamString = lSQLParamString & "'" & gExecuteParamArray(1, iLoop1).ToString.Replace("'", "''") & "',"
                                                                End If
                                                            Case Else
                                                                If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                                    lSQLParamString = lSQLParamString & Val(gExecuteParamArray(1, iLoop1)) & ","
                                                                End If
                                                        End Select
                                                    End If
                                                ElseIf gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" And gExecuteParamArray(0, iLoop1) <> "" Then
                                                    'Do Not Include NULL For OUT Variables
                                                    lSQLParamString += "NULL,"
                                                End If
                                                If gExecuteParamArray(0, iLoop1) = "" And (pExecType = "FUNCTIONS" Or lIsFunction) Then If mCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then Continue For
                                            ElseIf mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Or mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                                ' Oracle passes every value through parameter
                                                ' objects, so the literal argument list is cleared.
                                                lSQLParamString = ""
                                                If mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                                                    ' System.Data.OracleClient type mapping. REF and REF
                                                    ' CURSOR become cursor parameters and set
                                                    ' lOraOutputCursor. Composite, boolean, undefined
                                                    ' and [NULL] types are bound as VarChar with size
                                                    ' 4000.
                                                    Select Case gExecuteParamArray(3, iLoop1).ToUpper.Trim
                                                        Case "REF"
                                                            lParameter.OracleType = OracleType.Cursor
                                                            lOraOutputCursor = True
                                                        Case "REF CURSOR"
                                                            lParameter.OracleType = OracleType.Cursor
                                                            lOraOutputCursor = True
                                                        Case "BINARY_DOUBLE"
                                                            lParameter.OracleType = OracleType.Number
                                                        Case "BINARY_FLOAT"
                                                            lParameter.OracleType = OracleType.Float
                                                        Case "BINARY_INTEGER"
                                                            lParameter.OracleType = OracleType.Int32
                                                        Case "FLOAT"
                                                            lParameter.OracleType = OracleType.Float
                                                        Case "LONG"
                                                            lParameter.OracleType = OracleType.LongVarChar
                                                        Case "LONG RAW"
                                                            lParameter.OracleType = OracleType.LongRaw
                                                        Case "NUMBER"
                                                            lParameter.OracleType = OracleType.Number
                                                        Case "ROWID"
                                                            lParameter.OracleType = OracleType.RowId
                                                        Case "UROWID"
                                                            lParameter.OracleType = OracleType.RowId
                                                        Case "VARCHAR"
                                                            lParameter.OracleType = OracleType.VarChar
                                                        Case "VARCHAR2"
                                                            lParameter.OracleType = OracleType.VarChar
                                                        Case "NVARCHAR2"
                                                            lParameter.OracleType = OracleType.NVarChar
                                                        Case "CHAR"
                                                            lParameter.OracleType = OracleType.Char
                                                        Case "NCHAR"
                                                            lParameter.OracleType = OracleType.NChar
                                                        Case "BLOB"
                                                            lParameter.OracleType = OracleType.Blob
                                                        Case "CLOB"
                                                            lParameter.OracleType = OracleType.Clob
                                                        Case "NCLOB"
                                                            lParameter.OracleType = OracleType.NClob
                                                        Case "DATE"
                                                            lParameter.OracleType = OracleType.DateTime
                                                        Case "TIME"
                                                            lParameter.OracleType = OracleType.Timestamp
                                                        Case "TIMESTAMP"
                                                            lParameter.OracleType = OracleType.Timestamp
                                                        Case "TIME WITH TIME ZONE"
                                                            lParameter.OracleType = OracleType.TimestampWithTZ
                                                        Case "TIMESTAMP WITH LOCAL TIME ZONE"
                                                            lParameter.OracleType = OracleType.TimestampWithTZ
                                                        Case "TIMESTAMP WITH TIME ZONE"
                                                            lParameter.OracleType = OracleType.TimestampWithTZ
                                                        Case "INTERVAL DAY TO SECOND"
                                                            lParameter.OracleType = OracleType.IntervalDayToSecond
                                                        Case "INTERVAL YEAR TO MONTH"
                                                            lParameter.OracleType = OracleType.IntervalYearToMonth
                                                        Case "VARRAY"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "RAW"
                                                            lParameter.OracleType = OracleType.Raw
                                                        Case "BFILE"
                                                            lParameter.OracleType = OracleType.BFile
                                                        Case "MLSLABEL" 'MLSLABEL is treated as a string and can be up to 4000 bytes long 
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "OBJECT"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "PL/SQL BOOLEAN"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "PL/SQL RECORD"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "PL/SQL TABLE"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "TABLE"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "UNDEFINED"
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                        Case "[NULL]"
                                                            'NULL is not considered a datatype
                                                            lParameter.OracleType = OracleType.VarChar
                                                            lParameter.size = 4000
                                                    End Select
                                                ElseIf mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                                    ' ODP.NET mapping works the same way, but the type
                                                    ' is looked up by its name string through
                                                    ' Get_Ora_DAC_OracleDBType. Note that NUMBER and the
                                                    ' ROWID types map to Double here.
                                                    Select Case gExecuteParamArray(3, iLoop1).ToUpper.Trim
                                                        Case "REF"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("RefCursor")
                                                            lOraOutputCursor = True
                                                        Case "REF CURSOR"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("RefCursor")
                                                            lOraOutputCursor = True
                                                        Case "BINARY_DOUBLE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "BINARY_FLOAT"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "BINARY_INTEGER"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Int32")
                                                        Case "FLOAT"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "LONG"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Long")
                                                        Case "LONG RAW"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("LongRaw")
                                                        Case "NUMBER"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "ROWID"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "UROWID"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Double")
                                                        Case "VARCHAR"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("VarChar2")
                                                        Case "VARCHAR2"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("VarChar2")
                                                        Case "NVARCHAR2"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("NVarchar2")
                                                        Case "CHAR"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Char")
                                                        Case "NCHAR"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("NChar")
                                                        Case "BLOB"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Blob")
                                                        Case "CLOB"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Clob")
                                                        Case "NCLOB"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("NClob")
                                                        Case "DATE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Date")
                                                        Case "TIME"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("TimeStamp")
                                                        Case "TIMESTAMP"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("TimeStamp")
                                                        Case "TIME WITH TIME ZONE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("TimeStampTZ")
                                                        Case "TIMESTAMP WITH LOCAL TIME ZONE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("TimeStampTZ")
                                                        Case "TIMESTAMP WITH TIME ZONE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("TimeStampTZ")
                                                        Case "INTERVAL DAY TO SECOND"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("IntervalDS")
                                                        Case "INTERVAL YEAR TO MONTH"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("IntervalYM")
                                                        Case "VARRAY"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "RAW"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Raw")
                                                        Case "BFILE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("BFile")
                                                        Case "MLSLABEL"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "OBJECT"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "PL/SQL BOOLEAN"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "PL/SQL RECORD"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "PL/SQL TABLE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "TABLE"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "UNDEFINED"
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                        Case "[NULL]"
                                                            'NULL is not considered a datatype
                                                            lParameter.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                                                            lParameter.size = 4000
                                                    End Select
                                                End If

                                                ' Values are set only for non-OUT rows. Numeric
                                                ' types use Val, string types also get size 4000 so
                                                ' OUT values fit, and dates are parsed by CDate,
                                                ' which throws on bad text. The null marker gives a
                                                ' nullable DBNull parameter.
                                                If gExecuteParamArray(1, iLoop1).ToString <> "<~!@#$%DBGetiSNuLl~!@#$%>" Then
                                                    Select Case gExecuteParamArray(3, iLoop1).ToUpper.Trim
                                                        Case "BINARY_DOUBLE", "BINARY_FLOAT", "BINARY_INTEGER", "FLOAT", "LONG", "LONG RAW", "NUMBER", "ROWID", "UROWID"
                                                            If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" Then
                                                                lParameter.Value = Val(gExecuteParamArray(1, iLoop1))
                                                            End If
                                                        Case "VARCHAR", "VARCHAR2", "NVARCHAR2"
                                                            If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" Then
                                                                lParameter.Value = gExecuteParamArray(1, iLoop1).ToString
                                                            End If
                                                            lParameter.size = 4000
                                                        Case "CHAR", "NCHAR"
                                                            If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" Then
                                                                lParameter.Value = gExecuteParamArray(1, iLoop1).ToString
                                                            End If
                                                            lParameter.size = 4000
                                                        Case "DATE", "TIME", "TIMESTAMP"
                                                            If gExecuteParamArray(4, iLoop1).ToUpper.Trim <> "OUT" Then
                                                                lParameter.Value = CDate(gExecuteParamArray(1, iLoop1).ToString)
                                                            End If
                                                    End Select
                                                Else
                                                    lParameter.IsNullable = True
                                                    lParameter.Value = System.DBNull.Value
                                                End If

                                                ' The unnamed row of a function becomes the return
                                                ' value. Other rows follow the direction text, and
                                                ' anything that is not IN or IN/OUT is bound as
                                                ' Output.
                                                If gExecuteParamArray(0, iLoop1) = "" And (pExecType = "FUNCTIONS" Or lIsFunction = True) Then
                                                    lParameter.Direction = ParameterDirection.ReturnValue
                                                Else
                                                    'OUT,INOUT,IN
                                                    Select Case gExecuteParamArray(4, iLoop1).ToUpper.Trim
                                                        Case "IN"
                                                            lParameter.Direction = ParameterDirection.Input
                                                        Case "IN/OUT"
                                                            lParameter.Direction = ParameterDirection.InputOutput
                                                        Case "OUT"
                                                            lParameter.Direction = ParameterDirection.Output
                                                        Case Else
                                                            lParameter.Direction = ParameterDirection.Output
                                                    End Select
                                                End If

                                                If Not lParameter Is Nothing Then
                                                    mLocalCommand.Parameters.Add(lParameter)
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' Drops the trailing comma when OUT variables were declared.
                                    ' Without any, both the DECLARE and the SELECT wrappers are
                                    ' blanked so the call runs alone.
                                    If lProcSQL <> "DECLARE " And lProcSQL.Length > 0 Then
                                        If Mid(lProcSQL, lProcSQL.Length) = "," Then
                                            lProcSQL = Mid(lProcSQL, 1, lProcSQL.Length - 1)
                                            lProcFileName = Mid(lProcFileName, 1, lProcFileName.Length - 1)
                                        End If
                                    Else
                                        lProcSQL = ""
                                        lProcFileName = ""
                                    End If

                                    '---For Procedures with named output parameters---
                                    If lSQLParamString.Length > 0 Then
                                        If Mid(lSQLParamString, lSQLParamString.Length) = "," Then
                                            lSQLParamString = Mid(lSQLParamString, 1, lSQLParamString.Length - 1)
                                        End If
                                    End If

                                    ' Non-Oracle calls replace the prepared command with a text
                                    ' command. Sybase and SQL Server get the DECLARE, then 'EXEC
                                    ' name args', then the SELECT. DB2 gets the DECLARE, then
                                    ' 'CALL name (args);', then the SELECT.
                                    If mServType <> "Oracle" Then
                                        If mServType = "IBM DB2" Then
                                            If lSQLParamString <> "" Then
                                                sSql = sSql.Trim & " (" & lSQLParamString & ");"
                                            End If
                                            sSql = lProcSQL & vbCrLf & " CALL " & sSql & vbCrLf & " " & lProcFileName
                                            mLocalCommand = New OdbcCommand(sSql, mCon)
                                        Else
                                            If lSQLParamString <> "" Then
                                                sSql = sSql.Trim & " " & lSQLParamString
                                            End If
                                            sSql = lProcSQL & vbCrLf & " EXEC " & sSql & vbCrLf & " " & lProcFileName
                                            If mServType = "Sybase" Then
                                                mLocalCommand = New OdbcCommand(sSql, mCon)
                                            Else
                                                mLocalCommand = New SqlCommand(sSql, mCon)
                                            End If
                                        End If
                                    End If
                                End If

                                ' An open manual-commit transaction is attached to every command
                                ' except ODP.NET ones.
                                If mCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" AndAlso mTransaction IsNot Nothing Then
                                    mLocalCommand.Transaction = mTransaction
                                End If

                                ' Logging skips plan mode, the compile-error query in the last
                                ' slot of a compile, and the padded Sybase and SQL Server
                                ' trailers.
                                If gShowQueryPlan = False And gLogSQL AndAlso (pCompile = False Or Not (pCompile And iLoop3 = mRunSQLStr.GetUpperBound(0) - 1)) AndAlso Not (mServType = "Sybase" And mRunSQLStr(iLoop3) = "SET NOCOUNT OFF" & Space(16) Or mServType = "SQLServer" And mRunSQLStr(iLoop3) = "SET NOEXEC OFF" & Space(16)) Then
                                    LogSQL(gLogFilePath, CmbServerRef.Text, sSql)
                                End If

                                ' A zero or non-numeric timeout (Val gives 0) becomes 180, since
                                ' the command timeout is in seconds.
                                If Val(mConnectionTimeOut) = 0 Then
                                    mConnectionTimeOut = 180
                                End If
                                mLocalCommand.CommandTimeout = mConnectionTimeOut

                                ' These per-statement flags and message buffers start empty, and
                                ' each result set below reads them.
                                mOraDBMSOutputFound = False
                                mSQLServerPrintMsgs = ""
                                mSybasePrintMsgs = ""

                                Me.Cursor = Cursors.WaitCursor
                                ' The statement runs on a worker thread. The UI thread polls it,
                                ' updating elapsed seconds and pumping events so Cancel can be
                                ' clicked. Cancel aborts the thread.
                                RunSQLThread = New Thread(AddressOf ExecuteSQLQuery)
                                Me.Cursor = Cursors.WaitCursor
                                RunSQLThread.Start()
                                Me.Cursor = Cursors.WaitCursor
                                Do While RunSQLThread.IsAlive
                                    If mCancelRun Then
                                        StsBarPnl1.Text = "Cancelling..."
                                        StsBarPnl1.Icon = StsBarIcon.Icon
                                        RunSQLThread.Abort()
                                        Exit Do
                                    End If
                                    lElapseTime = DateTime.Now - lStartTime
                                    StsBarPnl8.Text = Format(lElapseTime.TotalMilliseconds / 1000, "F").ToString & " Sec(s)"
                                    System.Windows.Forms.Application.DoEvents()
                                Loop
                                ' After a cancel, the statement loop is left and the Finally block
                                ' disposes the command and reader.
                                If mCancelRun Then
                                    StsBarPnl1.Text = "Cancelling..."
                                    StsBarPnl1.Icon = StsBarIcon.Icon
                                    If RunSQLThread.IsAlive Then
                                        RunSQLThread.Abort()
                                    End If
                                    System.Windows.Forms.Application.DoEvents()
                                    Exit For
                                End If

                                'Display the values of output parameters
                                lOraOutputParam = False
                                Dim lOraOutputParamVal As Object
                                ' Output values are shown as rows named after their parameter,
                                ' with missing or DBNull values shown as [NULL]. Cursor parameters
                                ' are skipped because their rows come back through the reader.
                                ' Showing any output value makes the function return False.
                                If mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                    For iLoop1 = 0 To mLocalCommand.Parameters.Count - 1
                                        If mLocalCommand.Parameters(iLoop1).OracleDBType <> Get_Ora_DAC_OracleDBType("RefCursor") Then
                                            If mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.InputOutput Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.Output Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.ReturnValue Then
                                                lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                                If lOraOutputParamVal Is Nothing Then
                                                    lOraOutputParamVal = "[NULL]"
                                                Else
                                                    lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                                End If
                                                ButRunSQL = False
                                                DisplayErrorInGrid(IIf(IsDBNull(lOraOutputParamVal), "[NULL]", lOraOutputParamVal.ToString), lBG_DataGrid, IIf(IsDBNull(mLocalCommand.Parameters(iLoop1).ParameterName), "", mLocalCommand.Parameters(iLoop1).ParameterName.ToString), True)
                                                lResultsFound = True
                                                lOraOutputParam = True
                                            End If
                                        End If
                                    Next
                                ElseIf mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Or mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                    For iLoop1 = 0 To mLocalCommand.Parameters.Count - 1
                                        If mLocalCommand.Parameters(iLoop1).OracleType <> OracleType.Cursor Then
                                            If mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.InputOutput Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.Output Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.ReturnValue Then
                                                lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                                If lOraOutputParamVal Is Nothing Then
                                                    lOraOutputParamVal = "[NULL]"
                                                Else
                                                    lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                                End If
                                                ButRunSQL = False
                                                DisplayErrorInGrid(IIf(IsDBNull(lOraOutputParamVal), "[NULL]", lOraOutputParamVal.ToString), lBG_DataGrid, IIf(IsDBNull(mLocalCommand.Parameters(iLoop1).ParameterName), "", mLocalCommand.Parameters(iLoop1).ParameterName.ToString), True)
                                                lResultsFound = True
                                                lOraOutputParam = True
                                            End If
                                        End If
                                    Next
                                Else
                                    For iLoop1 = 0 To mLocalCommand.Parameters.Count - 1
                                        If mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.InputOutput Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.Output Or mLocalCommand.Parameters(iLoop1).Direction = ParameterDirection.ReturnValue Then
                                            lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                            If lOraOutputParamVal Is Nothing Then
                                                lOraOutputParamVal = "[NULL]"
                                            Else
                                                lOraOutputParamVal = mLocalCommand.Parameters(iLoop1).Value
                                            End If
                                            ButRunSQL = False
                                            DisplayErrorInGrid(IIf(IsDBNull(lOraOutputParamVal), "[NULL]", lOraOutputParamVal.ToString), lBG_DataGrid, IIf(IsDBNull(mLocalCommand.Parameters(iLoop1).ParameterName), "", mLocalCommand.Parameters(iLoop1).ParameterName.ToString), True)
                                            lResultsFound = True
                                            lOraOutputParam = True
                                        End If
                                    Next
                                End If

                                ' In a compile run, the last statement is the compile-error query.
                                ' No rows means a clean compile: a success line is shown, the
                                ' result is True and the loop ends. Otherwise a failure line is
                                ' shown and the error rows follow through the normal rendering.
                                If pCompile And iLoop3 = mRunSQLStr.GetUpperBound(0) - 1 Then
                                    If mLocalReader.HasRows = False Then
                                        ButRunSQL = True
                                        DisplayErrorInGrid("The command completed with no results returned", lBG_DataGrid, "", True)
                                        lResultsFound = True
                                        Exit For
                                    End If
                                    DisplayErrorInGrid("The command completed with compilation errors", lBG_DataGrid, "", True)
                                    lResultsFound = True
                                    ButRunSQL = False
                                End If

                                ' Results are rendered unless they come from the first two
                                ' statements of a SQL Server or Sybase plan run, or from the
                                ' trailer of a lSchemaOnly run.
                                If Not ((mServType = "SQLServer" Or mServType = "Sybase") And iLoop3 <= 1 And gShowQueryPlan) And (lSchemaOnly = False Or lSchemaOnly And iLoop3 < mRunSQLStr.GetUpperBound(0) - 1) Then
                                    ' pQryError is read after the worker finishes. On Oracle plan
                                    ' runs, an error in the final plan_table delete is not shown.
                                    ' An error in an even-index statement advances the counter so
                                    ' its odd partner is skipped.
                                    If pQryError Then
                                        lResultsFound = True
                                        If Not (mServType = "Oracle" And gShowQueryPlan And iLoop3 = mRunSQLStr.GetUpperBound(0) - 1) Then
                                            ButRunSQL = False
                                            DisplayErrorInGrid(pQryErrorMsg, lBG_DataGrid, "", False)
                                            If lCloseWarning = False And mServType = "Oracle" Then
                                                lOraErrorLine = True
                                            End If
                                        End If
                                        If mServType = "Oracle" And gShowQueryPlan And iLoop3 Mod 2 = 0 And iLoop3 < mRunSQLStr.GetUpperBound(0) - 1 Then
                                            iLoop3 = iLoop3 + 1
                                        End If
                                    ElseIf mServType <> "Oracle" Or mServType = "Oracle" And gShowQueryPlan = False Or mServType = "Oracle" And gShowQueryPlan And iLoop3 Mod 2 <> 0 And iLoop3 < mRunSQLStr.GetUpperBound(0) - 1 Then
                                        iRowsAffected = 0
                                        ' When gExecNonQuery is set, the count from the reader is
                                        ' not taken, and the value from the previous statement (or
                                        ' -1) stays.
                                        If gExecNonQuery = False Then
                                            iTotalRowsAffected = mLocalReader.RecordsAffected
                                        End If
                                        If iTotalRowsAffected <> -1 Then
                                            ' Statements starting with COMMIT, CREATE, DECLARE,
                                            ' ALTER, BEGIN, ROLLBACK, DROP, GRANT or REVOKE report
                                            ' no row count. For example, 'create table t ...' ends
                                            ' as 'The command completed with no results returned'.
                                            If Mid(sSql.ToUpper.Trim, 1, 6) = "COMMIT" Or Mid(sSql.ToUpper.Trim, 1, 6) = "CREATE" Or Mid(sSql.ToUpper.Trim, 1, 7) = "DECLARE" Then
                                                iTotalRowsAffected = -1
                                            End If
                                            If Mid(sSql.ToUpper.Trim, 1, 5) = "ALTER" Or Mid(sSql.ToUpper.Trim, 1, 5) = "BEGIN" Then
                                                iTotalRowsAffected = -1
                                            End If
                                            If Mid(sSql.ToUpper.Trim, 1, 8) = "ROLLBACK" Or Mid(sSql.ToUpper.Trim, 1, 4) = "DROP" Then
                                                iTotalRowsAffected = -1
                                            End If
                                            If Mid(sSql.ToUpper.Trim, 1, 5) = "GRANT" Or Mid(sSql.ToUpper.Trim, 1, 6) = "REVOKE" Then
                                                iTotalRowsAffected = -1
                                            End If
                                        End If

                                        If pCompile = False Or pCompile And iLoop3 = mRunSQLStr.GetUpperBound(0) - 1 Then
                                            ' One pass per result set of the reader. NextResult
                                            ' moves to the next set, and the loop ends when none
                                            ' is left.
                                            Do
                                                If lCloseWarning And mLocalReader.HasRows = False Then
                                                    Exit Do
                                                End If
                                                If mServType = "SQLServer" And mSQLServerPrintMsgs <> "" Then
                                                    DisplayErrorInGrid(mSQLServerPrintMsgs, lBG_DataGrid, "Messages", True)
                                                End If
                                                If mServType = "Sybase" And mSybasePrintMsgs <> "" Then
                                                    DisplayErrorInGrid(mSybasePrintMsgs, lBG_DataGrid, "Messages", True)
                                                End If

                                                ' The first result set of the run gives the grid its
                                                ' column headers. Numeric .NET field types set each
                                                ' column's ValueType so that sorting compares
                                                ' numbers, not text.
                                                If lResultsFound = False And mSQLServerPrintMsgs = "" And mSybasePrintMsgs = "" Then
                                                    'First result set - column names go into the grid header
                                                    For iLoop = 0 To mLocalReader.FieldCount - 1
                                                        .Columns.Add(CStr(iLoop), mLocalReader.GetName(iLoop).ToString.Trim)
                                                        .Columns(iLoop).SortMode = DataGridViewColumnSortMode.Automatic
                                                        If mServType <> "IBM DB2" Then
                                                            Select Case mLocalReader.GetFieldType(iLoop).ToString
                                                                Case "System.Decimal", "System.Int16", "System.Int32", "System.Int64", "System.Single", "System.Double", "System.Byte"
                                                                    .Columns(iLoop).ValueType = Type.GetType(mLocalReader.GetFieldType(iLoop).ToString)
                                                            End Select
                                                        Else
                                                            Dim lDB2NumTypes As String = "SMALLINT INTEGER DECIMAL DOUBLE REAL BIGINT"
                                                            ' DB2 numeric detection is a substring test against
                                                            ' this list of type names.
                                                            If lDB2NumTypes.Contains(mLocalReader.GetDataTypeName(iLoop).ToString) Then
                                                                .Columns(iLoop).ValueType = Type.GetType(mLocalReader.GetFieldType(iLoop).ToString)
                                                            End If
                                                        End If
                                                    Next
                                                    If gShowQueryPlan And mServType <> "Sybase" Then
                                                        .Columns(0).Width = 400
                                                    Else
                                                        .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                                                    End If
                                                Else
                                                    'Further result sets - column names go into a header row
                                                    iLoop = 0
                                                    ' For later result sets, any headers still showing
                                                    ' are moved into a bold first row and blanked. This
                                                    ' way every result set is labeled by a row of its
                                                    ' own. iLoop set to -1 signals that a header was
                                                    ' found.
                                                    For iLoop = 0 To .Columns.Count - 1
                                                        If .Columns(iLoop).HeaderText.Trim <> "" Then
                                                            iLoop = -1
                                                            Exit For
                                                        End If
                                                    Next
                                                    If iLoop = -1 Then
                                                        .Rows.Insert(0)
                                                        For iLoop = 0 To .Columns.Count - 1
                                                            With .Rows(0).Cells(iLoop)
                                                                .Value = lBG_DataGrid.Columns(iLoop).HeaderText
                                                                lBG_DataGrid.Columns(iLoop).HeaderText = ""
                                                                .Style.BackColor = lBG_DataGrid.ColumnHeadersDefaultCellStyle.BackColor
                                                                .Style.Font = New Font(lBG_DataGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                                                                .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                            End With
                                                        Next
                                                    End If

                                                    ' A blank spacer row goes before the new set, then a
                                                    ' bold row of its field names. The grid gains
                                                    ' columns when this set is wider. Sorting is turned
                                                    ' off because rows from different sets now share
                                                    ' columns.
                                                    If mLocalReader.FieldCount > 0 Then
                                                        .Rows.Add()
                                                        .Rows.Add()
                                                        .Rows(.Rows.Count - 1).Resizable = DataGridViewTriState.True
                                                    End If
                                                    For iLoop = 0 To mLocalReader.FieldCount - 1
                                                        If .Columns.Count <= iLoop Then
                                                            .Columns.Add(CStr(iLoop), "")
                                                        End If
                                                        With .Rows(.Rows.Count - 1).Cells(iLoop)
                                                            .Value = mLocalReader.GetName(iLoop).ToString.Trim
                                                            .Style.BackColor = lBG_DataGrid.ColumnHeadersDefaultCellStyle.BackColor
                                                            .Style.Font = New Font(lBG_DataGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                                                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                        End With
                                                        .Columns(iLoop).SortMode = DataGridViewColumnSortMode.NotSortable
                                                    Next
                                                    If iLoop <= .Columns.Count And mLocalReader.FieldCount > 0 Then
                                                        For iLoop = 0 To .Columns.Count - 1
                                                            .Columns(iLoop).SortMode = DataGridViewColumnSortMode.NotSortable
                                                        Next
                                                    End If
                                                End If

                                                ' Updates row count and elapsed time between result
                                                ' sets and checks for a cancel before loading rows.
                                                StsBarPnl3.Text = .Rows.Count.ToString & " Row(s)"
                                                lElapseTime = DateTime.Now - lStartTime
                                                StsBarPnl8.Text = Format(lElapseTime.TotalMilliseconds / 1000, "F").ToString & " Sec(s)"
                                                StsBarPnl1.Icon = StsBarIcon.Icon
                                                System.Windows.Forms.Application.DoEvents()
                                                If mCancelRun Then
                                                    StsBarPnl1.Text = "Cancelling..."
                                                    StsBarPnl1.Icon = StsBarIcon.Icon
                                                    If RunSQLThread.IsAlive Then
                                                        RunSQLThread.Abort()
                                                    End If
                                                    Exit For
                                                End If

                                                iFieldCount = mLocalReader.FieldCount
                                                If mServType = "IBM DB2" Then
                                                    ' Rows of the current set are appended to the grid.
                                                    ' DB2 uses its own loader.
                                                    LoadGridResultRowsDB2(mLocalReader, lBG_DataGrid, iRowsAffected, iFieldCount, lElapseTime, lStartTime)
                                                Else
                                                    LoadGridResultRows(mLocalReader, lBG_DataGrid, iRowsAffected, iFieldCount, lElapseTime, lStartTime)
                                                End If
                                                If mCancelRun Then
                                                    Exit For
                                                End If
                                                lResultsFound = True
                                                iRowsAffected = 0

                                                If mCancelRun Then
                                                    StsBarPnl1.Text = "Cancelling..."
                                                    StsBarPnl1.Icon = StsBarIcon.Icon
                                                    If RunSQLThread.IsAlive Then
                                                        RunSQLThread.Abort()
                                                    End If
                                                    Exit For
                                                End If

                                                If mServType = "Oracle" Then
                                                    Ora_DBMS_OUTPUT_GET(mCon, mLocalCommand, lBG_DataGrid)
                                                End If

                                                ' A statement with no columns and no other output
                                                ' gets a completion line. For example, an UPDATE
                                                ' that changed 3 rows shows '3 row(s) affected.',
                                                ' while a count of -1 shows the 'no results' text.
                                                ' iRowsAffected set to -1 marks that a blank row was
                                                ' just added, so a second spacer is not added.
                                                If iFieldCount = 0 And lOraOutputParam = False And mOraDBMSOutputFound = False And mSQLServerPrintMsgs = "" And mSybasePrintMsgs = "" Then
                                                    If .Columns.Count > 0 And .Rows.Count = 0 Then
                                                        .Rows.Add()
                                                        iRowsAffected = -1
                                                    End If
                                                    If .Columns.Count = 0 Then
                                                        .Columns.Add(CStr(0), "")
                                                    End If
                                                    If .Rows.Count > 0 Then
                                                        If iRowsAffected <> -1 Then
                                                            .Rows.Add()
                                                            iRowsAffected = 0
                                                        End If
                                                        .Rows.Add()
                                                        With .Rows(.Rows.Count - 1).Cells(0)
                                                            .Style.BackColor = lBG_DataGrid.ColumnHeadersDefaultCellStyle.BackColor
                                                        End With
                                                        .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                                                    End If
                                                    If mOraDBMSOutputFound = False And mSQLServerPrintMsgs = "" And mSybasePrintMsgs = "" Then
                                                        .Rows.Add()
                                                        .Rows(.Rows.Count - 1).Resizable = DataGridViewTriState.True
                                                        If iTotalRowsAffected = -1 Then
                                                            ' sSql is reused as the message text here, after the
                                                            ' statement has already been logged and classified.
                                                            sSql = "The command completed with no results returned"
                                                        Else
                                                            sSql = CStr(iTotalRowsAffected) & " row(s) affected."
                                                        End If
                                                        .Rows(.Rows.Count - 1).Cells(0).Value = sSql
                                                        .Columns(0).Width = 400
                                                    End If
                                                End If

                                                StsBarPnl3.Text = .Rows.Count.ToString & " Row(s)"
                                                lElapseTime = DateTime.Now - lStartTime
                                                StsBarPnl8.Text = Format(lElapseTime.TotalMilliseconds / 1000, "F").ToString & " Sec(s)"
                                                StsBarPnl1.Icon = StsBarIcon.Icon
                                                System.Windows.Forms.Application.DoEvents()
                                                If mCancelRun Then
                                                    StsBarPnl1.Text = "Cancelling..."
                                                    StsBarPnl1.Icon = StsBarIcon.Icon
                                                    If RunSQLThread.IsAlive Then
                                                        RunSQLThread.Abort()
                                                    End If
                                                    Exit For
                                                End If
                                                ' Messages are cleared after each result set so the
                                                ' same print output is not shown again with the next
                                                ' one.
                                                mSQLServerPrintMsgs = ""
                                                mSybasePrintMsgs = ""
                                            Loop While mLocalReader.NextResult

                                            ' Shows print messages that arrived after the last
                                            ' result set of the statement.
                                            If mServType = "SQLServer" And mSQLServerPrintMsgs.Trim <> "" Then
                                                DisplayErrorInGrid(mSQLServerPrintMsgs, lBG_DataGrid, "Messages", True)
                                            End If
                                            If mServType = "Sybase" And mSybasePrintMsgs <> "" Then
                                                DisplayErrorInGrid(mSybasePrintMsgs, lBG_DataGrid, "Messages", True)
                                            End If
                                            mSQLServerPrintMsgs = ""
                                            mSybasePrintMsgs = ""
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ' A failure in one statement is shown in the grid, and the loop
                                ' goes on to the next statement. On Oracle, a failure outside an
                                ' error check sets lOraErrorLine, so the check that follows is
                                ' skipped.
                                lResultsFound = True
                                ButRunSQL = False
                                DisplayErrorInGrid(ex.Message, lBG_DataGrid, "", False)
                                If lCloseWarning = False And mServType = "Oracle" Then
                                    lOraErrorLine = True
                                End If
                            End Try
                        End If
                    End If
                Next
            End With

            If lBG_DataGrid Is Nothing = False Then
                ' The grid Tag keeps the elapsed time, and the Finally block copies it to the
                ' status bar.
                lBG_DataGrid.Tag = Format(lElapseTime.TotalMilliseconds / 1000, "F").ToString & " Sec(s)"
            End If
            If mServType = "Oracle" Then
                Ora_DBMS_OUTPUT_DISABLE(mCon, mLocalCommand)
            End If

        Catch ex As Exception

            ' Catches failures outside the per-statement handler, such as a failed database switch
            ' retry. The error is shown in the grid and the result becomes False.
            If lBG_DataGrid Is Nothing = False Then
                lBG_DataGrid.Tag = Format(lElapseTime.TotalMilliseconds / 1000, "F").ToString & " Sec(s)"
            End If
            ButRunSQL = False
            DisplayErrorInGrid(ex.Message, lBG_DataGrid, "", False)

        Finally

            ' The non-query flag lasts for one run only.
            gExecNonQuery = False

            '---Dispose Of Command Object---
            If Not mLocalCommand Is Nothing Then mLocalCommand.Dispose()
            mLocalCommand = Nothing
            CloseDBReader(Nothing)

            ReSETServerVariables()

            ' Temp tables are dropped only after plain SQL runs, not after procedure calls or
            ' compiles, and only when the caller allows it.
            If pExecProc = False And pCompile = False And pDropTempTables Then
                DropTempTables(True, mCon)
            End If

            ResizeGridColumns(lBG_DataGrid)

            Me.Cursor = Cursors.Default
            ' The original status text comes back only if a progress message of this run is still
            ' showing. Any other text set during the run stays.
            If StsBarPnl1.Text = "Preparing... Please wait." Or StsBarPnl1.Text.Trim = "Working... Please wait." Or StsBarPnl1.Text.Trim = "Cancelling..." Or StsBarPnl1.Text = "Closing pending resultset... Please wait." Or StsBarPnl1.Text.Contains("Changing database") Then 'Restore Original Status Msgs
                StsBarPnl1.Text = lSaveStatusMsg
            End If
            StsBarPnl1.Icon = Nothing

            If lRED Is Nothing = False Then
                lRED.Cursor = Cursors.IBeam
            End If
            If Not lBG_DataGrid Is Nothing Then
                lBG_DataGrid.Cursor = Cursors.Default
            End If

            'Change Tab Icon Back to normal state.
            ButCanRun.Enabled = False
            ConMnuCanRun.Enabled = False

            ' SaveTabImgIdx is the tab that was selected when the run began. Its icon is cleared
            ' and its caption restored below.
            TabDisplayNew.TabPages.Item(SaveTabImgIdx).ImageIndex = -1
            ' While a tab with the reserved prefix is selected, Run stays disabled and the time
            ' panel is blanked.
            If Mid(TabDisplayNew.SelectedTab.Name, 1, 10) <> mTabName Then
                ButRun.Enabled = True
                ConMnuRun.Enabled = True
                ConMnuClearResults.Enabled = True

                If mServType = "Oracle" Then
                    CmbCommit.Enabled = True
                End If

                If lBG_DataGrid Is Nothing = False Then
                    StsBarPnl3.Text = lBG_DataGrid.Rows.Count.ToString & " Row(s)"
                    StsBarPnl8.Text = lBG_DataGrid.Tag
                End If

                ' Query plan is re-enabled except when the last selected server type is DB2.
                If mLastSelServerType <> "IBM DB2" Then
                    MnuQueryPlan.Enabled = True
                    ButQueryPlan.Enabled = True
                End If
            Else
                StsBarPnl8.Text = ""
            End If

            lParameter = Nothing
            ' Each action goes back to the state captured before the run, not simply to enabled.
            ButExecProc.Enabled = lExecProc
            ConMnuExecuteProc.Enabled = lExecProc
            ConMnuGenAnonBlock.Enabled = lConMnuGenAnonBlock
            ConMnuSelectFrom.Enabled = lConMnuReport
            ButSelectFrom.Enabled = lConMnuReport
            ConMnuSelectCountFrom.Enabled = lConMnuReport
            ConMnuTruncateTable.Enabled = lConMnuGenerateDatabase
            ButCreateInsert.Enabled = lConMnuGenerateDatabase
            ConMnuCreateInsert.Enabled = lConMnuGenerateDatabase
            ButGenerateInsert.Enabled = lConMnuGenerateDatabase
            ConMnuGenerateInsert.Enabled = lConMnuGenerateDatabase
            ConMnuShowDDL.Enabled = lConMnuShowDDL
            ButShowDDL.Enabled = lConMnuShowDDL
            ConMnuCompile.Enabled = lConMnuCompile
            ButCompile.Enabled = lConMnuCompile
            MnuView.Enabled = lMnuView
            MnuDropTempTables.Enabled = lConMnuDropTempTables

            ' Clearing the cancel flag here keeps a cancel from carrying over into the next run.
            mCancelRun = False

            TabDisplayNew.TabPages.Item(SaveTabImgIdx).Text = lSaveSelTabText

            gSQLExecuting = False
            Me.Cursor = Cursors.Default
            If lBG_DataGrid Is Nothing = False Then
                lBG_DataGrid.Cursor = Cursors.Default
            End If

            ' The log file size is checked only when this run could have written to the log.
            If gShowQueryPlan = False And gLogSQL Then
                CheckLogFileSize(gLogFilePath)
            End If
        End Try

    End Function

End Class
End Namespace
