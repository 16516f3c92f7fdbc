' Turns the rows returned by the insert-select query into literal INSERT statements and writes
' them either to a chosen .sql file or into a new SQL window of the form. The caller must first
' set gCreateInsertSQL (the query) and gInsertSelectColumns (the prefix that each statement starts
' with, to which the values and a closing parenthesis are added). GetConnection supplies mCon. The
' query then runs on RunSQLThread while the UI thread pumps messages, and mLocalReader is read row
' by row afterwards. Statements are buffered and flushed every 1000 rows, with progress and cancel
' checks every 100. The Finally block disposes the commands, closes the reader and file, and
' restores the status bar.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Threading
Imports System.Globalization

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns only the text left in the buffer after the last 1000-row flush, or an empty string
    ''' on early exit or error. The full output goes to the file or the SQL window as it is built.
    ''' </summary>
    Function GenerateInsertStmtswValues(ByVal pTableName As String) As String

        ' Purpose: Generate INSERT SQL statements with VALUES

        Dim mInsertSelect As String = ""
        Dim f As System.IO.FileStream
        Dim mInsertSelectStmts As String = ""
        Dim mUseFile As Boolean = False
        Dim myMsgBoxResult As Byte
        Dim sr As System.IO.StreamWriter
        Dim mActiveRichTextBox As MyRichTextBox = Nothing
        Dim tmpSaveFilename As String = ""
        sr = Nothing
        GenerateInsertStmtswValues = ""

        ' Both globals must be set. If either is empty, the user is never prompted and no query
        ' runs.
        If gCreateInsertSQL = "" Or gInsertSelectColumns = "" Then Exit Function

        Dim rows As Integer = 0
        Try

            ' Sets mCon from the selected tree node. mCon is only checked for Nothing after the
            ' file prompt, so the user is asked even when no connection results.
            GetConnection(Me.TVObjects.SelectedNode, "")

            'Ask user if file or SQL Win result is preffered
            myMsgBoxResult = MessageBox.Show("Do you want to write the Insert Statements to file ?" & Space(4) & vbCrLf & vbCrLf & "'Yes' - Write to file" & vbCrLf & "'No'  - Write in SQL window" & vbCrLf & vbCrLf, gAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' The DialogResult is stored in a Byte and compared with MsgBoxResult, whose Cancel
            ' and Yes members share the same numeric values.
            If myMsgBoxResult = MsgBoxResult.Cancel Then
                Exit Function
            ElseIf myMsgBoxResult = MsgBoxResult.Yes Then
                mUseFile = True

                Try

                    ' The dialog is held as Object and used late-bound, which Option Strict Off
                    ' allows. Any dialog error is swallowed and leaves the file name empty.
                    Dim SaveFileDialog1 As Object = New SaveFileDialog

                    With SaveFileDialog1
                        .DefaultExt = "sql"
                        .FileName = pTableName & "_Insert.sql"
                        .Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"
                        .OverwritePrompt = True
                    End With

                    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        tmpSaveFilename = SaveFileDialog1.FileName
                    End If
                    SaveFileDialog1 = Nothing

                Catch ex1 As Exception

                End Try

                ' Cancelling the save dialog, or a dialog failure, leaves the name empty, so file
                ' mode stops here before any query runs.
                If tmpSaveFilename = "" And mUseFile = True Then
                    Exit Function
                End If

            End If

            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Working... Please wait."
            FrmCreateInsert.StsBarPnl1.Text = "Working... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon
            If mCon Is Nothing Then Exit Function

            Me.Cursor = Cursors.AppStarting

            Dim insertSQL As String = ""
            Dim rowDataValue As String = ""
            Dim tmpFullConName As String = ""
            Dim rowDataType As String = ""
            Dim insertSelAdded As Boolean = False
            Dim numLabelRowAdded As Boolean = False
            Dim fieldCount As Integer = 0
            Dim count As Integer = 0

            sSql = gCreateInsertSQL
            ' The command class is chosen by the connection's full type name. Each branch builds a
            ' command of the matching provider around the same SQL text.
            If mCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                mLocalCommand = New System.Data.Odbc.OdbcCommand(sSql, CType(mCon, OdbcConnection))
            ElseIf mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                mLocalCommand = New System.Data.OracleClient.OracleCommand(sSql, CType(mCon, System.Data.OracleClient.OracleConnection))
            End If
            If mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                mLocalCommand = Get_Ora_DAC_Command(sSql, mCon)
                ' Sets how much LONG column data this provider fetches with each row.
                mLocalCommand.InitialLONGFetchSize = 32767
            End If
            If mCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then
                mLocalCommand = New System.Data.SqlClient.SqlCommand(sSql, CType(mCon, SqlConnection))
            End If
            ' The open transaction, if any, is attached to the command so uncommitted changes are
            ' visible, except for this one provider.
            If mCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
                If Not (mTransaction Is Nothing) Then mLocalCommand.Transaction = mTransaction
            End If
            'IMPORTANT If you set the CommandTimeout to 0, 
            'then the command will block until it is finished execution,
            'or when it throws an internal server process failure exception (time out).
            If Val(mConnectionTimeOut) = 0 Then mConnectionTimeOut = 180
            ' A blank or zero timeout becomes 180 seconds. For example, mConnectionTimeOut "0"
            ' gives Val 0, so the command gets 180.
            mLocalCommand.CommandTimeout = mConnectionTimeOut
            ' The query runs off the UI thread. The loop below waits for it and keeps the form
            ' responsive.
            RunSQLThread = New Thread(AddressOf ExecuteSQLQuery)
            RunSQLThread.Start()

            ' DoEvents lets the Cancel action set gCancelSearch while the query is still
            ' executing.
            While RunSQLThread.IsAlive
                'Loop as long as the thread is alive
                If gCancelSearch = True Then
                    StsBarPnl1.Icon = StsBarIcon.Icon
                    StsBarPnl1.Text = "Cancelling... Please wait."
                    FrmCreateInsert.StsBarPnl1.Text = "Cancelling... Please wait."
                    StsBarPnl1.Icon = StsBarIcon.Icon
                    Me.Cursor = Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                    ' On cancel, the query thread is aborted and everything up to Get_Out is
                    ' skipped, so nothing is written. The Finally block still cleans up.
                    RunSQLThread.Abort()
                    GoTo Get_Out
                Else
                    Me.Cursor = Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                End If
            End While

            If mLocalReader.HasRows = True Then
                gSQLFileLoading = True
            Else
                MessageBox.Show("No records were fetched to create Insert Statements.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                ' An empty result is treated like a cancel, so gCancelSearch stays set for code
                ' that reads it later.
                gCancelSearch = True
                GoTo Get_Out
            End If

            'Delete an existing file if any prior adding the new records
            If mUseFile Then
                Try
                    ' The old file is deleted before opening in Append mode, so output never lands
                    ' after earlier content. Open failures are reported and nothing is written.
                    If File.Exists(tmpSaveFilename) Then
                        File.Delete(tmpSaveFilename)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Error occured while deleting file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End Try
                Try
                    f = New FileStream(tmpSaveFilename, FileMode.Append, FileAccess.Write)
                    sr = New StreamWriter(f)
                    ' Called once with True and no text before any statement is written.
                    LogCreateInsert(sr, True, "")
                Catch ex As Exception
                    MessageBox.Show("Error occured while opening file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    GoTo Get_Out
                End Try
            End If

            'Create the Insert SQL statements
            fieldCount = mLocalReader.FieldCount
            tmpFullConName = mCon.GetType.FullName
            Try
                While mLocalReader.Read
                    insertSQL = gInsertSelectColumns
                    For count = 0 To fieldCount - 1
                        ' Under IBM DB2 the database type name is upper-cased, e.g. "VARCHAR".
                        ' Other servers use the .NET type name, e.g. "System.String". Each kind
                        ' drives its own Select Case further down.
                        If mServType = "IBM DB2" Then
                            rowDataType = mLocalReader.GetDataTypeName(count).ToString
                            rowDataType = rowDataType.ToUpper
                        Else
                            rowDataType = mLocalReader.GetFieldType(count).ToString
                        End If
                        If mServType = "IBM DB2" Then
                            Dim tmpIsNull As Boolean = False
                            ' This is a substring test, so it matches any type name contained in
                            ' "CLOB", including "CLOB" itself. A failed GetString is taken as
                            ' NULL.
                            If "CLOB".Contains(rowDataType) Then
                                Try
                                    If IsDBNull(mLocalReader.GetString(count)) Then tmpIsNull = True
                                Catch
                                    tmpIsNull = True
                                End Try
                            ElseIf "BLOB" = rowDataType Then
                                ' BLOB columns are always written as NULL, whatever they hold.
                                tmpIsNull = True
                            ElseIf IsDBNull(mLocalReader(count)) Then
                                tmpIsNull = True
                            End If
                            If Not tmpIsNull Then
                                If "CLOB".Contains(rowDataType) Then
                                    rowDataValue = mLocalReader.GetString(count)
                                ElseIf TypeOf mLocalReader(count) Is DateTime Then
                                    ' Dates use the round-trip pattern with seven fractional
                                    ' digits so that DateTime.Parse below can read them back
                                    ' without culture issues.
                                    rowDataValue = CDate(mLocalReader(count)).ToString("yyyy-MM-dd'T'HH:mm:ss.fffffff", CultureInfo.InvariantCulture)
                                Else
                                    rowDataValue = mLocalReader(count)
                                End If
                                ' Single quotes are doubled for SQL literals, e.g. O'Brien becomes
                                ' O''Brien. Surrounding spaces are trimmed.
                                rowDataValue = rowDataValue.Replace("'", "''").Trim
                            Else
                                rowDataValue = "NULL"
                            End If
                        ElseIf mServType = "Oracle" And rowDataType = "System.Decimal" Then
                            ' Oracle numbers are read through each provider's own numeric reader.
                            ' Any read failure writes NULL for that column.
                            Try
                                Select Case tmpFullConName
                                    Case "Oracle.DataAccess.Client.OracleConnection"
                                        rowDataValue = mLocalReader.GetOracleDecimal(count).ToString
                                    Case "System.Data.OracleClient.OracleConnection"
                                        rowDataValue = mLocalReader.GetOracleNumber(count).ToString
                                    Case "System.Data.Odbc.OdbcConnection"
                                        rowDataValue = Convert.ToString(mLocalReader.GetDecimal(count), CultureInfo.InvariantCulture)
                                End Select
                            Catch
                                'maybe an 'X' column
                                rowDataValue = "NULL"
                            End Try
                        Else
                            If rowDataType = "System.Byte[]" Then
                                ' A binary value only has to be told apart from NULL here, because
                                ' the output step writes every System.Byte[] column as ''.
                                rowDataValue = IIf(IsDBNull(mLocalReader(count)), "NULL", mLocalReader(count).ToString)
                            Else
                                ' Invariant conversion keeps "." as the decimal separator, so 1.5
                                ' is written as 1.5 even under a comma culture.
                                rowDataValue = IIf(IsDBNull(mLocalReader(count)), "NULL", Convert.ToString(mLocalReader(count), CultureInfo.InvariantCulture))
                            End If
                            rowDataValue = rowDataValue.Replace("'", "''").Trim
                        End If
                        ' Any value whose text is exactly NULL is written unquoted. That includes
                        ' a string column holding that word.
                        If rowDataValue = "NULL" Then
                            insertSQL = insertSQL & "NULL, "
                        ElseIf mServType = "IBM DB2" Then
                            Select Case rowDataType
                                Case "VARCHAR", "CHAR", "CHARACTER", "CLOB", "LONG VARCHAR", "TEXT"
                                    insertSQL = insertSQL & "'" & rowDataValue & "', "
                                Case "SMALLINT", "TINYINT", "INTEGER", "DECIMAL", "DOUBLE", "REAL", "BIGINT"
                                    ' The pattern keeps up to 21 decimals and drops trailing
                                    ' zeros, e.g. 2.50 gives 2.5 and 3.0 gives 3.
                                    If rowDataType = "DOUBLE" Then
                                        Dim long_dbnum As Double = Convert.ToDouble(rowDataValue)
                                        rowDataValue = long_dbnum.ToString("0.#####################", CultureInfo.InvariantCulture)
                                    ElseIf rowDataType = "DECIMAL" Or rowDataType = "REAL" Then
                                        Dim long_dbnum As Decimal = Convert.ToDecimal(rowDataValue)
                                        rowDataValue = long_dbnum.ToString("0.#####################", CultureInfo.InvariantCulture)
                                    End If
                                    insertSQL = insertSQL & rowDataValue & ", "
                                Case "DATE", "DATETIME", "TIMESTAMP", "TIME"
                                    ' The round-trip text is parsed again and printed with an
                                    ' unpadded 24-hour hour and fractional seconds cut to three
                                    ' digits.
                                    insertSQL = insertSQL & "'" & Format(DateTime.Parse(rowDataValue), "yyyy-MM-dd H:mm:ss.fff") & "', "
                                Case "BOOLEAN"
                                    ' Booleans become 1 when the text is "True" and 0 otherwise.
                                    insertSQL = insertSQL & IIf(rowDataValue = "True", "1", "0") & ", "
                                Case Else
                                    insertSQL = insertSQL & "'" & rowDataValue & "', "
                            End Select
                        Else
                            Select Case rowDataType
                                Case "System.String", "System.Char", "System.Text"
                                    insertSQL = insertSQL & "'" & rowDataValue & "', "
                                Case "System.Decimal", "System.Int16", "System.Int32", "System.Int64", "System.Single", "System.Double", "System.SByte", "System.Byte"
                                    insertSQL = insertSQL & rowDataValue & ", "
                                ' The date is taken from the reader again, not from rowDataValue,
                                ' and printed with a 12-hour clock, e.g. hour 13 becomes 01 with
                                ' PM. For Oracle, the TO_TIMESTAMP mask matches that layout.
                                Case "System.Date", "System.DateTime", "System.SmallDateTime", "System.Time"
                                    If mServType = "Oracle" Then
                                        insertSQL = insertSQL & "TO_TIMESTAMP('" & CDate(mLocalReader(count)).ToString("M/dd/yyyy hh:mm:ss.fff tt", CultureInfo.InvariantCulture) & "', 'MM/DD/YYYY HH12:MI:SS.FF3 AM'), "
                                    Else
                                        insertSQL = insertSQL & "'" & CDate(mLocalReader(count)).ToString("M/dd/yyyy hh:mm:ss.fff tt", CultureInfo.InvariantCulture) & "', "
                                    End If
                                Case "System.Boolean"
                                    insertSQL = insertSQL & IIf(rowDataValue = "True", "1", "0") & ", "
                                Case "System.Byte[]"
                                    ' Binary columns that are not NULL are written as an empty
                                    ' string literal.
                                    insertSQL = insertSQL & "'', "
                                Case Else
                                    insertSQL = insertSQL & "'" & rowDataValue & "', "
                            End Select
                        End If
                    Next
                    ' Each value was appended followed by ", ". The last two characters are
                    ' removed and ")" closes the list, e.g. "5, 'O''Brien', " becomes "5,
                    ' 'O''Brien')".
                    insertSQL = Mid(insertSQL, 1, insertSQL.Length - 2)
                    insertSQL = insertSQL & ")"
                    ' The first statement in a buffer starts directly. Later ones are preceded by
                    ' a line break, so each "GO", "/" or ";" terminator sits on its own line.
                    If mInsertSelect = "" Then
                        mInsertSelect = insertSQL & vbCrLf
                    Else
                        mInsertSelect = mInsertSelect & vbCrLf & insertSQL & vbCrLf
                    End If
                    If mServType = "Oracle" Then
                        mInsertSelect = mInsertSelect & "/"
                    ElseIf mServType = "IBM DB2" Then
                        mInsertSelect = mInsertSelect & ";"
                    Else
                        mInsertSelect = mInsertSelect & "GO"
                    End If
                    rows = rows + 1
                    ' Every 100 rows (100, 200, ...) the status is updated and pending UI events
                    ' run, which is where a cancel can be noticed.
                    If rows Mod 100 = 0 Then
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        StsBarPnl1.Text = "Fetched " & rows.ToString & " records... Please wait."
                        FrmCreateInsert.StsBarPnl1.Text = "Fetched " & rows.ToString & " records... Please wait."
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        Me.Cursor = Cursors.AppStarting
                        System.Windows.Forms.Application.DoEvents()
                        If gCancelSearch = True Then
                            StsBarPnl1.Icon = StsBarIcon.Icon
                            StsBarPnl1.Text = "Cancelling... Please wait."
                            FrmCreateInsert.StsBarPnl1.Text = "Cancelling... Please wait."
                            StsBarPnl1.Icon = StsBarIcon.Icon
                            Me.Cursor = Cursors.AppStarting
                            System.Windows.Forms.Application.DoEvents()
                            ' A cancel here jumps to Get_Out1, so statements still in the buffer
                            ' are emitted.
                            RunSQLThread.Abort()
                            GoTo Get_Out1
                        End If
                    End If
                    ' Every 1000 rows the buffer is flushed to the window or the file, keeping the
                    ' in-memory string short.
                    If rows Mod 1000 = 0 Then
                        If insertSelAdded = False And mUseFile = False Then
                            'Add the SQL Window
                            insertSelAdded = True
                            gSQLFileLoading = False
                            ' gSQLFileLoading is cleared only while the window is created and set
                            ' again straight after. The new window is then taken as the active
                            ' rich text box.
                            AddSQLWindow("", pTableName & ".sql", False, False)
                            gSQLFileLoading = True
                            System.Windows.Forms.Application.DoEvents()
                            mActiveRichTextBox = CType(GetActiveControl("RICH", -1), MyRichTextBox)
                        End If
                        'Lock the RichEditBox of the SQL WIN so changes are not triggering things
                        If mUseFile = False Then
                            gFormResize = True
                            gSQLExecuting = True
                            mActiveRichTextBox.Text = mActiveRichTextBox.Text & mInsertSelect
                            gFormResize = False
                            gSQLExecuting = False
                        Else
                            'write to the file here
                            LogCreateInsert(sr, False, mInsertSelect)
                        End If

                        ' The buffer is cleared after each flush. That is why the function's
                        ' return value holds only the rows after the last flush.
                        mInsertSelect = ""

                        'Show correct Row Number Label
                        If numLabelRowAdded = False Then
                            numLabelRowAdded = True
                            If gShowNumLabel = True Then GrdNumActive = CType(GetActiveControl("NUMGRD", -1), DataGridView)
                            If gShowNumLabel = True Then Me.UpdateSetRowNumber(mActiveRichTextBox, False, Nothing, False)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                End While
            Catch ex As Exception
                ' Read errors are reported, then control falls through to Get_Out1, so statements
                ' built so far are still output.
                MessageBox.Show("Error occured while creating Insert Statements.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try

Get_Out1:

            'Add the remaining records to the SQL Window
            GenerateInsertStmtswValues = mInsertSelect
            If gCancelSearch = False Then
                StsBarPnl1.Icon = StsBarIcon.Icon
                StsBarPnl1.Text = "Working... Please wait."
                FrmCreateInsert.StsBarPnl1.Text = "Working... Please wait."
                StsBarPnl1.Icon = StsBarIcon.Icon
            End If
            If GenerateInsertStmtswValues.Trim <> "" Then
                ' With fewer than 1000 rows, no flush has happened yet, so the SQL window is
                ' created here.
                If insertSelAdded = False And mUseFile = False Then
                    'Add the SQL Window
                    insertSelAdded = True
                    gSQLFileLoading = False
                    AddSQLWindow("", pTableName & ".sql", False, False)
                    gSQLFileLoading = True
                    System.Windows.Forms.Application.DoEvents()
                    mActiveRichTextBox = CType(GetActiveControl("RICH", -1), MyRichTextBox)
                End If

                ' If no window is available or file mode is on, the remainder goes to the file
                ' writer instead.
                If mActiveRichTextBox Is Nothing = False And mUseFile = False Then
                    'Lock the RichEditBox of the SQL WIN so changes are not triggering things
                    gFormResize = True
                    gSQLExecuting = True
                    mActiveRichTextBox.Text = mActiveRichTextBox.Text & GenerateInsertStmtswValues
                    gFormResize = False
                    gSQLExecuting = False
                Else
                    'Write to the file here
                    LogCreateInsert(sr, False, GenerateInsertStmtswValues)
                End If

            End If

            If gShowNumLabel = True Then GrdNumActive = CType(GetActiveControl("NUMGRD", -1), DataGridView)
Get_Out:

        Catch ex As Exception
            ' Any unexpected failure clears the result and marks the run as cancelled.
            mInsertSelect = ""
            GenerateInsertStmtswValues = ""
            gCancelSearch = True
            MessageBox.Show("Unable to fetch records to create Insert Statements.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Finally
            ' Runs on every path, including the early Exit Function and GoTo exits, so the
            ' commands and the reader are always released.
            If Not mLocalCommand Is Nothing Then mLocalCommand.Dispose()
            mLocalCommand = Nothing
            If Not mCommand Is Nothing Then mCommand.Dispose()
            mCommand = Nothing
            CloseDBReader(Nothing)
            If Not mActiveRichTextBox Is Nothing And mUseFile = False Then
                If gShowNumLabel = True Then Me.UpdateSetRowNumber(mActiveRichTextBox, False, Nothing, False)
                If mHighlightKeywords = True Then
                    ' Keyword coloring only runs when the text has at most 3001 lines.
                    If mActiveRichTextBox.Lines.Length <= 3001 Then ColorCodeKeywords(mActiveRichTextBox, False)
                End If
                Me.PushUndoBufferItems(mActiveRichTextBox, True)
            End If
            If mUseFile Then
                Try
                    ' Close errors are ignored. sr can still be Nothing if opening the file
                    ' failed.
                    sr.Close()
                Catch
                End Try
            End If
            ' Resets the loading flag, the status text, the icon and the cursor for both forms.
            gSQLFileLoading = False
            StsBarPnl1.Text = "Ready"
            FrmCreateInsert.StsBarPnl1.Text = "Ready"
            StsBarPnl1.Icon = Nothing
            Me.Cursor = Cursors.Default
        End Try

    End Function

End Class
End Namespace
