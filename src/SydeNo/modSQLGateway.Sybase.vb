Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Data.OracleClient
Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Types
Imports System.Text.RegularExpressions

Namespace SydeNo
Partial Module modSQLGateway

    ''' <summary>
    ''' Builds the text of a Sybase catalog query without running it. The query is chosen by
    ''' _SQLType and, for several codes, also by _ObjectType. The same parameters mean different
    ''' things per case. _DBName is usually the database prefix written before "..systable".
    ''' _FileName is usually the table, user, group or object name. _ObjectName may be an index or
    ''' constraint name, an index id, a list for IN, or a word whose first letter is an object type.
    ''' Values are pasted into the text as given. An unmatched code or any exception yields an empty
    ''' string.
    ''' </summary>
    Public Function GetDB_Sybase_SQLQuery(ByVal _ServerType As String, _
                                              ByVal _ServerVersion As String, _
                                              ByVal _ObjectType As String, _
                                              ByVal _SQLType As String, _
                                              Optional ByVal _DBName As String = "", _
                                              Optional ByVal _ObjectName As String = "", _
                                              Optional ByVal _FileName As String = "", _
                                              Optional ByVal _OwnerName As String = "", _
                                              Optional ByVal _UserName As String = "", _
                                              Optional ByVal _OraObjAccess As String = "", _
                                              Optional ByVal _MaxColumnLength As Byte = 0, _
                                              Optional ByVal _MaxColumnTypeLength As Byte = 0, _
                                              Optional ByVal _ObjectDelimiter As String = "", _
                                              Optional ByVal _OraUnwantedUsers As String = "", _
                                              Optional ByVal _ObjViewCount As String = "") As String

        Try
            ' Starts the result empty, so any path that builds nothing, such as another server
            ' type, returns "".
            GetDB_Sybase_SQLQuery = ""

            Dim i As Integer
            Dim SQL As String = ""

            ' Filled only by GET#TABLES, from a '|'-separated _DBName.
            Dim Usr As String()

            ' Only a trimmed value of exactly "Sybase" builds anything. For any other server type
            ' SQL stays "" and is returned unchanged at the end.
            If _ServerType.Trim = "Sybase" Then

                Select Case _SQLType

                    Case "ERD_TABLES"
                        ' Lists each table that takes part in a foreign key, either as child
                        ' (tableid) or as parent (reftabid). UNION, unlike UNION ALL, removes
                        ' duplicates, so a table that is both child and parent appears once.
                        SQL = " SELECT DISTINCT OBJECT_NAME(tableid) AS name FROM " & _DBName & "..sysreferences " & vbCrLf
                        SQL &= " UNION " & vbCrLf
                        SQL &= " SELECT DISTINCT OBJECT_NAME(reftabid) AS name FROM " & _DBName & "..sysreferences " & vbCrLf

                    Case "ERD_TABLES_KEY"
                        ' Lists user tables ('U') that own a constraint index (indid above 0 and
                        ' bit 2 of status2 set), ordered by name. There is no DISTINCT, so a table
                        ' appears once per such index: a table with a primary key and one unique
                        ' key is listed twice.
                        SQL = "SELECT o.name AS name "

                        SQL &= " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE o.type IN ('U') "

                        SQL &= "AND i.indid > 0 AND o.id = i.id And i.status2 & 2 = 2 "

                        SQL &= " order by 1"

                        SQL = SQL

                    Case "ERD_FOREIGNKEYS"
                        ' Returns one row per foreign key. Each row holds the child and parent
                        ' tables as database.owner.table (the databases come from frgndbid and
                        ' pmrydbid), the constraint name, and the child and parent column lists
                        ' joined with commas.
                        SQL = " SELECT " & vbCrLf

                        SQL &= " DB_NAME(frgndbid) + '.' + user_name(o1.uid) + '.' + object_name(tableid) AS 'childtbl', " & vbCrLf
                        SQL &= " object_name(r.constrid) AS 'foreignkey', " & vbCrLf
                        SQL &= " DB_NAME(pmrydbid) + '.' + u.name + '.' +  object_name(reftabid) AS 'parenttbl', " & vbCrLf

                        ' Slot 1 is tested with IS NOT NULL, while slots 2 to 16 are tested with >
                        ' 0 because unused slots hold 0. Each used slot adds a comma and the
                        ' column name. Example: fokey1 = 2, fokey2 = 5 and the rest 0 gives
                        ' "colB,colE", where col_name maps ids 2 and 5 to colB and colE.
                        SQL &= " LTRIM(CASE WHEN r.fokey1 IS NOT NULL THEN col_name(tableid,r.fokey1) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey2 > 0 THEN ',' + col_name(tableid,r.fokey2) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey3 > 0 THEN ',' + col_name(tableid,r.fokey3) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey4 > 0 THEN ',' + col_name(tableid,r.fokey4) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey5 > 0 THEN ',' + col_name(tableid,r.fokey5) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey6 > 0 THEN ',' + col_name(tableid,r.fokey6) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey7 > 0 THEN ',' + col_name(tableid,r.fokey7) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey8 > 0 THEN ',' + col_name(tableid,r.fokey8) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey9 > 0 THEN ',' + col_name(tableid,r.fokey9) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey10 > 0 THEN ',' + col_name(tableid,r.fokey10) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey11 > 0 THEN ',' + col_name(tableid,r.fokey11) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey12 > 0 THEN ',' + col_name(tableid,r.fokey12) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey13 > 0 THEN ',' + col_name(tableid,r.fokey13) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey14 > 0 THEN ',' + col_name(tableid,r.fokey14) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey15 > 0 THEN ',' + col_name(tableid,r.fokey15) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.fokey16 > 0 THEN ',' + col_name(tableid,r.fokey16) ELSE '' END) AS 'childkeys', " & vbCrLf

                        ' Builds the parent column list the same way, resolving ids against
                        ' reftabid. The Nth parent column therefore lines up with the Nth child
                        ' column.
                        SQL &= " LTRIM(CASE WHEN r.refkey1 IS NOT NULL THEN col_name(reftabid,r.refkey1) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey2 > 0 THEN ',' + col_name(reftabid,r.refkey2) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey3 > 0 THEN ',' + col_name(reftabid,r.refkey3) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey4 > 0 THEN ',' + col_name(reftabid,r.refkey4) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey5 > 0 THEN ',' + col_name(reftabid,r.refkey5) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey6 > 0 THEN ',' + col_name(reftabid,r.refkey6) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey7 > 0 THEN ',' + col_name(reftabid,r.refkey7) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey8 > 0 THEN ',' + col_name(reftabid,r.refkey8) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey9 > 0 THEN ',' + col_name(reftabid,r.refkey9) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey10 > 0 THEN ',' + col_name(reftabid,r.refkey10) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey11 > 0 THEN ',' + col_name(reftabid,r.refkey11) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey12 > 0 THEN ',' + col_name(reftabid,r.refkey12) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey13 > 0 THEN ',' + col_name(reftabid,r.refkey13) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey14 > 0 THEN ',' + col_name(reftabid,r.refkey14) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey15 > 0 THEN ',' + col_name(reftabid,r.refkey15) ELSE '' END) + " & vbCrLf
                        SQL &= " LTRIM(CASE WHEN r.refkey16 > 0 THEN ',' + col_name(reftabid,r.refkey16) ELSE '' END) AS 'parentkeys' " & vbCrLf

                        SQL &= " FROM " & _DBName & "..sysreferences r, " & _DBName & "..sysobjects o, " & vbCrLf

                        SQL &= _DBName & "..sysobjects o1, " & _DBName & "..sysusers u " & vbCrLf

                        ' o is the parent table, joined to its owner u, and o1 is the child table.
                        ' The parent owner comes from sysusers, while the child owner comes from
                        ' user_name(o1.uid).
                        SQL &= " WHERE u.uid = o.uid " & vbCrLf
                        SQL &= " AND o.id = r.reftabid " & vbCrLf
                        SQL &= " AND o1.id = r.tableid " & vbCrLf

                        ' When _FileName is given, only foreign keys whose child table has that
                        ' object id are returned.
                        If _FileName <> "" Then SQL &= " AND o1.id = object_id('" & _FileName & "') " & vbCrLf

                        SQL &= " ORDER BY foreignkey " & vbCrLf

                        SQL = SQL

                    Case "CHECK_NAMES"
                        ' Existence check: returns a row only when an object with exactly this
                        ' name exists in _DBName. An empty result means no object has that name.
                        SQL = "SELECT name FROM " & _DBName & "..sysobjects WHERE name = '" & _ObjectName & "'"

                    Case "ALL_NAMES"
                        SQL = "SELECT name FROM " & _DBName & "..sysobjects "

                    Case "GET#DBS"
                        ' Returns the databases whose status3 has bit 256 set. The UNION adds a
                        ' literal 'tempdb' row, so tempdb is always listed even when its flag is
                        ' not set.
                        SQL = "SELECT name FROM " & _DBName & "..sysdatabases WHERE status3 & 256 = 256 UNION SELECT name = 'tempdb' "

                    Case "GET#TABLES"
                        ' _DBName is a '|'-separated list here. The loops start at index 1, so the
                        ' first element is skipped. Example: "x|db1|db2" scans only db1 and db2.
                        Usr = _DBName.Split("|"c)

                        ' Reads the two characters at position 37 of the version string as a
                        ' number. A value of 15 or more selects the newer temporary-table name
                        ' layout. Anything else, including a string too short to reach position 37
                        ' (Mid then gives "" and Val gives 0), selects the older layout.
                        If Val(Mid(_ServerVersion, 37, 2)) >= 15 Then
                            For i = 1 To Usr.GetUpperBound(0)
                                ' In the newer layout a '#' table name ends in a 17-character
                                ' suffix. Characters 3 to 7 of that suffix are compared with
                                ' @@spid, and the name without the suffix goes into the DROP TABLE
                                ' text. Each database contributes one SELECT followed by UNION.
                                SQL &= " SELECT droptbl = 'DROP TABLE " & Usr(i) & "..' + SUBSTRING(name,1,LEN(name)-17) "
                                SQL &= "     FROM " & Usr(i) & "..sysobjects WHERE "
                                SQL &= "     CONVERT(INT,SUBSTRING(RIGHT(name,17), 3, 5)) = @@spid AND "
                                SQL &= "     name LIKE '#%' AND type = 'U' "
                                SQL &= "     UNION "
                            Next
                        Else
                            For i = 1 To Usr.GetUpperBound(0)
                                ' In the older layout the session id is read from characters 16 to
                                ' 20 of the name. The first 13 characters form the table name in
                                ' the DROP TABLE text.
                                SQL &= " SELECT droptbl = 'DROP TABLE " & Usr(i) & "..' + LEFT(name,13) "
                                SQL &= "     FROM " & Usr(i) & "..sysobjects WHERE "
                                SQL &= "     CONVERT(INT,SUBSTRING(name,16, 5)) = @@spid AND "
                                SQL &= "     name LIKE '#%' AND type = 'U' "
                                SQL &= "     UNION "
                            Next
                        End If

                        ' Cuts the last 7 characters, the trailing " UNION ", so the statement
                        ' ends on a complete SELECT. If no name followed the first '|', SQL is
                        ' empty and Mid gets a length of -7. Mid then raises, and the Catch
                        ' returns "".
                        SQL = Mid(SQL, 1, Len(SQL) - 7).Trim

                    Case "CREATE_DATE"

                        ' An index creation date needs both the table (_FileName) and the index
                        ' (_ObjectName). Both names are trimmed and compared in upper case, so the
                        ' match ignores case. Other object types read crdate from sysobjects by
                        ' _FileName alone. Both branches restrict the match to the owner in
                        ' _OwnerName.
                        If _ObjectType = "INDEX" Then
                            SQL = "SELECT i.crdate FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o "
                            SQL &= " WHERE o.id = i.id "
                            SQL &= " AND UPPER(o.name) = '" & (_FileName.ToUpper.Trim) & "'"
                            SQL &= " AND UPPER(i.name) = '" & (_ObjectName.ToUpper.Trim) & "'"
                            SQL &= " AND o.uid = user_id('" & _OwnerName & "')"

                        Else
                            SQL = "SELECT s.crdate FROM " & _DBName & "..sysobjects s WHERE UPPER(s.name) = '" & _FileName.ToUpper.Trim & "'"
                            SQL &= " AND s.uid = user_id('" & _OwnerName & "')"
                        End If

                    Case "GET_INDEX_COUNT"

                        ' Counts the plain indexes of one table. Constraint indexes (status bit
                        ' 2048 or status2 bit 2) and indexes with status bit 64 are excluded, and
                        ' indid must lie between 1 and 249. Any _ObjectType other than TABLE
                        ' leaves SQL as "".
                        If _ObjectType = "TABLE" Then
                            SQL = "SELECT COUNT(*) FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE(i.status & 64) = 0 "
                            SQL &= " And (i.status & 2048) <> 2048 AND (status2 & 2) <> 2 "
                            SQL &= " AND i.id = o.id AND o.type = 'U' AND i.indid > 0 AND i.indid < 250 AND o.name = '" & _FileName & "'"
                            SQL &= " AND o.uid = user_id('" & _OwnerName & "')"
                        End If

                    Case "MAX_LENGTH"

                        If _ObjectType = "TABLE" Then
                            ' Returns, in one row, the longest column name and the longest type
                            ' name of one table. Any _ObjectType other than TABLE gives "".
                            SQL = "SELECT MAX(LEN(c.name)) as 'MaxColLength', MAX(LEN(t.name)) as 'MaxTypeLength' "
                            SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _DBName & "..systypes t "
                            SQL &= " WHERE t.usertype = c.usertype AND c.id = o.id AND "
                            SQL &= " o.name = '" & _FileName & "' AND o.uid = user_id('" & _OwnerName & "') "
                        End If

                    Case "DDL"

                        Select Case _ObjectType

                            Case "PRIM_UNIQ_INDEX_KEYS"
                                ' Returns the key columns of the index whose id is in _ObjectName
                                ' (placed unquoted) on owner.table, one row per position 1 to 25.
                                ' Each row is the column name plus " DESC", or plus a trailing
                                ' space for ascending keys. Positions past the last key give NULL
                                ' and are dropped by the outer WHERE, so a two-column index yields
                                ' only positions 1 and 2.
                                SQL = "SELECT pos, index_keys FROM ("
                                For i = 1 To 24
                                    SQL &= " SELECT " & i & " pos,index_col('" & _OwnerName & "." & _FileName & "', " & _ObjectName & ", " & i & ") + "
                                    SQL &= " ' ' + CASE WHEN index_colorder('" & _OwnerName & "." & _FileName & "', " & _ObjectName & ", " & i & ") = 'DESC' THEN 'DESC' ELSE '' END "
                                    SQL &= " index_keys UNION "
                                Next

                                ' Position 25 is written outside the loop because it closes the
                                ' derived table instead of adding another UNION. Changing the loop
                                ' limit means keeping this last branch in step with it.
                                i = 25
                                SQL &= " SELECT " & i & " pos,index_col('" & _OwnerName & "." & _FileName & "', " & _ObjectName & ", " & i & ") + "
                                SQL &= " ' ' + CASE WHEN index_colorder('" & _OwnerName & "." & _FileName & "', " & _ObjectName & ", " & i & ") = 'DESC' THEN 'DESC' ELSE '' END "
                                SQL &= " index_keys ) "

                                SQL &= " AS tbl WHERE index_keys IS NOT NULL ORDER BY 1"

                            Case "PROCEDURE", "VIEW", "TRIGGER"
                                ' Source text is stored in syscomments across several rows.
                                ' Ordering by colid returns the chunks in the order they must be
                                ' joined to rebuild the full text.
                                SQL = "SELECT c.text, s.crdate FROM " & _DBName & "..syscomments c, " & _DBName & "..sysobjects s "
                                SQL &= "WHERE s.name = '" & _FileName & "' AND s.id = c.id "
                                SQL &= " AND s.uid = user_id('" & _OwnerName & "')"
                                SQL &= " ORDER BY colid"

                            Case "USER"
                                ' Builds a script as rows of text, with CHAR(13) as the line
                                ' break. Row porder 1 switches to the database, adds the user with
                                ' its login and group, and prints success or failure. The UNION
                                ' rows (porder 2) give one GRANT or REVOKE per permission the user
                                ' holds.
                                SQL = ""
                                SQL &= " SELECT puser FROM "
                                SQL &= " (SELECT  "

                                SQL &= " 'USE " & _DBName & "'"

                                SQL &= " + CHAR(13)  "
                                SQL &= " + 'GO'  "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'EXEC sp_adduser ''' + l.name + ''',''' + u.name + ''',''' "
                                ' The group name is taken from the sysusers row whose uid equals
                                ' the user's gid.
                                SQL &= " + (SELECT u1.name FROM " & _DBName & "..sysusers u1 WHERE u1.uid = u.gid) + ''''  "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'IF USER_ID(''' + u.name + ''') IS NOT NULL' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(4) + 'PRINT ''<<< CREATED USER ' + u.name + ' >>>''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'ELSE' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(4) + 'PRINT ''<<< FAILED CREATING USER ' + u.name + ' >>>''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' + CHAR(13) AS puser, 1 AS porder, '' pperm "
                                SQL &= " FROM master..syslogins l, " & _DBName & "..sysusers u "
                                SQL &= " WHERE l.suid = u.suid "
                                SQL &= " AND u.name = '" & _FileName & "' "

                                SQL &= " UNION "
                                ' protecttype 1 is written as GRANT, 2 as REVOKE, and anything
                                ' else as UNKNOWN. The permission name comes from the
                                ' master..spt_values row of type 'T' whose number matches the
                                ' action code.
                                SQL &= " SELECT CASE WHEN protecttype = 1 THEN 'GRANT '  "
                                SQL &= " WHEN protecttype = 2 THEN 'REVOKE '  "
                                SQL &= " ELSE 'UNKNOWN ' END + UPPER(m.name) + ' ON ' +  "
                                SQL &= " user_name(o.uid) +  '.' + o.name + ' TO ' + u.name  "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) AS puser, 2 AS porder, m.name pperm "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u,  "
                                SQL &= _DBName & "..sysprotects p, master..spt_values m  "
                                SQL &= " WHERE o.id = p.id AND p.uid = u.uid  "
                                SQL &= " AND p.action = m.number AND m.type = 'T' "
                                SQL &= " AND u.name = '" & _FileName & "' "
                                ' Sorting on porder, then pperm, keeps the creation block first
                                ' and groups the permission lines by permission name.
                                SQL &= " ) pusertble ORDER BY porder, pperm "

                            Case "GROUP"
                                ' Builds a group script in three row groups ordered by pPos. Row 1
                                ' ends with an IF ... ELSE whose body is supplied by row 2, the
                                ' indented IF EXISTS check. The rows therefore form a valid script
                                ' only when joined in pPos order. Rows with pPos 3 list the
                                ' group's GRANT and REVOKE lines.
                                SQL &= " SELECT pCol FROM "
                                SQL &= " (SELECT 'USE " & _DBName & "'"
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) "
                                ' ISNULL turns a NULL role_id into 0, so both NULL and 0 count as
                                ' no such role, and that case runs sp_addgroup.
                                SQL &= " + 'IF ISNULL(role_id(''' + '" & _FileName & "' + '''), 0)=0' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(4) + 'EXEC sp_addgroup ''' + '" & _FileName & "' + '''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'IF ISNULL(role_id(''' + '" & _FileName & "' + '''), 0)!=0' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(4) + 'PRINT ''<<< GROUP " & _FileName & " not created >>>''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'ELSE' "
                                SQL &= " + CHAR(13) pCol, 1 AS pPos, '' pperm "

                                SQL &= " UNION "
                                SQL &= " SELECT SPACE(4) + 'IF EXISTS (SELECT * FROM sysusers WHERE name=''' + '" & _FileName & "' + ''')' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(8) + 'PRINT ''<<< CREATED GROUP " & _FileName & " >>>''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(4) + 'ELSE' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + SPACE(8) + 'PRINT ''<<< FAILED CREATING GROUP " & _FileName & " >>>''' "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) pCol, 2 AS pPos, '' pperm "

                                SQL &= " UNION "
                                SQL &= " SELECT CASE WHEN protecttype = 1 THEN 'GRANT '  "
                                SQL &= " WHEN protecttype = 2 THEN 'REVOKE '  "
                                SQL &= " ELSE 'UNKNOWN ' END + UPPER(m.name) + ' ON ' +  "
                                SQL &= " user_name(o.uid) +  '.' + o.name + ' TO ' + u.name  "
                                SQL &= " + CHAR(13) "
                                SQL &= " + 'GO' "
                                SQL &= " + CHAR(13) AS pCol, 3 AS pPos, m.name pperm "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u,  "
                                SQL &= _DBName & "..sysprotects p, master..spt_values m  "
                                SQL &= " WHERE o.id = p.id AND p.uid = u.uid  "
                                SQL &= " AND p.action = m.number AND m.type = 'T' "
                                SQL &= " AND u.name = '" & _FileName & "' "
                                SQL &= " ) pGrp ORDER BY pPos, pperm "

                            Case "PRIMARY", "UNIQUE"
                                ' Returns the constraint prefix for one named index. It reads
                                ' PRIMARY KEY when status bit 2048 is set and UNIQUE otherwise,
                                ' then CLUSTERED when indid is 1 and NONCLUSTERED otherwise, and
                                ' it ends at the open parenthesis. The key columns are not part of
                                ' this row; PRIM_UNIQ_INDEX_KEYS lists them by position.
                                SQL = "SELECT  CASE WHEN status & 2048 = 2048 THEN '    PRIMARY KEY ' ELSE '    UNIQUE ' END + "
                                SQL &= " CASE WHEN indid = 1 THEN 'CLUSTERED (' ELSE 'NONCLUSTERED (' END constrain, indid "
                                SQL &= " FROM  " & _DBName & "..sysindexes i , " & _DBName & "..sysobjects o "
                                SQL &= " WHERE  i.id = object_id('" & _OwnerName & "." & _FileName & "') AND i.name = '" & _ObjectName & "' "
                                SQL &= " AND o.uid = user_id('" & _OwnerName & "')"
                                SQL &= " AND i.id = o.id "
                                SQL &= " And i.indid > 0 And status2 & 2 = 2 "

                            Case "DEFAULT_PRE"
                                ' Emits SETUSER, unbind and SETUSER text for each user type (first
                                ' SELECT) and each column (second SELECT) bound to the default or
                                ' rule owner.object. The procedure name is 'sp_unbin' plus
                                ' _ObjectName in lower case, so "DEFAULT" gives sp_unbindefault.
                                ' The first letter of _ObjectName, "D" or "R", picks the
                                ' sysobjects type.
                                SQL = "SELECT SPACE(4) + 'SETUSER ''' + user_name(o.uid) + ''''  + CHAR(13) +  SPACE(4) + "
                                SQL &= " 'EXEC sp_unbin' + '" & _ObjectName.ToLower & " ' +  '''' + t.name + '''' + CHAR(13) + "
                                SQL &= " SPACE(4) + 'SETUSER' + CHAR(13) FROM "
                                SQL &= _DBName & "..systypes t, "
                                SQL &= _DBName & "..sysobjects o "
                                ' A type is bound through tdefault for a default ('D') and through
                                ' domain for a rule ('R'). The OR covers both links, and the type
                                ' filter after it keeps one of them.
                                SQL &= " WHERE ((o.type = 'R' AND t.domain = o.id) OR (o.type = 'D' AND t.tdefault = o.id)) "
                                SQL &= " AND o.type = '" & Mid(_ObjectName, 1, 1) & "' AND o.id = object_id('" & _OwnerName & "." & _FileName & "') AND o.uid = user_id('" & _OwnerName & "') "
                                SQL &= " UNION "
                                SQL &= " SELECT SPACE(4) + 'SETUSER ''' + user_name(o.uid) + ''''  + CHAR(13) +  SPACE(4) + "
                                SQL &= " 'EXEC sp_unbin' + '" & _ObjectName.ToLower & " ' +  '''' + o.name + '.' + c1.name + '''' + CHAR(13) + "
                                SQL &= " SPACE(4) + 'SETUSER' + CHAR(13) FROM "
                                SQL &= _DBName & "..sysobjects o, "
                                SQL &= _DBName & "..sysobjects o1, "
                                SQL &= _DBName & "..syscolumns c1 "
                                ' For columns, cdefault holds the bound default and domain holds
                                ' the bound rule. o is the table that owns the column and o1 the
                                ' default or rule, which gives 'table.column' as the unbind
                                ' target.
                                SQL &= " WHERE o.id = c1.id And ((o1.type = 'D' AND c1.cdefault = o1.id ) OR (o1.type = 'R' AND c1.domain = o1.id ))"
                                SQL &= " AND o1.type = '" & Mid(_ObjectName, 1, 1) & "' AND o1.id = object_id('" & _OwnerName & "." & _FileName & "')  AND o1.uid = user_id('" & _OwnerName & "')  "

                            Case "RULE_PRE"
                                ' Works like DEFAULT_PRE but with the prefix 'sp_unbind', so
                                ' "RULE" gives sp_unbindrule. Each of the two cases therefore
                                ' needs an _ObjectName whose lower-case form completes its own
                                ' prefix.
                                SQL = "SELECT SPACE(4) + 'SETUSER ''' + user_name(o.uid) + ''''  + CHAR(13) +  SPACE(4) + "
                                SQL &= " 'EXEC sp_unbind' + '" & _ObjectName.ToLower & " ' +  '''' + t.name + '''' + CHAR(13) + "
                                SQL &= " SPACE(4) + 'SETUSER' + CHAR(13) FROM "
                                SQL &= _DBName & "..systypes t, "
                                SQL &= _DBName & "..sysobjects o "
                                SQL &= " WHERE ((o.type = 'R' AND t.domain = o.id) OR (o.type = 'D' AND t.tdefault = o.id)) "
                                SQL &= " AND o.type = '" & Mid(_ObjectName, 1, 1) & "' AND o.id = object_id('" & _OwnerName & "." & _FileName & "') AND o.uid = user_id('" & _OwnerName & "') "
                                SQL &= " UNION "
                                SQL &= "SELECT SPACE(4) + 'SETUSER ''' + user_name(o.uid) + ''''  + CHAR(13) +  SPACE(4) + "
                                SQL &= " 'EXEC sp_unbind' + '" & _ObjectName.ToLower & " ' +  '''' + o.name + '.' + c1.name + '''' + CHAR(13) + "
                                SQL &= " SPACE(4) + 'SETUSER' + CHAR(13) FROM "
                                SQL &= _DBName & "..sysobjects o, "
                                SQL &= _DBName & "..sysobjects o1, "
                                SQL &= _DBName & "..syscolumns c1 "
                                SQL &= " WHERE o.id = c1.id And ((o1.type = 'D' AND c1.cdefault = o1.id ) OR (o1.type = 'R' AND c1.domain = o1.id ))"
                                SQL &= " AND o1.type = '" & Mid(_ObjectName, 1, 1) & "' AND o1.id = object_id('" & _OwnerName & "." & _FileName & "')  AND o1.uid = user_id('" & _OwnerName & "')  "

                            Case "DEFAULT", "RULE"

                                ' Returns the creation text of one default or rule. The first
                                ' letter of _ObjectName is used as the sysobjects type, so
                                ' "DEFAULT" matches type 'D'.
                                SQL = "SELECT c.text FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c "
                                SQL &= " WHERE o.id = c.id And o.type = '" & Mid(_ObjectName, 1, 1) & "' "
                                SQL &= " AND o.id = object_id('" & _OwnerName & "." & _FileName & "') "
                                SQL &= " AND o.uid = user_id('" & _OwnerName & "') "

                            Case "CHECK"
                                ' Returns two columns for each check constraint object (type 'R')
                                ' named _FileName. The first is an ALTER TABLE ... ADD CONSTRAINT
                                ' header; the second is the constraint text followed by GO and
                                ' SETUSER. Each ends in CHAR(13).
                                SQL = "SELECT 'ALTER TABLE " & _OwnerName & ".' +  object_name(con.tableid) + CHAR(13) + '    ADD CONSTRAINT ' + object_name(con.constrid) + CHAR(13), " & _
                                       " com.text + CHAR(13) + 'GO' + CHAR(13) + 'SETUSER' + CHAR(13) "
                                SQL &= " FROM " & _DBName & "..syscomments com, " & _DBName & "..sysconstraints con, " & _DBName & "..sysobjects o1 "
                                SQL &= " WHERE com.id = con.constrid AND com.id = o1.id AND o1.type = 'R' AND "
                                SQL &= " o1.uid = user_id('" & _OwnerName & "') AND o1.name = '" & _FileName & "' ORDER BY object_name(con.constrid)"

                            Case "TABLE"

                                ' Returns one row per column, in colid order, with creation date,
                                ' type, length, precision and scale. Nulls is 'IDENTITY' when
                                ' status bit 128 is set. Otherwise it is the column's default text
                                ' (syscomments text starting with "default") plus '    NULL' or
                                ' 'NOT NULL', chosen by status bit 8. Both words are 8 characters
                                ' wide, so the output lines up.
                                SQL = "SELECT o.crdate as 'When_Created', c.name as 'Column_name', t.name as 'Type', "
                                SQL &= " c.length as 'Length', c.prec as 'Prec', c.scale as 'Scale', "
                                SQL &= " CASE WHEN (c.status & 128 = 128) THEN 'IDENTITY' ELSE "
                                SQL &= " (SELECT CASE WHEN com.text IS NULL THEN '' ELSE com.text + ' ' END FROM " & _DBName & "..syscomments com "
                                SQL &= " WHERE com.id = c.cdefault AND lower(ltrim(com.text)) LIKE 'default%') "
                                SQL &= " +  CASE WHEN (c.status & 8) = 8 THEN '    NULL' ELSE 'NOT NULL' END END as 'Nulls' "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _DBName & "..systypes t "
                                SQL &= " WHERE t.usertype = c.usertype AND c.id = o.id AND "
                                SQL &= " o.name = '" & _FileName & "' AND o.uid = user_id('" & _OwnerName & "') ORDER BY c.colid "

                            Case "TABLE_KEY_CONSTRAINT"
                                ' Lists each constraint index (status2 bit 2) of owner.table. Each
                                ' row holds a CONSTRAINT name line and a PRIMARY KEY or UNIQUE,
                                ' CLUSTERED or NONCLUSTERED prefix, indented four spaces deeper
                                ' than in the PRIMARY/UNIQUE case, plus indid.
                                SQL = "SELECT '    CONSTRAINT ' + i.name + ' ' consname,"
                                SQL &= " CASE WHEN status & 2048 = 2048 THEN '        PRIMARY KEY ' ELSE '        UNIQUE ' END + "
                                SQL &= " CASE WHEN indid = 1 THEN 'CLUSTERED (' ELSE 'NONCLUSTERED (' END constrain, indid "
                                SQL &= " FROM  " & _DBName & "..sysindexes i , "
                                SQL &= _DBName & "..sysobjects o "
                                SQL &= " WHERE  o.id = object_id('" & _OwnerName & "." & _FileName & "') "
                                SQL &= " AND o.id = i.id "
                                SQL &= " And indid > 0 And status2 & 2 = 2"
                                SQL &= " AND o.uid = user_id('" & _OwnerName & "')"

                            Case "TABLE_CHK_CONSTRAINT"
                                ' Returns the text of each check constraint on table _FileName,
                                ' indented four spaces and followed by a comma, sorted by
                                ' constraint name.
                                SQL = "SELECT '    ' + com.text + ',' "
                                SQL &= " FROM " & _DBName & "..syscomments com, " & _DBName & "..sysconstraints con, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1 "
                                SQL &= " WHERE com.id = con.constrid AND o.id = con.constrid and o.type = 'R' and con.tableid = o1.id AND o1.type = 'U' AND "
                                SQL &= " o1.uid = user_id('" & _OwnerName & "') AND o1.name = '" & _FileName & "'"
                                SQL &= " ORDER BY object_name(con.constrid)"

                            Case "TABLE_DEFAULT"
                                ' Emits a SETUSER, sp_bindefault 'owner.default', 'table.column',
                                ' SETUSER, GO block for each column bound to a stand-alone
                                ' default. A stand-alone default is one whose text starts with
                                ' "create " and whose id is not in sysconstraints. This leaves out
                                ' the defaults that the TABLE case shows inline, which have text
                                ' beginning with "default".
                                SQL = "SELECT 'SETUSER ''' + user_name(o.uid) + '''' + CHAR(13) + 'EXEC sp_bindefault ''' + user_name(o.uid) + '.' + o.name + '''' + ', ' + "
                                SQL &= " '''' + o1.name + '.' + c.name + '''' + CHAR(13) + 'SETUSER' + CHAR(13) + 'GO' + CHAR(13) "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..syscolumns c, " & _DBName & "..syscomments com "
                                SQL &= " WHERE com.id = c.cdefault AND lower(ltrim(com.text)) LIKE 'create %'  "
                                SQL &= " AND c.cdefault NOT IN (SELECT constrid FROM " & _DBName & "..sysconstraints) AND o.id = c.cdefault AND c.id = o1.id AND "
                                SQL &= " o1.uid = user_id('" & _OwnerName & "') AND o1.name = '" & _FileName & "'"
                                SQL &= " ORDER BY user_name(o.uid), o.name"

                            Case "TABLE_RULE"
                                ' Emits the same block with sp_bindrule for each column whose
                                ' domain is a rule not listed in sysconstraints. Unlike
                                ' TABLE_DEFAULT, no text test is applied.
                                SQL = "SELECT 'SETUSER ''' + user_name(o.uid) + '''' + CHAR(13) + 'EXEC sp_bindrule ''' + user_name(o.uid) + '.' + o.name + '''' + ', ' + "
                                SQL &= " '''' + o1.name + '.' + c.name + '''' + CHAR(13) + 'SETUSER' + CHAR(13) + 'GO' + CHAR(13) "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..syscolumns c "
                                SQL &= " WHERE c.domain NOT IN (SELECT constrid FROM " & _DBName & "..sysconstraints) AND "
                                SQL &= " o.id = c.domain AND c.id = o1.id AND "
                                SQL &= " o1.uid = user_id('" & _OwnerName & "') AND o1.name = '" & _FileName & "'"
                                SQL &= " ORDER BY user_name(o.uid), o.name"

                            Case "TABLE_FOREIGN", "FOREIGN"
                                ' Returns each part of the ALTER TABLE ... FOREIGN KEY ...
                                ' REFERENCES statement in its own column. In order: the header,
                                ' the constraint, 16 child column slots, ')', the REFERENCES
                                ' clause, 16 parent slots and ')'. Unused slots hold a single
                                ' space, so joining the columns adds spaces but no extra commas.
                                SQL = "SELECT 'ALTER TABLE " & _OwnerName & ".' + object_name(tableid) , "
                                SQL &= "'    ADD CONSTRAINT ' + object_name(r.constrid), "
                                SQL &= "'    FOREIGN KEY (' ,"
                                SQL &= "CASE WHEN r.fokey1 IS NOT NULL THEN col_name(tableid,r.fokey1) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey2 > 0 THEN ',' + col_name(tableid,r.fokey2) ELSE ' ' END,  "
                                SQL &= "CASE WHEN r.fokey3 > 0 THEN ',' + col_name(tableid,r.fokey3) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey4 > 0 THEN ',' + col_name(tableid,r.fokey4) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey5 > 0 THEN ',' + col_name(tableid,r.fokey5) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey6 > 0 THEN ',' + col_name(tableid,r.fokey6) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey7 > 0 THEN ',' + col_name(tableid,r.fokey7) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey8 > 0 THEN ',' + col_name(tableid,r.fokey8) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey9 > 0 THEN ',' + col_name(tableid,r.fokey9) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey10 > 0 THEN ',' + col_name(tableid,r.fokey10) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey11 > 0 THEN ',' + col_name(tableid,r.fokey11) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey12 > 0 THEN ',' + col_name(tableid,r.fokey12) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey13 > 0 THEN ',' + col_name(tableid,r.fokey13) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey14 > 0 THEN ',' + col_name(tableid,r.fokey14) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey15 > 0 THEN ',' + col_name(tableid,r.fokey15) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.fokey16 > 0 THEN ',' + col_name(tableid,r.fokey16) ELSE ' ' END, "
                                SQL &= "')' , "

                                SQL &= "'    REFERENCES ' + u.name + '.' +  object_name(reftabid) + ' (', "
                                SQL &= "CASE WHEN r.refkey1 IS NOT NULL THEN col_name(reftabid,r.refkey1) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey2 > 0 THEN ',' + col_name(reftabid,r.refkey2) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey3 > 0 THEN ',' + col_name(reftabid,r.refkey3) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey4 > 0 THEN ',' + col_name(reftabid,r.refkey4) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey5 > 0 THEN ',' + col_name(reftabid,r.refkey5) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey6 > 0 THEN ',' + col_name(reftabid,r.refkey6) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey7 > 0 THEN ',' + col_name(reftabid,r.refkey7) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey8 > 0 THEN ',' + col_name(reftabid,r.refkey8) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey9 > 0 THEN ',' + col_name(reftabid,r.refkey9) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey10 > 0 THEN ',' + col_name(reftabid,r.refkey10) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey11 > 0 THEN ',' + col_name(reftabid,r.refkey11) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey12 > 0 THEN ',' + col_name(reftabid,r.refkey12) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey13 > 0 THEN ',' + col_name(reftabid,r.refkey13) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey14 > 0 THEN ',' + col_name(reftabid,r.refkey14) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey15 > 0 THEN ',' + col_name(reftabid,r.refkey15) ELSE ' ' END, "
                                SQL &= "CASE WHEN r.refkey16 > 0 THEN ',' + col_name(reftabid,r.refkey16) ELSE ' ' END, "
                                SQL &= "')' FROM "
                                SQL &= _DBName & "..sysreferences r, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..sysusers u "
                                SQL &= "WHERE u.uid = o.uid AND o.id = r.reftabid AND o1.id = object_id('" & _OwnerName & "." & _FileName & "') "
                                SQL &= " AND o1.id = r.tableid "
                                SQL &= " AND o1.uid = user_id('" & _OwnerName & "')"
                                ' FOREIGN limits the rows to the one constraint owner._ObjectName.
                                ' TABLE_FOREIGN returns every foreign key of the table.
                                If _ObjectType = "FOREIGN" Then SQL &= " AND r.constrid = object_id('" & _OwnerName & "." & _ObjectName & "')"
                                SQL &= " ORDER BY object_name(r.constrid)"

                                SQL = SQL

                            Case "TABLE_INDEX", "INDEX"

                                ' Lists the plain indexes of one table with the same exclusions as
                                ' GET_INDEX_COUNT, but keeps indid below 255. The description is
                                ' the upper-case spt_values name for type 'I' number 2 when the
                                ' index has that bit in status, followed by CLUSTERED for indid 1
                                ' or NONCLUSTERED otherwise. index_keys is returned empty.
                                SQL = "SELECT i.indid, i.name index_name, "
                                SQL &= " LTRIM((SELECT UPPER(v.name) "
                                SQL &= " FROM master.dbo.spt_values v "
                                SQL &= " WHERE(v.number = i.status & v.number) "
                                SQL &= " AND v.type = 'I' AND v.number = 2) + ' ' +  "
                                SQL &= " case when i.indid = 1 then 'CLUSTERED' else 'NONCLUSTERED' END) index_description, '' index_keys, i.crdate "

                                SQL &= " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o "
                                SQL &= " WHERE(o.id = i.id) "
                                SQL &= " AND (i.status & 64) = 0 "
                                SQL &= " And (i.status & 2048) <> 2048 AND (status2 & 2) <> 2 "
                                SQL &= " AND o.type = 'U'"
                                SQL &= " AND i.indid > 0 and i.indid < 255 "
                                SQL &= " AND o.name = '" & _FileName & "'"
                                SQL &= " AND o.uid = user_id('" & _OwnerName & "')"

                                ' INDEX narrows the list to one trimmed index name; TABLE_INDEX
                                ' keeps all indexes.
                                If _ObjectType = "INDEX" Then SQL &= " AND i.name = '" & _ObjectName.Trim & "'"
                                SQL &= " ORDER BY i.name"

                            Case "GRANTS"
                                ' Returns the GRANT or REVOKE statements for one object, split
                                ' into columns: action, permission, ' ON ', owner., object, ' TO
                                ' ', grantee. protecttype 1 gives GRANT and 2 gives REVOKE.
                                SQL = "SELECT CASE WHEN protecttype = 1 THEN 'GRANT ' "
                                SQL &= " WHEN protecttype = 2 THEN 'REVOKE ' "
                                SQL &= " ELSE 'UNKNOWN ' END,"

                                SQL &= " upper(m.name), ' ON ', '" & _OwnerName & ".', o.name, ' TO ' , u.name "
                                SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u, " & _DBName & "..sysprotects p, master..spt_values m "
                                SQL &= " WHERE o.name = '" & _FileName & "' AND o.id = p.id AND p.uid = u.uid "
                                SQL &= " AND p.action = m.number AND m.type = 'T'"
                                SQL &= " AND o.uid = user_id('" & _OwnerName & "')"
                        End Select

                    Case "USERLIST"
                        Select Case _ObjectType
                            Case "GROUP"
                                ' Lists the members of group _FileName as "name (full name)".
                                ' Members are rows that share its gid, excluding rows where uid
                                ' equals gid and uids of 16384 and above. Each name is padded to
                                ' the longest member name so the parentheses line up: with a
                                ' longest name of 8 characters, "bob" gets 5 spaces. A blank full
                                ' name falls back to the user name.
                                SQL = "SELECT DISTINCT u.name + SPACE(( "
                                SQL &= " SELECT MAX(LEN(name)) FROM " & _DBName & "..sysusers WHERE uid <> gid AND gid IN (SELECT gid FROM " & _DBName & "..sysusers WHERE name = '" & _FileName & "') "
                                SQL &= " ) - LEN(u.name)) + ' (' + "
                                SQL &= " CASE WHEN LTRIM(ISNULL(l.fullname,'')) <> '' THEN l.fullname ELSE u.name END + ')' name  FROM " & _DBName & "..sysusers u, "
                                SQL &= " master..syslogins l WHERE u.suid = l.suid AND u.uid < 16384 AND u.uid <> u.gid "
                                SQL &= " AND u.gid IN (SELECT gid FROM " & _DBName & "..sysusers WHERE name = '" & _FileName & "')  ORDER BY 1"
                        End Select

                    Case "TREE"

                        ' In the TREE cases, _ObjViewCount = "View" returns one column named after
                        ' the node. Any other value returns name, tagname and an empty status,
                        ' where tagname joins the same parts with _ObjectDelimiter instead of
                        ' dots. Example: owner dbo, table orders and delimiter "|" give name
                        ' "dbo.orders" and tagname "dbo|orders".
                        Select Case _ObjectType

                            Case "Databases"

                                'Refreshes the database list

                                SQL = "SELECT name 'Databases' FROM master..sysdatabases order by 1"

                            Case "Tables"

                                'Generates the tables name and its TAG name and Status

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name 'Tables' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name tagname, '' status "
                                End If

                                SQL &= " FROM " & _DBName & "..sysobjects o WHERE o.type = 'U' order by 1"

                            Case "Primary Keys"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + i.name 'Primary Keys' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + i.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name + '" & _ObjectDelimiter & "' + i.name tagname, '' status "
                                End If

                                ' Primary keys are constraint indexes (status2 bit 2) with status
                                ' bit 2048 set. The Unique Keys case takes the same indexes
                                ' without that bit, so each constraint index falls in exactly one
                                ' of the two lists.
                                SQL &= " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE o.type = 'U' AND i.indid > 0 AND o.id = i.id And i.status2 & 2 = 2 and i.status & 2048 = 2048 order by 1"

                            Case "Foreign Keys"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + object_name(r.constrid) 'Foreign Keys' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + object_name(r.constrid) name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name + '" & _ObjectDelimiter & "' + object_name(r.constrid) tagname, '' status "
                                End If

                                ' Each sysreferences row becomes owner.childtable.constraint,
                                ' joined on the child table id.
                                SQL &= " FROM " & _DBName & "..sysreferences r, " & _DBName & "..sysobjects o WHERE o.id = r.tableid ORDER BY 1"

                            Case "Unique Keys"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + i.name 'Unique Keys' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name + '.' + i.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name + '" & _ObjectDelimiter & "' + i.name tagname, '' status "
                                End If

                                SQL &= " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE o.type = 'U' AND i.indid > 0 AND o.id = i.id And i.status2 & 2 = 2 and i.status & 2048 <> 2048 order by 1"

                            Case "Check Constraints"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + object_name(con.constrid) 'Check Constraints' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + object_name(con.constrid) name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "object_name(con.constrid) tagname, '' status "
                                End If

                                ' Check constraints are type 'R' objects that appear in
                                ' sysconstraints. The Rules case uses the opposite test, so a rule
                                ' object shows in only one of the two lists.
                                SQL &= " FROM " & _DBName & "..sysconstraints con, " & _DBName & "..sysobjects o WHERE o.type = 'R' AND con.constrid = o.id ORDER BY 1"

                            Case "Defaults"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name 'Defaults' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name tagname, '' status "
                                End If

                                ' Stand-alone defaults are type 'D' objects that are not in
                                ' sysconstraints and whose text starts with "create ". This is the
                                ' same test TABLE_DEFAULT uses for binding.
                                SQL &= " FROM  " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c WHERE c.id = o.id and o.type = 'D' AND o.id NOT IN (SELECT constrid FROM " & _DBName & "..sysconstraints) and lower(ltrim(c.text)) LIKE 'create %'  ORDER BY 1"

                            Case "Rules"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name 'Rules' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name tagname, '' status "
                                End If

                                SQL &= " FROM  " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c WHERE c.id = o.id and o.type = 'R' AND o.id NOT IN (SELECT constrid FROM " & _DBName & "..sysconstraints)  and lower(ltrim(c.text)) LIKE 'create %'  ORDER BY 1"

                            Case "Indexes"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT Indexes = user_name(o.uid) + '.' + o.name + '.' + i.name "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT name = user_name(o.uid) + '.' + o.name + '.' + i.name, tagname = user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name + '" & _ObjectDelimiter & "' + i.name, '' status "
                                End If

                                SQL &= " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o "
                                ' Uses the same index filter as GET_INDEX_COUNT and
                                ' GET_OBJECT_COUNT, so the number shown next to "Indexes" matches
                                ' the rows listed here.
                                SQL &= " WHERE(i.status & 64) = 0 And (i.status & 2048) <> 2048 AND (status2 & 2) <> 2 "
                                SQL &= " AND i.id = o.id AND o.type = 'U' AND i.indid > 0 AND i.indid < 250 ORDER BY 1"

                            Case "Views"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name 'Views' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name tagname, '' status "
                                End If

                                SQL &= " FROM " & _DBName & "..sysobjects o WHERE o.type = 'V' order by  1"

                            Case "Triggers"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT Triggers = user_name(p.uid) + '.' + p.name + '.' + t.name "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT name = user_name(p.uid) + '.' + p.name + '.' + t.name, tagname = user_name(p.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "p.name + '" & _ObjectDelimiter & "' + t.name, '' status "
                                End If

                                ' Trigger rows (type 'TR') are joined to the object whose id is
                                ' stored in their deltrig column, which gives owner.table.trigger.
                                SQL &= " FROM " & _DBName & "..sysobjects p, " & _DBName & "..sysobjects t WHERE t.type = 'TR' and t.deltrig = p.id order by 1"

                            Case "Procedures"

                                If _ObjViewCount = "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name 'Procedures' "
                                End If

                                If _ObjViewCount <> "View" Then
                                    SQL = "SELECT user_name(o.uid) + '.' + o.name name, user_name(o.uid) + '" & _ObjectDelimiter & "' + " & _
                                                                              "o.name tagname, '' status "
                                End If

                                SQL &= " FROM " & _DBName & "..sysobjects o WHERE o.type = 'P' order by  1"

                            Case "Groups"

                                ' Groups are sysusers rows with uid 16384 or more, a non-null
                                ' environ and a name other than 'public'. 'public' is added as a
                                ' literal row, so it always appears exactly once.
                                SQL = " SELECT DISTINCT Groups "
                                SQL &= " FROM"
                                SQL &= " (SELECT u.name Groups FROM " & _DBName & "..sysusers u WHERE u.uid >= 16384 AND u.name <> 'public' AND u.environ IS NOT NULL"
                                SQL &= " UNION"
                                SQL &= " SELECT 'public' Groups"
                                SQL &= " ) groups ORDER BY 1"

                            Case "All Users"

                                ' Lists every server login with its full name, falling back to the
                                ' login name when the full name is blank.
                                SQL = "        SELECT DISTINCT l.name 'UserID', "
                                SQL &= " CASE WHEN LTRIM(ISNULL(l.fullname,'')) <> '' THEN l.fullname ELSE l.name END  'Full Name'  "
                                SQL &= " FROM master..syslogins l ORDER BY 1"

                            Case "Users"

                                ' Lists database users that map to a login (uid below 16384,
                                ' excluding 'public'). Each shows its full name, or the user name
                                ' when the full name is blank.
                                SQL = "        SELECT DISTINCT u.name 'UserID', "
                                SQL &= " CASE WHEN LTRIM(ISNULL(l.fullname,'')) <> '' THEN l.fullname ELSE u.name END 'Full Name' "
                                SQL &= " FROM " & _DBName & "..sysusers u, "
                                SQL &= " master..syslogins l WHERE u.suid = l.suid AND u.uid < 16384 and u.name <> 'public' ORDER BY 1"

                            Case "Groups_Level_3"

                                ' Returns the same group list as Groups, but as name, tagname and
                                ' an empty status.
                                SQL = " SELECT DISTINCT name, tagname, '' status "
                                SQL &= " FROM"
                                SQL &= " (SELECT u.name name, u.name tagname FROM " & _DBName & "..sysusers u WHERE u.uid >= 16384 AND u.name <> 'public' AND u.environ IS NOT NULL"
                                SQL &= " UNION"
                                SQL &= " SELECT 'public' name, 'public' tagname"
                                SQL &= " ) groups ORDER BY 1"

                            Case "Users_Level_2"

                                ' Pads each login to the longest login name before " (full name)"
                                ' so the parentheses line up. tagname keeps the bare login.
                                SQL = "        SELECT DISTINCT l.name + SPACE((SELECT MAX(LEN(name)) FROM master..syslogins)-LEN(l.name)) + ' (' + "
                                SQL &= " CASE WHEN LTRIM(ISNULL(l.fullname,'')) <> '' THEN l.fullname ELSE l.name END + ')' name,  "
                                SQL &= " l.name tagname, '' status FROM "
                                SQL &= " master..syslogins l ORDER BY 1"

                            Case "Users_Level_3"

                                ' Applies the same padding to database users, measured against the
                                ' longest name in all of sysusers. That includes groups, so the
                                ' padding can be wider than the longest listed user name.
                                SQL = "        SELECT DISTINCT u.name + SPACE((SELECT MAX(LEN(name)) FROM " & _DBName & "..sysusers)-LEN(u.name)) + ' (' + "
                                SQL &= " CASE WHEN LTRIM(ISNULL(l.fullname,'')) <> '' THEN l.fullname ELSE u.name END + ')' name,  "
                                SQL &= " u.name tagname, '' status FROM "
                                SQL &= _DBName & "..sysusers u, "
                                SQL &= " master..syslogins l WHERE u.suid = l.suid AND u.uid < 16384 and u.name <> 'public' ORDER BY 1"

                        End Select

                    Case "TREE_DB"
                        ' Returns all database names with no order or filter, unlike the Databases
                        ' tree node, which sorts them.
                        SQL = "SELECT name FROM master..sysdatabases"

                    Case "SERVER_INIT_1"

                        ' Resets the session options one per line, separated by CR LF. The last
                        ' line has no line break.
                        Dim EOL As String = Chr(13) + Chr(10)
                        SQL = "SET NOEXEC OFF" + EOL
                        SQL = SQL + "SET SHOWPLAN OFF" + EOL
                        SQL = SQL + "SET fmtonly OFF" + EOL
                        SQL = SQL + "SET STATISTICS IO OFF" + EOL
                        SQL = SQL + "SET STATISTICS TIME OFF" + EOL
                        SQL = SQL + "SET ANSINULL OFF"


                    Case "GET_OBJECT_COUNT"

                        ' Returns one row per tree category, labelled like "Tables (12)". Each
                        ' branch repeats the filter of the matching TREE case, so changing a TREE
                        ' filter needs the same change here to keep the counts and lists in
                        ' agreement. The labels all differ, so UNION keeps every category's row.
                        SQL = "SELECT 'Tables ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysobjects WHERE type = 'U' UNION "

                        SQL &= "SELECT 'Primary Keys ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE o.type = 'U' AND i.indid > 0 AND o.id = i.id And i.status2 & 2 = 2 and i.status & 2048 = 2048 UNION "

                        SQL &= "SELECT 'Foreign Keys ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysreferences r, " & _DBName & "..sysobjects o WHERE o.id = r.tableid UNION "

                        SQL &= "SELECT 'Unique Keys ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o WHERE o.type = 'U' AND i.indid > 0 AND o.id = i.id And i.status2 & 2 = 2 and i.status & 2048 <> 2048 UNION "

                        SQL &= "SELECT 'Check Constraints ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysconstraints con, " & _DBName & "..sysobjects o WHERE o.type = 'R' AND con.constrid = o.id UNION "

                        SQL &= "SELECT 'Defaults ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM  " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c WHERE c.id = o.id and o.id not in (select constrid from " & _DBName & "..sysconstraints) and o.type = 'D' and lower(ltrim(c.text)) LIKE 'create %' UNION "

                        SQL &= "SELECT 'Rules ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM  " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c WHERE c.id = o.id and o.id not in (select constrid from " & _DBName & "..sysconstraints) and o.type = 'R' and lower(ltrim(c.text)) LIKE 'create %' UNION "

                        SQL &= " SELECT 'Indexes ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT  FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o  WHERE(i.status & 64) = 0 And (i.status & 2048) <> 2048 AND (status2 & 2) <> 2 " & _
                                             " AND i.id = o.id AND o.type = 'U' AND i.indid > 0 AND i.indid < 250 UNION "

                        SQL &= " SELECT 'Views ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')'  AS nCOUNT FROM " & _DBName & "..sysobjects WHERE type = 'V' UNION "

                        SQL &= " SELECT 'Triggers ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')'  AS nCOUNT FROM " & _DBName & "..sysobjects p, " & _DBName & "..sysobjects t WHERE t.type = 'TR' and t.deltrig = p.id UNION "

                        SQL &= " SELECT 'Procedures ' + '(' + CONVERT(VARCHAR,COUNT(*)) + ')' AS nCOUNT FROM " & _DBName & "..sysobjects WHERE type = 'P' "


                    Case "LIST_COLUMNS_GENERATE"
                        ' With a database name, the catalog tables are qualified with it. Without
                        ' one, they are read unqualified from the current database.
                        If _DBName <> "" Then ' it's a user database.
                            SQL = "SELECT c.name, "
                            ' User-defined types (usertype above 100) are shown as the base type
                            ' with the lowest usertype under 100 that shares the same storage
                            ' type. Length is appended for char-family names, and precision and
                            ' scale for decimal/numeric: varchar of length 30 gives "varchar(30)",
                            ' and numeric 10,2 gives "numeric(10,2)". IsNull is Yes when status
                            ' bit 8 is set.
                            SQL &= " CASE WHEN t.usertype > 100 THEN "
                            SQL &= " (SELECT t1.name FROM " & _DBName.Trim & "..systypes t1 WHERE t1.usertype = "
                            SQL &= " (SELECT MIN(t2.usertype) FROM " & _DBName.Trim & "..systypes t2 WHERE t2.usertype < 100 AND t2.type = t.type)) "
                            SQL &= " ELSE t.name END "
                            SQL &= " + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') THEN '(' + CONVERT(VARCHAR,c.length) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric') THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE '' END END as data_type, CASE WHEN (c.status & 8) = 8 THEN 'Yes' ELSE 'No' END as IsNull FROM "
                            SQL &= _DBName.Trim & "..sysobjects o, "
                            SQL &= _DBName.Trim & "..syscolumns c, "
                            SQL &= _DBName.Trim & "..systypes t WHERE t.usertype = c.usertype and o.id = c.id AND o.name = '" & _ObjectName.Trim & "'"
                        Else
                            SQL = "SELECT c.name, "
                            SQL &= " CASE WHEN t.usertype > 100 THEN "
                            SQL &= " (SELECT t1.name FROM systypes t1 WHERE t1.usertype = "
                            SQL &= " (SELECT MIN(t2.usertype) FROM systypes t2 WHERE t2.usertype < 100 AND t2.type = t.type)) "
                            SQL &= " ELSE t.name END "
                            SQL &= " + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') THEN '(' + CONVERT(VARCHAR,c.length) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric') THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE '' END END as data_type, CASE WHEN (c.status & 8) = 8 THEN 'Yes' ELSE 'No' END as IsNull FROM sysobjects o, syscolumns c, systypes t WHERE t.usertype = c.usertype and o.id = c.id AND o.name = '" & _ObjectName.Trim & "'"
                        End If

                        ' The owner filter is optional. Without it, every table with this name
                        ' across all owners contributes columns.
                        If _OwnerName <> "" Then
                            SQL &= " AND o.uid = user_id('" & _OwnerName & "') "
                        End If

                        SQL &= " ORDER BY c.colid"

                    Case "LIST_COLUMNS"

                        If _DBName <> "" Then
                            ' Returns only column names, in colid order, with an empty data_type
                            ' column, so the rows have the same two leading columns as
                            ' LIST_COLUMNS_GENERATE.
                            SQL = "SELECT c.name, '' as data_type FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c WHERE o.id = c.id AND o.name = '" & _ObjectName & "'"
                        Else
                            SQL = "SELECT c.name, '' as data_type FROM sysobjects o, syscolumns c WHERE o.id = c.id AND o.name = '" & _ObjectName & "'"
                        End If

                        If _OwnerName <> "" Then
                            SQL &= " AND o.uid = user_id('" & _OwnerName & "') "
                        End If

                        SQL &= " ORDER BY c.colid"

                    Case "DICTIONARY_MAIN"

                        ' Builds the data dictionary as one derived table, Tbl, which is closed at
                        ' the end of this case. Each column row holds pType 'Table', owner.table
                        ' as pName, colid as pOrder, the formatted type, and ' Not Null' when
                        ' status bit 8 is clear. pPKey starts with 'Identity ' when status bit 128
                        ' is set. It then adds the key kind when the column sits in any of the
                        ' first 25 positions of a constraint index. If the column is in both
                        ' kinds, MIN picks 'Primary Key' over 'Unique Key' alphabetically.
                        SQL = "SELECT pType, pName, pOrder, pColName, pColType, pColNul, pPKey, pFKey " & _
                               " FROM (SELECT 'Table' pType, user_name(o.uid) + '.' + o.name pName, c.colid pOrder, " & _
                               " c.name pColName, t.name +  " & _
                               " CASE WHEN t.name IN ('nchar','nvarchar','char','varchar')   " & _
                               " THEN '(' + CONVERT(VARCHAR,c.length) + ')' ELSE  " & _
                               " CASE WHEN t.name IN ('decimal','numeric')  " & _
                               " THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')'  " & _
                               " ELSE '' END END pColType,   " & _
                               " CASE WHEN (c.status & 8) = 8 THEN '' ELSE ' Not Null' END pColNul, " & _
                               "CASE WHEN (c.status & 128 = 128) THEN 'Identity ' ELSE '' END +  " & _
                               "(SELECT MIN (CASE WHEN status & 2048 = 2048 THEN 'Primary Key' ELSE 'Unique Key' END ) " & _
                               "FROM  " & _DBName & "..sysindexes i WHERE  i.id = o.id " & _
                               "And i.indid > 0 And i.status2 & 2 = 2 AND ( " & _
                               "   c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 1)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 2)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 3)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 4)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 5)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 6)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 7)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 8)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 9)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 10)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 11)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 12)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 13)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 14)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 15)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 16)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 17)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 18)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 19)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 20)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 21)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 22)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 23)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 24)) " & _
                               "OR c.name =(SELECT index_col(user_name(o.uid) + '.' + o.name, i.indid, 25)))) pPKey "

                        If True Or gERDProcessing Then
                            SQL &= " , '' AS 'pFKey' "
                        Else
                            SQL &= ", (SELECT CASE WHEN c.name = col_name(tableid,r.fokey1) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey1) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey2) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey2) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey3) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey3) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey4) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey4) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey5) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey5) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey6) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey6) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey7) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey7) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey8) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey8) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey9) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey9) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey10) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey10) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey11) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey11) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey12) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey12) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey13) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey13) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey14) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey14) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey15) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey15) " & _
                                   "ELSE CASE WHEN c.name = col_name(tableid,r.fokey16) THEN 'FKEY:References '  + u.name + '.' + object_name(reftabid) + '.' + col_name(reftabid,r.refkey16) " & _
                                   "ELSE '' END END END END END END END END END  END END END END END END END  "

                            SQL &= "FROM " & _DBName & "..sysreferences r, " & _DBName & "..sysobjects o1, " & _DBName & "..sysusers u  "
                            SQL &= "WHERE "
                            SQL &= " c.name IN "
                            SQL &= " (col_name(tableid,r.fokey1), col_name(tableid,r.fokey2), col_name(tableid,r.fokey3), "
                            SQL &= " col_name(tableid,r.fokey4), col_name(tableid,r.fokey5), col_name(tableid,r.fokey6), "
                            SQL &= " col_name(tableid,r.fokey7), col_name(tableid,r.fokey8), col_name(tableid,r.fokey9), "
                            SQL &= " col_name(tableid,r.fokey10), col_name(tableid,r.fokey11), col_name(tableid,r.fokey12), "
                            SQL &= " col_name(tableid,r.fokey13), col_name(tableid,r.fokey14), col_name(tableid,r.fokey15), "
                            SQL &= " col_name(tableid,r.fokey16) )  AND  "
                            SQL &= " u.uid = o1.uid AND o1.id = r.reftabid AND r.tableid = o.id "
                            SQL &= ") pFKey  "
                        End If

                        SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _DBName & "..systypes t  "
                        ' A non-empty _ObjectName is placed unchanged inside IN (...), so it must
                        ' already be a quoted, comma-separated list such as 'orders','items'.
                        SQL &= " WHERE o.type = 'U' AND t.usertype = c.usertype AND c.id = o.id " & IIf(_ObjectName = "", "", "AND o.name IN (" & _ObjectName & ") ")

                        If _OwnerName <> "" Then
                            SQL &= " AND user_name(o.uid) = '" & _OwnerName & "' "
                        End If

                        ' Outside ERD processing, each table's insert, update and delete triggers
                        ' are added as rows of type 'Trigger'. Their pName is owner.table.trigger,
                        ' and their pOrder is 2000, 2001 or 2002, above ordinary column ids.
                        If Not gERDProcessing Then
                            SQL &= " UNION SELECT 'Trigger' pType, user_name(o.uid) + '.' + o.name + '.' + oo.name pName, 2000 pOrder, oo.name pColName, 'INSERT' pColType, '' pColNul, '' pKey, '' pFKey "
                            SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo  "
                            SQL &= "WHERE o.type = 'U' AND oo.id = o.instrig AND oo.type='TR' " & IIf(_ObjectName = "", "", "AND o.name IN (" & _ObjectName & ") ")

                            ' Each trigger branch repeats the owner filter, so the trigger rows
                            ' cover the same tables as the column rows.
                            If _OwnerName <> "" Then
                                SQL &= " AND user_name(o.uid) = '" & _OwnerName & "' "
                            End If

                            SQL &= " UNION SELECT 'Trigger' pType, user_name(o.uid) + '.' + o.name + '.' + oo.name pName, 2001 pOrder, oo.name pColName, 'UPDATE' pColType, '' pColNul, '' pKey, '' pFKey "
                            SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo  "
                            SQL &= "WHERE o.type = 'U' AND oo.id = o.updtrig AND oo.type='TR' " & IIf(_ObjectName = "", "", "AND o.name IN (" & _ObjectName & ") ")

                            If _OwnerName <> "" Then
                                SQL &= " AND user_name(o.uid) = '" & _OwnerName & "' "
                            End If

                            SQL &= "UNION "
                            SQL &= " SELECT 'Trigger' pType, user_name(o.uid) + '.' + o.name + '.' + oo.name pName, 2002 pOrder, oo.name pColName, 'DELETE' pColType, '' pColNul, '' pKey, '' pFKey "
                            SQL &= " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo  "
                            SQL &= "WHERE o.type = 'U' AND oo.id = o.deltrig AND oo.type='TR' " & IIf(_ObjectName = "", "", "AND o.name IN (" & _ObjectName & ") ")

                            If _OwnerName <> "" Then
                                SQL &= " AND user_name(o.uid) = '" & _OwnerName & "' "
                            End If

                        End If

                        ' Closes the derived table opened at the start of this case and sorts by
                        ' pName, then pType, then pOrder. Column rows follow colid, and a trigger
                        ' used for several actions is listed as INSERT, UPDATE, DELETE in that
                        ' order.
                        SQL &= " ) as Tbl  ORDER BY 2,1,3  "

                    Case "GET_SPID"
                        ' Returns the session id of the connection that runs it. This is the same
                        ' @@spid value that GET#TABLES compares with temporary table names.
                        SQL = "SELECT @@spid"

                    Case "SP_WHO"

                        ' Lists server processes with login, client, database, program, resource
                        ' use and login time. *= is the Sybase outer join, so processes without a
                        ' matching login or database still appear, shown as '<N/A>' or empty.
                        ' Client shows the host name, or the IP address when the host name is
                        ' blank. Rows are sorted by status, descending.
                        SQL = " SELECT "
                        SQL &= " s.spid AS 'Spid', "
                        SQL &= " s.status AS 'Status', "
                        SQL &= " ISNULL(l.name,'<N/A>') AS 'User', "
                        SQL &= " CASE WHEN ISNULL(s.hostname,'') = '' THEN  ISNULL(s.ipaddr,'') ELSE s.hostname END AS 'Client', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.blocked),'') AS 'Blk', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,d.name),'') AS 'Database', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.program_name),'') AS 'Program', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.cpu),'') AS 'CPU', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.physical_io),'') AS 'IO', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.memusage),'') AS 'Mem', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.linenum),'') AS 'Line', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.cmd),'') AS 'Command', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,l.fullname),'') AS 'FullName', "
                        SQL &= " ISNULL(CONVERT(VARCHAR,s.loggedindatetime),'') AS 'LoggedIn' "

                        SQL &= " ,ISNULL(CONVERT(VARCHAR,s.ipaddr),'') AS 'IP' "

                        SQL &= " FROM master..sysprocesses s, master..syslogins l, master..sysdatabases d "
                        SQL &= " WHERE s.suid *= l.suid "
                        SQL &= " AND s.dbid *= d.dbid "
                        SQL &= " ORDER BY 2 DESC"


                    Case "TABLES4DBDICT"

                        ' _UserName carries the string "TRUE" to request owner-qualified names
                        ' (owner.table). Any other value returns bare table names sorted by name.
                        If _UserName = "TRUE" Then
                            SQL = "SELECT user_name(o.uid) + '.' + name name FROM " & _DBName & "..sysobjects o WHERE o.type = 'U' ORDER BY 1"
                        Else
                            SQL = "SELECT name FROM " & _DBName & "..sysobjects o WHERE o.type = 'U' ORDER BY name"
                        End If

                End Select
            End If

            ' Reached only when no exception occurred. The Catch turns any exception into "", the
            ' same value an unmatched code returns.
            GetDB_Sybase_SQLQuery = SQL

        Catch ex As Exception
            GetDB_Sybase_SQLQuery = ""
        End Try

    End Function

End Module
End Namespace
