' Looks up the columns of a table for the selected server type (Oracle, IBM DB2, Sybase or
' SQLServer) and lists them in LstColumns. LoadListColumns splits a possibly qualified table name,
' gets a LIST_COLUMNS query from GetDBSQLQuery and reads it through the shared mCon, mCommand and
' mReader fields. When that finds nothing and SQL text was passed in, LoadListColumnsFromAliasMain
' treats the name as an alias, searching the pre text and then the post text.
' LoadListColumnsFromAlias finds the table word written before the alias, builds its own catalog
' query and lists the first table it returns. An error in either lookup leaves the list empty.
Option Explicit On
Imports System.Data.OracleClient
Imports System.Math
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions

Namespace SydeNo
Partial Public Class FrmDBGet
	Inherits System.Windows.Forms.Form
	
    '*** Database Reference

    Private Sub LoadListColumns(ByVal pTable As String, Optional ByVal pFromSelectFrom As Boolean = False, Optional ByVal pPreText As String = "", Optional ByVal pPostText As String = "")
        ' pFromSelectFrom makes Oracle names come back as select-list expressions, and
        ' pPreText/pPostText are SQL texts in which pTable is looked up as an alias when the
        ' direct lookup returns no rows.
        Dim xDBName As String = ""

        Dim i As Integer
        Dim xMultiple As Boolean

        Try
            '*** load column listings.
            LstColumns.Items.Clear()
            ' Sorting is off so rows stay in query order, which the multiple-table check relies on
            ' because it compares each row with the one before it.
            LstColumns.Sorted = False
            Dim xIsOracle As Boolean = False
            Dim xLastTable As String = ""
            xMultiple = False
            i = 0

            '*** make sure connection is open
            GetConnection(TVObjects.SelectedNode, "")
            ' GetConnection is expected to set mCon; when it stays Nothing the method returns, and
            ' the Finally block still runs, so the reader is closed and the cursor reset.
            If mCon Is Nothing Then
                Exit Sub
            End If

            ' The busy cursor is restored to Default in Finally on every exit path.
            Me.Cursor = Cursors.AppStarting

            ' For Oracle and IBM DB2 a dotted name is split at its first dot, so "hr.emp" gives
            ' owner "HR" and table "EMP" in upper case; xIsOracle is set only when no owner was
            ' given, and only then are rows listed with owner and table prefixes.
            If mLastSelServerType = "Oracle" Or mLastSelServerType = "IBM DB2" Then
                If pTable.Contains(".") Then
                    Dim xOwner As String = ""
                    xOwner = Mid(pTable, 1, InStr(pTable, ".") - 1)
                    pTable = Mid(pTable, InStr(pTable, ".") + 1)
                    sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS", "", _
                    pTable.ToUpper.Trim, "", xOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")
                Else
                    sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS", "", _
                    pTable.ToUpper.Trim, "", "", "", gOraObjAccess, 0, 0, "", "", "")
                    xIsOracle = True
                End If
            ElseIf mLastSelServerType = "Sybase" Or mLastSelServerType = "SQLServer" Then
                ' For Sybase and SQLServer the name may be db.owner.table, db..table or two-part;
                ' a two-part name is read as owner.table, so "sales.orders" gives owner "sales"
                ' and no database.
                Dim xTableName As String = pTable
                Dim xOwner As String = ""
                If pTable.Contains(".") Then
                    '*** fully qualified table name, database already known.
                    xDBName = Mid(xTableName, 1, InStr(xTableName, ".") - 1)
                    xTableName = Mid(xTableName, InStr(xTableName, ".") + 1)
                    ' After the first split "db..t" leaves ".t", so a leading dot marks an empty
                    ' owner part, which later defaults to dbo.
                    If Mid(xTableName, 1, 1) = "." Then
                        '*** table was ..table name, meaning empty owner.
                        xTableName = Mid(xTableName, 2)
                        xOwner = ""
                        pTable = xTableName
                    ElseIf xTableName.Contains(".") Then
                        xOwner = Mid(xTableName, 1, InStr(xTableName, ".") - 1)
                        xTableName = Mid(xTableName, InStr(xTableName, ".") + 1)
                        pTable = xTableName
                    Else
                        xOwner = xDBName
                        xDBName = ""
                        pTable = xTableName
                    End If
                End If
                ' With no database in the name, the one selected in CmbDatabaseRef is used unless
                ' it shows the placeholder text; the owner falls back to "dbo" when still empty.
                If CmbDatabaseRef.Text <> "[No Schema Selected]" And xDBName = "" Then
                    xDBName = CmbDatabaseRef.Text
                End If
                If xOwner = "" Then
                    xOwner = "dbo"
                End If

                sSql = GetDBSQLQuery(mLastSelServerType, mConnectionServerType, "", "LIST_COLUMNS", xDBName.Trim, _
                pTable.Trim, "", xOwner.Trim, "", "", 0, 0, "", "", "")
            End If

            '*** Read Records
            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
            ' Only Oracle uses the select-from listing; for other server types pFromSelectFrom
            ' does not change how rows are read here.
            If pFromSelectFrom And mLastSelServerType = "Oracle" Then GoTo selectfrom
            '*** Populate from List
            xLastTable = ""
            xMultiple = False
            While mReader.Read
                ' Rows are listed as owner.table.column, and xMultiple turns true once a row's
                ' owner.table differs from the previous row's, e.g. HR.EMP followed by SCOTT.EMP.
                If xIsOracle Then
                    '*** only display table columns if for oracle AND multiple tables are found
                    If xLastTable <> "" And xLastTable <> mReader("owner").ToString.Trim & "." & _
                    mReader("tblname").ToString.Trim Then xMultiple = True
                    LstColumns.Items.Add(mReader("owner").ToString.Trim & "." & _
                    mReader("tblname").ToString.Trim & "." & mReader("name").ToString.Trim)
                    xLastTable = mReader("owner").ToString.Trim & "." & mReader("tblname").ToString.Trim
                Else
                    LstColumns.Items.Add(mReader("name").ToString)
                End If
            End While
            ' With a single table the prefixes are dropped: Mid is 1-based and LastIndexOf
            ' 0-based, so adding 2 starts just past the last dot; "HR.EMP.ENAME" has its last dot
            ' at index 6 and Mid from 8 gives "ENAME".
            If Not xMultiple And xIsOracle Then
                For i = 0 To LstColumns.Items.Count - 1
                    If LstColumns.Items(i).Contains(".") Then
                        LstColumns.Items(i) = Mid(CStr(LstColumns.Items(i)), LstColumns.Items(i).LastIndexOf(".") + 2)
                    End If
                Next
            End If
            ' An empty result with SQL text given means pTable may be an alias; by now any
            ' Oracle/DB2 owner prefix has already been cut from pTable.
            If LstColumns.Items.Count = 0 And pFromSelectFrom = False And pPreText <> "" Then
                LoadListColumnsFromAliasMain(pTable, pPreText, pPostText)
            End If
            ' Skips the select-from section, which is only for the Oracle select-from case.
            GoTo bypass

