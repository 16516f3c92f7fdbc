' Builds the Oracle DDL text for one object picked in the form's tree and writes it into a text
' control, and can also fill that tree node's children. The object tag is split into owner, name
' and sub-object parts, and the node-type string picks the object kind. An optional creation-date
' check can then stop the load early when the object has not changed. Each source section asks
' GetDBSQLQuery for a query, runs it through DB_ExecuteReader on the form-level mCon, mCommand,
' mTransaction and mReader fields, and joins the returned column values. Results land in Txt, the
' tab caption, the save menu captions and the fields sSql, ObjCreationDate and mVersionChanged.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Management
Imports System.Data.OracleClient
Imports System.Drawing.Printing
Imports Oracle.DataAccess.Client

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region " Oracle Functions "


    ''' <summary>
    ''' Returns "" on success, on an unchanged object and in version-only mode. Returns "ERROR" for
    ''' a node type it does not handle, and the exception message when any step throws. pFileName is
    ''' ByRef, so the caller's variable ends up holding the name taken from the tag, with any quote
    ''' doubled. pOwner starts as a copy, so pDBName itself is left unchanged. With pOnlyTreeList
    ''' set, only the tree children are loaded, not the DDL text.
    ''' </summary>
    Private Function LoadOracleCode(ByRef Txt As Windows.Forms.Control, ByRef pDBName As String, ByRef pNodeType As String, ByRef pFileName As String, ByRef pExport As Boolean, ByVal pObjectTag As String, Optional ByRef pActiveNode As TreeNode = Nothing, Optional ByVal pOnlyTreeList As Boolean = False, Optional ByVal pSchemaCompare As Boolean = False) As String 'Version 4.0.4.003
        'This function load the object definitions
        Try
            ' pObjectType is set by every branch below but is not read again in this function.
            Dim pObjectType As String = ""
            Dim pObjectName As String = ""
            Dim pOwner As String = ""
            Dim pType As String = ""
            Dim pMonitor As Boolean = False
            Dim pStrPrimaryKey As String = ""
            Dim bytPK As Byte = 0
            Dim bytFK As Byte = 0
            Dim pSQL As String
            Dim lngPos As Integer
            Dim pTemp As String
            Dim pCheckStrPK As String
            ' Tag layout as the branches below read it: segment 1 is the owner, segment 2 the
            ' table or object name, segment 3 the sub-object (index or constraint name, or the
            ' trigger name). Roles and users take their name from segment 1. A tag with too few
            ' segments throws IndexOutOfRangeException, which the outer Catch returns as the
            ' message.
            Dim delimitedText() As String = Split(pObjectTag, gObjectDelimiter)

            ' pOwner is a local copy, so the "All Objects" swaps below never change the caller's
            ' pDBName.
            pOwner = pDBName

            If Not pExport And Not pOnlyTreeList Then 'Version 4.0.5.0
                ' While the object loads, the tab shows a placeholder caption. Step 3 replaces it
                ' with the real file name unless the load returns early. The eight trailing spaces
                ' are trimmed again before the name is used as gCurrentSQLFile.
                TabDisplayNew.SelectedTab.Text = "Source" & Space(8)
                ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
            End If
            ' Sets the return value to "" up front, so paths that leave without an explicit Return
            ' still give an empty result.
            LoadOracleCode = ""

            'Step 1 : Determine pType and pObjectName
            'Version 4.0.12.002
            Select Case pNodeType
                Case "TABLES"
                    pObjectType = "Table"
                    pType = "TABLE"
                    pStrPrimaryKey = "INDEX"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "INDEXES", "PRIMARY KEYS", "FOREIGN KEYS"
                    ' Indexes, primary keys and foreign keys share one branch because all three
                    ' need both the table name (segment 2) and the sub-object name (segment 3).
                    ' Only pType differs between them.
                    pObjectType = "Index"
                    pType = "INDEX"
                    pStrPrimaryKey = "INDEX"
                    'Version 4.0.5.2 - Start
                    If pNodeType = "PRIMARY KEYS" Then
                        pObjectType = "Primary Key"
                        ' PRIMARY and FOREIGN are the pType values step 2 passes to GetDBSQLQuery
                        ' when it looks up the creation date.
                        pType = "PRIMARY"
                    ElseIf pNodeType = "FOREIGN KEYS" Then
                        pObjectType = "Foreign Key"
                        pType = "FOREIGN"
                    End If
                    'Version 4.0.5.2 - End

                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    Else
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    End If

                Case "VIEWS"
                    pObjectType = "View"
                    pType = "VIEW"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "TRIGGERS"
                    ' For triggers the object name is segment 3 of the tag, not segment 2 as for
                    ' the other kinds.
                    pObjectType = "Trigger"
                    'Version 4.0.5.2 - Start
                    pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                    pType = "TRIGGER"
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(3)
                    Else
                        pFileName = delimitedText(3)
                    End If
                    'Version 4.0.5.2 - End

                Case "PROCEDURES"
                    pType = "PROCEDURE"
                    pObjectType = "Procedure"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "UNIQUE KEYS"
                    pObjectType = "Unique Key"
                    ' Unique keys and check constraints both use CHECKCONSTRAINT as pType, so step
                    ' 2 looks up their dates the same way, by constraint name.
                    pType = "CHECKCONSTRAINT"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    Else
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    End If
                    'Version 4.0.5.2 - End

                Case "CHECK CONSTRAINTS"
                    pObjectType = "Check Constraint"
                    pType = "CHECKCONSTRAINT"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    Else
                        pFileName = delimitedText(2)
                        pObjectName = delimitedText(3)
                    End If
                    'Version 4.0.5.2 - End

                Case "SYNONYMS"
                    pObjectType = "Synonym"
                    pType = "SYNONYM"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "SEQUENCES"
                    pObjectType = "Sequence"
                    pType = "SEQUENCE"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "FUNCTIONS"
                    pObjectType = "Function"
                    pType = "FUNCTION"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "PACKAGES"
                    pObjectType = "Package"
                    pType = "PACKAGE"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "PACKAGE BODIES"
                    pObjectType = "Package Body" 'Version 4.0.3.4
                    pType = "PACKAGE BODY"
                    'Version 4.0.5.2 - Start
                    If pOwner = "All Objects" Then
                        pOwner = delimitedText(1).ToString
                        pFileName = delimitedText(2)
                    Else
                        pFileName = delimitedText(2)
                    End If
                    'Version 4.0.5.2 - End

                Case "ROLES"
                    ' Roles and users have no owner segment, so the name is segment 1, and pOwner
                    ' is blanked just below.
                    pObjectType = "Role"
                    pType = "ROLE"
                    pFileName = delimitedText(1)

                Case "USERS"
                    pObjectType = "User"
                    pType = "USER"
                    pFileName = delimitedText(1)

                ' Any node type not listed here stops the load before the UI or the reader is
                ' touched. sSql is cleared so no stale query text is left in the shared field.
                Case Else
                    sSql = ""
                    Me.Cursor = Cursors.Default
                    Return "ERROR"
            End Select

            ' Clearing the owner makes the tab caption drop its "owner." prefix for roles and
            ' users. It also keeps the owner out of their queries.
            If pNodeType = "GROUPS" Or pNodeType = "ROLES" Or pNodeType = "USERS" Then pOwner = ""

            ' Single quotes are doubled so the names can sit inside SQL string literals. The
            ' doubled forms also appear in the tab caption and in the DROP and CREATE text built
            ' later. For example, O'BRIEN becomes O''BRIEN.
            If Not pObjectName.Trim = "" Then
                If pObjectName.Contains("'") Then
                    pObjectName = pObjectName.Replace("'", "''")
                End If
            End If
            If Not pOwner.Trim = "" Then
                If pOwner.Contains("'") Then
                    pOwner = pOwner.Replace("'", "''")
                End If
            End If
            If Not pFileName.Trim = "" Then
                If pFileName.Contains("'") Then
                    pFileName = pFileName.Replace("'", "''")
                End If
            End If

            pSQL = ""
            ' Clears the previous text first because most sections below append to Txt.Text rather
            ' than replace it.
            If Not Txt Is Nothing Then
                Txt.Text = "" 'Version 4.0.11.1
            End If

            'Step 2 : Compare creation dates
            If Not pOnlyTreeList And Not (pNodeType = "GROUPS" Or pNodeType = "ROLES" Or pNodeType = "USERS") _
                And (ExtractMode = 3 Or ExtractMode = 1 Or ExtractMode = 2) Then 'Version 4.0.13.003
                ' Indexes and constraints are looked up by their own name (pObjectName). Every
                ' other kind is looked up by pFileName. Owner and name are upper-cased and trimmed
                ' for the lookup.
                If pType = "INDEX" Then
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "INDEX", "CREATE_DATE", "", pObjectName.ToUpper.Trim, "", pOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")
                ElseIf pType = "CHECKCONSTRAINT" Or pType = "PRIMARY" Or pType = "FOREIGN" Or pType = "UNIQUE" Then 'Version 4.0.9.1
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, pType, "CREATE_DATE", "", pObjectName.ToUpper.Trim, "", pOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")
                Else
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, pType.ToUpper, "CREATE_DATE", "", "", pFileName.ToUpper.Trim, pOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")
                End If
                DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                ' In ExtractMode 1 or 2 the date read from the database is only recorded. In mode
                ' 3 it is compared with the value stored by the previous call. If the two match,
                ' the load stops here with mVersionChanged False and an empty result. Txt was
                ' already cleared above, so it stays empty in that case.
                If mReader.HasRows = True Then
                    While mReader.Read
                        If ExtractMode = 1 Or ExtractMode = 2 Then 'Version 4.0.13.003
                            ObjCreationDate = mReader(0).ToString 'Version 4.0.9.2
                        Else
                            ' For example, a stored value equal to the date just read means no
                            ' change, so the function returns. Any other value, including the ""
                            ' left by a failed earlier load, marks the object as changed and the
                            ' load goes on.
                            If Not mReader(0).ToString = ObjCreationDate Then
                                ObjCreationDate = mReader(0).ToString
                                mVersionChanged = True
                            Else
                                mVersionChanged = False
                                Me.Cursor = Cursors.Default
                                Return ""
                            End If
                        End If
                    End While
                End If
            End If

            'Step 3 : Display Name
            If Not pExport Then
                If Not pOnlyTreeList Then
                    ' Builds the caption as owner.name[.subobject].sql. For owner HR, table EMP
                    ' and index EMP_IX the caption is "HR.EMP.EMP_IX.sql" plus eight spaces. For a
                    ' role R1 with no owner it is "R1.sql".
                    TabDisplayNew.SelectedTab.Text = pOwner & IIf(Not pOwner = "", ".", "") & pFileName & IIf(Not pObjectName = "", "." & pObjectName, "") & ".sql" & Space(8)
                    ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
                End If
                Me.Cursor = Cursors.AppStarting
                ' DoEvents lets the new caption and cursor paint before the slower source queries
                ' run.
                System.Windows.Forms.Application.DoEvents()
                ' The trimmed caption becomes the current file name shown in the Save menu item,
                ' the Save As item and the toolbar tooltip.
                gCurrentSQLFile = TabDisplayNew.SelectedTab.Text.Trim 'Version 4.0.13.004
                MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
                MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
                ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
            End If

            ' In version-only mode the call ends after the date check and the caption update, and
            ' no DDL is fetched.
            If gOnlyVersion Then
                Return ""
            End If

            'Step 4 : Get Source
            pSQL = ""
            Select Case pNodeType

                Case "ROLES"
                    Try
                        sSql = ""
                        ' Role DDL is built in two passes. First a CREATE ROLE statement with a
                        ' "/" terminator is followed by the ROLES_PRE rows and assigned to Txt,
                        ' replacing its text. Then the ROLES rows are appended.
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "ROLES_PRE", "DDL", "", "", pFileName, "", "", gOraObjAccess, 0, 0, "", "", "")
                        pSQL = "CREATE ROLE " & pFileName & " NOT IDENTIFIED" & vbCrLf & "/" & vbCrLf
                        'Version 4.0.13.002
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                pSQL = pSQL & mReader(0).ToString
                            End While
                        End If

                    Catch ex As Exception

                    End Try
                    Txt.Text = pSQL
                    pSQL = ""

                    Try
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "ROLES", "DDL", "", "", pFileName, "", "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                pSQL = pSQL & mReader(0).ToString
                            End While
                        End If
                        Txt.Text = Txt.Text & pSQL
                    Catch ex As Exception

                    End Try
                Case "USERS"
                    Try
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "USERS", "DDL", "", "", pFileName, "", "", gOraObjAccess, 0, 0, "", "", "")
                        pSQL = ""
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                pSQL = pSQL & mReader(0).ToString
                            End While
                        End If
                        ' An empty result and a failed query both produce the same one-line SQL
                        ' comment instead of DDL, so the caller always gets some text for a user.
                        If pSQL = "" Then
                            pSQL = "-- Create DDL for " & pFileName & " could not be generated." & vbCrLf
                        End If
                    Catch ex As Exception

                        pSQL = "-- Create DDL for " & pFileName & " could not be generated." & vbCrLf
                    End Try
                    Txt.Text = pSQL
                    pSQL = ""

                Case "TABLES"

                    If Not pOnlyTreeList Then 'Version 4.0.3 : Only load to treeview
                        'Get default values for columns
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_DEFAULT", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        LstColumns.Items.Clear()
                        ' Sorted is turned off so the item order stays the row order. The table
                        ' loop below looks defaults up by position.
                        LstColumns.Sorted = False
                        If mReader.HasRows = True Then
                            While mReader.Read
                                If Not mReader("A").ToString = "" Then
                                    LstColumns.Items.Add(" DEFAULT " & mReader("A"))
                                Else
                                    ' A single space keeps the slot for a column with no default,
                                    ' so later positions still line up with their rows.
                                    LstColumns.Items.Add(" ")
                                End If
                            End While
                        End If

                        ' Fallback widths of 30 and 20 are used if the width query returns no
                        ' rows. Otherwise the last row's two values win. They are Byte, so a value
                        ' above 255, or above 250 once the padding below is added, overflows and
                        ' ends in the outer Catch.
                        bytPK = 30
                        bytFK = 20
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_MAX_COLNAME_TYPE", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                bytPK = mReader(0)
                                bytFK = mReader(1)
                            End While
                        End If

                        'Version 4.0.9.5 : Increase Padding
                        bytPK = bytPK + 5
                        ' For example, a longest name of 18 and a longest type of 12 become 23 and
                        ' 13. These go to the TABLE query as its two numeric arguments.
                        bytFK = bytFK + 1

                        'Get Table definition
                        'Version 4.0.9.5 : Add Grant
                        If Not pSchemaCompare Then
                            ' Grants are only requested outside schema compare, so compared
                            ' scripts contain the table definition without GRANT lines.
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE", "DDL", "", "INCLUDE_GRANTS", pFileName, pOwner, "", gOraObjAccess, bytPK, bytFK, "", "", "")
                        Else
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, bytPK, bytFK, "", "", "")
                        End If
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        pSQL = ""
                        If mReader.HasRows = True Then
                            ' lngPos counts the rows read so far, starting at 0. It is used to
                            ' pick the matching DEFAULT from LstColumns.
                            lngPos = 0
                            While mReader.Read
                                pSQL = pSQL & mReader("A").ToString & mReader("B").ToString
                                'Version 4.0.9.5
                                If ((pSchemaCompare And gSchCompDefaults) Or Not pSchemaCompare) AndAlso (lngPos > 1 And lngPos - 1 <= LstColumns.Items.Count) Then
                                    pSQL = pSQL & LstColumns.Items(lngPos - 2).TRIM & Space(1)
                                End If
                                ' Each table row is written as columns A and B, then the optional
                                ' default, then C and D, and ends with a line break.
                                pSQL = pSQL & mReader("C").ToString & mReader("D").ToString & vbCrLf
                                lngPos = lngPos + 1
                            End While
                            Txt.Text = Txt.Text & pSQL
                            pSQL = ""
                        End If
                    End If
                    'Version 4.0.12.002
                    LstColumns.Items.Clear()

                    ' Column children are rebuilt whenever a node is passed and the call is not an
                    ' export, even in tree-only mode. Each child is "A  B  C" and takes the
                    ' parent's Tag, so selecting it refers to the same table.
                    If Not pExport And Not pActiveNode Is Nothing Then
                        pActiveNode.Nodes.Clear()
                        'Get Table definition
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "TABLE_TREE_COLUMNS", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                With CType(pActiveNode.Nodes.Add(mReader("A").Trim & "  " & mReader("B").Trim & "  " & mReader("C").trim), TreeNode)
                                    .Tag = pActiveNode.Tag
                                    .ImageIndex = 24
                                    .SelectedImageIndex = 24
                                End With
                            End While
                            Application.DoEvents()
                        End If
                    End If

                    If Not pOnlyTreeList Then 'Version 4.0.3 : Only load to treeview

                        If mIncludeConstraints Then
                            sSql = ""  'Version 4.0.11.1
                            'Version 4.0.9.5
                            If (pSchemaCompare And gSchCompPrimaryKeys And gSchCompForeignKeys) Or Not pSchemaCompare Then
                                sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_PRIMARY_FOREIGN", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            ElseIf pSchemaCompare And gSchCompPrimaryKeys Then
                                sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_PRIMARY", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            ElseIf pSchemaCompare And gSchCompForeignKeys Then
                                sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_FOREIGN", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            End If

                            If Not sSql = "" Then

                                'Get Table definition
                                DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                                ' pStrPrimaryKey is reused here to hold the current constraint
                                ' name from column A, and pTemp collects the column D fragments of
                                ' that constraint.
                                pTemp = ""
                                pStrPrimaryKey = ""  'Version 4.0.11.1
                                pSQL = ""
                                If mReader.HasRows = True Then
                                    While mReader.Read
                                        If pStrPrimaryKey.Trim = "" Then 'Version 4.0.10
                                            pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                                        End If
                                        ' Rows are grouped by column A. When a new non-blank A
                                        ' arrives and D text is pending, the pending D text is
                                        ' written with a "/" terminator before the new constraint
                                        ' starts. A blank A continues the current group. Rows
                                        ' A="K1",D="x" then A="",D="y" then A="K2",D="z" give K1's
                                        ' text, the blank row's text, "xy/", K2's text, and
                                        ' finally "z/".
                                        If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And Not pTemp.Trim = "" Then 'Version 4.0.10
                                            pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                                            pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                                            pTemp = ""
                                        Else
                                            ' If the constraint changes while no D text is
                                            ' pending, only a blank line separates the two
                                            ' constraints.
                                            If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And pTemp.Trim = "" Then
                                                pSQL = pSQL & vbCrLf
                                            End If
                                        End If
                                        ' Column A/B/C text is written at once, but D text waits
                                        ' in pTemp. As a result, each constraint's D part follows
                                        ' all of its A/B/C rows.
                                        pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                                        pTemp = pTemp & mReader("D").ToString
                                    End While
                                    ' Flushes the last group. Without this, the final constraint's
                                    ' D text and its terminator would be lost.
                                    If pTemp.Trim <> "" Then
                                        pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                                    Else
                                        pSQL = pSQL & vbCrLf
                                    End If
                                    Txt.Text = Txt.Text & pSQL
                                End If
                            End If

                            pSQL = ""

                            'Get UNIQUE KEYS
                            'Version 4.0.9.5
                            sSql = ""
                            ' Unique keys follow the same rule as the other sections: always
                            ' outside schema compare, and only with gSchCompUniqueKeys during a
                            ' compare.
                            If (pSchemaCompare And gSchCompUniqueKeys) Or Not pSchemaCompare Then
                                sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_UNIQUE", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            End If

                            If Not sSql = "" Then
                                DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                                pSQL = ""
                                If mReader.HasRows = True Then
                                    While mReader.Read
                                        pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                                    End While
                                    Txt.Text = Txt.Text & pSQL
                                    pSQL = ""
                                End If
                            End If
                            pSQL = "" 'Version 4.0.7 
                        End If

                        'Get Indexes
                        pCheckStrPK = ""

                        'Get Function-based Indexes
                        'Version 4.0.5.2 - Start
                        If (mIncludeFncIndexes And Not pSchemaCompare) Or (pSchemaCompare And gSchCompIndexes) Then
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_FUNCTION_INDEX", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                            pSQL = ""
                            If mReader.HasRows = True Then
                                While mReader.Read
                                    'Version 4.0.13.003
                                    pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("F").ToString & mReader("C").ToString
                                    'Version 4.0.5.2 - End

                                    'Get INDEX column details
                                    pCheckStrPK = pCheckStrPK & "," & mReader("D").ToString
                                End While
                                Txt.Text = Txt.Text & pSQL
                                pSQL = ""
                            End If
                        End If

                        'Get Regular Indexes
                        If (mIncludeIndexes And Not pSchemaCompare) Or (pSchemaCompare And gSchCompIndexes) Then
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TABLE_REGULAR_INDEX", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                            pSQL = ""
                            If mReader.HasRows = True Then
                                While mReader.Read
                                    'Version 4.0.5.2 - End

                                    'Check if INDEX is created for the primary key constraint by comparing columns
                                    If Not pCheckStrPK.Contains(mReader("D").ToString) Then
                                        pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("F").ToString & mReader("C").ToString
                                    End If
                                End While
                                Txt.Text = Txt.Text & pSQL
                                pSQL = ""
                            End If
                        End If
                    End If

                Case "PRIMARY KEYS"
                    ' A single primary key uses the same A-grouped layout as the table's key
                    ' section, filtered by the constraint name in pObjectName.
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "PRIMARY_KEY", "DDL", "", pObjectName, pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    pTemp = ""
                    pStrPrimaryKey = ""
                    pSQL = ""
                    If mReader.HasRows = True Then
                        While mReader.Read
                            If pStrPrimaryKey.Trim = "" Then 'Version 4.0.10
                                pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                            End If
                            ' Starts a new group: flushes pending D text with "/" when column A
                            ' changes to a new non-blank value.
                            If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And Not pTemp.Trim = "" Then 'Version 4.0.10
                                pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                                pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                                pTemp = ""
                            Else
                                If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And pTemp.Trim = "" Then
                                    pSQL = pSQL & vbCrLf
                                End If
                            End If
                            pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                            pTemp = pTemp & mReader("D").ToString
                        End While
                        ' Writes the last group's D text and terminator, or just a line break when
                        ' none is pending.
                        If pTemp.Trim <> "" Then
                            pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                        Else
                            pSQL = pSQL & vbCrLf
                        End If
                        Txt.Text = Txt.Text & pSQL
                        pSQL = ""
                    End If

                Case "FOREIGN KEYS"
                    ' A single foreign key is built with the same grouping rules as the primary
                    ' key branch above.
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "FOREIGN_KEY", "DDL", "", pObjectName, pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    'Get Table definition
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    pTemp = ""
                    pStrPrimaryKey = ""
                    pSQL = ""
                    If mReader.HasRows = True Then
                        While mReader.Read
                            If pStrPrimaryKey.Trim = "" Then 'Version 4.0.10
                                pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                            End If
                            ' Same group switch as the primary key branch: pending D text is
                            ' flushed with "/" when A changes to a new non-blank value.
                            If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And Not pTemp.Trim = "" Then 'Version 4.0.10
                                pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                                pStrPrimaryKey = mReader("A").ToString 'Version 4.0.10
                                pTemp = ""
                            Else
                                If pStrPrimaryKey <> mReader("A").ToString And mReader("A").ToString.Trim <> "" And pTemp.Trim = "" Then
                                    pSQL = pSQL & vbCrLf
                                End If
                            End If
                            pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                            pTemp = pTemp & mReader("D").ToString
                        End While
                        ' Final flush for the last foreign key group.
                        If pTemp.Trim <> "" Then
                            pSQL = pSQL & pTemp & vbCrLf & "/" & vbCrLf
                        Else
                            pSQL = pSQL & vbCrLf
                        End If
                        Txt.Text = Txt.Text & pSQL
                        pSQL = ""
                    End If

                Case "INDEXES"

                    pCheckStrPK = ""
                    ' A single index is looked up by name and owner only. The table name is not
                    ' passed. The function-based query is tried first.
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "FUNCTION_INDEX", "DDL", "", pObjectName, "", pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    'Get Index Definition
                    pSQL = ""
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                    If mReader.HasRows = True Then
                        '4.0.11.1 : If Function-based Index
                        pMonitor = True
                        ' The script starts with a DROP INDEX so the CREATE text that follows can
                        ' be run against a database where the index already exists.
                        pSQL = "DROP INDEX " & pOwner & "." & pObjectName & vbCrLf & "/" & vbCrLf
                        While mReader.Read
                            pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("F").ToString & mReader("C").ToString
                            pCheckStrPK = pCheckStrPK & "," & mReader("D").ToString 'Column Name
                        End While

                        Txt.Text = Txt.Text & pSQL
                        pSQL = ""
                    End If

                    ' Reached when the function-based query returned nothing. pCheckStrPK is still
                    ' "" here, so only rows with an empty column D are left out.
                    If Not pMonitor Then
                        'Get Normal Index Definition
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "REGULAR_INDEX", "DDL", "", pObjectName, "", pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        'Get Index Definition
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then
                            ' The DROP INDEX line is only written when the regular query returns
                            ' rows. An index found by neither query leaves Txt empty.
                            pSQL = "DROP INDEX " & pOwner & "." & pObjectName & vbCrLf & "/" & vbCrLf
                            While mReader.Read
                                If Not pCheckStrPK.Contains(mReader("D").ToString) Then
                                    'Version 4.0.13.002
                                    pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("F").ToString & mReader("C").ToString
                                    'Version 4.0.5.2 - End
                                End If
                            End While
                            Txt.Text = Txt.Text & pSQL
                            pSQL = ""
                        End If
                    End If

                Case "CHECK CONSTRAINTS"
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "CHECK_CONSTRAINT", "DDL", "", pObjectName, pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    If mReader.HasRows = True Then
                        ' Txt.Text is replaced here, not appended. The script starts with a DROP
                        ' CONSTRAINT against owner.table so the following ADD text can be run
                        ' again.
                        Txt.Text = "ALTER TABLE " & pOwner & "." & pFileName & " DROP CONSTRAINT " & pObjectName & vbCrLf & "/" & vbCrLf 'Version 4.0.5, Version 4.0.5.2
                        While mReader.Read
                            Txt.Text = Txt.Text & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                        End While
                    End If

                Case "UNIQUE KEYS"
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "UNIQUE_KEY", "DDL", "", pObjectName, pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    If mReader.HasRows = True Then
                        ' Unique keys get the same drop-then-create layout as check constraints,
                        ' built from the UNIQUE_KEY query.
                        Txt.Text = "ALTER TABLE " & pOwner & "." & pFileName & " DROP CONSTRAINT " & pObjectName & vbCrLf & "/" & vbCrLf 'Version 4.0.5, Version 4.0.5.2
                        While mReader.Read
                            Txt.Text = Txt.Text & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                        End While
                    End If

                Case "VIEWS"
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "VIEWS", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")

                    'Version 4.0.9.4 : Show View Column Alias (Start)
                    'Get Table definition
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                    pSQL = ""
                    If mReader.HasRows = True Then
                        While mReader.Read
                            ' Each view row is A, four spaces, the trimmed B and then C.
                            pSQL = pSQL & mReader("A").ToString & Space(4) & mReader("B").ToString.Trim & mReader("C").ToString    'Version 4.0.11.3
                        End While

                        'Version 4.0.11.3
                        pTemp = ""
                        ' The view's column aliases are fetched separately and joined into a list
                        ' that replaces a placeholder in the view text.
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "VIEWS_COL", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            pTemp = "("
                            While mReader.Read
                                pTemp = pTemp & mReader("A").ToString & ", "
                            End While
                            ' The trimmed list loses its trailing comma before the closing
                            ' bracket. For example, "(ID, NAME, " trims to "(ID, NAME," and
                            ' becomes "(ID, NAME)". With no alias rows, pTemp stays "" and the
                            ' placeholder is simply removed.
                            pTemp = Mid(pTemp.Trim, 1, pTemp.Trim.Length - 1) & ")"
                        End If
                        pSQL = pSQL.Replace("@@DBGet_Sys_ViewColumnAliasSysGen@@", pTemp)
                        Txt.Text = Txt.Text & pSQL
                        pSQL = ""
                    End If
                    'Version 4.0.9.4 : Show View Column Alias (End)

                    'Version 4.0.9.5 
                    If Not pSchemaCompare Then
                        'Get Grants List
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                        If mReader.HasRows = True Then
                            While mReader.Read
                                pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                            End While
                            Txt.Text = Txt.Text & pSQL
                            pSQL = ""
                        End If
                    End If

                Case "TRIGGERS"
                    'Version 4.0.5
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "TRIGGER", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    pSQL = ""
                    If mReader.HasRows = True Then
                        While mReader.Read
                            pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString & mReader("D").ToString
                        End While

                        Txt.Text = Txt.Text & pSQL
                        pSQL = ""
                    End If

                Case "SYNONYMS"
                    sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "SYNONYM", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    If mReader.HasRows = True Then
                        While mReader.Read
                            ' Synonym text comes from column A alone, appended row by row.
                            Txt.Text = Txt.Text & mReader("A").ToString
                        End While
                    End If

                Case "SEQUENCES"
                    ' The INCLUDE_GRANTS argument is passed only when not comparing schemas.
                    If Not pSchemaCompare Then
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "SEQUENCE", "DDL", "", "INCLUDE_GRANTS", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    Else
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "SEQUENCE", "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    End If

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                    If mReader.HasRows = True Then
                        While mReader.Read
                            Txt.Text = Txt.Text & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                        End While
                    End If

                ' The code kinds share one loader. The inner Select sets the CREATE OR REPLACE
                ' header with owner.name, which replaces the start of the first source line below.
                Case "PROCEDURES", "FUNCTIONS", "PACKAGES", "PACKAGE BODIES"
                    Select Case pNodeType
                        Case "PROCEDURES"
                            pType = "PROCEDURE"
                            pCheckStrPK = "CREATE OR REPLACE PROCEDURE " & pOwner & "." & pFileName & " "
                        Case "FUNCTIONS"
                            pType = "FUNCTION"
                            pCheckStrPK = "CREATE OR REPLACE FUNCTION " & pOwner & "." & pFileName & " "
                        Case "PACKAGES"
                            pType = "PACKAGE"
                            pCheckStrPK = "CREATE OR REPLACE PACKAGE " & pOwner & "." & pFileName & " "
                        Case "PACKAGE BODIES"
                            pType = "PACKAGE BODY"
                            pCheckStrPK = "CREATE OR REPLACE PACKAGE BODY " & pOwner & "." & pFileName & " "
                    End Select

                    If Not pSchemaCompare Then
                        ' pNodeType itself is passed as the query kind, so GetDBSQLQuery receives
                        ' the plural tree name such as PROCEDURES.
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, pNodeType, "DDL", "", "INCLUDE_GRANTS", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    Else
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, pNodeType, "DDL", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                    End If

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                    pSQL = ""
                    If mReader.HasRows = True Then
                        ' pMonitor marks that the next row read is the first source row, the one
                        ' that gets the rewritten header.
                        pMonitor = True
                        While mReader.Read
                            If pMonitor Then
                                pMonitor = False
                                pStrPrimaryKey = mReader("A").ToString 'Version 4.0.11.1
                                ' The first occurrence of the object name, ignoring case, is found
                                ' in the first row, and everything up to it is swapped for the
                                ' header. If a double quote follows the name, it is skipped. For
                                ' name P1 and a first row of PROCEDURE "P1" (a NUMBER), the result
                                ' is "CREATE OR REPLACE PROCEDURE HR.P1 " followed by " (a
                                ' NUMBER)".
                                lngPos = InStr(pStrPrimaryKey.ToLower, pFileName.ToLower)
                                If lngPos > 0 Then
                                    lngPos = lngPos + pFileName.Length
                                    'Check if last character is a double quotes - Version 4.0.5.3
                                    If Mid(pStrPrimaryKey, lngPos, 1) = Chr(34) Then
                                        pStrPrimaryKey = pCheckStrPK & Mid(pStrPrimaryKey, lngPos + 1)
                                    Else
                                        pStrPrimaryKey = pCheckStrPK & Mid(pStrPrimaryKey, lngPos)
                                    End If
                                    'Version 4.0.12.1
                                ElseIf (pStrPrimaryKey.Trim.ToUpper = "PROCEDURE" Or pStrPrimaryKey.Trim.ToUpper = "FUNCTION" Or _
                                        pStrPrimaryKey.Trim.ToUpper = "PACKAGE" Or pStrPrimaryKey.Trim.ToUpper = "PACKAGE BODY") Then
                                    pMonitor = True
                                    pStrPrimaryKey = ""
                                End If
                                ' This assignment replaces pSQL, so it holds just the rewritten
                                ' header (or "" for a discarded keyword row) before the later rows
                                ' are appended.
                                pSQL = pStrPrimaryKey
                            Else
                                pSQL = pSQL & mReader("A").ToString & mReader("B").ToString & mReader("C").ToString
                            End If
                        End While

                        Txt.Text = Txt.Text & pSQL
                    End If

                    ' Only packages get child nodes. One child is added per sub-program name in
                    ' column 0, and column 1 picks the icon: FUNCTION gets image 47, anything else
                    ' 48. Each child copies the parent's Tag and colour.
                    If pNodeType = "PACKAGES" Then  'Version 4.0.12
                        If Not pExport And Not pActiveNode Is Nothing Then
                            pActiveNode.Nodes.Clear()
                            'Get Package Sub-objects names for Treeview
                            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "PACKAGE_TREE_NAMES", "", "", pFileName, pOwner, "", gOraObjAccess, 0, 0, "", "", "")
                            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                            If mReader.HasRows = True Then
                                While mReader.Read
                                    With CType(pActiveNode.Nodes.Add(mReader(0).Trim), TreeNode)
                                        .Tag = pActiveNode.Tag
                                        .ForeColor = pActiveNode.ForeColor
                                        If mReader(1).Trim = "FUNCTION" Then
                                            .ImageIndex = 47
                                            .SelectedImageIndex = 47
                                        Else
                                            .ImageIndex = 48
                                            .SelectedImageIndex = 48

                                        End If
                                    End With
                                End While
                                Application.DoEvents()
                            End If
                        End If
                    End If

                Case Else
                    ' Unreachable for the kinds handled in step 1, since any other node type
                    ' already returned "ERROR" there. The same "ERROR" result is kept for safety
                    ' of the two Select lists.
                    sSql = ""
                    Me.Cursor = Cursors.Default
                    Return "ERROR"
            End Select

            Return ""
        Catch ex As Exception
            ' The exception message becomes the return value, so a caller can tell a failure from
            ' "" and "ERROR".
            LoadOracleCode = ex.Message
            ' ObjCreationDate is cleared so a later mode-3 check sees a different date and loads
            ' the object again, unless the query returns an empty date.
            ObjCreationDate = ""
            ' Only interactive loads show a message box. Exports get just the returned message, so
            ' a batch run is not blocked by a dialog.
            If Not pExport Then MessageBox.Show("Error occured while loading object definition.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

#End Region

End Class
End Namespace
