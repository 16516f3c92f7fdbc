' Builds the text of Oracle data-dictionary queries. One large function picks a statement from the
' requested query kind, narrows it by object kind, and fills in owner, object names and a
' dictionary-view prefix; a small helper turns name lists into quoted SQL literals. Text
' parameters are escaped once at the top before any branch splices them into literals. The prefix
' is glued onto view names, so ALL_ reads ALL_TABLES. Nothing is executed here, and an empty
' string comes back when no branch applies or building fails. Many DDL queries return text pieces
' A, B, C and D whose rows, read in ORDER BY order, spell out CREATE, ALTER and GRANT statements
' closed by a '/' line.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports Oracle.DataAccess.Client
Imports Microsoft.Office.Interop
Namespace SydeNo
Partial Module modSQLGateway

#Region "DB Logic"


#Region "Oracle"
    ''' <summary>
    ''' Turns a name or name list into literal text for places where the query writes no quotes of
    ''' its own, such as NOT IN ( ... ) and the DICTIONARY_MAIN table filter. Input already shaped
    ''' as one or more quoted literals passes through untouched. Anything else becomes exactly one
    ''' literal. It never splits on commas, so the plain text EMP,DEPT becomes the single literal
    ''' 'EMP,DEPT', not two names.
    ''' </summary>
    Private Function OraLiteralList(ByVal _List As String) As String
        ' Nothing and "" come back as given, so whatever spot receives the result gets no literal
        ' at all. Where the result sits inside parentheses, the statement only parses when a
        ' non-empty value was passed.
        If String.IsNullOrEmpty(_List) Then Return _List
        ' The pattern accepts a comma-separated run of single-quoted literals with optional spaces
        ' around commas and ends. Inside each literal any character but a lone quote is allowed,
        ' and a doubled quote counts as text. So 'SYS', 'SYSTEM' and 'X''Y' match and are returned
        ' as is, which also means running the helper twice on the same value does not quote it
        ' twice.
        If Regex.IsMatch(_List, "^\s*'(?:[^']|'')*'(?:\s*,\s*'(?:[^']|'')*')*\s*$") Then Return _List
        ' Any other text is escaped by doubling each quote and is then wrapped: X'Y becomes
        ' 'X''Y', and EMP becomes 'EMP'. A value with only a leading quote, such as 'EMP, fails
        ' the pattern and becomes '''EMP', a literal holding a quote followed by EMP.
        Return "'" & _List.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns one Oracle query as text, chosen by _SQLType and, inside DDL and TREE, also by
    ''' _ObjectType. _FileName usually names the target table, view, trigger, sequence, synonym,
    ''' user or role. _ObjectName names a constraint or index, or carries the INCLUDE_GRANTS flag.
    ''' _OraObjAccess is the view prefix; branches test for exactly ALL_ because ALL_TAB_PRIVS names
    ''' its schema column TABLE_SCHEMA where the other privilege view uses OWNER. The result is ""
    ''' when _ServerType is not Oracle, when no Case matches, or when an exception is raised while
    ''' building.
    ''' </summary>
    Function GetDB_Oracle_SQLQuery(ByVal _ServerType As String, _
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
                            Optional ByVal _ObjViewCount As String = "" _
                            ) As String 'used for SparxEA output

        ' Read only in DICTIONARY_MAIN. While it holds True, the pFKey column there is the
        ' constant '' whatever gERDProcessing says, and the foreign-key lookup subquery is not
        ' written into the statement.
        Dim bUseDef = True 'use defined views for function input
        'Local Declarations
        Try

            'Local Values
            GetDB_Oracle_SQLQuery = ""
            ' Accumulates the statement. Most branches start it with = and then append with &=.
            ' ROLES_PRE, ROLES and SP_WHO begin with &= instead, so they rely on this starting
            ' value of "".
            Dim GetSQLScript As String = ""
            ' Holds the singular type name compared with the SOURCE view's TYPE column. It is set
            ' only in the PROCEDURES, FUNCTIONS, PACKAGES and PACKAGE BODIES branch.
            Dim lMidType As String = ""

            ' Doubling single quotes lets a value sit inside a '...' SQL literal as plain text. An
            ' owner value X'Y is written as 'X''Y' and still compares equal to the stored name.
            ' Each escape runs exactly once here, before any branch, so a branch that escaped
            ' again would double the quotes a second time and the comparison would no longer
            ' match.
            If _OwnerName IsNot Nothing Then _OwnerName = _OwnerName.Replace("'", "''")
            ' _FileName is written between quotes wherever a branch uses it. That is why plain
            ' quote-doubling is all it needs.
            If _FileName IsNot Nothing Then _FileName = _FileName.Replace("'", "''")
            ' Outside DICTIONARY_MAIN the object name lands between quotes written by the query
            ' text, so doubling is enough. The _SQLType test keeps this step from also running on
            ' a value that is about to go through the literal-list conversion on the next line.
            If _ObjectName IsNot Nothing AndAlso _SQLType <> "DICTIONARY_MAIN" Then _ObjectName = _ObjectName.Replace("'", "''")
            ' DICTIONARY_MAIN splices the name with no quotes around it, as = 'EMP' or IN
            ' ('EMP','DEPT'), so it must already be finished literals. A bare EMP becomes 'EMP',
            ' and a list that is already quoted passes through unchanged.
            If _ObjectName IsNot Nothing AndAlso _SQLType = "DICTIONARY_MAIN" Then _ObjectName = OraLiteralList(_ObjectName)
            ' Unwanted owners are placed inside NOT IN ( ... ) with no quotes around them, hence
            ' the literal-list form. SYS is sent on as 'SYS', and 'SYS','SYSTEM' is kept as two
            ' names.
            If _OraUnwantedUsers IsNot Nothing Then _OraUnwantedUsers = OraLiteralList(_OraUnwantedUsers)
            ' In the TREE branches the delimiter is written inside a quoted literal in the tagname
            ' expressions. A quote in it is therefore doubled like any other literal text.
            If _ObjectDelimiter IsNot Nothing Then _ObjectDelimiter = _ObjectDelimiter.Replace("'", "''")

            ' Trim lets padded input such as 'Oracle ' through. Any other server type skips every
            ' branch and the function returns "". A Nothing server type raises here, and the Catch
            ' below also turns that into "".
            If _ServerType.Trim = "Oracle" Then
                ' Each Case builds the whole statement. A _SQLType with no matching Case leaves
                ' GetSQLScript empty, and "" is returned.
                Select Case _SQLType
                    ' Lists the owner's tables that take part in a foreign key, either as child or
                    ' as parent. The first SELECT finds parents: C is the owner's referencing
                    ' ('R') constraint and C1 is the constraint it points to, matched on
                    ' R_CONSTRAINT_NAME and R_OWNER, so the parent may sit in another schema. The
                    ' second SELECT adds the child tables themselves. UNION drops names found by
                    ' both, so a table that is both parent and child appears once.
                    Case "ERD_TABLES"
                        '1 replace relevant object on line 20 and 28
                        '2 replace the variable OwnerName on line 23 and 31 to accomodate change
                        '3 replace the contents within append on lines 20 thru 32 to change the output
                        GetSQLScript = " SELECT DISTINCT(C1.TABLE_NAME) AS name " & vbCrLf
                        ' The prefix is concatenated straight onto each view name, so ALL_ gives
                        ' ALL_CONSTRAINTS and ALL_TABLES. The join to TABLES on name and owner
                        ' keeps only constraints that belong to tables.
                        GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "CONSTRAINTS C1, " & _OraObjAccess & "TABLES T  " & vbCrLf
                        GetSQLScript &= " WHERE " & vbCrLf
                        GetSQLScript &= " C1.CONSTRAINT_NAME = C.R_CONSTRAINT_NAME  " & vbCrLf
                        GetSQLScript &= " AND C1.OWNER = C.R_OWNER " & vbCrLf
                        GetSQLScript &= " AND C.CONSTRAINT_TYPE = 'R'  " & vbCrLf
                        GetSQLScript &= " AND T.TABLE_NAME = C.TABLE_NAME  " & vbCrLf
                        GetSQLScript &= " AND T.OWNER = C.OWNER  " & vbCrLf
                        ' The owner is compared without UPPER, so it must match the stored
                        ' spelling exactly. In the dictionary that is normally upper case.
                        GetSQLScript &= " AND C.OWNER = '" & _OwnerName & "' " & vbCrLf
                        GetSQLScript &= " UNION " & vbCrLf
                        GetSQLScript &= " SELECT DISTINCT C.TABLE_NAME AS name " & vbCrLf
                        GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "TABLES T  " & vbCrLf
                        GetSQLScript &= " WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'R'  " & vbCrLf
                        GetSQLScript &= " AND T.OWNER = C.OWNER  " & vbCrLf
                        GetSQLScript &= " AND C.OWNER = '" & _OwnerName & "' " & vbCrLf
                    ' Lists the owner's tables that carry a primary or unique constraint, one row
                    ' per such constraint. There is no DISTINCT, so a table with a primary key and
                    ' two unique keys is listed three times. The unwanted-owner filter sits
                    ' alongside the exact owner test.
                    Case "ERD_TABLES_KEY"
                        '1 replace relevant object on line 35
                        '2 replace the variable OwnerName on line 38
                        '3 replace the contents within append on lines 35 thru 38 to change the output
                        GetSQLScript = "SELECT C.TABLE_NAME AS name "
                        GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME "
                        ' ORDER BY 1 sorts on the first selected column, the table name, so
                        ' repeated names end up next to each other.
                        GetSQLScript &= " AND C.CONSTRAINT_TYPE IN ('P', 'U') AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                            " C.OWNER = '" & _OwnerName & "' ORDER BY 1"
                    ' Writes every foreign key of the owner, or of one table when _FileName is
                    ' given, as ALTER TABLE pieces. The inner query yields one row per key column:
                    ' CC gives the child column at each position, and K gives the parent index
                    ' column at that position. Because K joins on K.INDEX_NAME =
                    ' C.CONSTRAINT_NAME, a row appears only when the parent key's index has the
                    ' same name as its constraint.
                    Case "ERD_FOREIGNKEYS"
                        '1 remove reference to column POSITION
                        'SEE EXAMPLE line 161
                        GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                        ' Column A opens the statement only on the first key column; later columns
                        ' get a single space. For key FK_X on APP.EMP, the first row's A holds
                        ' ALTER TABLE APP.EMP, ADD CONSTRAINT FK_X and FOREIGN KEY (, on three
                        ' lines joined by CHR(10).
                        GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                            " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                            "ELSE ' ' END AS A, "
                        ' childtbl, foreignkey and parenttbl repeat the owner-qualified names on
                        ' every row of a key. A reader can therefore group rows without rebuilding
                        ' the statement text.
                        GetSQLScript &= " TARG_OWN || '.' || TARG_TBL AS childtbl, "
                        GetSQLScript &= " CONSTRAINT_NAME AS foreignkey, "
                        GetSQLScript &= " DEST_OWN || '.' || DEST_TBL AS parenttbl, "
                        ' Column B is the child column plus its separator. MAXCOLPOS is the
                        ' highest position in the parent index. With two key columns, position 1
                        ' gives COL1, and position 2 gives COL2) followed by a newline. A
                        ' one-column key gives COL1) and a newline on its single row.
                        GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                        GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                        GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                        GetSQLScript &= "ELSE ' ' END AS B, "

                        ' Column C is filled only on the last key column. In Oracle an empty
                        ' string is NULL, so TBL_SPC of '' fails the NVL(...) <> ' ' test and this
                        ' part adds no '/'. Because DEST_TBL is set, REFERENCES OWNER.PARENT
                        ' follows. On earlier rows the first CASE is NULL, and the concatenation
                        ' treats that NULL as empty text.
                        GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                            "    '    ' || TBL_SPC ||  " & _
                            "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                            "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                        ' Column D lists the parent columns in the same pattern as B, opening with
                        ' '(' on position 1. For a two-column key the rows give (P1, then P2). A
                        ' one-column key gives (P1) on its only row.
                        GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                            "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                            "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                            "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                            "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                            "     ELSE '' END  " & _
                            "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                        ' The derived table exposes every piece under fixed names (TARG_*, DEST_*,
                        ' TKEY, REFE, TBL_SPC), so the outer CASE text can be shared with the
                        ' primary-key branches below. The MAXCOLPOS subquery reuses the alias C1
                        ' for its own IND_COLUMNS. Inside that subquery, C1 means the index-column
                        ' view, not the outer constraint.
                        GetSQLScript &= "FROM  " & _
                                "( SELECT C1.OWNER AS TARG_OWN,C1.TABLE_NAME AS TARG_TBL,C1.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C.OWNER AS DEST_OWN, " & _
                                " C.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C1.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _
                                _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                        ' Four dictionary views take part: C1 is the child's constraint, C the
                        ' parent constraint, K the parent's index columns and CC the child's
                        ' constraint columns.
                        GetSQLScript &= "FROM  " & _OraObjAccess & "CONSTRAINTS C1,  " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                            _OraObjAccess & "IND_COLUMNS K,  " & _
                                            _OraObjAccess & "CONS_COLUMNS CC "
                        GetSQLScript &= " WHERE C1.OWNER = '" & _OwnerName & "' AND C1.CONSTRAINT_TYPE = 'R' "
                        ' An empty _FileName widens the query to every table of the owner. VB
                        ' compares Nothing as equal to "", so Nothing also drops the filter.
                        If _FileName <> "" Then GetSQLScript &= " AND C1.TABLE_NAME = '" & _FileName & "' "
                        ' K.COLUMN_POSITION = CC.POSITION pairs each child column with the parent
                        ' column at the same place in the key. The column order inside both keys
                        ' therefore decides which columns are paired.
                        GetSQLScript &= "AND C.CONSTRAINT_NAME = C1.R_CONSTRAINT_NAME AND K.INDEX_NAME = C.CONSTRAINT_NAME AND CC.CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                        GetSQLScript &= " AND CC.OWNER = C1.OWNER "
                        GetSQLScript &= " AND C1.R_OWNER = K.INDEX_OWNER  "
                        GetSQLScript &= " AND C1.R_OWNER = C.OWNER "
                        ' Sorting by constraint and then by position keeps each key's rows
                        ' together, with its opening row first. The A to D pieces only read as one
                        ' statement in that order.
                        GetSQLScript &= ")  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                    ' Returns the upper-cased constraint name when the owner has a constraint of
                    ' that name, and no rows otherwise. Both sides of the name test are
                    ' upper-cased. UPPER(OWNER) is compared with _OwnerName as given, though, so
                    ' the owner must be passed in upper case.
                    Case "CHECK_NAMES" 'MONTR
                        '1 replace name on line 42
                        '2 replace the variable OwnerName on line 42
                        '3 replace the contents within append on line 42 to bring different table exclusively
                        GetSQLScript = "SELECT UPPER(CONSTRAINT_NAME) name FROM " & _OraObjAccess & "CONSTRAINTS WHERE UPPER(OWNER) = '" & _OwnerName & _
                          "' AND UPPER(CONSTRAINT_NAME) = '" & _ObjectName.ToUpper.Trim & "'"
                    Case "ALL_NAMES"
                        '1 replace name on line 46
                        '2 replace the variable OwnerName on line 46
                        '3 replace the contents within append on line 46 to bring different objects exclusively
                        GetSQLScript = "SELECT UPPER(OBJECT_NAME) name FROM " & _OraObjAccess & "OBJECTS WHERE UPPER(OWNER) = '" & _OwnerName & "'"
                    ' Returns the last DDL or change time of one object. Indexes are looked up by
                    ' _ObjectName in OBJECTS, constraint kinds by _ObjectName in CONSTRAINTS, and
                    ' every other kind by _FileName. Only the column side is upper-cased, so names
                    ' must arrive in upper case.
                    Case "CREATE_DATE"
                        '1 replace string variables from line 50 thru 54 as they pertain to db elements
                        '2 add another case from line 47 thru 54 to contain a different database element
                        Select Case _ObjectType
                            Case "INDEX"
                                ' For INDEX the object type token is also the OBJECT_TYPE value,
                                ' so the same variable filters the type and picks this Case.
                                GetSQLScript = "SELECT LAST_DDL_TIME FROM  " & _OraObjAccess & "OBJECTS WHERE " & _
                                 "UPPER(OBJECT_TYPE) = '" & _ObjectType & "' AND UPPER(" & _
                                 "OBJECT_NAME) = '" & _ObjectName & "' AND UPPER(OWNER) = '" & _OwnerName & "'"
                            ' These four tokens share CONSTRAINTS, whose LAST_CHANGE takes the
                            ' place of LAST_DDL_TIME. The query filters only on name and owner,
                            ' not on constraint type.
                            Case "CHECKCONSTRAINT", "PRIMARY", "FOREIGN", "UNIQUE"
                                GetSQLScript = "SELECT LAST_CHANGE FROM  " & _OraObjAccess & "CONSTRAINTS WHERE " & _
                                "UPPER(CONSTRAINT_NAME) = '" & _ObjectName & "' AND UPPER(OWNER) = '" & _OwnerName & "'"
                            ' Any other _ObjectType is written into the OBJECT_TYPE test as given,
                            ' so it must use the dictionary's own spelling, such as TABLE or VIEW.
                            Case Else
                                GetSQLScript = "SELECT LAST_DDL_TIME FROM  " & _OraObjAccess & "OBJECTS WHERE " & _
                                 "UPPER(OBJECT_TYPE) = '" & _ObjectType & "' AND UPPER(" & _
                                 "OBJECT_NAME) = '" & _FileName & "' AND UPPER(OWNER) = '" & _OwnerName & "'"
                        End Select
                    ' DDL branches return rows whose text columns, read in the query's order, form
                    ' a script for one object. An _ObjectType with no Case leaves the result
                    ' empty.
                    Case "DDL"
                        Select Case _ObjectType

                            ' Object privileges granted to the role or user in _FileName, one
                            ' GRANT statement per row followed by a '/' line. The inline If picks
                            ' TABLE_SCHEMA for the ALL_ view and OWNER for any other prefix.
                            Case "ROLES_PRE"
                                GetSQLScript &= " SELECT 'GRANT ' || PRIVILEGE || ' ON ' || " & If(_OraObjAccess = "ALL_", "TABLE_SCHEMA", "OWNER") & " || '.' || TABLE_NAME || ' TO ' || GRANTEE || " & _
                                                " CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A "
                                GetSQLScript &= " FROM " & _OraObjAccess & "TAB_PRIVS  "
                                GetSQLScript &= " WHERE GRANTEE = '" & _FileName & "' ORDER BY 1 "

                            ' System privileges of the role in _FileName. ROLE_SYS_PRIVS is read
                            ' without the prefix.
                            Case "ROLES"
                                GetSQLScript &= " SELECT 'GRANT ' || PRIVILEGE || ' TO ' || ROLE || '' || CHR(10) || '/' || CHR(10) AS B "
                                GetSQLScript &= " FROM ROLE_SYS_PRIVS WHERE ROLE = '" & _FileName & "' ORDER BY 1 "

                            ' Recreates one user from five UNIONed parts tagged B = 1 to 5: CREATE
                            ' USER, role grants, default roles, system privileges and object
                            ' privileges. ORDER BY B fixes only the order of those groups; rows
                            ' within a group follow no stated order. DBA_USERS, DBA_ROLE_PRIVS and
                            ' DBA_SYS_PRIVS are named directly, so only the TAB_PRIVS part uses
                            ' the prefix.
                            Case "USERS"
                                ' Only column A leaves the outer query. B exists only so the
                                ' groups can be sorted.
                                GetSQLScript = "SELECT NVL(A,' ') AS A FROM ("
                                ' IDENTIFIED BY VALUES replays the stored PASSWORD column inside
                                ' single quotes. The ''' ending one literal and the '''' literal
                                ' each put a single quote character into the output.
                                GetSQLScript &= " SELECT 'CREATE USER ' || U.USERNAME || ' IDENTIFIED BY VALUES ''' || U.PASSWORD || '''' || CHR(10) "
                                GetSQLScript &= " || '    DEFAULT TABLESPACE ' || U.DEFAULT_TABLESPACE || CHR(10) "
                                GetSQLScript &= " || '    TEMPORARY TABLESPACE ' || U.TEMPORARY_TABLESPACE || CHR(10) "
                                GetSQLScript &= " || '    PROFILE ' || PROFILE || CHR(10) "
                                ' An ACCOUNT_STATUS starting with EXPIRED adds PASSWORD EXPIRE,
                                ' and SUBSTR of the first seven characters also catches combined
                                ' states. For EXPIRED & LOCKED this line adds PASSWORD EXPIRE.
                                ' Because that value is not exactly OPEN or EXPIRED, the next line
                                ' then writes ACCOUNT LOCK.
                                GetSQLScript &= " || CASE WHEN SUBSTR(ACCOUNT_STATUS,1,7) = 'EXPIRED'  " & _
                                                "    THEN '    PASSWORD EXPIRE' || CHR(10) ELSE '' END "
                                GetSQLScript &= " || '    ACCOUNT ' || CASE WHEN ACCOUNT_STATUS IN ('OPEN','EXPIRED') " & _
                                                "    THEN 'UNLOCK' ELSE 'LOCK' END || CHR(10) || '/' || CHR(10) AS A, 1 AS B"
                                GetSQLScript &= " FROM DBA_USERS U WHERE USERNAME = '" & _FileName & "' "
                                GetSQLScript &= " UNION "
                                ' Role grants, with WITH ADMIN OPTION added when ADMIN_OPTION is
                                ' YES.
                                GetSQLScript &= " SELECT  'GRANT ' || GRANTED_ROLE || ' TO ' || GRANTEE || CASE WHEN ADMIN_OPTION = 'YES' " & _
                                                " THEN ' WITH ADMIN OPTION' ELSE '' END || '' || CHR(10) || '/' || CHR(10) AS A, 2 AS B FROM DBA_ROLE_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                GetSQLScript &= " UNION "
                                ' Writes one ALTER USER ... DEFAULT ROLE statement per default
                                ' role. A user with two default roles gets two statements, each
                                ' naming one role.
                                GetSQLScript &= " SELECT  'ALTER USER ' || GRANTEE || ' DEFAULT ROLE ' || GRANTED_ROLE  || '' || CHR(10) || '/' || CHR(10) AS A, " & _
                                                " 3 AS B FROM DBA_ROLE_PRIVS WHERE  GRANTEE = '" & _FileName & "' AND DEFAULT_ROLE = 'YES' "
                                GetSQLScript &= " UNION "
                                ' System privileges, with the same ADMIN_OPTION rule as the role
                                ' grants.
                                GetSQLScript &= " SELECT  'GRANT ' || PRIVILEGE || ' TO ' || GRANTEE || CASE WHEN ADMIN_OPTION = 'YES' " & _
                                                " THEN ' WITH ADMIN OPTION' ELSE '' END || '' || CHR(10) || '/' || CHR(10) AS A,4 AS B FROM DBA_SYS_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                GetSQLScript &= " UNION "
                                ' Object privileges use the same TABLE_SCHEMA or OWNER switch as
                                ' ROLES_PRE.
                                If _OraObjAccess = "ALL_" Then
                                    GetSQLScript &= " SELECT 'GRANT ' || PRIVILEGE  || ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A, 5 AS B "
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "TAB_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                Else
                                    GetSQLScript &= " SELECT 'GRANT ' || PRIVILEGE  || ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS A, 5 AS B "
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "TAB_PRIVS WHERE GRANTEE = '" & _FileName & "'"
                                End If
                                ' UNION also drops duplicate rows. Each part carries its own B
                                ' value, so only identical statements inside one part could merge.
                                GetSQLScript &= " ) ORDER BY B "

                            ' Column defaults of one table in COLUMN_ID order. DATA_DEFAULT holds
                            ' the default expression text, or NULL when there is none.
                            Case "TABLE_DEFAULT"
                                GetSQLScript = "SELECT DATA_DEFAULT AS A FROM " & _OraObjAccess & "TAB_COLUMNS C "
                                GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' "
                                GetSQLScript &= "AND TABLE_NAME = '" & _FileName & "' ORDER BY COLUMN_ID "
                            ' Returns the widest column name (A) and the widest formatted type (B)
                            ' of one table. B measures the same type text the TABLE branch prints,
                            ' so the two formulas must change together to stay aligned.
                            Case "TABLE_MAX_COLNAME_TYPE"
                                GetSQLScript = "SELECT MAX(LENGTH(COLUMN_NAME)) AS A, MAX(LENGTH(CASE  "
                                ' CHAR-family types get their character length, as in
                                ' VARCHAR2(30). NUMBER gets (precision,scale) when either is above
                                ' zero, with * for a missing part: scale 2 with no precision
                                ' prints NUMBER(*,2), and precision 10 with scale 0 prints
                                ' NUMBER(10,0), twelve characters. Plain NUMBER and every other
                                ' type print the bare type name.
                                GetSQLScript &= "WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')'  "
                                GetSQLScript &= "WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) >0  OR NVL(DATA_SCALE,0) >0)  "
                                GetSQLScript &= "    THEN DATA_TYPE || '(' || NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')'  "
                                GetSQLScript &= "ELSE DATA_TYPE END)) AS B "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "TAB_COLUMNS C "
                                GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' "
                                GetSQLScript &= "AND TABLE_NAME = '" & _FileName & "'"
                            ' Builds CREATE TABLE as rows tagged INUM. -2 is the CREATE line and
                            ' -1 the opening bracket; 1..n are the columns by COLUMN_ID. 99992 is
                            ' the closing bracket with a tablespace or temporary-table clause,
                            ' 99993 the '/' line, and 99995 the grants when requested. ORDER BY
                            ' INUM lays the rows out in that order, so any new part needs an INUM
                            ' that falls where it should print.
                            Case "TABLE" '1
                                ' The outer NVLs replace NULL pieces in A, B and C with a single
                                ' space. NVL(D,'') leaves D NULL, because '' is NULL in Oracle.
                                GetSQLScript = "SELECT NVL(A,' ') AS A, NVL(B,' ') AS B,NVL(C,' ') AS C, NVL(D,'') D FROM "
                                ' GLOBAL TEMPORARY is inserted when the TEMPORARY flag in TABLES
                                ' is Y.
                                GetSQLScript &= "( SELECT  'CREATE' || CASE WHEN TEMPORARY = 'Y' THEN ' GLOBAL TEMPORARY' ELSE '' END || ' TABLE ' "
                                GetSQLScript &= " || OWNER || '.' || TABLE_NAME AS A,'' AS B,'' AS C,'' AS D, -2 AS INUM "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "TABLES WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" _
                                                & _FileName & "' "
                                GetSQLScript &= " UNION "
                                ' DUAL supplies the single '(' row without reading any table data.
                                GetSQLScript &= "SELECT  '(' AS A,'' AS B,'' AS C, '' AS D, -1 AS INUM FROM DUAL "
                                GetSQLScript &= "UNION "
                                ' Column A is the indented name, padded with spaces to
                                ' _MaxColumnLength and then cut to that width, so every type
                                ' starts at the same place. With width 12, four spaces plus ID
                                ' (six characters) gains six spaces, and any name longer than
                                ' eight characters is cut short. The Byte parameter caps the width
                                ' at 255.
                                GetSQLScript &= "SELECT SUBSTR(RPAD('    ' || COLUMN_NAME," & _MaxColumnLength & ")," & _
                                  "1," & _MaxColumnLength & ") || ' ' AS A, "
                                ' The type text is padded and cut to _MaxColumnTypeLength in the
                                ' same way, so the nullability column also lines up.
                                GetSQLScript &= "SUBSTR(RPAD((CASE  "
                                GetSQLScript &= "WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')'  "
                                GetSQLScript &= "WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) >0  OR NVL(DATA_SCALE,0) >0) " & _
                                                    "    THEN DATA_TYPE || '(' || NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')'  "
                                GetSQLScript &= "ELSE DATA_TYPE END),"
                                GetSQLScript &= _MaxColumnTypeLength & "),1, " & _MaxColumnTypeLength & ") AS B, "
                                ' NULL is written with four leading spaces so it lines up with NOT
                                ' NULL; both are eight characters wide.
                                GetSQLScript &= "CASE WHEN NULLABLE = 'Y' THEN '    NULL' ELSE 'NOT NULL' END AS C, "
                                ' Every column except the one with the highest COLUMN_ID gets a
                                ' trailing comma. With three columns, IDs 1 and 2 get ',' and ID 3
                                ' gets ''.
                                GetSQLScript &= "CASE WHEN COLUMN_ID < " & _
                                    " (SELECT MAX(COLUMN_ID) FROM  " & _OraObjAccess & "TAB_COLUMNS C1 WHERE C1.OWNER = C.OWNER AND C1.TABLE_NAME = C.TABLE_NAME) " _
                                        & "THEN ',' ELSE '' END AS D,COLUMN_ID AS INUM  "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "TAB_COLUMNS C "
                                GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' "
                                GetSQLScript &= "AND TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "UNION "
                                ' The closing row prints ) and, when TABLESPACE_NAME is set,
                                ' TABLESPACE and its name on the next line. With no tablespace it
                                ' prints ), plus ON COMMIT DELETE ROWS or ON COMMIT PRESERVE ROWS
                                ' for temporary tables, chosen by DURATION.
                                GetSQLScript &= "SELECT  CASE WHEN NVL(TABLESPACE_NAME, ' ') <> ' ' THEN ')' || CHR(10) || 'TABLESPACE ' || TABLESPACE_NAME || '' " & _
                                                " ELSE ')' || CASE WHEN TEMPORARY = 'Y' THEN " & _
                                                "CASE WHEN DURATION = 'SYS$TRANSACTION' THEN CHR(10) || 'ON COMMIT DELETE ROWS' " & _
                                                "     WHEN DURATION = 'SYS$SESSION' THEN CHR(10) || 'ON COMMIT PRESERVE ROWS' " & _
                                                " ELSE '' END ELSE '' END "
                                GetSQLScript &= "END AS A,'' AS B,'' AS C,'' AS D, 99992 AS INUM FROM  " & _OraObjAccess & "TABLES  "
                                GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "UNION "
                                ' The '/' line comes after the closing bracket and before any
                                ' grant rows.
                                GetSQLScript &= "SELECT  '/' AS A,'' AS B,'' AS C,'' AS D, 99993 AS INUM FROM DUAL "
                                'GRANTS
                                If _ObjectName = "INCLUDE_GRANTS" Then
                                    ' INCLUDE_GRANTS in _ObjectName adds the table's object grants
                                    ' as rows at INUM 99995. A holds GRANT, B the privilege, and C
                                    ' the rest of the statement with its '/'. The If chooses
                                    ' TABLE_SCHEMA or OWNER as in the other grant queries.
                                    If _OraObjAccess = "ALL_" Then
                                        GetSQLScript &= " UNION SELECT 'GRANT ' AS A, PRIVILEGE AS B, ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/'  AS C, '' AS D, 99995 AS INUM "
                                        GetSQLScript &= "FROM  " & _OraObjAccess & "TAB_PRIVS "
                                        GetSQLScript &= "WHERE TABLE_SCHEMA = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    Else
                                        GetSQLScript &= " UNION SELECT 'GRANT ' AS A, PRIVILEGE AS B, ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' || GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' AS C, '' AS D, 99995 AS INUM "
                                        GetSQLScript &= "FROM  " & _OraObjAccess & "TAB_PRIVS "
                                        GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    End If
                                End If

                                ' The closing bracket wraps the whole UNION, so ORDER BY INUM
                                ' sorts every part together.
                                GetSQLScript &= ") ORDER BY INUM"
                            ' Writes the primary key and every foreign key that touches one table.
                            ' Three UNIONed parts feed the shared CASE columns: the table's
                            ' primary key, the foreign keys the table owns, and foreign keys in
                            ' other tables that reference this table. Sorting by CONSTRAINT_TYPE
                            ' puts the P rows before the R rows.
                            Case "TABLE_PRIMARY_FOREIGN"
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                                    " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                                    "ELSE ' ' END AS A, "
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "ELSE ' ' END AS B, "

                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                                    "    '    ' || TBL_SPC ||  " & _
                                    "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                                    "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                                    "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                                    "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                                    "     ELSE '' END  " & _
                                    "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                ' Primary-key rows set the DEST_* and REFE columns to '', which is
                                ' NULL, so C and D add no REFERENCES clause. TBL_SPC is either
                                ' USING INDEX TABLESPACE with the name, or a single space. A
                                ' single space fails the NVL(TBL_SPC,' ') <> ' ' test, so C writes
                                ' the '/' line only when the index names a tablespace.
                                GetSQLScript &= "FROM  " & _
                                        "(SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'PRIMARY KEY' AS TKEY,K.COLUMN_NAME AS TARG_COL, " & _
                                        "CASE WHEN NVL(I.TABLESPACE_NAME, ' ') <> ' ' THEN 'USING INDEX TABLESPACE ' || I.TABLESPACE_NAME  " & _
                                        "ELSE ' ' END AS TBL_SPC, '' AS REFE,'' AS DEST_OWN,'' AS DEST_TBL,'' AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE,  " & _
                                        "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME) AS MAXCOLPOS "
                                GetSQLScript &= "FROM  "
                                GetSQLScript &= " " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K " & _
                                                "WHERE C.TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "AND C.OWNER = '" & _OwnerName & "' AND C.CONSTRAINT_TYPE = 'P' " & _
                                                "AND I.TABLE_NAME = C.TABLE_NAME AND I.TABLE_OWNER = C.OWNER AND I.INDEX_NAME = C.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND I.OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= "UNION "
                                ' The table's own foreign keys: C1 is the table's R constraint, C
                                ' the parent constraint it points to, K the parent's index columns
                                ' and CC the child columns.
                                GetSQLScript &= "SELECT C1.OWNER AS TARG_OWN,C1.TABLE_NAME AS TARG_TBL,C1.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C.OWNER AS DEST_OWN, " & _
                                " C.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C1.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _
                                _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "

                                GetSQLScript &= "FROM  " & _OraObjAccess & "CONSTRAINTS C1,  " & _
                                                _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "IND_COLUMNS K,  " & _
                                                _OraObjAccess & "CONS_COLUMNS CC " & _
                                                "WHERE C1.TABLE_NAME = '" & _FileName & "' AND C1.OWNER = '" & _OwnerName & "' AND C1.CONSTRAINT_TYPE = 'R' "
                                GetSQLScript &= "AND C.CONSTRAINT_NAME = C1.R_CONSTRAINT_NAME AND K.INDEX_NAME = C.CONSTRAINT_NAME AND " & _
                                                "CC.CONSTRAINT_NAME = C1.CONSTRAINT_NAME " & _
                                                "AND K.COLUMN_POSITION = CC.POSITION "
                                GetSQLScript &= " AND CC.OWNER = C1.OWNER "
                                GetSQLScript &= " AND C1.R_OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C1.R_OWNER = C.OWNER "
                                GetSQLScript &= " UNION "
                                '2
                                GetSQLScript &= " SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C1.OWNER AS DEST_OWN,C1.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                ' Here the roles swap: C1 is this table's primary key and C is a
                                ' foreign key in any table that references it. TARG_* therefore
                                ' describe the other table and DEST_* describe this one.
                                GetSQLScript &= "FROM   " & _
                                    _OraObjAccess & "CONSTRAINTS C,  " & _
                                    _OraObjAccess & "CONSTRAINTS C1,  " & _
                                    _OraObjAccess & "IND_COLUMNS K,  " & _
                                    _OraObjAccess & "CONS_COLUMNS CC " & _
                                    "WHERE (C1.TABLE_NAME = '" & _FileName & "') AND C1.OWNER = '" & _OwnerName & "' "
                                ' Matching K.INDEX_NAME to C1.CONSTRAINT_NAME again requires the
                                ' primary key's index to carry the constraint's name.
                                GetSQLScript &= "AND C1.CONSTRAINT_TYPE = 'P' AND C.CONSTRAINT_TYPE = 'R' AND C.R_CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.INDEX_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                                GetSQLScript &= "AND CC.CONSTRAINT_NAME = C.CONSTRAINT_NAME "
                                GetSQLScript &= " AND CC.OWNER = C.OWNER "
                                GetSQLScript &= " AND C.R_OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C1.OWNER = C.R_OWNER "
                                ' Ordering by type, constraint and position keeps each statement's
                                ' rows contiguous, with its opening row first.
                                GetSQLScript &= ")  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"

                            ' The primary key alone, like the first part of TABLE_PRIMARY_FOREIGN.
                            ' The added C.OWNER = I.OWNER test also ties the index owner to the
                            ' table owner.
                            Case "TABLE_PRIMARY" '3
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                                    " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                                    "ELSE ' ' END AS A, "
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "ELSE ' ' END AS B, "

                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                                    "    '    ' || TBL_SPC ||  " & _
                                    "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                                    "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                                    "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                                    "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                                    "     ELSE '' END  " & _
                                    "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _
                                        "(SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'PRIMARY KEY' AS TKEY,K.COLUMN_NAME AS TARG_COL, " & _
                                        "CASE WHEN NVL(I.TABLESPACE_NAME, ' ') <> ' ' THEN 'USING INDEX TABLESPACE ' || I.TABLESPACE_NAME  " & _
                                        "ELSE ' ' END AS TBL_SPC, '' AS REFE,'' AS DEST_OWN,'' AS DEST_TBL,'' AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE,  " & _
                                        "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME) AS MAXCOLPOS "
                                GetSQLScript &= "FROM  "
                                GetSQLScript &= " " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K " & _
                                          "WHERE C.TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "AND C.OWNER = '" & _OwnerName & "' AND C.CONSTRAINT_TYPE = 'P' AND I.TABLE_NAME = C.TABLE_NAME AND I.TABLE_OWNER = C.OWNER AND I.INDEX_NAME = C.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND I.OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C.OWNER = I.OWNER "
                                GetSQLScript &= " )  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            ' Foreign keys only: the table's own keys, and in the second part,
                            ' keys elsewhere that reference this table's primary key. The first
                            ' part tests CC.OWNER and C1.R_OWNER against K.INDEX_OWNER and
                            ' C1.OWNER against C.OWNER. Rows there therefore appear only when
                            ' child and parent keys share one schema.
                            Case "TABLE_FOREIGN" '4
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                                    " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                                    "ELSE ' ' END AS A, "
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "ELSE ' ' END AS B, "
                                '1
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                                  "    '    ' || TBL_SPC ||  " & _
                                  "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                                  "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                                    "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                                    "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                                    "     ELSE '' END  " & _
                                    "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _
                                        "( SELECT C1.OWNER AS TARG_OWN,C1.TABLE_NAME AS TARG_TBL,C1.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C.OWNER AS DEST_OWN, " & _
                                        " C.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C1.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _
                                    _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "CONSTRAINTS C1,  " & _
                                                _OraObjAccess & "CONSTRAINTS C,  " & _
                                                _OraObjAccess & "IND_COLUMNS K,  " & _
                                                _OraObjAccess & "CONS_COLUMNS CC " & _
                                                "WHERE C1.TABLE_NAME = '" & _FileName & "' AND C1.OWNER = '" & _OwnerName & "' AND C1.CONSTRAINT_TYPE = 'R' "
                                GetSQLScript &= "AND C.CONSTRAINT_NAME = C1.R_CONSTRAINT_NAME AND K.INDEX_NAME = C.CONSTRAINT_NAME AND " & _
                                                "CC.CONSTRAINT_NAME = C1.CONSTRAINT_NAME " & _
                                                "AND K.COLUMN_POSITION = CC.POSITION "
                                GetSQLScript &= " AND CC.OWNER = K.INDEX_OWNER "
                                GetSQLScript &= " AND C1.R_OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C1.OWNER = C.OWNER "
                                GetSQLScript &= " UNION "
                                '2 
                                GetSQLScript &= " SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE,C1.OWNER AS DEST_OWN,C1.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                ' The second part treats C1 as this table's primary key and C as
                                ' the referencing key. It has the same same-owner tests as the
                                ' first part.
                                GetSQLScript &= "FROM   " & _
                                    _OraObjAccess & "CONSTRAINTS C,  " & _
                                    _OraObjAccess & "CONSTRAINTS C1,  " & _
                                    _OraObjAccess & "IND_COLUMNS K,  " & _
                                    _OraObjAccess & "CONS_COLUMNS CC " & _
                                    "WHERE (C1.TABLE_NAME = '" & _FileName & "') AND C1.OWNER = '" & _OwnerName & "' "
                                GetSQLScript &= "AND C1.CONSTRAINT_TYPE = 'P'AND C.CONSTRAINT_TYPE = 'R' AND C.R_CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.INDEX_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                                GetSQLScript &= "AND CC.CONSTRAINT_NAME = C.CONSTRAINT_NAME "
                                GetSQLScript &= " AND CC.OWNER = K.INDEX_OWNER "
                                GetSQLScript &= " AND C.R_OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C1.OWNER = C.OWNER "
                                GetSQLScript &= ")  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            ' Unique constraints of one table, one row per index column. A opens
                            ' ALTER TABLE ... UNIQUE ( on position 1 and B is the column. C is ','
                            ' before the last column; on the last it is ) plus USING INDEX
                            ' TABLESPACE when set and the '/' line. D carries the index name.
                            ' CONSTRAINTS.INDEX_NAME ties each constraint to its index.
                            Case "TABLE_UNIQUE" '5
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  " & _
                                    "'ALTER TABLE ' || C.OWNER || '.' || C.TABLE_NAME || CHR(10) ||  '    ADD CONSTRAINT ' ||  C.CONSTRAINT_NAME || CHR(10) || '    UNIQUE (' ELSE ' ' END AS A, " & _
                                  "E.COLUMN_NAME AS B, "
                                ' For a two-column key on (X, Y): row 1 has the header in A, X in
                                ' B and ',' in C. Row 2 has ' ' in A, Y in B, and ) with the
                                ' closing lines in C.
                                GetSQLScript &= " CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = " & _
                                                " E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' " & _
                                                " THEN CHR(10) || " & _
                                                " '    USING INDEX TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10)  ELSE '' || " & _
                                                " CHR(10) || '/' || CHR(10)  END END AS C, E.INDEX_NAME AS D  FROM "
                                GetSQLScript &= _OraObjAccess & "IND_COLUMNS E, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "CONSTRAINTS C "
                                GetSQLScript &= " WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND E.INDEX_OWNER = I.OWNER "
                                GetSQLScript &= " AND C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.INDEX_NAME = I.INDEX_NAME AND "
                                GetSQLScript &= " C.CONSTRAINT_TYPE = 'U' AND C.TABLE_NAME = '" & _FileName & "' AND C.Owner = '" & _OwnerName & "'"
                                GetSQLScript &= " ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION "
                            ' Function-based indexes of one table. IND_EXPRESSIONS supplies the
                            ' expression at each position, and IND_COLUMNS, aliased COL, supplies
                            ' DESCEND for the same position.
                            Case "TABLE_FUNCTION_INDEX"
                                GetSQLScript = "SELECT CASE WHEN E.COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'CREATE' || CASE WHEN I.UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                ' F is kept apart from B so the ' DESC' marker can follow the
                                ' expression text, or be '' when the column sorts ascending.
                                GetSQLScript &= " E.COLUMN_EXPRESSION AS B, CASE WHEN UPPER(COL.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                GetSQLScript &= "CASE WHEN E.COLUMN_POSITION < "
                                GetSQLScript &= "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) " & _
                                                " THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' ||CHR(10)  ELSE '' || CHR(10) || '/' ||CHR(10)  END END AS C, E.INDEX_NAME AS D "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "IND_COLUMNS COL, " & _OraObjAccess & "IND_EXPRESSIONS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= "AND E.INDEX_OWNER = I.OWNER AND E.TABLE_OWNER = I.TABLE_OWNER AND E.TABLE_NAME = I.TABLE_NAME "

                                ' Indexes whose name equals a constraint on the same table are
                                ' left out here, since the constraint branches write those.
                                GetSQLScript &= "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                GetSQLScript &= "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                GetSQLScript &= "AND COL.INDEX_NAME  = I.INDEX_NAME AND COL.INDEX_OWNER = I.OWNER AND COL.COLUMN_POSITION = E.COLUMN_POSITION "
                                GetSQLScript &= "AND I.OWNER = '" & _OwnerName & "' AND I.TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' Ordinary indexes of one table, read from IND_COLUMNS with one row
                            ' per column. UNIQUE is added when INDEXES.UNIQUENESS says so, and
                            ' constraint-named indexes are excluded as above.
                            Case "TABLE_REGULAR_INDEX" '6
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                GetSQLScript &= "'CREATE' || CASE WHEN UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                GetSQLScript &= " E.COLUMN_NAME AS B, CASE WHEN UPPER(E.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "
                                GetSQLScript &= "CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' " & _
                                    "THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10)  ELSE '' || CHR(10) || '/'  || CHR(10) END END AS C, E.INDEX_NAME AS D  "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "IND_COLUMNS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= "AND E.INDEX_OWNER = I.OWNER AND E.TABLE_OWNER = I.TABLE_OWNER AND E.TABLE_NAME = I.TABLE_NAME "

                                GetSQLScript &= "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                GetSQLScript &= "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                GetSQLScript &= "AND I.OWNER = '" & _OwnerName & "' AND I.TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' One primary key picked by constraint name, table and owner. It uses
                            ' the same A to D pieces as TABLE_PRIMARY.
                            Case "PRIMARY_KEY" '7
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                                    " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                                    "ELSE ' ' END AS A, "
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "ELSE ' ' END AS B, "

                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                                    "    '    ' || TBL_SPC ||  " & _
                                    "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                                    "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                                    "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                                    "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                                    "     ELSE '' END  " & _
                                    "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _
                                        "(SELECT C.OWNER AS TARG_OWN,C.TABLE_NAME AS TARG_TBL,C.CONSTRAINT_NAME,'PRIMARY KEY' AS TKEY,K.COLUMN_NAME AS TARG_COL, " & _
                                        "CASE WHEN NVL(I.TABLESPACE_NAME, ' ') <> ' ' THEN 'USING INDEX TABLESPACE ' || I.TABLESPACE_NAME  " & _
                                        "ELSE ' ' END AS TBL_SPC, '' AS REFE,'' AS DEST_OWN,'' AS DEST_TBL,'' AS DEST_COL,K.COLUMN_POSITION,C.CONSTRAINT_TYPE,  " & _
                                        "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME ) AS MAXCOLPOS "
                                GetSQLScript &= "FROM  "
                                GetSQLScript &= " " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K " & _
                                    "WHERE C.CONSTRAINT_NAME = '" & _ObjectName & "' AND C.TABLE_NAME = '" & _FileName & "' "
                                GetSQLScript &= "AND C.OWNER = '" & _OwnerName & "' AND C.CONSTRAINT_TYPE = 'P' AND I.INDEX_NAME = C.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND C.INDEX_OWNER = I.OWNER  "
                                GetSQLScript &= " AND K.INDEX_OWNER = I.OWNER "
                                GetSQLScript &= " )  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            ' One foreign key picked by constraint name, table and owner. Its
                            ' parent may sit in whichever schema R_OWNER names.
                            Case "FOREIGN_KEY" '8
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'ALTER TABLE ' || TARG_OWN || '.' || TARG_TBL || ' ' || CHR(10) || " & _
                                    " '    ADD CONSTRAINT ' || CONSTRAINT_NAME || ' ' || CHR(10) || '    ' || TKEY || ' ('  " & _
                                    "ELSE ' ' END AS A, "
                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "     WHEN COLUMN_POSITION < MAXCOLPOS THEN  TARG_COL || ',' "
                                GetSQLScript &= "     WHEN COLUMN_POSITION = MAXCOLPOS THEN  TARG_COL || ')' || CHR(10) "
                                GetSQLScript &= "ELSE ' ' END AS B, "

                                GetSQLScript &= "CASE WHEN COLUMN_POSITION = MAXCOLPOS THEN  " & _
                                    "    '    ' || TBL_SPC ||  " & _
                                    "        CASE WHEN NVL(TBL_SPC, ' ') <> ' ' THEN '' || CHR(10) || '/' ELSE '' END  " & _
                                    "END || CASE WHEN NVL(DEST_TBL,' ') <> ' ' AND COLUMN_POSITION = MAXCOLPOS THEN REFE ||  ' ' || DEST_OWN || '.' || DEST_TBL || ' ' ELSE '' END AS C, "
                                GetSQLScript &= "CASE WHEN NVL(DEST_TBL,' ') <> ' ' THEN  " & _
                                    "    CASE WHEN COLUMN_POSITION = 1 AND MAXCOLPOS = 1 THEN '(' || DEST_COL || ')' " & _
                                    "         WHEN COLUMN_POSITION = 1 THEN  '(' || DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION < MAXCOLPOS THEN  DEST_COL || ',' " & _
                                    "         WHEN COLUMN_POSITION = MAXCOLPOS THEN  DEST_COL || ')' " & _
                                    "     ELSE '' END  " & _
                                    "ELSE '' END AS D,COLUMN_POSITION,MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _
                                        "(SELECT C1.OWNER AS TARG_OWN,C1.TABLE_NAME AS TARG_TBL,C1.CONSTRAINT_NAME,'FOREIGN KEY' AS TKEY,CC.COLUMN_NAME AS TARG_COL,'' AS TBL_SPC,'REFERENCES' AS REFE, " & _
                                    "C.OWNER AS DEST_OWN,C.TABLE_NAME AS DEST_TBL,K.COLUMN_NAME AS DEST_COL,K.COLUMN_POSITION,C1.CONSTRAINT_TYPE, (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 " & _
                                    " WHERE C1.INDEX_OWNER = K.INDEX_OWNER AND C1.INDEX_NAME = K.INDEX_NAME) AS MAXCOLPOS "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "CONSTRAINTS C1,  " & _OraObjAccess & "CONSTRAINTS C,  " & _OraObjAccess & "IND_COLUMNS K,  " & _OraObjAccess & "CONS_COLUMNS CC "
                                GetSQLScript &= "WHERE  C1.CONSTRAINT_NAME = '" & _ObjectName & "' AND C1.TABLE_NAME = '" & _FileName & "' AND C1.OWNER = '" & _OwnerName & "' AND C1.CONSTRAINT_TYPE = 'R' "
                                GetSQLScript &= "AND C.CONSTRAINT_NAME = C1.R_CONSTRAINT_NAME AND K.INDEX_NAME = C.CONSTRAINT_NAME AND CC.CONSTRAINT_NAME = C1.CONSTRAINT_NAME AND K.COLUMN_POSITION = CC.POSITION "
                                GetSQLScript &= " AND CC.OWNER = C1.OWNER "
                                GetSQLScript &= " AND C1.R_OWNER = K.INDEX_OWNER  "
                                GetSQLScript &= " AND C1.R_OWNER = C.OWNER "
                                GetSQLScript &= "  )  ORDER BY CONSTRAINT_TYPE,CONSTRAINT_NAME,COLUMN_POSITION"
                            ' One function-based index picked by owner and index name. Unlike
                            ' TABLE_FUNCTION_INDEX, no table filter applies, and C ends with an
                            ' extra blank line after the '/'.
                            Case "FUNCTION_INDEX" '9
                                GetSQLScript = "SELECT CASE WHEN E.COLUMN_POSITION = 1 THEN "
                                GetSQLScript &= "'CREATE' || CASE WHEN I.UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                GetSQLScript &= " E.COLUMN_EXPRESSION AS B, CASE WHEN UPPER(COL.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "

                                GetSQLScript &= "CASE WHEN E.COLUMN_POSITION < "
                                GetSQLScript &= "(SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) " & _
                                                " THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' ||CHR(10) || CHR(10) ELSE '' || CHR(10) || '/' ||CHR(10) || CHR(10) END END AS C, E.INDEX_NAME AS D "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "IND_COLUMNS COL, " & _OraObjAccess & "IND_EXPRESSIONS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                GetSQLScript &= "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                GetSQLScript &= "AND COL.INDEX_NAME  = I.INDEX_NAME AND COL.INDEX_OWNER = I.OWNER AND COL.COLUMN_POSITION = E.COLUMN_POSITION "
                                GetSQLScript &= "AND I.OWNER = '" & _OwnerName & "' AND I.INDEX_NAME = '" & _ObjectName & "' "
                                GetSQLScript &= "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' One ordinary index picked by owner and index name. It uses the same
                            ' layout as TABLE_REGULAR_INDEX, with the extra blank line after '/'.
                            Case "REGULAR_INDEX" '10
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                GetSQLScript &= "'CREATE' || CASE WHEN UNIQUENESS = 'UNIQUE' THEN ' UNIQUE' ELSE '' END || ' INDEX ' ||E.INDEX_OWNER || '.' || E.INDEX_NAME || CHR(10) ||  '    ON ' || E.TABLE_OWNER || '.' || E.TABLE_NAME || ' (' ELSE ' ' END AS A, "
                                GetSQLScript &= " E.COLUMN_NAME AS B, CASE WHEN UPPER(E.DESCEND) = 'DESC' THEN ' DESC' ELSE '' END AS F, "

                                GetSQLScript &= " CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM  " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' THEN CHR(10) || " & _
                                                " '    TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10) || CHR(10) ELSE '' || CHR(10) || '/' || CHR(10) || CHR(10) END END AS C, E.INDEX_NAME AS D  "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "IND_COLUMNS E,  " & _OraObjAccess & "INDEXES I WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND E.INDEX_OWNER = I.OWNER "


                                GetSQLScript &= "AND NOT EXISTS (SELECT INDEX_NAME FROM  " & _OraObjAccess & "CONSTRAINTS C WHERE  "
                                GetSQLScript &= "C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.CONSTRAINT_NAME = I.INDEX_NAME) "
                                GetSQLScript &= "AND I.OWNER = '" & _OwnerName & "' AND I.INDEX_NAME = '" & _ObjectName & "' "
                                GetSQLScript &= "ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION"
                            ' One check constraint, where every row is a whole statement. A opens
                            ' ALTER TABLE ... CHECK (, B is SEARCH_CONDITION as stored, and C
                            ' closes with ) and the '/' line.
                            Case "CHECK_CONSTRAINT" '11
                                GetSQLScript = "SELECT 'ALTER TABLE ' || C.OWNER || '.' || C.TABLE_NAME || CHR(10) || '    ADD CONSTRAINT ' || C.CONSTRAINT_NAME || CHR(10) || '    CHECK (' AS A, "
                                GetSQLScript &= " SEARCH_CONDITION  AS B,  ')' || CHR(10) || '/' || CHR(10) AS C FROM  "
                                GetSQLScript &= _OraObjAccess & "CONSTRAINTS C WHERE C.CONSTRAINT_NAME = '" & _ObjectName & "'"
                                GetSQLScript &= " AND C.OWNER = '" & _OwnerName & "' AND C.TABLE_NAME = '" & _FileName & "'"
                            ' One unique constraint picked by name, table and owner, with the same
                            ' pieces as TABLE_UNIQUE.
                            Case "UNIQUE_KEY" '12
                                GetSQLScript = "SELECT CASE WHEN COLUMN_POSITION = 1 THEN  "
                                GetSQLScript &= "'ALTER TABLE ' || C.OWNER || '.' || C.TABLE_NAME || CHR(10) ||  '    ADD CONSTRAINT ' ||  C.CONSTRAINT_NAME || CHR(10) || '    UNIQUE (' ELSE ' ' END AS A, E.COLUMN_NAME AS B, "
                                GetSQLScript &= " CASE WHEN E.COLUMN_POSITION < (SELECT MAX(COLUMN_POSITION) FROM " & _OraObjAccess & "IND_COLUMNS C1 WHERE C1.INDEX_OWNER = " & _
                                                " E.INDEX_OWNER AND C1.INDEX_NAME = E.INDEX_NAME) THEN ',' ELSE ')' || CASE WHEN NVL(I.TABLESPACE_NAME,' ' ) <> ' ' " & _
                                                " THEN CHR(10) || " & _
                                                " '    USING INDEX TABLESPACE ' || I.TABLESPACE_NAME || '' || CHR(10) || '/' || CHR(10) ELSE '' || " & _
                                                " CHR(10) || '/' || CHR(10)  END END AS C, E.INDEX_NAME AS D  FROM "
                                GetSQLScript &= _OraObjAccess & "IND_COLUMNS E, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "CONSTRAINTS C WHERE E.INDEX_NAME = I.INDEX_NAME "
                                GetSQLScript &= " AND E.INDEX_OWNER = I.OWNER "
                                GetSQLScript &= " AND C.OWNER = I.OWNER AND C.TABLE_NAME = I.TABLE_NAME AND C.INDEX_NAME = I.INDEX_NAME AND "
                                GetSQLScript &= " C.CONSTRAINT_TYPE = 'U' AND C.CONSTRAINT_NAME =  '" & _ObjectName & "' AND C.TABLE_NAME = '" & _FileName & "' AND C.Owner = '" & _OwnerName & "'"
                                GetSQLScript &= " ORDER BY E.TABLE_NAME,E.INDEX_NAME,E.COLUMN_POSITION "
                            ' One view: A is the CREATE OR REPLACE VIEW header, B the stored query
                            ' text, and C the '/' line. The token between @@ marks goes into the
                            ' header as literal text; this function does not replace it.
                            Case "VIEWS" '13
                                GetSQLScript = "SELECT 'CREATE OR REPLACE VIEW ' || OWNER || '.' || VIEW_NAME || ' @@DBGet_Sys_ViewColumnAliasSysGen@@' || CHR(10) || 'AS' || CHR(10) AS A, TEXT AS B, "
                                GetSQLScript &= " '' || CHR(10) || '/' || CHR(10) AS C "
                                GetSQLScript &= "FROM " & _OraObjAccess & "VIEWS I WHERE VIEW_NAME = '" & _FileName & "' AND I.OWNER = '" & _OwnerName & "'"
                            ' Column names of one view in COLUMN_ID order. TAB_COLUMNS describes
                            ' view columns as well as table columns.
                            Case "VIEWS_COL" '14
                                GetSQLScript = "SELECT C.COLUMN_NAME AS A FROM " & _OraObjAccess & "TAB_COLUMNS C "
                                GetSQLScript &= " WHERE C.OWNER = '" & _OwnerName & "' AND C.TABLE_NAME = '" & _FileName & "' ORDER BY C.COLUMN_ID"
                            ' Grants on one view, with A, B and C split at GRANT, ON and TO. The
                            ' usual TABLE_SCHEMA or OWNER switch applies.
                            Case "VIEWS_GRANT" '15
                                If _OraObjAccess = "ALL_" Then
                                    GetSQLScript = "SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || " & _
                                    " CHR(10) || '/' || CHR(10)  AS C FROM  " & _OraObjAccess & "TAB_PRIVS "
                                    GetSQLScript &= "WHERE TABLE_SCHEMA = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                Else
                                    GetSQLScript = "SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || " & _
                                " CHR(10) || '/' || CHR(10)  AS C FROM  " & _OraObjAccess & "TAB_PRIVS "
                                    GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                End If
                            ' One trigger. The timing word is BEFORE or AFTER when TRIGGER_TYPE
                            ' contains it, else INSTEAD OF. ON DATABASE is written when
                            ' BASE_OBJECT_TYPE mentions DATABASE, otherwise owner.table. A WHEN
                            ' clause is added when one is stored; without one, a TABLE-based
                            ' trigger gets REFERENCING_NAMES and FOR EACH ROW. B is the body, C
                            ' the '/' line, and D an ALTER TRIGGER ... DISABLE statement for
                            ' disabled triggers.
                            Case "TRIGGER" '16
                                GetSQLScript = "SELECT 'CREATE OR REPLACE TRIGGER ' || OWNER || '.' || TRIGGER_NAME ||  " & _
                                    "CHR(10) || CASE WHEN TRIGGER_TYPE LIKE '%BEFORE%' THEN 'BEFORE ' WHEN TRIGGER_TYPE LIKE '%AFTER%' THEN 'AFTER ' ELSE 'INSTEAD OF ' " & _
                                        " END || TRIGGERING_EVENT || " & _
                                    "CHR(10) || 'ON ' || CASE WHEN BASE_OBJECT_TYPE LIKE '%DATABASE%' THEN 'DATABASE' ELSE OWNER || '.' || TABLE_NAME END || " & _
                                    "CASE WHEN NVL(WHEN_CLAUSE,' ') <> ' ' THEN ' WHEN (' || WHEN_CLAUSE || ')' ELSE CASE WHEN  BASE_OBJECT_TYPE = 'TABLE' THEN CHR(10)  " & _
                                        "|| REFERENCING_NAMES || CHR(10) || 'FOR EACH ROW' ELSE '' END END  " & _
                                        "|| CHR(10) || CHR(10) AS A, TRIGGER_BODY AS B, CHR(10) || '/' || CHR(10) AS C, CASE WHEN STATUS = 'DISABLED' THEN  " & _
                                    "'ALTER TRIGGER ' || OWNER || '.' || TRIGGER_NAME || ' DISABLE' || CHR(10) || '/' || CHR(10) ELSE '' END AS D "
                                GetSQLScript &= "FROM  " & _OraObjAccess & "TRIGGERS I  " & _
                                    "WHERE TRIGGER_NAME = '" & _FileName & "' AND OWNER = '" & _OwnerName & "'"


                            Case "SYNONYM" '17
                                ' PUBLIC is matched without regard to case through ToUpper.
                                ' Private synonyms get DROP and CREATE with owner-qualified names.
                                ' Public ones get CREATE PUBLIC SYNONYM with the names in double
                                ' quotes; each doubled quote in the VB literal becomes one double
                                ' quote in the SQL text.
                                If _OwnerName.ToUpper <> "PUBLIC" Then
                                    GetSQLScript = "SELECT 'DROP SYNONYM ' || OWNER || '.' || SYNONYM_NAME || '' || CHR(10) || '/'  " & _
                                                " || CHR(10) || 'CREATE SYNONYM ' || OWNER || '.' || SYNONYM_NAME || CHR(10) || '    FOR '  " & _
                                                " || TABLE_OWNER || '.' || TABLE_NAME || '' || CHR(10) || '/' || CHR(10) AS A"
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SYNONYMS I WHERE SYNONYM_NAME = '" & _FileName & "' AND OWNER = '" & _OwnerName & "'"
                                Else
                                    GetSQLScript = "SELECT 'DROP SYNONYM ""' || OWNER || '"".""' || SYNONYM_NAME || '""' || CHR(10) || '/' " & _
                                                  " || CHR(10) || 'CREATE PUBLIC SYNONYM ""' || SYNONYM_NAME || '""' || CHR(10) || '    FOR '  " & _
                                                  " || TABLE_OWNER || '.""' || TABLE_NAME || '""' || CHR(10) || '/' || CHR(10) AS A"
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SYNONYMS I WHERE SYNONYM_NAME = '" & _FileName & "' AND OWNER = '" & _OwnerName & "'"
                                End If


                            Case "SEQUENCE" '18
                                ' START WITH takes LAST_NUMBER, so the recreated sequence starts
                                ' from the value the dictionary holds now. NOMAXVALUE is written
                                ' only when MAX_VALUE equals the long literal in the CASE; any
                                ' other value prints MAXVALUE and the number. A CACHE_SIZE of 0
                                ' gives NOCACHE.
                                GetSQLScript = "SELECT A,B,C FROM (SELECT 'DROP SEQUENCE ' || SEQUENCE_OWNER || '.' || SEQUENCE_NAME || '' || CHR(10) || '/'  " & _
                                    " || CHR(10) || 'CREATE SEQUENCE ' || SEQUENCE_OWNER || '.' || SEQUENCE_NAME || CHR(10) || '    START WITH ' " & _
                                    " || LAST_NUMBER || CHR(10) || '    INCREMENT BY ' || INCREMENT_BY || CHR(10) || '    MINVALUE ' || MIN_VALUE " & _
                                    " || CHR(10) || '    ' || CASE WHEN MAX_VALUE = '999999999999999999999999999' THEN 'NOMAXVALUE' " & _
                                    " ELSE 'MAXVALUE ' || MAX_VALUE END || CHR(10) || '    ' || CASE WHEN CYCLE_FLAG = 'N' THEN 'NOCYCLE' ELSE 'CYCLE' END || " & _
                                    " CHR(10) || '    ' || CASE WHEN CACHE_SIZE > 0 THEN 'CACHE ' || CACHE_SIZE ELSE 'NOCACHE' END || " & _
                                    " CHR(10) || '    ' || CASE WHEN ORDER_FLAG = 'N' THEN 'NOORDER ' ELSE 'ORDER' END || CHR(10) || '/' || CHR(10) "
                                GetSQLScript &= " AS A , '' AS B, '' AS C, 0 AS LINE FROM  " & _OraObjAccess & "SEQUENCES I WHERE SEQUENCE_NAME = '" & _FileName & "' AND SEQUENCE_OWNER = '" & _OwnerName & "' "
                                ' INCLUDE_GRANTS in _ObjectName adds grant rows, with the usual
                                ' TABLE_SCHEMA or OWNER switch.
                                If _ObjectName = "INCLUDE_GRANTS" Then
                                    If _OraObjAccess = "ALL_" Then
                                        GetSQLScript &= " UNION SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || " & _
                                        " CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS C, "
                                        GetSQLScript &= " 999999 AS LINE FROM  " & _OraObjAccess & "TAB_PRIVS WHERE TABLE_SCHEMA = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    Else
                                        GetSQLScript &= " UNION SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || " & _
                                        " CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10) || '/' || CHR(10) AS C, "
                                        GetSQLScript &= " 999999 AS LINE FROM  " & _OraObjAccess & "TAB_PRIVS WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    End If
                                End If
                                GetSQLScript &= ") ORDER BY LINE "

                            ' Stored PL/SQL source. The plural label from the caller is mapped to
                            ' the singular TYPE used by the SOURCE view, so PACKAGE BODIES looks
                            ' up PACKAGE BODY.
                            Case "PROCEDURES", "FUNCTIONS", "PACKAGES", "PACKAGE BODIES" '19
                                lMidType = ""
                                Select Case _ObjectType
                                    Case "PROCEDURES"
                                        lMidType = "PROCEDURE"
                                    Case "FUNCTIONS"
                                        lMidType = "FUNCTION"
                                    Case "PACKAGES"
                                        lMidType = "PACKAGE"
                                    Case "PACKAGE BODIES"
                                        lMidType = "PACKAGE BODY"
                                End Select

                                GetSQLScript = "SELECT A, B, C FROM ( "
                                GetSQLScript &= "SELECT TEXT AS A, '' AS B,'' AS C, LINE FROM  " & _OraObjAccess & "SOURCE I WHERE NAME = '" & _FileName & "'  "
                                GetSQLScript &= "AND I.TYPE = '" & lMidType & "' AND I.owner = '" & _OwnerName & "' "
                                GetSQLScript &= "UNION "
                                GetSQLScript &= "SELECT CHR(10) || '/' || CHR(10) AS A, '' AS B, '' AS C, 999995 AS LINE  FROM DUAL "
                                If _ObjectName = "INCLUDE_GRANTS" Then
                                    If _OraObjAccess = "ALL_" Then
                                        GetSQLScript &= " UNION SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || TABLE_SCHEMA || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10)  " & _
                                                        "|| '/' || CHR(10) AS C, 999999 AS LINE FROM  " & _OraObjAccess & "TAB_PRIVS  "
                                        GetSQLScript &= "WHERE TABLE_SCHEMA = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    Else
                                        GetSQLScript &= "UNION SELECT 'GRANT ' || PRIVILEGE AS A, ' ON ' || OWNER || '.' || TABLE_NAME || ' TO ' AS B, GRANTEE || CASE WHEN GRANTABLE = 'YES' THEN ' WITH GRANT OPTION' ELSE '' END || CHR(10)  " & _
                                                        "|| '/' || CHR(10) AS C, 999999 AS LINE FROM  " & _OraObjAccess & "TAB_PRIVS  "
                                        GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' AND TABLE_NAME = '" & _FileName & "'"
                                    End If
                                End If
                                ' Only A, B and C leave the outer query; LINE is used only for
                                ' sorting.
                                GetSQLScript &= ")ORDER BY LINE "

                        End Select
                    ' Columns of one table in column order: the name, the formatted type padded or
                    ' cut to 21 characters, and NULL or NOT NULL.
                    Case "TABLE_TREE_COLUMNS"
                        GetSQLScript = "SELECT COLUMN_NAME AS A, "
                        GetSQLScript &= "SUBSTR(RPAD((CASE  "
                        GetSQLScript &= "WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')'  "
                        GetSQLScript &= "WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) >0  OR NVL(DATA_SCALE,0) >0)  "
                        GetSQLScript &= "    THEN DATA_TYPE || '(' || NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')'  "
                        GetSQLScript &= "ELSE DATA_TYPE END),21),1,21) AS B, "
                        GetSQLScript &= "CASE WHEN NULLABLE = 'Y' THEN 'NULL' ELSE 'NOT NULL' END AS C "
                        GetSQLScript &= "FROM  " & _OraObjAccess & "TAB_COLUMNS C "
                        GetSQLScript &= "WHERE OWNER = '" & _OwnerName & "' "
                        GetSQLScript &= "AND TABLE_NAME = '" & _FileName & "' ORDER BY COLUMN_ID"
                    ' Members of the package named in _FileName, labelled FUNCTION or PROCEDURE
                    ' and sorted by label, then name. DISTINCT folds overloads and repeated
                    ' argument rows into one entry.
                    Case "PACKAGE_TREE_NAMES"
                        GetSQLScript = " SELECT DISTINCT A, B FROM ( "
                        ' ARGUMENTS stores a function's return value at POSITION 0, so a row there
                        ' marks a function.
                        GetSQLScript &= " SELECT A.OBJECT_NAME A, 'FUNCTION' B FROM " & _OraObjAccess & "ARGUMENTS A WHERE A.PACKAGE_NAME = '" & _FileName & "' AND A.OWNER = '" & _OwnerName & "' AND A.POSITION = 0 "
                        GetSQLScript &= " UNION "
                        GetSQLScript &= " SELECT A.OBJECT_NAME A, 'PROCEDURE' B"
                        GetSQLScript &= " FROM " & _OraObjAccess & "ARGUMENTS A WHERE A.PACKAGE_NAME = '" & _FileName & "' AND A.OWNER = '" & _OwnerName & "'"
                        ' At POSITION 1, SEQUENCE <= POSITION keeps only members whose first entry
                        ' is that argument. A function's first entry is its return value, so
                        ' functions are not listed again as procedures.
                        GetSQLScript &= " AND A.POSITION = 1 AND A.SEQUENCE <= A.POSITION "
                        GetSQLScript &= " )"
                        GetSQLScript &= " ORDER BY B, A "

                    ' Lists one kind of object for a browsing tree, chosen by _ObjectType. The
                    ' owner value All Objects switches a branch to every schema outside the
                    ' unwanted list and prefixes names with their owner. When _ObjViewCount is
                    ' View, one column headed with the kind's name comes back. Otherwise the
                    ' columns are name, tagname and status, where tagname joins owner and name
                    ' with _ObjectDelimiter.
                    Case "TREE" '22
                        Select Case _ObjectType
                            Case "Schemas"
                                ' This branch takes its prefix from gOraObjAccess rather than from
                                ' the _OraObjAccess argument.
                                GetSQLScript = "SELECT USERNAME AS ""Schemas"" FROM " & gOraObjAccess & "USERS WHERE "
                                ' PUBLIC is excluded along with the unwanted users.
                                GetSQLScript &= " USERNAME NOT IN ('PUBLIC', " & _OraUnwantedUsers & ")"
                                ' Only users that own at least one object are listed.
                                GetSQLScript &= " AND USERNAME IN (SELECT DISTINCT OWNER FROM " & gOraObjAccess & "OBJECTS) ORDER BY 1"
                            Case "Tables" '1
                                ' With All Objects and delimiter ~, table EMP of owner APP gives
                                ' name APP.EMP and tagname APP~EMP. For a single owner the name is
                                ' just EMP, and status is always '' for tables.
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT OWNER || '.' || TABLE_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Tables"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If

                                    ' The extra columns appear only when the list is not shown as
                                    ' a view heading, so the column count depends on
                                    ' _ObjViewCount.
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , OWNER || '" & _ObjectDelimiter & "' || TABLE_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "TABLES WHERE OWNER NOT IN (" & _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT TABLE_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS Tables "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If

                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , OWNER || '" & _ObjectDelimiter & "' || TABLE_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "TABLES WHERE OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Constraints of type P on tables. The name is TABLE.CONSTRAINT, with
                            ' the owner in front for All Objects, and status is the constraint's
                            ' STATUS. The single-owner form keeps the unwanted-owner filter next
                            ' to the owner test.
                            Case "Primary Keys" '2
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT C.OWNER || '.' || C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Primary Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                    _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'P' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Primary Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                    _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'P' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                        " C.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Foreign keys (type R), in the same shape as the primary-key list.
                            Case "Foreign Keys" '3
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT C.OWNER || '.' || C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Foreign Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                    _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'R' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER "
                                    GetSQLScript &= " ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Foreign Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                    _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'R' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                        " C.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Unique keys (type U), in the same shape as the primary-key list.
                            Case "Unique Keys" '4
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT C.OWNER || '.' || C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Unique Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, c.status status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'U' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Unique Keys"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, c.status status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'U' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                        " C.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If

                            ' Check constraints (type C), in the same shape. Oracle also records
                            ' NOT NULL column rules as type C, so those appear here too.
                            Case "Check Constraints" '5
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT C.OWNER || '.' || C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Check Constraints"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'C' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT C.TABLE_NAME || '.' || C.CONSTRAINT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Check Constraints"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , C.OWNER || '" & _ObjectDelimiter & "' || C.TABLE_NAME || '" & _ObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname, C.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'C' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                        " C.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' IND_COLUMNS has one row per indexed column, so DISTINCT folds a
                            ' multi-column index into one row. The NOT EXISTS skips indexes named
                            ' after a constraint on the same table.
                            Case "Indexes" '6
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT C.INDEX_OWNER || '.' || c.table_name || '.' || c.index_name "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Indexes"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        ' In the non-View form, status comes before tagname here,
                                        ' the reverse of most other branches.
                                        GetSQLScript &= " , I.STATUS status, C.INDEX_OWNER || '" & _ObjectDelimiter & "' || c.table_name || '" & _ObjectDelimiter & "' || c.index_name AS tagname "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS c,  " & _OraObjAccess & "TABLES T "
                                    GetSQLScript &= " WHERE I.OWNER = C.INDEX_OWNER AND I.INDEX_NAME = C.INDEX_NAME AND I.TABLE_NAME = C.TABLE_NAME AND T.TABLE_NAME = C.TABLE_NAME AND c.table_owner = t.owner " & _
                                     " AND NOT EXISTS (SELECT CONSTRAINT_NAME FROM  " & _OraObjAccess & "CONSTRAINTS I WHERE C.TABLE_NAME = I.TABLE_NAME AND C.TABLE_OWNER = I.OWNER AND I.CONSTRAINT_NAME = C.INDEX_NAME) AND C.INDEX_OWNER NOT IN (" & _OraUnwantedUsers & ") ORDER BY 1"


                                Else
                                    GetSQLScript = "SELECT DISTINCT c.table_name || '.' || c.index_name "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Indexes"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , I.STATUS status, C.INDEX_OWNER || '" & _ObjectDelimiter & "' || c.table_name || '" & _ObjectDelimiter & "' || c.index_name AS tagname "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS c,  " & _OraObjAccess & "TABLES T "
                                    GetSQLScript &= " WHERE I.OWNER = C.INDEX_OWNER AND I.INDEX_NAME = C.INDEX_NAME AND I.TABLE_NAME = C.TABLE_NAME AND T.TABLE_NAME = C.TABLE_NAME AND c.table_owner = t.owner AND c.index_owner = '" & _OwnerName & "'" & _
                                        " AND NOT EXISTS (SELECT CONSTRAINT_NAME FROM  " & _OraObjAccess & "CONSTRAINTS I WHERE C.TABLE_NAME = I.TABLE_NAME AND C.TABLE_OWNER = I.OWNER AND I.CONSTRAINT_NAME = C.INDEX_NAME) ORDER BY 1"

                                End If
                            Case "Views" '7
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = " SELECT O.OWNER || '.' || O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Views"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME AS tagname, O.STATUS AS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'VIEW' AND O.OWNER NOT IN (" & _OraUnwantedUsers & ") ORDER BY 1"

                                Else
                                    GetSQLScript = "SELECT O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Views"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME AS tagname, O.STATUS AS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OWNER = '" & _OwnerName & "' AND O.OBJECT_TYPE = 'VIEW' ORDER BY 1"

                                End If
                            ' Only triggers on a table of the same owner are listed, because the
                            ' query joins TABLES. Status comes from OBJECTS and, as with Indexes,
                            ' precedes tagname.
                            Case "Triggers" '8
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT I.OWNER || '.' || I.TABLE_NAME || '.' || I.trigger_name "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Triggers"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.STATUS status, I.OWNER || '" & _ObjectDelimiter & "' || I.TABLE_NAME || '" & _ObjectDelimiter & "' || I.trigger_name AS tagname "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "TRIGGERS I,  " & _OraObjAccess & "TABLES T, " & _OraObjAccess & "OBJECTS O WHERE O.OWNER = I.OWNER AND O.OBJECT_NAME = I.TRIGGER_NAME AND O.OBJECT_TYPE = 'TRIGGER' AND T.TABLE_NAME = I.TABLE_NAME AND I.OWNER = T.OWNER AND O.OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT DISTINCT I.TABLE_NAME || '.' || I.trigger_name "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Triggers"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.STATUS status, I.OWNER || '" & _ObjectDelimiter & "' || I.TABLE_NAME || '" & _ObjectDelimiter & "' || I.trigger_name AS tagname "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "TRIGGERS I, " & _OraObjAccess & "TABLES T, " & _OraObjAccess & "OBJECTS O WHERE O.OWNER = I.OWNER AND O.OBJECT_NAME = I.TRIGGER_NAME AND O.OBJECT_TYPE = 'TRIGGER' AND T.TABLE_NAME = I.TABLE_NAME AND I.OWNER = T.OWNER AND I.owner = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Procedures come from OBJECTS by type, so an object with no stored
                            ' source lines is still listed.
                            Case "Procedures" '9
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT O.OWNER || '.' || O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Procedures"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PROCEDURE' AND O.OWNER NOT IN (" & _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT DISTINCT O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Procedures"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PROCEDURE' AND O.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Synonyms carry no status, so status is ''. With All Objects, public
                            ' synonyms appear under the PUBLIC owner unless that owner is in the
                            ' unwanted list.
                            Case "Synonyms" '10
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT I.OWNER || '.' || I.SYNONYM_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Synonyms"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , I.OWNER || '" & _ObjectDelimiter & "' || I.SYNONYM_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SYNONYMS I WHERE I.OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT I.SYNONYM_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Synonyms"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , I.OWNER || '" & _ObjectDelimiter & "' || I.SYNONYM_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SYNONYMS I WHERE I.OWNER= '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Sequences are keyed by SEQUENCE_OWNER, not OWNER, and their status
                            ' is ''.
                            Case "Sequences" '11
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT I.SEQUENCE_OWNER || '.' || I.SEQUENCE_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Sequences"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , I.SEQUENCE_OWNER || '" & _ObjectDelimiter & "' || I.SEQUENCE_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SEQUENCES I  WHERE I.SEQUENCE_OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"

                                Else
                                    GetSQLScript = "SELECT I.SEQUENCE_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Sequences"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , I.SEQUENCE_OWNER || '" & _ObjectDelimiter & "' || I.SEQUENCE_NAME AS tagname, '' status "
                                    End If
                                    GetSQLScript &= " FROM  " & _OraObjAccess & "SEQUENCES I WHERE I.SEQUENCE_OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Functions come from OBJECTS by type, in the same shape as the
                            ' procedures list.
                            Case "Functions" '12
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT O.OWNER || '.' || O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Functions"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'FUNCTION' AND O.OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT DISTINCT O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " AS ""Functions"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'FUNCTION' AND O.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Package specifications are listed by type PACKAGE, in the same shape
                            ' as the procedures list.
                            Case "Packages" '13
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT O.OWNER || '.' || O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Packages"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PACKAGE' AND O.OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT DISTINCT O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Packages"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PACKAGE' AND O.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If
                            ' Package bodies are listed by type PACKAGE BODY, in the same shape as
                            ' the procedures list.
                            Case "Package Bodies" '15
                                If _OwnerName = "All Objects" Then
                                    GetSQLScript = "SELECT DISTINCT O.OWNER || '.' || O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Package Bodies"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= " , O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PACKAGE BODY' AND O.OWNER NOT IN (" & _
                                        _OraUnwantedUsers & ") ORDER BY 1"
                                Else
                                    GetSQLScript = "SELECT DISTINCT O.OBJECT_NAME "
                                    If _ObjViewCount = "View" Then
                                        GetSQLScript &= " ""Package Bodies"" "
                                    Else
                                        GetSQLScript &= " AS name "
                                    End If
                                    If _ObjViewCount <> "View" Then
                                        GetSQLScript &= ", O.OWNER || '" & _ObjectDelimiter & "' || O.OBJECT_NAME tagname, O.STATUS status "
                                    End If
                                    GetSQLScript &= " FROM " & _OraObjAccess & "OBJECTS O WHERE O.OBJECT_TYPE = 'PACKAGE BODY' AND O.OWNER = '" & _OwnerName & "' ORDER BY 1"
                                End If


                            ' Roles and users ignore the owner value and list everything the
                            ' prefixed view returns.
                            Case "Roles"
                                GetSQLScript = "SELECT ROLE "
                                If _ObjViewCount = "View" Then
                                    GetSQLScript &= " ""Roles"" "
                                Else
                                    GetSQLScript &= " AS name "
                                End If
                                If _ObjViewCount <> "View" Then
                                    GetSQLScript &= " , ROLE tagname, '' status "
                                End If
                                GetSQLScript &= " FROM " & _OraObjAccess & "ROLES ORDER BY 1"
                            Case "Users"
                                GetSQLScript = "SELECT USERNAME "
                                If _ObjViewCount = "View" Then
                                    GetSQLScript &= " ""Users"" "
                                Else
                                    GetSQLScript &= " AS name "
                                End If
                                If _ObjViewCount <> "View" Then
                                    GetSQLScript &= " , USERNAME tagname, '' status "
                                End If
                                GetSQLScript &= " FROM " & _OraObjAccess & "USERS ORDER BY 1"
                            ' Uses the same member query as PACKAGE_TREE_NAMES, but takes the
                            ' package name from _ObjectName instead of _FileName.
                            Case "Packages_Level_4"
                                GetSQLScript = " SELECT DISTINCT A, B FROM ( "
                                GetSQLScript &= " SELECT A.OBJECT_NAME A, 'FUNCTION' B FROM " & _OraObjAccess & "ARGUMENTS A WHERE A.PACKAGE_NAME = '" & _ObjectName & "' AND A.OWNER = '" & _OwnerName & "' AND A.POSITION = 0 "
                                GetSQLScript &= " UNION "
                                GetSQLScript &= " SELECT A.OBJECT_NAME A, 'PROCEDURE' B"
                                GetSQLScript &= " FROM " & _OraObjAccess & "ARGUMENTS A WHERE A.PACKAGE_NAME = '" & _ObjectName & "' AND A.OWNER = '" & _OwnerName & "'"
                                GetSQLScript &= " AND A.POSITION = 1 AND A.SEQUENCE <= A.POSITION "
                                GetSQLScript &= " )"
                                GetSQLScript &= " ORDER BY B, A "
                        End Select
                    ' Owner list for the top of the tree: users that own objects, minus PUBLIC and
                    ' the unwanted users, plus one fixed extra row.
                    Case "TREE_DB" '23

                        GetSQLScript = "SELECT * FROM ( "
                        GetSQLScript &= "SELECT USERNAME AS name FROM " & _OraObjAccess & "USERS WHERE "
                        GetSQLScript &= " USERNAME NOT IN ('PUBLIC', " & _OraUnwantedUsers & ") "
                        GetSQLScript &= " AND (USERNAME IN (SELECT DISTINCT OWNER FROM " & _OraObjAccess & "OBJECTS)) "

                        ' The extra row is a fixed marker name that is not read from the
                        ' dictionary. With binary ordering its leading zeros sort it ahead of
                        ' names that start with letters.
                        GetSQLScript &= " UNION SELECT '000_ORA_ALL_OBJECTS_DBGET' AS name FROM DUAL "

                        ' Wrapping the UNION lets the ORDER BY use the shared column alias name.
                        GetSQLScript &= " ) ORDER BY name "
                    ' Returns one row per object kind, with the count written into the label, such
                    ' as Tables (12). Each of the fourteen parts is one aggregate row, so fourteen
                    ' rows come back, in no stated order. Procedures, functions and packages are
                    ' counted as distinct names in SOURCE, while the TREE lists read OBJECTS.
                    Case "GET_OBJECT_COUNT" '24
                        ' 6
                        If _OwnerName = "All Objects" Then
                            GetSQLScript = "SELECT 'Tables ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "TABLES WHERE OWNER NOT IN (" & _OraUnwantedUsers & ") UNION "
                            GetSQLScript &= " SELECT 'Primary Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'P' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER " & _
                                " UNION "

                            GetSQLScript &= " SELECT 'Foreign Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                                                _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'R' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER UNION "

                            GetSQLScript &= " SELECT 'Unique Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _
                                                _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'U' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER " & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Check Constraints ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _
                                               _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'C' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER UNION "

                            ' Indexes are counted as distinct TABLE.INDEX pairs, which matches how
                            ' the tree list folds multi-column indexes.
                            GetSQLScript &= " SELECT 'Indexes ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT c.table_name || '.' || c.index_name AS name FROM  " & _
                                             _OraObjAccess & "IND_COLUMNS c,  " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND c.table_owner = t.owner" & _
                                            " and NOT EXISTS (SELECT CONSTRAINT_NAME FROM  " & _OraObjAccess & "CONSTRAINTS I WHERE C.TABLE_NAME = I.TABLE_NAME AND C.TABLE_OWNER NOT IN (" _
                                            & _OraUnwantedUsers & ") AND C.TABLE_OWNER = I.OWNER AND I.CONSTRAINT_NAME = C.INDEX_NAME) AND C.INDEX_OWNER NOT IN (" & _OraUnwantedUsers & ") )" & _
                                              " UNION "

                            GetSQLScript &= " SELECT 'Views ' || '(' || COUNT(*) || ')' AS nCOUNT " & _
                                            " FROM  " & _OraObjAccess & "VIEWS I WHERE I.OWNER NOT IN (" & _OraUnwantedUsers & ") " & _
                             " UNION "

                            GetSQLScript &= " SELECT 'Triggers ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT I.TABLE_NAME || '.' || I.trigger_name AS name FROM  " & _OraObjAccess & "TRIGGERS I, " & _
                                                _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = I.TABLE_NAME AND T.OWNER = I.OWNER AND T.OWNER NOT IN (" & _OraUnwantedUsers & ")) UNION "
                            ' 7
                            GetSQLScript &= " SELECT 'Procedures ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT I.NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PROCEDURE' AND I.OWNER NOT IN (" & _OraUnwantedUsers & ") ) UNION "
                            ' 10
                            GetSQLScript &= " SELECT 'Synonyms ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "SYNONYMS I WHERE I.OWNER NOT IN (" & _OraUnwantedUsers & ")  UNION "
                            ' 11
                            GetSQLScript &= " SELECT 'Sequences ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "SEQUENCES I WHERE I.SEQUENCE_OWNER NOT IN (" & _OraUnwantedUsers & ")" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Functions ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'FUNCTION' AND I.OWNER NOT IN (" & _OraUnwantedUsers & ") ) UNION "
                            ' 13
                            GetSQLScript &= " SELECT 'Packages ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PACKAGE' AND I.OWNER NOT IN (" & _OraUnwantedUsers & ") ) UNION "
                            ' 15
                            GetSQLScript &= " SELECT 'Package Bodies ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PACKAGE BODY' AND I.OWNER NOT IN (" & _OraUnwantedUsers & ") ) "

                        Else
                            ' The single-owner counts keep the unwanted-owner filter on the
                            ' constraint parts as well as the exact owner test.
                            GetSQLScript = "SELECT 'Tables ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "TABLES WHERE OWNER = '" & _OwnerName & "' UNION "
                            GetSQLScript &= " SELECT 'Primary Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                            _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'P' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                " C.OWNER = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Foreign Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM " & _OraObjAccess & "CONSTRAINTS C,  " & _
                            _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'R' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                " C.OWNER = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Unique Keys ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _
                            _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'U' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                " C.OWNER = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Check Constraints ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "CONSTRAINTS C, " & _
                            _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND C.CONSTRAINT_TYPE = 'C' AND C.OWNER NOT IN (" & _OraUnwantedUsers & ") AND T.OWNER = C.OWNER AND " & _
                                " C.OWNER = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Indexes ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT c.table_name || '.' || c.index_name AS name FROM  " & _
                            _OraObjAccess & "IND_COLUMNS c,  " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = C.TABLE_NAME AND c.table_owner = t.owner and c.index_owner = '" & _OwnerName & "'" & _
                            " AND NOT EXISTS (SELECT CONSTRAINT_NAME FROM  " & _OraObjAccess & "CONSTRAINTS I WHERE C.TABLE_NAME = I.TABLE_NAME AND C.TABLE_OWNER = I.OWNER AND I.CONSTRAINT_NAME = C.INDEX_NAME))" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Views ' || '(' || COUNT(*) || ')' AS nCOUNT " & _
                            " FROM  " & _OraObjAccess & "VIEWS I WHERE I.owner = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Triggers ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT I.TABLE_NAME || '.' || I.trigger_name AS name FROM  " & _
                                                _OraObjAccess & "TRIGGERS I,  " & _OraObjAccess & "TABLES T WHERE T.TABLE_NAME = I.TABLE_NAME AND T.OWNER = I.OWNER AND I.owner = '" & _OwnerName & "') UNION "

                            GetSQLScript &= " SELECT 'Procedures ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT I.NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PROCEDURE' AND I.owner = '" & _OwnerName & "') UNION "

                            GetSQLScript &= " SELECT 'Synonyms ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "SYNONYMS I WHERE I.OWNER= '" & _OwnerName & "' UNION "

                            GetSQLScript &= " SELECT 'Sequences ' || '(' || COUNT(*) || ')' AS nCOUNT FROM  " & _OraObjAccess & "SEQUENCES I WHERE I.SEQUENCE_OWNER = '" & _OwnerName & "'" & _
                             " UNION "
                            GetSQLScript &= " SELECT 'Functions ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'FUNCTION' AND I.owner = '" & _OwnerName & "') UNION "

                            GetSQLScript &= " SELECT 'Packages ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PACKAGE' AND I.owner = '" & _OwnerName & "') UNION "

                            GetSQLScript &= " SELECT 'Package Bodies ' || '(' || COUNT(*) || ')' AS nCOUNT FROM (SELECT DISTINCT NAME FROM  " & _OraObjAccess & "SOURCE I WHERE I.TYPE = 'PACKAGE BODY' AND I.owner = '" & _OwnerName & "') "

                        End If
                    Case "LIST_COLUMNS_GENERATE"
                        'for both ERD and SQL independent 09282008 DEPRECATED
                        If _OwnerName <> "" Then
                            ' Column name, formatted type and Yes/No nullability for the table
                            ' named in _ObjectName.
                            GetSQLScript = "SELECT COLUMN_NAME name, CASE WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')' " & _
                            "WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) > 0 OR NVL(DATA_SCALE,0) >0) THEN DATA_TYPE || '(' " & _
                            "|| NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')' " & _
                            "ELSE DATA_TYPE END as data_type, " & _
                            "CASE WHEN NULLABLE = 'Y' THEN 'Yes' ELSE 'No' END as IsNull " & _
                            "FROM " & _OraObjAccess & "TAB_COLUMNS C WHERE OWNER = '" & _
                            _OwnerName & "' AND TABLE_NAME = '" & _ObjectName & "' ORDER BY COLUMN_ID"
                        Else
                            ' Without an owner the table name is matched in every schema.
                            ' Same-named tables of several owners then end up in one list, sorted
                            ' only by COLUMN_ID.
                            GetSQLScript = "SELECT COLUMN_NAME name, CASE WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')' " & _
                            "WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) > 0 OR NVL(DATA_SCALE,0) >0) THEN DATA_TYPE || '(' " & _
                            "|| NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')' " & _
                            "ELSE DATA_TYPE END as data_type, " & _
                            "CASE WHEN NULLABLE = 'Y' THEN 'Yes' ELSE 'No' END as IsNull " & _
                            "FROM " & _OraObjAccess & "TAB_COLUMNS C WHERE TABLE_NAME = '" & _
                            _ObjectName & "' ORDER BY COLUMN_ID"
                        End If
                    ' Column names and raw DATA_TYPE for the table in _ObjectName.
                    Case "LIST_COLUMNS" 'for both ERD and SQL independent 09282008
                        If _OwnerName <> "" Then
                            GetSQLScript = "SELECT COLUMN_NAME name, DATA_TYPE as data_type " & _
                            "FROM " & _OraObjAccess & "TAB_COLUMNS C WHERE OWNER = '" & _
                            _OwnerName & "' AND TABLE_NAME = '" & _ObjectName & "' ORDER BY COLUMN_ID"
                        Else
                            ' Without an owner, the owner and table name are returned too and the
                            ' sort starts with them. Same-named tables in different schemas can
                            ' then be told apart.
                            GetSQLScript = "SELECT OWNER owner, TABLE_NAME tblname, COLUMN_NAME name, DATA_TYPE as data_type " & _
                            "FROM " & _OraObjAccess & "TAB_COLUMNS C WHERE TABLE_NAME = '" & _
                            _ObjectName & "' ORDER BY OWNER, TABLE_NAME, COLUMN_ID"
                        End If
                    ' Data-dictionary rows for the owner's tables, optionally limited to the names
                    ' in _ObjectName. There is one Table row per column and, unless gERDProcessing
                    ' is set, one Trigger row per trigger. Both parts return the same eight
                    ' columns so they can be UNIONed, and the outer NVLs turn NULL text into a
                    ' single space.
                    Case "DICTIONARY_MAIN"
                        ' ORDER BY pName, pType, pOrder puts the columns of table EMP (pName EMP,
                        ' pOrder 1..n) first, then its trigger T1, whose pName EMP.T1 sorts right
                        ' after EMP.
                        GetSQLScript = "SELECT NVL(pType,' ') AS pType, NVL(pName,' ') AS pName, pOrder, NVL(pColName,' ') AS pColName, "
                        GetSQLScript &= "NVL(pColType,' ') AS pColType,  NVL(pColNul,' ') AS pColNul, NVL(pPKey,' ') AS pPKey, "
                        GetSQLScript &= "NVL(pFKey,' ') AS pFKey "
                        GetSQLScript &= "FROM (  "
                        '1
                        GetSQLScript &= "SELECT 'Table' AS pType, C.TABLE_NAME AS pName, C.COLUMN_ID AS pOrder, C.COLUMN_NAME AS pColName, "
                        GetSQLScript &= "CASE WHEN C.DATA_TYPE LIKE '%CHAR%' THEN C.DATA_TYPE || '(' || CHAR_LENGTH || ')' "
                        GetSQLScript &= "WHEN C.DATA_TYPE = 'NUMBER' AND (NVL(C.DATA_PRECISION,0) >0  OR NVL(C.DATA_SCALE,0) >0) "
                        GetSQLScript &= "THEN C.DATA_TYPE || '(' || NVL(TO_CHAR(C.DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(C.DATA_SCALE),'*') || ')' "
                        GetSQLScript &= "ELSE C.DATA_TYPE END AS pColType,  "
                        ' pColNul is '' for nullable columns, which the outer NVL shows as a
                        ' single space, and ' Not Null' otherwise.
                        GetSQLScript &= "CASE WHEN C.NULLABLE = 'Y' THEN '' ELSE ' Not Null' END AS pColNul, "
                        GetSQLScript &= "'' || ( "
                        ' The scalar subquery must return at most one row per column. MIN folds
                        ' a column in several primary or unique key indexes into one value, and
                        ' 'Primary Key' sorts before 'Unique Key'.
                        GetSQLScript &= "SELECT MIN(CASE WHEN C1.CONSTRAINT_TYPE = 'P' THEN 'Primary Key' WHEN C1.CONSTRAINT_TYPE = 'U' "
                        GetSQLScript &= "THEN 'Unique Key' ELSE '' END) "
                        GetSQLScript &= "FROM " & _OraObjAccess & "CONSTRAINTS C1, " & _OraObjAccess & "INDEXES I, " & _OraObjAccess & "IND_COLUMNS K   "
                        GetSQLScript &= "WHERE (C1.CONSTRAINT_TYPE = 'P' OR C1.CONSTRAINT_TYPE = 'U') "
                        GetSQLScript &= "AND I.TABLE_NAME = C1.TABLE_NAME AND I.TABLE_OWNER = C1.OWNER "
                        GetSQLScript &= "AND I.INDEX_NAME = C1.CONSTRAINT_NAME AND K.INDEX_NAME = I.INDEX_NAME "
                        GetSQLScript &= "AND K.TABLE_NAME = C.TABLE_NAME "
                        GetSQLScript &= "AND K.TABLE_OWNER = C.OWNER  "
                        GetSQLScript &= "AND C1.TABLE_NAME = C.TABLE_NAME AND C1.OWNER = C.OWNER "
                        GetSQLScript &= "AND K.COLUMN_NAME = C.COLUMN_NAME) AS pPKey "

                        ' When either flag is set, pFKey is a constant empty value. The trigger
                        ' part also supplies '', so both parts line up.
                        If bUseDef Or gERDProcessing Then
                            GetSQLScript &= " , '' AS pFKey "
                        Else
                            ' Otherwise a scalar subquery builds FKEY:References
                            ' OWNER.TABLE.COLUMN from the parent index column at the same position
                            ' as this column in its foreign key. Like pPKey, it must return at
                            ' most one row per column for the statement to run.
                            GetSQLScript &= " , ''  || ( "
                            GetSQLScript &= "SELECT 'FKEY:References ' || C1.OWNER || '.' || C1.TABLE_NAME || '.' || K.COLUMN_NAME "
                            GetSQLScript &= "FROM " & _OraObjAccess & "CONSTRAINTS C2, "
                            GetSQLScript &= "" & _OraObjAccess & "CONS_COLUMNS CC, " & _OraObjAccess & "CONSTRAINTS C1, " & _OraObjAccess & "IND_COLUMNS K "
                            GetSQLScript &= "WHERE  "
                            GetSQLScript &= "K.COLUMN_POSITION = CC.POSITION   "
                            GetSQLScript &= "AND K.TABLE_NAME = C1.TABLE_NAME "
                            GetSQLScript &= "AND K.TABLE_OWNER = C1.OWNER  "
                            GetSQLScript &= "AND K.INDEX_NAME = C1.CONSTRAINT_NAME "
                            GetSQLScript &= "AND C1.OWNER = C2.R_OWNER "
                            GetSQLScript &= "AND C1.CONSTRAINT_NAME = C2.R_CONSTRAINT_NAME "
                            GetSQLScript &= "AND CC.TABLE_NAME = C.TABLE_NAME AND CC.OWNER = C.OWNER AND CC.CONSTRAINT_NAME = C2.CONSTRAINT_NAME "
                            GetSQLScript &= "AND CC.COLUMN_NAME = C.COLUMN_NAME "
                            GetSQLScript &= "AND C2.CONSTRAINT_TYPE = 'R' "
                            GetSQLScript &= "AND C2.TABLE_NAME = C.TABLE_NAME AND C2.OWNER = C.OWNER  "
                            GetSQLScript &= ") AS pFKey  "
                        End If
                        ' Joining TAB_COLUMNS to TABLES keeps view columns out of the dictionary.
                        GetSQLScript &= "FROM " & _OraObjAccess & "TAB_COLUMNS C, " & _OraObjAccess & "TABLES T "
                        GetSQLScript &= "WHERE T.OWNER = C.OWNER AND T.TABLE_NAME = C.TABLE_NAME "
                        GetSQLScript &= "AND T.OWNER = '" & _OwnerName & "'"
                        If _ObjectName <> "" Then
                            ' By this point OraLiteralList has turned a single table name into
                            ' "'EMP'" and several into "'EMP','DEPT'". A comma between two quotes,
                            ' with optional spaces, tells the two shapes apart. No quotes are added
                            ' here because the value already carries them.
                            If Regex.IsMatch(_ObjectName, "'\s*,\s*'") Then
                                ' The IN form is taken when the value holds two or more literals.
                                GetSQLScript &= " AND T.TABLE_NAME IN ( " & _ObjectName & " ) "
                            Else
                                GetSQLScript &= " AND T.TABLE_NAME = " & _ObjectName & ""
                            End If
                        End If
                        ' When gERDProcessing is set, trigger rows are left out.
                        If gERDProcessing = False Then
                            '2
                            GetSQLScript &= " UNION "
                            GetSQLScript &= "SELECT 'Trigger' AS pType, T.TABLE_NAME || '.' || I.trigger_name AS pName, "
                            ' pOrder 5000 is fixed for every trigger; pName is what separates the
                            ' trigger rows from the column rows.
                            GetSQLScript &= "5000 AS pOrder,  I.trigger_name AS pColName, "
                            GetSQLScript &= " CASE WHEN TRIGGER_TYPE LIKE '%BEFORE%' THEN 'BEFORE ' WHEN TRIGGER_TYPE LIKE '%AFTER%' THEN 'AFTER ' ELSE 'INSTEAD OF ' "
                            GetSQLScript &= " END || TRIGGERING_EVENT AS pColType, "
                            GetSQLScript &= " '' AS pColNul, '' AS pPKey, '' AS pFKey  "
                            GetSQLScript &= "FROM " & _OraObjAccess & "TRIGGERS I, " & _OraObjAccess & "TABLES T  "
                            GetSQLScript &= "WHERE T.TABLE_NAME = I.TABLE_NAME AND I.OWNER = T.OWNER "
                            GetSQLScript &= "AND I.owner = '" & _OwnerName & "'"
                            If _ObjectName <> "" Then
                                If Regex.IsMatch(_ObjectName, "'\s*,\s*'") Then
                                    GetSQLScript &= " AND T.TABLE_NAME IN ( " & _ObjectName & " ) "
                                Else
                                    GetSQLScript &= " AND T.TABLE_NAME = " & _ObjectName & ""
                                End If
                            End If
                        End If
                        ' The closing bracket wraps both parts, so the sort covers columns and
                        ' triggers together.
                        GetSQLScript &= ") ORDER BY pName,pType,pOrder "
                    Case "GET_SPID"
                        ' sys_context with userenv and sid returns the current session's id, under
                        ' the column name spid.
                        GetSQLScript = "select sys_context('userenv','sid') spid from dual"
                    ' One row per session from v$session, with quoted aliases that keep the
                    ' mixed-case headings. CPU is filled from that session's 'consistent gets'
                    ' statistic, looked up by name in v$statname. A blank username is shown as
                    ' <N/A>.
                    Case "SP_WHO" 'vers 4.3.1
                        GetSQLScript &= " SELECT "
                        GetSQLScript &= " sess.sid as ""Spid"", "
                        GetSQLScript &= " sess.status as ""Status"", "
                        GetSQLScript &= " CASE WHEN NVL(sess.username, ' ') = ' ' THEN '<N/A>' ELSE sess.username END as ""UserName"", "
                        GetSQLScript &= " sess.MACHINE as ""Client"", "
                        GetSQLScript &= "(SELECT value FROM v$sesstat WHERE v$sesstat.sid = sess.sid AND statistic# = (SELECT statistic# FROM v$statname WHERE name = 'consistent gets' ))  AS ""CPU"", "
                        GetSQLScript &= " sess.schemaname as ""Database"", "
                        GetSQLScript &= " sess.PROGRAM as ""Program"", "
                        GetSQLScript &= " sess.STATE AS ""Command"", "
                        GetSQLScript &= " sess.LOGON_TIME as ""LoggedIn"", "
                        GetSQLScript &= " NVL(TO_CHAR(sess.BLOCKING_INSTANCE),' ') as ""BlkInstance"", "
                        GetSQLScript &= " NVL(TO_CHAR(sess.SECONDS_IN_WAIT),' ') as ""SecsInWait"" " 'used to be blkspid
                        GetSQLScript &= " ,sess.MACHINE as ""Client"" "
                        GetSQLScript &= " FROM v$session sess "
                        ' ORDER BY 2 DESC sorts on the second column, Status.
                        GetSQLScript &= " ORDER BY 2 DESC"
                    Case "GET_ORA_OBJ_ACCESS" 'All_ objects have a faster query then CBO statistics
                        ' WHERE 1 = 2 returns no rows. Running the statement only succeeds or
                        ' fails depending on whether the session can read DBA_TABLES.
                        GetSQLScript = "SELECT * FROM DBA_TABLES WHERE 1 = 2"
                    Case "TABLES4DBDICT"
                        ' Table names of one owner, sorted by name.
                        GetSQLScript = "SELECT T.TABLE_NAME AS name " & _
                          "FROM " & _OraObjAccess & "TABLES T " & _
                          "WHERE T.OWNER = '" & _OwnerName & "' ORDER BY name"

                End Select
            End If

            ' Reached only when building finished without an exception. An unmatched branch still
            ' leaves "".
            GetDB_Oracle_SQLQuery = GetSQLScript
        Catch ex As Exception
            ' Any exception, such as .Trim or .ToUpper hitting a Nothing argument, yields an empty
            ' string rather than a partly built statement.
            GetDB_Oracle_SQLQuery = ""
        Finally

        End Try
    End Function

#End Region


#End Region

End Module
End Namespace
