' Searches every listed database and object type for a text, lists the hits in a tree inside a new
' SQL window, and can log each hit to a file that is then opened in Notepad. SearchInDB drives the
' search: GetSearchSQL builds each query and LogDBSearch writes each hit. The tree it builds is
' server, then database, then object type, then object. TVSearchTree_AfterSelect reads the tree's
' Tag (the search text) and the root node's Tag (match case) back when an object is clicked. It
' loads that object's code and marks the text with HighlightSearchWord. CloseResultsTab removes
' result tabs and always leaves at least one tab behind.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


#Region "Global Constants"
#Region "Win API Declarations"


#End Region

#End Region


#Region "Global Declarations"

#End Region


    ''' <summary>
    ''' Returns True when at least one hit was added to the tree, or when a non-access error ended
    ''' the search. It returns False when nothing was found or an unexpected exception escaped.
    ''' sRetval separately records whether any row was read, and it only decides whether the log is
    ''' opened.
    ''' </summary>
    Public Function SearchInDB() As Boolean
        Dim sRetval As Boolean
        Dim sStsBarMsgText As String
        Dim sErrMsg As String
        Dim sLogged As Boolean = False
        Dim idb As Integer
        ' Byte counter, so the object-type index is bounded at 255.
        Dim iobj As Byte
        Dim NodeObj As TreeNode
        Dim NodeDBChild, NodeObjChild As TreeNode
        Dim sDBChildAdded As Boolean
        Dim ObjType As Byte
        Dim DBNode As TreeNode
        Dim sObjectName, sTagName As String
        Dim sDBString() As String
        Dim sObjString() As String
        Dim tClnTable As TreeView

        sStsBarMsgText = StsBarPnl1.Text
        sErrMsg = ""
        sRetval = False

        Try
            idb = 0
            iobj = 0
            sDBChildAdded = False

            Cursor = Cursors.AppStarting
            Application.DoEvents()

            ' Both lists are '|'-separated; the loops below start at 1, so the entry before the
            ' first '|' is never searched.
            sDBString = Split(gDBSearchDB, "|")
            sObjString = Split(gDBSearchObj, "|")
            sSql = ""

            '_______________________________________________________________________
            'set Database connection
            Call GetConnection(TVObjects.SelectedNode, "")
            '_______________________________________________________________________


            If mCon Is Nothing Then
                GoTo ExitLine
            End If
            DBNode = Nothing
            NodeDBChild = Nothing
            NodeObjChild = Nothing
            NodeObj = Nothing
            ObjType = Nothing

            sObjectName = ""
            sTagName = ""


            ' Clearing the flag makes LogDBSearch write a fresh header before the first hit of
            ' this search.
            mDBSearchLogged = False
            Call CloseDBReader(Nothing)
            ' The log name is rebuilt from the current date on each search, and LogDBSearch
            ' appends to it.
            gDBSearchLogFileName = GetCurrentDateYMD() & ".log"


            ' Outer loop over databases, inner loop over object types; each pair gets its own
            ' query.
            For idb = 1 To sDBString.GetUpperBound(0)
                For iobj = 1 To sObjString.GetUpperBound(0)
                    StsBarPnl1.Text = "Searching '" & gDBSearchString & "' in " & sDBString(idb) & "." & sObjString(iobj)
                    FrmDBSearch.LblStatus.Text = "Searching '" & gDBSearchString & "' in " & sDBString(idb) & "." & sObjString(iobj)
                    StsBarPnl1.Icon = StsBarIcon.Icon

                    sSql = ""
                    'get sql
                    sSql = GetSearchSQL(sDBString(idb), sObjString(iobj))

                    Cursor = Cursors.AppStarting
                    Application.DoEvents()

                    ' Exit For here leaves only the inner loop; the check after the inner loop
                    ' then stops the outer one.
                    If gCancelSearch Then
                        Exit For
                    End If

                    ' An empty query, from an unknown server type or a failed builder, skips the
                    ' pair silently.
                    If sSql <> "" Then
                        Try
                            Call DB_ExecuteReader(mCon, mLocalCommand, mTransaction, sSql, mLocalReader)

                            If mLocalReader.HasRows = True Then

                                Cursor = Cursors.AppStarting
                                Application.DoEvents()

                                If gCancelSearch Then
                                    Exit For
                                End If

                                ' The SQL window and its root node are created lazily on the first
                                ' pair that returns rows, so a search with no hits opens no
                                ' window.
                                If sLogged = False Then
                                    gSQLFileLoading = True
                                    AddSQLWindow("", "DBSearch : '" & gDBSearchString & "'", True, False)
                                    gCurrentActiveRTxt = GetActiveControl("RICH", -1)
                                    If gCurrentActiveRTxt IsNot Nothing Then gCurrentActiveRTxt.Parent.Refresh()

                                    tClnTable = GetActiveControl("TREE", -1)
                                    ' Drops a bracketed suffix from the server name, e.g. "SRV1
                                    ' (x)" becomes "SRV1" after the Trim below.
                                    If CmbServerRef.Text.Contains("(") Then
                                        DBNode = tClnTable.Nodes.Add(Mid(CmbServerRef.Text, 1, InStr(CmbServerRef.Text, "(") - 1) & "       ")
                                    Else
                                        DBNode = tClnTable.Nodes.Add(CmbServerRef.Text)
                                    End If
                                    DBNode.Tag = Mid(TVObjects.SelectedNode.Tag, 1, 5).Trim
                                    DBNode.ImageIndex = 1
                                    DBNode.SelectedImageIndex = 1
                                    DBNode.ForeColor = Color.Blue

                                    DBNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
                                    DBNode.Text = DBNode.Text.Trim
                                    ' The tree's Tag holds the search text and the root node's Tag
                                    ' holds the match-case flag; TVSearchTree_AfterSelect reads
                                    ' both back for highlighting.
                                    tClnTable.Tag = gDBSearchString
                                    DBNode.Tag = gDBSearchMatchCase

                                    sLogged = True

                                End If
                                ' The database node is added once per database, on its first
                                ' object type with hits, and is reset after the inner loop.
                                If Not sDBChildAdded Then
                                    NodeDBChild = DBNode.Nodes.Add(sDBString(idb))
                                    NodeDBChild.Tag = Mid(TVObjects.SelectedNode.Tag, 1, 5).Trim
                                    NodeDBChild.ImageIndex = 3
                                    NodeDBChild.SelectedImageIndex = 3
                                    sDBChildAdded = True
                                End If
                                NodeObjChild = NodeDBChild.Nodes.Add(sObjString(iobj))
                                NodeObjChild.Tag = Mid(TVObjects.SelectedNode.Tag, 1, 5).Trim

                                ' Image index 3 is kept for object types not listed below, which
                                ' is also the database node's image.
                                ObjType = 3
                                Select Case sObjString(iobj)
                                    Case "Tables"
                                        ObjType = 25
                                    Case "Primary Keys"
                                        ObjType = 26
                                    Case "Foreign Keys"
                                        ObjType = 27
                                    Case "Unique Keys"
                                        ObjType = 28
                                    Case "Check Constraints"
                                        ObjType = 29
                                    Case "Defaults"
                                        ObjType = 30
                                    Case "Rules"
                                        ObjType = 31
                                    Case "Indexes"
                                        ObjType = 32
                                    Case "Views"
                                        ObjType = 33
                                    Case "Triggers"
                                        ObjType = 34
                                    Case "Procedures"
                                        ObjType = 35
                                    Case "Sequence"
                                        ObjType = 36
                                    Case "Synonyms", "Aliases"
                                        ObjType = 37
                                    Case "Functions"
                                        ObjType = 38
                                    Case "Packages"
                                        ObjType = 39
                                    Case "Package Bodies"
                                        ObjType = 40
                                End Select

                                NodeObjChild.ImageIndex = ObjType
                                NodeObjChild.SelectedImageIndex = ObjType

                                ' Each row must expose "name" and "tagname" columns; each row
                                ' becomes a level-3 leaf under server, database and type.
                                While mLocalReader.Read
                                    sObjectName = mLocalReader("name").ToString
                                    sTagName = mLocalReader("tagname").ToString

                                    NodeObj = NodeObjChild.Nodes.Add(sObjectName)
                                    If gLogDBSearchResults Then
                                        ' Log line is tab-separated server, database, object type
                                        ' and object name, matching the header written by
                                        ' LogDBSearch.
                                        LogDBSearch(gDBSearchLogFilePath, vbTab & NodeObj.Parent.Parent.Parent.Text & vbTab & NodeObj.Parent.Parent.Text & vbTab & NodeObj.Parent.Text & vbTab & NodeObj.Text)
                                    End If

                                    sRetval = True

                                    ' Pads the type prefix to exactly five characters, e.g. "ab"
                                    ' becomes "ab   ", then appends the delimiter and the row's
                                    ' tag. TVSearchTree_AfterSelect later reads the first five
                                    ' characters back.
                                    NodeObj.Tag = Mid(NodeObjChild.Tag.ToString & Space(5), 1, 5)
                                    Try
                                        NodeObj.Tag = NodeObj.Tag.ToString & gObjectDelimiter & sTagName
                                    Catch ex As Exception

                                    End Try
                                    NodeObj.ImageIndex = NodeObjChild.ImageIndex
                                    NodeObj.SelectedImageIndex = NodeObjChild.SelectedImageIndex
                                End While
                                DBNode.Expand()
                            End If
                        Catch ex As Exception
                            sErrMsg = ex.Message
                            ' Removes a fixed driver prefix so the message box shows only the
                            ' server's own text.
                            sErrMsg = sErrMsg.Replace("ERROR [HY000] [INTERSOLV][ODBC SQL Server driver][SQL Server]", "")

                            ' Access-type failures only skip the remaining object types of the
                            ' current database; the outer loop goes on to the next database.
                            If (sErrMsg.ToLower.Contains("not a valid user") Or _
                             sErrMsg.ToLower.Contains("not allowed") Or _
                             sErrMsg.ToLower.Contains("offline") Or _
                             sErrMsg.ToLower.Contains("cannot open") Or _
                             sErrMsg.ToLower.Contains("not able to access")) Then

                                MessageBox.Show("Error occured while searching the Schema(s)." & vbCrLf & vbCrLf & sErrMsg, "Database Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit For
                            Else
                                ' Any other failure discards the partly built window and ends the
                                ' whole search.
                                If sLogged Then
                                    CloseSQLTab()
                                    sLogged = False
                                End If

                                MessageBox.Show("Error occured while searching the Schema(s)." & vbCrLf & vbCrLf & sErrMsg, "Database Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                SearchInDB = True
                                GoTo ExitLine
                            End If

                        End Try
                    End If
                    Cursor = Cursors.AppStarting
                    Application.DoEvents()

                    If gCancelSearch Then
                        Exit For
                    End If
                Next

                If gCancelSearch Then
                    Exit For
                End If

                sDBChildAdded = False
                NodeDBChild = Nothing
            Next

            ' A cancelled search throws away any window it opened, so only completed searches keep
            ' results.
            If gCancelSearch Then
                If sLogged Then
                    CloseSQLTab()
                    sLogged = False
                End If
            End If

            If sLogged Then
                SearchInDB = True
                GoTo ExitLine
            End If

            SearchInDB = False


ExitLine:

        Catch ex As Exception
            If sLogged Then
                CloseSQLTab()
                sLogged = False
            End If
        Finally

#Region "Log Search"

            ' Runs on every path, including the GoTo exits, so the reader, cursor, status bar and
            ' loading flag are always restored.
            Call CloseDBReader(Nothing)

            FrmDBSearch.LblStatus.Text = ""

            Cursor = Cursors.Default
            gSQLFileLoading = False
            StsBarPnl1.Text = sStsBarMsgText
            StsBarPnl1.Icon = Nothing

            ' The log is opened only when rows were read and logging is on, and only if the file
            ' exists.
            If sRetval = True And gLogDBSearchResults = True Then
                If File.Exists(gDBSearchLogFilePath & gDBSearchLogFileName) Then
                    Try
                        Dim DBSearchLogFile As New System.Diagnostics.ProcessStartInfo("Notepad")
                        DBSearchLogFile.Arguments = Chr(34) & gDBSearchLogFilePath & gDBSearchLogFileName & Chr(34)
                        DBSearchLogFile.WindowStyle = ProcessWindowStyle.Normal
                        System.Diagnostics.Process.Start(DBSearchLogFile)
                    Catch ex As Exception

                    End Try
                End If
            End If
            ' Reset so a later call to LogDBSearch outside a search starts a new header.
            mDBSearchLogged = False

#End Region

        End Try
    End Function

    ''' <summary>
    ''' Appends to pLogFilePath joined directly with gDBSearchLogFileName, so the path must already
    ''' end with a separator. Write failures are swallowed, and the writer is closed again in
    ''' Finally.
    ''' </summary>
    Private Sub LogDBSearch(ByVal pLogFilePath As String, ByVal pStr As String, Optional ByVal pEndLog As Boolean = False)
        Dim mFileStream As FileStream
        Dim mStreamWriter As StreamWriter = Nothing

        pLogFilePath = pLogFilePath & gDBSearchLogFileName
        Try
            mFileStream = New FileStream(pLogFilePath, FileMode.Append, FileAccess.Write)
            mStreamWriter = New StreamWriter(mFileStream)
            ' The header block, with timestamp, column titles and search text, is written once per
            ' search and guarded by mDBSearchLogged. A call with pEndLog only writes a blank line.
            If mDBSearchLogged = False And pEndLog = False Then
                mStreamWriter.WriteLine("")
                mStreamWriter.WriteLine("<DateTime: " & DateTime.Now.ToString & ">")
                mStreamWriter.WriteLine("Search String" & vbTab & "Server" & vbTab & "Database" & vbTab & "Object" & vbTab & "Name")
                mStreamWriter.WriteLine(gDBSearchString)
                mDBSearchLogged = True
            End If
            If pStr <> "" And pEndLog = False Then
                mStreamWriter.WriteLine(pStr)
            End If
            If pEndLog Then
                mStreamWriter.WriteLine("")
            End If
            mStreamWriter.Close()
        Catch ex As Exception
        Finally
            Try
                mStreamWriter.Close()
            Catch ex As Exception

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Acts only on level-3 nodes, which are object leaves under server, database and type, and
    ''' only when no file is loading or SQL executing.
    ''' </summary>
    Private Sub TVSearchTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim sStsBarMsgText As String
        Dim sSelNode As TreeNode
        Dim sDBName As String
        Dim CurrentTVTreeNodeRTxt As MyRichTextBox

        Try

            sStsBarMsgText = StsBarPnl1.Text

            If gSQLFileLoading Or gSQLExecuting Then
                Exit Sub
            End If

            sSelNode = sender.SelectedNode
            If sSelNode.Level = 3 Then

                CurrentTVTreeNodeRTxt = GetActiveControl("RICH", -1)
                CurrentTVTreeNodeRTxt.Text = ""

                Call GetConnection(sSelNode, "")

                If mCon IsNot Nothing Then


                    StsBarPnl1.Icon = StsBarIcon.Icon
                    StsBarPnl1.Text = "Working... Please wait."
                    StsBarPnl1.Icon = StsBarIcon.Icon

                    sDBName = sSelNode.Parent.Text
                    sDBName = sDBName.ToUpper.Trim

                    CurrentTVTreeNodeRTxt.Text = "Working... Please wait."
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()

                    ' Server comes from the grandparent node, database from the parent in upper
                    ' case, and type prefix and full tag from the leaf's Tag. The loaded code is
                    ' read back from RTxtExport.
                    Call LoadObjectCode(sSelNode.Parent.Parent.Text, sDBName, sSelNode.Text, True, Mid(sSelNode.Tag, 1, 5).Trim, sSelNode.Tag, Nothing, True, False, False)

                    ' The flag stays set while keywords are colored and is cleared just before the
                    ' search word is highlighted; Finally clears it again on any exit.
                    gSQLFileLoading = True

                    CurrentTVTreeNodeRTxt.Text = RTxtExport.Text

                    If gShowNumLabel Then GrdNumActive = GetActiveControl("NUMGRD", -1)
                    If gShowNumLabel Then UpdateSetRowNumber(CurrentTVTreeNodeRTxt, False, Nothing, False)
                    Me.Cursor = Cursors.WaitCursor

                    If mHighlightKeywords Then
                        ColorCodeKeywords(CurrentTVTreeNodeRTxt, False)
                        Application.DoEvents()
                    End If

                    CurrentTVTreeNodeRTxt.SearchWordHighlighting = True
                    gHighLiteSearchWord = True

                    gSQLFileLoading = False

                    ' Search text comes from the tree's Tag and match case from the root node's
                    ' Tag, both set by SearchInDB.
                    HighlightSearchWord(CurrentTVTreeNodeRTxt, sender.Tag, IIf(sender.Nodes(0).Tag = "True", True, False))
                    gHighLiteSearchWord = False
                    CurrentTVTreeNodeRTxt.SearchWordHighlighting = False

                    If gShowNumLabel Then UpdateSetRowNumber(CurrentTVTreeNodeRTxt, False, GrdNumActive, True)

                    CurrentTVTreeNodeRTxt.Parent.Refresh()

                    StsBarPnl1.Text = sStsBarMsgText
                    StsBarPnl1.Icon = Nothing

                    Call SetLineCol(CurrentTVTreeNodeRTxt, -1)

                End If
            End If

        Catch ex As Exception

        Finally
            gSQLFileLoading = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Marks every occurrence of the search text, then puts the caret on the first one with nothing
    ''' selected. Empty text or a blank search string does nothing.
    ''' </summary>
    Private Sub HighlightSearchWord(ByRef RTxt As MyRichTextBox, ByVal pSearchString As String, ByVal pMatchCase As Boolean)
        Dim SLength As Integer
        Dim i As Integer
        Dim SStart As Integer
        Try
            If RTxt.Text.Length = 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            SLength = pSearchString.Length
            With RTxt
                If pSearchString.Trim <> "" Then
                    SStart = 0
                    ControlRedraw(True)

                    ' Find selects each match, and SStart moves to the end of it. For "abcabc" and
                    ' "bc", matches are at 1 and 4, SStart becomes 3 then 6, and the next Find
                    ' returns -1. TextLength + 1 bounds the iterations.
                    For i = 0 To .TextLength
                        If pMatchCase Then
                            SStart = .Find(pSearchString, SStart, RichTextBoxFinds.MatchCase)
                        Else
                            SStart = .Find(pSearchString, SStart, RichTextBoxFinds.None)
                        End If
                        If SStart = -1 Then Exit For
                        SStart = .SelectionStart + SLength
                        ' Applies the character format at mRTXTStructYellowPtr to the selection
                        ' Find just made.
                        SendMessageB(.Handle, EM_SETCHARFORMAT, SCF_SELECTION, mRTXTStructYellowPtr)
                    Next

                    ControlRedraw(False)
                    If pMatchCase Then
                        SStart = .Find(pSearchString, 0, RichTextBoxFinds.MatchCase)
                    Else
                        SStart = .Find(pSearchString, 0, RichTextBoxFinds.None)
                    End If
                    If SStart <> -1 Then .SelectionStart = SStart

                    .SelectionLength = 0

                End If
            End With
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Picks the query builder by mLastSelServerType; the Oracle and DB2 builders also get the open
    ''' connection and transaction. An unmatched type or any exception yields "", which SearchInDB
    ''' skips.
    ''' </summary>
    Private Function GetSearchSQL(ByVal pDBName As String, ByVal pType As String) As String
        Dim sSql As String
        sSql = ""
        Try
            Select Case mLastSelServerType
                Case "Sybase"
                    sSql = GetSearchSQLSybase(pDBName.Trim, pType.Trim(), gDBSearchString, gDBSearchMatchCase, gObjectDelimiter)
                Case "Oracle"
                    sSql = GetSearchSQLOracle(pDBName.Trim, pType.Trim(), gDBSearchString, gDBSearchMatchCase, gObjectDelimiter, mCon, mTransaction)
                Case "SQLServer"
                    sSql = GetSearchSQLServer(pDBName.Trim, pType.Trim(), gDBSearchString, gDBSearchMatchCase, gObjectDelimiter)
                Case "IBM DB2"
                    sSql = GetSearchSQLDB2(pDBName.Trim, pType.Trim(), gDBSearchString, gDBSearchMatchCase, gObjectDelimiter, mCon, mTransaction)
            End Select
        Catch ex As Exception
            sSql = ""
        End Try

        Return sSql

    End Function

    Private Sub MnuUndoRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub MnuUndoRedowRTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub MnuCloseAllResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCloseAllResult.Click
        CloseResultsTab(True)
    End Sub

    Private Sub MnuCloseSelResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCloseSelResult.Click
        CloseResultsTab(False)
    End Sub

    ''' <summary>
    ''' With pAll, removes every result tab; otherwise removes the selected one. Ignored while a
    ''' file loads, SQL runs or undo/redo is in progress.
    ''' </summary>
    Private Sub CloseResultsTab(ByVal pAll As Boolean)
        Dim CurrentTab As MyTabDisplay
        Dim SelIdx As Byte
        Dim CurrGrid As DataGridView = Nothing
        Dim CurrentActiveResGrid As DataGridView

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        Try
            Try
                ControlRedraw(True)
                CurrentTab = GetActiveControl("RESTAB", -1)

                If pAll = True Then
                    ' Pages are removed from the end, and the active grid is cleared and disposed
                    ' before each removal.
                    Do While (CurrentTab.TabPages.Count <> 0)
                        CurrGrid = GetActiveControl("GRID", -1)
                        If CurrGrid IsNot Nothing Then
                            CurrGrid.Rows.Clear()
                            CurrGrid.Columns.Clear()
                            CurrGrid.Dispose()
                            CurrGrid = Nothing
                        End If
                        CurrentTab.TabPages.RemoveAt(CurrentTab.TabPages.Count - 1)
                    Loop
                Else
                    SelIdx = CurrentTab.SelectedIndex
                    CurrGrid = GetActiveControl("GRID", -1)
                    If CurrGrid IsNot Nothing Then
                        CurrGrid.Rows.Clear()
                        CurrGrid.Columns.Clear()
                        CurrGrid.Dispose()
                        CurrGrid = Nothing
                    End If

                    ' Moves the selection off the tab being removed first: to the previous tab if
                    ' it is the last, else to the next. With three tabs and index 1 selected, tab
                    ' 2 is selected and then tab 1 is removed.
                    If SelIdx > 0 Then
                        If SelIdx = CurrentTab.TabCount - 1 Then
                            CurrentTab.SelectTab(SelIdx - 1)
                        Else
                            CurrentTab.SelectTab(SelIdx + 1)
                        End If
                    End If
                    CurrentTab.TabPages.RemoveAt(SelIdx)
                End If


                'Add the new result set if none exists.
                If CurrentTab.TabPages.Count = 0 Then
                    AddResultsTab(CurrentTab)
                    CurrentTab.Tag = ""
                End If

                CurrentActiveResGrid = GetActiveControl("GRID", -1)
                If CurrentActiveResGrid IsNot Nothing Then
                    StsBarPnl8.Text = CurrentActiveResGrid.Tag
                    SetLineCol(Nothing, CurrentActiveResGrid.Rows.Count)
                    CurrentActiveResGrid.Focus()
                End If

            Catch ex As Exception

            End Try

        Finally

            ' Runs even when removal failed, after the disposed grids are released, and before
            ' redraw is restored.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ControlRedraw(False)

        End Try

    End Sub


End Class
End Namespace
