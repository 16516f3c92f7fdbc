' Reads and persists the form's options, counts the objects in a database, drops session temporary
' tables and launches a database's command-line client. The option menu handlers all follow one
' pattern: copy the menu's Checked state into a form or global flag and a My.Settings value, then
' Save and Reload. GetObjectCounts locates the last selected server and database in TVObjects,
' queries per-type counts and writes them into the child node captions, caching the result in
' gObjTypeCounts. DropTempTables and ButSQLP_Click both call GetConnection first and then rely on
' the shared mCon, mServType, credential and reader fields it leaves behind.
Imports Microsoft.Office.Interop
Imports System
Imports System.IO
Imports System.Net
Imports System.Threading

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ignored while a SQL file is loading, a query is executing or undo/redo is running, as the
    ''' other command handlers here are.
    ''' </summary>
    Private Sub MnuClearDB2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuClearDB2.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        ClearSavedConnections("IBM DB2", True)
    End Sub

    ''' <summary>
    ''' Splits the pipe-separated FileExtn setting into sixteen per-object-type extensions, read in
    ''' fixed order from table through package body; fields past the sixteenth are ignored.
    ''' </summary>
    Private Sub LoadSavedExtns()
        Try
            Dim mExpArr(0) As String, mCnt As Integer
            mCnt = 0

            mExpArr = My.Settings.FileExtn.Split("|")

            ' Each read advances mCnt, so a setting with fewer than sixteen fields throws
            ' IndexOutOfRangeException partway through, and a missing setting throws in Split;
            ' both land in the Catch.
            pTableExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pPrimaryExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pForeignExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pUniqueExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pChkConsExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pDefaultExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pRuleExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pIndexExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pTriggerExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pViewExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pProcedureExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pFunctionExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pSequenceExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pSynonymExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pPackageExtn = mExpArr(mCnt).ToString : mCnt = mCnt + 1
            pPackageBodyExtn = mExpArr(mCnt).ToString

        Catch ex As Exception
            ' Any failure resets every extension to "sql", including those already read, so the
            ' sixteen values stay consistent.
            pTableExtn = "sql"
            pPrimaryExtn = "sql"
            pForeignExtn = "sql"
            pUniqueExtn = "sql"
            pChkConsExtn = "sql"
            pDefaultExtn = "sql"
            pRuleExtn = "sql"
            pIndexExtn = "sql"
            pTriggerExtn = "sql"
            pViewExtn = "sql"
            pProcedureExtn = "sql"
            pFunctionExtn = "sql"
            pSequenceExtn = "sql"
            pSynonymExtn = "sql"
            pPackageExtn = "sql"
            pPackageBodyExtn = "sql"

            ' Writes the defaults back as sixteen "sql" fields joined by "|", so the next load
            ' parses without error.
            My.Settings.FileExtn = pTableExtn & "|" & pPrimaryExtn & "|" & pForeignExtn & "|" & pUniqueExtn & "|" & pChkConsExtn & "|" & pDefaultExtn & "|" & _
                                  pRuleExtn & "|" & pIndexExtn & "|" & pTriggerExtn & "|" & pViewExtn & "|" & pProcedureExtn & "|" & pFunctionExtn & "|" & pSequenceExtn & "|" & pSynonymExtn & "|" & pPackageExtn & "|" & pPackageBodyExtn
            My.Settings.Save()
            My.Settings.Reload()

        End Try
    End Sub

    ''' <summary>
    ''' Returns pipe-delimited counts with a leading and trailing pipe, for example "|TABLES
    ''' (12)|VIEWS (0)|", or "" on failure; a query that returns no rows yields "|".
    ''' </summary>
    Function GetObjectCounts() As String
        Dim mObjectCounts As String
        Dim mSelnode As TreeNode = Nothing
        Dim mSelNodeText As String = ""
        Dim mExec As Boolean = True

        Try
            mObjectCounts = ""
            gObjTypeCounts = ""
            Me.Cursor = Windows.Forms.Cursors.AppStarting
            ' The server node is looked for under the first four root nodes in turn, stopping at
            ' the first match; the database node is then looked for beneath it.
            mSelnode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(0).Nodes, False, False)
            If mSelnode Is Nothing Then mSelnode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(1).Nodes, False, False)
            If mSelnode Is Nothing Then mSelnode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(2).Nodes, False, False)
            If mSelnode Is Nothing Then mSelnode = GetTreeNode(TVObjects, mLastSelServer, TVObjects.Nodes(3).Nodes, False, False)
            If mSelnode Is Nothing Then MessageBox.Show("Error fetching selected objects.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Return mObjectCounts
            mSelnode = GetTreeNode(TVObjects, mLastSelDB, mSelnode.Nodes, False, False)
            If mSelnode Is Nothing Then MessageBox.Show("Error fetching selected objects..", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Return mObjectCounts
            ' Sets the shared connection fields (mCon, mServType, mConnectionServerType) used by
            ' the query below.
            GetConnection(mSelnode, "")

            Dim mCnt As Integer

            ' If every child caption already holds a count such as "Tables (12)", or is GROUPS or
            ' USERS, the captions are reused without a query. The first caption without "(" clears
            ' the result and forces a fresh query. The GROUPS/USERS test is a substring check
            ' against "GROUPS USERS", so "USERS" or "GROUPS" pass.
            For mCnt = 0 To mSelnode.Nodes.Count - 1
                If Not mSelnode.Nodes(mCnt).Text.Contains("(") And Not "GROUPS USERS".Contains(mSelnode.Nodes(mCnt).Text.Trim.ToUpper) Then
                    gObjTypeCounts = ""
                    Exit For
                End If
                gObjTypeCounts = gObjTypeCounts & "|" & mSelnode.Nodes(mCnt).Text
            Next mCnt
            If gObjTypeCounts <> "" Then
                gObjTypeCounts = gObjTypeCounts & "|"
                mObjectCounts = gObjTypeCounts
                Me.Cursor = Windows.Forms.Cursors.Default
                Return mObjectCounts
            End If

            ' Sybase and SQL Server pass the database name in one argument slot; Oracle and DB2
            ' pass it as the owner along with gOraObjAccess, gObjectDelimiter and their
            ' excluded-user lists.
            If mServType.Equals("Sybase") Then
                mSelNodeText = GetDBSQLQuery("Sybase", mConnectionServerType, "", "GET_OBJECT_COUNT", mSelnode.Text, "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("Oracle") Then
                mSelNodeText = GetDBSQLQuery("Oracle", mConnectionServerType, "", "GET_OBJECT_COUNT", "", "", "", mSelnode.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gOraUnwantedUsers, "")
            ElseIf mServType.Equals("SQLServer") Then
                mSelNodeText = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "GET_OBJECT_COUNT", mSelnode.Text, "", "", "", "", "", 0, 0, "", "", "")
            ElseIf mServType.Equals("IBM DB2") Then
                mSelNodeText = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "GET_OBJECT_COUNT", "", "", "", mSelnode.Text, "", gOraObjAccess, 0, 0, gObjectDelimiter, gDB2UnwantedUsers, "")
            End If

            DB_ExecuteReader(mCon, mCommand, mTransaction, mSelNodeText, mReader)

            Dim mNodeName As String = ""
            mObjectCounts = ""

            ' Each row's first column is one caption with its count.
            While mReader.Read
                mSelNodeText = mReader(0).ToString.Trim
                mObjectCounts = mObjectCounts & "|" & mSelNodeText
                mNodeName = mSelNodeText.ToUpper

                ' A child matches when the row text, upper-cased, contains the child's caption but
                ' differs from it. For example, caption "Tables" and row "TABLES (12)" match,
                ' while a caption that already reads "TABLES (12)" is left alone.
                For mCnt = 0 To mSelnode.Nodes.Count - 1
                    If mNodeName.Contains(mSelnode.Nodes(mCnt).Text.ToUpper.Trim) AndAlso mNodeName <> mSelnode.Nodes(mCnt).Text.ToUpper.Trim Then
                        mSelnode.Nodes(mCnt).Text = mReader(0).ToString.Trim

                        ' When the count is zero and the only child is the "dbgetempty"
                        ' placeholder, the placeholder is removed so the node shows nothing to
                        ' expand.
                        If mSelnode.Nodes(mCnt).GetNodeCount(False) = 1 And mNodeName.Contains("(0)") AndAlso mSelnode.Nodes(mCnt).Nodes(0).Text = "dbgetempty" Then
                            mSelnode.Nodes(mCnt).Nodes(0).Remove()
                        End If
                    End If
                Next mCnt
            End While
            mObjectCounts = mObjectCounts & "|"
            ' Caches the fresh result so the next call can take the early return above.
            gObjTypeCounts = mObjectCounts

        Catch ex As Exception
            ' Permission errors are reported against the database node's name; any other error
            ' shows the driver's message. Either way the function returns "".
            If ex.Message.Contains("not a valid user") Or ex.Message.Contains("not allowed") Then
                MessageBox.Show("Not a valid user in '" & mSelnode.Text & "' Schema  ", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            mObjectCounts = ""
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return mObjectCounts
    End Function

    Private Sub MnuIncludeIndexes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuIncludeIndexes.Click
        ' One switch drives four index flags and the IncludeIdx setting together, so plain and
        ' function-based indexes, standalone or within tables, are always on or off as a group.
        If MnuIncludeIndexes.Checked Then mIncludeIndexes = True : mIncludeIDXinTbl = True : My.Settings.IncludeIdx = True : mIncludeFncIndexes = True : mIncludeFncIndexesinTbl = True Else mIncludeIndexes = False : mIncludeIDXinTbl = False : My.Settings.IncludeIdx = False : mIncludeFncIndexes = False : mIncludeFncIndexesinTbl = False
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    Private Sub MnuHighlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHighlight.Click
        ' After saving, ResetColorCoding receives the new value so open editors change
        ' highlighting at once.
        If MnuHighlight.Checked Then My.Settings.HighlightKeywords = True : mHighlightKeywords = True Else My.Settings.HighlightKeywords = False : mHighlightKeywords = False
        My.Settings.Save()
        My.Settings.Reload()

        ResetColorCoding(mHighlightKeywords)
    End Sub

    Private Sub MnuDropTempTables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDropTempTables.Click
        ' gDropTempTables is the flag DropTempTables checks before doing any work.
        If MnuDropTempTables.Checked Then My.Settings.DropTemp = True : gDropTempTables = True Else My.Settings.DropTemp = False : gDropTempTables = False
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    ''' <summary>
    ''' Drops the current session's # temporary tables, on Sybase and SQL Server only, when the
    ''' option is on and no query plan is being shown. mConnection is only tested for Nothing: if it
    ''' is absent, the connection for the selected tree node is fetched.
    ''' </summary>
    Private Sub DropTempTables(Optional ByVal pIgnoreError As Boolean = False, Optional ByRef mConnection As Object = Nothing)
        If Not gDropTempTables Or gShowQueryPlan Then Exit Sub
        Dim mSType As String, mDropTempTab As String
        If mConnection Is Nothing Then GetConnection(TVObjects.SelectedNode, "")
        ' Also needs mServerTempDBs, which is passed to the lookup query as the database to
        ' search.
        If Not (mCon Is Nothing) And (mServType = "Sybase" Or mServType = "SQLServer") And Not (mServerTempDBs = "") Then
            Me.Cursor = Cursors.WaitCursor
            ' Both shared readers are closed first, because the lookup and the drop batch below
            ' reuse mReader on the same connection.
            CloseDBReader(mReader)
            CloseDBReader(mLocalReader)
            Try
                mDropTempTab = ""
                mSType = ""

                ' Looks up tables whose names match "#%". Each row's droptbl column is used as a
                ' ready-made statement, and the rows are joined by newlines into one batch.
                sSql = GetDBSQLQuery(mServType, mConnectionServerType, "", "GET#TABLES", mServerTempDBs, "", "#%", "", "", "", 0, 0, "", "", "")
                If sSql <> "" Then
                    DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
                    If mServType = "Sybase" Then
                        ' When the two characters at position 37 of mConnectionServerType read as
                        ' 15 or more, droptbl values are used as returned. Otherwise trailing
                        ' underscores are trimmed, so "drop table #t__" becomes "drop table #t".
                        If Val(Mid(mConnectionServerType, 37, 2)) >= 15 Then
                            While mReader.Read
                                mDropTempTab = mDropTempTab & vbNewLine & mReader("droptbl").ToString.Trim & " "
                            End While
                        Else
                            While mReader.Read
                                mSType = mReader("droptbl").ToString.Trim
                                While Len(mSType) > 0 And Mid(mSType, Len(mSType), 1) = "_"
                                    mSType = Mid(mSType, 1, Len(mSType) - 1)
                                End While
                                mDropTempTab = mDropTempTab & vbNewLine & mSType & " "
                            End While
                        End If
                    ElseIf mServType = "SQLServer" Then
                        While mReader.Read
                            mDropTempTab = mDropTempTab & vbNewLine & mReader("droptbl").ToString.Trim & " "
                        End While
                    End If
                    ' The batch runs only if at least one statement was collected, after the
                    ' lookup reader is closed.
                    If mDropTempTab.Trim <> "" Then
                        CloseDBReader(mReader)
                        DB_ExecuteReader(mCon, mCommand, mTransaction, mDropTempTab, mReader)
                    End If
                End If

            Catch ex As Exception
                ' Callers can pass pIgnoreError to drop silently; failures are never rethrown.
                If Not pIgnoreError Then MessageBox.Show("Error occured while attempting to drop temporary # tables in current session.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            CloseDBReader(mReader)
        End If
        ' Reached on every path, including when the server type does not qualify.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MnuShowLineNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuShowLineNumber.Click
        If MnuShowLineNumber.Checked Then gShowLineNumbers = True : My.Settings.ShowLineNumber = True Else gShowLineNumbers = False : My.Settings.ShowLineNumber = False
        My.Settings.Save()
        My.Settings.Reload()

        ' From here on, any failing step, such as no active rich text control or no selected tab,
        ' is skipped rather than raised.
        On Error Resume Next
        ' The editors move right of the number strip, or back to the left edge.
        gLineNumWidth = 0
        ' The strip is wide enough for five digits in the editor's line-number font; 0 removes it.
        If gShowLineNumbers Then gLineNumWidth = TextRenderer.MeasureText("99999", GetActiveControl("RICH", -1).LineNumberFont).Width
        ' Re-runs the splitter layout so the editors pick up the new gLineNumWidth.
        SCMain_SplitterMoved(Nothing, Nothing)
        ' Database-search tabs are reached by nested control positions; other tabs by the named
        ' splitter and panel controls.
        If Mid(TabDisplayNew.SelectedTab.Name, 1, 11) = "TabDBSearch" Then
            TabDisplayNew.TabPages(TabDisplayNew.SelectedIndex).Controls(0).Controls(1).Controls(0).Refresh()
        Else
            TabDisplayNew.TabPages(TabDisplayNew.SelectedIndex).Controls("SQLTABSPLITTER").Controls("SQLTABSPLITTERPANEL").Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Sets gOraObjAccess, which GetObjectCounts passes into its Oracle and DB2 queries. If the
    ''' probe query runs without error, it is "DBA_"; if it throws, "ALL_".
    ''' </summary>
    Private Sub SetOraObjAccess()
        Try
            Dim sSql As String = ""

            sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "GET_ORA_OBJ_ACCESS", "", "", "", "", "", "", 0, 0, "", "", "")
            DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
            gOraObjAccess = "DBA_"
        Catch ex As Exception
            gOraObjAccess = "ALL_"
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Entering the source tab disables saving, running, commit selection and the query plan. It
    ''' also clears gShowQueryPlan, so DropTempTables no longer skips on its account.
    ''' </summary>
    Private Sub TabSource_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabSource.Enter
        MnuSaveSQL.Text = "&Save SQL"
        MnuSaveSQL.Enabled = False
        MnuSaveSQLAs.Text = "Save SQL As..."
        MnuSaveSQLAs.Enabled = MnuSaveSQL.Enabled
        MnuFileProperties.Enabled = False
        ButSaveSQL.ToolTipText = "Save SQL"
        ButSaveSQL.Enabled = False
        ButRun.Enabled = False
        ConMnuRun.Enabled = False
        CmbCommit.Enabled = False
        MnuQueryPlan.Enabled = False
        ButQueryPlan.Enabled = False
        gShowQueryPlan = False
    End Sub

    ''' <summary>
    ''' Opens the command-line client for the selected connection's server type. The client's folder
    ''' comes from settings. When the folder is empty or the expected executable is missing, the
    ''' user is sent to ShowClientBinSetup and nothing starts.
    ''' </summary>
    Private Sub ButSQLP_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub
        Dim process As Diagnostics.Process
        Dim startInfo As Diagnostics.ProcessStartInfo
        Dim cnt As Integer
        Dim mPath As String
        Dim mErrStr As String = vbNewLine & vbNewLine & "Please check if PATH Variable is correctly set."
        mPath = ""

        Try

            GetConnection(TVObjects.SelectedNode, "")

            If Not (mCon Is Nothing) Then
                cnt = 0
                If mServType = "Oracle" Then
                    mPath = My.Settings.OracleBINPath

                    If mPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ShowClientBinSetup()
                        Exit Sub
                    Else
                        ' A trailing backslash is appended before the executable name is added.
                        mPath = mPath.Trim & "\"
                        If File.Exists(mPath & "SQLPLUSW.exe") = False Then
                            MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ShowClientBinSetup()
                            Exit Sub
                        End If
                    End If
                    mErrStr = "Error occured while opening Oracle SQL*PLus" & mErrStr
                    startInfo = New Diagnostics.ProcessStartInfo(mPath & "SQLPLUSW")
                    ' Connects as user/password@alias, using the TNS name when one is set and the
                    ' server name otherwise.
                    startInfo.Arguments = mUserName & "/" & mPass & "@" & IIf(mOraTNSName.Trim = "", mServer, mOraTNSName.Trim)

                ElseIf mServType = "Sybase" Then
                    mPath = My.Settings.SybaseBINPath

                    If mPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ShowClientBinSetup()
                        Exit Sub
                    Else
                        mPath = mPath.Trim & "\"
                        If File.Exists(mPath & "isql.exe") = False Then
                            MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ShowClientBinSetup()
                            Exit Sub
                        End If
                    End If
                    mErrStr = "Error occured while opening Sybase ISQL" & mErrStr
                    startInfo = New Diagnostics.ProcessStartInfo(mPath & "isql")
                    ' Sybase uses mLoginUser; the Oracle arguments above use mUserName.
                    startInfo.Arguments = " -S" & mServer & " -U" & mLoginUser & " -P" & mPass
                ElseIf mServType = "SQLServer" Then
                    mPath = My.Settings.SQLServerBINPath

                    If mPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ShowClientBinSetup()
                        Exit Sub
                    Else
                        mPath = mPath.Trim & "\"
                        If File.Exists(mPath & "osql.exe") = False Then
                            MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ShowClientBinSetup()
                            Exit Sub
                        End If
                    End If
                    Dim mHost, mSubServ As String
                    mHost = ""
                    mSubServ = ""
                    mHost = mServer
                    mErrStr = "Error occured while opening SQL Server OSQL" & mErrStr

                    ' A server given as "host\instance" is split at the first backslash. The host
                    ' is then cut at its first dot and resolved through DNS. For example,
                    ' "db1.corp\SQL1" is looked up as "db1".
                    If mServer.Contains("\") Then
                        mHost = Mid(mServer, 1, InStr(mServer, "\") - 1)
                        mSubServ = Mid(mServer, InStr(mServer, "\") + 1)
                    End If


                    Try
                        If mHost.Contains(".") Then mHost = Mid(mHost, 1, InStr(mHost, ".") - 1)
                        ' A failed lookup shows the error but does not stop the launch; the
                        ' unresolved host is used.
                        mHost = Dns.GetHostEntry(mHost).HostName
                    Catch ex As Exception
                        MessageBox.Show(mErrStr, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        Me.Cursor = Windows.Forms.Cursors.Default
                    End Try

                    startInfo = New Diagnostics.ProcessStartInfo(mPath & "osql")
                    ' The host is quoted in the -S argument.
                    startInfo.Arguments = " -S""" & mHost & """ -U" & mLoginUser & " -P" & mPass

                ElseIf mServType = "IBM DB2" Then
                    mPath = My.Settings.DB2BINPath

                    If mPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ShowClientBinSetup()
                        Exit Sub
                    Else
                        mPath = mPath.Trim & "\"
                        If File.Exists(mPath & "DB2CMD.exe") = False Then
                            MessageBox.Show("Please set a valid " & mServType & " client Bin folder path to proceed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ShowClientBinSetup()
                            Exit Sub
                        End If
                    End If

                    ' DB2 hands off to CreateDB2CatalogFile with the client folder and returns, so
                    ' no process is started here.
                    Call CreateDB2CatalogFile(mPath)
                    Exit Sub

                Else
                    Exit Sub
                End If
                ' Cleared so that failures from here on report the exception's own message instead
                ' of the per-client text.
                mErrStr = ""
                startInfo.WindowStyle = ProcessWindowStyle.Normal

                Me.Cursor = Cursors.AppStarting
                Application.DoEvents()

                process = Diagnostics.Process.Start(startInfo)

                Application.DoEvents()

                ' Polls every 100 ms for the client's main window, giving up after 3000 ms, which
                ' is 30 polls.
                Do While (True)
                    Thread.Sleep(100)
                    process.Refresh()
                    cnt = cnt + 100
                    If process.MainWindowHandle.ToInt32 <> 0 Or cnt >= 3000 Then
                        Exit Do
                    End If
                Loop

                ' Retitles the client window with the server type and this form's caption, only if
                ' the window appeared in time.
                If cnt < 3000 Then SetWindowText(process.MainWindowHandle, mServType & " : " & Me.Text)
            End If

        Catch ex As Exception
            If mErrStr = "" Then mErrStr = ex.Message
            MessageBox.Show(mErrStr, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the tab headers once a combo box's list closes.
    ''' </summary>
    Private Sub CmbDropDown_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        RepaintTabs()
    End Sub

End Class
End Namespace