selectfrom:
            While mReader.Read
                ' ROWID, BINARY_FLOAT and BINARY_DOUBLE columns are wrapped in TO_NUMBER(...);
                ' every other column is listed by its plain name.
                Select Case mReader("data_type").ToString.ToUpper
                    Case "ROWID", "BINARY_FLOAT", "BINARY_DOUBLE"
                        LstColumns.Items.Add("TO_NUMBER(" & mReader("name").ToString.Trim & ")")
                        Exit Select
                    Case Else
                        LstColumns.Items.Add(mReader("name").ToString)
                        Exit Select
                End Select
            End While
bypass:
        Catch ex As Exception
            ' Any failure, including a query or field-name error, leaves the list empty rather
            ' than partly filled.
            LstColumns.Items.Clear()
        Finally
            ' The reader is closed on every path, including the early return when no connection
            ' exists.
            CloseDBReader(Nothing)
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The pre text is tried first and the post text only if it produced no columns; the first
    ''' check also skips the search when the list already holds entries.
    ''' </summary>
    Private Sub LoadListColumnsFromAliasMain(ByVal pTableLocal As String, Optional ByVal pPreText As String = "", Optional ByVal pPostText As String = "")
        '*** try local
        If LstColumns.Items.Count = 0 Then
            LoadListColumnsFromAlias(pTableLocal, pPreText)
        End If
        '*** try global
        If LstColumns.Items.Count = 0 Then
            LoadListColumnsFromAlias(pTableLocal, pPostText)
        End If
    End Sub
    ''' <summary>
    ''' Treats pTableLocal as an alias inside the SQL text pRTxt, finds the table named before each
    ''' occurrence and lists that table's columns, setting LblTableName when one owner.table
    ''' results; blank text returns at once without touching the list.
    ''' </summary>
    Private Sub LoadListColumnsFromAlias(ByVal pTableLocal As String, Optional ByVal pRTxt As String = "")
        If pRTxt.Trim = "" Then
            Exit Sub
        End If

        Dim xStringLine() As String
        Dim xTempLine As String = ""
        Dim xDBName As String = ""
        Dim xDBOwner As String = ""
        Dim xSql As String = ""
        Dim xTableName As String = ""
        Dim xMultiTable As String = ""
        Dim xMultiple As Boolean = False

        ' Line breaks and tabs become spaces so Split yields words; runs of spaces give empty
        ' entries, which the backward search skips. Lf goes first, so CrLf becomes Cr plus a space
        ' and the Cr is then replaced too.
        pRTxt = pRTxt.Replace(ControlChars.Lf, " ")
        pRTxt = pRTxt.Replace(ControlChars.CrLf, " ")
        pRTxt = pRTxt.Replace(ControlChars.Cr, " ")
        pRTxt = pRTxt.Replace(ControlChars.Tab, " ")
        xStringLine = pRTxt.Split(" ")

        Dim i As Integer = 0
        Dim j As Integer = 0
        Try
            '*** find table name and extract alias
            i = xStringLine.GetUpperBound(0)
            ' Words are scanned from last to first; index 0 is never tested because no word could
            ' precede it.
            While i >= 1
                Dim matches As MatchCollection
                ' A word matches when it equals the alias or, with a space put in front, contains
                ' the alias followed by ; , ) or (, e.g. alias "e" matches "e," in "FROM emp e,
                ' dept d". The alias text goes into the pattern unchanged.
                matches = Regex.Matches(" " & xStringLine(i).ToString.ToUpper.Trim, ("( " & pTableLocal.ToUpper.Trim & "[;,)(])").ToUpper.Trim)
                If xStringLine(i).ToString.ToUpper.Trim = pTableLocal.ToUpper.Trim Or matches.Count > 0 Then
                    xTempLine = ""
                    '*** look back for next non blank alias name
                    j = i - 1
                    While j >= 0
                        If xStringLine(j).ToString.Trim <> "" Then
                            '*** xStringLine(j) is filled with word before the table name
                            xTempLine = xStringLine(j).ToString.Trim
                            Exit While
                        End If
                        j = j - 1
                    End While
                    '*** table at start of line, first check for "(", alias would then be to the right instead
                    If xTempLine.Contains("(") Then
                        ' Text up to the last of each bracket, operator or separator character is
                        ' cut off, e.g. "(hr.emp" becomes "hr.emp"; quotes are then doubled
                        ' because the name is placed inside SQL string literals.
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("(") + 2).Trim
                    End If
                    If xTempLine.Contains(")") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf(")") + 2).Trim
                    End If
                    If xTempLine.Contains("*") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("*") + 2).Trim
                    End If
                    If xTempLine.Contains(",") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf(",") + 2).Trim
                    End If
                    If xTempLine.Contains("\") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("\") + 2).Trim
                    End If
                    If xTempLine.Contains("/") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("/") + 2).Trim
                    End If
                    If xTempLine.Contains("+") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("+") + 2).Trim
                    End If
                    If xTempLine.Contains("-") Then
                        xTempLine = Mid(xTempLine, xTempLine.LastIndexOf("-") + 2).Trim
                    End If
                    If xTempLine.Contains("'") Then
                        xTempLine = xTempLine.Replace("'", "''")
                    End If
                    If xTempLine.Trim <> "" Then
                        ' Oracle and DB2 get one bracketed condition per match, each ending in OR,
                        ' e.g. "(C.OWNER = 'HR' AND C.TABLE_NAME = 'EMP') OR"; the final OR is cut
                        ' after the loop.
                        If mLastSelServerType = "Oracle" Or mLastSelServerType = "IBM DB2" Then
                            xDBOwner = ""
                            If xTempLine.Contains(".") Then
                                xDBOwner = Mid(xTempLine, 1, InStr(xTempLine, ".") - 1)
                                xTempLine = Mid(xTempLine, InStr(xTempLine, ".") + 1)
                            End If
                            If mLastSelServerType = "Oracle" Then
                                If xDBOwner <> "" Then
                                    xSql = xSql & "(C.OWNER = '" & xDBOwner.ToUpper.Trim & "' AND C.TABLE_NAME = '" & xTempLine.ToUpper.Trim & "') OR"
                                Else
                                    xSql = xSql & "(C.TABLE_NAME = '" & xTempLine.ToUpper.Trim & "') OR"
                                End If
                            ElseIf mLastSelServerType = "IBM DB2" Then
                                If xDBOwner <> "" Then
                                    xSql = xSql & "(C.TABSCHEMA = '" & xDBOwner.ToUpper.Trim & "' AND C.TABNAME = '" & xTempLine.ToUpper.Trim & "') OR"
                                Else
                                    xSql = xSql & "(C.TABNAME = '" & xTempLine.ToUpper.Trim & "') OR"
                                End If
                            End If
                        ElseIf mLastSelServerType = "Sybase" Or mLastSelServerType = "SQLServer" Then
                            ' Sybase and SQLServer names are split just as in LoadListColumns,
                            ' with the same database and dbo defaults.
                            xTableName = xTempLine
                            xDBName = ""
                            xDBOwner = ""
                            If xTempLine.Contains(".") Then
                                '*** fully qualified table name, database already known.
                                xDBName = Mid(xTableName, 1, InStr(xTableName, ".") - 1)
                                xTableName = Mid(xTableName, InStr(xTableName, ".") + 1)
                                If Mid(xTableName, 1, 1) = "." Then
                                    '*** table was ..table name, meaning empty owner.
                                    xTableName = Mid(xTableName, 2)
                                    xDBOwner = ""
                                    xTempLine = xTableName
                                ElseIf xTableName.Contains(".") Then
                                    xDBOwner = Mid(xTableName, 1, InStr(xTableName, ".") - 1)
                                    xTableName = Mid(xTableName, InStr(xTableName, ".") + 1)
                                    xTempLine = xTableName
                                Else
                                    xDBOwner = xDBName
                                    xDBName = ""
                                    xTempLine = xTableName
                                End If
                            End If
                            If CmbDatabaseRef.Text <> "[No Schema Selected]" And xDBName = "" Then
                                xDBName = CmbDatabaseRef.Text
                            End If
                            If xDBOwner = "" Then
                                xDBOwner = "dbo"
                            End If
                            If xDBName <> "" Then
                                '*** fill text field for valid columns
                                If Not xSql.Contains(", " & xDBName.Trim & "..syscolumns c WHERE o.id = c.id AND o.name = '" & xTempLine.Trim & "'") Then
                                    ' Each table adds one SELECT on sysobjects and syscolumns
                                    ' followed by UNION, unless the same text is already present,
                                    ' so an alias seen twice adds its table once; SQLServer orders
                                    ' columns by colorder, Sybase by colid.
                                    If mLastSelServerType = "SQLServer" Then
                                        xSql = xSql & vbCrLf & " SELECT user_name(o.uid) owner, c.name name, o.name tblname, c.colorder colid FROM " & xDBName.Trim & "..sysobjects o, " & xDBName.Trim & "..syscolumns c WHERE o.id = c.id AND o.name = '" & xTempLine.Trim & "'"
                                    Else
                                        xSql = xSql & vbCrLf & " SELECT user_name(o.uid) owner, c.name name, o.name tblname, c.colid colid FROM " & xDBName.Trim & "..sysobjects o, " & xDBName.Trim & "..syscolumns c WHERE o.id = c.id AND o.name = '" & xTempLine.Trim & "'"
                                    End If
                                    If xDBOwner <> "" Then
                                        xSql = xSql & " AND o.uid = user_id('" & xDBOwner.Trim & "') "
                                    End If
                                    xSql = xSql & vbCrLf & "UNION"

                                End If
                            Else
                                ' Without a database the duplicate test looks only for the o.name
                                ' condition, so a table name is added once whatever its owner.
                                If Not xSql.Contains(" o.name = '" & xTempLine.Trim & "'") Then
                                    If mLastSelServerType = "SQLServer" Then
                                        xSql = xSql & vbCrLf & " SELECT user_name(o.uid) owner, c.name name, o.name tblname, c.colorder colid FROM sysobjects o, syscolumns c WHERE o.id = c.id AND o.name = '" & xTempLine.Trim & "'"
                                    Else
                                        xSql = xSql & vbCrLf & " SELECT user_name(o.uid) owner, c.name name, o.name tblname, c.colid colid FROM sysobjects o, syscolumns c WHERE o.id = c.id AND o.name = '" & xTempLine.Trim & "'"
                                    End If
                                    If xDBOwner <> "" Then
                                        xSql = xSql & " AND o.uid = user_id('" & xDBOwner.Trim & "') "
                                    End If
                                    xSql = xSql & vbCrLf & "UNION"
                                End If
                            End If
                        End If
                    End If
                End If
                i = i - 1
            End While
            ' Length - 2 removes the trailing OR; for the UNION form the trimmed text loses its
            ' last five characters and is wrapped in a derived table sorted by owner, table and
            ' column order.
            If xSql <> "" Then
                If mLastSelServerType = "Oracle" Then
                    xSql = Mid(xSql, 1, xSql.Length - 2)
                    ' gOraObjAccess is put in front of TAB_COLUMNS to form the name of the Oracle
                    ' dictionary view.
                    xSql = "SELECT C.OWNER owner, C.COLUMN_NAME name, C.TABLE_NAME tblname FROM " & gOraObjAccess & _
                            "TAB_COLUMNS C WHERE " & xSql & " ORDER BY C.OWNER, C.TABLE_NAME, C.COLUMN_ID"
                ElseIf mLastSelServerType = "IBM DB2" Then
                    xSql = Mid(xSql, 1, xSql.Length - 2)
                    xSql = "SELECT C.TABSCHEMA AS ""owner"", C.COLNAME AS ""name"", C.TABNAME AS ""tblname"" FROM " & _
                            "SYSCAT.COLUMNS C WHERE " & xSql & " ORDER BY C.TABSCHEMA, C.TABNAME, C.COLNO "
                Else
                    xSql = Mid(xSql.Trim, 1, xSql.Trim.Length - "UNION".Length)
                    xSql = "SELECT owner, name, tblname, colid FROM (" & xSql & ") tbl ORDER BY owner, tblname, colid"
                End If
                DB_ExecuteReader(mCon, mCommand, mTransaction, xSql, mReader)
                ' xSql is reused to hold the first table name read; reading stops at the first row
                ' with a different table name, so only that table's columns are listed.
                xSql = ""
                xMultiTable = ""
                xMultiple = False
                While mReader.Read
                    If xSql = "" Then xSql = mReader("tblname").ToString
                    If xSql <> mReader("tblname").ToString Then Exit While
                    ' Because reading stops on a new table name, xMultiple can only turn true when
                    ' the same table name appears under more than one owner.
                    If xMultiTable <> "" And xMultiTable <> mReader("owner").ToString.Trim & "." & _
                    mReader("tblname").ToString.Trim Then
                        xMultiple = True
                    End If
                    LstColumns.Items.Add(mReader("owner").ToString.Trim & "." & _
                    mReader("tblname").ToString.Trim & "." & mReader("name").ToString.Trim)
                    xMultiTable = mReader("owner").ToString.Trim & "." & mReader("tblname").ToString.Trim
                End While
            End If
            ' With one owner.table, LblTableName shows it and the prefixes are stripped as in
            ' LoadListColumns; when no alias matched, xMultiTable is still empty and the label is
            ' cleared.
            If Not xMultiple Then
                LblTableName.Text = xMultiTable
                For i = 0 To LstColumns.Items.Count - 1
                    If LstColumns.Items(i).Contains(".") Then
                        LstColumns.Items(i) = Mid(CStr(LstColumns.Items(i)), LstColumns.Items(i).LastIndexOf(".") + 2)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Errors leave the list empty rather than partly filled.
            LstColumns.Items.Clear()
        Finally
            CloseDBReader(Nothing)
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
