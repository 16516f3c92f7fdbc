Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing

Namespace SydeNo
Partial Module modSQLGateway

    ''' <summary>
    ''' Returns SQL that finds the Sybase objects of type pType in database pDBName whose name or
    ''' source text contains pDBSearchString; for Tables, a matching column name also counts. The
    ''' function only builds the text, and the caller runs it. Each query yields name as
    ''' owner.object and tagname with the same parts joined by pObjectDelimiter, e.g. dbo.orders and
    ''' dbo|orders for the delimiter "|". The db..table form reads each system table of pDBName
    ''' under its default owner.
    ''' </summary>
    Public Function GetSearchSQLSybase(ByVal pDBName As String, ByVal pType As String, ByVal pDBSearchString As String, ByVal pDBSearchMatchCase As Boolean, ByVal pObjectDelimiter As String) As String
        Try
            '-- ******************************************************
            Dim mSQL As String
            Dim mCheck As Byte
            ' Assigning the function name first makes every Exit Function below return an empty
            ' string rather than Nothing.
            GetSearchSQLSybase = ""
            mSQL = ""
            Dim mSearchStringOrig As String
            mCheck = 0
            '-- ****************************************************

            mSearchStringOrig = pDBSearchString
            ' For a case-blind search the pattern is lower-cased here and each compared column is
            ' wrapped in lower() below, so "Cust" becomes "cust" and matches a table named
            ' CUSTOMER.
            If pDBSearchMatchCase = False Then
                mSearchStringOrig = mSearchStringOrig.ToLower
            End If
            ' Single quotes are doubled because both values are spliced into SQL string literals;
            ' a search for O'Brien becomes o''brien inside like '%o''brien%'.
            mSearchStringOrig = Replace(mSearchStringOrig, "'", "''")
            pObjectDelimiter = Replace(pObjectDelimiter, "'", "''")

            Select Case pType
                Case "Tables"
                    ' DISTINCT is needed because the join to syscolumns yields one row per column,
                    ' so a table with several matching columns would otherwise be listed once per
                    ' column.
                    mSQL = "SELECT DISTINCT usr.name + '.' + o.name name, usr.name + '" & pObjectDelimiter & "' + o.name tagname "
                    mSQL = mSQL & " FROM " & pDBName & "..sysobjects o, " & pDBName & "..syscolumns c, " & pDBName & "..sysusers usr "
                    mSQL = mSQL & " WHERE o.type = 'U' AND c.id = o.id AND usr.uid = o.uid "
                    If pDBSearchMatchCase = True Then
                        ' With match case the pattern keeps its original case and the columns are
                        ' compared as stored; an empty search string gives like '%%', which every
                        ' non-null name satisfies.
                        mSQL = mSQL & " AND (c.name like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%') "
                    Else
                        mSQL = mSQL & " AND (lower(c.name) like '%" & mSearchStringOrig & "%' or lower(o.name) like '%" & mSearchStringOrig & "%') "
                    End If

                Case "Primary Keys"
                Case "Foreign Keys"
                Case "Unique Keys"
                Case "Check Constraints"
                    ' Constraint source text in syscomments is joined to sysconstraints through
                    ' constrid, so only text that belongs to a constraint row is searched.
                    mSQL = " SELECT DISTINCT usr.name + '.' + o.name name,  "
                    mSQL = mSQL & " usr.name + '" & pObjectDelimiter & "' + o.name tagname  "
                    mSQL = mSQL & " FROM  " & pDBName & "..syscomments com, " & pDBName & "..sysconstraints con, " & pDBName & "..sysobjects o, " & pDBName & "..sysusers usr "
                    mSQL = mSQL & " WHERE  com.id = con.constrid AND com.id = o.id AND o.type = 'R' AND usr.uid = o.uid "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (com.text like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(com.text) like '%" & mSearchStringOrig & "%' OR lower(o.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Defaults"
                    mSQL = "SELECT DISTINCT usr.name + '.' + o.name name, usr.name + '" & pObjectDelimiter & "' + o.name tagname FROM  "
                    ' Defaults: the NOT IN sysconstraints filter drops defaults declared as
                    ' constraints, leaving stand-alone objects of type 'D'.
                    mSQL = mSQL & pDBName & "..sysobjects o, " & pDBName & "..syscomments c, " & pDBName & "..sysusers usr WHERE o.id not in (select constrid from " & pDBName & "..sysconstraints ) and c.id = o.id and o.type = 'D' "
                    ' Only syscomments rows whose text, after leading blanks, begins with "create
                    ' " are kept, so the text condition below is tested against those rows alone.
                    mSQL = mSQL & " AND usr.uid = o.uid and lower(ltrim(c.text)) LIKE 'create %' "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.text like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.text) like '%" & mSearchStringOrig & "%' OR lower(o.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Rules"
                    mSQL = "SELECT DISTINCT usr.name + '.' + o.name name, usr.name + '" & pObjectDelimiter & "' + o.name tagname FROM  "
                    ' Rules use the same filters as Defaults with object type 'R', so the two
                    ' queries differ only in that code.
                    mSQL = mSQL & pDBName & "..sysobjects o, " & pDBName & "..syscomments c, " & pDBName & "..sysusers usr WHERE o.id not in (select constrid from " & pDBName & "..sysconstraints ) AND c.id = o.id and o.type = 'R' "
                    mSQL = mSQL & " AND usr.uid = o.uid and lower(ltrim(c.text)) LIKE 'create %' "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.text like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.text) like '%" & mSearchStringOrig & "%' OR lower(o.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Indexes"
                Case "Views"
                    mSQL = "SELECT DISTINCT usr.name + '.' + o.name name, usr.name + '" & pObjectDelimiter & "' + o.name tagname FROM "
                    ' A view whose source spans several syscomments rows can match on any of them,
                    ' and DISTINCT returns it once.
                    mSQL = mSQL & pDBName & "..sysobjects o, " & pDBName & "..syscomments c, " & pDBName & "..sysusers usr WHERE o.id = c.id AND o.type = 'V' AND usr.uid = o.uid "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.text like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.text) like '%" & mSearchStringOrig & "%' OR lower(o.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Triggers"
                    ' Uses the name = expression alias form and reads sysobjects twice: t for the
                    ' trigger and p for the object linked through t.deltrig. Both name and tagname
                    ' get three parts, e.g. dbo.orders.trg_ins, and the owner is taken from p.
                    mSQL = "SELECT DISTINCT name = usr.name + '.' + p.name + '.' + t.name, tagname = usr.name + '" & pObjectDelimiter & "' + p.name + '" & pObjectDelimiter & "' + t.name FROM " & pDBName & "..sysobjects p, "
                    mSQL = mSQL & pDBName & "..sysobjects t, " & pDBName & "..syscomments c, " & pDBName & "..sysusers usr WHERE t.id = c.id  And t.type = 'TR' and t.deltrig = p.id AND usr.uid = p.uid "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.text like '%" & mSearchStringOrig & "%' OR t.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.text) like '%" & mSearchStringOrig & "%' OR lower(t.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Procedures"
                    ' Procedures mirror Views with object type 'P'.
                    mSQL = "SELECT DISTINCT usr.name + '.' + o.name name, usr.name + '" & pObjectDelimiter & "' + o.name tagname FROM "
                    mSQL = mSQL & pDBName & "..sysobjects o, " & pDBName & "..syscomments c, " & pDBName & "..sysusers usr WHERE o.id = c.id AND o.type = 'P' AND usr.uid = o.uid "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.text like '%" & mSearchStringOrig & "%' OR o.name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.text) like '%" & mSearchStringOrig & "%' OR lower(o.name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case Else
                    ' Any other type leaves here with the empty string assigned at the start, so
                    ' no order by is added.
                    Exit Function
            End Select

            ' order by 1 sorts on the name column; it is appended only to a non-empty query, so an
            ' empty result stays empty for the caller to test.
            If mSQL.Trim <> "" Then
                mSQL = mSQL & " order by 1"
            End If

            Return mSQL

        Catch ex As Exception
            ' Errors while building are swallowed, so a caller sees the same empty string as for a
            ' type with no query.
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Oracle version: pDBName is the owner that every query filters on, and gOraObjAccess is a
    ''' prefix joined to each dictionary view name. Unlike the Sybase builder it also runs queries.
    ''' For Check Constraints, Triggers and Views it first reads candidate rows through mCon and
    ''' mTransaction with SearchOracleLong, then returns SQL restricted to the names found.
    ''' </summary>
    Public Function GetSearchSQLOracle(ByVal pDBName As String, ByVal pType As String, ByVal pDBSearchString As String, ByVal pDBSearchMatchCase As Boolean, ByVal pObjectDelimiter As String, ByRef mCon As Object, ByRef mTransaction As Object) As String
        Try
            '-- ******************************************************
            Dim mSQL As String
            Dim mCheck As Byte
            Dim mSearchString As String
            Dim mSearchStringOrig As String
            mSQL = ""
            GetSearchSQLOracle = ""
            mCheck = 0
            mSearchString = ""
            '-- ****************************************************

            mSearchStringOrig = pDBSearchString
            If pDBSearchMatchCase = False Then
                mSearchStringOrig = mSearchStringOrig.ToLower
            End If
            mSearchStringOrig = Replace(mSearchStringOrig, "'", "''")
            pObjectDelimiter = Replace(pObjectDelimiter, "'", "''")
            ' Here pDBName is used as a string literal compared with OWNER, so its quotes are
            ' doubled as well.
            pDBName = Replace(pDBName, "'", "''")


            mSQL = ""
            Select Case pType
                Case "Tables"
                    ' Tables: name is the bare table name, while tagname is owner, delimiter,
                    ' table; DISTINCT folds the one-row-per-column join of TAB_COLUMNS to TABLES.
                    mSQL = "SELECT DISTINCT c.TABLE_NAME AS name,  " & _
                        "c.OWNER || '" & pObjectDelimiter & "' || c.TABLE_NAME AS tagname " & _
                        "FROM  " & gOraObjAccess & "TAB_COLUMNS c, " & gOraObjAccess & "TABLES t " & _
                        "WHERE c.TABLE_NAME = t.TABLE_NAME AND t.OWNER = c.owner AND c.OWNER = '" & pDBName & "' "

                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (c.TABLE_NAME like '%" & mSearchStringOrig & "%' OR c.column_name like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(c.TABLE_NAME) like '%" & mSearchStringOrig & "%' OR lower(c.column_name) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Primary Keys"
                Case "Foreign Keys"
                Case "Unique Keys"
                Case "Check Constraints"
                    ' This discovery query returns the constraint name as column 0 and its search
                    ' condition as column 1, the order SearchOracleLong reads them in.
                    mSQL = "SELECT C.CONSTRAINT_NAME name, C.SEARCH_CONDITION text FROM  " & _
                        gOraObjAccess & "CONSTRAINTS C, " & gOraObjAccess & "TABLES T " & _
                        "WHERE T.TABLE_NAME = C.TABLE_NAME " & _
                        "AND C.CONSTRAINT_TYPE = 'C' AND T.OWNER = C.OWNER AND  " & _
                        "C.OWNER = '" & pDBName & "'"
                    ' The raw search string is passed, not the escaped one, because
                    ' SearchOracleLong compares in .NET with Contains rather than in SQL.
                    mSearchString = SearchOracleLong(mSQL, pDBSearchString, pDBSearchMatchCase, mCon, mTransaction)

                    ' mSQL is cleared so that, when no constraint matches, the function returns an
                    ' empty string instead of the discovery query.
                    mSQL = ""
                    If mSearchString <> "" Then
                        mSQL = "SELECT DISTINCT C.TABLE_NAME || '.' || C.CONSTRAINT_NAME AS name,  " & _
                            "C.OWNER || '" & pObjectDelimiter & "' || C.TABLE_NAME || '" & pObjectDelimiter & "' || C.CONSTRAINT_NAME AS tagname " & _
                            "FROM  " & gOraObjAccess & "CONSTRAINTS C, " & gOraObjAccess & "TABLES T " & _
                            "WHERE T.TABLE_NAME = C.TABLE_NAME " & _
                            "AND C.CONSTRAINT_TYPE = 'C' AND T.OWNER = C.OWNER AND  " & _
                            "C.OWNER = '" & pDBName & "' "
                        ' mSearchString is a comma-separated list of quoted names, e.g.
                        ' 'CK_QTY','CK_PRICE', which becomes the IN list. The result's name is
                        ' table.constraint, and its tagname joins owner, table and constraint with
                        ' the delimiter.
                        mSQL = mSQL & " AND C.CONSTRAINT_NAME  IN (" & mSearchString & ") "
                    End If

                Case "Indexes"

                Case "Triggers"
                    ' Triggers take the same two-step path: name and body are read and filtered in
                    ' code, and the matching names feed the IN list of the second query.
                    mSQL = "SELECT I.trigger_name name, I.trigger_body AS text FROM  " & _
                        gOraObjAccess & "TRIGGERS I, " & _
                        " " & gOraObjAccess & "TABLES T " & _
                        "WHERE T.TABLE_NAME = I.TABLE_NAME " & _
                        "AND I.OWNER = T.OWNER AND I.owner = '" & pDBName & "' "
                    mSearchString = SearchOracleLong(mSQL, pDBSearchString, pDBSearchMatchCase, mCon, mTransaction)

                    mSQL = ""
                    If mSearchString <> "" Then
                        mSQL = "SELECT DISTINCT I.TABLE_NAME || '.' || I.trigger_name name, " & _
                            " I.OWNER || '" & pObjectDelimiter & "' || I.TABLE_NAME || '" & pObjectDelimiter & "' || I.trigger_name AS tagname FROM  " & _
                            gOraObjAccess & "TRIGGERS I, " & _
                            " " & gOraObjAccess & "TABLES T " & _
                            "WHERE T.TABLE_NAME = I.TABLE_NAME " & _
                            "AND I.OWNER = T.OWNER AND I.owner = '" & pDBName & "' "
                        mSQL = mSQL & " AND I.TRIGGER_NAME IN (" & mSearchString & ") "
                    End If

                Case "Views"
                    ' Views read name and view text the same way, and the result query keeps only
                    ' the views whose names came back from SearchOracleLong.
                    mSQL = "SELECT I.view_name AS name, I.TEXT AS text FROM  " & _
                        gOraObjAccess & "VIEWS I " & _
                        "WHERE I.owner = '" & pDBName & "' "
                    mSearchString = SearchOracleLong(mSQL, pDBSearchString, pDBSearchMatchCase, mCon, mTransaction)

                    mSQL = ""
                    If mSearchString <> "" Then
                        mSQL = "SELECT DISTINCT I.view_name AS name,  " & _
                            "I.OWNER || '" & pObjectDelimiter & "' || I.view_name AS tagname FROM  " & _
                            gOraObjAccess & "VIEWS I " & _
                            "WHERE I.owner = '" & pDBName & "' "
                        mSQL = mSQL & " AND I.VIEW_NAME IN (" & mSearchString & ") "
                    End If

                Case "Procedures"
                    ' Procedures filter SOURCE with LIKE directly in SQL. SOURCE holds one row per
                    ' source line, so DISTINCT reduces the matches to one row per procedure, and a
                    ' search string that spans two lines is not found.
                    mSQL = "SELECT DISTINCT I.NAME AS name,  " & _
                        "I.OWNER || '" & pObjectDelimiter & "' || I.NAME AS tagname FROM  " & _
                        gOraObjAccess & "SOURCE I " & _
                        "WHERE I.TYPE = 'PROCEDURE' AND I.owner = '" & pDBName & "' "
                    If pDBSearchMatchCase = True Then
                        ' The unqualified NAME and TEXT resolve to SOURCE, the only table in this
                        ' query.
                        mSQL = mSQL & " AND (NAME like '%" & mSearchStringOrig & "%' OR TEXT like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(NAME) like '%" & mSearchStringOrig & "%' OR lower(TEXT) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Synonyms"
                Case "Sequences"
                Case "Functions"
                    ' Functions, Packages and Package Bodies differ from Procedures only in the
                    ' TYPE value they match.
                    mSQL = "SELECT DISTINCT NAME,  " & _
                        "OWNER || '" & pObjectDelimiter & "' || NAME tagname FROM  " & _
                        gOraObjAccess & "SOURCE I " & _
                        "WHERE I.TYPE = 'FUNCTION' AND I.owner = '" & pDBName & "' "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (NAME like '%" & mSearchStringOrig & "%' OR TEXT like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(NAME) like '%" & mSearchStringOrig & "%' OR lower(TEXT) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Packages"
                    mSQL = "SELECT DISTINCT NAME,  " & _
                        "OWNER || '" & pObjectDelimiter & "' || NAME tagname FROM  " & _
                        gOraObjAccess & "SOURCE I " & _
                        "WHERE I.TYPE = 'PACKAGE' AND I.owner = '" & pDBName & "' "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (NAME like '%" & mSearchStringOrig & "%' OR TEXT like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(NAME) like '%" & mSearchStringOrig & "%' OR lower(TEXT) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case "Package Bodies"
                    mSQL = "SELECT DISTINCT NAME,  " & _
                        "OWNER || '" & pObjectDelimiter & "' || NAME tagname FROM  " & _
                        gOraObjAccess & "SOURCE I " & _
                        "WHERE I.TYPE = 'PACKAGE BODY' AND I.owner = '" & pDBName & "' "
                    If pDBSearchMatchCase = True Then
                        mSQL = mSQL & " AND (NAME like '%" & mSearchStringOrig & "%' OR TEXT like '%" & mSearchStringOrig & "%' )"
                    Else
                        mSQL = mSQL & " AND (lower(NAME) like '%" & mSearchStringOrig & "%' OR lower(TEXT) like '%" & mSearchStringOrig & "%' )"
                    End If

                Case Else
                    ' Unlisted types return the empty string assigned at the start, without
                    ' running any discovery query.
                    Exit Function
            End Select

            If mSQL.Trim <> "" Then
                mSQL = mSQL & " order by 1"
            End If

            Return mSQL

        Catch ex As Exception
            Return ""
        End Try
    End Function



    ''' <summary>
    ''' SQL Server counterpart of GetSearchSQLSybase, over the sys catalog views of database
    ''' pDBName: the objects of type pType whose name, column names (Tables) or source text contain
    ''' the search string, as columns name (schema.object) and tagname (the same parts joined by
    ''' pObjectDelimiter). Returns "" for a type with no query.
    ''' </summary>
    Public Function GetSearchSQLServer(ByVal pDBName As String, ByVal pType As String, ByVal pDBSearchString As String, ByVal pDBSearchMatchCase As Boolean, ByVal pObjectDelimiter As String) As String
        Try
            Dim mSQL As String
            Dim mTypes As String
            Dim mSearchStringOrig As String
            mSQL = ""
            GetSearchSQLServer = ""
            mTypes = ""

            ' Same normalisation as the other builders: the pattern is lower-cased for a
            ' case-blind search, and quotes are doubled in both the pattern and the delimiter.
            mSearchStringOrig = pDBSearchString
            If pDBSearchMatchCase = False Then
                mSearchStringOrig = mSearchStringOrig.ToLower
            End If
            mSearchStringOrig = Replace(mSearchStringOrig, "'", "''")
            pObjectDelimiter = Replace(pObjectDelimiter, "'", "''")

            Select Case pType
                Case "Tables"
                    ' The pDBName.sys.objects three-part names read the catalog of that database
                    ' regardless of the connection's current database.
                    mSQL = "SELECT DISTINCT s.name + '.' + o.name name, s.name + '" & pObjectDelimiter & "' + o.name tagname "
                    mSQL = mSQL & " FROM " & pDBName & ".sys.objects o, " & pDBName & ".sys.schemas s, " & pDBName & ".sys.columns c "
                    mSQL = mSQL & " WHERE o.type = 'U' AND c.object_id = o.object_id AND s.schema_id = o.schema_id "
                    ' GetSearchLike builds each condition; a case-blind search for "ord" gives
                    ' (lower(c.name) like '%ord%' OR lower(o.name) like '%ord%').
                    mSQL = mSQL & " AND (" & GetSearchLike("c.name", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("o.name", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Check Constraints"
                    ' Check constraints get three-part names (schema, table, constraint), with the
                    ' table reached through parent_object_id.
                    mSQL = "SELECT DISTINCT s.name + '.' + o.name + '.' + k.name name, s.name + '" & pObjectDelimiter & "' + o.name + '" & pObjectDelimiter & "' + k.name tagname "
                    mSQL = mSQL & " FROM " & pDBName & ".sys.check_constraints k, " & pDBName & ".sys.objects o, " & pDBName & ".sys.schemas s "
                    mSQL = mSQL & " WHERE o.object_id = k.parent_object_id AND s.schema_id = o.schema_id "
                    mSQL = mSQL & " AND (" & GetSearchLike("k.definition", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("k.name", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Triggers"
                    mSQL = "SELECT DISTINCT s.name + '.' + o.name + '.' + t.name name, s.name + '" & pObjectDelimiter & "' + o.name + '" & pObjectDelimiter & "' + t.name tagname "
                    ' Trigger source comes from sql_modules by the trigger's own object_id, while
                    ' the schema and table names come from its parent object.
                    mSQL = mSQL & " FROM " & pDBName & ".sys.triggers t, " & pDBName & ".sys.objects o, " & pDBName & ".sys.schemas s, " & pDBName & ".sys.sql_modules m "
                    mSQL = mSQL & " WHERE o.object_id = t.parent_id AND s.schema_id = o.schema_id AND m.object_id = t.object_id "
                    mSQL = mSQL & " AND (" & GetSearchLike("m.definition", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("t.name", mSearchStringOrig, pDBSearchMatchCase) & ") "

                ' Defaults and rules are the stand-alone ones, which have a module of their own;
                ' default constraints have none.
                Case "Defaults"
                    ' These types set only a type list; the shared query after the Select builds
                    ' their SQL.
                    mTypes = "'D'"
                Case "Rules"
                    mTypes = "'R'"
                Case "Views"
                    mTypes = "'V'"
                Case "Procedures"
                    mTypes = "'P'"
                Case "Functions"
                    ' FN, TF and IF are the sys.objects codes for scalar, table-valued and inline
                    ' table-valued functions, so all three are searched as Functions.
                    mTypes = "'FN','TF','IF'"

                Case Else
                    Exit Function
            End Select

            ' Shared path for objects whose source lives in sys.sql_modules; mTypes goes into an
            ' IN list, e.g. o.type IN ('FN','TF','IF').
            If mTypes <> "" Then
                mSQL = "SELECT DISTINCT s.name + '.' + o.name name, s.name + '" & pObjectDelimiter & "' + o.name tagname "
                mSQL = mSQL & " FROM " & pDBName & ".sys.objects o, " & pDBName & ".sys.schemas s, " & pDBName & ".sys.sql_modules m "
                mSQL = mSQL & " WHERE o.type IN (" & mTypes & ") AND m.object_id = o.object_id AND s.schema_id = o.schema_id "
                mSQL = mSQL & " AND (" & GetSearchLike("m.definition", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("o.name", mSearchStringOrig, pDBSearchMatchCase) & ") "
            End If

            If mSQL.Trim <> "" Then
                mSQL = mSQL & " order by 1"
            End If

            Return mSQL

        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' DB2 counterpart of GetSearchSQLOracle, over the SYSCAT catalog views of schema pDBName:
    ''' the objects of type pType whose name, column names (Tables) or source text contain the
    ''' search string, with name and tagname as the object tree shows and tags them. DB2 searches
    ''' its CLOB text columns in SQL, so mCon and mTransaction are not read. Returns "" for a type
    ''' with no query.
    ''' </summary>
    Public Function GetSearchSQLDB2(ByVal pDBName As String, ByVal pType As String, ByVal pDBSearchString As String, ByVal pDBSearchMatchCase As Boolean, ByVal pObjectDelimiter As String, ByRef mCon As Object, ByRef mTransaction As Object) As String
        Try
            Dim mSQL As String
            Dim mRoutineType As String
            Dim mSearchStringOrig As String
            mSQL = ""
            GetSearchSQLDB2 = ""
            mRoutineType = ""

            mSearchStringOrig = pDBSearchString
            If pDBSearchMatchCase = False Then
                mSearchStringOrig = mSearchStringOrig.ToLower
            End If
            mSearchStringOrig = Replace(mSearchStringOrig, "'", "''")
            pObjectDelimiter = Replace(pObjectDelimiter, "'", "''")
            ' pDBName is a schema name compared as a string literal, so its quotes are doubled.
            pDBName = Replace(pDBName, "'", "''")

            Select Case pType
                Case "Tables"
                    ' The aliases are double-quoted so DB2 returns the columns as lower-case name
                    ' and tagname instead of folding them to upper case. RTRIM keeps trailing
                    ' blanks out of the joined tag parts.
                    mSQL = "SELECT DISTINCT RTRIM(T.TABNAME) AS ""name"", RTRIM(T.TABSCHEMA) || '" & pObjectDelimiter & "' || RTRIM(T.TABNAME) AS ""tagname"" "
                    mSQL = mSQL & " FROM SYSCAT.TABLES T, SYSCAT.COLUMNS C "
                    ' T.TYPE keeps only the listed table kinds, and DISTINCT folds the
                    ' one-row-per-column join with COLUMNS.
                    mSQL = mSQL & " WHERE C.TABSCHEMA = T.TABSCHEMA AND C.TABNAME = T.TABNAME AND T.TYPE IN ('T','H','U','N') AND T.TABSCHEMA = '" & pDBName & "' "
                    mSQL = mSQL & " AND (" & GetSearchLike("T.TABNAME", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("C.COLNAME", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Check Constraints"
                    mSQL = "SELECT DISTINCT RTRIM(TABNAME) || '.' || RTRIM(CONSTNAME) AS ""name"", "
                    mSQL = mSQL & " RTRIM(TABSCHEMA) || '" & pObjectDelimiter & "' || RTRIM(TABNAME) || '" & pObjectDelimiter & "' || RTRIM(CONSTNAME) AS ""tagname"" "
                    ' TYPE = 'C' restricts SYSCAT.CHECKS to check constraints; name is
                    ' table.constraint.
                    mSQL = mSQL & " FROM SYSCAT.CHECKS WHERE TYPE = 'C' AND TABSCHEMA = '" & pDBName & "' "
                    mSQL = mSQL & " AND (" & GetSearchLike("CONSTNAME", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("TEXT", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Triggers"
                    ' name has three parts (table, trigger schema, trigger) and tagname four,
                    ' beginning with the table schema. The filter is on the trigger schema, not on
                    ' the table schema.
                    mSQL = "SELECT DISTINCT RTRIM(TABNAME) || '.' || RTRIM(TRIGSCHEMA) || '.' || RTRIM(TRIGNAME) AS ""name"", "
                    mSQL = mSQL & " RTRIM(TABSCHEMA) || '" & pObjectDelimiter & "' || RTRIM(TABNAME) || '" & pObjectDelimiter & "' || RTRIM(TRIGSCHEMA) || '" & pObjectDelimiter & "' || RTRIM(TRIGNAME) AS ""tagname"" "
                    mSQL = mSQL & " FROM SYSCAT.TRIGGERS WHERE TRIGSCHEMA = '" & pDBName & "' "
                    mSQL = mSQL & " AND (" & GetSearchLike("TRIGNAME", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("TEXT", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Views"
                    mSQL = "SELECT DISTINCT RTRIM(VIEWNAME) AS ""name"", RTRIM(VIEWSCHEMA) || '" & pObjectDelimiter & "' || RTRIM(VIEWNAME) AS ""tagname"" "
                    mSQL = mSQL & " FROM SYSCAT.VIEWS WHERE VIEWSCHEMA = '" & pDBName & "' "
                    mSQL = mSQL & " AND (" & GetSearchLike("VIEWNAME", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("TEXT", mSearchStringOrig, pDBSearchMatchCase) & ") "

                Case "Procedures"
                    ' Procedures and Functions only choose a ROUTINETYPE letter for the shared
                    ' routine query below.
                    mRoutineType = "P"
                Case "Functions"
                    mRoutineType = "F"

                Case Else
                    Exit Function
            End Select

            If mRoutineType <> "" Then
                ' SPECIFICNAME is appended because overloaded routines share a ROUTINENAME but
                ' each has its own specific name. Each overload is therefore a separate result,
                ' e.g. CALC.CALC_INT and CALC.CALC_DEC.
                mSQL = "SELECT DISTINCT RTRIM(ROUTINENAME) || '.' || RTRIM(SPECIFICNAME) AS ""name"", "
                mSQL = mSQL & " RTRIM(ROUTINESCHEMA) || '" & pObjectDelimiter & "' || RTRIM(ROUTINENAME) || '" & pObjectDelimiter & "' || RTRIM(SPECIFICNAME) AS ""tagname"" "
                mSQL = mSQL & " FROM SYSCAT.ROUTINES WHERE ROUTINETYPE = '" & mRoutineType & "' AND ROUTINESCHEMA = '" & pDBName & "' "
                mSQL = mSQL & " AND (" & GetSearchLike("ROUTINENAME", mSearchStringOrig, pDBSearchMatchCase) & " OR " & GetSearchLike("TEXT", mSearchStringOrig, pDBSearchMatchCase) & ") "
            End If

            If mSQL.Trim <> "" Then
                mSQL = mSQL & " order by 1"
            End If

            Return mSQL

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' One search condition of the catalog search SQL: pColumn like '%pSearch%', with the column
    ''' lower-cased unless pMatchCase. pSearch is already lower-cased and quote-escaped.
    ''' </summary>
    Private Function GetSearchLike(ByVal pColumn As String, ByVal pSearch As String, ByVal pMatchCase As Boolean) As String
        ' For pColumn o.name and pSearch ord, this returns o.name like '%ord%' with match case and
        ' lower(o.name) like '%ord%' without.
        If pMatchCase = True Then
            Return pColumn & " like '%" & pSearch & "%'"
        End If
        Return "lower(" & pColumn & ") like '%" & pSearch & "%'"
    End Function


    ''' <summary>
    ''' Runs pSql through DB_ExecuteReader on mCon within mTransaction and scans every row in code.
    ''' Oracle does not allow LIKE on the LONG columns that hold constraint conditions, trigger
    ''' bodies and view text. pSql must return the object name as column 0 and the text as column 1.
    ''' The result lists the names whose name or text contains the search string, quoted and
    ''' comma-separated for an IN clause.
    ''' </summary>
    Private Function SearchOracleLong(ByVal pSql As String, ByVal pDBSearchString As String, ByVal pDBSearchMatchCase As Boolean, ByRef mCon As Object, ByRef mTransaction As Object) As String
        Dim mSearchKey1 As Object
        Dim mRowSet As Object = Nothing
        mSearchKey1 = Nothing
        Dim mResult As String
        Try
            Dim mSearchString As String
            Dim mSearchObj1 As String
            Dim mSearchObj2 As String
            Dim mSearchKey2 As String
            mSearchString = pDBSearchString
            ' Only the search string is lower-cased here; each row's name and text are lower-cased
            ' inside the loop, so the comparison is case-blind on both sides.
            If pDBSearchMatchCase = False Then
                mSearchString = mSearchString.ToLower
            End If
            mSearchObj1 = ""
            mSearchObj2 = ""
            mSearchKey2 = ""
            mResult = ""

            DB_ExecuteReader(mCon, mSearchKey1, mTransaction, pSql, mRowSet)

            While mRowSet.Read
                mSearchObj1 = mRowSet(0).ToString
                ' mSearchObj1 keeps the original name for the result list, while mSearchObj2 is
                ' the copy that may be lower-cased for comparison.
                mSearchObj2 = mSearchObj1
                mSearchKey2 = mRowSet(1).ToString
                If pDBSearchMatchCase = False Then
                    mSearchObj2 = mSearchObj2.ToLower
                    mSearchKey2 = mSearchKey2.ToLower
                End If

                ' An empty search string is contained in every string, so with it every row read
                ' is added to the list.
                If mSearchObj2.Contains(mSearchString) = True Or mSearchKey2.Contains(mSearchString) = True Then
                    ' Each match adds a leading comma and the name in single quotes, with its own
                    ' quotes doubled. A name returned by several rows is added each time, which an
                    ' IN list tolerates.
                    mResult = mResult & ",'" & Replace(mSearchObj1, "'", "''") & "'"
                End If
            End While
            If mResult.Trim <> "" Then
                ' Mid from position 2 drops the leading comma: ",'CK_A','CK_B'" becomes
                ' "'CK_A','CK_B'"; with no match the result stays empty.
                mResult = Mid(mResult, 2)
            End If
        Catch ex As Exception
            ' Any failure, including one raised while reading, yields an empty string, which the
            ' Oracle builder treats as no match and turns into an empty query.
            mResult = ""
        Finally
            ' The reader is closed in Finally whether the scan ends normally or by an exception;
            ' the Nothing check covers a failure before any reader was obtained.
            If Not mRowSet Is Nothing Then
                If mRowSet.IsClosed = False Then
                    mRowSet.Close()
                End If
            End If
        End Try
        Return mResult
    End Function

End Module
End Namespace
