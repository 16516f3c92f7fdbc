Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports Microsoft.Office
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports SydeNo.MsgBoxEx
Imports System.Security.Cryptography

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "" on success, "ERROR" when the license check fails or the node type has no case,
    ''' the exception message when something throws, or whatever the Oracle, SQL Server or DB2
    ''' loader returns. pExport writes into the export control instead of a new tab. For tables,
    ''' pOnlyTreeList stops once the column nodes are added under pActiveNode. pSchemaCompare drops
    ''' the USE lines and grants and gates each section with its gSchComp flag.
    ''' </summary>
    Function LoadObjectCode(pDBName As String, pNodeType As String, pFileName As String, pExport As Boolean, pColPosition As String, _
                            pObjectTag As String, Optional ByRef pActiveNode As TreeNode = Nothing, Optional pLoadSearchObj As Boolean = False, _
                            Optional pOnlyTreeList As Boolean = False, Optional pSchemaCompare As Boolean = False) As String

        'pSchemaCompare -> Keeping it for future usage for SYSTEM based objects
        'pOnlyTreeList -> Added fo Schema compare

        Dim startTime As DateTime
        Dim siElapsed As TimeSpan
        Dim RTxtDisplay As System.Windows.Forms.Control
        Dim sFullTxt As String
        Dim GridView As DataGridView
        Dim StsBarStr As String
        ' Set to 1 only when the index count query returns a positive number; otherwise it stays
        ' 0, and that value decides whether a table's index section is generated later.
        Dim nIndxCnt As Integer
        Dim sObjSchema As String
        Dim sHeader As String
        Dim sFooter As String
        Dim sSchema As String
        ' Set when the license check fails, so the Finally block does not expand the active node.
        Dim bLicenseFlagSetOff As Boolean
        Dim sDbName As String
        Dim sEndObjName As String
        Dim sObjType As String
        Dim sIndxType As String
        Dim sColOwner As String
        Dim sTmpStr As String
        Dim sTranStr As String
        Dim sTmpDBName As String
        Dim sSubBraces As String
        Dim sIndxTxt As String
        ' Widths used to pad column names and types into aligned columns in CREATE TABLE. They are
        ' Byte, so a catalog width of 255 or more raises an overflow, which the outer Catch turns
        ' into the return value.
        Dim nMaxLenColumn As Byte
        Dim nMaxLenDataType As Byte
        Dim nCnt As Integer
        Dim ND As TreeNode

        ' A load or query execution already in progress makes this call return "" without touching
        ' the UI; the check sits before the Try, so no Finally cleanup runs for it.
        If gSQLFileLoading Or gSQLExecuting Then Return ""

        RTxtDisplay = Nothing
        ' Export writes into the fixed RTxtExport control; interactive loads get a new tab further
        ' down, and tree-only loads leave this Nothing.
        If pExport Then RTxtDisplay = RTxtExport

        GridView = Nothing
        ' Saved so the Finally block can put the original status text back.
        StsBarStr = StsBarPnl1.Text

        sDbName = pFileName
        sHeader = ""
        sFooter = ""
        sEndObjName = ""

        bLicenseFlagSetOff = False

        Try

            If pExport = False Then

                Select Case pNodeType.ToUpper().Trim()

                    Case "TABLES", "FUNCTIONS", "VIEWS", "TRIGGERS", "PROCEDURES", "PACKAGES", "PACKAGE BODIES"
                        ' Only interactive loads of these node types are license-gated. The jump
                        ' lands on the label inside the Try, so the Finally block still restores
                        ' the cursor, combos and status bar.
                        If LicenseCheck(False) = False Then
                            LoadObjectCode = "ERROR"
                            bLicenseFlagSetOff = True
                            GoTo ExitFunction
                        End If

                End Select

            End If

            sSql = ""

            Me.Cursor = Windows.Forms.Cursors.AppStarting

            sIndxType = ""
            sObjSchema = ""
            sColOwner = ""
            sSchema = ""
            sIndxTxt = ""

            nMaxLenColumn = 0
            nMaxLenDataType = 0

            If pExport = False And pOnlyTreeList = False Then
                ' Opens a new source tab and returns its editor. The server and database combos
                ' stay disabled until the Finally block enables them again, so no other server or
                ' database can be picked while the load runs.
                RTxtDisplay = AddSQLWindow("SOURCE", "", False, False)
                CmbServerRef.Enabled = False
                CmbDatabaseRef.Enabled = False
            End If

            If (pExport = False And pOnlyTreeList = False) Or pLoadSearchObj = True Then
                ' The active grid later receives the elapsed time in its Tag.
                GridView = GetActiveControl("GRID", -1)
            End If

            If pExport = False Then
                StsBarPnl1.Icon = StsBarIcon.Icon
                StsBarPnl1.Text = "Working... Please wait."
                StsBarPnl1.Icon = StsBarIcon.Icon
            End If
            ' Set only after the license jump and cleared again in Finally; the guard at the top
            ' of the method reads it.
            gSQLFileLoading = True

            ' Lets the status text and cursor repaint before the catalog queries block the UI
            ' thread.
            System.Windows.Forms.Application.DoEvents()

            ' Both are form-level state that this call rewrites; clearing them first stops values
            ' from a previous object carrying over to this one.
            ObjCreationDate = ""
            mVersionChanged = False

            ' An empty string is the success result unless a later step replaces it.
            LoadObjectCode = ""

            'Gets the object creation date from .ext file if the version control export type was selected
            If pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS" Then
                ' In version-control export (ExtractMode 3) the previously recorded creation date
                ' is read back, so the date query below can tell whether the object changed.
                ' Users, groups and roles are never looked up this way.
                If ExtractMode = 3 And pExport = True Then
                    ObjCreationDate = GetCreateDateFromEXTFile(pNodeType, pFileName)
                End If
            End If

            startTime = DateTime.Now

            ' Only the Sybase path builds the script inside this method; the other server types
            ' are delegated at the end.
            If mServType.Equals("Sybase") = True Then

                ' The tag is split on gObjectDelimiter. Element 1 holds the schema, element 2 the
                ' object and element 3 a sub-object such as an index or constraint name (for
                ' triggers, the trigger itself). Users and groups use element 1 as their name. A
                ' tag with too few parts throws IndexOutOfRangeException, which the outer Catch
                ' reports.
                Dim sObjMgr() As String = Split(pObjectTag, gObjectDelimiter)

                If pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS" Then
                    If pExport = False And pOnlyTreeList = False Then
                        ' Temporary tab title until the object's real name is known; the Space(8)
                        ' padding is trimmed wherever the title is reused.
                        TabDisplayNew.SelectedTab.Text = "Source" & Space(8)
                        ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
                    End If
                End If

                ' Each case sets the keyword used in the DROP and CREATE text (sObjType), the
                ' index keyword, and the schema and object names taken from the tag. Node types
                ' with no case, ROLES among them, return "ERROR".
                Select Case pNodeType
                    Case "TABLES"
                        sObjType = "TABLE"
                        sIndxType = "INDEX"
                        sColOwner = "Table"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "PRIMARY KEYS"
                        sObjType = "PRIMARY"
                        sColOwner = "Primary Key"
                        sEndObjName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                        pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, 1, InStr(pFileName, ".") - 1), pFileName)
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)
                        sEndObjName = sObjMgr(3)

                    Case "FOREIGN KEYS"
                        sObjType = "FOREIGN"
                        sColOwner = "Foreign Key"
                        sEndObjName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                        pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, 1, InStr(pFileName, ".") - 1), pFileName)
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)
                        sEndObjName = sObjMgr(3)

                    Case "UNIQUE KEYS"
                        sObjType = "UNIQUE"
                        sColOwner = "Unique Key"
                        sEndObjName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                        pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, 1, InStr(pFileName, ".") - 1), pFileName)
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)
                        sEndObjName = sObjMgr(3)

                    Case "CHECK CONSTRAINTS"
                        sObjType = "CHECK"
                        sColOwner = "Check Constraint"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "DEFAULTS"
                        sObjType = "DEFAULT"
                        sColOwner = "Default"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "RULES"
                        sObjType = "RULE"
                        sColOwner = "Rule"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "INDEXES"
                        sEndObjName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                        pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, 1, InStr(pFileName, ".") - 1), pFileName)
                        sObjType = "INDEX"
                        sIndxType = "INDEX"
                        sColOwner = "Index"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)
                        sEndObjName = sObjMgr(3)

                    Case "VIEWS"
                        sObjType = "VIEW"
                        sColOwner = "View"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "TRIGGERS"
                        sColOwner = "Trigger"
                        pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
                        sObjType = "TRIGGER"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(3)

                    Case "PROCEDURES"
                        sColOwner = "Procedure"
                        sObjType = "PROCEDURE"
                        sObjSchema = sObjMgr(1)
                        pFileName = sObjMgr(2)

                    Case "GROUPS"
                        sColOwner = "Group"
                        sObjType = "GROUP"
                        pFileName = sObjMgr(1)

                    Case "USERS"
                        sColOwner = "User"
                        sObjType = "USER"
                        pFileName = sObjMgr(1)

                    Case Else
                        Me.Cursor = Windows.Forms.Cursors.Default

                        LoadObjectCode = "ERROR"
                        GoTo ExitFunction
                End Select

                ' Doubling apostrophes lets a name sit inside quoted SQL string literals: O'Hara
                ' becomes O''Hara. The doubled form also appears in the generated script text and
                ' the tab title.
                If sEndObjName.Trim() <> "" Then
                    If sEndObjName.Contains("'") = True Then
                        sEndObjName = sEndObjName.Replace("'", "''")
                    End If
                End If

                If sObjSchema.Trim() <> "" Then
                    If sObjSchema.Contains("'") = True Then
                        sObjSchema = sObjSchema.Replace("'", "''")
                    End If
                End If

                If pFileName.Trim() <> "" Then
                    If pFileName.Contains("'") = True Then
                        pFileName = pFileName.Replace("'", "''")
                    End If
                End If

                sFullTxt = ""


                ' The creation-date check runs only for script loads of schema objects in extract
                ' modes 1 to 3. Indexes are looked up by table and index name; everything else by
                ' object name.
                If pOnlyTreeList = False And (pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS") AndAlso _
                   ((ExtractMode = 3) Or (ExtractMode = 1) Or (ExtractMode = 2)) Then

                    'This will not be fired for GROUPS/ROLES/USERs, Schema Compare functionality components

                    If sObjType.Contains("INDEX") Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "INDEX",
                                                        "CREATE_DATE", pDBName, sEndObjName.ToUpper().Trim(),
                                                        pFileName.ToUpper().Trim(), sObjSchema, "", "",
                                                        0, 0, "", "", "")
                    Else

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "",
                                             "CREATE_DATE", pDBName, "",
                                             pFileName.ToUpper().Trim(), sObjSchema, "", "",
                                             0, 0, "", "", "")
                    End If

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' Modes 1 and 2 just record the current crdate. Mode 3 compares it with the
                    ' date from the .ext file. A different date marks a new version and the load
                    ' continues; an equal date sets mVersionChanged False and jumps to the end
                    ' with no script, so unchanged objects are skipped. If no row comes back,
                    ' nothing is recorded and the load continues.
                    Do While mReader.Read()
                        If ExtractMode = 1 Or ExtractMode = 2 Then
                            ObjCreationDate = mReader("crdate").ToString().Trim()
                        Else
                            If mReader("crdate").ToString().Trim() <> ObjCreationDate Then
                                ObjCreationDate = mReader("crdate").ToString().Trim()
                                mVersionChanged = True

                            Else
                                mVersionChanged = False

                                Me.Cursor = Windows.Forms.Cursors.Default
                                GoTo ExitFunction
                            End If
                        End If
                    Loop

                End If

                ' Readers left from the date query are closed before the connection is reused and
                ' switched to the object's database.
                CloseDBReader(mReader)
                CloseDBReader(mLocalReader)

                sTmpDBName = pDBName

                'check for any braces in DBName 
                If sTmpDBName.Contains("[") = True Then
                    sTmpDBName = sTmpDBName.Replace("[", "")
                End If

                If sTmpDBName.Contains("]") = True Then
                    sTmpDBName = sTmpDBName.Replace("]", "")
                End If

                mCon.ChangeDatabase(sTmpDBName)

                ' Version-only runs stop here with ObjCreationDate filled in and no script text.
                If gOnlyVersion = True Then GoTo ExitFunction

                If sObjType.Contains("TABLE") And mIncludeIndexes = True And pOnlyTreeList = False Then

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE",
                                         "GET_INDEX_COUNT", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' Only the first row's first column is read; a zero or empty result leaves
                    ' nIndxCnt at 0.
                    If mReader.Read() Then
                        If mReader.Item(0) > 0 Then
                            nIndxCnt = 1
                        End If
                    End If

                End If

                If pExport = False And pOnlyTreeList = False Then
                    ' Example: schema dbo, object orders and no sub-object give "dbo.orders.sql"
                    ' plus eight spaces. The trimmed form becomes gCurrentSQLFile and the captions
                    ' of the save menu items and button.
                    TabDisplayNew.SelectedTab.Text = sObjSchema & IIf(sObjSchema = "", "", ".") & pFileName & IIf(sEndObjName = "", "", "." & sEndObjName) & ".sql" & Space(8)
                    ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
                    gCurrentSQLFile = TabDisplayNew.SelectedTab.Text.Trim()
                    MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
                    MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
                    ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"

                    Me.Cursor = Windows.Forms.Cursors.AppStarting
                    System.Windows.Forms.Application.DoEvents()
                End If

                ' Prologue shared by schema objects. A USE/GO pair (left out in schema compare) is
                ' written straight to the editor, and a guarded DROP block is held in sFullTxt.
                ' Which branch below writes or replaces that block depends on the object type.
                If pOnlyTreeList = False And (pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS") Then

                    If Not RTxtDisplay Is Nothing Then RTxtDisplay.Text = ""
                    sFullTxt = ""
                    If pSchemaCompare = False Then
                        sFullTxt = "USE " & pDBName & vbCrLf
                        sFullTxt = sFullTxt & "GO" & vbCrLf
                        RTxtDisplay.Text = sFullTxt
                    End If


                    ' Indexes skip this block because each index gets its own drop block, based on
                    ' sysindexes, further down.
                    If sObjType <> "INDEX" Then

                        ' Example for procedure dbo.p1: it is dropped only if OBJECT_ID finds it,
                        ' and the script prints DROPPED or FAILED DROPPING, so the script can be
                        ' run again safely.
                        sFullTxt = "IF OBJECT_ID('" & sObjSchema & "." & pFileName & "') IS NOT NULL" & vbCrLf
                        sFullTxt = sFullTxt & "BEGIN" & vbCrLf
                        sFullTxt = sFullTxt & "    DROP " & sObjType & " " & sObjSchema & "." & pFileName & vbCrLf
                        sFullTxt = sFullTxt & "    IF OBJECT_ID('" & sObjSchema & "." & pFileName & "') IS NOT NULL" & vbCrLf
                        sFullTxt = sFullTxt & "        PRINT '<<< FAILED DROPPING " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf
                        sFullTxt = sFullTxt & "    ELSE" & vbCrLf
                        sFullTxt = sFullTxt & "        PRINT '<<< DROPPED " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf
                        sFullTxt = sFullTxt & "END" & vbCrLf & "GO" & vbCrLf

                    End If

                End If

                ' Procedure, view and trigger source comes back split across rows. The rows are
                ' joined in order, and column 1 of the last row becomes ObjCreationDate.
                If sObjType.Contains("PROCEDURE") Or sObjType.Contains("VIEW") Or sObjType.Contains("TRIGGER") Then

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, sObjType.ToUpper,
                                         "DDL", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' The pending DROP block is written to the editor first; sFullTxt is then
                    ' reused to gather the source text.
                    RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt
                    sFullTxt = ""
                    Do While mReader.Read
                        sFullTxt = sFullTxt & mReader.Item(0).ToString()
                        ObjCreationDate = mReader.Item(1).ToString()
                    Loop

                    sFullTxt = sFullTxt & vbCrLf & "GO" & vbCrLf

                    If sObjType = "PROCEDURE" Then
                        ' A non-empty pColPosition asks GetTranMode for the procedure's
                        ' transaction mode. The sp_procxmode line is built from mTranUserName,
                        ' mProcName and mTranMode right after that call, so the call must stay
                        ' first.
                        If Not pColPosition.Trim() = "" Then

                            GetTranMode(pColPosition, pDBName, pFileName, sObjSchema)

                            sFullTxt = sFullTxt & "EXEC sp_procxmode '" & mTranUserName & "." & mProcName & "','" & mTranMode & "'"
                            sFullTxt = sFullTxt & vbCrLf & "GO" & vbCrLf

                        End If

                    End If

                End If

                ' User DDL replaces the editor text with the query's rows. Exit Function still
                ' passes through Finally, so the header, footer, highlighting and cleanup still
                ' apply.
                If sObjType.Contains("USER") Then
                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "USER",
                                         "DDL", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    sFullTxt = ""
                    ' If no rows come back, the editor keeps its previous content.
                    If mReader.HasRows = True Then
                        Do While mReader.Read
                            sFullTxt = sFullTxt & mReader.Item(0).ToString()
                        Loop
                        RTxtDisplay.Text = sFullTxt
                    End If

                    Exit Function

                ElseIf sObjType.Contains("GROUP") And (Not pActiveNode Is Nothing And pExport = False) Then

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "GROUP",
                                         "DDL", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    sFullTxt = ""

                    If mReader.HasRows = True Then

                        Do While mReader.Read
                            sFullTxt = sFullTxt & mReader.Item(0).ToString()
                        Loop
                        RTxtDisplay.Text = sFullTxt
                    End If

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "GROUP",
                                         "USERLIST", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    sFullTxt = ""
                    ' Children are rebuilt from scratch so a repeated load does not duplicate
                    ' members. Each member node gets icon 46, the parent's tag and a fixed-width
                    ' font.
                    pActiveNode.Nodes.Clear()

                    If mReader.HasRows = True Then
                        Do While mReader.Read()
                            sFullTxt = mReader.Item(0).ToString()
                            ND = pActiveNode.Nodes.Add(sFullTxt)
                            ND.Tag = pActiveNode.Tag
                            ND.ImageIndex = 46
                            ND.SelectedImageIndex = 46

                            ND.NodeFont = New System.Drawing.Font("Courier New", 10, FontStyle.Regular)
                        Loop

                        System.Windows.Forms.Application.DoEvents()

                    End If

                    ' Any earlier count suffix is cut off before the new one is added: "admins
                    ' (2)" with three members becomes "admins (3)".
                    sFullTxt = pActiveNode.Text

                    If sFullTxt.Contains("(") = True Then
                        sFullTxt = Mid(sFullTxt, 1, InStr(sFullTxt, "(") - 1).Trim()
                    End If

                    pActiveNode.Text = sFullTxt & " (" & pActiveNode.GetNodeCount(False) & ")"

                    Exit Function

                ElseIf sObjType = "PRIMARY" Or sObjType = "UNIQUE" Then

                    sFullTxt = ""

                    If pSchemaCompare = False Then

                        sFullTxt = "USE " & pDBName & vbCrLf
                        sFullTxt = sFullTxt & "GO" & vbCrLf

                        RTxtDisplay.Text = sFullTxt

                    End If

                    sFullTxt = "ALTER TABLE " & sObjSchema & "." & pFileName & vbCrLf & "    ADD CONSTRAINT " & sEndObjName & vbCrLf

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, sObjType.ToUpper, "DDL",
                                         pDBName, sEndObjName, pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' Each constraint row appends to sFullTxt and then appends the whole
                    ' accumulated text to the editor.
                    If mReader.HasRows = True Then

                        Do While mReader.Read()
                            sFullTxt = sFullTxt & mReader("constrain").ToString()

                            ' Key columns need a second query per constraint row while mReader is
                            ' still being read, so they run on the separate mIndexCommand and
                            ' mIndexReader pair.
                            sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "PRIM_UNIQ_INDEX_KEYS",
                                                 "DDL", pDBName, mReader("indid").ToString(), pFileName, sObjSchema, "", "",
                                                 0, 0, "", "", "")

                            DB_ExecuteReader(mCon, mIndexCommand, mTransaction, sSql, mIndexReader)

                            If mIndexReader.HasRows = True Then
                                Do While mIndexReader.Read()
                                    ' Columns are joined with commas, and the last comma is then
                                    ' replaced by ")": keys a and b give "a,b)". That trim happens
                                    ' only when key rows exist.
                                    If mIndexReader("index_keys").ToString().Trim() <> "" Then
                                        sFullTxt = sFullTxt & mIndexReader("index_keys").ToString().Trim() & ","
                                    End If
                                Loop

                                sFullTxt = Mid(sFullTxt, 1, sFullTxt.Length() - 1) & ")" & vbCrLf & "GO" & vbCrLf

                            End If
                            RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt

                        Loop

                    End If

                    Exit Function

                ElseIf sObjType = "DEFAULT" Or sObjType = "RULE" Then

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, sObjType & "_PRE",
                                         "DDL", pDBName, sObjType,
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    sFullTxt = "IF OBJECT_ID('" & sObjSchema & "." & pFileName & "') IS NOT NULL" & vbCrLf & "BEGIN" & vbCrLf

                    If mReader.HasRows = True Then
                        Do While mReader.Read
                            sFullTxt &= mReader(0).ToString()

                        Loop

                    End If

                    sFullTxt &= "    DROP " & sObjType & " " & sObjSchema & "." & pFileName & vbCrLf

                    sFullTxt = sFullTxt & "    IF OBJECT_ID('" & sObjSchema & "." & pFileName & "') IS NOT NULL" & vbCrLf
                    sFullTxt = sFullTxt & "        PRINT '<<< FAILED DROPPING " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf
                    sFullTxt = sFullTxt & "    ELSE" & vbCrLf
                    sFullTxt = sFullTxt & "        PRINT '<<< DROPPED " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf
                    sFullTxt = sFullTxt & "END" & vbCrLf & "GO" & vbCrLf

                    ' Rows of the create text are rewritten so that the object name carries the
                    ' schema.
                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, sObjType,
                                         "DDL", pDBName, sObjType,
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    If mReader.HasRows = True Then
                        Do While mReader.Read()
                            sTmpStr = mReader(0).ToString()

                            sTranStr = sTmpStr.Trim()

                            ' Example with sObjType DEFAULT and name d1: "create default d1 as 0"
                            ' loses "create", then "default", then matches d1 and becomes "CREATE
                            ' DEFAULT dbo.d1 as 0". A row that does not match this shape is kept
                            ' unchanged.
                            If Mid(sTranStr, 1, 6).ToUpper = "CREATE" Then
                                sTranStr = Mid(sTranStr, 7).Trim()

                                If Mid(sTranStr, 1, sObjType.Length).ToUpper = sObjType Then
                                    sTranStr = Mid(sTranStr, sObjType.Length + 1).Trim()
                                    If Mid(sTranStr, 1, pFileName.Length).ToUpper = pFileName.ToUpper() Then
                                        sTmpStr = "CREATE " & sObjType & " " & sObjSchema & "." & sTranStr
                                    End If
                                End If
                            End If

                            ' Nothing reaches the editor in this branch. sFullTxt keeps the drop
                            ' and create text, and the shared creation-check block below appends
                            ' to it and writes it.
                            sFullTxt = sFullTxt & (sTmpStr & vbCrLf & "GO" & vbCrLf)

                        Loop


                    End If

                ElseIf sObjType = "CHECK" Then

                    sFullTxt = ""
                    If pSchemaCompare = False Then
                        sFullTxt = "USE " & pDBName & vbCrLf
                        sFullTxt = sFullTxt & "GO" & vbCrLf
                        sFullTxt = sFullTxt & "SETUSER '" & sObjSchema & "'" & vbCrLf
                        sFullTxt = sFullTxt & "GO" & vbCrLf
                        RTxtDisplay.Text = sFullTxt
                        sFullTxt = ""
                    End If


                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, sObjType.ToUpper, "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                              0, 0, "", "", "")

                    sTmpStr = ""

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    If mReader.HasRows = True Then
                        Do While mReader.Read()

                            ' Column 1 holds the constraint text, and everything before " CHECK "
                            ' is dropped. In "CONSTRAINT c1 CHECK (x > 0)" the space before CHECK
                            ' is at position 14, so Mid from 15 keeps "CHECK (x > 0)". Column 0 is
                            ' placed in front with four spaces.
                            sTmpStr = mReader(1).ToString()

                            If sTmpStr.ToUpper().Contains(" CHECK ") = True Then

                                sTmpStr = Mid(sTmpStr, 1 + InStr(sTmpStr.ToUpper(), " CHECK "))

                            End If

                            sFullTxt = sFullTxt & mReader(0).ToString() & Space(4) & sTmpStr

                        Loop
                    End If

                    ' The constraint block ends with a blank line and GO before being added to the
                    ' editor.
                    sFullTxt = sFullTxt & vbCrLf & vbCrLf & "GO"
                    RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt

                    sFullTxt = vbCrLf

                    Exit Function

                ElseIf sObjType.Contains("TABLE") Then

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE",
                                         "MAX_LENGTH", pDBName, "",
                                         pFileName, sObjSchema, "", "",
                                         0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' The last row's widths win. One extra position is added so the longest name
                    ' and type still have a space after them.
                    Do While mReader.Read()
                        nMaxLenColumn = mReader.Item("MaxColLength")
                        nMaxLenDataType = mReader.Item("MaxTypeLength")
                    Loop

                    nMaxLenColumn = nMaxLenColumn + 1
                    nMaxLenDataType = nMaxLenDataType + 1

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE",
                                          "DDL", pDBName, "",
                                          pFileName, sObjSchema, "", "",
                                          0, 0, "", "", "")

                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                    ' Tree loads list the columns as child nodes of the table; the children are
                    ' cleared first so a reload does not duplicate them.
                    If pExport = False And Not pActiveNode Is Nothing Then
                        pActiveNode.Nodes.Clear()

                    End If
                    sFullTxt = sFullTxt & "CREATE TABLE " & sObjSchema & "." & pFileName & vbCrLf & "("

                    Do While mReader.Read()

                        ObjCreationDate = mReader.Item("When_Created").ToString()

                        ' Each name is padded to nMaxLenColumn + 1 characters after four spaces.
                        ' With a longest name of 8 characters, nMaxLenColumn is 9, so "id" is
                        ' padded to 10 characters.
                        sTranStr = Space(4) & Mid(mReader("Column_name").ToString() & Space(nMaxLenColumn + 1), 1, nMaxLenColumn + 1)

                        sTmpStr = mReader("Type").ToString().Trim()
                        sSubBraces = ""
                        ' Character types get a length and numeric/decimal get a precision and
                        ' scale, for example "(10,2)". Text, ntext and every other type are
                        ' written bare.
                        Select Case mReader("Type").ToString().ToLower().Trim()
                            Case "char", "nchar"
                                sSubBraces = "(" & mReader("Length").ToString().Trim() & ")"
                            Case "varchar", "nvarchar"
                                sSubBraces = "(" & mReader("Length").ToString().Trim() & ")"
                            Case "text"
                            Case "ntext"
                            Case "numeric", "decimal"
                                sSubBraces = "(" & mReader("Prec").ToString().Trim() & "," & mReader("Scale").ToString().Trim() & ")"
                        End Select

                        ' The type is cut or padded to exactly 21 characters: "varchar(30)" gets
                        ' ten trailing spaces, and a longer type text is cut at 21.
                        sTmpStr = Mid(sTmpStr & sSubBraces & Space(21), 1, 21)

                        ' Line feeds in the nullability text become spaces. Every column ends with
                        ' a comma; the final one is removed when the body is closed.
                        sFullTxt = sFullTxt & vbCrLf & sTranStr & sTmpStr & mReader("Nulls").ToString().Replace(vbLf, " ") & ","

                        If pExport = False And Not pActiveNode Is Nothing Then
                            ND = pActiveNode.Nodes.Add(sTranStr.Trim() & "  " & sTmpStr.Trim() & "  " & mReader("Nulls").ToString().Trim())
                            ND.Tag = pActiveNode.Tag
                            ND.ImageIndex = 24
                            ND.SelectedImageIndex = 24
                        End If

                    Loop

                    If pExport = False And Not pActiveNode Is Nothing Then
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    ' A tree-only refresh of a table ends after the column nodes; Finally still
                    ' runs.
                    If pOnlyTreeList = True Then Exit Function

                    ' In schema compare each section is included only when its gSchComp option is
                    ' on; normal loads always include it.
                    If (pSchemaCompare = True And gSchCompPrimaryKeys = True) Or pSchemaCompare = False Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_KEY_CONSTRAINT",
                                             "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then
                            Do While mReader.Read
                                ' Each key constraint is written as a name line, then the
                                ' constraint text, then its key columns closed with "),", so it
                                ' keeps the same trailing-comma shape as the column lines.
                                sFullTxt = sFullTxt & (vbCrLf & mReader("consname").ToString() & vbCrLf & mReader("constrain").ToString())

                                sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "PRIM_UNIQ_INDEX_KEYS",
                                             "DDL", pDBName, mReader("indid").ToString(), pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                                DB_ExecuteReader(mCon, mIndexCommand, mTransaction, sSql, mIndexReader)

                                If mIndexReader.HasRows = True Then
                                    Do While mIndexReader.Read()
                                        If mIndexReader("index_keys").ToString().Trim() <> "" Then
                                            sFullTxt = sFullTxt & mIndexReader("index_keys").ToString().Trim() & ","
                                        End If
                                    Loop

                                    sFullTxt = Mid(sFullTxt, 1, sFullTxt.Length() - 1) & ")" & ","

                                End If

                            Loop

                        End If

                    End If

                    If (pSchemaCompare = True And gSchCompCheckConstraints = True) Or pSchemaCompare = False Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_CHK_CONSTRAINT",
                                             "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then

                            Do While mReader.Read
                                sFullTxt = sFullTxt & (vbCrLf & mReader(0).ToString())

                            Loop
                        End If

                    End If

                    ' The final character, normally the comma after the last column or key, is cut
                    ' before ")" and GO close the statement.
                    sFullTxt = Mid(sFullTxt, 1, sFullTxt.Length() - 1) & vbCrLf & ")" & vbCrLf & "GO"
                    RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt

                    ' A fresh line starts the text that follows the table body.
                    sFullTxt = vbCrLf

                    If (pSchemaCompare = True And gSchCompDefaults = True) Or pSchemaCompare = False Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_DEFAULT",
                                             "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then

                            Do While mReader.Read
                                sFullTxt = sFullTxt & (mReader(0).ToString())
                            Loop
                        End If

                    End If

                    If (pSchemaCompare = True And gSchCompRules = True) Or pSchemaCompare = False Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_RULE",
                                       "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                       0, 0, "", "", "")

                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then

                            Do While mReader.Read
                                sFullTxt = sFullTxt & (mReader(0).ToString())
                            Loop
                        End If

                        ' Defaults and rules are written together here. When the rules section is
                        ' skipped in schema compare, the default text stays in sFullTxt and is
                        ' written with the creation check below.
                        RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt
                        sFullTxt = ""
                    End If

                End If

                ' Shared by every type that reaches this point except indexes. The script prints
                ' CREATED or FAILED CREATING depending on whether OBJECT_ID finds the object after
                ' its CREATE ran.
                If sObjType <> "INDEX" Then

                    sFullTxt = sFullTxt & "IF OBJECT_ID('" & sObjSchema & "." & pFileName & "') IS NOT NULL" & vbCrLf
                    sFullTxt = sFullTxt & "    PRINT '<<< CREATED " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf
                    sFullTxt = sFullTxt & "ELSE" & vbCrLf
                    sFullTxt = sFullTxt & "    PRINT '<<< FAILED CREATING " & sObjType & " " & sObjSchema & "." & pFileName & " >>>'" & vbCrLf & "GO" & vbCrLf

                    RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt

                End If

                ' Foreign keys are scripted after the table. A standalone foreign key node uses
                ' the constraint name from the tag and first replaces the editor text with a USE
                ' header.
                If sObjType.Contains("TABLE") Or sObjType = "FOREIGN" Then

                    If sObjType.Contains("TABLE") Then

                        If (pSchemaCompare = True And gSchCompForeignKeys = True) Or pSchemaCompare = False Then

                            sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_FOREIGN",
                                                 "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                                 0, 0, "", "", "")

                        Else
                            sSql = ""
                        End If

                    ElseIf sObjType = "FOREIGN" Then

                        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "FOREIGN",
                                             "DDL", pDBName, sEndObjName, pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                    End If

                    sFullTxt = ""


                    If pSchemaCompare = False Then
                        If sObjType = "FOREIGN" Then
                            sFullTxt = "USE " & pDBName & vbCrLf
                            sFullTxt = sFullTxt & "GO" & vbCrLf
                            RTxtDisplay.Text = sFullTxt
                        End If
                    End If

                    ' An empty sSql means schema compare has foreign keys turned off.
                    If sSql <> "" Then
                        DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                        If mReader.HasRows = True Then

                            sFullTxt = ""
                            Do While mReader.Read()
                                ' Each row is laid out as follows: columns 0, 1 and 2 each on
                                ' their own line; columns 3 to 19 joined, trimmed, with no
                                ' separator; a line with column 20; then columns 21 to 37 joined
                                ' the same way. The query must return at least 38 columns, or
                                ' reading throws.
                                sFullTxt = mReader(0).ToString() & vbCrLf & mReader(1).ToString() & vbCrLf & mReader(2).ToString()
                                For nCnt = 3 To 19
                                    sFullTxt = sFullTxt & mReader(nCnt).ToString().Trim()
                                Next nCnt

                                sFullTxt = sFullTxt & vbCrLf & mReader(20).ToString()
                                For nCnt = 21 To 37
                                    sFullTxt = sFullTxt & mReader(nCnt).ToString().Trim()
                                Next nCnt
                                sFullTxt = sFullTxt & vbCrLf & "GO" & vbCrLf

                                RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt
                                sFullTxt = vbCrLf
                            Loop
                        End If
                    End If

                    If sObjType = "FOREIGN" Then Exit Function

                End If

                ' Indexes are scripted for a table that has at least one index when indexes are
                ' enabled, or for a single index node.
                If (sObjType.Contains("TABLE") And mIncludeIndexes = True And nIndxCnt = 1) _
                Or sObjType = "INDEX" Then

                    ' Index failures are shown in a message box, during export too, and do not
                    ' stop the grant section that follows.
                    Try
                        If sObjType.Contains("TABLE") Then
                            If ((pSchemaCompare = True And gSchCompIndexes = True) Or pSchemaCompare = False) Then


                                sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "TABLE_INDEX",
                                             "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                            Else

                                sSql = ""

                            End If

                        ElseIf sObjType = "INDEX" Then

                            sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "INDEX",
                                            "DDL", pDBName, sEndObjName, pFileName, sObjSchema, "", "",
                                            0, 0, "", "", "")
                        End If

                        If sSql <> "" Then

                            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                            If mReader.HasRows = True Then

                                Do While mReader.Read

                                    sIndxTxt = ""

                                    ' A single index node gets its own drop block, which finds the
                                    ' index in sysindexes by table id and index name.
                                    If sObjType = "INDEX" Then

                                        ObjCreationDate = mReader.Item("crdate").ToString()

                                        sIndxTxt = "IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjSchema & "." & pFileName & "') AND name='" & mReader("index_name").ToString().Trim() & "')" & vbCrLf
                                        sIndxTxt = sIndxTxt & "BEGIN" & vbCrLf
                                        sIndxTxt &= "    DROP " & sIndxType & " " & pFileName & "." & mReader("index_name").ToString().Trim() & vbCrLf
                                        sIndxTxt = sIndxTxt & "    IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjSchema & "." & pFileName & "') AND name='" & mReader("index_name").ToString().Trim() & "')" & vbCrLf
                                        sIndxTxt = sIndxTxt & "        PRINT '<<< FAILED DROPPING " & sIndxType & " " & sObjSchema & "." & pFileName & "." & mReader("index_name").ToString().Trim() & " >>>'" & vbCrLf
                                        sIndxTxt = sIndxTxt & "    ELSE" & vbCrLf
                                        sIndxTxt = sIndxTxt & "        PRINT '<<< DROPPED " & sIndxType & " " & sObjSchema & "." & pFileName & "." & mReader("index_name").ToString().Trim() & " >>>'" & vbCrLf
                                        sIndxTxt = sIndxTxt & "END" & vbCrLf & "GO" & vbCrLf

                                    End If

                                    ' index_description supplies any qualifier words placed
                                    ' between CREATE and INDEX.
                                    sIndxTxt = sIndxTxt & "CREATE " & mReader("index_description").ToString() & " INDEX " & mReader("index_name").ToString().Trim() & " " & vbCrLf
                                    sIndxTxt = sIndxTxt & "    ON " & sObjSchema & "." & pFileName & "("

                                    ' Key columns again come from the nested mIndexReader, because
                                    ' mReader is still positioned on the current index.
                                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "PRIM_UNIQ_INDEX_KEYS",
                                             "DDL", pDBName, mReader("indid").ToString(), pFileName, sObjSchema, "", "",
                                             0, 0, "", "", "")

                                    DB_ExecuteReader(mCon, mIndexCommand, mTransaction, sSql, mIndexReader)

                                    If mIndexReader.HasRows = True Then

                                        Do While mIndexReader.Read
                                            If mIndexReader("index_keys").ToString().Trim() <> "" Then
                                                sIndxTxt = sIndxTxt & mIndexReader("index_keys").ToString().Trim() & ","
                                            End If
                                        Loop

                                    End If

                                    ' Here the trailing comma is removed only if present, so an
                                    ' index with no key rows produces "()" rather than losing a
                                    ' character.
                                    If Mid(sIndxTxt, sIndxTxt.Length, 1) = "," Then
                                        sIndxTxt = Mid(sIndxTxt, 1, sIndxTxt.Length - 1)
                                    End If

                                    sIndxTxt = sIndxTxt & ")" & vbCrLf
                                    sIndxTxt = sIndxTxt & "GO" & vbCrLf

                                    ' Success check for the index, again looked up in sysindexes
                                    ' by table id and name.
                                    sIndxTxt = sIndxTxt & "IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjSchema & "." & pFileName & "') AND name='" & mReader("index_name").ToString().Trim() & "')" & vbCrLf
                                    sIndxTxt = sIndxTxt & "    PRINT '<<< CREATED " & sIndxType & " " & sObjSchema & "." & pFileName & "." & mReader("index_name").ToString().Trim() & " >>>'" & vbCrLf
                                    sIndxTxt = sIndxTxt & "ELSE" & vbCrLf
                                    sIndxTxt = sIndxTxt & "    PRINT '<<< FAILED CREATING " & sIndxType & " " & sObjSchema & "." & pFileName & "." & mReader("index_name").ToString().Trim() & " >>>'" & vbCrLf & "GO" & vbCrLf

                                    RTxtDisplay.Text = RTxtDisplay.Text & sIndxTxt

                                Loop
                            End If

                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End Try

                    ' A single index stops here; tables continue with grants.
                    If sObjType = "INDEX" Then Exit Function

                End If

                ' Schema compare output leaves out permissions.
                If pSchemaCompare = True Then Exit Function

                sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "GRANTS",
                      "DDL", pDBName, "", pFileName, sObjSchema, "", "",
                      0, 0, "", "", "")

                DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

                sFullTxt = ""
                ' Each grant row's columns are joined with no separator, and each row is followed
                ' by GO.
                Do While mReader.Read()

                    For nCnt = 0 To mReader.FieldCount - 1
                        sFullTxt = sFullTxt & mReader.Item(nCnt).ToString()
                    Next

                    sFullTxt = sFullTxt & vbCrLf & "GO" & vbCrLf
                Loop

                RTxtDisplay.Text = RTxtDisplay.Text & sFullTxt

            ElseIf mServType.Equals("Oracle") Then

                ' Kept so the Oracle header in Finally can use the object name after the loader
                ' returns.
                sEndObjName = pFileName

                LoadObjectCode = LoadOracleCode(RTxtDisplay, pDBName, pNodeType, pFileName, pExport, pObjectTag, pActiveNode, pOnlyTreeList, pSchemaCompare)

            ElseIf mServType.Equals("SQLServer") Then

                sEndObjName = pFileName

                LoadObjectCode = LoadSQLCode(RTxtDisplay, pDBName, pNodeType, pFileName, pExport, pObjectTag, pActiveNode, pOnlyTreeList, pSchemaCompare)

            ElseIf mServType.Equals("IBM DB2") Then

                sEndObjName = pFileName

                LoadObjectCode = LoadDB2Code(RTxtDisplay, pDBName, pNodeType, pFileName, pExport, pObjectTag, pActiveNode, pOnlyTreeList, pSchemaCompare)
            End If

' Target of the GoTo jumps; reaching it still leaves by way of Finally.
ExitFunction:

        Catch ex As Exception
            ' On failure the message is returned instead of a script and the creation date is
            ' cleared; only interactive loads show a message box.
            Me.Cursor = Windows.Forms.Cursors.Default
            LoadObjectCode = ex.Message
            ObjCreationDate = ""
            If pExport = False Then MessageBox.Show("Error occured while loading object definition." & vbCrLf & vbCrLf _
                                                    & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            If (pOnlyTreeList = False And (pLoadSearchObj = True Or pExport = False)) Then
                siElapsed = DateTime.Now - startTime
                ' Elapsed seconds are shown with the "F" format's default decimals, so 1234 ms
                ' shows as "1.23 Sec(s)". The grid's Tag keeps a copy.
                StsBarPnl8.Text = Microsoft.VisualBasic.Strings.Format(siElapsed.TotalMilliseconds / 1000, "F").ToString() & " Sec(s)"
                If Not GridView Is Nothing Then GridView.Tag = StsBarPnl8.Text
            End If

            If Not RTxtDisplay Is Nothing Then

                ' Header and footer templates are trimmed and their object and schema placeholders
                ' are filled in. The header goes before the script with a blank line, and the
                ' footer after it; an empty template adds nothing.
                If gAddDDLHeaderInScript = True Then

                    Select Case mServType

                        Case "Sybase"
                            sHeader = gDDLHeaderSybaseStrInScript.Trim()
                            sFooter = gDDLFooterSybaseStrInScript.Trim()

                            sHeader = sHeader.Replace(gHeadFoot_DDL_NAME, pFileName)
                            sHeader = sHeader.Replace(gHeadFoot_SCHEMA_NAME, pDBName)
                            sFooter = sFooter.Replace(gHeadFoot_DDL_NAME, pFileName)
                            sFooter = sFooter.Replace(gHeadFoot_SCHEMA_NAME, pDBName)

                            If sHeader.Trim() <> "" Then
                                RTxtDisplay.Text = sHeader.Trim() & vbCrLf & vbCrLf & RTxtDisplay.Text
                            End If

                            If sFooter.Trim() <> "" Then
                                RTxtDisplay.Text = RTxtDisplay.Text & vbCrLf & sFooter.Trim()
                            End If

                        ' Oracle roles and users get no header. For the "ALL OBJECTS"
                        ' pseudo-database the schema comes from the prefix of the object name:
                        ' "HR.EMP" gives HR, while a PUBLIC prefix or a name without a dot gives
                        ' UNKNOWN.
                        Case "Oracle"

                            If pNodeType.ToUpper <> "ROLES" And pNodeType.ToUpper <> "USERS" Then
                                sHeader = gDDLHeaderOracleStrInScript.Trim()
                                sFooter = gDDLFooterOracleStrInScript.Trim()

                                If sEndObjName <> "" Then
                                    sHeader = sHeader.Replace(gHeadFoot_DDL_NAME, sEndObjName)
                                    sFooter = sFooter.Replace(gHeadFoot_DDL_NAME, sEndObjName)
                                Else
                                    sHeader = sHeader.Replace(gHeadFoot_DDL_NAME, pFileName)
                                    sFooter = sFooter.Replace(gHeadFoot_DDL_NAME, pFileName)
                                End If

                                If pDBName.ToUpper.Trim() = "ALL OBJECTS" Then
                                    If sEndObjName.Contains(".") Then
                                        sEndObjName = Mid(sEndObjName, 1, InStr(sEndObjName, ".") - 1)
                                        If sEndObjName.ToUpper.Trim() = "PUBLIC" Then sEndObjName = "UNKNOWN"
                                        sHeader = sHeader.Replace(gHeadFoot_SCHEMA_NAME, sEndObjName)
                                        sFooter = sFooter.Replace(gHeadFoot_SCHEMA_NAME, sEndObjName)
                                    Else
                                        sHeader = sHeader.Replace(gHeadFoot_SCHEMA_NAME, "UNKNOWN")
                                        sFooter = sFooter.Replace(gHeadFoot_SCHEMA_NAME, "UNKNOWN")
                                    End If
                                Else
                                    sHeader = sHeader.Replace(gHeadFoot_SCHEMA_NAME, pDBName)
                                    sFooter = sFooter.Replace(gHeadFoot_SCHEMA_NAME, pDBName)
                                End If

                                If sHeader.Trim() <> "" Then
                                    RTxtDisplay.Text = sHeader.Trim() & vbCrLf & vbCrLf & RTxtDisplay.Text
                                End If

                                If sFooter.Trim() <> "" Then
                                    RTxtDisplay.Text = RTxtDisplay.Text & vbCrLf & sFooter.Trim()
                                End If
                            End If

                        Case "SQLServer"
                            sHeader = gDDLHeaderSQLServStrInScript.Trim()
                            sFooter = gDDLFooterSQLServStrInScript.Trim()

                            sHeader = sHeader.Replace(gHeadFoot_DDL_NAME, pFileName)
                            sHeader = sHeader.Replace(gHeadFoot_SCHEMA_NAME, pDBName)
                            sFooter = sFooter.Replace(gHeadFoot_DDL_NAME, pFileName)
                            sFooter = sFooter.Replace(gHeadFoot_SCHEMA_NAME, pDBName)

                            If sHeader.Trim() <> "" Then
                                RTxtDisplay.Text = sHeader.Trim() & vbCrLf & vbCrLf & RTxtDisplay.Text
                            End If

                            If sFooter.Trim() <> "" Then
                                RTxtDisplay.Text = RTxtDisplay.Text & vbCrLf & sFooter.Trim()
                            End If

                        ' DB2 scripts get no header or footer.
                        Case "IBM DB2"

                    End Select

                End If

            End If

            ' Row numbers, keyword colouring and the undo snapshot apply only to interactive
            ' editor loads.
            If (pOnlyTreeList = False And pExport = False) = True Then

                If gShowNumLabel = True Then
                    If Not RTxtDisplay Is Nothing Then
                        ' The number grid is looked up before UpdateSetRowNumber runs on the
                        ' editor.
                        GrdNumActive = GetActiveControl("NUMGRD", -1)
                        UpdateSetRowNumber(RTxtDisplay, False, Nothing, False)
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                If mHighlightKeywords = True And Not RTxtDisplay Is Nothing Then
                    ColorCodeKeywords(RTxtDisplay, False)
                End If

                If Not RTxtDisplay Is Nothing Then PushUndoBufferItems(RTxtDisplay, True)

            End If

            ' Timed again after the colouring and undo work, so the status bar shows the full
            ' duration.
            If (pOnlyTreeList = False And (pLoadSearchObj = True Or pExport = False)) Then
                siElapsed = DateTime.Now - startTime
                StsBarPnl8.Text = Microsoft.VisualBasic.Strings.Format(siElapsed.TotalMilliseconds / 1000, "F").ToString() & " Sec(s)"
                If Not GridView Is Nothing Then GridView.Tag = StsBarPnl8.Text
            End If

            ' Puts back what the start of the call changed: status text and icon, the enabled
            ' combo boxes, and a TabSQL_Enter call for a source tab.
            If pExport = False Then
                StsBarPnl1.Text = StsBarStr
                StsBarPnl1.Icon = Nothing
                CmbServerRef.Enabled = True
                CmbDatabaseRef.Enabled = True
                If pOnlyTreeList = False Then TabSQL_Enter()
            End If


            ' The tooltip mirrors the trimmed tab title.
            TabDisplayNew.SelectedTab.ToolTipText = TabDisplayNew.SelectedTab.Text.Trim()
            CloseDBReader(Nothing)
            CloseDBReader(mIndexReader)
            ' Clearing the busy flag here lets the next load pass the guard at the top, even after
            ' an error.
            gSQLFileLoading = False
            If pOnlyTreeList = False Then
                If Not pActiveNode Is Nothing Then
                    ' Only nodes that gained children are expanded, and not after a failed license
                    ' check.
                    If pActiveNode.GetNodeCount(False) > 0 And bLicenseFlagSetOff = False Then pActiveNode.ExpandAll()
                End If
            End If
            Me.Cursor = Windows.Forms.Cursors.Default
        End Try
    End Function

End Class
End Namespace
