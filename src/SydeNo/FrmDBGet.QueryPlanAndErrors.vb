' Holds the form's helpers for showing query plans, errors and results in grids, and for
' refreshing the object tree and saved connections. A cell-formatting handler reads a type name
' from each cell's Tag and right-aligns or reformats the shown value. For a Sybase query plan,
' CreatePlanFile writes an isql script and a batch file, ExecSybaseQryPlan runs the batch and
' copies the output lines into the grid, and the temporary files are deleted before and after each
' run. DisplayErrorInGrid rewrites known driver messages into shorter text and may reopen a stuck
' Sybase connection. The form-level fields gFieldType and sSql are overwritten by these methods,
' so their old values are lost after each call.
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the column's type name from the cell's Tag into the form-level gFieldType. It only
    ''' changes how the value is shown, never the bound data. Any error is swallowed, so a bad value
    ''' simply shows unformatted.
    ''' </summary>
    Private Sub grdNewResults_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Try
            If e.Value Is Nothing Then Exit Sub

            ' The sender is used late-bound as the grid, and its default indexer returns the cell.
            ' Cells without a type tag are left as they are.
            gFieldType = sender(e.ColumnIndex, e.RowIndex).Tag
            If gFieldType Is Nothing Then Exit Sub
            If gFieldType = "" Then Exit Sub

            Select Case gFieldType
                ' Text types are matched so they skip the other cases, leaving the default
                ' alignment and value.
                Case "System.String", "System.Char", "System.Text", "VARCHAR", "CHARACTER", "TEXT", "LONG VARCHAR"

                Case "System.Decimal", "System.Int16", "System.Int32", "System.Int64", "System.Single", "System.Double", "System.Byte"
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' Database numeric type names are right-aligned the same way as .NET numeric
                ' types. The "[NULL]" placeholder text is kept instead of being parsed as a
                ' number.
                Case "SMALLINT", "TINYINT", "INTEGER", "DECIMAL", "DOUBLE", "REAL", "BIGINT"
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    If e.Value.ToString = "[NULL]" Then Exit Sub
                    If gFieldType = "DOUBLE" Then
                        ' The format "0.#####################" drops trailing zeros, so a DOUBLE
                        ' of 1.50 shows as "1.5" and 2.0 shows as "2".
                        e.Value = Convert.ToDouble(e.Value).ToString("0.#####################")
                    ElseIf gFieldType = "DECIMAL" Or gFieldType = "REAL" Then
                        e.Value = Convert.ToDecimal(e.Value).ToString("0.#####################")
                    End If

                Case "TIMESTAMP", "DATETIME", "TIME", "DATE", "SMALLDATETIME", "System.TimeStamp", "System.DateTime", "System.Date"
                    If e.Value.ToString = "[NULL]" Then Exit Sub
                    ' Values that are already DateTime are used as they are; text values are
                    ' parsed first. All dates are shown in one 12-hour layout with milliseconds
                    ' and an AM/PM marker.
                    e.Value = Format(If(TypeOf e.Value Is DateTime, CDate(e.Value), DateTime.Parse(CStr(e.Value))), "M/dd/yyyy hh:mm:ss.fff tt")

                Case "System.Boolean"
                    ' Shows booleans as "1" or "0". Any value other than "True" becomes "0".
                    e.Value = IIf(e.Value = "True", "1", "0")

                Case "System.Byte[]"
                    ' Binary columns are blanked so raw byte arrays are not rendered.
                    e.Value = ""
            End Select

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds the Sybase plan for pQry and appends it to pGrid under a "Query Plan" heading. It
    ''' shows a red hint row instead if no output file appears. Any exception ends the method
    ''' quietly, and the Finally block always closes the reader and removes all three temporary
    ''' files.
    ''' </summary>
    Private Sub ExecSybaseQryPlan(ByVal pQry As String, ByRef pGrid As DataGridView)
        Dim fsReader As StreamReader = Nothing
        Dim fileName As String

        Try


            ' Old script, batch and output files are removed first. Otherwise a leftover .out file
            ' from an earlier run could be read as this query's plan.
            If File.Exists(gPlanFileName & ".bat") Then File.Delete(gPlanFileName & ".bat")
            If File.Exists(gPlanFileName) Then File.Delete(gPlanFileName)

            If File.Exists(gPlanFileName & ".out") Then File.Delete(gPlanFileName & ".out")

            CreatePlanFile(pQry)
            ' CreatePlanFile swallows its own errors, so the batch file's presence is the only
            ' sign that the script was written.
            If Not File.Exists(gPlanFileName & ".bat") Then Exit Sub
            Dim strInfo As New ProcessStartInfo("""" & gPlanFileName & ".bat" & """")
            strInfo.WindowStyle = ProcessWindowStyle.Hidden

            Application.DoEvents()
            Dim myProcess As Process = Process.Start(strInfo)
            Application.DoEvents()
            ' Waits at most 30 seconds. If isql is still running after that, the method goes on
            ' and reads whatever output exists by then.
            myProcess.WaitForExit(30000)
            myProcess.Dispose()

            If File.Exists(gPlanFileName & ".out") Then
                File.SetAttributes(gPlanFileName & ".out", FileAttributes.Hidden Or FileAttributes.System)
                fileName = ""
                Dim k As Integer = 0
                Dim j As Byte = 0
                Dim quFile As New FileStream(gPlanFileName & ".out", FileMode.Open, FileAccess.Read)
                fsReader = New StreamReader(quFile)


                ' With no columns, a single non-sortable "Query Plan" column is created. Otherwise
                ' the plan is appended below the existing results after a blank spacer row and a
                ' bold, header-coloured "Query Plan" row.
                With pGrid
                    If .ColumnCount = 0 Then
                        .Columns.Add("Query Plan", "Query Plan")
                        .Columns(0).Width = 600
                        .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                    Else
                        ' When the grid already holds results under a named header, that header is
                        ' blanked and its text moves into a header-styled first row. This keeps
                        ' the column's title visible above both the result rows and the plan rows.
                        If .RowCount > 1 And .Columns.Item(0).HeaderText <> "" Then
                            .Rows.Insert(0)
                            Dim pCell As DataGridViewCell = .Rows.Item(0).Cells(0)
                            pCell.Value = "Query Plan"
                            pGrid.Columns.Item(j).HeaderText = ""

                            pCell.Style.BackColor = pGrid.ColumnHeadersDefaultCellStyle.BackColor
                            pCell.Style.Font = New Font(pGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                            pCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            pCell = Nothing
                        End If
                        .Rows.Add()
                        .Rows.Add()
                        .Rows.Item(.Rows.Count - 1).Resizable = DataGridViewTriState.True

                        With .Rows.Item(.Rows.Count - 1).Cells(0)
                            .Value = "Query Plan"
                            .Style.BackColor = pGrid.ColumnHeadersDefaultCellStyle.BackColor
                            .Style.Font = New Font(pGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        End With
                    End If

                    ' Each non-blank line of isql output becomes one trimmed row, so blank lines
                    ' in the plan are dropped.
                    Do While fsReader.Peek <> -1

                        fileName = fsReader.ReadLine()

                        If fileName Is Nothing Then fileName = ""
                        If fileName.Trim = "" Then
                            Continue Do
                        End If

                        .Rows.Add()
                        With .Rows.Item(.Rows.Count - 1)
                            .Resizable = DataGridViewTriState.True

                            k = k + 1
                            .Cells(0).Value = fileName.Trim
                        End With

                    Loop
                    fsReader.Close()
                End With

            Else
                ' The same heading layout is built when no output file exists, so the failure
                ' message appears in the same place a plan would.
                With pGrid
                    If .ColumnCount = 0 Then
                        .Columns.Add("Query Plan", "Query Plan")
                        .Columns(0).Width = 600
                        .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                    Else
                        If .RowCount > 1 And .Columns.Item(0).HeaderText <> "" Then
                            .Rows.Insert(0)
                            Dim pCell As DataGridViewCell = .Rows.Item(0).Cells(0)
                            pCell.Value = "Query Plan"
                            pGrid.Columns.Item(0).HeaderText = ""
                            pCell.Style.BackColor = pGrid.ColumnHeadersDefaultCellStyle.BackColor
                            pCell.Style.Font = New Font(pGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                            pCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            pCell = Nothing
                        End If
                        .Rows.Add()
                        .Rows.Add()
                        .Rows.Item(.Rows.Count - 1).Resizable = DataGridViewTriState.True
                        With .Rows.Item(.Rows.Count - 1).Cells(0)
                            .Value = "Query Plan"
                            .Style.BackColor = pGrid.ColumnHeadersDefaultCellStyle.BackColor
                            .Style.Font = New Font(pGrid.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        End With
                    End If
                End With
                With pGrid
                    .Rows.Add()
                    With .Rows.Item(.Rows.Count - 1)
                        .Resizable = DataGridViewTriState.True
                        ' A missing output file is put down to the configured Sybase bin path.
                        ' This covers the case where isql could not be started at all.
                        .Cells(0).Value = "Unable to fetch Query Plan. Check if Sybase Path is correctly set."
                        .Cells(0).Style.ForeColor = Drawing.Color.Red
                    End With

                End With
            End If
            Exit Sub

        Catch ex As Exception
            Exit Sub
        Finally
            Try
                fsReader.Close()
            Catch ex As Exception
            End Try

            Try
                If File.Exists(gPlanFileName) Then File.Delete(gPlanFileName)
                If File.Exists(gPlanFileName & ".out") Then File.Delete(gPlanFileName & ".out")
                If File.Exists(gPlanFileName & ".bat") Then File.Delete(gPlanFileName & ".bat")

            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Writes two hidden system files that ExecSybaseQryPlan depends on. The batch file
    ''' gPlanFileName.bat runs isql with the current server and login. The script file gPlanFileName
    ''' holds the SQL that isql reads. Errors end the method quietly, leaving possibly no batch
    ''' file, which the caller checks for.
    ''' </summary>
    Private Sub CreatePlanFile(ByVal pQryTxt As String)

        Dim fsWriter As StreamWriter = Nothing
        Dim fsWriter2 As StreamWriter = Nothing

        Dim pCmd As String

        Try

            pCmd = ""
            Dim qpFile As New FileStream(gPlanFileName & ".bat", FileMode.Create, FileAccess.Write)
            fsWriter = New StreamWriter(qpFile)
            pCmd = ""
            ' The isql executable is taken from the SybaseBINPath setting. If this path is wrong,
            ' no .out file is produced and the caller shows its red hint row.
            pCmd = My.Settings.SybaseBINPath & "\"

            ' isql reads its input from the script file and writes to gPlanFileName.out. The
            ' caller reads the plan from that same .out name.
            pCmd = pCmd & "isql -S" & mServer & " -U" & mLoginUser & " -P" & mPass & " <""" & gPlanFileName & """> -e -n -o """ & gPlanFileName & ".out""" & vbNewLine

            pCmd = pCmd & "exit" & vbNewLine
            fsWriter.WriteLine(pCmd)

            fsWriter.Close()

            File.SetAttributes(gPlanFileName & ".bat", FileAttributes.Hidden Or FileAttributes.System)

            Dim qpFile2 As New FileStream(gPlanFileName, FileMode.Create, FileAccess.Write)
            fsWriter2 = New StreamWriter(qpFile2)

            pCmd = ""
            ' Switches to the database chosen in the combo box, so the plan is built for that
            ' database rather than the login's default one.
            pCmd = pCmd & "use " & CmbDatabaseRef.Text.Trim() & vbNewLine
            pCmd = pCmd & "go" & vbNewLine

            ' With showplan on and noexec on, the server reports the plan and compiles the query
            ' but does not run it. This means statements that change data are not applied when a
            ' plan is requested.
            pCmd = pCmd & "set showplan on" & vbNewLine
            pCmd = pCmd & "go" & vbNewLine

            pCmd = pCmd & "set noexec on" & vbNewLine
            pCmd = pCmd & "go" & vbNewLine

            ' Each batch ends with "go" because isql only sends a batch when it reaches that
            ' terminator.
            pCmd = pCmd & pQryTxt & vbNewLine
            pCmd = pCmd & "go" & vbNewLine

            pCmd = pCmd & "exit" & vbNewLine
            fsWriter2.WriteLine(pCmd)

            fsWriter2.Close()

            File.SetAttributes(gPlanFileName, FileAttributes.Hidden Or FileAttributes.System)

            Exit Sub

        Catch ex As Exception
            Exit Sub
        Finally
            Try
                fsWriter.Close()
            Catch ex As Exception

            End Try
            Try
                fsWriter2.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub


    ''' <summary>
    ''' Appends a caption row and a message row to pGrd. The message comes from pErrMsg, but known
    ''' driver errors are first rewritten into friendlier text. The result is stored in the
    ''' form-level sSql. Red text marks errors, unless the text is a query plan or pNoRed is set.
    ''' </summary>
    Private Sub DisplayErrorInGrid(ByVal pErrMsg As String, ByRef pGrd As DataGridView, Optional ByVal pCaption As String = "", Optional ByVal pNoRed As Boolean = False)

        Dim oldServer As String
        Dim newServer As String

        Dim toggleVal As Boolean
        Dim tmpMsg As String
        Dim strGrdRes() As String
        Dim intCnt As Integer

        If mServType = "Sybase" Then
            ' This Sybase "command structure is idle" error leaves the connection unusable. The
            ' connection is closed and reopened, and the selected database is set again with its
            ' square brackets removed, for example "[sales]" becomes "sales". Reconnect errors are
            ' ignored, and the status bar text is restored afterwards.
            If pErrMsg.Contains("This routine can be called only if the command structure is idle") Then
                oldServer = StsBarPnl1.Text
                Try
                    StsBarPnl1.Text = "Closing connection... Please wait"
                    mCon.Close()
                    StsBarPnl1.Text = "Reopening connection... Please wait"
                    mCon.Open()
                    StsBarPnl1.Text = "Changing Schema... Please wait"

                    newServer = CmbDatabaseRef.Text
                    If newServer.Contains("[") Then newServer = newServer.Replace("[", "")
                    If newServer.Contains("]") Then newServer = newServer.Replace("]", "")
                    mCon.ChangeDatabase(newServer)

                Catch ex As Exception

                End Try
                StsBarPnl1.Text = oldServer
            End If
        End If

        Try

            With pGrd
                toggleVal = False
                tmpMsg = ""

                ' toggleVal records that a row was just added to an empty grid with columns. This
                ' stops a second spacer row being added below.
                If .Columns.Count > 0 And .Rows.Count = 0 Then
                    .Rows.Add()
                    toggleVal = True
                End If

                If .Columns.Count = 0 Then
                    .Columns.Add(0, pCaption)
                End If

                ' When rows already exist, a blank spacer row is added and then a caption row
                ' coloured like the header. This separates the message from the earlier content.
                If .Rows.Count > 0 Then
                    If Not toggleVal Then .Rows.Add()

                    .Rows.Add()

                    With .Rows.Item(.Rows.Count - 1).Cells(0)
                        .Value = pCaption
                        .Style.BackColor = pGrd.ColumnHeadersDefaultCellStyle.BackColor

                        .Style.Font = New Font(pGrd.ColumnHeadersDefaultCellStyle.Font, FontStyle.Regular)

                        .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With
                    .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                End If

                .Rows.Add()
                .Rows.Item(pGrd.Rows.Count - 1).Resizable = DataGridViewTriState.True

                sSql = pErrMsg
                ' Plan text and messages passed with pNoRed skip all rewriting and are shown as
                ' given.
                If Not sSql.ToUpper.Contains("QUERY PLAN FOR") And Not pNoRed Then
                    If sSql.Contains("Unsupported Oracle data type ") Then

                        ' The code after the fixed 29-character phrase is parsed with Val. For
                        ' example "Unsupported Oracle data type 112" gives 112, which maps to
                        ' "CLOB/NCLOB". The message then becomes "Convert CLOB/NCLOB data type :
                        ' ...". Codes not in the table clear sSql.
                        Select Case Val(Mid$(sSql, InStr(sSql, "Unsupported Oracle data type ") + 29))
                            Case 8
                                sSql = "LONG"
                            Case 23
                                sSql = "RAW"
                            Case 24
                                sSql = "LONG RAW"
                            Case 69
                                sSql = "ROWID"
                            Case 100
                                sSql = "BINARY_FLOAT"
                            Case 101
                                sSql = "BINARY_DOUBLE"
                            Case 108
                                sSql = "User-defined (Object Type/VARRAY/Nested Table)"
                            Case 111
                                sSql = "REF"
                            Case 112
                                sSql = "CLOB/NCLOB"
                            Case 113
                                sSql = "BLOB"
                            Case 114
                                sSql = "BFILE"
                            Case 180
                                sSql = "TIMESTAMP"
                            Case 181
                                sSql = "TIMESTAMP WITH TIME ZONE"
                            Case 182
                                sSql = "INTERVAL YEAR TO MONTH"
                            Case 183
                                sSql = "INTERVAL DAY TO SECOND"
                            Case 208
                                sSql = "UROWID "
                            Case 231
                                sSql = "TIMESTAMP WITH LOCAL TIME ZONE"

                            Case Else
                                sSql = ""
                        End Select

                        If sSql <> "" Then
                            sSql = "Convert " & sSql & " data type : Unsupported data type encountered by this version of .NET Oracle Client."


                        End If
                    End If

                    ' An empty result, from an unmapped Oracle code or an empty pErrMsg, is
                    ' replaced by a generic message. This way the row is never blank.
                    If sSql = "" And Not pNoRed Then
                        sSql = "Unidentified error occured. Check the data type of the command result."

                    End If
                    sSql = sSql.Replace("[INTERSOLV][ODBC SQL Server driver][SQL Server]", " : ")
                    sSql = sSql.Replace("[INTERSOLV][ODBC SQL Server driver]", " : ")
                    sSql = sSql.Replace("ERROR [HY000]  :", "")
                    ' The auto-commit hint is added only when the commit combo is not at index 1.
                    If sSql.Contains("not allowed within a multi-statement transaction") And CmbCommit.SelectedIndex <> 1 Then sSql = "Set Auto Commit On.  " & sSql
                    If sSql.Contains("cursor must be opened") Then sSql = "Unable to display cursor results"
                    If sSql.Contains("can be called only if the command structure is idle") Then sSql = "[ODBC driver error] ct_cmd_drop(): user api layer: external error"
                End If

                ' With pNoRed, messages joined by either marker string are split into one row per
                ' piece. The loop stops before the last piece, so "a<marker>b<marker>" gives rows
                ' "a" and "b" and drops the trailing empty piece.
                If pNoRed And (sSql.Contains("SQLMSG!@#$%^&*()") Or sSql.Contains("SYBMSG!@#$%^&*()")) Then

                    intCnt = 0

                    If sSql.Contains("SQLMSG!@#$%^&*()") Then
                        strGrdRes = Split(sSql, "SQLMSG!@#$%^&*()")
                    Else
                        strGrdRes = Split(sSql, "SYBMSG!@#$%^&*()")
                    End If

                    For intCnt = 0 To strGrdRes.GetUpperBound(0) - 1
                        .Rows.Item(.Rows.Count - 1).Cells(0).Value = strGrdRes(intCnt).ToString

                        If intCnt < (strGrdRes.GetUpperBound(0) - 1) Then .Rows.Add()
                    Next
                Else
                    .Rows.Item(.Rows.Count - 1).Cells(0).Value = sSql.Trim
                End If

                If Not sSql.ToUpper.Contains("QUERY PLAN FOR") And Not pNoRed Then .Rows.Item(.Rows.Count - 1).Cells(0).Style.ForeColor = Drawing.Color.Red
                .Columns(0).Width = 400

                .ClearSelection()

            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the children of the selected category node, then re-runs the selection handler so
    ''' dependent views update. It does nothing while a file load, an execution or an undo/redo is
    ''' in progress.
    ''' </summary>
    Private Sub RefreshObjects()
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub


        Try

            Dim expanded As Boolean = False

            Dim pNode As System.Windows.Forms.TreeNode = TVObjects.SelectedNode
            ' Only nodes at tree levels 3 and 4 can be refreshed. Level 3 nodes under "Users" or
            ' "Roles" parents are excluded, and a level 4 node refreshes its parent.
            If Not pNode.Level = 3 And Not pNode.Level = 4 Then Exit Sub
            If pNode.Level = 3 And (Mid$(pNode.Parent.Text, 1, 5) = "Users" Or Mid$(pNode.Parent.Text, 1, 5) = "Roles") Then Exit Sub

            If pNode.Level = 4 Then pNode = TVObjects.SelectedNode.Parent


            ' Removes any parenthesised suffix from the node text before reloading, for example
            ' "Tables (12)" becomes "Tables". This keeps the text that LoadTreeObjects works from
            ' free of that suffix.
            If InStr(pNode.Text, "(") > 0 Then pNode.Text = Mid$(pNode.Text, 1, InStr(pNode.Text, "(") - 1).Trim
            expanded = pNode.IsExpanded
            pNode.Nodes.Clear()
            LoadTreeObjects(pNode)

            ' The node's expanded or collapsed state from before the reload is restored after its
            ' children are rebuilt.
            If expanded Then pNode.Expand() Else pNode.Collapse()


            TVObjects_AfterSelect(Nothing, Nothing)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ConMnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuRefresh.Click
        RefreshObjects()
    End Sub

    ''' <summary>
    ''' Resets the active result grid to four empty columns with 60-pixel row headers, and clears
    ''' the row-count and extra status panels. It does nothing while a load, an execution or an
    ''' undo/redo is running.
    ''' </summary>
    Private Sub ConMnuClearResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConMnuClearResults.Click
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        Dim pGrd As System.Windows.Forms.DataGridView

        Try

            pGrd = CType(GetActiveControl("GRID", -1), System.Windows.Forms.DataGridView)
            With pGrd
                .Columns.Clear()
                .Rows.Clear()
                .ColumnCount = 4
                .RowHeadersWidth = 60
            End With
            StsBarPnl3.Text = "0 Row(s)"
            StsBarPnl8.Text = ""
            If pGrd IsNot Nothing Then pGrd.Tag = ""

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reloads saved Sybase, Oracle, SQL Server and DB2 connections in that order while
    ''' gReloadServers is set. Then it sorts the server combo. The Finally block always closes the
    ''' access store and resets the connection counts in the tree, even if a load fails.
    ''' </summary>
    Private Sub LoadConnections()
        Try

            gReloadServers = True

            LoadSavedSybaseConnections()

            LoadSavedOracleConnections()

            LoadSavedSQLConnections()

            LoadSavedDB2Connections()

            CmbServerRef.Sorted = True
            gReloadServers = False

        Catch ex As Exception
        Finally

            CloseAccess()
            ResetConnectionCountInTree()
        End Try

    End Sub

    ''' <summary>
    ''' Redraws the tabs once the connection menu closes, so that the menu does not leave drawing
    ''' marks over them.
    ''' </summary>
    Private Sub SQLConMenu_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles SQLConMenu.Closed
        RepaintTabs()
    End Sub
End Class
End Namespace
