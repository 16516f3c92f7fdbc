Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Module modSQLGateway

    ''' <summary>
    ''' Builds a T-SQL statement for the requested catalog task and returns it as text; it never
    ''' runs the statement. The first choice is on _ServerType, then on _SQLType, and inside DDL and
    ''' TREE on _ObjectType. Most branches read compatibility catalog tables such as sysobjects,
    ''' syscolumns, sysindexes, sysforeignkeys and sysusers, written as _DBName..table so they can
    ''' target a database other than the current one. The role of _FileName, _ObjectName and
    ''' _OwnerName changes from branch to branch. An empty string comes back when no branch applies
    ''' or when anything throws.
    ''' </summary>
    Function GetDB_SQLServer_SQLQuery(ByVal _ServerType As String, ByVal _ObjectType As String, _
                                  ByVal _SQLType As String, Optional ByVal _DBName As String = "", _
                                  Optional ByVal _ObjectName As String = "", Optional ByVal _FileName As String = "", _
                                  Optional ByVal _OwnerName As String = "", Optional ByVal _UserName As String = "", _
                                  Optional ByVal _OraObjAccess As String = "", Optional ByVal _MaxColumnLength As Byte = 0, _
                                  Optional ByVal _MaxColumnTypeLength As Byte = 0, Optional ByVal _ObjectDelimiter As String = "", _
                                  Optional ByVal _OraUnwantedUsers As String = "", Optional ByVal _ObjViewCount As String = "") As String
        '************************************************************************************************
        ' _SQLType takes the following values:
        ' ERD_TABLES, ERD_TABLES_KEY, ERD_FOREIGNKEYS, CHECK_NAMES, ALL_NAMES, DDL, TREE_DB_NAMES, TREE_TABLE_NAMES
        '************************************************************************************************

        'Perform Column Compare
        Dim pCompareColumnName As Boolean = True
        ' Loop index for the GET#TABLES split. As a Byte it can only count from 0 to 255.
        Dim nCount As Byte = 0

        ' Filled only in GET#TABLES, from splitting _DBName on "|".
        Dim pDBList() As String
        ' Collects the statement piece by piece. It stays "" when no Case writes to it, so an
        ' _SQLType or _ObjectType that no branch handles returns empty text rather than raising an
        ' error.
        Dim pReturnQuery As String = ""

        Try

            ' Preset so the function returns "" rather than Nothing on paths that skip the final
            ' assignment, such as a _ServerType other than "SQLServer".
            GetDB_SQLServer_SQLQuery = ""

            ' Trim ignores surrounding spaces, but the comparison is case-sensitive. A Nothing
            ' _ServerType throws on .Trim, and the Catch then returns "".
            If _ServerType.Trim = "SQLServer" Then

                'SQL Server logic

                Select Case _SQLType

                    ' Lists every table that takes part in a foreign key, once as parent (rkeyid)
                    ' and once as child (fkeyid). UNION merges the two halves and removes
                    ' duplicates, so a table that is both parent and child appears once.
                    Case "ERD_TABLES"

                        pReturnQuery = " SELECT DISTINCT OBJECT_NAME(rkeyid) AS name FROM " & _DBName & "..sysforeignkeys " & vbNewLine
                        pReturnQuery = pReturnQuery & " UNION " & vbNewLine
                        pReturnQuery = pReturnQuery & " SELECT DISTINCT OBJECT_NAME(fkeyid) AS name FROM " & _DBName & "..sysforeignkeys " & vbNewLine
                        pReturnQuery = pReturnQuery

                    ' Returns the tables that own a primary key or unique constraint, by joining
                    ' each PK/UQ object to its parent table through parent_obj. There is no
                    ' DISTINCT, so a table with a primary key and two unique constraints appears
                    ' three times. ORDER BY 1 sorts by that name.
                    Case "ERD_TABLES_KEY"

                        pReturnQuery = " SELECT o1.name AS name "
                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1 " & _
                            " WHERE " & _
                            " o.xtype IN ('PK', 'UQ') AND o.parent_obj = o1.id "
                        pReturnQuery = pReturnQuery & " ORDER BY 1"

                        pReturnQuery = pReturnQuery

                    ' Generates ALTER TABLE ... ADD CONSTRAINT ... FOREIGN KEY ... REFERENCES
                    ' text, one row per key column, with the pieces spread over several output
                    ' columns for the reader to join. It also returns the qualified child and
                    ' parent table names used for diagrams. The "(" before SELECT wraps the whole
                    ' select so that ORDER BY can follow the closing ")".
                    Case "ERD_FOREIGNKEYS"

                        pReturnQuery = "(SELECT o.name, 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + CHAR(13) "
                        pReturnQuery = pReturnQuery & " + SPACE(4) + 'ADD CONSTRAINT ' + o.name + CHAR(13)  "
                        pReturnQuery = pReturnQuery & " + SPACE(4) + 'FOREIGN KEY ('  A,  " & vbNewLine
                        pReturnQuery = pReturnQuery & " col_name(f.fkeyid,fkey), "
                        ' The correlated MAX(keyno) finds the highest key position of this
                        ' constraint. For a two-column key, row 1 gets "," and row 2 gets ")" plus
                        ' a line break, which closes the FOREIGN KEY column list.
                        pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                        pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) END,"
                        pReturnQuery = pReturnQuery & " SPACE(4) + 'REFERENCES ' + user_name(o2.uid) + '.' + o2.name + ' (' , "
                        pReturnQuery = pReturnQuery & "col_name(f.rkeyid,rkey), "
                        ' The same MAX(keyno) test is repeated for the REFERENCES list. Only the
                        ' last referenced column closes it and carries the cascade, replication
                        ' and GO clauses that follow.
                        pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                        pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) + "
                        ' Each objectproperty flag adds its clause on its own indented line only
                        ' when it equals 1. A constraint with no cascade options ends directly in
                        ' GO.
                        pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsDeleteCascade') = 1 THEN SPACE(4) + 'ON DELETE CASCADE'   + CHAR(13) ELSE '' END + "
                        pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsUpdateCascade') = 1 THEN SPACE(4) + 'ON UPDATE CASCADE'   + CHAR(13) ELSE '' END + "
                        pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsNotRepl') = 1 THEN SPACE(4) + 'NOT FOR REPLICATION' + CHAR(13) ELSE '' END + "
                        ' A disabled constraint (CNSTISDISABLED = 1) gets an extra ALTER TABLE ...
                        ' NOCHECK CONSTRAINT statement after its GO, so the script reproduces the
                        ' disabled state.
                        pReturnQuery = pReturnQuery & " 'GO' + CHAR(13) END + CASE WHEN OBJECTPROPERTY(o.id,'CNSTISDISABLED') = 1 THEN 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + ' NOCHECK CONSTRAINT ' + o.name + CHAR(13) + 'GO' + CHAR(13) ELSE '' END "
                        ' Pos, constid, the two table names and keyno are returned so the ORDER BY
                        ' can keep the columns of one constraint together and in key order.
                        pReturnQuery = pReturnQuery & " ,1 Pos, f.constid, o1.name, o2.name, f.keyno "
                        ' The database name appears here inside a string literal, so it passes
                        ' through SqlText; in FROM clauses it is a bare name prefix. childtbl and
                        ' parenttbl come out as database.owner.table, for example
                        ' Sales.dbo.Orders.
                        pReturnQuery = pReturnQuery & ", '" & SqlText(_DBName) & "' + '.' + user_name(o1.uid) + '.' + o1.name AS 'childtbl', " & vbNewLine
                        pReturnQuery = pReturnQuery & " o.name AS 'foreignkey', " & vbNewLine
                        pReturnQuery = pReturnQuery & "'" & SqlText(_DBName) & "' + '.' + user_name(o2.uid) + '.' + o2.name AS 'parenttbl' " & vbNewLine
                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysforeignkeys f, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _
                                                       _DBName & "..sysobjects o2, " & _DBName & "..sysconstraints p "
                        pReturnQuery = pReturnQuery & " WHERE o2.id = f.rkeyid "
                        pReturnQuery = pReturnQuery & " AND f.constid = p.constid "
                        pReturnQuery = pReturnQuery & " AND p.constid = o.id "
                        pReturnQuery = pReturnQuery & " AND o.xtype = 'F' "
                        pReturnQuery = pReturnQuery & " AND o.parent_obj = o1.id "
                        ' When _FileName is given, only constraints whose child table is that
                        ' object are returned. When it is empty, every foreign key in the database
                        ' is listed.
                        If Not _FileName = "" Then pReturnQuery = pReturnQuery & " AND o1.id = object_id('" & SqlText(_FileName) & "') "

                        ' The ")" closes the parenthesis opened before the first SELECT. The sort
                        ' is by Pos, child table, constraint id and key position.
                        pReturnQuery = pReturnQuery & " ) ORDER BY Pos, o1.name, f.constid, f.keyno "
                        pReturnQuery = pReturnQuery

                    Case "CHECK_NAMES"

                        'Check for existing Object Name
                        pReturnQuery = "SELECT name FROM " & _DBName & "..sysobjects WHERE name = '" & SqlText(_ObjectName) & "'"

                    Case "ALL_NAMES"

                        ' Not filtered: returns every object name in the database, of every type
                        ' and owner.
                        pReturnQuery = "SELECT name FROM " & _DBName & "..sysobjects "

                    Case "GET#DBS"

                        ' Returns one constant row naming tempdb without reading any catalog
                        ' table.
                        pReturnQuery = "SELECT name = 'tempdb' "

                    ' For each non-blank database in the "|"-separated _DBName, builds a SELECT
                    ' that produces a DROP TABLE db..[name] line for every user table whose name
                    ' matches _FileName as a LIKE pattern. The SELECTs are joined with UNION ALL.
                    ' For "A|B" and "tmp%", two SELECTs joined once are returned. If every entry
                    ' is blank, the result is "".
                    Case "GET#TABLES"

                        nCount = 0
                        pDBList = _DBName.Split("|")
                        For nCount = 0 To pDBList.GetUpperBound(0)

                            ' Skips blank entries, such as the empty piece after a trailing "|",
                            ' so no SELECT is built against an empty database name.
                            If pDBList(nCount).Trim = "" Then Continue For
                            ' Adds UNION ALL only between SELECTs, never before the first one.
                            If pReturnQuery <> "" Then pReturnQuery = pReturnQuery & " UNION ALL "
                            ' The pattern is trimmed and upper-cased before quoting, so on a
                            ' case-sensitive collation it matches only upper-case table names.
                            ' Square brackets around the name keep the generated DROP valid for
                            ' names containing spaces.
                            pReturnQuery = pReturnQuery & "SELECT 'DROP TABLE " & SqlText(pDBList(nCount)) & "..[' + name + ']' AS droptbl FROM " & pDBList(nCount) & "..sysobjects WHERE type = 'U' AND name LIKE '" & SqlText(_FileName.ToUpper.Trim) & "'"

                        Next

                    Case "CREATE_DATE"

                        ' Reads crdate for an object of the given owner. INDEX looks up
                        ' _ObjectName and every other type looks up _FileName. UPPER is applied
                        ' only to the stored name, so on a case-sensitive collation the supplied
                        ' name must already be upper case: 'ORDERS' finds Orders, but 'Orders'
                        ' does not.
                        If _ObjectType = "INDEX" Then

                            pReturnQuery = "SELECT s.crdate FROM " & _DBName & "..sysobjects s WHERE uid = USER_ID('" & _
                                            SqlText(_OwnerName) & "') AND UPPER(s.name) = '" & SqlText(_ObjectName) & "'"

                        Else

                            pReturnQuery = "SELECT s.crdate FROM " & _DBName & "..sysobjects s WHERE uid = USER_ID('" & _
                                            SqlText(_OwnerName) & "') AND UPPER(s.name) = '" & SqlText(_FileName) & "'"

                        End If

                    Case "GET_INDEX_COUNT"

                        Select Case _ObjectType

                            Case "TABLE"

                        End Select

                    Case "MAX_LENGTH"

                        Select Case _ObjectType

                            Case "TABLE"


                        End Select

                    ' Regenerates the creation script for one object. _ObjectType selects the
                    ' kind, _OwnerName limits the owner through user_id, and _FileName usually
                    ' names the object. Several kinds return one row per column or key part, and
                    ' the reader joins them in the returned order.
                    Case "DDL"

                        Select Case _ObjectType

                            Case "CHECK_CONSTRAINT"

                                ' Builds ALTER TABLE owner.table [WITH NOCHECK] ADD CONSTRAINT
                                ' name CHECK text. _ObjectName supplies the table, _UserName the
                                ' constraint name written into the script, and _FileName the check
                                ' constraint to look up. WITH NOCHECK is added only when the
                                ' constraint is disabled.
                                pReturnQuery = "SELECT 'ALTER TABLE " & SqlText(_OwnerName) & "." & SqlText(_ObjectName) & "' + " & _
                                                "CASE WHEN OBJECTPROPERTY(o.id,'CNSTISDISABLED') = 1 THEN ' WITH NOCHECK' ELSE '' END "
                                pReturnQuery = pReturnQuery & ", '    ADD CONSTRAINT " & SqlText(_UserName) & "', '    CHECK ' + c.text "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..syscomments c, " & _DBName & "..sysobjects o WHERE uid = " & _
                                                "USER_ID('" & SqlText(_OwnerName) & "') AND c.id = o.id AND o.xtype = 'C' AND o.name = '" & SqlText(_FileName) & "'"

                            Case "USERS"

                                ' Builds a user creation script from three UNIONed parts. iPos 1
                                ' is the login and database-access block, iPos 2 is one
                                ' sp_addrolemember per role membership, and iPos 999 prints
                                ' whether the user exists afterwards. The outer SELECT keeps only
                                ' pCol, ordered by iPos. Because it is UNION, two identical lines
                                ' collapse into one.
                                pReturnQuery = " SELECT pCol FROM "
                                pReturnQuery = pReturnQuery & " (SELECT  "
                                pReturnQuery = pReturnQuery & " 'USE " & SqlText(_DBName) & "' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + 'GO' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                ' ISNULL falls back to the user name when no login row joined, so
                                ' the SUSER_SID check always has a name to test.
                                pReturnQuery = pReturnQuery & " + 'IF SUSER_SID(''' + ISNULL(l.loginname,u.name) + ''') IS NULL' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + SPACE(4) "
                                pReturnQuery = pReturnQuery & " + CASE WHEN l.name IS NOT NULL "
                                ' When a matching login exists in master..syslogins, the script
                                ' calls sp_grantlogin with the login name. Otherwise it calls
                                ' sp_addlogin with the user name as both arguments.
                                pReturnQuery = pReturnQuery & "     THEN 'EXEC sp_grantlogin ''' + l.loginname + ''''  ELSE 'EXEC sp_addlogin ''' + u.name + ''',''' + u.name + ''''   END "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + 'GO' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                ' Adds sp_grantdbaccess only when the user has database access
                                ' (hasdbaccess = 1). It maps the login, or the user name when
                                ' there is no login, to the user.
                                pReturnQuery = pReturnQuery & " + CASE WHEN u.hasdbaccess = 1  "
                                pReturnQuery = pReturnQuery & "     THEN 'EXEC sp_grantdbaccess ''' + ISNULL(l.loginname,u.name) + ''',''' + u.name + '''' "
                                pReturnQuery = pReturnQuery & "      + CHAR(13) + 'GO' + CHAR(13) ELSE '' END "
                                ' Adds sp_defaultdb only when the login has a default database
                                ' other than master.
                                pReturnQuery = pReturnQuery & " + CASE WHEN l.dbname IS NOT NULL AND l.dbname <> 'master' "
                                pReturnQuery = pReturnQuery & "     THEN 'EXEC sp_defaultdb ''' + l.loginname + ''',''' + l.dbname + ''''  + CHAR(13) + 'GO' + CHAR(13) "
                                pReturnQuery = pReturnQuery & "     Else ''  END pCol, 1 iPos "
                                ' The LEFT OUTER JOIN keeps users without a server login; the
                                ' sp_addlogin path handles those.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u LEFT OUTER JOIN master..syslogins l "
                                pReturnQuery = pReturnQuery & " ON u.name = l.name "
                                pReturnQuery = pReturnQuery & " WHERE u.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " UNION "
                                ' sysmembers pairs a member uid with a group uid. u1 supplies the
                                ' role name, so each role the user belongs to becomes one
                                ' sp_addrolemember line.
                                pReturnQuery = pReturnQuery & " SELECT 'EXEC sp_addrolemember ''' + u1.name + ''',''' + u.name + '''' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) + 'GO' + CHAR(13) pCol, 2 iPos "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u, " & _DBName & "..sysmembers m, " & _
                                                        _DBName & "..sysusers u1 "
                                pReturnQuery = pReturnQuery & " WHERE m.memberuid = u.uid "
                                pReturnQuery = pReturnQuery & " AND u1.uid = m.groupuid "
                                pReturnQuery = pReturnQuery & " AND u.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " UNION "
                                pReturnQuery = pReturnQuery & " SELECT "
                                ' This part reads no table. It is one constant row built from
                                ' _FileName, so it is present even when the user does not exist.
                                pReturnQuery = pReturnQuery & " 'IF USER_ID(''' + '" & SqlText(_FileName) & "' + ''') IS NOT NULL' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + SPACE(4) "
                                pReturnQuery = pReturnQuery & " + 'PRINT ''<<< CREATED USER ' + '" & SqlText(_FileName) & "' + ' >>>''' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + 'ELSE' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + SPACE(4) "
                                pReturnQuery = pReturnQuery & " + 'PRINT ''<<< FAILED CREATING USER ' + '" & SqlText(_FileName) & "' + ' >>>''' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + 'GO' "
                                pReturnQuery = pReturnQuery & " + CHAR(13) pCol, 999 iPos "
                                pReturnQuery = pReturnQuery & " ) pUsers ORDER BY iPos "

                            Case "ROLES"

                                'SQL 2000
                                pReturnQuery = " SELECT 'USE " & SqlText(_DBName) & "'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + 'GO'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                ' sp_addrole is used for ordinary roles and sp_addapprole when
                                ' isapprole = 1. The second argument is the name of the sysusers
                                ' row whose uid equals the role's altuid.
                                pReturnQuery = pReturnQuery & " + CASE WHEN u.isapprole = 0 "
                                pReturnQuery = pReturnQuery & "       THEN 'EXEC sp_addrole ' ELSE 'EXEC sp_addapprole ' END"
                                pReturnQuery = pReturnQuery & " + '''' + u.name + ''',''' + u1.name + ''''"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + 'GO'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                ' The generated IF EXISTS checks that the role exists as a SQL
                                ' role or an application role, and prints a created or failed
                                ' message.
                                pReturnQuery = pReturnQuery & " + 'IF EXISTS (SELECT * FROM dbo.sysusers WHERE name=''' + u.name + ''' AND (issqlrole=1 OR isapprole=1))'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + SPACE(4)"
                                pReturnQuery = pReturnQuery & " + 'PRINT ''<<< CREATED ROLE ' + u.name + ' >>>'''"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + 'ELSE'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + SPACE(4)"
                                pReturnQuery = pReturnQuery & " + 'PRINT ''<<< FAILED CREATING ROLE ' + u.name + ' >>>'''"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                pReturnQuery = pReturnQuery & " + 'GO'"
                                pReturnQuery = pReturnQuery & " + CHAR(13)"
                                ' Joining u1 on altuid means a role without a matching altuid row
                                ' returns nothing, and an empty result gives an empty script.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u, " & _DBName & "..sysusers u1"
                                pReturnQuery = pReturnQuery & " WHERE u1.uid = u.altuid"
                                pReturnQuery = pReturnQuery & " AND u.name = '" & SqlText(_FileName) & "'"

                            Case "PRIMARY_UNIQUE"

                                ' Produces, per key column, three columns A, B and C. A holds the
                                ' ALTER TABLE ... ADD CONSTRAINT ... PRIMARY KEY|UNIQUE
                                ' [NON]CLUSTERED ( header, but only on keyno 1. B holds the column
                                ' name, with DESC when that key column is descending. C holds ","
                                ' between columns and the closing text on the last one. A
                                ' two-column primary key gives a first row with the header, the
                                ' first column and ",", and a second row with '', the second
                                ' column and ")".
                                pReturnQuery = "SELECT i.name, CASE WHEN keyno = 1 THEN 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + CHAR(13) + SPACE(4) + 'ADD CONSTRAINT ' + i.name + CHAR(13) + SPACE(4) + "
                                ' indid = 1 marks the clustered index, so only that index is
                                ' scripted as CLUSTERED; any other indid is written as
                                ' NONCLUSTERED.
                                pReturnQuery = pReturnQuery & " CASE WHEN o.xtype = 'PK' THEN 'PRIMARY KEY' ELSE 'UNIQUE' END  + CASE WHEN i.indid = 1 then "
                                pReturnQuery = pReturnQuery & " ' CLUSTERED (' ELSE ' NONCLUSTERED (' "
                                pReturnQuery = pReturnQuery & " END ELSE '' END A,  col_name(k.id, k.colid) + CASE WHEN indexkey_property(k.id, k.indid, k.keyno,'isdescending')  = 1 THEN ' DESC' ELSE '' END B, "
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysindexkeys k1 WHERE  k1.id = i.id AND "
                                ' After ")", a WITH list is opened only if at least one option
                                ' applies: pad index, a fill factor above 0, status bit 1, or
                                ' status bit 16777216. Each option then adds its keyword and a
                                ' trailing comma.
                                pReturnQuery = pReturnQuery & " k1.indid = i.indid) THEN ','  ELSE ')' + CASE WHEN indexproperty(o.id,i.name,'IsPadIndex') =1 OR "
                                pReturnQuery = pReturnQuery & " i.OrigFillFactor > 0 OR (i.status & 1)<>0 OR (i.status & 16777216)<>0 THEN CHAR(13) + SPACE(8) + 'WITH '  ELSE ',' END "
                                pReturnQuery = pReturnQuery & " + CASE WHEN indexproperty(o.id,i.name,'IsPadIndex') =1 THEN 'PAD_INDEX,' ELSE '' END + CASE WHEN "
                                pReturnQuery = pReturnQuery & " i.OrigFillFactor > 0 THEN 'FILLFACTOR = ' + CONVERT(varchar,i.OrigFillFactor)+ ','  ELSE '' END +"
                                pReturnQuery = pReturnQuery & " CASE WHEN (i.status & 1)<>0 THEN 'IGNORE_DUP_KEY,' ELSE '' END +  CASE WHEN "
                                pReturnQuery = pReturnQuery & " (i.status & 16777216)<>0 THEN 'STATISTICS_NORECOMPUTE,' ELSE '' END + CHAR(13) END C "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..sysindexes i, " & _
                                                _DBName & "..sysindexkeys k  "
                                ' The index is tied to its constraint by name (i.name = o.name)
                                ' and to its table through parent_obj. _FileName names the
                                ' constraint, not the table.
                                pReturnQuery = pReturnQuery & " WHERE(k.id = I.id And k.indid = I.indid And I.id = o.parent_obj) "
                                pReturnQuery = pReturnQuery & " AND i.name = o.name AND o.xtype IN ('PK','UQ') AND o.parent_obj = o1.id "
                                pReturnQuery = pReturnQuery & " AND o1.uid = user_id('" & SqlText(_OwnerName) & "') AND o.name = '" & SqlText(_FileName) & "' "
                                ' Ordering by xtype puts PK before UQ, then groups by constraint
                                ' name, and keyno keeps the columns in key order.
                                pReturnQuery = pReturnQuery & " ORDER BY o.xtype, i.name, keyno "

                            Case "UNBIND_RULE"

                                pReturnQuery = ""
                                ' The procedure name is 'sp_unbind' followed by the lower-cased
                                ' _ObjectName, and the first letter of _ObjectName filters o.type.
                                ' With "RULE" this yields EXEC sp_unbindrule and type 'R'.
                                pReturnQuery = pReturnQuery & "SELECT SPACE(4) + 'EXEC sp_unbind' + '" & SqlText(_ObjectName.ToLower) & " ' +  '''' + t.name + ''''  "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..systypes t, " & _DBName & "..sysobjects o "
                                ' The first half finds user-defined types bound to the object:
                                ' through domain for a rule and through tdefault for a default.
                                ' The type filter below narrows it to the kind requested.
                                pReturnQuery = pReturnQuery & " WHERE ((o.type = 'R' AND t.domain = o.id) OR (o.type = 'D' AND t.tdefault = o.id)) "
                                ' The object must match both object_id(owner.name) and the owner's
                                ' uid, so a same-named object owned by someone else is not picked
                                ' up.
                                pReturnQuery = pReturnQuery & " AND o.type = '" & SqlText(Mid(_ObjectName, 1, 1)) & "' AND o.id = object_id('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & "') " & _
                                                            "AND o.uid = user_id('" & SqlText(_OwnerName) & "') "
                                pReturnQuery = pReturnQuery & " UNION "
                                ' The second half finds table columns bound to the same object and
                                ' quotes them as owner.table.column for the unbind call. UNION
                                ' joins the type and column lines.
                                pReturnQuery = pReturnQuery & "SELECT SPACE(4) + 'EXEC sp_unbind' + '" & SqlText(_ObjectName.ToLower) & " ' +  '''' + user_name(o.uid) + '.' + o.name + '.' + c1.name + ''''  "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..syscolumns c1 "
                                pReturnQuery = pReturnQuery & " WHERE o.id = c1.id And ((o1.type = 'D' AND c1.cdefault = o1.id ) OR (o1.type = 'R' AND c1.domain = o1.id ))"
                                pReturnQuery = pReturnQuery & " AND o1.type = '" & SqlText(Mid(_ObjectName, 1, 1)) & "' AND o1.id = object_id('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & "') " & _
                                                                " AND o1.uid = user_id('" & SqlText(_OwnerName) & "')  "

                            Case "UNBIND_DEFAULT"

                                pReturnQuery = ""
                                ' The prefix here is 'sp_unbin', so with _ObjectName "DEFAULT" the
                                ' lower-cased name completes it to sp_unbindefault, and the first
                                ' letter 'D' selects default objects. The rest follows the same
                                ' type-then-column pattern as the rule case.
                                pReturnQuery = pReturnQuery & "SELECT SPACE(4) + 'EXEC sp_unbin' + '" & SqlText(_ObjectName.ToLower) & " ' +  '''' + t.name + ''''  "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..systypes t, " & _DBName & "..sysobjects o "
                                pReturnQuery = pReturnQuery & " WHERE ((o.type = 'R' AND t.domain = o.id) OR (o.type = 'D' AND t.tdefault = o.id)) "
                                pReturnQuery = pReturnQuery & " AND o.type = '" & SqlText(Mid(_ObjectName, 1, 1)) & "' AND o.id = object_id('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & "') " & _
                                                            "AND o.uid = user_id('" & SqlText(_OwnerName) & "') "
                                pReturnQuery = pReturnQuery & " UNION "
                                pReturnQuery = pReturnQuery & "SELECT SPACE(4) + 'EXEC sp_unbin' + '" & SqlText(_ObjectName.ToLower) & " ' +  '''' + user_name(o.uid) + '.' + o.name + '.' + c1.name + ''''  "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..syscolumns c1 "
                                pReturnQuery = pReturnQuery & " WHERE o.id = c1.id And ((o1.type = 'D' AND c1.cdefault = o1.id ) OR (o1.type = 'R' AND c1.domain = o1.id ))"
                                pReturnQuery = pReturnQuery & " AND o1.type = '" & SqlText(Mid(_ObjectName, 1, 1)) & "' AND o1.id = object_id('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & "') " & _
                                                                " AND o1.uid = user_id('" & SqlText(_OwnerName) & "')  "

                            Case "PROCEDURE", "VIEW", "FUNCTION", "TRIGGER", "DEFAULT", "RULE"

                                ' Programmable objects keep their source in syscomments, split
                                ' across several rows. Ordering by number and colid returns the
                                ' pieces in sequence, so joining the rows rebuilds the full text.
                                pReturnQuery = "SELECT c.text name FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscomments c WHERE o.id = c.id AND o.uid = user_id('" & _
                                                SqlText(_OwnerName) & "') AND o.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " ORDER BY c.number,c.colid"

                            Case "TABLE"

                                ' Returns one row per column in colorder, in four parts. The first
                                ' part is the CREATE TABLE owner.table ( header, filled only on
                                ' the first column. The owner comes from _OwnerName while the
                                ' table name comes from the catalog.
                                pReturnQuery = " SELECT CASE WHEN c.colorder = 1 THEN 'CREATE TABLE " & SqlText(_OwnerName) & ".' + o.name + CHAR(13) +  '(' + CHAR(13) ELSE '' END, "
                                ' Pads each name to the longest column name plus one space. With
                                ' columns id and customer_name (13 characters), id gets 13 - 2 + 1
                                ' = 12 spaces and customer_name gets 1, so the type column lines
                                ' up.
                                pReturnQuery = pReturnQuery & " SPACE(4) + c.name + SPACE((SELECT MAX(LEN(name)) FROM " & _DBName & "..syscolumns c1 WHERE c1.id = c.id)- "
                                ' Adds a length in parentheses for the four character types (from
                                ' prec) and precision plus scale for decimal and numeric. All
                                ' other types get no suffix, giving for example varchar(50),
                                ' decimal(10,2) or int.
                                pReturnQuery = pReturnQuery & " LEN(c.name)+1) , t.name + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') "
                                pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric')  "
                                pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE "
                                pReturnQuery = pReturnQuery & " '' END END, "
                                ' Writes COLLATE only for columns that have a collation, which in
                                ' practice means character columns.
                                pReturnQuery = pReturnQuery & " CASE WHEN c.collation IS NOT NULL THEN 'COLLATE ' + c.collation + ' ' ELSE '' END + "
                                pReturnQuery = pReturnQuery & " CASE WHEN c.cdefault > 0 THEN  "
                                ' A default whose text starts with "create" is a standalone
                                ' default object. It is left out here and bound later through
                                ' TABLE_DEFAULTS. Any other default is written inline as
                                ' CONSTRAINT name DEFAULT text.
                                pReturnQuery = pReturnQuery & " (SELECT CASE WHEN lower(ltrim(c1.text)) LIKE 'create%' THEN '' ELSE 'CONSTRAINT ' + o1.name + ' DEFAULT ' + c1.text + ' ' END "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o1, " & _DBName & "..syscomments c1 WHERE c1.id = o1.id AND o1.xtype = 'D' "
                                pReturnQuery = pReturnQuery & " AND o1.id = c.cdefault) ELSE '' END + "
                                pReturnQuery = pReturnQuery & " CASE WHEN c.isnullable = 1 THEN 'NULL' ELSE 'NOT NULL' END "
                                ' The column with the highest colorder gets no comma, so the list
                                ' ends cleanly. Every other column ends with a comma and a line
                                ' break. The closing parenthesis is not produced by this query.
                                pReturnQuery = pReturnQuery & " + CASE WHEN c.colorder = (SELECT MAX(c2.colorder) FROM " & _DBName & "..syscolumns c2 WHERE c2.id = c.id) "
                                pReturnQuery = pReturnQuery & " THEN '' ELSE ',' + CHAR(13) END FROM " & _DBName & "..sysobjects o, " & _
                                                _DBName & "..syscolumns c, " & _DBName & "..systypes t "
                                pReturnQuery = pReturnQuery & " WHERE(t.xusertype = c.xusertype And c.id = o.id) "
                                pReturnQuery = pReturnQuery & " AND o.name = '" & SqlText(_FileName) & "' and o.uid = user_id('" & SqlText(_OwnerName) & "') "
                                pReturnQuery = pReturnQuery & " ORDER BY c.colorder "

                            Case "TABLE_PRIMARY_UNIQUE"

                                pReturnQuery = "SELECT i.name, CASE WHEN keyno = 1 THEN SPACE(4) + 'CONSTRAINT ' + i.name + CHAR(13) + SPACE(8) + "
                                pReturnQuery = pReturnQuery & " CASE WHEN o.xtype = 'PK' THEN 'PRIMARY KEY ' ELSE 'UNIQUE ' END  + CASE WHEN i.indid = 1 then "
                                pReturnQuery = pReturnQuery & " 'CLUSTERED (' ELSE 'NONCLUSTERED (' END ELSE '' END A,  col_name(k.id, k.colid) + CASE WHEN indexkey_property(k.id, k.indid, k.keyno,'isdescending')  = 1 THEN ' DESC' ELSE '' END B, "
                                ' The MAX(keyno) test chooses between "," after a middle key
                                ' column and ")" plus optional WITH options after the last one.
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysindexkeys k1 WHERE  k1.id = i.id AND "
                                pReturnQuery = pReturnQuery & " k1.indid = i.indid) THEN ','  ELSE ')' + CASE WHEN indexproperty(o.id,i.name,'IsPadIndex') =1 OR "
                                pReturnQuery = pReturnQuery & " i.OrigFillFactor > 0 OR (i.status & 1)<>0 OR (i.status & 16777216)<>0 THEN CHAR(13) + SPACE(8) + 'WITH '  ELSE ',' END "
                                pReturnQuery = pReturnQuery & " + CASE WHEN indexproperty(o.id,i.name,'IsPadIndex') =1 THEN 'PAD_INDEX,' ELSE '' END + CASE WHEN "
                                pReturnQuery = pReturnQuery & " i.OrigFillFactor > 0 THEN 'FILLFACTOR = ' + CONVERT(varchar,i.OrigFillFactor)+ ','  ELSE '' END +"
                                pReturnQuery = pReturnQuery & " CASE WHEN (i.status & 1)<>0 THEN 'IGNORE_DUP_KEY,' ELSE '' END +  CASE WHEN "
                                pReturnQuery = pReturnQuery & " (i.status & 16777216)<>0 THEN 'STATISTICS_NORECOMPUTE,' ELSE '' END + CHAR(13) END C "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _DBName & "..sysindexes i, " & _
                                                _DBName & "..sysindexkeys k  "
                                pReturnQuery = pReturnQuery & " WHERE(k.id = I.id And k.indid = I.indid And I.id = o.parent_obj) "
                                pReturnQuery = pReturnQuery & " AND i.name = o.name AND o.xtype IN ('PK','UQ') AND o.parent_obj = o1.id "
                                pReturnQuery = pReturnQuery & " AND o1.uid = user_id('" & SqlText(_OwnerName) & "') AND o1.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " ORDER BY o.xtype, i.name, keyno "

                            Case "TABLE_CHECK_CONSTRAINT"

                                ' Returns each check constraint of the table as an inline
                                ' CONSTRAINT ... CHECK clause. Each row ends with a comma and a
                                ' line break so it can follow the column definitions. Sorting by
                                ' constraint name makes the output repeatable.
                                pReturnQuery = "SELECT SPACE(4) + 'CONSTRAINT ' + o.name + CHAR(13) + SPACE(8) + "
                                pReturnQuery = pReturnQuery & " 'CHECK ' A, c.text + ',' + CHAR(13) "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..syscomments c, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1  "
                                pReturnQuery = pReturnQuery & " WHERE c.id = o.id AND o.xtype = 'C' AND o.parent_obj = o1.id "
                                pReturnQuery = pReturnQuery & " AND o1.uid = USER_ID('" & SqlText(_OwnerName) & "') AND o1.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " ORDER  BY o.name "

                            Case "TABLE_DEFAULTS"

                                ' Writes sp_bindefault owner.default, owner.table.column for each
                                ' column of the table whose default text begins with "create ".
                                ' These are exactly the standalone defaults that the TABLE script
                                ' leaves out.
                                pReturnQuery = "SELECT 'EXEC sp_bindefault ''' + user_name(o.uid) + '.' + o.name + '''' + ', ' + "
                                pReturnQuery = pReturnQuery & " '''' + user_name(o1.uid) + '.' + o1.name + '.' + c.name + '''' + CHAR(13) + 'GO' + CHAR(13) "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _
                                                _DBName & "..syscolumns c, " & _DBName & "..syscomments com "
                                ' The pattern 'create %' requires a space after create, whereas
                                ' the TABLE and tree queries use 'create%'.
                                pReturnQuery = pReturnQuery & " WHERE com.id = c.cdefault AND lower(ltrim(com.text)) LIKE 'create %'  "
                                pReturnQuery = pReturnQuery & " AND o.type = 'D' and o.id = c.cdefault AND c.id = o1.id AND "
                                pReturnQuery = pReturnQuery & " o1.uid = user_id('" & SqlText(_OwnerName) & "') AND o1.name = '" & SqlText(_FileName) & "'"

                            Case "TABLE_RULES"

                                ' Writes sp_bindrule for each column whose domain points to a rule
                                ' object, followed by GO. Columns without a rule do not join and
                                ' produce no row.
                                pReturnQuery = "SELECT 'EXEC sp_bindrule ''' + user_name(o.uid) + '.' + o.name + '''' + ', ' + "
                                pReturnQuery = pReturnQuery & " '''' + user_name(o1.uid) + '.' + o1.name + '.' + c.name + '''' + CHAR(13) + 'GO' + CHAR(13) "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _
                                                        _DBName & "..syscolumns c "
                                pReturnQuery = pReturnQuery & " WHERE o.type = 'R' and o.id = c.domain AND c.id = o1.id AND "
                                pReturnQuery = pReturnQuery & " o1.uid = user_id('" & SqlText(_OwnerName) & "') AND o1.name = '" & SqlText(_FileName) & "'"

                            Case "TABLE_FOREIGN", "FOREIGNKEY"

                                '******************************************************************
                                '******* FKEY TABLE REFERENCE DESIGN WRITTEN HERE *********
                                '******************************************************************
                                pReturnQuery = "(SELECT o.name, 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + SPACE(4) + 'ADD CONSTRAINT ' + o.name + CHAR(13)  "
                                pReturnQuery = pReturnQuery & " + SPACE(4) + 'FOREIGN KEY ('  A,   "
                                pReturnQuery = pReturnQuery & " col_name(f.fkeyid,fkey), "
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                                pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) END,"
                                pReturnQuery = pReturnQuery & " SPACE(4) + 'REFERENCES ' + user_name(o2.uid) + '.' + o2.name + ' (' , "
                                pReturnQuery = pReturnQuery & "col_name(f.rkeyid,rkey), "
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                                pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsDeleteCascade') = 1 THEN SPACE(4) + 'ON DELETE CASCADE'   + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsUpdateCascade') = 1 THEN SPACE(4) + 'ON UPDATE CASCADE'   + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsNotRepl') = 1 THEN SPACE(4) + 'NOT FOR REPLICATION' + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & " 'GO' + CHAR(13) END + CASE WHEN OBJECTPROPERTY(o.id,'CNSTISDISABLED') = 1 THEN 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + ' NOCHECK CONSTRAINT ' + o.name + CHAR(13) + 'GO' + CHAR(13) ELSE '' END "
                                pReturnQuery = pReturnQuery & " ,1 Pos, f.constid, o1.name, o2.name, f.keyno "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysforeignkeys f, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _
                                                               _DBName & "..sysobjects o2, " & _DBName & "..sysconstraints p "
                                pReturnQuery = pReturnQuery & " WHERE o2.id = f.rkeyid "
                                pReturnQuery = pReturnQuery & " AND f.constid = p.constid "
                                pReturnQuery = pReturnQuery & " AND p.constid = o.id "
                                pReturnQuery = pReturnQuery & " AND o.xtype = 'F' "
                                pReturnQuery = pReturnQuery & " AND o.parent_obj = o1.id "
                                ' The first half keeps constraints whose child table (o1) has
                                ' owner _OwnerName and name _FileName. This applies to both
                                ' TABLE_FOREIGN and FOREIGNKEY.
                                pReturnQuery = pReturnQuery & " AND o1.uid = user_id('" & SqlText(_OwnerName) & "') "
                                pReturnQuery = pReturnQuery & " AND o1.name = '" & SqlText(_FileName) & "' "
                                pReturnQuery = pReturnQuery & " UNION ALL "
                                pReturnQuery = pReturnQuery & " SELECT o.name, 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + CHAR(13) "
                                pReturnQuery = pReturnQuery & " + SPACE(4) + 'ADD CONSTRAINT ' + o.name + CHAR(13)  "
                                pReturnQuery = pReturnQuery & " + SPACE(4) + 'FOREIGN KEY ('  A,  "
                                pReturnQuery = pReturnQuery & " col_name(f.fkeyid,fkey),"
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                                pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) END, "
                                pReturnQuery = pReturnQuery & " SPACE(4) + 'REFERENCES ' + user_name(o2.uid) + '.' + o2.name + ' (' , "
                                pReturnQuery = pReturnQuery & " col_name(f.rkeyid,rkey), "
                                pReturnQuery = pReturnQuery & " CASE WHEN keyno < (SELECT MAX(keyno) FROM " & _DBName & "..sysforeignkeys f1 WHERE  f1.constid = p.constid) "
                                pReturnQuery = pReturnQuery & " THEN ','  ELSE ')' + CHAR(13) + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsDeleteCascade') = 1 THEN SPACE(4) + 'ON DELETE CASCADE'   + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsUpdateCascade') = 1 THEN SPACE(4) + 'ON UPDATE CASCADE'   + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & vbTab & "CASE WHEN objectproperty(f.constid,'CnstIsNotRepl') = 1 THEN SPACE(4) + 'NOT FOR REPLICATION' + CHAR(13) ELSE '' END + "
                                pReturnQuery = pReturnQuery & " 'GO' + CHAR(13) END  + CASE WHEN OBJECTPROPERTY(o.id,'CNSTISDISABLED') = 1 THEN 'ALTER TABLE ' + user_name(o1.uid) + '.' + o1.name + ' NOCHECK CONSTRAINT ' + o.name + CHAR(13) + 'GO' + CHAR(13) ELSE '' END "
                                ' The second half is tagged Pos 2, so after sorting its rows come
                                ' after every row of the first half.
                                pReturnQuery = pReturnQuery & " ,2 Pos, f.constid, o1.name, o2.name, f.keyno "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysforeignkeys f, " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1, " & _
                                                               _DBName & "..sysobjects o2, " & _DBName & "..sysconstraints p "
                                ' Here o1 is reached through f.fkeyid and o2 through f.rkeyid, so
                                ' each row carries both the child and the parent of the
                                ' constraint.
                                pReturnQuery = pReturnQuery & " WHERE o1.id = f.fkeyid "
                                pReturnQuery = pReturnQuery & " AND f.constid = p.constid "
                                pReturnQuery = pReturnQuery & " AND p.constid = o.id "
                                pReturnQuery = pReturnQuery & " AND o.xtype = 'F' "
                                pReturnQuery = pReturnQuery & " AND o.parent_obj = f.fkeyid "
                                pReturnQuery = pReturnQuery & " AND f.rkeyid = o2.id "
                                ' FOREIGNKEY filters the second half by constraint owner and name.
                                ' TABLE_FOREIGN filters it by parent table (o2), which returns
                                ' foreign keys from other tables that point at _FileName. In both
                                ' branches the trailing ")" closes the parenthesis opened before
                                ' the first SELECT.
                                If _ObjectType = "FOREIGNKEY" Then
                                    pReturnQuery = pReturnQuery & " AND o.uid = user_id('" & SqlText(_OwnerName) & "') "
                                    pReturnQuery = pReturnQuery & " AND o.name = '" & SqlText(_FileName) & "') "
                                Else
                                    pReturnQuery = pReturnQuery & " AND o2.uid = user_id('" & SqlText(_OwnerName) & "') "
                                    pReturnQuery = pReturnQuery & " AND o2.name = '" & SqlText(_FileName) & "') "
                                End If

                                ' Sorts by Pos, then child table, constraint id and key position,
                                ' so each constraint's columns stay together in key order.
                                pReturnQuery = pReturnQuery & " ORDER BY Pos, o1.name, f.constid, f.keyno "

                            Case "TABLE_INDEX", "INDEX"

                                ' Produces one row per key column, with the index name, the CREATE
                                ' [UNIQUE] CLUSTERED|NONCLUSTERED INDEX header, ON owner.table(,
                                ' the column, ")", the WITH marker, four option columns and the
                                ' filegroup clause. Status bit 2 selects UNIQUE and bit 16 selects
                                ' CLUSTERED.
                                pReturnQuery = "SELECT i.name, CASE WHEN (i.status & 2)=2 THEN 'CREATE UNIQUE' ELSE 'CREATE' END + "
                                pReturnQuery = pReturnQuery & " CASE WHEN (i.status & 16)=16 THEN ' CLUSTERED' ELSE ' NONCLUSTERED' END + "
                                pReturnQuery = pReturnQuery & " ' INDEX' + ' ' + i.name , '      ON' + ' ' + user_name(o.uid) + '.' + o.name + '(', "
                                pReturnQuery = pReturnQuery & " col_name(k.id,k.colid) + CASE WHEN indexkey_property(k.id, k.indid, k.keyno,'isdescending') "
                                pReturnQuery = pReturnQuery & " = 1 THEN ' DESC' ELSE '' END,  ')', "
                                ' WITH is written only when a fill factor, status bit 1 or status
                                ' bit 16777216 is present. Each option has its own output column
                                ' with a trailing comma.
                                pReturnQuery = pReturnQuery & " CASE WHEN i.OrigFillFactor > 0 OR (i.status & 1)<>0 OR (i.status & 16777216)<>0 THEN '    WITH' "
                                pReturnQuery = pReturnQuery & " ELSE '' END, "
                                pReturnQuery = pReturnQuery & " CASE WHEN indexproperty(o.id,i.name,'IsPadIndex') =1 THEN '        PAD_INDEX,' ELSE '' END, "
                                pReturnQuery = pReturnQuery & " CASE WHEN i.OrigFillFactor > 0 THEN '        FILLFACTOR = ' + CONVERT(varchar,i.OrigFillFactor)+ ',' "
                                pReturnQuery = pReturnQuery & " ELSE '' END,"
                                pReturnQuery = pReturnQuery & " CASE WHEN (i.status & 1)<>0 THEN '        IGNORE_DUP_KEY,' ELSE '' END, "
                                pReturnQuery = pReturnQuery & " CASE WHEN (i.status & 16777216)<>0 THEN '        STATISTICS_NORECOMPUTE,' ELSE '' END, "
                                pReturnQuery = pReturnQuery & " CASE WHEN g.groupname IS NOT NULL THEN '      ON [' + g.groupname + ']' ELSE '' END "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysindexkeys k, " & _DBName & "..sysindexes i "
                                ' The LEFT OUTER JOIN keeps indexes without a matching filegroup
                                ' row. For those, the ON [group] column is empty.
                                pReturnQuery = pReturnQuery & " LEFT OUTER JOIN " & _DBName & "..sysfilegroups g ON i.groupid = g.groupid "
                                ' Rows with status bit 8388608 are left out.
                                pReturnQuery = pReturnQuery & " WHERE k.id = I.id AND k.indid = i.indid AND i.id = o.id AND (i.status & 8388608) = 0  "
                                ' Indexes named after a child object of the table are left out, so
                                ' constraint-backed indexes scripted by the key branches are not
                                ' repeated here.
                                pReturnQuery = pReturnQuery & " AND i.name NOT IN (SELECT o1.name FROM " & _DBName & "..sysobjects o1 "
                                pReturnQuery = pReturnQuery & " WHERE o1.uid = o.uid AND o1.parent_obj = o.id) "
                                ' In this branch the table comes from _ObjectName, not _FileName.
                                pReturnQuery = pReturnQuery & " AND o.name = '" & SqlText(_ObjectName) & "' AND o.uid = user_id('" & SqlText(_OwnerName) & "') "

                                ' INDEX narrows the result to the single index named _FileName.
                                ' TABLE_INDEX returns every remaining index of the table. Both
                                ' sort by index id and key position.
                                If _ObjectType = "INDEX" Then
                                    pReturnQuery = pReturnQuery & " AND i.name = '" & SqlText(_FileName) & "' ORDER BY k.indid,k.keyno"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY k.indid,k.keyno"
                                End If

                            Case "GRANTS"

                                ' Turns each sysprotects row into a statement. protecttype 205
                                ' gives GRANT, 206 gives DENY, and 204 gives GRANT ... WITH GRANT
                                ' OPTION. Action codes become the keywords listed, and any other
                                ' code becomes UNKNOWN. u1 is the object owner and u2 the grantee.
                                pReturnQuery = "SELECT "
                                pReturnQuery = pReturnQuery & " CASE WHEN p.protecttype = 205 THEN 'GRANT' "
                                pReturnQuery = pReturnQuery & " WHEN p.protecttype = 206 THEN 'DENY'  "
                                pReturnQuery = pReturnQuery & " WHEN p.protecttype = 204 THEN 'GRANT' "
                                pReturnQuery = pReturnQuery & " Else 'UNKNOWN' END "
                                pReturnQuery = pReturnQuery & " + CASE WHEN p.action = 193 THEN ' SELECT' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 195 THEN ' INSERT' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 196 THEN ' DELETE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 197 THEN ' UPDATE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 224 THEN ' EXECUTE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 26 THEN ' REFERENCES' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 178 THEN ' CREATE FUNCTION' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 198 THEN ' CREATE TABLE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 203 THEN ' CREATE DATABASE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 207 THEN ' CREATE VIEW' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 222 THEN ' CREATE PROCEDURE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 228 THEN ' BACKUP DATABASE' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 233 THEN ' CREATE DEFAULT' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 235 THEN ' BACKUP LOG' "
                                pReturnQuery = pReturnQuery & " WHEN p.action = 236 THEN ' CREATE RULE' "
                                pReturnQuery = pReturnQuery & " Else ' UNKNOWN ' END "
                                pReturnQuery = pReturnQuery & " + ' ON' + ' ' + u1.name + '.' + object_name(p.id) + ' TO' + ' ' + u2.name "
                                pReturnQuery = pReturnQuery & " + CASE WHEN p.protecttype = 204 THEN  ' WITH GRANT OPTION' ELSE ' ' END "
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysprotects p, " & _DBName & "..sysusers u1, " & _
                                                       _DBName & "..sysusers u2 , " & _DBName & "..sysobjects o "
                                pReturnQuery = pReturnQuery & " WHERE(o.uid = u1.uid And p.uid = u2.uid) "

                                ' For _ObjectName "USER" or "ROLE", every object permission held
                                ' by grantee _FileName is returned. Otherwise only permissions on
                                ' the object owner.name built from _OwnerName and _FileName are
                                ' returned.
                                If _ObjectName = "USER" Or _ObjectName = "ROLE" Then
                                    pReturnQuery = pReturnQuery & " AND o.id = p.id AND u2.name = '" & SqlText(_FileName) & "'"
                                Else
                                    pReturnQuery = pReturnQuery & " AND o.id = p.id AND o.uid = USER_ID('" & SqlText(_OwnerName) & _
                                                    "') AND p.id = object_id('" & SqlText(_OwnerName) & "." & _
                                                     SqlText(_FileName) & "') "

                                End If

                        End Select

                    Case "ROLE_TREE_USERS"

                        ' Lists the members of role _FileName. In sysmembers, groupuid is the role
                        ' and memberuid is the member, and u1 resolves the member's name.
                        pReturnQuery = " Select u1.name "
                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u, " & _DBName & "..sysusers u1, " & _DBName & "..sysmembers m "
                        pReturnQuery = pReturnQuery & " WHERE(u1.uid = m.memberuid) "
                        pReturnQuery = pReturnQuery & " AND m.groupuid = u.uid "
                        pReturnQuery = pReturnQuery & " AND u.name = '" & SqlText(_FileName) & "' "

                    Case "GET_PROP_NULL_QUOTE"

                        ' Returns one row with two OBJECTPROPERTY values for object owner.name:
                        ' whether ANSI_NULLS and QUOTED_IDENTIFIER were on when it was created. An
                        ' unknown object yields NULLs rather than no row.
                        pReturnQuery = "SELECT OBJECTPROPERTY(OBJECT_ID('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & _
                                        "'), 'ExecIsAnsiNullsOn') , OBJECTPROPERTY(OBJECT_ID('" & SqlText(_OwnerName) & "." & SqlText(_FileName) & _
                                          "'), 'ExecIsQuotedIdentOn') "

                    Case "TABLE_TREE_COLUMNS"

                        ' Returns, in column order, the name, the type with length or precision
                        ' formatted as in the TABLE script, and NULL or NOT NULL.
                        pReturnQuery = " SELECT c.name, t.name + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') "
                        pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric')  "
                        pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE "
                        pReturnQuery = pReturnQuery & " '' END END, CASE WHEN c.isnullable = 1 THEN 'NULL' ELSE 'NOT NULL' END "
                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _
                                        _DBName & "..systypes t "
                        pReturnQuery = pReturnQuery & " WHERE(t.xusertype = c.xusertype And c.id = o.id) "
                        pReturnQuery = pReturnQuery & " AND o.name = '" & SqlText(_FileName) & "' and o.uid = user_id('" & SqlText(_OwnerName) & "') "
                        pReturnQuery = pReturnQuery & " ORDER BY c.colorder "

                    Case "TREE"

                        ' For each category, _ObjViewCount "View" returns one column named after
                        ' the category, sorted by it. Any other value returns status, name and
                        ' tagname, sorted by name (column 2). In tagname the parts are joined by
                        ' _ObjectDelimiter: owner dbo, table Orders and delimiter "~" give name
                        ' dbo.Orders and tagname dbo~Orders.
                        Select Case _ObjectType

                            Case "Databases"

                                ' Database names are wrapped in square brackets so the results can
                                ' be used directly as identifiers.
                                pReturnQuery = "SELECT '[' + name + ']' 'Databases' FROM master..sysdatabases ORDER BY 1"

                            Case "Tables"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name 'Tables' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    ' _ObjectDelimiter is placed inside a SQL string literal
                                    ' without SqlText, so a delimiter containing a single quote
                                    ' would break the statement.
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name name, u.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u WHERE u.uid = o.uid AND o.xtype = 'U' "

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If





                            Case "Primary Keys"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT user_name(o1.uid) + '.' + o1.name + '.' + o.name 'Primary Keys' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, user_name(o1.uid) + '.' + o1.name + '.' + o.name name, user_name(o1.uid) + '" & _ObjectDelimiter & "' + o1.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                ' Qualifies each primary key by the owner and name of its parent
                                ' table, giving owner.table.key.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1  WHERE  o.xtype = 'PK'  AND o.parent_obj = o1.id "

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2 "
                                End If



                            Case "Foreign Keys"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT user_name(o1.uid) + '.' + o1.name + '.' + o.name 'Foreign Keys' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, user_name(o1.uid) + '.' + o1.name + '.' + o.name name, user_name(o1.uid) + '" & _ObjectDelimiter & "' + o1.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                ' Foreign keys are listed under the table that declares them
                                ' (their parent_obj), not under the table they reference.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1  WHERE  o.xtype = 'F'  AND o.parent_obj = o1.id "

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2 "
                                End If



                            Case "Unique Keys"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o1.name + '.' + o2.name 'Unique Keys' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o1.name + '.' + o2.name name, u.name + '" & _ObjectDelimiter & "' + o1.name + '" & _ObjectDelimiter & "' + o2.name tagname "
                                End If

                                ' Unique keys take their owner from the constraint's own uid,
                                ' whereas the primary key and foreign key cases use the parent
                                ' table's owner.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u, " & _DBName & "..sysobjects o1, " & _DBName & "..sysobjects o2 WHERE o2.uid = u.uid AND o2.parent_obj = o1.id AND o2.xtype = 'UQ' "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Check Constraints"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o1.name + '.' + o2.name 'Check Constraints' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o1.name + '.' + o2.name name, u.name + '" & _ObjectDelimiter & "' + o1.name + '" & _ObjectDelimiter & "' + o2.name tagname "
                                End If

                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers u, " & _DBName & "..sysobjects o1, " & _DBName & "..sysobjects o2 WHERE o2.uid = u.uid AND O2.parent_obj = o1.id AND o2.xtype = 'C' "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Defaults"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT user_name(o1.uid) + '.' + o1.name 'Defaults' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, user_name(o1.uid) + '.' + o1.name name, user_name(o1.uid) + '" & _ObjectDelimiter & "' + o1.name tagname "
                                End If

                                ' Lists only standalone defaults, those whose text starts with
                                ' "create". Inline column defaults do not appear here; this is the
                                ' same filter as the Defaults count in GET_OBJECT_COUNT.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o1, " & _DBName & "..syscomments c1  WHERE lower(ltrim(c1.text)) LIKE 'create%' AND c1.id = o1.id AND o1.xtype = 'D' "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Rules"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT user_name(o1.uid) + '.' + o1.name 'Rules' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, user_name(o1.uid) + '.' + o1.name name, user_name(o1.uid) + '" & _ObjectDelimiter & "' + o1.name tagname "
                                End If

                                ' Lists rules the same way: the rule's syscomments text must start
                                ' with "create".
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o1, " & _DBName & "..syscomments c1  WHERE lower(ltrim(c1.text)) LIKE 'create%' AND c1.id = o1.id AND o1.xtype = 'R' "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Indexes"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name  + '.' + i.name 'Indexes' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name  + '.' + i.name name, u.name + '" & _ObjectDelimiter & "' + o.name  + '" & _ObjectDelimiter & "' + i.name tagname"
                                End If


                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o, "
                                pReturnQuery = pReturnQuery & _DBName & "..sysusers u "
                                pReturnQuery = pReturnQuery & " WHERE i.id = o.id AND "
                                ' Limits the index id to 1..254, which excludes the rows with
                                ' indid 0 and 255. Together with the status bit, the
                                ' constraint-name test and the listed system tables, this leaves
                                ' only the indexes scripted by TABLE_INDEX.
                                pReturnQuery = pReturnQuery & " indid > 0 AND indid < 255 "
                                pReturnQuery = pReturnQuery & " AND (i.status & 8388608) = 0  "
                                pReturnQuery = pReturnQuery & " AND o.type = 'U' "
                                pReturnQuery = pReturnQuery & " AND i.name NOT IN (SELECT o1.name FROM " & _DBName & "..sysobjects o1 "
                                pReturnQuery = pReturnQuery & " WHERE o1.uid = o.uid AND o1.parent_obj = o.id) "
                                pReturnQuery = pReturnQuery & " AND o.uid = u.uid AND o.name NOT IN ('sysdiagrams','sysconstraints','syssegments') "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Views"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name 'Views' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name name, u.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u WHERE u.uid = o.uid AND o.xtype = 'V' "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Triggers"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name + '.' + oo.name 'Triggers' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name + '.' + oo.name name, u.name + '" & _ObjectDelimiter & "' + o.name + '" & _ObjectDelimiter & "' + oo.name tagname "
                                End If

                                ' oo is the trigger and o its parent table. The name is
                                ' owner.table.trigger, with the owner taken from the table.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo, " & _DBName & "..sysusers u WHERE oo.parent_obj = o.id AND oo.xtype='TR' AND o.uid = u.uid "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Procedures"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name 'Procedures' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name name, u.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                ' type 'P' selects stored procedures.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o,  " & _DBName & "..sysusers u WHERE o.type = 'P' AND o.uid = u.uid "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "Functions"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT u.name + '.' + o.name 'Functions' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, u.name + '.' + o.name name, u.name + '" & _ObjectDelimiter & "' + o.name tagname "
                                End If

                                ' xtypes FN, TF and IF cover scalar, table-valued and inline
                                ' functions.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..SYSOBJECTS O, " & _DBName & "..SYSUSERS U WHERE O.UID = U.UID AND O.XTYPE  IN ('FN','TF','IF') "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If

                            Case "Roles"

                                If _ObjViewCount = "View" Then
                                    pReturnQuery = "SELECT name 'Roles' "
                                End If
                                If _ObjViewCount <> "View" Then
                                    pReturnQuery = "SELECT '' status, name name, name tagname "
                                End If

                                ' Treats as roles the sysusers rows that are not logins and have
                                ' either no sid or gid equal to uid.
                                pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysusers WHERE (sid IS NULL OR gid = uid) AND islogin = 0 "
                                If _ObjViewCount = "View" Then
                                    pReturnQuery = pReturnQuery & " ORDER BY 1"
                                Else
                                    pReturnQuery = pReturnQuery & " ORDER BY 2"
                                End If


                            Case "All Users"

                                ' All Users lists server logins from master, not users of _DBName.
                                pReturnQuery = "SELECT name 'All Users' FROM master..syslogins ORDER BY 1"


                            Case "Users"

                                ' Users lists database entries whose gid differs from uid and that
                                ' are logins, so roles are excluded.
                                pReturnQuery = "SELECT name 'Users' FROM " & _DBName & "..sysusers WHERE gid <> uid AND islogin = 1 ORDER BY 1"


                            Case "Users_Level_2"

                                ' Users_Level_2 and Users_Level_3 return the same two lists in the
                                ' three-column status, name, tagname layout, sorted by name.
                                pReturnQuery = "SELECT '' status, name name, name tagname FROM master..syslogins ORDER BY 2"

                            Case "Users_Level_3"

                                pReturnQuery = "SELECT '' status, name name, name tagname FROM " & _DBName & "..sysusers WHERE gid <> uid AND islogin = 1 ORDER BY 2"

                        End Select

                    Case "TREE_DB"

                        ' TREE_DB returns the same bracketed database list as TREE Databases, but
                        ' with the column named name.
                        pReturnQuery = "SELECT '[' + name + ']' as 'name' FROM master..sysdatabases ORDER BY 1"

                    Case "SERVER_INIT_1"

                        ' Each SERVER_INIT number returns exactly one SET statement that turns a
                        ' session option off.
                        pReturnQuery = "SET NOEXEC OFF"

                    Case "SERVER_INIT_2"

                        pReturnQuery = "SET SHOWPLAN_TEXT OFF"

                    Case "SERVER_INIT_3"

                        pReturnQuery = "SET SHOWPLAN_ALL OFF"

                    Case "SERVER_INIT_4"

                        pReturnQuery = "SET SHOWPLAN_XML OFF"

                    Case "SERVER_INIT_5"

                        pReturnQuery = "SET STATISTICS XML OFF"

                    Case "SERVER_INIT_6"

                        pReturnQuery = "SET STATISTICS PROFILE OFF"

                    Case "SERVER_INIT_7"

                        pReturnQuery = "SET STATISTICS IO OFF"

                    Case "SERVER_INIT_8"

                        pReturnQuery = "SET STATISTICS TIME OFF"

                    Case "SERVER_INIT_9"

                        pReturnQuery = "SET ANSI_NULLS OFF"

                    Case "GET_OBJECT_COUNT"

                        ' Returns one "Label (n)" row per tree category, for example "Tables
                        ' (12)". Each count uses the same FROM and WHERE as the matching TREE
                        ' case, so the numbers agree with the tree listings. UNION with no ORDER
                        ' BY leaves the row order to the server.
                        pReturnQuery = "SELECT 'Tables ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u WHERE u.uid = o.uid AND o.xtype = 'U' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Primary Keys ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1  WHERE  o.xtype = 'PK'  AND o.parent_obj = o1.id  UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Foreign Keys  ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects o1  WHERE  o.xtype = 'F'  AND o.parent_obj = o1.id  UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Unique Keys ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysusers u, " & _DBName & "..sysobjects o1, " & _DBName & "..sysobjects o2 WHERE o2.uid = u.uid AND O2.parent_obj = o1.id AND o2.xtype = 'UQ' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Check Constraints ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysusers u, " & _DBName & "..sysobjects o1, " & _DBName & "..sysobjects o2 WHERE o2.uid = u.uid AND O2.parent_obj = o1.id AND o2.xtype = 'C' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Defaults ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o1, " & _DBName & "..syscomments c1  WHERE lower(ltrim(c1.text)) LIKE 'create%' AND c1.id = o1.id AND o1.xtype = 'D' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Rules ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o1, " & _DBName & "..syscomments c1  WHERE lower(ltrim(c1.text)) LIKE 'create%' AND c1.id = o1.id AND o1.xtype = 'R' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Indexes  ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount  FROM " & _DBName & "..sysindexes i, " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u  WHERE i.id = o.id AND  indid > 0 AND indid < 255  AND (i.status & 8388608) = 0   AND o.type = 'U'  AND i.name NOT IN (SELECT o1.name FROM " & _DBName & "..sysobjects o1  WHERE o1.uid = o.uid AND o1.parent_obj = o.id)  AND o.uid = u.uid AND o.name NOT IN ('sysdiagrams','sysconstraints','syssegments') UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Views ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysusers u WHERE u.uid = o.uid AND o.xtype = 'V' UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Triggers ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo, " & _DBName & "..sysusers u WHERE oo.parent_obj = o.id AND oo.xtype='TR' AND o.uid = u.uid UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Procedures ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..sysobjects o,  " & _DBName & "..sysusers u WHERE o.type = 'P' AND o.uid = u.uid UNION "
                        pReturnQuery = pReturnQuery & " SELECT 'Functions ' + '(' + convert(varchar, COUNT(*)) + ')' AS nCount FROM " & _DBName & "..SYSOBJECTS O, " & _DBName & "..SYSUSERS U WHERE O.UID = U.UID AND O.XTYPE  IN ('FN','TF','IF') "


                    Case "LIST_COLUMNS_GENERATE"

                        ' With _DBName given, the catalog tables are qualified with it. With
                        ' _DBName empty, the unqualified names read the connection's current
                        ' database. Both return the column name, the formatted data_type and
                        ' IsNull as Yes or No.
                        If Not _DBName = "" Then

                            pReturnQuery = "SELECT c.name, t.name + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') " & _
                                            "THEN '(' + CONVERT(VARCHAR,c.prec) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric') " & _
                                            "THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE '' " & _
                                            "END END as data_type, CASE WHEN c.isnullable = 1 THEN 'Yes' ELSE 'No' END as IsNull " & _
                                            "FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _
                                            _DBName & "..systypes t WHERE t.xusertype = c.xusertype and o.id = c.id AND o.name = '" & SqlText(_ObjectName) & "'"
                        Else

                            pReturnQuery = "SELECT c.name, t.name + CASE WHEN t.name IN ('nchar','nvarchar','char','varchar') " & _
                                            "THEN '(' + CONVERT(VARCHAR,c.prec) + ')' ELSE CASE WHEN t.name IN ('decimal','numeric') " & _
                                            "THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' ELSE '' " & _
                                            "END END as data_type, CASE WHEN c.isnullable = 1 THEN 'Yes' ELSE 'No' END as IsNull " & _
                                            "FROM sysobjects o, syscolumns c, systypes t WHERE t.xusertype = c.xusertype and o.id = c.id AND o.name = '" & SqlText(_ObjectName) & "'"

                        End If

                        ' The owner filter is optional. Without it, same-named tables of different
                        ' owners return their columns together.
                        If Not _OwnerName = "" Then pReturnQuery = pReturnQuery & " AND o.uid = user_id('" & SqlText(_OwnerName) & "') "

                        pReturnQuery = pReturnQuery & " ORDER BY c.colorder"

                    Case "LIST_COLUMNS"

                        If Not _DBName = "" Then

                            ' Returns names only, with an empty data_type column, so the result
                            ' has the same two leading columns as LIST_COLUMNS_GENERATE.
                            pReturnQuery = "SELECT c.name, '' as data_type FROM " & _DBName & "..sysobjects o, " & _
                                            _DBName & "..syscolumns c WHERE o.id = c.id AND o.name = '" & SqlText(_ObjectName) & "'"
                        Else

                            pReturnQuery = "SELECT c.name, '' as data_type FROM sysobjects o, syscolumns c WHERE o.id = c.id AND o.name = '" & SqlText(_ObjectName) & "'"

                        End If

                        If Not _OwnerName = "" Then pReturnQuery = pReturnQuery & " AND o.uid = user_id('" & SqlText(_OwnerName) & "') "

                        pReturnQuery = pReturnQuery & " ORDER BY c.colorder"

                    Case "DICTIONARY_MAIN"

                        ' Builds a data dictionary of eight columns. Table rows carry the type,
                        ' the owner.table name, the colorder, the column, the formatted type, a
                        ' Not Null marker, a key label and a reference column. Trigger rows are
                        ' added with UNION ALL below.
                        pReturnQuery = "SELECT 'Table' pType, user_name(o.uid) + '.' + o.name pName, c.colorder pOrder, "
                        pReturnQuery = pReturnQuery & " c.name, t.name + "
                        pReturnQuery = pReturnQuery & " CASE WHEN t.name IN ('nchar','nvarchar','char','varchar')  "
                        pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ')' ELSE "
                        pReturnQuery = pReturnQuery & " CASE WHEN t.name IN ('decimal','numeric') "
                        pReturnQuery = pReturnQuery & " THEN '(' + CONVERT(VARCHAR,c.prec) + ',' + CONVERT(VARCHAR,c.scale) +')' "
                        pReturnQuery = pReturnQuery & " ELSE '' END END,  "
                        pReturnQuery = pReturnQuery & " CASE WHEN c.isnullable = 1 THEN '' ELSE ' Not Null' END, "
                        ' MIN chooses a single label when a column belongs to several keys.
                        ' 'Primary Key' sorts before 'Unique Key', so a column in both the primary
                        ' key and a unique key shows "Primary Key", followed by ",Desc" when that
                        ' key part is descending.
                        pReturnQuery = pReturnQuery & " (SELECT MIN( CASE WHEN o1.xtype = 'PK' THEN 'Primary Key' ELSE 'Unique Key' END + "
                        pReturnQuery = pReturnQuery & " CASE WHEN indexkey_property(k.id, k.indid, k.keyno,'isdescending')  = 1 THEN ',Desc' ELSE '' END ) "
                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o1, " & _DBName & "..sysindexes i, " & _DBName & "..sysindexkeys k  "
                        pReturnQuery = pReturnQuery & " WHERE  k.id = I.id And k.indid = I.indid And I.id = o1.parent_obj "
                        pReturnQuery = pReturnQuery & " AND i.name = o1.name AND o1.xtype IN ('PK','UQ') AND o1.parent_obj = o.id AND k.colid = c.colid) "

                        ' With pCompareColumnName True, or when gERDProcessing is set, the eighth
                        ' column is an empty string. This keeps the table rows at the same column
                        ' count as the trigger rows in the UNION ALL.
                        If pCompareColumnName = True Or gERDProcessing Then
                            pReturnQuery = pReturnQuery & " , '' "
                        Else
                            pReturnQuery = pReturnQuery & " (SELECT  'FKEY:References ' + user_name(o3.uid) + '.' + o3.name + '.' + col_name(f.rkeyid,rkey) "
                            pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysforeignkeys f, " & _DBName & "..sysobjects o1, " & _DBName & "..sysobjects o3, " & _DBName & "..sysconstraints p  "
                            pReturnQuery = pReturnQuery & " WHERE o3.id = f.rkeyid "
                            pReturnQuery = pReturnQuery & " AND f.constid = p.constid "
                            pReturnQuery = pReturnQuery & " AND p.constid = o1.id "
                            pReturnQuery = pReturnQuery & " AND o1.xtype = 'F' "
                            pReturnQuery = pReturnQuery & " AND o1.parent_obj = o.id AND f.fkey = c.colid) "
                        End If

                        pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..syscolumns c, " & _DBName & "..systypes t "
                        ' _ObjectName is inserted as-is inside IN (...), so it must already be a
                        ' list of quoted names such as 'Orders','Customers'. When it is empty,
                        ' every user table is included.
                        pReturnQuery = pReturnQuery & " WHERE o.xtype = 'U' AND t.xusertype = c.xusertype And c.id = o.id " & IIf(Not _ObjectName = "", "AND o.name IN (" & _ObjectName & ") ", "")
                        If Not _OwnerName = "" Then pReturnQuery = pReturnQuery & " AND user_name(o.uid) = '" & SqlText(_OwnerName) & "' "

                        ' Trigger rows are added only when gERDProcessing is off. Each row gets
                        ' pOrder 2000, the trigger name in the column slot, and DELETE, INSERT or
                        ' UPDATE according to which trigger slot of the table (deltrig, instrig,
                        ' updtrig) holds its id.
                        If Not gERDProcessing Then
                            pReturnQuery = pReturnQuery & " UNION ALL "
                            pReturnQuery = pReturnQuery & " SELECT 'Trigger' pType, user_name(o.uid) + '.' + o.name + '.' + oo.name pName, 2000 pOrder, oo.name, "
                            pReturnQuery = pReturnQuery & "CASE WHEN o.deltrig = oo.id THEN 'DELETE' WHEN o.instrig = oo.id THEN 'INSERT' WHEN o.updtrig = oo.id THEN 'UPDATE' ELSE '' END , "
                            pReturnQuery = pReturnQuery & "'', '','' "
                            pReturnQuery = pReturnQuery & " FROM " & _DBName & "..sysobjects o, " & _DBName & "..sysobjects oo "
                            pReturnQuery = pReturnQuery & " WHERE o.xtype = 'U' AND oo.parent_obj = o.id AND oo.xtype='TR' " & IIf(Not _ObjectName = "", "AND o.name IN (" & _ObjectName & ") ", "")
                            If Not _OwnerName = "" Then pReturnQuery = pReturnQuery & " AND user_name(o.uid) = '" & SqlText(_OwnerName) & "' "
                        End If


                        ' Sorts by pName, then pType, then pOrder. A table's columns stay together
                        ' in colorder, and because a trigger's pName is the table name plus the
                        ' trigger name, its rows sort right after that table's own rows.
                        pReturnQuery = pReturnQuery & " ORDER BY 2,1,3 "

                    Case "GET_SPID"

                        ' Returns the server process id of the connection that runs this
                        ' statement.
                        pReturnQuery = "SELECT @@spid"

                    Case "SP_WHO"

                        ' pReturnQuery is still "" here, so appending is the same as assigning.
                        ' ISNULL and CONVERT turn every field into text, so empty values show as
                        ' blank rather than NULL.
                        pReturnQuery = pReturnQuery & " SELECT "
                        pReturnQuery = pReturnQuery & " s.spid AS 'Spid', "
                        pReturnQuery = pReturnQuery & " s.status AS 'Status', "
                        pReturnQuery = pReturnQuery & " ISNULL(s.loginame,'<N/A>') AS 'User', "
                        pReturnQuery = pReturnQuery & " ISNULL(s.hostname,'') 'Client', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.hostprocess),'') AS 'Process', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.blocked),'') AS 'Blk', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.program_name),'') AS 'Program', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,d.name),'') AS 'Database', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.cpu),'') AS 'CPU', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.physical_io),'') AS 'IO', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.memusage),'') AS 'Mem', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.cmd),'') AS 'Command', "
                        pReturnQuery = pReturnQuery & " ISNULL(CONVERT(VARCHAR,s.login_time),'') AS 'LoggedIn' "
                        pReturnQuery = pReturnQuery & " ,ISNULL(s.hostname,'') 'Client' "
                        ' LEFT OUTER JOINs keep processes that have no matching login or database
                        ' row.
                        pReturnQuery = pReturnQuery & " FROM master..sysprocesses s LEFT OUTER JOIN master..syslogins l ON s.sid = l.sid "
                        pReturnQuery = pReturnQuery & " LEFT OUTER JOIN master..sysdatabases d ON s.dbid = d.dbid "
                        ' ORDER BY 2 DESC sorts by the status column.
                        pReturnQuery = pReturnQuery & " ORDER BY 2 DESC"

                    Case "TABLES4DBDICT"

                        'User prefix will be required if _UserName is TRUE
                        If _UserName = "TRUE" Then
                            pReturnQuery = "SELECT user_name(o.uid) + '.' + name name FROM " & _DBName & "..sysobjects o WHERE o.type = 'U' ORDER BY 1"
                        Else
                            pReturnQuery = "SELECT name FROM " & _DBName & "..sysobjects o WHERE o.type = 'U' ORDER BY name"
                        End If

                End Select

                ' Reached only on the SQLServer path. A branch that built nothing hands back "".
                GetDB_SQLServer_SQLQuery = pReturnQuery

            End If

        Catch ex As Exception

            ' Any exception while building returns an empty string, which callers receive the same
            ' way as "no query for this request".
            GetDB_SQLServer_SQLQuery = ""

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Makes a value safe to place inside a single-quoted SQL literal by doubling each quote:
    ''' O'Brien becomes O''Brien. Nothing becomes "". It is applied only to literal values; database
    ''' names used as identifier prefixes are concatenated directly.
    ''' </summary>
    Private Function SqlText(ByVal _Value As String) As String
        If _Value Is Nothing Then Return ""
        Return _Value.Replace("'", "''")
    End Function

End Module
End Namespace
