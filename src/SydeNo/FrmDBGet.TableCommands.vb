' Runs the object tree's context-menu commands for a selected table or connection: generating
' INSERT scripts, building and running SELECT and SELECT COUNT queries, truncating, showing DDL,
' compiling, and removing connections or saved logins. Each script command first refuses to run
' while a file load, an execution or an undo/redo is in progress, and turns gShowQueryPlan off. It
' then opens a new SQL window and writes text into the active rich text box with gSQLFileLoading
' raised. After that it refreshes row numbers, colors keywords and pushes an undo entry, and its
' Finally block restores the saved flags. The insert commands read gGenerateInsertSQL after
' LoadListColumnsForGenerate or the FrmCreateInsert dialog has run, and clear it with the other
' insert globals so nothing carries into the next run.
Imports System.CodeDom.Compiler
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

    'Highlight keywords

#End Region

#Region "Generate Insert and Create Insert and Truncate"

    ''' <summary>
    ''' Builds an INSERT script through the FrmCreateInsert dialog; the busy flags and the license
    ''' check make it do nothing while another load, execution or undo/redo is under way.
    ''' </summary>
    Private Sub CreateInsert()
        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        If LicenseCheck(False) = False Then Exit Sub

        ' The user's query-plan setting is saved here and put back in Finally, so forcing it off
        ' while the window is filled never changes it for later runs.
        Dim tStart As Boolean = gShowQueryPlan
        Try
            gShowQueryPlan = False

            Dim tTblName As String = ""
            ' A node text containing a dot is taken as already qualified, e.g. "dbo.Orders";
            ' otherwise the grandparent's text is prefixed, so grandparent "sales" and node
            ' "Orders" give "sales.Orders".
            If TVObjects.SelectedNode.Text.Contains(".") = True Then
                tTblName = TVObjects.SelectedNode.Text.Trim
            Else
                tTblName = TVObjects.SelectedNode.Parent.Parent.Text.Trim & "." & TVObjects.SelectedNode.Text.Trim
            End If
            LoadListColumnsForGenerate(tTblName)

            FrmCreateInsert.ShowDialog()

            ' An empty string after the dialog opens no window; Finally still clears the globals.
            If gGenerateInsertSQL <> "" Then
                ' The new window is named after the table held in gGenerateInsertTBL, e.g.
                ' "sales.Orders.sql".
                AddSQLWindow("", gGenerateInsertTBL & ".sql", False, False)
                gShowQueryPlan = False
                Dim mRTB As MyRichTextBox = GetActiveControl("RICH", -1)
                ' TypeOf is False for Nothing, so this skips the fill when no rich text box is
                ' active.
                If TypeOf mRTB Is MyRichTextBox Or TypeOf mRTB Is RichTextBox Then
                    ' This is the same flag the guards at the top of these methods test, so no
                    ' other command starts while the text is set and colored; it is cleared here
                    ' and again in Finally.
                    gSQLFileLoading = True
                    mRTB.Text = gGenerateInsertSQL

                    If gShowNumLabel = True Then
                        GrdNumActive = GetActiveControl("NUMGRD", -1)
                    End If
                    If gShowNumLabel = True Then
                        Call UpdateSetRowNumber(mRTB, False, Nothing, False)
                    End If
                    If mHighlightKeywords = True Then
                        Call ColorCodeKeywords(mRTB, False)
                    End If
                    ' Called after coloring, so the undo entry holds the finished text.
                    PushUndoBufferItems(mRTB, True)

                    gSQLFileLoading = False
                End If
            End If

        Catch ex As Exception
        Finally
            ' All insert globals are reset here, and the column array goes back to bounds (2, 0),
            ' which is three rows by one column because VB bounds are inclusive.
            gInsertSelectColumns = ""
            gGenerateInsertSQL = ""
            gCreateInsertSQL = ""
            gSQLFileLoading = False
            ReDim gGenerateInsertColumns(2, 0)
            gShowQueryPlan = tStart
        End Try
    End Sub

    ''' <summary>
    ''' Does the same fill as CreateInsert without the dialog, opening an untitled window only when
    ''' LoadListColumnsForGenerate leaves gGenerateInsertSQL non-empty.
    ''' </summary>
    Private Sub GenerateInsert()
        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        If LicenseCheck(False) = False Then Exit Sub

        Dim tStart As Boolean = gShowQueryPlan
        Try
            gShowQueryPlan = False

            Dim tTblName As String = ""
            If TVObjects.SelectedNode.Text.Contains(".") = True Then
                tTblName = TVObjects.SelectedNode.Text.Trim
            Else
                tTblName = TVObjects.SelectedNode.Parent.Parent.Text.Trim & "." & TVObjects.SelectedNode.Text.Trim
            End If
            LoadListColumnsForGenerate(tTblName)

            ' Exit Sub inside Try still runs Finally, so the globals and the query-plan flag are
            ' restored on this early exit too.
            If gGenerateInsertSQL = "" Then Exit Sub
            AddSQLWindow("", "", False, False)

            Dim tSQL As String = ""
            gShowQueryPlan = False

            Dim mRTB As MyRichTextBox = GetActiveControl("RICH", -1)
            If TypeOf mRTB Is MyRichTextBox Or TypeOf mRTB Is RichTextBox Then
                gSQLFileLoading = True
                mRTB.Text = gGenerateInsertSQL

                If gShowNumLabel = True Then
                    GrdNumActive = GetActiveControl("NUMGRD", -1)
                End If
                If gShowNumLabel = True Then
                    Call UpdateSetRowNumber(mRTB, False, Nothing, False)
                End If
                If mHighlightKeywords = True Then
                    Call ColorCodeKeywords(mRTB, False)
                End If
                PushUndoBufferItems(mRTB, True)

                gSQLFileLoading = False
            End If

        Catch ex As Exception
        Finally
            gSQLFileLoading = False
            gInsertSelectColumns = ""
            gGenerateInsertSQL = ""
            ReDim gGenerateInsertColumns(2, 0)
            gShowQueryPlan = tStart
        End Try
    End Sub

    Private Sub ButShowDDL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuShowDDL.Click
        Call ShowDDL()
    End Sub

    Private Sub ButCreateInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuCreateInsert.Click
        Call CreateInsert()
    End Sub

    Private Sub ButGenerateInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuGenerateInsert.Click
        Call GenerateInsert()
    End Sub

    Private Sub ButSelectFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuSelectFrom.Click
        Call SelectFrom(ConMnuSelectFrom.Text)
    End Sub

    Private Sub ConMnuSelectCountFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuSelectCountFrom.Click
        Call SelectCountFrom(ConMnuSelectCountFrom.Text)
    End Sub

    Private Sub ConMnuTruncateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuTruncateTable.Click
        Call TruncateTable(ConMnuTruncateTable.Text)
    End Sub

    Private Sub MnuRemoveCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRemoveCon.Click, ConMnuRemoveCon.Click, ButServerRemove.Click
        Dim vNode As TreeNode = TVObjects.SelectedNode
        ' A saved login that is not connected has nothing to disconnect: only its saved entry goes.
        If vNode IsNot Nothing AndAlso vNode.Level = 1 AndAlso vNode.Tag = "-999" Then
            If MessageBox.Show("Are you sure you want to permanently remove this saved connection ?" & vbCrLf & vbCrLf & vNode.Text & vbCrLf & vbCrLf, _
                               gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then RemoveSavedLogin(vNode)
            Exit Sub
        End If
        ' The server name is read before RemoveConnection runs, so the saved-login search below
        ' matches the connection being removed.
        Dim vServer As String = CmbServerRef.Text.Trim
        ' RemoveConnection keeps the node of a saved login and then gives True; Remove takes the
        ' login out of the saved ones too, as its question says.
        If RemoveConnection(True) Then
            ' Every root's children are searched for a saved-login node (Tag "-999") with that
            ' server text; the first match is removed and the loop exits, so at most one node goes
            ' per click.
            For Each vRoot As TreeNode In TVObjects.Nodes
                For Each vSaved As TreeNode In vRoot.Nodes
                    If vSaved.Text.Trim = vServer AndAlso vSaved.Tag = "-999" Then RemoveSavedLogin(vSaved) : Exit Sub
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Takes a saved login out of the saved ones of its server type, then its node. The records are
    ''' those the LoadSaved*Connections functions read: five fields shown as "name (user)" for
    ''' Sybase and Oracle, six shown as "name\database (user)" for SQL Server and IBM DB2.
    ''' </summary>
    Private Sub RemoveSavedLogin(ByVal pNode As TreeNode)
        ' The parent node's index picks the setting (0 Sybase, 1 Oracle, 2 SQL Server, 3 DB2), so
        ' the order of the root nodes must match this array; any other index throws.
        Dim vSetting As String = {"SybaseConn", "OracleConn", "SQLConn", "DB2Conn"}(pNode.Parent.Index)
        ' Sybase and Oracle records hold five fields and SQL Server and DB2 records hold six.
        Dim vCount As Integer = If(pNode.Parent.Index < 2, 5, 6)
        ' Each record ends with "|~|", so splitting leaves one empty last element; the loop bound
        ' below excludes it. With two five-field records there are 11 elements, upper bound 10,
        ' and vAt takes 0 and 5.
        Dim vFields() As String = Split(DecodedCryptStr(My.Settings.Item(vSetting), False), "|~|")
        Dim vKept As String = ""
        For vAt As Integer = 0 To vFields.GetUpperBound(0) - vCount Step vCount
            ' Rebuilds the tree text of a record. For five fields the user is field 1, giving
            ' "name (user)". For six fields the user is field 2 and the database is field 1,
            ' giving "name\db (user)", or "name (user)" when the database is blank.
            Dim vText As String = vFields(vAt) & If(vCount = 5 OrElse vFields(vAt + 1).Trim = "", "", "\" & vFields(vAt + 1)) & " (" & vFields(vAt + vCount - 4) & ")"
            ' The match is trimmed and case-insensitive; each record whose text differs is kept
            ' whole, so every record showing the same text as the node is dropped.
            If vText.Trim.ToUpper <> pNode.Text.Trim.ToUpper Then vKept = vKept & String.Join("|~|", vFields, vAt, vCount) & "|~|"
        Next
        ' When nothing is left, the setting is stored empty rather than encrypting an empty
        ' string.
        My.Settings.Item(vSetting) = If(vKept = "", "", GetCryptedStr(vKept, -1))
        My.Settings.Save()
        pNode.Remove()
        ' Selection moves to the first root because the removed node may have been the selected
        ' one; the server list and connection counts are then rebuilt.
        TVObjects.SelectedNode = TVObjects.Nodes(0)
        ReloadServers()
        ResetConnectionCountInTree()
    End Sub

    Private Sub ConMnuResultsSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuResultsSelectAll.Click
        Dim lGrid As DataGridView = GetActiveControl("GRID")
        If lGrid IsNot Nothing Then lGrid.SelectAll()
    End Sub

    ''' <summary>
    ''' mCodeLoaded is cleared before the busy checks, so it is reset even when the method exits
    ''' early; the DDL view comes from the tree double-click handler, called with Nothing arguments.
    ''' </summary>
    Private Sub ShowDDL()
        Try
            mCodeLoaded = False
            If gSQLFileLoading = True Then Exit Sub
            If gSQLExecuting = True Then Exit Sub
            If gDoingUndoRedo = True Then Exit Sub
            Call TVObjects_NodeMouseDoubleClick(Nothing, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' pSqlText is the menu caption, "SELECT * FROM &lt;table&gt;", which is expanded into an
    ''' explicit column list, shown in a new window and then run.
    ''' </summary>
    Private Sub SelectFrom(ByVal pSqlText As String)
        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        Dim tStart As Boolean = gShowQueryPlan
        Try
            AddSQLWindow("", "", False, False)
            gShowQueryPlan = False
            Dim mRTB As MyRichTextBox = GetActiveControl("RICH", -1)
            pSqlText = GetSelectSQLwColumns(pSqlText)
            If TypeOf mRTB Is MyRichTextBox Or TypeOf mRTB Is RichTextBox Then
                gSQLFileLoading = True
                mRTB.Text = pSqlText

                If gShowNumLabel = True Then
                    GrdNumActive = GetActiveControl("NUMGRD", -1)
                End If
                If gShowNumLabel = True Then
                    Call UpdateSetRowNumber(mRTB, False, Nothing, False)
                End If
                If mHighlightKeywords = True Then
                    Call ColorCodeKeywords(mRTB, False)
                End If
                PushUndoBufferItems(mRTB, True)

                gSQLFileLoading = False
            End If
            ' The expanded text is run from pSqlText, not read back from the window, so it runs
            ' even when no rich text box was found.
            ButRunSQL(False, "", "", pSqlText, False, "", "", "", "Function", False)
        Catch ex As Exception
        Finally
            gSQLFileLoading = False
            gShowQueryPlan = tStart
        End Try
    End Sub


    ''' <summary>
    ''' Turns "SELECT * FROM &lt;table&gt;" into a SELECT that lists each column under alias T,
    ''' ending with the server type's batch terminator; if no columns load, the input comes back
    ''' unchanged.
    ''' </summary>
    Private Function GetSelectSQLwColumns(ByVal pSqlText As String) As String
        Dim tTblName As String = pSqlText
        Try
            GetSelectSQLwColumns = pSqlText
            ' The fixed prefix is cut by length, so "SELECT * FROM dbo.Orders" gives "dbo.Orders";
            ' the caption must begin with exactly that 13-character prefix.
            tTblName = Mid(tTblName, "SELECT * FROM".Length + 1).Trim
            Me.LoadListColumns(tTblName, True, "", "")

            Dim tRet As String = ""
            If Me.LstColumns.Items.Count > 0 Then
                Dim i As Int32 = 0
                Dim tSql As String = ""
                tSql = "SELECT " & vbCrLf
                For i = 0 To Me.LstColumns.Items.Count - 1
                    tRet = Me.LstColumns.Items(i).ToString.Trim
                    ' Column items wrapped in TO_NUMBER get the alias inside the call, e.g.
                    ' "TO_NUMBER(PRICE)" becomes "TO_NUMBER(T.PRICE)"; the others become
                    ' "T.PRICE".
                    If tRet.Contains("TO_NUMBER(") = True Then
                        tRet = tRet.Replace("TO_NUMBER(", "TO_NUMBER(T.")
                    Else
                        tRet = "T." & tRet
                    End If
                    tSql = tSql & tRet & "," & vbCrLf
                Next
                ' Trim removes the last CrLf, so the final character is the trailing comma, which
                ' is dropped next.
                tSql = tSql.Trim
                If Mid(tSql, tSql.Length) = "," Then
                    tSql = Mid(tSql, 1, tSql.Length - 1)
                End If
                tSql = tSql & vbCrLf & "FROM " & tTblName & " T"
                ' Oracle batches end with "/", DB2 with ";", and every other server type with
                ' "GO".
                If mServType = "Oracle" Then
                    tSql = tSql & vbCrLf & "/"
                ElseIf mServType = "IBM DB2" Then
                    tSql = tSql & vbCrLf & ";"
                Else
                    tSql = tSql & vbCrLf & "GO"
                End If

                GetSelectSQLwColumns = tSql
            End If
        Catch ex As Exception
            ' Any failure, such as a column load error, falls back to the original caption text.
            GetSelectSQLwColumns = pSqlText
        Finally
        End Try
    End Function

    Private Sub SelectCountFrom(ByVal pSqlText As String)
        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        Dim tStart As Boolean = gShowQueryPlan
        Try
            gShowQueryPlan = False
            AddSQLWindow("", "", False, False)

            Dim mRTB As MyRichTextBox = GetActiveControl("RICH", -1)
            gShowQueryPlan = False

            ' Removes the 20-character "SELECT COUNT(*) FROM" prefix and keeps only the table
            ' name.
            pSqlText = Mid(pSqlText, "SELECT COUNT(*) FROM".Length + 1).Trim
            If mServType = "Oracle" Then
                pSqlText = "SELECT COUNT(*) FROM " & pSqlText
            ElseIf mServType = "IBM DB2" Then
                ' The count column's alias differs by server type: DB2 quotes it as an identifier
                ' with double quotes, the others use single quotes, and Oracle gets no alias.
                pSqlText = "SELECT COUNT(*) AS ""COUNT(*)"" FROM " & pSqlText
            Else
                pSqlText = "SELECT COUNT(*) AS 'COUNT(*)' FROM " & pSqlText
            End If

            If mServType = "Oracle" Then
                pSqlText = pSqlText & vbCrLf & "/"
            ElseIf mServType = "IBM DB2" Then
                pSqlText = pSqlText & vbCrLf & ";"
            Else
                pSqlText = pSqlText & vbCrLf & "GO"
            End If

            If TypeOf mRTB Is MyRichTextBox Or TypeOf mRTB Is RichTextBox Then
                gSQLFileLoading = True
                mRTB.Text = pSqlText

                If gShowNumLabel = True Then
                    GrdNumActive = GetActiveControl("NUMGRD", -1)
                End If
                If gShowNumLabel = True Then
                    Call UpdateSetRowNumber(mRTB, False, Nothing, False)
                End If
                If mHighlightKeywords = True Then
                    Call ColorCodeKeywords(mRTB, False)
                End If
                PushUndoBufferItems(mRTB, True)

                gSQLFileLoading = False
            End If
            ButRunSQL(False, "", "", pSqlText, False, "", "", "", "Function", False)
        Catch ex As Exception
        Finally
            gSQLFileLoading = False
            gShowQueryPlan = tStart
        End Try
    End Sub

    ''' <summary>
    ''' Truncates the selected table after two confirmations, running the caption text on the
    ''' selected node's connection.
    ''' </summary>
    Private Sub TruncateTable(ByVal pSqlText As String)
        If gSQLFileLoading = True Then Exit Sub
        If gSQLExecuting = True Then Exit Sub
        If gDoingUndoRedo = True Then Exit Sub
        Dim tObjectName As String = ""
        Try
            ' "Truncate Table" is 14 characters, so the caption "Truncate Table dbo.Orders" gives
            ' "dbo.Orders" for the messages.
            tObjectName = Mid(pSqlText, "Truncate Table".Length + 1).Trim
            Dim tMsg As String = "Are you sure you want to perform this operation ?" & vbCrLf & vbCrLf & _
                pSqlText & vbCrLf
            If MessageBox.Show(tMsg, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                tMsg = "TRUNCATE will permanently remove all the data in table - " & tObjectName & vbCrLf & vbCrLf & _
                    "This operation cannot be rolled back. Do you want to continue ?" & vbCrLf
                If MessageBox.Show(tMsg, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    GetConnection(Me.TVObjects.SelectedNode, "")
                    ' For DB2 the statement becomes a DELETE; Replace is case-sensitive, so only
                    ' the exact "Truncate Table" casing is rewritten.
                    If mServType = "IBM DB2" Then
                        pSqlText = pSqlText.Replace("Truncate Table", "Delete From")
                    End If
                    ' Any open reader is closed before the statement runs and again after, so the
                    ' shared reader is free for the next command.
                    CloseDBReader(Nothing)
                    DB_ExecuteReader(mCon, mCommand, mTransaction, pSqlText, mReader)
                    CloseDBReader(Nothing)
                    MessageBox.Show("Table successfully truncated.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Errors are classed by substrings of the provider's message, so a permission or
            ' closed-connection failure shows a short explanation and anything else shows the raw
            ' message.
            If ex.Message.ToLower.Contains("not a valid user") = True Or _
            ex.Message.ToLower.Contains("not allowed") = True Or _
            ex.Message.ToLower.Contains("not able to access") = True Then
                MessageBox.Show("Error occured while attempting to truncate table - " & tObjectName & vbCrLf & vbCrLf & _
                    "Not a valid user to perform this operation.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ex.Message.ToUpper.Contains("CONNECTION IS CLOSED") = True Then
                MessageBox.Show("Error occured while attempting to truncate table - " & tObjectName & vbCrLf & vbCrLf & _
                "The Connection is closed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ex.Message.ToUpper.Contains("INVALID ATTEMPT TO CALL READ WHEN READER IS CLOSED") = True Then
                MessageBox.Show("Error occured while attempting to truncate table - " & tObjectName, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Error occured while attempting to truncate table - " & tObjectName & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
            ' Runs on every path, including when either question is answered No, so the cursor
            ' never stays as the wait cursor.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "ConMnu Compile Click"

    Private Sub ConMnuCompile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuCompile.Click
        Call CompileObject()
    End Sub

#End Region

End Class
End Namespace
