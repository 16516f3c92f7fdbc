Option Strict OFF
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace SydeNo
Partial Module modSQLGateway

    ''' <summary>
    ''' Returns the text of one DB2 catalog query and runs nothing itself. The query is picked first
    ''' by _SQLType and, for CREATE_DATE and DDL, then by _ObjectType; the other arguments fill in
    ''' filters and layout widths. An empty string comes back in three cases: a _ServerType other
    ''' than "IBM DB2" after trimming, an unmatched case, or an exception. Name arguments are
    ''' escaped once on entry, while _DB2UnwantedUsers, _OraObjAccess and the two width bytes are
    ''' spliced in as raw SQL text.
    ''' </summary>
    Public Function GetDB_DB2_SQLQuery(ByVal _ServerType As String, ByVal _ObjectType As String, ByVal _SQLType As String, Optional ByVal _DBName As String = "", Optional ByVal _ObjectName As String = "", Optional ByVal _FileName As String = "", Optional ByVal _OwnerName As String = "", Optional ByVal _UserName As String = "", Optional ByVal _OraObjAccess As String = "", Optional ByVal _MaxColumnLength As Byte = 0, Optional ByVal _MaxColumnTypeLength As Byte = 0, Optional ByVal _ObjectDelimiter As String = "", Optional ByVal _DB2UnwantedUsers As String = "", Optional ByVal _ObjViewCount As String = "") As String
        ' Set True here and read only in the DICTIONARY_MAIN branch, where a True value, like a
        ' True gERDProcessing, selects the empty pFKey column.
        Dim l As Boolean = True
        Try
            ' Assigning the function name sets the return value up front, so a path that leaves
            ' the Try without reaching the final assignment still returns an empty string rather
            ' than Nothing.
            GetDB_DB2_SQLQuery = ""
            Dim strSQL As String = ""
            ' Copied before the escaping below, on purpose. DICTIONARY_MAIN splices this text
            ' unquoted as a list of already quoted names such as 'EMP','DEPT', and doubling its
            ' quotes would break that list.
            Dim strObjectList As String = _ObjectName
            ' Each name that lands inside a single-quoted SQL literal is escaped exactly once
            ' here, so IT'S becomes IT''S and the literal stays closed. Escaping the same value
            ' again later would double the quotes a second time, so later code uses these
            ' variables as they are.
            _OwnerName = EscapeDB2Literal(_OwnerName)
            _FileName = EscapeDB2Literal(_FileName)
            _ObjectName = EscapeDB2Literal(_ObjectName)
            _ObjectDelimiter = EscapeDB2Literal(_ObjectDelimiter)
            ' Only this server type, ignoring surrounding spaces, produces SQL. For any other
            ' value strSQL stays empty and the function returns "".
            If _ServerType.Trim = "IBM DB2" Then
                'ERD Processing ...
                Select Case _SQLType
                    ' Names of every table that takes part in a foreign key whose child sits in
                    ' the owner's schema, either as the child or as the referenced parent.
                    Case "ERD_TABLES"
                        strSQL = " SELECT DISTINCT RTRIM(R.TABNAME) AS name " & vbCrLf
                        strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T " & vbCrLf
                        strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA " & vbCrLf
                        ' RTRIM on the catalog schema makes the match ignore trailing blanks in
                        ' the catalog value, so _OwnerName has to be passed without them.
                        strSQL = strSQL & " AND R.TABNAME=T.TABNAME   AND RTRIM(R.TABSCHEMA) = '" & _OwnerName & "'  " & vbCrLf
                        strSQL = strSQL & " UNION " & vbCrLf
                        ' The second half returns the parent tables of the same foreign keys. It
                        ' still filters on the child's schema, so a parent in another schema shows
                        ' up by its bare table name. UNION drops duplicates, so a table that is
                        ' both child and parent appears once.
                        strSQL = strSQL & " SELECT DISTINCT RTRIM(R.REFTABNAME) AS name " & vbCrLf
                        strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T " & vbCrLf
                        strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA " & vbCrLf
                        strSQL = strSQL & " AND R.TABNAME=T.TABNAME   AND RTRIM(R.TABSCHEMA) = '" & _OwnerName & "' " & vbCrLf
                    Case "ERD_TABLES_KEY"
                        ' Chr(34) puts double quotes around the alias, so the result column is
                        ' named exactly "name" in lower case instead of being folded to upper
                        ' case.
                        strSQL = "SELECT RTRIM(TABNAME) AS " & Chr(34) & "name" & Chr(34) & " "
                        ' Lists tables that own a primary ('P') or unique ('U') constraint. There
                        ' is no DISTINCT, so a table with two such constraints appears twice, once
                        ' per constraint in CONSTNAME order.
                        strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE IN ('P', 'U') AND TABSCHEMA = '" & _OwnerName & "' "
                        strSQL = strSQL & " ORDER BY TABNAME, CONSTNAME "
                        strSQL = strSQL
                    ' Produces one row per column pair of each foreign key, with its DDL split
                    ' over columns A to H. C is the child key column and C1 the parent key column
                    ' with the same COLSEQ. For a one-column key from ORDERS.CUST_ID to
                    ' CUSTOMER.ID, the single row carries: the ALTER TABLE header in A, CUST_ID in
                    ' B, ')' and a line feed in C, the REFERENCES header in D, ID in E, ')' in F,
                    ' and the ON DELETE and ON UPDATE lines in G and H.
                    Case "ERD_FOREIGNKEYS"
                        ' The header text goes only on the first key column (COLSEQ 1). Later
                        ' columns get an empty string, so the clause is printed once per
                        ' constraint.
                        strSQL = "SELECT CASE WHEN C.COLSEQ <> 1 THEN '' ELSE " & vbCrLf
                        strSQL = strSQL & " 'ALTER TABLE ' || RTRIM(R.TABSCHEMA) || '.' || RTRIM(R.TABNAME) || CHR(10) || " & vbCrLf
                        strSQL = strSQL & " SPACE(4) || 'ADD CONSTRAINT ' || RTRIM(R.CONSTNAME) || CHR(10) || " & vbCrLf
                        strSQL = strSQL & " SPACE(4) || 'FOREIGN KEY (' END AS A, " & vbCrLf
                        ' childtbl, foreignkey and parenttbl repeat the schema-qualified names on
                        ' every row, so the rows of one constraint can be grouped without parsing
                        ' column A.
                        strSQL = strSQL & " RTRIM(R.TABSCHEMA) || '.' || RTRIM(R.TABNAME) AS childtbl, "
                        strSQL = strSQL & " RTRIM(R.CONSTNAME) AS foreignkey, "
                        strSQL = strSQL & " RTRIM(R.REFTABSCHEMA) || '.' || RTRIM(R.REFTABNAME) AS parenttbl, "
                        strSQL = strSQL & " RTRIM(C.COLNAME) AS B, " & vbCrLf
                        ' Separator rule: a column whose COLSEQ is below the key's highest COLSEQ
                        ' gets ','; the last one gets ')' and a line feed. For a three-column key
                        ' the C values read ',', ',' and ')'.
                        strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                        strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                        strSQL = strSQL & " THEN ',' ELSE ')' || CHR(10) END AS C, " & vbCrLf
                        strSQL = strSQL & " CASE WHEN C.COLSEQ <> 1 THEN '' ELSE " & vbCrLf
                        strSQL = strSQL & " SPACE(4) || 'REFERENCES ' || RTRIM(R.REFTABSCHEMA) || '.' || RTRIM(R.REFTABNAME) || ' (' END AS D, " & vbCrLf
                        strSQL = strSQL & " RTRIM(C1.COLNAME) AS E, " & vbCrLf
                        ' Same comma-or-close rule for the parent column list. The maximum is
                        ' taken over the parent key C1, and the compared position C.COLSEQ equals
                        ' C1.COLSEQ through the join below.
                        strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                        strSQL = strSQL & " WHERE C1.TABSCHEMA=C2.TABSCHEMA AND C1.TABNAME=C2.TABNAME AND C1.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                        strSQL = strSQL & " THEN ',' ELSE ')' || CHR(10) END AS F, " & vbCrLf
                        ' ON DELETE text appears only on the row of the last key column, so it
                        ' follows the closing parenthesis of REFERENCES. Rule codes R, A, C and N
                        ' map to RESTRICT, NO ACTION, CASCADE and SET NULL; any other code gives
                        ' an empty string.
                        strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                        strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                        strSQL = strSQL & " THEN '' ELSE  " & vbCrLf
                        strSQL = strSQL & " CASE WHEN R.DELETERULE = 'R' THEN SPACE(4) || 'ON DELETE RESTRICT' || CHR(10) " & vbCrLf
                        strSQL = strSQL & " WHEN R.DELETERULE = 'A' THEN SPACE(4) || 'ON DELETE NO ACTION' || CHR(10) " & vbCrLf
                        strSQL = strSQL & " WHEN R.DELETERULE = 'C' THEN SPACE(4) || 'ON DELETE CASCADE' || CHR(10) " & vbCrLf
                        strSQL = strSQL & " WHEN R.DELETERULE = 'N' THEN SPACE(4) || 'ON DELETE SET NULL' || CHR(10) " & vbCrLf
                        strSQL = strSQL & " ELSE '' END  END AS G, " & vbCrLf
                        ' ON UPDATE follows the same last-row rule, but only R and A are mapped;
                        ' other codes yield an empty string.
                        strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                        strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                        strSQL = strSQL & " THEN '' ELSE  " & vbCrLf
                        strSQL = strSQL & " CASE WHEN R.UPDATERULE = 'R' THEN SPACE(4) || 'ON UPDATE RESTRICT' || CHR(10) " & vbCrLf
                        strSQL = strSQL & " WHEN R.UPDATERULE = 'A' THEN SPACE(4) || 'ON UPDATE NO ACTION' || CHR(10) ELSE '' END END AS H " & vbCrLf
                        strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T, SYSCAT.KEYCOLUSE C, SYSCAT.KEYCOLUSE C1 " & vbCrLf
                        strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME " & vbCrLf
                        strSQL = strSQL & " AND R.TABSCHEMA=C.TABSCHEMA AND R.TABNAME=C.TABNAME AND R.CONSTNAME=C.CONSTNAME " & vbCrLf
                        ' Parent columns come from the parent key named by REFKEYNAME. Each child
                        ' column is paired with the referenced column at the same position through
                        ' C.COLSEQ = C1.COLSEQ below.
                        strSQL = strSQL & " AND R.REFTABSCHEMA=C1.TABSCHEMA AND R.REFTABNAME=C1.TABNAME AND R.REFKEYNAME=C1.CONSTNAME " & vbCrLf
                        strSQL = strSQL & " AND T.TYPE = 'F' " & vbCrLf
                        strSQL = strSQL & " AND C.COLSEQ = C1.COLSEQ " & vbCrLf
                        strSQL = strSQL & " AND RTRIM(R.TABSCHEMA)= '" & _OwnerName & "' " & vbCrLf
                        ' Optional narrowing. An empty _FileName keeps every child table of the
                        ' schema, and an empty _ObjectName keeps every foreign key.
                        If _FileName <> "" Then
                            strSQL = strSQL & " AND RTRIM(R.TABNAME) = '" & _FileName & "' " & vbCrLf
                        End If
                        If _ObjectName <> "" Then
                            strSQL = strSQL & " AND RTRIM(R.CONSTNAME) = '" & _ObjectName & "' " & vbCrLf
                        End If
                        ' Sorting by constraint and then COLSEQ keeps the rows of one key together
                        ' and in column order. The first-row header and the last-row closing
                        ' depend on that order.
                        strSQL = strSQL & " ORDER BY R.TABSCHEMA, R.TABNAME, T.TYPE, R.CONSTNAME, C.COLSEQ " & vbCrLf
                        strSQL = strSQL
                        'GENERAL DB2 QUERY ...
                    Case "CHECK_NAMES"
                        ' Returns the constraint name when a foreign key with that name exists in
                        ' the schema, and no rows otherwise. The already escaped _ObjectName is
                        ' trimmed of surrounding spaces first.
                        strSQL = "SELECT RTRIM(R.CONSTNAME) name FROM SYSCAT.REFERENCES R WHERE " &
                                 "RTRIM(R.TABSCHEMA)= '" & _OwnerName & "' AND RTRIM(R.CONSTNAME) = '" &
                                 _ObjectName.Trim & "'"
                    ' Every foreign key name in the owner's schema, with no ORDER BY, so the row
                    ' order is up to the database.
                    Case "ALL_NAMES"
                        strSQL = "SELECT RTRIM(R.CONSTNAME) name FROM " &
                                 "SYSCAT.REFERENCES R WHERE " &
                                 "RTRIM(R.TABSCHEMA)= '" & _OwnerName & "' "
                    ' Creation time of one object. For keys, constraints, indexes, triggers,
                    ' procedures and functions, _FileName names the parent table or routine and
                    ' _ObjectName the object itself. Views, sequences and aliases use only
                    ' _FileName, and tables use only _ObjectName.
                    Case "CREATE_DATE"
                        Select Case _ObjectType
                            Case "TABLE"
                                strSQL = "SELECT CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.TABLES "
                                ' Type codes T, H, U and N are the same set used by the table
                                ' listings in TREE and GET_OBJECT_COUNT.
                                strSQL = strSQL & " WHERE TYPE IN ('T','H','U','N') "
                                strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME = '" & _ObjectName & "' "
                            ' PRIMARY and UNIQUE assign nothing, as does an unknown _ObjectType,
                            ' so these return an empty query string.
                            Case "PRIMARY"
                            Case "FOREIGN"
                                strSQL = "SELECT R.CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T "
                                strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME  "
                                strSQL = strSQL & " AND R.TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND R.TABNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND R.CONSTNAME = '" & _ObjectName & "' "
                            Case "UNIQUE"
                            Case "CHECKCONSTRAINT"
                                strSQL = "SELECT C.CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.CHECKS C, SYSCAT.TABCONST T "
                                strSQL = strSQL & " WHERE C.CONSTNAME = T.CONSTNAME AND C.TABSCHEMA = T.TABSCHEMA "
                                strSQL = strSQL & " AND C.TABNAME = T.TABNAME "
                                strSQL = strSQL & " AND T.TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND C.TABNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND C.CONSTNAME = '" & _ObjectName & "' "
                            Case "INDEX"
                                strSQL = "SELECT  CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                                ' The same index types are excluded in every index query of this
                                ' function: tree, counts, grants, creation time and DDL.
                                strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                                ' _DB2UnwantedUsers is inserted between the parentheses as SQL
                                ' text, so it has to be a comma-separated list of quoted names
                                ' such as 'SYSIBM','SYSCAT'. The same holds for every NOT IN
                                ' filter in this function.
                                strSQL = strSQL & " AND I.INDSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                strSQL = strSQL & " AND I.TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND I.TABNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND I.INDNAME = '" & _ObjectName & "' "
                            Case "TRIGGER"
                                strSQL = "SELECT CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.TRIGGERS "
                                strSQL = strSQL & " WHERE TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND TRIGNAME = '" & _ObjectName & "' "
                            Case "VIEW"
                                strSQL = "SELECT  CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.TABLES "
                                strSQL = strSQL & " WHERE (TYPE='V' OR TYPE ='W') "
                                strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME = '" & _FileName & "' "
                            ' The package join contributes no column here. Only the procedure's
                            ' own CREATE_TIME is returned, matched by schema, procedure name
                            ' (_FileName) and specific name (_ObjectName).
                            Case "PROCEDURE"
                                strSQL = " SELECT A.CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.PROCEDURES A LEFT OUTER JOIN "
                                strSQL = strSQL & " (SELECT PKGSCHEMA, PKGNAME, VALID FROM SYSCAT.PACKAGES) B ON "
                                ' A procedure is paired with its package by comparing the package
                                ' name with the first 8 characters of IMPLEMENTATION.
                                strSQL = strSQL & " B.PKGSCHEMA = A.PROCSCHEMA AND B.PKGNAME=SUBSTR(A.IMPLEMENTATION, 1, 8) "
                                strSQL = strSQL & " WHERE PROCSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND PROCNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND SPECIFICNAME = '" & _ObjectName & "' "
                            Case "SEQUENCE"
                                strSQL = "SELECT  CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.SEQUENCES "
                                strSQL = strSQL & " WHERE ORIGIN = 'U' "
                                strSQL = strSQL & " AND SEQSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND SEQNAME = '" & _FileName & "' "
                            Case "SYNONYM", "ALIAS"
                                strSQL = "SELECT  CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.TABLES "
                                strSQL = strSQL & " WHERE TYPE = 'A' "
                                strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME = '" & _FileName & "' "
                            Case "FUNCTION"
                                strSQL = "SELECT  CREATE_TIME "
                                strSQL = strSQL & " FROM SYSCAT.FUNCTIONS "
                                ' METHOD != 'Y' leaves out methods so that only functions match,
                                ' as in the Functions tree listing and count.
                                strSQL = strSQL & " WHERE METHOD != 'Y' "
                                strSQL = strSQL & " AND FUNCSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND FUNCNAME = '" & _FileName & "' "
                                strSQL = strSQL & " AND SPECIFICNAME = '" & _ObjectName & "' "
                            Case Else
                        End Select
                    ' Each DDL _ObjectType builds a query whose columns hold pieces of statement
                    ' text. Line breaks come from CHR(10) and indentation from SPACE(4) or literal
                    ' spaces, so the pieces are laid out to be joined as they are.
                    Case "DDL"    'DDL
                        Select Case _ObjectType
                            'READ ROLES DATA
                            Case "ROLES_PRE"
                                ' ROLES_PRE and ROLES append to strSQL while it is still empty, so
                                ' this is the same as assigning. Each row is one GRANT statement
                                ' ending with a line feed, '/' and a line feed.
                                strSQL = strSQL & " SELECT 'GRANT ' || PRIVILEGE || ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' || GRANTEE ||  "
                                strSQL = strSQL & " CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A "
                                ' _OraObjAccess is a prefix glued onto the view name, so "ALL_"
                                ' gives ALL_TAB_PRIVS. It is inserted without quotes or escaping.
                                strSQL = strSQL & " FROM " & _OraObjAccess & "TAB_PRIVS  "
                                strSQL = strSQL & " WHERE GRANTEE = '" & _FileName & "' ORDER BY 1 "
                            Case "ROLES"
                                strSQL = strSQL & " SELECT 'GRANT ' || PRIVILEGE || ' TO ' || ROLE || '' || CHR(10) || '/' || CHR(10) AS B "
                                strSQL = strSQL & " FROM ROLE_SYS_PRIVS WHERE ROLE = '" & _FileName & "' ORDER BY 1 "
                            Case "USERS"
                                ' Five UNIONed parts rebuild one user, tagged B = 1 to 5: the
                                ' CREATE USER, role grants, default roles, system privileges and
                                ' object privileges. ORDER BY B keeps that order, and NVL turns a
                                ' null statement into a single space.
                                strSQL = "SELECT NVL(A,' ') AS A FROM ("
                                strSQL = strSQL & " SELECT 'CREATE USER ' || U.USERNAME || ' IDENTIFIED BY VALUES ''' || U.PASSWORD || '''' || CHR(10) "
                                strSQL = strSQL & " || '    DEFAULT TABLESPACE ' || U.DEFAULT_TABLESPACE || CHR(10) "
                                strSQL = strSQL & " || '    TEMPORARY TABLESPACE ' || U.TEMPORARY_TABLESPACE || CHR(10) "
                                strSQL = strSQL & " || '    PROFILE ' || PROFILE || CHR(10) "
                                ' An ACCOUNT_STATUS starting with EXPIRED adds PASSWORD EXPIRE,
                                ' and only OPEN or exactly EXPIRED give UNLOCK. So
                                ' 'EXPIRED(GRACE)' produces both PASSWORD EXPIRE and ACCOUNT LOCK.
                                strSQL = strSQL & " || CASE WHEN SUBSTR(ACCOUNT_STATUS,1,7) = 'EXPIRED'  "
                                strSQL = strSQL & "    THEN '    PASSWORD EXPIRE' || CHR(10) ELSE '' END "
                                strSQL = strSQL & " || '    ACCOUNT ' || CASE WHEN ACCOUNT_STATUS IN ('OPEN','EXPIRED') "
                                strSQL = strSQL & "    THEN 'UNLOCK' ELSE 'LOCK' END || CHR(10) || '/' || CHR(10) AS A, 1 AS B"
                                strSQL = strSQL & " FROM DBA_USERS U WHERE USERNAME = '" & _FileName & "' "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT  'GRANT ' || GRANTED_ROLE || ' TO ' || GRANTEE || CASE WHEN ADMIN_OPTION = 'YES' "
                                strSQL = strSQL & " THEN ' WITH ADMIN OPTION' ELSE '' END || '' || CHR(10) || '/' || CHR(10) AS A, 2 AS B FROM DBA_ROLE_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                strSQL = strSQL & " UNION "
                                ' A default-role line is produced only for grants flagged
                                ' DEFAULT_ROLE = 'YES', giving one ALTER USER per such role.
                                strSQL = strSQL & " SELECT  'ALTER USER ' || GRANTEE || ' DEFAULT ROLE ' || GRANTED_ROLE  || '' || CHR(10) || '/' || CHR(10) AS A, "
                                strSQL = strSQL & " 3 AS B FROM DBA_ROLE_PRIVS WHERE  GRANTEE = '" & _FileName & "' AND DEFAULT_ROLE = 'YES' "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT  'GRANT ' || PRIVILEGE || ' TO ' || GRANTEE || CASE WHEN ADMIN_OPTION = 'YES' "
                                strSQL = strSQL & " THEN ' WITH ADMIN OPTION' ELSE '' END || '' || CHR(10) || '/' || CHR(10) AS A,4 AS B FROM DBA_SYS_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                strSQL = strSQL & " UNION "
                                ' The schema column of the privilege view depends on the prefix:
                                ' TABLE_SCHEMA with "ALL_", OWNER with any other prefix. Both
                                ' branches keep two columns with B = 5, so the UNION stays valid.
                                If _OraObjAccess = "ALL_" Then
                                    strSQL = strSQL & " SELECT 'GRANT ' || PRIVILEGE  || ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A, 5 AS B "
                                    strSQL = strSQL & " FROM  " & _OraObjAccess & "TAB_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                Else
                                    strSQL = strSQL & " SELECT 'GRANT ' || PRIVILEGE  || ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A, 5 AS B "
                                    strSQL = strSQL & " FROM  " & _OraObjAccess & "TAB_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                End If
                                ' The whole UNION is wrapped as a derived table, so the outer NVL
                                ' and ORDER BY B apply to all five parts together.
                                strSQL = strSQL & " ) ORDER BY B "

                            Case "TABLE_DEFAULT"
                                ' One row per column's default text, in column position order. The
                                ' owner is matched against OWNER and _FileName against the table
                                ' name.
                                strSQL = "SELECT DATA_DEFAULT AS A FROM " & _OraObjAccess & "TAB_COLUMNS C "
                                strSQL = strSQL & "WHERE OWNER = '" & _OwnerName & "' "
                                strSQL = strSQL & "AND TABLE_NAME = '" & _FileName & "' ORDER BY COLUMN_ID "
                            Case "TABLE_MAX_COLNAME_TYPE"

                                ' Computes two widths for the CREATE TABLE layout: A is the
                                ' longest column name and B the longest rendered type. The type
                                ' CASE here has to stay identical to the one in the TABLE case, so
                                ' that B fits the padded type column there. Columns ID INTEGER and
                                ' NAME VARCHAR(40) give A = 4 and B = 11.
                                strSQL = "SELECT MAX(LENGTH(C.COLNAME)) AS A, MAX(LENGTH(CASE  "
                                strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' "
                                ' CHAR-like types take their length from DATATYPES when METATYPE
                                ' is 'T' and from the column otherwise; DECIMAL adds the scale.
                                ' Casting to CHAR(12) and applying RTRIM drops the padding, so a
                                ' length of 40 renders as VARCHAR(40) with no spaces.
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')'  "
                                strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' "
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')'  "
                                strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' "
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')'  "
                                strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' "
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')'  "
                                strSQL = strSQL & "ELSE C.TYPENAME END)) AS B "
                                strSQL = strSQL & "FROM  SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                                strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                                strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                                strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND C.TABNAME = '" & _FileName & "' "
                                ' Grouping by the one table gives exactly one row, and a table
                                ' with no matching columns gives no row at all.
                                strSQL = strSQL & " GROUP BY C.TABSCHEMA, C.TABNAME "
                            Case "TABLE_PRIMARY_UNIQUE"
                                ' Constraint lines meant for inside a CREATE TABLE body. The first
                                ' column of each key writes four spaces, CONSTRAINT and the name,
                                ' a line feed, and eight spaces before PRIMARY KEY ( or UNIQUE (.
                                strSQL = " SELECT CASE WHEN C.COLSEQ <> 1 THEN '' ELSE "
                                strSQL = strSQL & " SPACE(4) || 'CONSTRAINT ' || T.CONSTNAME || CHR(10) || SPACE(8) || "
                                strSQL = strSQL & " CASE WHEN T.TYPE ='P' THEN 'PRIMARY KEY (' ELSE 'UNIQUE (' END END AS A, C.COLNAME AS B, "
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C1.COLSEQ) FROM SYSCAT.KEYCOLUSE C1 "
                                strSQL = strSQL & " WHERE T.TABSCHEMA=C1.TABSCHEMA AND T.TABNAME=C1.TABNAME AND T.CONSTNAME=C1.CONSTNAME) "
                                ' The last column closes with '),' and a line feed. The trailing
                                ' comma leaves room for more body lines before the table's own
                                ' closing parenthesis.
                                strSQL = strSQL & " THEN ',' ELSE '),' || CHR(10) END AS C "
                                strSQL = strSQL & " FROM SYSCAT.TABCONST T "
                                ' Neither outer join contributes a selected column; rows are
                                ' narrowed only by the WHERE clause.
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSEVENTTABLES E "
                                strSQL = strSQL & " ON T.TABNAME=E.TABNAME AND T.TABSCHEMA=E.TABSCHEMA "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSCAT.INDEXES I "
                                strSQL = strSQL & " ON I.INDNAME=T.CONSTNAME AND I.INDSCHEMA=T.TABSCHEMA, "
                                strSQL = strSQL & " SYSCAT.KEYCOLUSE C "
                                strSQL = strSQL & " WHERE RTRIM(T.TYPE) IN ('P','U') "
                                strSQL = strSQL & " AND T.TABSCHEMA=C.TABSCHEMA AND T.TABNAME=C.TABNAME AND T.CONSTNAME=C.CONSTNAME "
                                strSQL = strSQL & " AND RTRIM(T.TABSCHEMA) = '" & _OwnerName & "' AND RTRIM(T.TABNAME) = '" & _FileName & "'"
                                ' T.TYPE sorts 'P' before 'U', so the primary key is written ahead
                                ' of the unique keys, each in column order.
                                strSQL = strSQL & " ORDER BY T.TYPE,T.CONSTNAME,C.COLSEQ "
                            Case "TABLE_CHECKCONSTRAINT"
                                ' One row per check constraint: an indented CONSTRAINT line and an
                                ' eight-space CHECK line ending in '),'. A null TEXT becomes an
                                ' empty condition.
                                strSQL = " SELECT SPACE(4) || 'CONSTRAINT ' || RTRIM(C.CONSTNAME) || CHR(10) || "
                                strSQL = strSQL & " SPACE(8) || 'CHECK (' || CASE WHEN C.TEXT IS NULL THEN '' ELSE RTRIM(C.TEXT) END || '),' AS A "
                                strSQL = strSQL & " FROM SYSCAT.CHECKS C "
                                strSQL = strSQL & " JOIN SYSCAT.TABCONST T "
                                strSQL = strSQL & " ON C.CONSTNAME=T.CONSTNAME AND C.TABSCHEMA=T.TABSCHEMA AND T.TABNAME=C.TABNAME "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSEVENTTABLES E "
                                strSQL = strSQL & " ON T.TABNAME=E.TABNAME AND T.TABSCHEMA=E.TABSCHEMA "
                                strSQL = strSQL & " WHERE C.TYPE = 'C' "
                                strSQL = strSQL & " AND RTRIM(C.TABSCHEMA) = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(C.TABNAME) = '" & _FileName & "'"
                            ' Builds a whole CREATE TABLE statement as rows of five columns A, B,
                            ' C, D and INUM, sorted by INUM. The order is: -2 for the CREATE TABLE
                            ' line, -1 for '(', one row per column numbered by COLNO, 99990 and
                            ' 99991 for two marker rows, 99992 for ')', 99993 for the IN
                            ' tablespace clause and 99994 for ';'. The marker numbers must stay
                            ' above any COLNO, and every part must keep five columns for the
                            ' UNION.
                            Case "TABLE"
                                strSQL = strSQL & "SELECT  'CREATE TABLE ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) AS A,'' AS B,'' AS C,'' AS D, -2 AS INUM " & vbCrLf
                                strSQL = strSQL & "FROM SYSCAT.TABLES WHERE TABSCHEMA = '" & _OwnerName & "' AND TABNAME = '" & _FileName & "' " & vbCrLf
                                strSQL = strSQL & " UNION " & vbCrLf
                                ' SYSDUMMY1 has one row, so each constant piece appears exactly
                                ' once. UNION keeps these rows because their INUM values differ.
                                strSQL = strSQL & "SELECT  '(' AS A,'' AS B,'' AS C, '' AS D, -1 AS INUM FROM SYSIBM.SYSDUMMY1 " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                ' Pads the name to a fixed width by joining four spaces, the name
                                ' and _MaxColumnLength spaces, then keeping the first
                                ' _MaxColumnLength characters. With width 12, ID becomes four
                                ' spaces, ID and six spaces, followed by one separating space. The
                                ' four spaces count toward the width, so a name longer than the
                                ' width minus four is cut. The parameter is a Byte, so the width
                                ' runs from 0 to 255.
                                strSQL = strSQL & "SELECT SUBSTR(('    ' || RTRIM(COLNAME) || SPACE( " & _MaxColumnLength & ") ),1," & _MaxColumnLength & ") || ' ' AS A, " & vbCrLf
                                strSQL = strSQL & "SUBSTR(((CASE  " & vbCrLf
                                strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' " & vbCrLf
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')'  " & vbCrLf
                                strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' " & vbCrLf
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')'  " & vbCrLf
                                strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' " & vbCrLf
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')'  " & vbCrLf
                                strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' " & vbCrLf
                                strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')'  " & vbCrLf
                                ' The rendered type gets the same cut-to-width padding with
                                ' _MaxColumnTypeLength, so the C column of every row starts at the
                                ' same offset.
                                strSQL = strSQL & "ELSE C.TYPENAME END) || SPACE(" & _MaxColumnTypeLength & ") ),1, " & _MaxColumnTypeLength & ") AS B, " & vbCrLf
                                ' Identity columns get their generator clause from the sequence
                                ' reached through SYSDEPENDENCIES. GENERATED ALWAYS AS is written
                                ' only when GENERATED is 'A'.
                                strSQL = strSQL & " CASE WHEN C.IDENTITY = 'Y' THEN " & vbCrLf
                                strSQL = strSQL & "  CASE WHEN C.GENERATED = 'A' THEN 'GENERATED ALWAYS AS ' ELSE '' END || " & vbCrLf
                                ' Each number prints its integer part, then '.' and the text after
                                ' the first '.' in its CHAR form whenever that text is not blank.
                                ' The same pattern repeats for INCREMENT, MINVALUE and MAXVALUE.
                                strSQL = strSQL & " 'IDENTITY (START WITH ' || RTRIM(CHAR(INTEGER(B.START))) || " & vbCrLf
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR ( CHAR(B.START), " & vbCrLf
                                strSQL = strSQL & " LOCATE('.', CHAR(B.START))+1,LENGTH(CHAR(B.START)) - LOCATE('.', CHAR(B.START)) " & vbCrLf
                                strSQL = strSQL & " )) = '' THEN '' ELSE '.' || SUBSTR(CHAR(B.START), " & vbCrLf
                                strSQL = strSQL & " LOCATE('.', CHAR(B.START))+1, LENGTH(CHAR(B.START)) - LOCATE('.', CHAR(B.START))) " & vbCrLf
                                strSQL = strSQL & " END || ', ' || 'INCREMENT BY ' || RTRIM(CHAR(INTEGER(B.INCREMENT))) || " & vbCrLf
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR (CHAR(B.INCREMENT),LOCATE('.', CHAR(B.INCREMENT))+1, " & vbCrLf
                                strSQL = strSQL & " LENGTH(CHAR(B.INCREMENT)) - LOCATE('.', CHAR(B.INCREMENT)) )) = '' THEN '' ELSE " & vbCrLf
                                strSQL = strSQL & " '.' || SUBSTR(CHAR(B.INCREMENT), LOCATE('.', CHAR(B.INCREMENT))+1, " & vbCrLf
                                strSQL = strSQL & " LENGTH(CHAR(B.INCREMENT)) - LOCATE('.', CHAR(B.INCREMENT))) " & vbCrLf
                                strSQL = strSQL & " END || ', ' || CASE WHEN B.CYCLE = 'N' THEN 'NO CYCLE' ELSE 'CYCLE' END || ', ' || " & vbCrLf
                                strSQL = strSQL & " 'MINVALUE ' || RTRIM(CHAR(INTEGER(B.MINVALUE))) || " & vbCrLf
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR (CHAR(B.MINVALUE), " & vbCrLf
                                strSQL = strSQL & " LOCATE('.', CHAR(B.MINVALUE))+1,LENGTH(CHAR(B.MINVALUE)) - LOCATE('.', CHAR(B.MINVALUE)) " & vbCrLf
                                strSQL = strSQL & " )) = '' THEN '' ELSE '.' || SUBSTR(CHAR(B.MINVALUE), " & vbCrLf
                                strSQL = strSQL & " LOCATE('.', CHAR(B.MINVALUE))+1,LENGTH(CHAR(B.MINVALUE)) - LOCATE('.', CHAR(B.MINVALUE))) " & vbCrLf
                                strSQL = strSQL & " END || ', ' || 'MAXVALUE ' || RTRIM(CHAR(INTEGER(B.MAXVALUE))) || " & vbCrLf
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR (CHAR(B.MAXVALUE),LOCATE('.', CHAR(B.MAXVALUE))+1, " & vbCrLf
                                strSQL = strSQL & " LENGTH(CHAR(B.MAXVALUE)) - LOCATE('.', CHAR(B.MAXVALUE)))) = '' THEN '' ELSE " & vbCrLf
                                strSQL = strSQL & " '.' || SUBSTR(CHAR(B.MAXVALUE),LOCATE('.', CHAR(B.MAXVALUE))+1, " & vbCrLf
                                strSQL = strSQL & " LENGTH(CHAR(B.MAXVALUE)) - LOCATE('.', CHAR(B.MAXVALUE))) END || ', ' || " & vbCrLf
                                strSQL = strSQL & " 'CACHE ' || RTRIM(CHAR(B.CACHE)) || ')' " & vbCrLf
                                strSQL = strSQL & " ELSE '' END || " & vbCrLf
                                ' NOT NULL is left out for nullable columns and for identity
                                ' columns. A stored default of 'DEFAULT' becomes WITH DEFAULT, and
                                ' any other default is copied after DEFAULT.
                                strSQL = strSQL & "CASE WHEN C.NULLS = 'Y' OR C.IDENTITY = 'Y' THEN '' ELSE 'NOT NULL' END || " & vbCrLf
                                strSQL = strSQL & "CASE WHEN C.DEFAULT IS NULL THEN '' WHEN RTRIM(C.DEFAULT) = 'DEFAULT' THEN ' WITH DEFAULT' ELSE ' DEFAULT ' || C.DEFAULT END AS C, " & vbCrLf
                                ' Every column except the one with the highest COLNO gets a
                                ' trailing comma in D, so the last column line has none.
                                strSQL = strSQL & "CASE WHEN COLNO <  " & vbCrLf
                                strSQL = strSQL & "(SELECT MAX(COLNO) FROM  SYSCAT.COLUMNS C1 WHERE C1.TABSCHEMA = C.TABSCHEMA AND C1.TABNAME = C.TABNAME) " & vbCrLf
                                strSQL = strSQL & "THEN ',' ELSE '' END AS D, COLNO AS INUM  " & vbCrLf
                                strSQL = strSQL & " FROM SYSCAT.DATATYPES D, SYSCAT.COLUMNS C " & vbCrLf
                                ' Outer joins keep columns that have no dependency or sequence;
                                ' for those columns the identity CASE is not taken and gives an
                                ' empty string.
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSDEPENDENCIES A ON (A.BSCHEMA=C.TABSCHEMA AND A.DNAME=C.TABNAME) " & vbCrLf
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSSEQUENCES B ON (B.SEQSCHEMA=A.DSCHEMA AND B.SEQNAME=A.BNAME) " & vbCrLf
                                strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME " & vbCrLf
                                strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA " & vbCrLf
                                strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "' " & vbCrLf
                                strSQL = strSQL & " AND C.TABNAME = '" & _FileName & "' " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                ' Marker rows with fixed text sit after all columns at 99990 and
                                ' 99991, the positions named for primary/unique and check
                                ' constraint lines. Keep the text exact, because it is a literal
                                ' marker rather than SQL.
                                strSQL = strSQL & "SELECT '~!~!~!THIS IS PLACEHOLDER FOR PRIMARY UNIQUE CONSTRAINTS~!~!~!' AS A,'' AS B,'' AS C,'' AS D, 99990 AS INUM FROM SYSIBM.SYSDUMMY1 " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                strSQL = strSQL & "SELECT '~!~!~!THIS IS PLACEHOLDER FOR CHECKCONSTRAINTS~!~!~!' AS A,'' AS B,'' AS C,'' AS D, 99991 AS INUM FROM SYSIBM.SYSDUMMY1 " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                strSQL = strSQL & "SELECT ')' AS A,'' AS B,'' AS C,'' AS D, 99992 AS INUM FROM SYSIBM.SYSDUMMY1 " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                ' A null TBSPACE gives an empty A instead of dropping the row, so
                                ' the INUM sequence stays complete.
                                strSQL = strSQL & "SELECT CASE WHEN TBSPACE IS NULL THEN '' ELSE 'IN ' || RTRIM(TBSPACE) END AS A,'' AS B,'' AS C,'' AS D, 99993 AS INUM FROM SYSCAT.TABLES " & vbCrLf
                                strSQL = strSQL & " WHERE TABSCHEMA = '" & _OwnerName & "' AND TABNAME = '" & _FileName & "' " & vbCrLf
                                strSQL = strSQL & "UNION " & vbCrLf
                                strSQL = strSQL & "SELECT  ';' AS A,'' AS B,'' AS C,'' AS D, 99994 AS INUM FROM SYSIBM.SYSDUMMY1 " & vbCrLf
                                ' Sorting by INUM alone puts the column rows in COLNO order
                                ' between '(' and the markers.
                                strSQL = strSQL & " ORDER BY INUM"
                            Case "TABLE_PRIMARY_FOREIGN"
                                ' Builds ALTER TABLE text from the _OraObjAccess-prefixed views
                                ' using COLUMN_POSITION and MAXCOLPOS. A holds the header on
                                ' position 1, and B holds the column plus ',' or the closing ')'.
                                ' On the last position, C holds the tablespace clause or the
                                ' REFERENCES target, and D holds the referenced column list for
                                ' foreign keys.
                                strSQL = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                strSQL = strSQL & "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) ||  "
                                strSQL = strSQL & "'    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  "
                                strSQL = strSQL & "ELSE ' ' END AS A, "
                                ' For a two-column key, position 1 gives COL1 followed by ','.
                                ' Position 2 equals MAXCOLPOS and gives COL2, ')' and a line feed.
                                ' A one-column key closes on its only row.
                                strSQL = strSQL & "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                strSQL = strSQL & "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                strSQL = strSQL & "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                strSQL = strSQL & "ELSE ' ' END AS B, "
                                strSQL = strSQL & "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  "
                                strSQL = strSQL & "    '    ' || TBL_SPC ||  "
                                strSQL = strSQL & "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  "
                                strSQL = strSQL & "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                ' D is filled only on rows that have a target table: the first
                                ' position opens '(', middle positions add ',', and the last
                                ' closes ')'.
                                strSQL = strSQL & "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  "
                                strSQL = strSQL & "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' "
                                strSQL = strSQL & "     ELSE '' END  "
                                strSQL = strSQL & "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                strSQL = strSQL & "FROM  "
                                ' The inner UNION has three parts: the table's primary key with
                                ' its index tablespace, the table's own foreign keys, and other
                                ' tables' foreign keys that reference this table's primary key.
                                strSQL = strSQL & "(SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'PRIMARY KEY' AS TKEY,K.COLUMN_NAME AS TARG_COL, "
                                strSQL = strSQL & "CASE WHEN NVL(I.TABLESPACE_NAME, ' ') <> ' ' THEN 'USING INDEX TABLESPACE ' || I.TABLESPACE_NAME  "
                                strSQL = strSQL & "ELSE ' ' END AS TBL_SPC, '' AS REFE,'' AS DEST_OWN,'' AS DEST_TBL,'' AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE,  "
                                ' MAXCOLPOS is the highest column position of the index behind the
                                ' key, read from the index column view.
                                strSQL = strSQL & "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME) AS MAXCOLPOS "
                                strSQL = strSQL & "FROM  "
                                strSQL = strSQL & " " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K WHERE C.TABLE_NAME = '" & _FileName & "' "
                                strSQL = strSQL & "AND C.OWNER = '" & _OwnerName & "' AND C.CONSTRAINT_TYPE = 'P' AND I.TABLE_NAME = C.TABLE_NAME AND I.TABLE_OWNER = C.OWNER AND I.INDEX_NAME = C.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & "UNION "
                                strSQL = strSQL & "SELECT C1.OWNER AS TARG_OWN,C1.TABLE_NAME AS TARG_TBL,C1.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C.OWNER AS DEST_OWN, "
                                strSQL = strSQL & " C.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C1.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                strSQL = strSQL & "FROM  " & _OraObjAccess & "CONSTRAINTS C1,  " & _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "IND_COLUMNS K,  " & _OraObjAccess & "CONS_COLUMNS CC WHERE C1.TABLE_NAME = '" & _FileName & "' AND C1.OWNER = '" & _OwnerName & "' AND C1.CONSTRAINT_TYPE = 'R' "
                                strSQL = strSQL & "AND C.CONSTRAINT_NAME = C1.R_CONSTRAINT_NAME AND K.INDEX_NAME = C.CONSTRAINT_NAME AND CC.CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C1.OWNER AS DEST_OWN,C1.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                strSQL = strSQL & "FROM   " & _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "CONSTRAINTS C1,  " & _OraObjAccess & "IND_COLUMNS K,  " & _OraObjAccess & "CONS_COLUMNS CC WHERE (C1.TABLE_NAME = '" & _FileName & "') AND C1.OWNER = '" & _OwnerName & "' "
                                strSQL = strSQL & "AND C1.CONSTRAINT_TYPE = 'P'AND C.CONSTRAINT_TYPE = 'R' AND C.R_CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.INDEX_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                                ' Sorting by CONSTRAINT_TYPE, name and position keeps each
                                ' constraint's rows together in column order, with 'P' before 'R'.
                                strSQL = strSQL & "AND CC.CONSTRAINT_NAME = C.CONSTRAINT_NAME )  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            ' Same layout as TABLE_PRIMARY_FOREIGN but with only the primary key
                            ' part, so D stays empty and C carries only the tablespace clause.
                            Case "TABLE_PRIMARY"
                                strSQL = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                strSQL = strSQL & "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) ||  "
                                strSQL = strSQL & "'    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  "
                                strSQL = strSQL & "ELSE ' ' END AS A, "
                                strSQL = strSQL & "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                strSQL = strSQL & "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                strSQL = strSQL & "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                strSQL = strSQL & "ELSE ' ' END AS B, "
                                strSQL = strSQL & "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  "
                                strSQL = strSQL & "    '    ' || TBL_SPC ||  "
                                strSQL = strSQL & "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  "
                                strSQL = strSQL & "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                strSQL = strSQL & "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  "
                                strSQL = strSQL & "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' "
                                strSQL = strSQL & "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' "
                                strSQL = strSQL & "     ELSE '' END  "
                                strSQL = strSQL & "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                strSQL = strSQL & "FROM  "
                                strSQL = strSQL & "(SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'PRIMARY KEY' AS TKEY,K.COLUMN_NAME AS TARG_COL, "
                                strSQL = strSQL & "CASE WHEN NVL(I.TABLESPACE_NAME, ' ') <> ' ' THEN 'USING INDEX TABLESPACE ' || I.TABLESPACE_NAME  "
                                strSQL = strSQL & "ELSE ' ' END AS TBL_SPC, '' AS REFE,'' AS DEST_OWN,'' AS DEST_TBL,'' AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE,  "
                                strSQL = strSQL & "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME) AS MAXCOLPOS "
                                strSQL = strSQL & "FROM  "
                                strSQL = strSQL & " " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K WHERE C.TABLE_NAME = '" & _FileName & "' "
                                strSQL = strSQL & "AND C.OWNER = '" & _OwnerName & "' AND C.CONSTRAINT_TYPE = 'P' AND I.TABLE_NAME = C.TABLE_NAME AND I.TABLE_OWNER = C.OWNER AND I.INDEX_NAME = C.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & " )  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            Case "TABLE_FOREIGN"
                                ' Same foreign-key DDL as ERD_FOREIGNKEYS without the childtbl,
                                ' foreignkey and parenttbl columns. Here the table name is always
                                ' required, while the constraint name stays optional.
                                strSQL = "SELECT CASE WHEN C.COLSEQ <> 1 THEN '' ELSE " & vbCrLf
                                strSQL = strSQL & " 'ALTER TABLE ' || RTRIM(R.TABSCHEMA) || '.' || RTRIM(R.TABNAME) || CHR(10) || " & vbCrLf
                                strSQL = strSQL & " SPACE(4) || 'ADD CONSTRAINT ' || RTRIM(R.CONSTNAME) || CHR(10) || " & vbCrLf
                                strSQL = strSQL & " SPACE(4) || 'FOREIGN KEY (' END AS A, " & vbCrLf
                                strSQL = strSQL & " RTRIM(C.COLNAME) AS B, " & vbCrLf
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                                strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                                strSQL = strSQL & " THEN ',' ELSE ')' || CHR(10) END AS C, " & vbCrLf
                                strSQL = strSQL & " CASE WHEN C.COLSEQ <> 1 THEN '' ELSE " & vbCrLf
                                strSQL = strSQL & " SPACE(4) || 'REFERENCES ' || RTRIM(R.REFTABSCHEMA) || '.' || RTRIM(R.REFTABNAME) || ' (' END AS D, " & vbCrLf
                                strSQL = strSQL & " RTRIM(C1.COLNAME) AS E, " & vbCrLf
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                                strSQL = strSQL & " WHERE C1.TABSCHEMA=C2.TABSCHEMA AND C1.TABNAME=C2.TABNAME AND C1.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                                strSQL = strSQL & " THEN ',' ELSE ')' || CHR(10) END AS F, " & vbCrLf
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                                strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                                strSQL = strSQL & " THEN '' ELSE  " & vbCrLf
                                strSQL = strSQL & " CASE WHEN R.DELETERULE = 'R' THEN SPACE(4) || 'ON DELETE RESTRICT' || CHR(10) " & vbCrLf
                                strSQL = strSQL & " WHEN R.DELETERULE = 'A' THEN SPACE(4) || 'ON DELETE NO ACTION' || CHR(10) " & vbCrLf
                                strSQL = strSQL & " WHEN R.DELETERULE = 'C' THEN SPACE(4) || 'ON DELETE CASCADE' || CHR(10) " & vbCrLf
                                strSQL = strSQL & " WHEN R.DELETERULE = 'N' THEN SPACE(4) || 'ON DELETE SET NULL' || CHR(10) " & vbCrLf
                                strSQL = strSQL & " ELSE '' END  END AS G, " & vbCrLf
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C2.COLSEQ) FROM SYSCAT.KEYCOLUSE C2 " & vbCrLf
                                strSQL = strSQL & " WHERE C.TABSCHEMA=C2.TABSCHEMA AND C.TABNAME=C2.TABNAME AND C.CONSTNAME=C2.CONSTNAME) " & vbCrLf
                                strSQL = strSQL & " THEN '' ELSE  " & vbCrLf
                                strSQL = strSQL & " CASE WHEN R.UPDATERULE = 'R' THEN SPACE(4) || 'ON UPDATE RESTRICT' || CHR(10) " & vbCrLf
                                strSQL = strSQL & " WHEN R.UPDATERULE = 'A' THEN SPACE(4) || 'ON UPDATE NO ACTION' || CHR(10) ELSE '' END END AS H " & vbCrLf
                                strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T, SYSCAT.KEYCOLUSE C, SYSCAT.KEYCOLUSE C1 " & vbCrLf
                                strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME " & vbCrLf
                                strSQL = strSQL & " AND R.TABSCHEMA=C.TABSCHEMA AND R.TABNAME=C.TABNAME AND R.CONSTNAME=C.CONSTNAME " & vbCrLf
                                strSQL = strSQL & " AND R.REFTABSCHEMA=C1.TABSCHEMA AND R.REFTABNAME=C1.TABNAME AND R.REFKEYNAME=C1.CONSTNAME " & vbCrLf
                                strSQL = strSQL & " AND T.TYPE = 'F' " & vbCrLf
                                strSQL = strSQL & " AND C.COLSEQ = C1.COLSEQ " & vbCrLf
                                strSQL = strSQL & " AND RTRIM(R.TABSCHEMA)= '" & _OwnerName & "' " & vbCrLf
                                strSQL = strSQL & " AND RTRIM(R.TABNAME) = '" & _FileName & "' " & vbCrLf
                                If _ObjectName <> "" Then
                                    strSQL = strSQL & " AND RTRIM(R.CONSTNAME) = '" & _ObjectName & "' " & vbCrLf
                                End If
                                strSQL = strSQL & " ORDER BY R.TABSCHEMA, R.TABNAME, T.TYPE, R.CONSTNAME, C.COLSEQ " & vbCrLf
                                strSQL = strSQL
                                'READ INDEXES DATA 
                            Case "TABLE_INDEX"
                                ' One row per index column; column A carries the statement head on
                                ' the first column only.
                                strSQL = " SELECT CASE WHEN C.COLSEQ = 1 THEN "

                                ' When a single index is requested, its text starts with DROP
                                ' INDEX and ';', so the output drops and recreates that index. For
                                ' a whole table, only CREATE statements are produced.
                                If _ObjectName <> "" Then
                                    strSQL = strSQL & " 'DROP ' || 'INDEX ' || RTRIM(I.INDSCHEMA) || '.' || RTRIM(I.INDNAME) "
                                    strSQL = strSQL & " || CHR(10) || ';' || CHR(10) || "
                                End If
                                ' UNIQUERULE 'P' or 'U' writes CREATE UNIQUE INDEX; any other rule
                                ' writes a plain CREATE INDEX.
                                strSQL = strSQL & " 'CREATE ' || CASE WHEN I.UNIQUERULE IN ('P','U') THEN 'UNIQUE ' ELSE '' END || "

                                strSQL = strSQL & " 'INDEX ' || RTRIM(I.INDSCHEMA) || '.' || RTRIM(I.INDNAME) || CHR(10) "
                                strSQL = strSQL & " || SPACE(4) || 'ON ' || RTRIM(I.TABSCHEMA) || '.' || RTRIM(I.TABNAME) || ' (' "
                                strSQL = strSQL & " ELSE '' END AS A, "

                                ' COLORDER 'D' appends ' Desc'; ascending ('A') and 'I' columns
                                ' add nothing.
                                strSQL = strSQL & " RTRIM(C.COLNAME) || CASE "
                                strSQL = strSQL & " WHEN C.COLORDER = 'D' THEN ' Desc' "
                                strSQL = strSQL & " WHEN C.COLORDER = 'A' THEN '' "
                                strSQL = strSQL & " WHEN C.COLORDER = 'I' THEN '' "
                                strSQL = strSQL & " ELSE '' END AS B, "

                                ' The last column closes with ')', then CLUSTER on its own line
                                ' when INDEXTYPE is 'CLUS', then a line feed, ';' and a line feed.
                                ' For a two-column index the C values are ',' and then the closing
                                ' text.
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C1.COLSEQ) FROM SYSCAT.INDEXCOLUSE C1 "
                                strSQL = strSQL & " WHERE I.INDSCHEMA = C1.INDSCHEMA AND C1.INDNAME = I.INDNAME) "
                                strSQL = strSQL & " THEN ',' ELSE ')' "
                                strSQL = strSQL & " || CASE WHEN I.INDEXTYPE = 'CLUS' THEN CHR(10) || 'CLUSTER' ELSE '' END "
                                strSQL = strSQL & " || CHR(10) || ';' || CHR(10) END AS C "

                                strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                                strSQL = strSQL & " JOIN SYSCAT.INDEXCOLUSE C ON I.INDSCHEMA = C.INDSCHEMA AND C.INDNAME = I.INDNAME "
                                strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                                ' The index schema, not the table schema, is compared with
                                ' _OwnerName, so only indexes in that schema on this table are
                                ' listed.
                                strSQL = strSQL & " AND RTRIM(I.INDSCHEMA)='" & _OwnerName & "' AND RTRIM(I.TABNAME) = '" & _FileName & "' "
                                If _ObjectName <> "" Then
                                    strSQL = strSQL & " AND RTRIM(I.INDNAME)='" & _ObjectName & "' "
                                End If
                                strSQL = strSQL & " ORDER BY I.INDSCHEMA, I.INDNAME, C.COLSEQ "
                            Case "PRIMARY_UNIQUE_KEY"
                                ' A standalone ALTER TABLE ... ADD CONSTRAINT ... PRIMARY KEY or
                                ' UNIQUE statement for one named constraint, ending with ')', a
                                ' line feed and ';'.
                                strSQL = " SELECT CASE WHEN C.COLSEQ <> 1 THEN '' ELSE "
                                strSQL = strSQL & " 'ALTER TABLE ' || RTRIM(T.TABSCHEMA) || '.' || RTRIM(T.TABNAME) || CHR(10) || SPACE(4) || 'ADD CONSTRAINT ' || T.CONSTNAME || CHR(10) || SPACE(4) || "
                                strSQL = strSQL & " CASE WHEN T.TYPE ='P' THEN 'PRIMARY KEY (' ELSE 'UNIQUE (' END END AS A, C.COLNAME AS B, "
                                strSQL = strSQL & " CASE WHEN C.COLSEQ < (SELECT MAX(C1.COLSEQ) FROM SYSCAT.KEYCOLUSE C1 "
                                strSQL = strSQL & " WHERE T.TABSCHEMA=C1.TABSCHEMA AND T.TABNAME=C1.TABNAME AND T.CONSTNAME=C1.CONSTNAME) "
                                strSQL = strSQL & " THEN ',' ELSE ')' || CHR(10) || ';' END AS C "
                                strSQL = strSQL & " FROM SYSCAT.TABCONST T "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSEVENTTABLES E "
                                strSQL = strSQL & " ON T.TABNAME=E.TABNAME AND T.TABSCHEMA=E.TABSCHEMA "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSCAT.INDEXES I "
                                strSQL = strSQL & " ON I.INDNAME=T.CONSTNAME AND I.INDSCHEMA=T.TABSCHEMA, "
                                strSQL = strSQL & " SYSCAT.KEYCOLUSE C "
                                ' The constraint type is the first character of _UserName, so
                                ' "PRIMARY" gives 'P' and "UNIQUE" gives 'U'. That character is
                                ' escaped here because _UserName is not escaped on entry. An empty
                                ' _UserName gives '' and matches no constraint.
                                strSQL = strSQL & " WHERE RTRIM(T.TYPE) = '" & EscapeDB2Literal(Mid(_UserName, 1, 1)) & "' "
                                strSQL = strSQL & " AND T.TABSCHEMA=C.TABSCHEMA AND T.TABNAME=C.TABNAME AND T.CONSTNAME=C.CONSTNAME "
                                strSQL = strSQL & " AND RTRIM(T.TABSCHEMA) = '" & _OwnerName & "' AND RTRIM(T.TABNAME) = '" & _FileName & "' AND RTRIM(T.CONSTNAME) = '" & _ObjectName & "' "
                                strSQL = strSQL & " ORDER BY T.TYPE,T.CONSTNAME,C.COLSEQ "
                            Case "TABLE_UNIQUE"
                                ' Unique-constraint DDL from the _OraObjAccess views. The last
                                ' column closes, adds USING INDEX TABLESPACE when the index names
                                ' one, and ends with '/'. D repeats the index name so rows can be
                                ' grouped by index.
                                strSQL = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                strSQL = strSQL & "'ALTER TABLE ' || C.OWNER || '.' || C.TABLE_NAME || CHR(10) ||  '    ADD CONSTRAINT ' ||  C.CONSTRAINT_NAME || CHR(10) || '    UNIQUE (' ELSE ' ' END AS A, E.COLUMN_NAME AS B, "
                                strSQL = strSQL & " CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = "
                                strSQL = strSQL & " E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' "
                                strSQL = strSQL & " THEN CHR(10) || "
                                strSQL = strSQL & " '    USING INDEX TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10)  ELSE '' || "
                                strSQL = strSQL & " CHR(10) || '/' || CHR(10)  END END AS C, E.INDEX_NAME AS D  FROM "
                                strSQL = strSQL & _OraObjAccess & "IND_COLUMNS E, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "CONSTRAINTS C WHERE E.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & " AND C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.INDEX_NAME = I.INDEX_NAME AND "
                                strSQL = strSQL & " C.CONSTRAINT_TYPE = 'U' AND C.TABLE_NAME = '" & _FileName & "' AND C.Owner = '" & _OwnerName & "'"
                                strSQL = strSQL & " ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION "
                            Case "TABLE_FUNCTION_INDEX"
                                ' Function-based index DDL. B is the stored expression instead of
                                ' a column name, and F adds ' DESC' when the joined index column
                                ' is descending.
                                strSQL = "SELECT CASE WHEN E.COLUMN_POSITION = 1 THEN "
                                strSQL = strSQL & "'CREATE' || CASE WHEN I.UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' || E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                strSQL = strSQL & " E.COLUMN_EXPRESSION AS B, CASE WHEN UPPER(COL.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                strSQL = strSQL & "CASE WHEN E.COLUMN_POSITION < "
                                strSQL = strSQL & "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) "
                                strSQL = strSQL & " THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' ||CHR(10)  ELSE '' || CHR(10) || '/' ||CHR(10)  END END AS C, E.INDEX_NAME AS D "
                                strSQL = strSQL & "FROM  " & _OraObjAccess & "IND_COLUMNS COL, " & _OraObjAccess & "IND_EXPRESSIONS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & "AND E.INDEX_OWNER = I.OWNER AND E.TABLE_OWNER = I.TABLE_OWNER AND E.TABLE_NAME = I.TABLE_NAME "
                                ' NOT EXISTS leaves out indexes that share their name with a
                                ' constraint on the same table, so indexes backing keys are not
                                ' repeated here.
                                strSQL = strSQL & "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                strSQL = strSQL & "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                strSQL = strSQL & "AND COL.INDEX_NAME  = I.INDEX_NAME AND COL.INDEX_OWNER = I.OWNER "
                                strSQL = strSQL & "AND I.OWNER = '" & _OwnerName & "' AND I.TABLE_NAME = '" & _FileName & "' "
                                strSQL = strSQL & "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            Case "TABLE_REGULAR_INDEX"
                                ' Plain index DDL for a table. It has the same shape as the
                                ' function-based version, but B is the column name taken straight
                                ' from the index column view.
                                strSQL = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                strSQL = strSQL & "'CREATE' || CASE WHEN UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                strSQL = strSQL & " E.COLUMN_NAME AS B, CASE WHEN UPPER(E.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                strSQL = strSQL & "CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10)  ELSE '' || CHR(10) || '/'  || CHR(10) END END AS C, E.INDEX_NAME AS D  "
                                strSQL = strSQL & "FROM  " & _OraObjAccess & "IND_COLUMNS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & "AND E.INDEX_OWNER = I.OWNER AND E.TABLE_OWNER = I.TABLE_OWNER AND E.TABLE_NAME = I.TABLE_NAME "
                                strSQL = strSQL & "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                strSQL = strSQL & "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                strSQL = strSQL & "AND I.OWNER = '" & _OwnerName & "' AND I.TABLE_NAME = '" & _FileName & "' "
                                strSQL = strSQL & "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' FUNCTION_INDEX and REGULAR_INDEX pick one index by owner and
                            ' _ObjectName instead of by table. They end each statement with an
                            ' extra line feed, leaving a blank line after '/'.
                            Case "FUNCTION_INDEX"
                                strSQL = "SELECT CASE WHEN E.COLUMN_POSITION = 1 THEN "
                                strSQL = strSQL & "'CREATE' || CASE WHEN I.UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                strSQL = strSQL & " E.COLUMN_EXPRESSION AS B, CASE WHEN UPPER(COL.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                strSQL = strSQL & "CASE WHEN E.COLUMN_POSITION < "
                                strSQL = strSQL & "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) "
                                strSQL = strSQL & " THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' ||CHR(10) || CHR(10) ELSE '' || CHR(10) || '/' ||CHR(10) || CHR(10) END END AS C, E.INDEX_NAME AS D "
                                strSQL = strSQL & "FROM  " & _OraObjAccess & "IND_COLUMNS COL, " & _OraObjAccess & "IND_EXPRESSIONS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                strSQL = strSQL & "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                strSQL = strSQL & "AND COL.INDEX_NAME  = I.INDEX_NAME AND COL.INDEX_OWNER = I.OWNER "
                                strSQL = strSQL & "AND I.OWNER = '" & _OwnerName & "' AND I.INDEX_NAME = '" & _ObjectName & "' "
                                strSQL = strSQL & "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            Case "REGULAR_INDEX"
                                strSQL = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                strSQL = strSQL & "'CREATE' || CASE WHEN UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                strSQL = strSQL & " E.COLUMN_NAME AS B, CASE WHEN UPPER(E.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                strSQL = strSQL & " CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || "
                                strSQL = strSQL & " '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10) || CHR(10) ELSE '' || CHR(10) || '/' || CHR(10) || CHR(10) END END AS C, E.INDEX_NAME AS D  "
                                strSQL = strSQL & "FROM  " & _OraObjAccess & "IND_COLUMNS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                strSQL = strSQL & "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                strSQL = strSQL & "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                strSQL = strSQL & "AND I.OWNER = '" & _OwnerName & "' AND I.INDEX_NAME = '" & _ObjectName & "' "
                                strSQL = strSQL & "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' One check constraint as a standalone ALTER TABLE ... ADD CONSTRAINT
                            ' ... CHECK statement ending in ';'. It is matched by schema, table
                            ' (_FileName) and constraint name (_ObjectName).
                            Case "CHECK_CONSTRAINT"
                                strSQL = " SELECT 'ALTER TABLE ' || RTRIM(C.TABSCHEMA) || '.' || RTRIM(C.TABNAME) || CHR(10) || SPACE(4) || 'ADD CONSTRAINT ' || RTRIM(C.CONSTNAME) || CHR(10) || "
                                strSQL = strSQL & " SPACE(4) || 'CHECK (' || CASE WHEN C.TEXT IS NULL THEN '' ELSE RTRIM(C.TEXT) END || ')' || CHR(10) || ';' || CHR(10) AS A "
                                strSQL = strSQL & " FROM SYSCAT.CHECKS C "
                                strSQL = strSQL & " JOIN SYSCAT.TABCONST T "
                                strSQL = strSQL & " ON C.CONSTNAME=T.CONSTNAME AND C.TABSCHEMA=T.TABSCHEMA AND T.TABNAME=C.TABNAME "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSIBM.SYSEVENTTABLES E "
                                strSQL = strSQL & " ON T.TABNAME=E.TABNAME AND T.TABSCHEMA=E.TABSCHEMA "
                                strSQL = strSQL & " WHERE C.TYPE = 'C' "
                                strSQL = strSQL & " AND RTRIM(C.TABSCHEMA) = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(C.TABNAME) = '" & _FileName & "'"
                                strSQL = strSQL & " AND RTRIM(C.CONSTNAME) = '" & _ObjectName & "'"
                            ' A holds a DROP VIEW statement, B the stored view text followed by
                            ' ';', and C is an empty third column. Types 'V' and 'W' are both
                            ' treated as views and joined to SYSCAT.VIEWS by schema and name.
                            Case "VIEWS"
                                strSQL = "SELECT 'DROP VIEW ' || RTRIM(T.TABSCHEMA) || '.' || RTRIM(T.TABNAME) || CHR(10) || ';' AS A, "
                                strSQL = strSQL & " CASE WHEN V.TEXT IS NULL THEN '' ELSE RTRIM(V.TEXT) END  || CHR(10) || ';' AS B, '' AS C "
                                strSQL = strSQL & " FROM SYSCAT.TABLES T, SYSCAT.VIEWS V "
                                strSQL = strSQL & " WHERE (T.TYPE = 'V' OR T.TYPE = 'W') "
                                strSQL = strSQL & " AND T.TABSCHEMA = V.VIEWSCHEMA "
                                strSQL = strSQL & " AND T.TABNAME = V.VIEWNAME "
                                strSQL = strSQL & " AND RTRIM(T.TABSCHEMA) = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(T.TABNAME) = '" & _FileName & "'"
                            ' Rebuilds the GRANT statements on one object named by _FileName from
                            ' several authority catalogs. Each UNION part returns the same four
                            ' columns, with Type naming the catalog the row came from. Only
                            ' authority values 'Y' and 'G' are kept, and 'G' adds WITH GRANT
                            ' OPTION.
                            Case "VIEWS_GRANT"
                                strSQL = "SELECT 'GRANT ' || 'CONTROL' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                ' GRANTEETYPE 'U' writes USER and 'G' writes GROUP; any other type
                                ' writes no keyword, leaving just the grantee name.
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN CONTROLAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND CONTROLAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                ' Index CONTROL grants leave out rows where the grantee is the
                                ' index schema itself.
                                strSQL = strSQL & "SELECT 'GRANT ' || 'CONTROL' || ' ON INDEX ' || RTRIM(A.INDSCHEMA) || '.' || RTRIM(A.INDNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN CONTROLAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'INDEXAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.INDEXAUTH A, SYSCAT.INDEXES I "
                                strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                                strSQL = strSQL & " AND A.INDNAME = I.INDNAME "
                                strSQL = strSQL & " AND A.INDSCHEMA = I.INDSCHEMA "
                                strSQL = strSQL & " AND GRANTEE <> A.INDSCHEMA "
                                strSQL = strSQL & " AND A.INDSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND A.INDNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND CONTROLAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                ' Sequence grants come in two parts, USAGE and ALTER, each
                                ' filtered on its own authority column.
                                strSQL = strSQL & " SELECT 'GRANT ' || 'USAGE' || ' ON SEQUENCE ' || RTRIM(SEQSCHEMA) || '.' || RTRIM(SEQNAME) || ' TO' ||  "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN USAGEAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'SEQUENCEAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.SEQUENCEAUTH "
                                strSQL = strSQL & " WHERE SEQSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND SEQNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND USAGEAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'ALTER' || ' ON SEQUENCE ' || RTRIM(SEQSCHEMA) || '.' || RTRIM(SEQNAME) || ' TO' ||  "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN ALTERAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'SEQUENCEAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.SEQUENCEAUTH "
                                strSQL = strSQL & " WHERE SEQSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND SEQNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND ALTERAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'SELECT' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' ||  "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN SELECTAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND SELECTAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'INSERT' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' ||  "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN INSERTAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND INSERTAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'UPDATE' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN UPDATEAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND UPDATEAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'DELETE' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN DELETEAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, " 'GRANTSTMT   ,ColName    ,Update    ,Type
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND DELETEAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'ALTER' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN ALTERAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, "
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND ALTERAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'INDEX' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN INDEXAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, "
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND INDEXAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'REFERENCES' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN REFAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, "
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'TABAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.TABAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND REFAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                ' Routine EXECUTE grants are keyed on the specific name, so
                                ' _FileName is compared with SPECIFICNAME. ROUTINETYPE 'P' writes
                                ' PROCEDURE; anything else writes FUNCTION.
                                strSQL = strSQL & " SELECT 'GRANT ' || 'EXECUTE' || ' ON ' || 'SPECIFIC ' ||  "
                                strSQL = strSQL & " CASE WHEN A.ROUTINETYPE = 'P' THEN 'PROCEDURE ' ELSE 'FUNCTION ' END || "
                                strSQL = strSQL & " RTRIM(A.SCHEMA) || '.' || RTRIM(A.SPECIFICNAME) || ' TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) ||  "
                                strSQL = strSQL & " CASE WHEN EXECUTEAUTH = 'G' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || ';' AS GRANTSTMT, "
                                strSQL = strSQL & " '' AS ColName, "
                                strSQL = strSQL & " '' AS Update, "
                                strSQL = strSQL & " 'ROUTINEAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.ROUTINEAUTH A,SYSCAT.ROUTINES R "
                                strSQL = strSQL & " WHERE A.ROUTINETYPE=R.ROUTINETYPE AND A.ROUTINETYPE IN ('P','F') AND A.SPECIFICNAME=R.SPECIFICNAME "
                                strSQL = strSQL & " AND A.SCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND A.SPECIFICNAME IN ('" & _FileName & "') "
                                strSQL = strSQL & " AND A.EXECUTEAUTH IN ('Y', 'G') "
                                strSQL = strSQL & " UNION "
                                strSQL = strSQL & " SELECT 'GRANT ' || 'SELECT' || ' ON ' || RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || 'TO' || "
                                strSQL = strSQL & " CASE WHEN GRANTEETYPE = 'U' THEN ' USER' WHEN GRANTEETYPE = 'G' THEN ' GROUP' ELSE '' END || "
                                strSQL = strSQL & " ' ' || RTRIM(GRANTEE) || CHR(10) || ';' AS GRANTSTMT, "
                                strSQL = strSQL & " COLNAME AS ColName, "
                                ' For column grants, Update is 'Y' for a non-grantable update
                                ' privilege, 'G' for a grantable one and 'N' for any other
                                ' privilege type.
                                strSQL = strSQL & " CASE WHEN PRIVTYPE='U' THEN CASE WHEN GRANTABLE='N' THEN 'Y' ELSE 'G' END ELSE 'N' END AS Update, "
                                strSQL = strSQL & " 'COLAUTH' AS Type "
                                strSQL = strSQL & " FROM SYSCAT.COLAUTH "
                                strSQL = strSQL & " WHERE TABSCHEMA='" & _OwnerName & "' "
                                strSQL = strSQL & " AND TABNAME IN ('" & _FileName & "') "
                                ' The 1 = 2 condition stops this part from returning rows, while
                                ' its four columns still line up with the other parts.
                                strSQL = strSQL & " AND 1 = 2 "
                                ' Ordering by the first column sorts all grants by statement text;
                                ' UNION also removes exactly repeated rows.
                                strSQL = strSQL & " ORDER BY 1 "
                            ' A single column holding DROP TRIGGER and ';', followed by the stored
                            ' trigger text. When TEXT is null, only a bare CREATE TRIGGER head
                            ' follows. The trigger is matched by its schema and _ObjectName.
                            Case "TRIGGER"
                                strSQL = "SELECT 'DROP TRIGGER ' || RTRIM(V.TRIGSCHEMA) || '.' || RTRIM(V.TRIGNAME) || CHR(10) || ';' || CHR(10) || "
                                strSQL = strSQL & "  CASE WHEN V.TEXT IS NULL THEN 'CREATE TRIGGER ' || RTRIM(V.TRIGSCHEMA) || '.' || RTRIM(V.TRIGNAME) ELSE RTRIM(V.TEXT) END "
                                strSQL = strSQL & " FROM SYSCAT.TRIGGERS V "
                                strSQL = strSQL & " WHERE RTRIM(V.TRIGSCHEMA) = '" & _OwnerName & "' "

                                strSQL = strSQL & " AND RTRIM(V.TRIGNAME) = '" & _ObjectName & "'"
                            ' DROP ALIAS and CREATE ALIAS ... FOR the base object in one column.
                            ' The IN list holds the single quoted _FileName, and the outer join
                            ' adds no selected column.
                            Case "SYNONYM", "ALIAS"
                                strSQL = " SELECT 'DROP ALIAS ' || RTRIM(T1.TABSCHEMA) || '.' || RTRIM(T1.TABNAME) || CHR(10) || ';' || CHR(10) || "
                                strSQL = strSQL & " 'CREATE ALIAS ' || RTRIM(T1.TABSCHEMA) || '.' || RTRIM(T1.TABNAME) || CHR(10) || SPACE(4) || "
                                strSQL = strSQL & " 'FOR ' || RTRIM(T1.BASE_TABSCHEMA) || '.' || RTRIM(T1.BASE_TABNAME) || CHR(10) || ';' || CHR(10) "
                                strSQL = strSQL & " FROM SYSCAT.TABLES T1 "
                                strSQL = strSQL & " LEFT OUTER JOIN SYSCAT.TABLES T2 "
                                strSQL = strSQL & " ON T1.BASE_TABNAME = T2.TABNAME AND T1.BASE_TABSCHEMA = T2.TABSCHEMA "
                                strSQL = strSQL & " WHERE T1.TYPE='A' "
                                strSQL = strSQL & " AND RTRIM(T1.TABSCHEMA)='" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(T1.TABNAME) IN ('" & _FileName & "') "
                                strSQL = strSQL & " ORDER BY T1.TABSCHEMA,T1.TABNAME "
                            ' Rebuilds one sequence as DROP ... RESTRICT and ';', then CREATE
                            ' SEQUENCE with AS type, START WITH, INCREMENT BY, MINVALUE, MAXVALUE,
                            ' CYCLE, CACHE and ORDER lines, each indented four spaces.
                            Case "SEQUENCE"
                                strSQL = "SELECT 'DROP SEQUENCE ' || RTRIM(S.SEQSCHEMA) || '.' || RTRIM(S.SEQNAME) || ' RESTRICT' "
                                strSQL = strSQL & " || CHR(10) || ';' || CHR(10) || "
                                strSQL = strSQL & " 'CREATE SEQUENCE ' || RTRIM(S.SEQSCHEMA) || '.' || RTRIM(S.SEQNAME) "
                                strSQL = strSQL & " || CHR(10) || SPACE(4) || 'AS ' || D.TYPENAME || CHR(10) || "
                                strSQL = strSQL & " SPACE(4) || 'START WITH ' "
                                strSQL = strSQL & " || RTRIM(CHAR(INTEGER(S.START))) || "
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR ( CHAR(S.START), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.START))+1,LENGTH(CHAR(S.START)) - LOCATE('.', CHAR(S.START)))) "
                                strSQL = strSQL & " = '' THEN '' ELSE '.' || SUBSTR(CHAR(S.START), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.START))+1, LENGTH(CHAR(S.START)) - LOCATE('.', CHAR(S.START))) END || CHR(10) "
                                strSQL = strSQL & " || SPACE(4) || 'INCREMENT BY ' "
                                strSQL = strSQL & " || RTRIM(CHAR(INTEGER(S.INCREMENT))) || "
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR ( CHAR(S.INCREMENT), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.INCREMENT))+1,LENGTH(CHAR(S.INCREMENT)) - LOCATE('.', CHAR(S.INCREMENT)))) "
                                strSQL = strSQL & " = '' THEN '' ELSE '.' || SUBSTR(CHAR(S.INCREMENT), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.INCREMENT))+1, LENGTH(CHAR(S.INCREMENT)) - LOCATE('.', CHAR(S.INCREMENT))) END || CHR(10) "
                                ' A MINVALUE of exactly 1 is written as NOMINVALUE. Any other
                                ' value is written as MINVALUE using the same
                                ' integer-plus-fraction rendering as START.
                                strSQL = strSQL & " || SPACE(4) || CASE WHEN S.MINVALUE = 1 THEN 'NOMINVALUE' ELSE "
                                strSQL = strSQL & " 'MINVALUE ' || RTRIM(CHAR(INTEGER(S.MINVALUE))) || "
                                strSQL = strSQL & " CASE WHEN RTRIM(SUBSTR ( CHAR(S.MINVALUE), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.MINVALUE))+1,LENGTH(CHAR(S.MINVALUE)) - LOCATE('.', CHAR(S.MINVALUE)))) "
                                strSQL = strSQL & " = '' THEN '' ELSE '.' || SUBSTR(CHAR(S.MINVALUE), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.MINVALUE))+1, LENGTH(CHAR(S.MINVALUE)) - LOCATE('.', CHAR(S.MINVALUE))) END "
                                ' A MAXVALUE at or above 2147483647, the largest 32-bit integer,
                                ' is written as NOMAXVALUE; lower values are printed.
                                strSQL = strSQL & " END || CHR(10) || SPACE(4) || CASE WHEN S.MAXVALUE >= 2147483647 THEN 'NOMAXVALUE' ELSE "
                                strSQL = strSQL & " 'MAXVALUE ' || RTRIM(CHAR(INTEGER(S.MAXVALUE))) || CASE WHEN RTRIM(SUBSTR ( CHAR(S.MAXVALUE), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.MAXVALUE))+1,LENGTH(CHAR(S.MAXVALUE)) - LOCATE('.', CHAR(S.MAXVALUE)))) "
                                strSQL = strSQL & " = '' THEN '' ELSE '.' || SUBSTR(CHAR(S.MAXVALUE), "
                                strSQL = strSQL & " LOCATE('.', CHAR(S.MAXVALUE))+1, LENGTH(CHAR(S.MAXVALUE)) - LOCATE('.', CHAR(S.MAXVALUE))) END "
                                strSQL = strSQL & " END || CHR(10) || "
                                ' Only NOCYCLE (when CYCLE is 'N') and NOORDER (when ORDER is 'N')
                                ' are written; a cycling or ordered sequence gets no line for
                                ' these options.
                                strSQL = strSQL & " CASE WHEN CYCLE = 'N' THEN SPACE(4) || 'NOCYCLE' || CHR(10) ELSE '' END || "
                                strSQL = strSQL & " SPACE(4) || 'CACHE ' || RTRIM(CHAR(S.CACHE)) || CHR(10) || "
                                strSQL = strSQL & " CASE WHEN ORDER = 'N' THEN SPACE(4) || 'NOORDER' || CHR(10) ELSE '' END || ';'  "
                                strSQL = strSQL & " FROM SYSCAT.SEQUENCES S, SYSCAT.DATATYPES D "
                                ' SEQTYPE 'S' selects ordinary sequences, and DATATYPEID is joined
                                ' to TYPEID to name the data type after AS.
                                strSQL = strSQL & " WHERE S.SEQTYPE='S' AND S.DATATYPEID=D.TYPEID "
                                strSQL = strSQL & " AND RTRIM(S.SEQSCHEMA) = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(S.SEQNAME) = '" & _FileName & "' "

                            Case "PROCEDURES", "FUNCTIONS", "PACKAGES", "PACKAGE BODIES"
                                Dim strObjType As String = ""
                                Select Case _ObjectType
                                    Case "PROCEDURES" : strObjType = "PROCEDURE"
                                    Case "FUNCTIONS" : strObjType = "FUNCTION"
                                    Case "PACKAGES" : strObjType = "PACKAGE"
                                    Case "PACKAGE BODIES" : strObjType = "PACKAGE BODY"
                                End Select

                                ' Two columns for one routine: a DROP SPECIFIC statement and the
                                ' stored routine text. When TEXT is null, a bare CREATE head
                                ' ending in '()' is returned instead. The same query serves all
                                ' four _ObjectType values listed above.
                                strSQL = " SELECT 'DROP SPECIFIC ' || CASE WHEN R.ROUTINETYPE = 'P' THEN 'PROCEDURE ' ELSE 'FUNCTION ' END "
                                strSQL = strSQL & " || RTRIM((R.ROUTINESCHEMA)) || '.' || RTRIM(R.SPECIFICNAME) || CHR(10) || ';' || CHR(10) "
                                strSQL = strSQL & " , CASE WHEN R.TEXT IS NULL THEN 'CREATE ' || CASE WHEN R.ROUTINETYPE = 'P' "
                                strSQL = strSQL & " THEN 'PROCEDURE ' ELSE 'FUNCTION ' END  || RTRIM((R.ROUTINESCHEMA)) || '.' || RTRIM(R.SPECIFICNAME) || '()' "
                                strSQL = strSQL & " ELSE RTRIM(R.TEXT) END "
                                strSQL = strSQL & " FROM SYSCAT.ROUTINES R "
                                ' The routine is matched by schema, specific name (_ObjectName)
                                ' and routine name (_FileName), so both names must be given to
                                ' find it.
                                strSQL = strSQL & " WHERE R.ROUTINETYPE IN ('P','F') AND RTRIM(R.ROUTINESCHEMA) = '" & _OwnerName & "' "
                                strSQL = strSQL & " AND RTRIM(R.SPECIFICNAME) = '" & _ObjectName & "' "

                                strSQL = strSQL & " AND RTRIM(R.ROUTINENAME) = '" & _FileName & "' "
                            Case Else
                        End Select
                        ' GET COLUMNS FOR TREE
                    Case "TABLE_TREE_COLUMNS"
                        ' Column name, rendered type and NULL or NOT NULL for one table in COLNO
                        ' order, using the same type rendering as the DDL queries.
                        strSQL = " SELECT C.COLNAME AS A, "
                        strSQL = strSQL & " CASE WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' "
                        strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')'  "
                        strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' "
                        strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')'  "
                        strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' "
                        strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')'  "
                        strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' "
                        strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')'  "
                        strSQL = strSQL & " ELSE C.TYPENAME END AS B, "
                        strSQL = strSQL & " CASE WHEN C.NULLS = 'Y' THEN 'NULL' ELSE 'NOT NULL' END AS C "
                        strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                        strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                        strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                        strSQL = strSQL & " AND C.TABNAME = '" & _FileName & "' "
                        strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "' "
                        strSQL = strSQL & " ORDER BY C.COLNO "

                    ' Tree listings per category. With _OwnerName "All Objects", names are
                    ' qualified by schema and schemas in _DB2UnwantedUsers are left out; otherwise
                    ' the list is limited to that one schema. With _ObjViewCount "View" a single
                    ' column named after the category is returned; otherwise the result has a
                    ' "name" column, a "tagname" joined with _ObjectDelimiter, and a "status"
                    ' column.
                    Case "TREE"   'TREE
                        Select Case _ObjectType
                            Case "Tables"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Tables" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        ' tagname holds the key parts separated by
                                        ' _ObjectDelimiter instead of '.', so with '|' the table
                                        ' HR.EMP gets HR|EMP. The delimiter was escaped on entry
                                        ' because it sits inside a quoted literal.
                                        strSQL = strSQL & " , RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE "
                                    strSQL = strSQL & " TYPE IN ('T','H','U','N') AND "
                                    strSQL = strSQL & " TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME "
                                Else
                                    ' For one schema, the displayed name drops the schema, while
                                    ' tagname still carries it.
                                    strSQL = "SELECT RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Tables" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & " , RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE "
                                    strSQL = strSQL & " TYPE IN ('T','H','U','N') AND "
                                    strSQL = strSQL & " TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY TABNAME "
                                End If
                            ' Primary keys display as table.constraint, or as
                            ' schema.table.constraint for all objects; tagname always holds
                            ' schema, table and constraint.
                            Case "Primary Keys"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) ||'.'|| RTRIM(TABNAME) ||'.'|| RTRIM(CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Primary Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'P' "
                                    strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME, CONSTNAME "
                                Else
                                    strSQL = "SELECT RTRIM(TABNAME) ||'.'|| RTRIM(CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Primary Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'P' AND TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY TABNAME, CONSTNAME "
                                End If
                            Case "Foreign Keys"
                                If _OwnerName = "All Objects" Then
                                    ' CONCAT is DB2's infix form of ||, so this builds the same
                                    ' dotted text as the other categories.
                                    strSQL = "SELECT RTRIM(R.TABSCHEMA) CONCAT('.') CONCAT(RTRIM(R.TABNAME)) CONCAT('.') CONCAT (RTRIM(R.CONSTNAME)) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS """ & "Foreign Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(R.TABSCHEMA) CONCAT('" & _ObjectDelimiter & "') CONCAT(RTRIM(R.TABNAME)) CONCAT('" & _ObjectDelimiter & "') CONCAT (RTRIM(R.CONSTNAME)) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T "
                                    strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME  "
                                    strSQL = strSQL & " AND R.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY T.TABSCHEMA, R.TABNAME, R.CONSTNAME "
                                Else
                                    strSQL = "SELECT RTRIM(R.TABNAME) CONCAT('.') CONCAT (RTRIM(R.CONSTNAME)) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Foreign Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(R.TABSCHEMA) CONCAT('" & _ObjectDelimiter & "') CONCAT(RTRIM(R.TABNAME)) CONCAT('" & _ObjectDelimiter & "') CONCAT (RTRIM(R.CONSTNAME)) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T "
                                    strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME  "
                                    strSQL = strSQL & " AND R.TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY R.TABNAME, R.CONSTNAME "
                                End If
                            Case "Unique Keys"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) ||'.'|| RTRIM(TABNAME) ||'.'|| RTRIM(CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Unique Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'U' "
                                    strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME, CONSTNAME "
                                Else
                                    strSQL = "SELECT RTRIM(TABNAME) ||'.'|| RTRIM(CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Unique Keys" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'U' AND TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY TABNAME, CONSTNAME "
                                End If
                            Case "Check Constraints"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(C.TABSCHEMA) || '.' || RTRIM(C.TABNAME) || '.' || RTRIM(C.CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Check Constraints" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(C.TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(C.TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(C.CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.CHECKS C, SYSCAT.TABCONST T "
                                    strSQL = strSQL & " WHERE C.CONSTNAME = T.CONSTNAME AND C.TABSCHEMA = T.TABSCHEMA "
                                    strSQL = strSQL & " AND C.TYPE = 'C' "
                                    strSQL = strSQL & " AND C.TABNAME = T.TABNAME "
                                    strSQL = strSQL & " AND T.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY C.TABSCHEMA, C.TABNAME, C.CONSTNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(C.TABNAME) || '.' || RTRIM(C.CONSTNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Check Constraints" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(C.TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(C.TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(C.CONSTNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.CHECKS C, SYSCAT.TABCONST T "
                                    strSQL = strSQL & " WHERE C.CONSTNAME = T.CONSTNAME AND C.TABSCHEMA = T.TABSCHEMA "
                                    strSQL = strSQL & " AND C.TYPE = 'C' "
                                    strSQL = strSQL & " AND C.TABNAME = T.TABNAME "
                                    strSQL = strSQL & " AND T.TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY C.TABNAME, C.CONSTNAME "
                                End If
                            ' Index entries carry both the table schema and the index schema,
                            ' because an index can sit in a different schema from its table.
                            Case "Indexes"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(I.TABSCHEMA) ||'.'|| RTRIM(I.TABNAME) || '.' || RTRIM(I.INDSCHEMA) || '.' || RTRIM(I.INDNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Indexes" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(I.TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(I.TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(I.INDSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(I.INDNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                                    strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                                    strSQL = strSQL & " AND I.INDSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND I.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND I.DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY I.TABSCHEMA, I.TABNAME, I.INDNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(I.TABNAME) || '.' || RTRIM(I.INDSCHEMA) || '.' || RTRIM(I.INDNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Indexes" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(I.TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(I.TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(I.INDSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(I.INDNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                                    strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                                    strSQL = strSQL & " AND I.INDSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND I.TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " AND I.DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY I.TABNAME, I.INDNAME "
                                End If
                            Case "Triggers"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) || '.' || RTRIM(TRIGSCHEMA) || '.' || RTRIM(TRIGNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Triggers" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(TRIGSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TRIGNAME) AS ""tagname"", "
                                    End If
                                    ' Trigger status reads 'INVALID' unless VALID is 'Y'. tagname
                                    ' and status are added under the same condition, so the two
                                    ' columns appear together.
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & " CASE VALID WHEN 'Y' THEN '' ELSE 'INVALID' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TRIGGERS "
                                    strSQL = strSQL & " WHERE TRIGSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TRIGSCHEMA,TRIGNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(TABNAME) || '.' || RTRIM(TRIGSCHEMA) || '.' || TRIGNAME "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Triggers" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) || '" & _ObjectDelimiter & "' || RTRIM(TRIGSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TRIGNAME) AS ""tagname"", "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & " CASE VALID WHEN 'Y' THEN '' ELSE 'INVALID' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TRIGGERS "
                                    strSQL = strSQL & " WHERE TRIGSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND TRIGSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY TRIGSCHEMA,TRIGNAME "
                                End If
                            Case "Views"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Views" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        ' A view is flagged INVALID when STATUS is 'X'; any other
                                        ' status leaves status empty.
                                        strSQL = strSQL & " CASE STATUS WHEN 'X' THEN 'INVALID' ELSE '' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE (TYPE='V' OR TYPE ='W') "
                                    strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Views" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & " CASE STATUS WHEN 'X' THEN 'INVALID' ELSE '' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE (TYPE='V' OR TYPE ='W') "
                                    strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME "
                                End If
                            Case "Procedures"
                                If _OwnerName = "All Objects" Then
                                    strSQL = " SELECT RTRIM(PROCSCHEMA) || '.' || RTRIM(PROCNAME) || '.' || RTRIM(SPECIFICNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Procedures" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(PROCSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(PROCNAME) || '" & _ObjectDelimiter & "' || RTRIM(SPECIFICNAME) AS ""tagname"", "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        ' A procedure is flagged INVALID when either it or its
                                        ' package has VALID = 'N'. Without a matching package
                                        ' B.VALID is null, so only the procedure's own flag
                                        ' counts.
                                        strSQL = strSQL & " CASE WHEN B.VALID = 'N' OR A.VALID = 'N' THEN 'INVALID' ELSE '' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.PROCEDURES A LEFT OUTER JOIN "
                                    strSQL = strSQL & " (SELECT PKGSCHEMA, PKGNAME, VALID FROM SYSCAT.PACKAGES) B ON "
                                    strSQL = strSQL & " B.PKGSCHEMA = A.PROCSCHEMA AND B.PKGNAME=SUBSTR(A.IMPLEMENTATION, 1, 8) "
                                    strSQL = strSQL & " WHERE PROCSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY PROCSCHEMA, PROCNAME "
                                Else
                                    strSQL = " SELECT RTRIM(PROCNAME) || '.' || RTRIM(SPECIFICNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Procedures" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(PROCSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(PROCNAME) || '" & _ObjectDelimiter & "' || RTRIM(SPECIFICNAME) AS ""tagname"", "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & " CASE WHEN B.VALID = 'N' OR A.VALID = 'N' THEN 'INVALID' ELSE '' END AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.PROCEDURES A LEFT OUTER JOIN "
                                    strSQL = strSQL & " (SELECT PKGSCHEMA, PKGNAME, VALID FROM SYSCAT.PACKAGES) B ON "
                                    strSQL = strSQL & " B.PKGSCHEMA = A.PROCSCHEMA AND B.PKGNAME=SUBSTR(A.IMPLEMENTATION, 1, 8) "
                                    strSQL = strSQL & " WHERE PROCSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY PROCSCHEMA, PROCNAME "
                                End If
                            Case "Sequences"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(SEQSCHEMA) || '.' || RTRIM(SEQNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Sequences" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(SEQSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(SEQNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.SEQUENCES "
                                    ' ORIGIN = 'U' keeps user-defined sequences only, as in the
                                    ' count and creation-time queries.
                                    strSQL = strSQL & " WHERE ORIGIN = 'U' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY SEQSCHEMA, SEQNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(SEQNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Sequences" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(SEQSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(SEQNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.SEQUENCES "
                                    strSQL = strSQL & " WHERE ORIGIN = 'U' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND SEQSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " ORDER BY SEQNAME "
                                End If
                            ' Both names list DB2 aliases, which are TABLES rows of type 'A'. In
                            ' the View layout the column is named "Aliases" for both.
                            Case "Synonyms", "Aliases"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(TABSCHEMA) || '.' || RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Aliases" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE TYPE = 'A' "
                                    strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABSCHEMA, TABNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(TABNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Aliases" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(TABSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(TABNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.TABLES "
                                    strSQL = strSQL & " WHERE TYPE = 'A' "
                                    strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY TABNAME "
                                End If
                            ' Functions show as name.specificname, because one function name can
                            ' have several overloads with distinct specific names.
                            Case "Functions"
                                If _OwnerName = "All Objects" Then
                                    strSQL = "SELECT  RTRIM(FUNCSCHEMA) || '.' || RTRIM(FUNCNAME) || '.' || RTRIM(SPECIFICNAME)"
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Functions" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(FUNCSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(FUNCNAME) || '" & _ObjectDelimiter & "' || RTRIM(SPECIFICNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.FUNCTIONS "
                                    ' METHOD != 'Y' leaves out methods, matching the creation-time
                                    ' and count queries for functions.
                                    strSQL = strSQL & " WHERE METHOD != 'Y' "
                                    strSQL = strSQL & " AND FUNCSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY FUNCSCHEMA, FUNCNAME "
                                Else
                                    strSQL = "SELECT  RTRIM(FUNCNAME) || '.' || RTRIM(SPECIFICNAME) "
                                    If _ObjViewCount = "View" Then
                                        strSQL = strSQL & " AS " & Chr(34) & "Functions" & Chr(34) & " "
                                    Else
                                        strSQL = strSQL & " AS " & Chr(34) & "name" & Chr(34) & " "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        strSQL = strSQL & ", RTRIM(FUNCSCHEMA) || '" & _ObjectDelimiter & "' || RTRIM(FUNCNAME) || '" & _ObjectDelimiter & "' || RTRIM(SPECIFICNAME) AS ""tagname"", '' AS ""status"" "
                                    End If
                                    strSQL = strSQL & " FROM SYSCAT.FUNCTIONS "
                                    strSQL = strSQL & " WHERE METHOD != 'Y' "
                                    strSQL = strSQL & " AND FUNCSCHEMA = '" & _OwnerName & "' "
                                    strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                                    strSQL = strSQL & " ORDER BY FUNCNAME "
                                End If
                        End Select

                    ' Schema list for the tree: a fixed row '000_DB2_ALL_OBJECTS_DBGET' is
                    ' combined with every schema that holds at least one table and is not in
                    ' _DB2UnwantedUsers. UNION and DISTINCT keep one row per schema.
                    Case "TREE_DB"
                        strSQL = " SELECT '000_DB2_ALL_OBJECTS_DBGET' as ""name"" FROM sysibm.sysdummy1 "
                        strSQL = strSQL & " UNION SELECT DISTINCT RTRIM(TABSCHEMA) as ""name"" FROM SYSCAT.TABLES "
                        strSQL = strSQL & " WHERE TYPE IN ('T','H','U','N') AND "
                        strSQL = strSQL & " TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") AND "
                        strSQL = strSQL & " DEFINER NOT IN (" & _DB2UnwantedUsers & ") ORDER BY ""name"""

                    ' One row per category in the form 'Label (n)', such as 'Tables (42)'. COUNT
                    ' without GROUP BY always returns one row, so an empty category still shows
                    ' 'Label (0)'. There is no ORDER BY, so the row order is up to the database.
                    Case "GET_OBJECT_COUNT"
                        'RETRIEVE TABLE, INDEXES, VIEWS AND PROCEDURES COUNT 
                        If _OwnerName = "All Objects" Then
                            ' CAST of the count to CHAR(10) pads it, and RTRIM removes the padding
                            ' before the closing parenthesis. For all objects the union has ten
                            ' categories and leaves out primary and unique keys.
                            strSQL = "SELECT 'Tables ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE TYPE IN ('T','H','U','N') AND "
                            strSQL = strSQL & " TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Foreign Keys ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T "
                            strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME  "
                            strSQL = strSQL & " AND R.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Check Constraints ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.CHECKS C, SYSCAT.TABCONST T "
                            strSQL = strSQL & " WHERE C.CONSTNAME = T.CONSTNAME AND C.TABSCHEMA = T.TABSCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = T.TABNAME "
                            strSQL = strSQL & " AND T.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Indexes ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                            strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                            strSQL = strSQL & " AND I.INDSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND I.TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND I.DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Triggers ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TRIGGERS "
                            strSQL = strSQL & " WHERE TRIGSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Views ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE (TYPE='V' OR TYPE ='W') "
                            strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Procedures ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.PROCEDURES A LEFT OUTER JOIN "
                            strSQL = strSQL & " (SELECT PKGSCHEMA, PKGNAME, VALID FROM SYSCAT.PACKAGES) B ON "
                            strSQL = strSQL & " B.PKGSCHEMA = A.PROCSCHEMA AND B.PKGNAME=SUBSTR(A.IMPLEMENTATION, 1, 8) "
                            strSQL = strSQL & " WHERE PROCSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Sequences ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.SEQUENCES "
                            strSQL = strSQL & " WHERE ORIGIN = 'U' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Aliases ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE TYPE = 'A' "
                            strSQL = strSQL & " AND TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Functions ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.FUNCTIONS "
                            strSQL = strSQL & " WHERE METHOD != 'Y' "
                            strSQL = strSQL & " AND FUNCSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                        Else
                            ' For one schema, each part adds a schema filter, and primary and
                            ' unique keys are counted too, giving twelve labels.
                            strSQL = "SELECT 'Tables ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE TYPE IN ('T','H','U','N') AND "
                            strSQL = strSQL & " TABSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Primary Keys ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'P' AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Foreign Keys ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T "
                            strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME  "
                            strSQL = strSQL & " AND R.TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Unique Keys ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABCONST WHERE TYPE = 'U' AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Check Constraints ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.CHECKS C, SYSCAT.TABCONST T "
                            strSQL = strSQL & " WHERE C.CONSTNAME = T.CONSTNAME AND C.TABSCHEMA = T.TABSCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = T.TABNAME "
                            strSQL = strSQL & " AND T.TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Indexes ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.INDEXES I "
                            strSQL = strSQL & " WHERE I.INDEXTYPE NOT IN ('XPTH','XRGN','XVIP','DIM','RCT','BLOK') "
                            strSQL = strSQL & " AND I.INDSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND I.TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " AND I.DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Triggers ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TRIGGERS "
                            strSQL = strSQL & " WHERE TRIGSCHEMA NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Views ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE (TYPE='V' OR TYPE ='W') "
                            strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Procedures ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.PROCEDURES A LEFT OUTER JOIN "
                            strSQL = strSQL & " (SELECT PKGSCHEMA, PKGNAME, VALID FROM SYSCAT.PACKAGES) B ON "
                            strSQL = strSQL & " B.PKGSCHEMA = A.PROCSCHEMA AND B.PKGNAME=SUBSTR(A.IMPLEMENTATION, 1, 8) "
                            strSQL = strSQL & " WHERE PROCSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Sequences ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.SEQUENCES "
                            strSQL = strSQL & " WHERE ORIGIN = 'U' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " AND SEQSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Aliases ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.TABLES "
                            strSQL = strSQL & " WHERE TYPE = 'A' "
                            strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                            strSQL = strSQL & " UNION "
                            strSQL = strSQL & " SELECT 'Functions ' || '(' || RTRIM(CAST(COUNT(*) AS CHAR(10))) || ')' AS ""nCOUNT"" "
                            strSQL = strSQL & " FROM SYSCAT.FUNCTIONS "
                            strSQL = strSQL & " WHERE METHOD != 'Y' "
                            strSQL = strSQL & " AND FUNCSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " AND DEFINER NOT IN (" & _DB2UnwantedUsers & ") "
                        End If
                    ' Column list with rendered type and "IsNull" Yes or No; the table name comes
                    ' from _ObjectName. With an owner the schema is fixed; with an empty owner,
                    ' every schema holding a table of that name contributes its columns.
                    Case "LIST_COLUMNS_GENERATE"
                        If _OwnerName <> "" Then
                            strSQL = " SELECT C.COLNAME AS ""name"", "
                            strSQL = strSQL & " CASE WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')'  "
                            strSQL = strSQL & " ELSE C.TYPENAME END AS ""data_type"", "
                            strSQL = strSQL & " CASE WHEN C.NULLS = 'Y' THEN 'Yes' ELSE 'No' END AS ""IsNull"" "
                            strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                            strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                            strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = '" & _ObjectName & "' "
                            strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " ORDER BY C.COLNO "
                        Else
                            strSQL = " SELECT C.COLNAME AS ""name"", "
                            strSQL = strSQL & " CASE WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')'  "
                            strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' "
                            strSQL = strSQL & "           THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')'  "
                            strSQL = strSQL & " ELSE C.TYPENAME END AS ""data_type"", "
                            strSQL = strSQL & " CASE WHEN C.NULLS = 'Y' THEN 'Yes' ELSE 'No' END AS ""IsNull"" "
                            strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                            strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                            strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = '" & _ObjectName & "' "
                            strSQL = strSQL & " ORDER BY C.COLNO "
                        End If
                    Case "LIST_COLUMNS"
                        If _OwnerName <> "" Then
                            strSQL = " SELECT C.COLNAME AS ""name"", C.TYPENAME AS ""data_type"" "
                            strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                            strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                            strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = '" & _ObjectName & "' "
                            strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "' "
                            strSQL = strSQL & " ORDER BY C.COLNO "
                        Else
                            ' Without an owner, owner and tblname are returned as well, and rows
                            ' sort by schema and table, so columns of same-named tables in
                            ' different schemas stay apart.
                            strSQL = " SELECT C.TABSCHEMA AS ""owner"", C.TABNAME AS ""tblname"", C.COLNAME AS ""name"", C.TYPENAME AS ""data_type"" "
                            strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D "
                            strSQL = strSQL & " WHERE D.TYPENAME = C.TYPENAME "
                            strSQL = strSQL & " AND D.TYPESCHEMA = C.TYPESCHEMA "
                            strSQL = strSQL & " AND C.TABNAME = '" & _ObjectName & "' "
                            strSQL = strSQL & " ORDER BY C.TABSCHEMA, C.TABNAME, C.COLNO "
                        End If
                    ' Data dictionary rows: one 'Table' row per column, with type, nullability and
                    ' key flag. Outside ERD processing there is also one 'Trigger' row per valid
                    ' trigger. Both parts keep the same eight columns in the same order for the
                    ' UNION.
                    Case "DICTIONARY_MAIN"
                        strSQL = " SELECT 'Table' AS pType, C.TABNAME AS pName, C.COLNO AS pOrder, C.COLNAME AS pColName, " & vbCrLf
                        strSQL = strSQL & " CASE WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   =  'T' " & vbCrLf
                        strSQL = strSQL & " THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ')' " & vbCrLf
                        strSQL = strSQL & " WHEN C.TYPENAME LIKE '%CHAR%' AND D.METATYPE   <> 'T' " & vbCrLf
                        strSQL = strSQL & " THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ')' " & vbCrLf
                        strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE =  'T' " & vbCrLf
                        strSQL = strSQL & " THEN C.TYPENAME || '(' || RTRIM(CAST(D.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(D.SCALE as CHAR(12))) || ')' " & vbCrLf
                        strSQL = strSQL & " WHEN C.TYPENAME = 'DECIMAL' AND D.METATYPE <> 'T' " & vbCrLf
                        strSQL = strSQL & " THEN C.TYPENAME || '(' || RTRIM(CAST(C.LENGTH as CHAR(12))) || ',' || RTRIM(CAST(C.SCALE as CHAR(12))) || ')' " & vbCrLf
                        strSQL = strSQL & " ELSE C.TYPENAME END AS pColType, " & vbCrLf
                        strSQL = strSQL & " CASE WHEN C.NULLS = 'Y' THEN '' ELSE 'Not Null' END AS pColNul, " & vbCrLf
                        strSQL = strSQL & " CASE WHEN C.IDENTITY = 'Y' THEN 'IDENTITY ' ELSE '' END  || " & vbCrLf
                        ' pPKey is 'Primary Key' or 'Unique Key' when the column belongs to such a
                        ' constraint. MIN picks 'Primary Key' for a column in both, because it
                        ' sorts before 'Unique Key'. An identity column gets 'IDENTITY ' in front.
                        strSQL = strSQL & " (SELECT MIN(CASE WHEN T.TYPE = 'P' THEN 'Primary Key' WHEN T.TYPE = 'U' THEN 'Unique Key' ELSE '' END) " & vbCrLf
                        strSQL = strSQL & " FROM SYSCAT.TABCONST T, SYSCAT.KEYCOLUSE C1 " & vbCrLf
                        strSQL = strSQL & " WHERE RTRIM(T.TYPE) IN ('P','U') " & vbCrLf
                        strSQL = strSQL & " AND T.TABSCHEMA=C1.TABSCHEMA AND T.TABNAME=C1.TABNAME AND T.CONSTNAME=C1.CONSTNAME " & vbCrLf
                        strSQL = strSQL & " AND RTRIM(T.TABSCHEMA) = C.TABSCHEMA " & vbCrLf
                        strSQL = strSQL & " AND RTRIM(T.TABNAME) = C.TABNAME " & vbCrLf
                        strSQL = strSQL & " AND RTRIM(C1.COLNAME) = C.COLNAME) AS pPKey, " & vbCrLf
                        ' pFKey is an empty string when l or gERDProcessing is True. Otherwise it
                        ' holds 'FKEY:References schema.table.column' for a column that is part of
                        ' a foreign key.
                        If l Or gERDProcessing Then
                            strSQL = strSQL & " '' AS pFKey "
                        Else
                            strSQL = strSQL & " ''  || (SELECT 'FKEY:References ' || RTRIM(R.REFTABSCHEMA) || '.' || " & vbCrLf
                            strSQL = strSQL & " RTRIM(R.REFTABNAME) || '.' || RTRIM(C2.COLNAME) " & vbCrLf
                            strSQL = strSQL & " FROM SYSCAT.REFERENCES R, SYSCAT.TABCONST T, SYSCAT.KEYCOLUSE C1, SYSCAT.KEYCOLUSE C2 " & vbCrLf
                            strSQL = strSQL & " WHERE R.CONSTNAME=T.CONSTNAME AND R.TABSCHEMA=T.TABSCHEMA AND R.TABNAME=T.TABNAME " & vbCrLf
                            strSQL = strSQL & " AND R.TABSCHEMA=C1.TABSCHEMA AND R.TABNAME=C1.TABNAME AND R.CONSTNAME=C1.CONSTNAME " & vbCrLf
                            strSQL = strSQL & " AND R.REFTABSCHEMA=C2.TABSCHEMA AND R.REFTABNAME=C2.TABNAME AND R.REFKEYNAME=C2.CONSTNAME " & vbCrLf
                            strSQL = strSQL & " AND T.TYPE = 'F' " & vbCrLf
                            strSQL = strSQL & " AND C1.COLSEQ = C2.COLSEQ " & vbCrLf
                            strSQL = strSQL & " AND RTRIM(R.TABSCHEMA)= C.TABSCHEMA " & vbCrLf
                            strSQL = strSQL & " AND RTRIM(R.TABNAME) = C.TABNAME " & vbCrLf
                            strSQL = strSQL & " AND RTRIM(C1.COLNAME) = C.COLNAME) AS pFKey " & vbCrLf
                        End If
                        strSQL = strSQL & " FROM SYSCAT.COLUMNS C, SYSCAT.DATATYPES D " & vbCrLf
                        strSQL = strSQL & " WHERE D.TYPESCHEMA = C.TYPESCHEMA " & vbCrLf
                        strSQL = strSQL & " AND D.TYPENAME = C.TYPENAME " & vbCrLf
                        strSQL = strSQL & " AND C.TABSCHEMA = '" & _OwnerName & "'" & vbCrLf
                        ' strObjectList is spliced in without added quotes, so the caller passes
                        ' quoted names. More than one name, detected by the "','" separator, uses
                        ' IN; a single name uses '='. 'EMP','DEPT' gives AND C.TABNAME IN (
                        ' 'EMP','DEPT' ), while 'EMP' gives AND C.TABNAME = 'EMP'. An empty list
                        ' keeps every table of the schema.
                        If strObjectList <> "" Then
                            If strObjectList.Contains("','") Then
                                strSQL = strSQL & " AND C.TABNAME IN ( " & strObjectList & " ) " & vbCrLf
                            Else
                                strSQL = strSQL & " AND C.TABNAME = " & strObjectList & vbCrLf
                            End If
                        End If
                        ' When gERDProcessing is True no trigger rows are added, matching the
                        ' empty pFKey chosen above.
                        If Not gERDProcessing Then
                            strSQL = strSQL & " UNION " & vbCrLf
                            strSQL = strSQL & " SELECT 'Trigger' AS pType, RTRIM(TABNAME) || '.' || RTRIM(TRIGNAME) AS pName, " & vbCrLf
                            strSQL = strSQL & " 5000 AS pOrder, RTRIM(TRIGNAME) AS pColName, " & vbCrLf
                            strSQL = strSQL & " CASE WHEN TRIGTIME = 'A' THEN 'AFTER ' WHEN TRIGTIME = 'B' THEN 'BEFORE ' ELSE 'INSTEAD OF ' " & vbCrLf
                            strSQL = strSQL & " END || CASE WHEN TRIGEVENT = 'I' THEN 'INSERT' WHEN TRIGEVENT = 'D' THEN 'DELETE' " & vbCrLf
                            strSQL = strSQL & " ELSE 'UPDATE' END AS pColType, " & vbCrLf
                            strSQL = strSQL & " '' AS pColNul, '' AS pPKey, '' AS pFKey " & vbCrLf
                            strSQL = strSQL & " FROM SYSCAT.TRIGGERS V  " & vbCrLf
                            strSQL = strSQL & " WHERE " & vbCrLf
                            strSQL = strSQL & " V.VALID = 'Y' " & vbCrLf
                            strSQL = strSQL & " AND V.TABSCHEMA = '" & _OwnerName & "'" & vbCrLf
                            ' Same quoted-list rule as for the columns, applied to the table that
                            ' owns the trigger.
                            If strObjectList <> "" Then
                                If strObjectList.Contains("','") Then
                                    strSQL = strSQL & " AND V.TABNAME IN ( " & strObjectList & " ) " & vbCrLf
                                Else
                                    strSQL = strSQL & " AND V.TABNAME = " & strObjectList & vbCrLf
                                End If
                            End If
                        End If
                        ' Rows sort by pName, then pType and pOrder, so the column rows of one
                        ' table follow COLNO.
                        strSQL = strSQL & " ORDER BY pName,pType,pOrder " & vbCrLf
                    ' MON_GET_APPLICATION_HANDLE returns the application handle of the current
                    ' connection, read through the one-row SYSDUMMY1.
                    Case "GET_SPID"
                        strSQL = "select MON_GET_APPLICATION_HANDLE() spid from SYSIBM.SYSDUMMY1"
                    ' SP_WHO and GET_ORA_OBJ_ACCESS build nothing, so they return an empty string.
                    Case "SP_WHO"
                    Case "GET_ORA_OBJ_ACCESS"
                    ' Plain list of table names in one schema under the column "name", using the
                    ' same table type codes as the tree.
                    Case "TABLES4DBDICT"
                        strSQL = "SELECT RTRIM(TABNAME) AS ""name"" "
                        strSQL = strSQL & " FROM SYSCAT.TABLES "
                        strSQL = strSQL & " WHERE TYPE IN ('T','H','U','N') "
                        strSQL = strSQL & " AND TABSCHEMA = '" & _OwnerName & "' "
                        strSQL = strSQL & " ORDER BY TABNAME "
                End Select
            End If
            ' Reached on every path that did not throw; strSQL is still "" when no case assigned
            ' it.
            GetDB_DB2_SQLQuery = strSQL
        Catch ex As Exception
            ' Any exception while building, such as a Nothing _ServerType reaching Trim, becomes
            ' an empty string instead of propagating.
            GetDB_DB2_SQLQuery = ""
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a DB2 string literal, so IT'S becomes
    ''' IT''S and reads back as IT'S.
    ''' </summary>
    Private Function EscapeDB2Literal(ByVal value As String) As String
        ' Nothing comes back unchanged. A Nothing argument therefore stays Nothing after the
        ' escaping on entry, and VB's & operator later joins it as an empty string.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

End Module
End Namespace
