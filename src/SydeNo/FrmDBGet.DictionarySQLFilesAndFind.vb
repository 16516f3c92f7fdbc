' Builds the comma-separated list of tables picked in the object tree and the query text used for
' a data dictionary on each supported server type. It also runs the SQL editor's file commands
' (new, save, save as, open, read) and the find dialog with forward, backward and wrap-around text
' search. Shared flags gSQLFileLoading, gSQLExecuting and gDoingUndoRedo are checked on entry so
' these actions return early while a file loads, SQL runs or undo/redo is in progress. An editor's
' Tag holds its file path: an empty Tag makes Save prompt for a name, and Open and Save As fill it
' in. Search reads its text and options from the shared fields gSearchString, gMatchCase and
' gMatchWholeWord rather than from parameters.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form
#Region "Variables & Objects"


#End Region

#Region "Events, Functions and SubRoutines"

    '
    ' Purpose   :   Function to get selected TABLES
    ' 
    Private Function GetSelectedTables4DBDict() As String

        ' The result is a comma-separated list of bare table names, or an empty string when any
        ' lookup level fails or an exception is raised, so callers cannot tell "nothing selected"
        ' from an error except by the message box.
        Try
            Dim nodFound As TreeNode = Nothing
            Dim sObjectType As String = ""
            Dim jCtr As Integer = 0
            Dim sTableNames As String = ""
            Dim sTmp As String = ""
            ' Setting the result to empty first means every Exit Function below returns an empty
            ' string, not Nothing.
            GetSelectedTables4DBDict = ""

            'fetch the selected node first based on the server, database, object name and type
            nodFound = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(0).Nodes, False, False)

            'if table is not found in the TABLES node under CurServObjects then 
            'fetch the selected node based on the server, database, object name and type
            'fetch the selected node from TABLES
            If nodFound Is Nothing Then
                ' The top-level nodes are tried in index order 0 to 3, and the first one with a
                ' child matching mLastSelServer wins, so a server listed under several roots
                ' resolves to the lowest index.
                nodFound = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(1).Nodes, False, False)
            End If

            'if tables is not found then it might exists under node VIEWS under CurServObjects then 
            'fetch the selected node based on the server, database, object name and type
            'fetch the selected node from VIEWS
            If nodFound Is Nothing Then
                nodFound = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(2).Nodes, False, False)
            End If

            'if tables are not found then it might exists under node ALL under CurServObjects then 
            'fetch the selected node based on the server, database, object name and type
            'fetch the selected node from ALL
            If nodFound Is Nothing Then
                nodFound = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(3).Nodes, False, False)
            End If

            ' The three failure messages differ only in their trailing dots (one, two, three),
            ' which tells apart a failed server, database or object-type lookup.
            If nodFound Is Nothing Then
                MessageBox.Show("Error fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            'this node should be a database node under TABLES  (for one server)
            nodFound = GetTreeNode(TVObjects, mLastSelDB, nodFound.Nodes, False, False)

            If nodFound Is Nothing Then
                MessageBox.Show("Error fetching selected objects..", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            'this node should be a type node (ie) TABLES, VIEWS namely here we need TABLES
            nodFound = GetTreeNode(TVObjects, pLastSelObjType, nodFound.Nodes, False, True)

            If nodFound Is Nothing Then
                MessageBox.Show("Error fetching selected objects...", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            'fetch selected tables
            If nodFound.Level = 3 AndAlso nodFound.GetNodeCount(False) > 0 Then
                ' Strips a bracketed suffix from the type node's caption: for "Tables (12)", InStr
                ' finds "(" at position 8, Mid takes the first 7 characters "Tables ", and Trim
                ' leaves "Tables". A caption without "(" is kept whole.
                sObjectType = If(InStr(nodFound.Text, "(") > 0, Mid(nodFound.Text, 1, InStr(nodFound.Text, "(") - 1), nodFound.Text)
                sObjectType = sObjectType.Trim

                ' Only a type node whose caption reads "tables" in any letter case adds names, so
                ' a views or other type node yields an empty result without a message.
                If sObjectType.ToLower.Trim = "tables" Then
                    For jCtr = 0 To nodFound.Nodes.Count - 1
                        ' Only children whose SelectedImageIndex is below gNoImageIndexStart are
                        ' taken; the others are skipped.
                        If nodFound.Nodes(jCtr).SelectedImageIndex < gNoImageIndexStart Then
                            sTmp = nodFound.Nodes(jCtr).Text
                            If sTmp.Contains(".") Then
                                ' LastIndexOf is zero-based while Mid is one-based, so adding 2
                                ' starts just after the last dot: "dbo.Orders" has its dot at
                                ' index 3 and Mid(s, 5) gives "Orders". With several dots, only
                                ' the part after the last one is kept.
                                sTmp = Mid(sTmp, sTmp.LastIndexOf(".") + 2)
                            End If
                            sTableNames &= sTmp & ","
                        End If
                    Next
                End If
            End If
            If sTableNames <> "" Then
                ' Drops the trailing comma added by the loop, turning "A,B," into "A,B".
                sTableNames = Microsoft.VisualBasic.Mid(sTableNames, 1, sTableNames.Length - 1)
            End If

            GetSelectedTables4DBDict = sTableNames

        Catch ex As Exception
            ' Any exception during the tree walk is swallowed and reported to the caller only as
            ' an empty string.
            GetSelectedTables4DBDict = ""
        Finally
        End Try
    End Function

    Public Function CreateDataDictionaryInWord(ByRef pTempDictionary As String, ByVal pServerName As String) As Boolean
    End Function

    Public Function GetDictionarySQL_SQLServer(Optional ByVal pTables As String = "") As String
        ' The query is also stored in the shared sSql field, so code that reads sSql afterwards
        ' sees the most recent dictionary query. This variant and GetDictionarySQL_Sybase pass the
        ' database as the fifth argument of GetDBSQLQuery.
        sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "DICTIONARY_MAIN", mLastSelDB, pTables, "", "", "", "", 0, 0, "", "", "")
        GetDictionarySQL_SQLServer = sSql
    End Function

    Public Function GetDictionarySQL_Sybase(Optional ByVal pTables As String = "") As String
        sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "", "DICTIONARY_MAIN", mLastSelDB, pTables, "", "", "", "", 0, 0, "", "", "")
        GetDictionarySQL_Sybase = sSql
    End Function

    Public Function GetDictionarySQL_DB2(Optional ByVal pTables As String = "") As String
        ' This variant and GetDictionarySQL_Oracle pass the database as the eighth argument and
        ' gOraObjAccess as the tenth, leaving the fifth empty, unlike the SQLServer and Sybase
        ' variants.
        sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "DICTIONARY_MAIN", "", pTables, "", mLastSelDB, "", gOraObjAccess, 0, 0, "", "", "")
        GetDictionarySQL_DB2 = sSql
    End Function

    Public Function GetDictionarySQL_Oracle(Optional ByVal pTables As String = "") As String
        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "DICTIONARY_MAIN", "", pTables, "", mLastSelDB, "", gOraObjAccess, 0, 0, "", "", "")
        GetDictionarySQL_Oracle = sSql
    End Function

    Public Function GetOracleTablesSQL4DBDict(Optional ByVal pOraObjAccess As String = "", Optional ByVal pDB As String = "") As String
        Try
            ' An empty access value falls back to gOraObjAccess, and an empty database falls back
            ' to mLastSelDB, the last database picked in the tree.
            If pOraObjAccess = "" Then
                pOraObjAccess = gOraObjAccess
            End If

            If pDB = "" Then
                pDB = mLastSelDB
            End If

            GetOracleTablesSQL4DBDict = GetDBSQLQuery("Oracle", mConnectionServerType, "", "TABLES4DBDICT", "", "", "", pDB, "", pOraObjAccess, 0, 0, "", "", "")
        Catch ex As Exception
            ' A failure in building the query returns an empty string rather than raising.
            GetOracleTablesSQL4DBDict = ""
        End Try
    End Function

    Public Function GetSybaseTablesSQL4DBDict(Optional ByVal pShowUser As Boolean = False, Optional ByVal pDB As String = "") As String
        Try
            If pDB = "" Then
                pDB = mLastSelDB
            End If

            ' The flag is passed to GetDBSQLQuery as the text "TRUE" or "FALSE" in the ninth
            ' argument, with the database in the fifth.
            GetSybaseTablesSQL4DBDict = GetDBSQLQuery("Sybase", mConnectionServerType, "", "TABLES4DBDICT", pDB, "", "", "", IIf(pShowUser, "TRUE", "FALSE"), "", 0, 0, "", "", "")
        Catch ex As Exception
            GetSybaseTablesSQL4DBDict = ""
        End Try
    End Function

    Public Function GetDB2TablesSQL4DBDict(Optional ByVal pOraObjAccess As String = "", Optional ByVal pDB As String = "") As String
        Try
            If pDB = "" Then
                pDB = mLastSelDB
            End If

            ' Unlike GetOracleTablesSQL4DBDict, the access value is passed through as given with
            ' no fallback to gOraObjAccess; only the database falls back to mLastSelDB.
            GetDB2TablesSQL4DBDict = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "TABLES4DBDICT", "", "", "", pDB, "", pOraObjAccess, 0, 0, "", "", "")
        Catch ex As Exception
            GetDB2TablesSQL4DBDict = ""
        End Try
    End Function

    Public Function GetSQLServTablesSQL4DBDict(Optional ByVal pShowUser As Boolean = False, Optional ByVal pDB As String = "") As String
        Try
            If pDB = "" Then
                pDB = mLastSelDB
            End If

            ' Same argument layout as GetSybaseTablesSQL4DBDict, differing only in the server-type
            ' key.
            GetSQLServTablesSQL4DBDict = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "TABLES4DBDICT", pDB, "", "", "", IIf(pShowUser, "TRUE", "FALSE"), "", 0, 0, "", "", "")
        Catch ex As Exception
            GetSQLServTablesSQL4DBDict = ""
        End Try
    End Function
    '
    ' Purpose   :   Menu event to for quitting 
    '
    Private Sub MnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExit.Click
        ' Only an explicit No cancels; with a Yes/No box the other answer is Yes.
        If MessageBox.Show("Are you sure you want to close " & gAppProdName & " ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
        ' mClosingMe is set only when DisposeObjects reports success, and before Me.Close, so it
        ' is already true while the form is closing; if disposal fails the form stays open.
        If DisposeObjects() Then
            mClosingMe = True
            Me.Close()
        End If
    End Sub

    Private Sub MnuNewSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNewSQL.Click
        ' New windows are refused while a file is loading or SQL is executing.
        If gSQLFileLoading Or gSQLExecuting Then Exit Sub
        'Show a New SQL Window
        AddSQLWindow("", "", False, False)
    End Sub

    Private Sub MnuSaveSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSaveSQL.Click
        SaveSQLFile()
    End Sub

    Private Sub MnuSaveSQLAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSaveSQLAs.Click
        SaveSQLFileAs()
    End Sub

    Private Sub SaveSQLFile()
        ' When the editor's Tag is empty this asks for a file name first; otherwise it writes
        ' straight to the path in Tag without a dialog.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Dim rtxt As MyRichTextBox = GetActiveControl("RICH", -1)
        Dim sName As String = ""
        Dim sSplit(0) As String
        ' gSQLFileSaved is cleared here and set back only after the write, so cancelling the
        ' dialog leaves it False for any code that checks it.
        gSQLFileSaved = False
        If rtxt.Tag = "" Then ' <---- If its not an OPEN file
            Dim dlgSave As New SaveFileDialog
            With dlgSave
                .DefaultExt = "sql"
                .FileName = gCurrentSQLFile
                .Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"
                .OverwritePrompt = True
                .Title = "Save File"
            End With

            If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    sName = dlgSave.FileName
                    rtxt.Tag = sName
                    dlgSave.Dispose()
                    dlgSave = Nothing

                    ' The tab caption and menu texts use only the last path segment: a name like
                    ' "scripts\q1.sql" becomes "q1.sql".
                    sSplit = Split(sName, IO.Path.DirectorySeparatorChar)
                    gCurrentSQLFile = sSplit(sSplit.GetUpperBound(0)).Trim
                    ' The caption is padded with eight spaces, and ResetWindowsSubMenu gets this
                    ' padded text together with the tab's Name.
                    TabDisplayNew.SelectedTab.Text = gCurrentSQLFile.Trim & Space(8)
                    ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
                    MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
                    ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
                    MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
                Catch exp As Exception
                End Try
            Else
                Exit Sub
            End If
        Else
            sName = rtxt.Tag
        End If

        ' DoEvents lets the wait cursor show before a write that may take time.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If sName.Trim <> "" Then
            ' PlainText writes the editor contents without rich-text formatting.
            rtxt.SaveFile(sName, RichTextBoxStreamType.PlainText)
            SetRecentFilesListinMenu(sName)
        End If
        ' Removing the tab's Name from LstSQLDirty marks it as saved; GetDirtySQL relies on this
        ' list to report unsaved tabs.
        If LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name) <> -1 Then
            LstSQLDirty.Items.RemoveAt(LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name))
        End If

        Me.Cursor = Cursors.Default
        gSQLFileSaved = True
    End Sub

    Private Sub SaveSQLFileAs()
        ' Unlike SaveSQLFile, this always shows the dialog and leaves the recent-files list and
        ' gSQLFileSaved untouched.
        If gSQLFileLoading Or gSQLExecuting Then Exit Sub
        Dim rtxt As MyRichTextBox = GetActiveControl("RICH", -1)
        Dim sName As String = ""
        Dim sSplit(0) As String
        Dim dlgSave As New SaveFileDialog
        'Open the save dialog
        With dlgSave
            .DefaultExt = "sql"
            .FileName = gCurrentSQLFile
            .Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"
            .OverwritePrompt = True
            .Title = "Save File As"
        End With

        If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                sName = dlgSave.FileName
                rtxt.Tag = sName
                dlgSave.Dispose()
                dlgSave = Nothing

                'changing the form's caption
                sSplit = Split(sName, IO.Path.DirectorySeparatorChar)
                gCurrentSQLFile = sSplit(sSplit.GetUpperBound(0)).Trim
                TabDisplayNew.SelectedTab.Text = gCurrentSQLFile.Trim & Space(8)
                ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
                MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
                ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
                MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."

            Catch exp As Exception
            End Try
            ' The write and the dirty-list cleanup run only after the dialog returned OK.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If sName.Trim <> "" Then
                rtxt.SaveFile(sName, RichTextBoxStreamType.PlainText)
            End If
            'remove from dirty list 
            If LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name) <> -1 Then
                LstSQLDirty.Items.RemoveAt(LstSQLDirty.FindStringExact(TabDisplayNew.SelectedTab.Name))
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub OpenSQLFile()
        ' Opens a chosen file into a newly added editor tab, then sets line numbers, keyword
        ' colouring and the initial undo state.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Try
            Dim sName As String = ""
            Dim sSplit(0) As String
            Dim rtxt As MyRichTextBox

            FileDiag.Title = "Open File"
            FileDiag.FileName = ""
            FileDiag.Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"

            If FileDiag.ShowDialog = Windows.Forms.DialogResult.OK Then
                If FileDiag.FileName.Trim <> "" Then
                    sName = FileDiag.FileName.Trim
                    Try
                        ' The existence check comes after the dialog; the Finally block still
                        ' restores the cursor and loading flag on this early exit.
                        If Not System.IO.File.Exists(sName) Then
                            MessageBox.Show(sName & " does not exist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                        Me.Cursor = Cursors.WaitCursor
                        ' The file enters the recent-files menu before loading, so it stays listed
                        ' even if LoadFile then fails.
                        SetRecentFilesListinMenu(sName)
                        sSplit = Split(FileDiag.FileName, IO.Path.DirectorySeparatorChar)
                        ' The new tab is titled with the file's last path segment, and the editor
                        ' fetched next is the active one, taken as the window just added.
                        AddSQLWindow("", sSplit(sSplit.GetUpperBound(0)), False, False)
                        rtxt = GetActiveControl("RICH", -1)
                        ' Raising gSQLFileLoading during the load makes the New, Save, Open and
                        ' Find handlers return at once; the Finally block clears it whatever the
                        ' outcome.
                        gSQLFileLoading = True
                        rtxt.LoadFile(sName, RichTextBoxStreamType.PlainText)
                        ' Storing the path in Tag lets a later Save write back to this file
                        ' without prompting.
                        rtxt.Tag = FileDiag.FileName.Trim
                        If gShowNumLabel Then
                            GrdNumActive = GetActiveControl("NUMGRD", -1)
                            UpdateSetRowNumber(rtxt, False, Nothing, False)
                        End If
                        Application.DoEvents()
                        If mHighlightKeywords Then
                            ColorCodeKeywords(rtxt, False)
                        End If
                        ' The undo buffer is pushed after the text is loaded and coloured, so the
                        ' loaded contents form the starting undo state.
                        PushUndoBufferItems(rtxt, True)
                    Catch exp As Exception
                        MessageBox.Show("Error occured when opening file." & vbNewLine & vbNewLine & exp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        Catch exp As Exception
        Finally
            ' These resets run on every exit path, including the cancelled dialog and the
            ' missing-file return.
            gSQLFileLoading = False
            ControlRedraw(False)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Function ReadSQLFile(ByVal pFileName As String) As String
        Dim dReader As New System.IO.StreamReader(pFileName)
        Try
            Dim sFileData As String = ""
            ' The once flag keeps a newline from being put before the first line, so lines are
            ' joined without a leading or trailing break: "  a " and " b" become "a", newline,
            ' "b".
            Dim once As Boolean = True
            If System.IO.File.Exists(pFileName) Then
                While dReader.Peek >= 0
                    If once Then
                        ' Each line is trimmed on both sides, so indentation in the file is lost
                        ' in the returned text.
                        sFileData &= dReader.ReadLine.Trim
                        once = False
                    Else
                        sFileData &= vbNewLine & dReader.ReadLine.Trim
                    End If
                End While
            End If
            ReadSQLFile = sFileData
        Catch exp As Exception
            ReadSQLFile = ""
        Finally
            ' The reader is closed in Finally, so the file handle is released even when reading
            ' throws.
            dReader.Close()
        End Try
    End Function

    Private Sub MnuOpenSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOpenSQL.Click
        OpenSQLFile()
    End Sub

    ''' <summary>
    ''' Returns the captions of tabs whose Name is in LstSQLDirty, each preceded by a newline: two
    ''' dirty tabs "A" and "B" give newline, "A", newline, "B". An empty string means no unsaved
    ''' tabs.
    ''' </summary>
    Private Function GetDirtySQL() As String
        Dim sDirtySQL As String = ""
        Try
            Dim i As Integer = 0
            For i = 0 To TabDisplayNew.TabCount - 1
                If LstSQLDirty.FindStringExact(TabDisplayNew.TabPages(i).Name) <> -1 Then
                    sDirtySQL &= vbNewLine & TabDisplayNew.TabPages(i).Text
                End If
            Next
        Catch exp As Exception
        End Try
        GetDirtySQL = sDirtySQL
    End Function

    Private Sub MnuFileSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFileSearch.Click
        ShowFind(False)
    End Sub

    Public Sub ShowFind(Optional ByVal pGrid As Boolean = False)
        ' Find is refused when its toolbar button is disabled or while loading, executing or
        ' undoing.
        If Not ButFileSearch.Enabled Then Exit Sub
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Dim sSelText As String = ""
        Dim rtFile As MyRichTextBox
        Dim grdFile As DataGridView

        If Not pGrid Then
            rtFile = GetActiveControl("RICH", -1)
            sSelText = rtFile.SelectedText
        Else
            ' With pGrid the seed text is the current grid cell's value; a missing cell or null
            ' value leaves it empty.
            grdFile = GetActiveControl("GRID", -1)
            If grdFile.CurrentCell IsNot Nothing AndAlso grdFile.CurrentCell.Value IsNot Nothing Then
                sSelText = grdFile.CurrentCell.Value.ToString
            End If
        End If

        ' Only the first line of the selection is kept, cutting at a line feed and then at a
        ' carriage return: "abc", CR, LF, "def" becomes "abc".
        If sSelText <> "" Then sSelText = sSelText.Split(New Char() {Chr(10)})(0)
        If sSelText <> "" Then sSelText = sSelText.Split(New Char() {Chr(13)})(0)
        If sSelText <> "" Then sSelText = sSelText.Split(New Char() {Chr(13)})(0)
        If sSelText <> "" Then sSelText = sSelText.Split(New Char() {Chr(13)})(0)

        Try
            ' gFindShown means FrmFind already exists: a visible one is just brought forward with
            ' its settings left alone, and a hidden one gets its scope option and search text
            ' reset before being shown again.
            If gFindShown Then
                If FrmFind.Visible Then
                    FrmFind.Focus()
                    FrmFind.BringToFront()
                    Exit Sub
                Else
                    If pGrid Then
                        FrmFind.OptResults.Checked = True
                    Else
                        FrmFind.OptSQLEditor.Checked = True
                    End If
                    If sSelText.Trim <> "" Then
                        FrmFind.CmbFindWhat.Text = sSelText
                    End If
                    FrmFind.Visible = True
                    FrmFind.Focus()
                    Exit Sub
                End If
            End If

            If sSelText.Trim <> "" Then
                FrmFind.CmbFindWhat.Text = sSelText
            End If

            ' Owner is set before Show, so the find window stays above this form and is minimised
            ' with it.
            FrmFind.Owner = Me
            FrmFind.StartPosition = FormStartPosition.CenterScreen
            FrmFind.Show()
            If pGrid Then
                FrmFind.OptResults.Checked = True
            Else
                FrmFind.OptSQLEditor.Checked = True
            End If
            ' The flag is set only after Show succeeded, so an exception during the first show
            ' lets the next call try the full setup again.
            gFindShown = True
            FrmFind.BringToFront()
        Catch exp As Exception
        End Try
    End Sub

    Public Sub SearchString(Optional ByRef pControl As Object = Nothing, Optional ByVal pSearchGrid As Boolean = False, Optional ByVal pForward As Boolean = True)
        Try
            ' Nothing happens for an empty search string; grid searches are handed to
            ' SearchStringInGrid with the same direction.
            If gSearchString.Length = 0 Then Exit Sub
            If pSearchGrid Then SearchStringInGrid(pControl, pForward) : Exit Sub
            Dim lStart As Integer
            Dim rFindIn As MyRichTextBox
            If pControl Is Nothing Then
                rFindIn = GetActiveControl("RICH", -1)
            Else
                rFindIn = pControl
            End If
            If rFindIn.Text.Length = 0 Then MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Exit Sub
            ' A forward search starts one past the caret so the match already selected is not
            ' found again; at or past the last character it wraps to 0, e.g. text length 10 with
            ' the caret at 9 starts at 0.
            lStart = rFindIn.SelectionStart
            If pForward Then
                If lStart >= rFindIn.Text.Length - 1 Then
                    lStart = 0
                Else
                    lStart = lStart + 1
                End If
            Else
                ' A backward search with the caret at the start returns without a message.
                If lStart = 0 Then Exit Sub
            End If

            If pForward Then
                If gMatchCase And gMatchWholeWord Then
                    ' The four branches map gMatchCase and gMatchWholeWord onto the matching
                    ' RichTextBoxFinds combination; Find returns the match index or -1 and selects
                    ' the match it finds.
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.MatchCase)
                ElseIf gMatchCase And Not gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.MatchCase)
                ElseIf Not gMatchCase And gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.WholeWord)
                ElseIf Not gMatchCase And Not gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.None)
                End If
                If lStart <> -1 Then
                    rFindIn.Focus()
                    SetLineCol(rFindIn, -1)
                    Exit Sub
                End If
                ' When nothing lies after the caret, the search is repeated from position 0,
                ' giving wrap-around; "not found" is shown only when this second pass fails too.
                lStart = 0
                If gMatchCase And gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.MatchCase)
                ElseIf gMatchCase And Not gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.MatchCase)
                ElseIf Not gMatchCase And gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.WholeWord)
                ElseIf Not gMatchCase And Not gMatchWholeWord Then
                    lStart = rFindIn.Find(gSearchString, lStart, RichTextBoxFinds.None)
                End If
                If lStart = -1 Then
                    MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    rFindIn.SelectionLength = 0
                Else
                    SetLineCol(rFindIn, -1)
                    rFindIn.Focus()
                End If
            Else
                ' This test always holds in the backward branch.
                If pForward = False Then
                    If gMatchCase And gMatchWholeWord Then
                        ' The reverse search is limited to the range 0 to the caret, so it finds
                        ' the last match that ends before the caret.
                        lStart = rFindIn.Find(gSearchString, 0, lStart, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.MatchCase Or RichTextBoxFinds.Reverse)
                    ElseIf gMatchCase And Not gMatchWholeWord Then
                        lStart = rFindIn.Find(gSearchString, 0, lStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.Reverse)
                    ElseIf Not gMatchCase And gMatchWholeWord Then
                        lStart = rFindIn.Find(gSearchString, 0, lStart, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.Reverse)
                    ElseIf Not gMatchCase And Not gMatchWholeWord Then
                        lStart = rFindIn.Find(gSearchString, 0, lStart, RichTextBoxFinds.Reverse)
                    End If
                    If lStart = -1 Then
                        MessageBox.Show("Search string '" & gSearchString & "' not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        rFindIn.SelectionLength = 0
                    Else
                        rFindIn.Focus()
                        SetLineCol(rFindIn, -1)
                    End If
                End If
            End If
        Catch exp As Exception
        End Try
    End Sub

    Private Sub SetLineCol(ByRef rTxt As MyRichTextBox, Optional ByVal pRowCount As Integer = -1)
        Try
            ' Only a value other than -1 updates the row-count panel, e.g. 42 shows "42 Row(s)";
            ' the line and column panels are refreshed on every call.
            If pRowCount <> -1 Then
                StsBarPnl3.Text = pRowCount.ToString & " Row(s)"
            End If
            With rTxt
                If rTxt IsNot Nothing Then
                    If .WordWrap Then
                        ' The line (EM_LINEFROMCHAR, which answers 0 under Mono) and the start of the
                        ' caret's line (EM_LINEINDEX) come from the box's own members. Both results are
                        ' zero-based, so each gets +1. With the caret at character 25 on a line starting at 20, this shows
                        ' Col 6.
                        StsBarPnl4.Text = "Line : " & (.GetLineFromCharIndex(.SelectionStart) + 1).ToString
                        StsBarPnl5.Text = "Col : " & (.SelectionStart - .GetFirstCharIndexOfCurrentLine + 1).ToString
                    Else
                        ' Line and column here use the same arithmetic as the word-wrap branch.
                        StsBarPnl4.Text = "Line : " & (.GetLineFromCharIndex(.SelectionStart) + 1).ToString
                        StsBarPnl5.Text = "Col : " & (.SelectionStart - .GetFirstCharIndexOfCurrentLine + 1).ToString
                    End If
                End If
            End With
        Catch exp As Exception
        End Try
    End Sub

#End Region
End Class
End Namespace
