' Copies the rows of a source table on one server into a target table on another by reading them
' with a data reader and sending generated INSERT statements. StartDataTransfer finds both server
' nodes among the children of the first four top-level nodes of TVObjects. It tells Oracle and DB2
' apart by the node's full path, opens both connections through GetTransferConnection and probes
' the target column types with an empty SELECT. It then runs the optional pre SQL, the row loop
' and the optional post SQL, in that order. The form-level connection, command, reader and
' transaction fields are shared with the helper routines and released in the Finally block, while
' progress and cancellation pass through FrmDataTransfer's status panels, DoEvents and
' gCancelSearch.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports System.Globalization

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Row values are appended straight after pInsertSQL and closed with ")", so pInsertSQL has to
    ''' end where the VALUES list opens, such as "INSERT INTO db.T (A, B) VALUES (".
    ''' pTargetColumnsDataType is a "~"-joined list of target column types ending in "~". It is
    ''' replaced whenever the type probe below succeeds. pSourceRecordCountStmt, pPreTargetSQL and
    ''' pPostTargetSQL are skipped when empty, and pLogSQL writes every statement sent to the daily
    ''' log file.
    ''' </summary>
    Sub StartDataTransfer(ByVal pSourceServerName As String, _
                          ByVal pSourceDB As String, _
                          ByVal pSourceTable As String, _
                          ByVal pTargetServerName As String, _
                          ByVal pTargetDB As String, _
                          ByVal pTargetTable As String, _
                          ByVal pTargetColumnsDataType As String, _
                          ByVal pSelectSQL As String, _
                          ByVal pInsertSQL As String, _
                          ByVal pSourceRecordCountStmt As String, _
                          ByVal pPreTargetSQL As String, _
                          ByVal pPostTargetSQL As String, _
                          ByVal pLogSQL As Boolean)

        ' The wait cursor covers the node lookups and connection setup. Once the transfer work
        ' starts, the cursor becomes AppStarting, and the Finally block restores the default.
        Cursor = Cursors.WaitCursor

        Dim lCommitMessage As String = ""
        Dim lDataTransferCompletedOK As Boolean = False
        ' These four flags come only from the top-level tree text of each node. They steer how
        ' each field is read and formatted, and whether rows go out one by one (Oracle target) or
        ' in batches.
        Dim lSourceIsOracle As Boolean = False
        Dim lSourceIsDB2 As Boolean = False

        Dim lTargetIsOracle As Boolean = False
        Dim lTargetIsDB2 As Boolean = False
        Dim lExceptionMessage As String = ""
        ' Holds the batch size as a row-count modulus. With a batch size of 100, batches are sent
        ' after rows 100, 200 and so on.
        Dim lBatchCounter As Integer = 0
        Dim lSourceObjDataType As String = ""
        ' Holds the statement currently being executed so the Catch block can show up to 500 of
        ' its characters. It is cleared after each successful execute, so an empty value means the
        ' failure did not happen while a statement was running.
        Dim lLastBatchQueryString As String = ""

        ' Set only after the whole Try body has finished without an exception. It is what lets the
        ' Finally block show the success message.
        Dim lTransferFinished As Boolean = False


        Dim lCursorStartTime As DateTime
        Dim lTransTimeSpan As TimeSpan


        Dim lFieldIndex As Integer
        Dim lFieldIndex1 As Integer
        Dim lSourceFieldIndex As Integer
        Dim lSourceFieldDataType As String
        Dim lFieldData As String
        ' Upper-cased target type names split on "~". The trailing "~" leaves an empty last
        ' element, which is why the field loops stop at GetUpperBound - 1. For example, "A~B~"
        ' splits into three elements and only indexes 0 and 1 are visited.
        Dim lFieldDataType() As String


        ' The same flag first tracks whether the source node was found, and is then reset to track
        ' the target node.
        Dim lTargetServerNodeFound As Boolean
        Dim lRecordCt As Integer

        ' Becomes " \ total" when a count statement is given, so the status reads, for example,
        ' "300 \ 1200 records inserted".
        Dim lTargetRecordCtQualifier As String

        Dim lSourceServerNode As TreeNode
        Dim lTargetServerNode As TreeNode

        Dim lSourceServerType As String

        Dim lLongDesc As String
        Dim lInsertStatementPart As String
        Dim lSourceSQLString As String

        Dim lTimeSpanNode As TreeNode

        Dim lSourceRecordCount As Integer


        Try


            lCursorStartTime = Date.Now
            lSourceRecordCount = 0
            lSourceServerType = ""
            lTargetServerNodeFound = False
            lFieldIndex = 0
            lFieldIndex1 = 0
            lSourceServerNode = Nothing
            lTargetServerNode = Nothing
            lLongDesc = ""
            lSourceFieldDataType = ""
            lFieldData = ""
            lTimeSpanNode = Nothing
            lTargetRecordCtQualifier = ""
            lRecordCt = 0
            lSourceFieldIndex = 0
            lInsertStatementPart = ""

            ' The source server name is matched, trimmed, against each child of top-level nodes 0
            ' to 3 in turn. The first match wins and the later groups are not searched.
            For Each lSourceServerNode In TVObjects.Nodes(0).Nodes()


                If pSourceServerName.Trim = lSourceServerNode.Text.Trim Then

                    lTargetServerNodeFound = True
                    Exit For
                End If

            Next lSourceServerNode

            If lTargetServerNodeFound = False Then
                For Each lSourceServerNode In TVObjects.Nodes(1).Nodes()


                    If pSourceServerName.Trim = lSourceServerNode.Text.Trim Then

                        lTargetServerNodeFound = True
                        Exit For
                    End If


                Next lSourceServerNode
            End If


            If lTargetServerNodeFound = False Then
                For Each lSourceServerNode In TVObjects.Nodes(2).Nodes()


                    If pSourceServerName.Trim = lSourceServerNode.Text.Trim Then

                        lTargetServerNodeFound = True
                        Exit For
                    End If

                Next lSourceServerNode
            End If

            If lTargetServerNodeFound = False Then
                For Each lSourceServerNode In TVObjects.Nodes(3).Nodes()


                    If pSourceServerName.Trim = lSourceServerNode.Text.Trim Then

                        lTargetServerNodeFound = True
                        Exit For
                    End If

                Next lSourceServerNode
            End If

            ' The target is searched only when the source was found, using the same four groups
            ' and trimmed-text rule.
            If lTargetServerNodeFound Then

                lTargetServerNodeFound = False

                For Each lTargetServerNode In TVObjects.Nodes(0).Nodes()


                    If pTargetServerName.Trim = lTargetServerNode.Text.Trim Then
                        lTargetServerNodeFound = True
                        Exit For
                    End If

                Next lTargetServerNode

                If lTargetServerNodeFound = False Then
                    For Each lTargetServerNode In TVObjects.Nodes(1).Nodes()


                        If pTargetServerName.Trim = lTargetServerNode.Text.Trim Then
                            lTargetServerNodeFound = True
                            Exit For
                        End If


                    Next lTargetServerNode
                End If

                If lTargetServerNodeFound = False Then
                    For Each lTargetServerNode In TVObjects.Nodes(2).Nodes()


                        If pTargetServerName.Trim = lTargetServerNode.Text.Trim Then
                            lTargetServerNodeFound = True
                            Exit For
                        End If


                    Next lTargetServerNode
                End If

                If lTargetServerNodeFound = False Then
                    For Each lTargetServerNode In TVObjects.Nodes(3).Nodes()


                        If pTargetServerName.Trim = lTargetServerNode.Text.Trim Then
                            lTargetServerNodeFound = True
                            Exit For
                        End If

                    Next lTargetServerNode
                End If
            End If

            mDataTransferLogged = False

            ' The found flag is what confirms a match, because a For Each control variable keeps
            ' the last node it visited even when no text matched.
            If Not (lSourceServerNode Is Nothing) And Not (lTargetServerNode Is Nothing) And lTargetServerNodeFound Then

                ' The database kind is read from the start of FullPath, that is, the top-level
                ' node text. A path such as "Oracle\X" sets lTargetIsOracle. Sybase and SQLServer
                ' paths set no flag and take the generic formatting paths.
                If Mid(lTargetServerNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                ElseIf Mid(lTargetServerNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                    lTargetIsOracle = True
                ElseIf Mid(lTargetServerNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                ElseIf Mid(lTargetServerNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                    lTargetIsDB2 = True
                End If


                If Mid(lSourceServerNode.FullPath, 1, "Sybase".Length) = "Sybase" Then
                ElseIf Mid(lSourceServerNode.FullPath, 1, "Oracle".Length) = "Oracle" Then
                    lSourceIsOracle = True
                ElseIf Mid(lSourceServerNode.FullPath, 1, "SQLServer".Length) = "SQLServer" Then
                ElseIf Mid(lSourceServerNode.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then
                    lSourceIsDB2 = True
                End If


                ' The code after this call relies on mTransTargetCon being set. The command class
                ' is picked from the connection's runtime type name, and a type not listed here
                ' leaves mTransTargetCommand as it was.
                GetTransferConnection(lTargetServerNode, mTransTargetCon, mTransTargetTransaction, gTransTargetOraObjAccess)

                If mTransTargetCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                    mTransTargetCommand = New OdbcCommand(sSql, CType(mTransTargetCon, OdbcConnection))
                ElseIf mTransTargetCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                    mTransTargetCommand = New OracleClient.OracleCommand(sSql, CType(mTransTargetCon, OracleClient.OracleConnection))
                ElseIf mTransTargetCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                    mTransTargetCommand = Get_Ora_DAC_Command(sSql, mTransTargetCon)

                    ' Miscellaneous Oracle 
                    ' The following property can sometimes have a dramatic impact on
                    ' performance when working with a large number of LONGs through this
                    ' provider.
                    mTransTargetCommand.InitialLONGFetchSize = 32767 'value to improve performance

                ElseIf mTransTargetCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then
                    mTransTargetCommand = New SqlCommand(sSql, CType(mTransTargetCon, SqlConnection))
                End If
                ' With auto-commit off and an Oracle target, a transaction is started only when
                ' none came back with the connection. It is then saved against the node, so the
                ' inserts stay pending and the Finally block reminds the user to commit.
                If Not (gIsAutoCommitOn) And lTargetIsOracle Then
                    If (mTransTargetTransaction Is Nothing) Then

                        mTransTargetTransaction = mTransTargetCon.BeginTransaction()

                        'Got a Transaction for this Conn, store it for later use
                        SaveTransObj(lTargetServerNode, mTransTargetTransaction)

                    End If
                End If

                ' The transaction is attached to the command for every provider except
                ' Oracle.DataAccess.
                If mTransTargetCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
                    If Not (mTransTargetTransaction Is Nothing) Then
                        mTransTargetCommand.Transaction = mTransTargetTransaction
                    End If
                End If

                GetTransferConnection(lSourceServerNode, mTransSourceCon, mTransSourceTransaction, gTransSourceOraObjAccess)

                Me.Cursor = Cursors.AppStarting
                FrmDataTransfer.Cursor = Cursors.AppStarting

                FrmDataTransfer.StsBarPnl1.Text = "Fetching Source record count... Please wait."
                ' Every row of the count statement is read, and the first column of the last row
                ' becomes the displayed total.
                If pSourceRecordCountStmt <> "" Then

                    sSql = pSourceRecordCountStmt
                    DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, sSql, mTransSourceReader)

                    While mTransSourceReader.Read()
                        lTargetRecordCtQualifier = " \ " & mTransSourceReader(0).ToString
                    End While

                End If

                lBatchCounter = gDataTransferBatchsize

                Me.Cursor = Cursors.AppStarting
                FrmDataTransfer.Cursor = Cursors.AppStarting
                System.Windows.Forms.Application.DoEvents()

                ' Exit Sub inside the Try still runs the Finally block, so cleanup happens and,
                ' with gCancelSearch set, the "Data Transfer Terminated." message is shown.
                If gCancelSearch Then Exit Sub

                Me.Cursor = Cursors.AppStarting
                FrmDataTransfer.Cursor = Cursors.AppStarting

                'formulate the Source Data Select Stmt and execute
                sSql = pSelectSQL


                ' The count reader is closed before the select runs on the same source connection,
                ' since a connection generally allows only one open data reader at a time.
                If Not (mTransSourceReader Is Nothing) Then
                    If mTransSourceReader.IsClosed = False Then mTransSourceReader.Close()
                End If


                ' The source command is built for the provider of the source connection, with the
                ' transaction attached below except for Oracle.DataAccess.
                If mTransSourceCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                    mTransSourceCommand = New OdbcCommand(sSql, CType(mTransSourceCon, OdbcConnection))
                ElseIf mTransSourceCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                    mTransSourceCommand = New OracleClient.OracleCommand(sSql, CType(mTransSourceCon, OracleClient.OracleConnection))
                End If

                If mTransSourceCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                    mTransSourceCommand = Get_Ora_DAC_Command(sSql, mTransSourceCon)

                    ' Miscellaneous Oracle 
                    ' The following property can sometimes have a dramatic impact on
                    ' performance when working with a large number of LONGs through this
                    ' provider.
                    mTransSourceCommand.InitialLONGFetchSize = 32767 'value to improve performance

                End If

                If mTransSourceCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then
                    mTransSourceCommand = New SqlCommand(sSql, CType(mTransSourceCon, SqlConnection))
                End If


                If mTransSourceCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
                    If Not (mTransSourceTransaction Is Nothing) Then
                        mTransSourceCommand.Transaction = mTransSourceTransaction
                    End If
                End If

                ' Recorded so that a failure of the source select shows the select text in the
                ' error dialog.
                lLastBatchQueryString = sSql
                mTransSourceCommand.CommandText = sSql


                ' One log file per day, named from GetCurrentDateYMD plus ".log" and placed under
                ' gDataTransferLogFilePath.
                gDataTransferLogFileName = GetCurrentDateYMD() & ".log"


                'formulate the target table Insert String

                lSourceSQLString = pInsertSQL

                Try
                    ' Takes the column list between the first "(" and the last ")". For "INSERT
                    ' INTO db.T (A, B) VALUES (", the first step leaves "A, B) VALUES (".
                    ' LastIndexOf then gives 4, and Mid(...,1,4) yields "A, B".
                    lSourceSQLString = Mid(lSourceSQLString, InStr(lSourceSQLString, "(") + 1).Trim
                    lSourceSQLString = Mid(lSourceSQLString, 1, lSourceSQLString.LastIndexOf(")")).Trim

                    ' The probe selects those columns with WHERE 1 = 2, so it returns no rows but
                    ' still exposes each column's type.
                    If lTargetIsOracle Or lTargetIsDB2 Then
                        lSourceSQLString = "SELECT " & lSourceSQLString & " FROM " & pTargetDB & "." & pTargetTable & " WHERE 1 = 2"

                    Else
                        lSourceSQLString = "SELECT " & lSourceSQLString & " FROM " & pTargetDB & "." & pTargetTable & " WHERE 1 = 2"

                    End If


                    DB_ExecuteReader(mTransTargetCon, mTransTargetCommand, mTransTargetTransaction, lSourceSQLString, mTransTargetReader)

                    lSourceSQLString = ""

                    ' Loop through all fields in the file. 
                    For lFieldIndex = 0 To mTransTargetReader.FieldCount - 1

                        If lTargetIsDB2 Then
                            lSourceSQLString = lSourceSQLString & mTransTargetReader.GetDataTypeName(lFieldIndex).ToString & "~"

                        Else
                            lSourceSQLString = lSourceSQLString & mTransTargetReader.GetFieldType(lFieldIndex).ToString & "~"

                        End If

                    Next

                Catch ex As Exception
                    ' Any failure of the probe empties the list, so the pTargetColumnsDataType
                    ' passed in is kept. The Finally block closes the probe reader, freeing the
                    ' target connection for the pre SQL and the inserts.
                    lSourceSQLString = ""
                Finally
                    CloseDBReader(mTransTargetReader)
                End Try
                'end formulate the target table Insert String

                If lSourceSQLString <> "" Then
                    pTargetColumnsDataType = lSourceSQLString
                End If

                ' The pre SQL is logged under a "-- Pre SQL:" header. Oracle targets get an extra
                ' "/" line, the SQL*Plus terminator that runs the preceding statement.
                If pPreTargetSQL <> "" Then
                    lLastBatchQueryString = pPreTargetSQL

                    If pLogSQL = True Then

                        If lTargetIsOracle Then
                            lLastBatchQueryString = lLastBatchQueryString & vbCrLf & "/"
                        End If
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, "-- Pre SQL:")
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, lLastBatchQueryString)
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, "")

                    End If

                    FrmDataTransfer.StsBarPnl1.Text = "Executing Pre SQL... Please wait."
                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting

                    ' The pre SQL runs on the target command, inside the attached transaction
                    ' where there is one, before the source select is executed.
                    mTransTargetCommand.CommandText = pPreTargetSQL
                    mTransTargetCommand.ExecuteReader()


                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting

                    lLastBatchQueryString = ""

                End If


                ' The source select is executed only now, so target-side pre SQL always runs
                ' before any source row is read.
                mTransSourceReader = mTransSourceCommand.ExecuteReader
                lLastBatchQueryString = ""

                Me.Cursor = Cursors.AppStarting
                FrmDataTransfer.Cursor = Cursors.AppStarting
                FrmDataTransfer.StsBarPnl1.Text = lRecordCt.ToString & lTargetRecordCtQualifier & " records inserted in Target Table... Please wait."
                System.Windows.Forms.Application.DoEvents()
                If gCancelSearch Then Exit Sub

                Me.Cursor = Cursors.AppStarting
                FrmDataTransfer.Cursor = Cursors.AppStarting

                'put the Target datatypes in an array to compare with the Source data type and insert values accordingly
                pTargetColumnsDataType = pTargetColumnsDataType.ToUpper
                lFieldDataType = pTargetColumnsDataType.Split("~"c)

                ' The number of source columns. Target positions at or past this index are filled
                ' with NULL.
                lSourceFieldIndex = mTransSourceReader.FieldCount

                lCursorStartTime = Date.Now

                ' HasRows is checked before any insert. It alone decides whether the Finally block
                ' reports "No records fetched".
                If mTransSourceReader.HasRows = True Then
                    lDataTransferCompletedOK = True
                Else
                    lDataTransferCompletedOK = False
                End If

                ' The provider type name picks the getter used for Oracle decimal columns below.
                lSourceObjDataType = mTransSourceCon.GetType().FullName

                ' Each row is turned into a comma-separated values list in sSql. Source and target
                ' columns are matched by position, not by name, and the target type list sets how
                ' many values are written.
                Do While mTransSourceReader.Read()

                    sSql = ""

                    For lFieldIndex = 0 To (lFieldDataType.GetUpperBound(0) - 1)

                        'Target column count is greater than Source column count
                        'Initialize the extra Target columns to NULL
                        If lFieldIndex >= lSourceFieldIndex Then
                            For lFieldIndex1 = lFieldIndex To lFieldDataType.GetUpperBound(0) - 1
                                lFieldData = "NULL"
                                sSql = sSql & lFieldData & ","
                            Next
                            Exit For
                        End If

                        ' For a DB2 source, lLongDesc holds "True" or "False" as text to flag a
                        ' null value. A CLOB that cannot be read as a string counts as null, and a
                        ' BLOB is always written as NULL, so its content is never copied.
                        If lSourceIsDB2 Then


                            lSourceFieldDataType = mTransSourceReader.GetDataTypeName(lFieldIndex).ToString


                            lLongDesc = CStr(False)

                            If lSourceFieldDataType = "CLOB" Then


                                Try

                                    If IsDBNull(mTransSourceReader.GetString(lFieldIndex)) Then
                                        lLongDesc = CStr(True)
                                    End If

                                Catch ex As Exception
                                    lLongDesc = CStr(True)
                                End Try


                            ElseIf lSourceFieldDataType = "BLOB" Then

                                lLongDesc = CStr(True)

                            Else

                                If IsDBNull(mTransSourceReader(lFieldIndex)) Then
                                    lLongDesc = CStr(True)
                                End If

                            End If

                            ' A non-null DB2 BOOLEAN becomes 1 or 0. Any other value has its
                            ' single quotes doubled and is trimmed, so O'Neil becomes O''Neil
                            ' inside the quoted literal.
                            If Not CBool(lLongDesc) Then

                                If lSourceFieldDataType = "CLOB" Then
                                    lFieldData = mTransSourceReader.GetString(lFieldIndex)
                                Else
                                    lFieldData = mTransSourceReader(lFieldIndex)
                                End If

                                If lSourceFieldDataType = "BOOLEAN" Then
                                    lFieldData = CStr(IIf(lFieldData = "True", "1", "0"))
                                Else
                                    lFieldData = lFieldData.Replace("'", "''").Trim

                                End If

                            Else
                                lFieldData = "NULL"

                            End If


                        Else

                            ' Oracle decimals are read through the provider-specific getter for
                            ' the connection type, and a read error turns the value into NULL. The
                            ' GoTo skips the generic conversion and quote handling below.
                            If lSourceIsOracle And mTransSourceReader.GetFieldType(lFieldIndex).ToString = "System.Decimal" Then


                                Try

                                    Select Case lSourceObjDataType
                                        Case "Oracle.DataAccess.Client.OracleConnection"
                                            lFieldData = mTransSourceReader.GetOracleDecimal(lFieldIndex).ToString

                                        Case "System.Data.OracleClient.OracleConnection"
                                            lFieldData = mTransSourceReader.GetOracleNumber(lFieldIndex).ToString

                                        Case "System.Data.Odbc.OdbcConnection"
                                            lFieldData = mTransSourceReader.GetDecimal(lFieldIndex).ToString

                                    End Select


                                Catch ex As Exception
                                    lFieldData = "NULL"

                                End Try

                                GoTo GetNewFieldDataString
                            End If


                            ' DBNull becomes the literal "NULL", and anything else is converted
                            ' with the invariant culture so decimals keep a "." separator. A text
                            ' value that is exactly "NULL" is also written as SQL NULL, since the
                            ' next steps compare against that text.
                            lFieldData = IIf(IsDBNull(mTransSourceReader(lFieldIndex)), "NULL", Convert.ToString(mTransSourceReader(lFieldIndex), CultureInfo.InvariantCulture))

                            If lFieldData <> "NULL" Then

                                If mTransSourceReader.GetFieldType(lFieldIndex).ToString = "System.Boolean" Then
                                    lFieldData = CStr(IIf(lFieldData = "True", "1", "0"))
                                Else
                                    lFieldData = lFieldData.Replace("'", "''").Trim
                                End If

                            End If

                        End If


' Target of the Oracle decimal GoTo. From here on the value is formatted by the target column's
' type, not the source's.
GetNewFieldDataString:

                        If lFieldData = "NULL" Then
                            sSql = sSql & "NULL" & ","

                        Else

                            Select Case lFieldDataType(lFieldIndex).ToString.ToUpper
                                ' Character types are wrapped in single quotes, relying on the
                                ' quote doubling done above.
                                Case "SYSTEM.STRING", "SYSTEM.CHAR", "SYSTEM.TEXT", "VARCHAR2", "VARCHAR", "CHAR", "TEXT", _
                                    "NVARCHAR", "NCHAR", "NTEXT", "CHARACTER", "CLOB", "LONG VARCHAR"

                                    sSql = sSql & "'" & lFieldData & "'" & ","


                                ' Numeric, bit and boolean targets are written bare when IsNumeric
                                ' accepts the text and quoted otherwise.
                                Case "SYSTEM.DECIMAL", "SYSTEM.INT16", "SYSTEM.INT32", "SYSTEM.INT64", "SYSTEM.SINGLE", "SYSTEM.DOUBLE", "SYSTEM.SBYTE", "SYSTEM.BYTE", _
                                    "DECIMAL", "INT", "INTEGER", "SMALLINT", "BIGINT", "BYTE", "FLOAT", "REAL", "NUMBER", "LONG", "ROWID", "DOUBLE", "NUMERIC", "TINYINT", "BINARY_DOUBLE", "BINARY_FLOAT", "MONEY", _
                                    "BIT", "SYSTEM.BOOLEAN", "BOOLEAN"

                                    If lSourceIsDB2 Then
                                        ' DB2 floating values are rewritten in fixed notation with
                                        ' up to 21 decimals, so "1.5E-05" becomes "0.000015"
                                        ' before the IsNumeric test.
                                        If lSourceFieldDataType = "DOUBLE" Then
                                            ' Remove exponentiation
                                            lFieldData = Convert.ToDouble(lFieldData).ToString("0.#####################", CultureInfo.InvariantCulture)

                                        ElseIf lSourceFieldDataType = "DECIMAL" Or lSourceFieldDataType = "REAL" Then
                                            ' Remove exponentiation
                                            lFieldData = Convert.ToDecimal(lFieldData).ToString("0.#####################", CultureInfo.InvariantCulture)

                                        End If
                                    End If
                                    If IsNumeric(lFieldData) Then
                                        sSql = sSql & lFieldData & ","
                                    Else
                                        sSql = sSql & "'" & lFieldData & "'" & ","
                                    End If

                                Case "SYSTEM.DATE", "SYSTEM.DATETIME", "SYSTEM.SMALLDATETIME", "SYSTEM.TIME", "DATE", "DATETIME", "SMALLDATETIME", "TIMESTAMP", "TIME"


                                    If lTargetIsOracle Then

                                        ' Re-reads the raw source value. A date is written in the
                                        ' mask's layout whatever the current culture; any other
                                        ' value is passed on as its text.
                                        sSql = sSql & "TO_TIMESTAMP('" & If(TypeOf mTransSourceReader(lFieldIndex) Is DateTime, CDate(mTransSourceReader(lFieldIndex)).ToString("M/dd/yyyy hh:mm:ss.fff tt", CultureInfo.InvariantCulture), CStr(mTransSourceReader(lFieldIndex)).Replace("'", "''")) & "', 'MM/DD/YYYY HH12:MI:SS.FF3 AM')" & ","

                                    ElseIf lSourceIsDB2 Then
                                        ' A DB2 source date is parsed from its text and rewritten
                                        ' as "yyyy-MM-dd H:mm:ss.fff". Other targets receive the
                                        ' date text quoted as it was converted.
                                        sSql = sSql & "'" & Format(Date.Parse(lFieldData), "yyyy-MM-dd H:mm:ss.fff") & "'" & ","

                                    Else
                                        sSql = sSql & "'" & lFieldData & "'" & ","

                                    End If
                                ' Any type not listed, including an empty or unknown name, is
                                ' written as a quoted string.
                                Case Else
                                    sSql = sSql & "'" & lFieldData & "'" & ","
                            End Select
                        End If

                    Next
                    ' Swaps the trailing comma for the ")" that closes the VALUES list, so
                    ' "'A',1,NULL," becomes "'A',1,NULL)". An empty type list leaves sSql empty,
                    ' and Mid then rejects the negative length, which lands in the Catch block.
                    sSql = Mid(sSql, 1, sSql.Length - 1) & ")"

                    ' Counts rows built. For Oracle targets these have also been executed, while
                    ' for others they may still be waiting in the pending batch.
                    lRecordCt = lRecordCt + 1

                    ' Oracle targets get one statement per row, executed and optionally logged at
                    ' once. Other targets collect statements in lInsertStatementPart separated by
                    ' CrLf, and DB2 targets add ";" on its own line.
                    If lTargetIsOracle Then
                        lLastBatchQueryString = pInsertSQL & sSql

                        mTransTargetCommand.CommandText = pInsertSQL & sSql

                        If pLogSQL = True Then
                            If lTargetIsOracle Then
                                lLastBatchQueryString = lLastBatchQueryString & vbCrLf & "/"
                            End If
                            LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, lLastBatchQueryString)
                        End If
                        mTransTargetCommand.ExecuteReader()
                        lLastBatchQueryString = ""
                    Else

                        If lTargetIsDB2 Then sSql = sSql & ControlChars.CrLf & ";"
                        lInsertStatementPart = lInsertStatementPart & pInsertSQL & sSql & ControlChars.CrLf

                    End If

                    ' Every lBatchCounter rows, the collected statements go out as one command
                    ' text. The batch size must not be zero, since integer Mod by zero throws and
                    ' the transfer stops in the Catch block.
                    If (lRecordCt Mod lBatchCounter = 0 And Not (lTargetIsOracle)) Then

                        If Not (mTransTargetCommand Is Nothing) Then
                            mTransTargetCommand.Dispose()
                        End If

                        lLastBatchQueryString = lInsertStatementPart


                        ' Only SqlConnection gets a SqlCommand here, and any other connection is
                        ' cast to OdbcConnection. Non-Oracle targets are therefore expected to use
                        ' SqlClient or ODBC.
                        If (mTransTargetCon.GetType().FullName = "System.Data.SqlClient.SqlConnection") Then
                            mTransTargetCommand = New SqlCommand(lInsertStatementPart, CType(mTransTargetCon, SqlConnection))
                        Else
                            mTransTargetCommand = New OdbcCommand(lInsertStatementPart, CType(mTransTargetCon, OdbcConnection))
                        End If


                        If pLogSQL = True Then
                            LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, lLastBatchQueryString)
                        End If
                        'exec target insert
                        mTransTargetCommand.ExecuteReader()
                        lLastBatchQueryString = ""

                        'Update Field Cursor movement execution time
                        lTransTimeSpan = Date.Now - lCursorStartTime

                        ' Elapsed minutes are formatted with "F", so 75 seconds shows as "1.25".
                        ' Cancellation is checked only after each batch.
                        FrmDataTransfer.StsBarPnl2.Text = "Last Transfer: " & lRecordCt.ToString & " records in " & Format(lTransTimeSpan.TotalMinutes, "F").ToString & " mins"


                        FrmDataTransfer.StsBarPnl1.Text = lRecordCt.ToString & lTargetRecordCtQualifier & " records inserted in Target Table... Please wait."
                        lInsertStatementPart = ""
                        System.Windows.Forms.Application.DoEvents()
                        If gCancelSearch Then Exit Do

                    End If

                    'Update Field Cursor movement execution time
                    If (lRecordCt Mod 50 = 0 And lTargetIsOracle) Then

                        lTransTimeSpan = Date.Now - lCursorStartTime


                        FrmDataTransfer.StsBarPnl2.Text = "Last Transfer: " & lRecordCt.ToString & " records in " & Format(lTransTimeSpan.TotalMinutes, "F").ToString & " mins"
                        FrmDataTransfer.StsBarPnl1.Text = lRecordCt.ToString & lTargetRecordCtQualifier & " records inserted in Target Table... Please wait."
                        System.Windows.Forms.Application.DoEvents()
                        If gCancelSearch Then Exit Do


                        Me.Cursor = Cursors.AppStarting
                        FrmDataTransfer.Cursor = Cursors.AppStarting

                    End If
                Loop

                ' Sends the rows left over after the last full batch. When the transfer was
                ' cancelled, these rows are not sent.
                If Not (lInsertStatementPart = "") And Not (gCancelSearch) Then

                    If Not (lTargetIsOracle) Then

                        lLastBatchQueryString = lInsertStatementPart

                        If Not (mTransTargetCommand Is Nothing) Then
                            mTransTargetCommand.Dispose()
                        End If


                        If (mTransTargetCon.GetType().FullName = "System.Data.SqlClient.SqlConnection") Then
                            mTransTargetCommand = New SqlCommand(lInsertStatementPart, CType(mTransTargetCon, SqlConnection))
                        Else
                            mTransTargetCommand = New OdbcCommand(lInsertStatementPart, CType(mTransTargetCon, OdbcConnection))
                        End If

                        If pLogSQL = True Then
                            LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, lLastBatchQueryString)
                        End If

                        'exec last target insert
                        mTransTargetCommand.ExecuteReader()

                        lLastBatchQueryString = ""

                        'Update Field Cursor movement execution time
                        lTransTimeSpan = Date.Now - lCursorStartTime

                    End If
                    lInsertStatementPart = ""
                    'Update Field Cursor movement execution time
                    FrmDataTransfer.StsBarPnl2.Text = "Last Transfer: " & lRecordCt.ToString & " records in " & Format(lTransTimeSpan.TotalMinutes, "F").ToString & " mins"
                    FrmDataTransfer.StsBarPnl1.Text = lRecordCt.ToString & lTargetRecordCtQualifier & " records inserted in Target Table... Please wait."

                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting
                End If

                ' The post SQL gets a new command built for its provider, and the transaction is
                ' attached except for Oracle.DataAccess. It is logged between blank lines under a
                ' "-- Post SQL:" header.
                If pPostTargetSQL <> "" Then

                    If Not (mTransTargetCommand Is Nothing) Then
                        mTransTargetCommand.Dispose()
                    End If


                    lLastBatchQueryString = pPostTargetSQL

                    If (mTransTargetCon.GetType().FullName = "System.Data.SqlClient.SqlConnection") Then
                        mTransTargetCommand = New SqlCommand(pPostTargetSQL, CType(mTransTargetCon, SqlConnection))
                    ElseIf mTransTargetCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                        mTransTargetCommand = New OracleClient.OracleCommand(pPostTargetSQL, CType(mTransTargetCon, OracleClient.OracleConnection))
                    ElseIf mTransTargetCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                        mTransTargetCommand = Get_Ora_DAC_Command(pPostTargetSQL, mTransTargetCon)

                        ' Miscellaneous Oracle 
                        ' The following property can sometimes have a dramatic impact on
                        ' performance when working with a large number of LONGs through this
                        ' provider.
                        mTransTargetCommand.InitialLONGFetchSize = 32767 'value to improve performance

                    Else
                        mTransTargetCommand = New OdbcCommand(pPostTargetSQL, CType(mTransTargetCon, OdbcConnection))

                    End If


                    If mTransTargetCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
                        If Not (mTransTargetTransaction Is Nothing) Then
                            mTransTargetCommand.Transaction = mTransTargetTransaction
                        End If
                    End If


                    If pLogSQL = True Then
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, "")
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, "-- Post SQL:")

                        If lTargetIsOracle Then
                            lLastBatchQueryString = lLastBatchQueryString & vbCrLf & "/"
                        End If
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, lLastBatchQueryString)
                        LogDataTransfer(gDataTransferLogFilePath & gDataTransferLogFileName, "")

                    End If

                    FrmDataTransfer.StsBarPnl1.Text = "Executing Post SQL... Please wait."

                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting

                    'exec target insert
                    mTransTargetCommand.ExecuteReader()

                    Me.Cursor = Cursors.AppStarting
                    FrmDataTransfer.Cursor = Cursors.AppStarting

                    lLastBatchQueryString = ""
                End If

            End If

            ' Reached only when every step above finished without an exception, including the case
            ' where no source node or no target node was found.
            lTransferFinished = True

        Catch ex As Exception
            ' The messages are chosen by matching the exception text. A permission error is shown
            ' from the point where its text starts, and a syntax error near 'set' is reported as a
            ' bad WHERE clause. Otherwise, the statement in flight, cut to its first 500
            ' characters, is shown after the message.
            lExceptionMessage = ex.Message

            If lExceptionMessage.ToLower.Contains("select permission denied") Then

                MessageBox.Show("Error occured while performing data transfer." & vbCrLf & vbCrLf _
                                & VB.Mid(lExceptionMessage, InStr(lExceptionMessage.ToLower, "select permission denied")), _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf lExceptionMessage.ToLower.Contains("incorrect syntax near the keyword 'set'") Then

                MessageBox.Show("Error occured while performing data transfer." & vbCrLf & vbCrLf _
                                & "Incorrect WHERE Clause in Source Table Select statement.", _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf Not lLastBatchQueryString = "" Then

                lLastBatchQueryString = Mid(lLastBatchQueryString, 1, 500) & "... "

                MessageBox.Show("Error occured while performing data transfer." & vbCrLf & vbCrLf & _
                                lExceptionMessage & vbCrLf & vbCrLf & _
                                lLastBatchQueryString & vbCrLf & vbCrLf, _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else
                MessageBox.Show("Error occured while performing data transfer." & vbCrLf & vbCrLf & _
                                lExceptionMessage, _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


        Finally

            ' Each command is disposed inside its own Try, so a failure on the source side does
            ' not stop the target cleanup.
            Try
                FrmDataTransfer.StsBarPnl1.Text = "Disconnecting from Source Table... Please wait."

                If Not (mTransSourceCommand Is Nothing) Then
                    mTransSourceCommand.Dispose()
                End If
                mTransSourceCommand = Nothing
            Catch ex As Exception

            End Try

            If Not (mTransSourceReader Is Nothing) Then
                If mTransSourceReader.IsClosed = False Then mTransSourceReader.Close()
            End If

            FrmDataTransfer.StsBarPnl1.Text = "Disconnecting from Target Table... Please wait."
            Try

                If Not (mTransTargetCommand Is Nothing) Then
                    mTransTargetCommand.Dispose()
                End If
                mTransTargetCommand = Nothing
            Catch ex As Exception

            End Try

            If Not (mTransTargetReader Is Nothing) Then
                If mTransTargetReader.IsClosed = False Then mTransTargetReader.Close()
            End If


            ' CloseDBReader is also called on both readers after the explicit closes above.
            CloseDBReader(mTransSourceReader)
            CloseDBReader(mTransTargetReader)


            Me.Cursor = Cursors.Default
            FrmDataTransfer.Cursor = Cursors.Default

            FrmDataTransfer.StsBarPnl1.Text = "Ready"

            ' The commit reminder is added only when rows existed, auto-commit is off, the target
            ' is Oracle and the post SQL, trimmed and upper-cased, is not exactly COMMIT. For
            ' example, a post SQL of " commit " gives no reminder.
            If lDataTransferCompletedOK Then
                If Not gIsAutoCommitOn And lTargetIsOracle Then
                    If Not (pPostTargetSQL.ToUpper.Trim = "COMMIT") Then
                        lCommitMessage = vbCrLf & vbCrLf & "Auto Commit is OFF. You have to Commit or Rollback the Data Transfer."
                    End If
                ElseIf gIsAutoCommitOn Or (Not (lTargetIsOracle)) Then

                    'do nothing bc autoCommit is on or target db is not Oracle
                End If
            End If

            ' Cancellation takes precedence and keeps the reminder, and "no rows" comes next with
            ' the reminder cleared. Success is reported only when lTransferFinished is set, so
            ' after an exception the Catch dialog is the only message.
            If gCancelSearch Then
                MessageBox.Show("Data Transfer Terminated." & lCommitMessage, _
                                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Not lDataTransferCompletedOK Then
                lCommitMessage = ""
                MessageBox.Show("No records fetched from Source table." & lCommitMessage, _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf lTransferFinished Then
                MessageBox.Show("Data Transfer completed successfully." & lCommitMessage, _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Try

        mDataTransferLogged = False
    End Sub


End Class
End Namespace
