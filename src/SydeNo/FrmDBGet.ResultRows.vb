' Resets session options on the open database connection and streams data-reader rows into a
' DataGridView. ReSETServerVariables closes any open readers, fills a shared array of SET
' statements for the current server type on first use, and then runs each entry through
' DB_ExecuteReader, ignoring any that fail. LoadGridResultRows and LoadGridResultRowsDB2 read rows
' from a late-bound reader into the grid. Each cell's type name goes in its Tag, and null values
' show as "[NULL]". Every 300 or 500 rows they refresh the status-bar row count and elapsed time
' and pump messages, and after each row they check the cancel flag. The row post-paint handler
' draws one-based row numbers on each row.
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.DateTime
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Resources
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ' SET NOEXEC OFF is on top because sometimes table headers are not returned if running SET NOEXEC ON then running the query

    Private Sub ReSETServerVariables()
        Try
            ' Both readers are closed first so the reset commands do not run while an earlier
            ' result set is still open on the connection.
            CloseDBReader(mReader)
            CloseDBReader(mLocalReader)

            ' A Byte counter limits the loops below to 256 array entries; an index past 255 would
            ' raise an overflow that the outer Try swallows, silently skipping the remaining
            ' resets.
            Dim i As Byte = 0

            If mServType = "Sybase" Then

                ' An upper bound of 0 is the "not yet built" test. The whole Sybase batch is one
                ' newline-separated string stored in slot 0, so the bound stays 0 and this same
                ' text is reassigned on every call.
                If gReSETSybaseServerVariables.GetUpperBound(0) = 0 Then
                    gReSETSybaseServerVariables(gReSETSybaseServerVariables.GetUpperBound(0)) = "SET SHOWPLAN OFF " & vbNewLine & "SET FORCEPLAN OFF " & vbNewLine & "SET NOEXEC OFF " & vbNewLine & "SET NOCOUNT OFF " & vbNewLine & "SET NOEXEC OFF " & vbNewLine & "SET STATISTICS SUBQUERYCACHE OFF " & vbNewLine & "SET PREFETCH ON " & vbNewLine & "SET PARSEONLY OFF " & vbNewLine & "SET ROWCOUNT 0 " & vbNewLine & "SET TABLE COUNT 0" & vbNewLine & "SET CHAINED OFF " & vbNewLine & "SET TRANSACTION ISOLATION LEVEL 1 " & vbNewLine & "SET ARITHIGNORE ARITH_OVERFLOW OFF " & vbNewLine & "SET ARITHABORT ARITH_OVERFLOW ON " & vbNewLine & "SET ARITHABORT NUMERIC_TRUNCATION ON " & vbNewLine & "SET ANSINULL OFF " & vbNewLine & "SET QUOTED_IDENTIFIER OFF " & vbNewLine & "SET STATISTICS IO OFF " & vbNewLine & "SET STATISTICS TIME OFF " & vbNewLine & "SET FORCEPLAN OFF " & vbNewLine & "SET SHOWPLAN OFF " & vbNewLine & "SET fmtonly OFF " & vbNewLine
                End If
            ElseIf mServType = "SQLServer" Then
                ' The SQL Server list holds one statement per slot and grows by one slot after
                ' each assignment. After the first build its upper bound is 23 (24 statements), so
                ' later calls skip straight to execution.
                If gReSETSQLServerVariables.GetUpperBound(0) = 0 Then
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET NOEXEC OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)

                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ANSI_DEFAULTS OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)

                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET NOCOUNT OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET SHOWPLAN_TEXT OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET SHOWPLAN_ALL OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET SHOWPLAN_XML OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET STATISTICS XML OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET STATISTICS PROFILE OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET STATISTICS IO OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET STATISTICS TIME OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET PARSEONLY OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET FORCEPLAN OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ROWCOUNT 0"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ANSI_NULLS OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET QUOTED_IDENTIFIER OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ARITHIGNORE OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ARITHABORT ON"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ANSI_NULL_DFLT_ON OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ANSI_PADDING OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET ANSI_WARNINGS OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET CURSOR_CLOSE_ON_COMMIT OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET IMPLICIT_TRANSACTIONS OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET FMTONLY OFF"
                    ReDim Preserve gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0) + 1)
                    ' No ReDim follows the last statement, so the array has no trailing empty slot
                    ' to execute.
                    gReSETSQLServerVariables(gReSETSQLServerVariables.GetUpperBound(0)) = "SET TRANSACTION ISOLATION LEVEL READ COMMITTED"

                End If
            End If

            If mServType = "Sybase" Then
                ' Each entry runs as its own command, and a failing statement is ignored so the
                ' remaining resets still run.
                For i = 0 To gReSETSybaseServerVariables.GetUpperBound(0)
                    Try
                        Call DB_ExecuteReader(mCon, mCommand, mTransaction, gReSETSybaseServerVariables(i), mReader)
                    Catch ex As Exception
                    End Try
                Next
            ElseIf mServType = "SQLServer" Then
                For i = 0 To gReSETSQLServerVariables.GetUpperBound(0)
                    Try
                        Call DB_ExecuteReader(mCon, mCommand, mTransaction, gReSETSQLServerVariables(i), mReader)
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' Closes the reader left open by the last reset command.
            CloseDBReader(mReader)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' jRowCount and DTS are ByRef, so the caller gets the running row total and the last measured
    ''' elapsed time back. The grid must already have at least pFieldCount columns, because cells
    ''' are addressed by index.
    ''' </summary>
    Private Sub LoadGridResultRows(ByRef mLocalReader As Object, ByRef GrdSQLCur As DataGridView, ByRef jRowCount As Integer, ByRef pFieldCount As Integer, ByRef DTS As TimeSpan, ByRef pStartDateTime As DateTime)
        ' With Resume Next, a failed read or conversion does not stop the load: the cell keeps its
        ' "[NULL]" placeholder and the loop carries on.
        On Error Resume Next
        ' The connection's full type name picks the Oracle numeric getter below.
        Dim mProvider As String = mCon.GetType().FullName

        Dim i As Integer = 0

        With GrdSQLCur

            While mLocalReader.Read

                .Rows.Add()
                With .Rows(.Rows.Count - 1)
                    jRowCount = jRowCount + 1

                    For i = 0 To pFieldCount - 1
                        ' The Tag holds the .NET field type name, which drives the formatting
                        ' choice below.
                        .Cells(i).Tag = mLocalReader.GetFieldType(i).ToString

                        ' The placeholder is written before the null test, so null fields need no
                        ' further handling.
                        .Cells(i).Value = "[NULL]"

                        Dim fIsDBNull As Boolean = False
                        If mLocalReader.IsDBNull(i) = True Then
                            fIsDBNull = True
                        End If

                        If fIsDBNull = False Then
                            ' Oracle NUMBER can hold more digits than .NET Decimal, so numeric
                            ' fields are read through a provider-specific getter and shown as
                            ' text. If the provider is not one of the three cases, no branch runs
                            ' and the cell stays "[NULL]".
                            If mServType = "Oracle" And .Cells(i).Tag = "System.Decimal" Then

                                ' For the first time we execute a query against Oracle one of these three .Cells(i).Value = mLocalReader.GetOracle******(i).ToString gets swearly called so we can find out which oracle library to be used
                                ' or else crashing the applicaiton will be in the waiting

                                Select Case mProvider
                                    Case "Oracle.DataAccess.Client.OracleConnection"
                                        .Cells(i).Value = mLocalReader.GetOracleDecimal(i).ToString
                                    Case "System.Data.OracleClient.OracleConnection"
                                        .Cells(i).Value = mLocalReader.GetOracleNumber(i).ToString
                                    Case "System.Data.Odbc.OdbcConnection"
                                        .Cells(i).Value = mLocalReader.GetDecimal(i).ToString
                                End Select

                            ElseIf "System.DateTime".Contains(.Cells(i).Tag) Then
                                ' The ElseIf tests "System.DateTime".Contains(tag), which matches
                                ' the DateTime type name. The format gives a month without a
                                ' leading zero, a two-digit day, a 12-hour clock with
                                ' milliseconds, and AM/PM.
                                .Cells(i).Value = Microsoft.VisualBasic.Format(mLocalReader(i), "M/dd/yyyy hh:mm:ss.fff tt")
                            Else
                                ' Other values become trimmed strings, so fixed-width character
                                ' columns lose their padding spaces.
                                .Cells(i).Value = mLocalReader(i).ToString.Trim
                            End If

                        End If
                    Next i
                End With

                ' Wide results (more than 50 columns) refresh every 300 rows instead of 500. For
                ' example, a 60-column result first updates the status bar at row 300, and a
                ' 20-column result first updates it at row 500.
                If pFieldCount > 50 Then
                    If jRowCount Mod 300 = 0 Then
                        StsBarPnl3.Text = Convert.ToString(GrdSQLCur.Rows.Count.ToString & " Row(s)")
                        ' Elapsed time is Now minus the caller's start time; 1234 ms is shown with
                        ' the "F" format as 1.23 Sec(s) under a two-decimal culture.
                        DTS = Now - pStartDateTime
                        StsBarPnl8.Text = Convert.ToString(Microsoft.VisualBasic.Format(DTS.TotalMilliseconds / 1000, "F").ToString & " Sec(s)")
                        Cursor = Cursors.AppStarting
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        ' Pumping messages here lets the status text repaint and pending input be
                        ' handled before the cancel flag is checked below.
                        Application.DoEvents()
                        Cursor = Cursors.AppStarting
                    End If
                Else
                    If jRowCount Mod 500 = 0 Then
                        StsBarPnl3.Text = Convert.ToString(GrdSQLCur.Rows.Count.ToString & " Row(s)")
                        DTS = Now - pStartDateTime
                        StsBarPnl8.Text = Convert.ToString(Microsoft.VisualBasic.Format(DTS.TotalMilliseconds / 1000, "F").ToString & " Sec(s)")

                        Cursor = Cursors.AppStarting
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        Application.DoEvents()
                        Cursor = Cursors.AppStarting
                    End If
                End If

                ' The flag is checked after every row. On cancel, the worker thread is aborted if
                ' still alive and the loop ends, and rows already added stay in the grid.
                If mCancelRun = True Then
                    StsBarPnl1.Text = "Cancelling..."
                    StsBarPnl1.Icon = StsBarIcon.Icon
                    Cursor = Cursors.WaitCursor
                    If RunSQLThread.IsAlive = True Then RunSQLThread.Abort()
                    Exit While
                End If
            End While

        End With

    End Sub

    ''' <summary>
    ''' Works like LoadGridResultRows, except that the Tag holds the provider's data type name (such
    ''' as CLOB or BLOB) and values are stored as returned objects rather than formatted strings.
    ''' </summary>
    Private Sub LoadGridResultRowsDB2(ByRef mLocalReader As Object, ByRef GrdSQLCur As DataGridView, ByRef jRowCount As Integer, ByRef pFieldCount As Integer, ByRef DTS As TimeSpan, ByRef pStartDateTime As DateTime)
        ' As in the general loader, any error leaves the current cell at "[NULL]" and moves on.
        On Error Resume Next
        Dim mProvider As String = mCon.GetType().FullName

        Dim i As Integer = 0

        With GrdSQLCur

            While mLocalReader.Read

                .Rows.Add()
                With .Rows(.Rows.Count - 1)
                    jRowCount = jRowCount + 1

                    For i = 0 To pFieldCount - 1
                        ' Unlike the general loader, this Tag is the database type name, not the
                        ' .NET type, and the branches below compare against it.
                        .Cells(i).Tag = mLocalReader.GetDataTypeName(i).ToString

                        .Cells(i).Value = "[NULL]"

                        Dim fIsDBNull As Boolean = False
                        ' CLOB fields are tested through GetString rather than the indexer.
                        If .Cells(i).Tag = "CLOB" Then
                            If IsDBNull(mLocalReader.GetString(i)) = True Then
                                fIsDBNull = True
                            End If
                        ElseIf .Cells(i).Tag = "BLOB" Then
                            ' BLOB fields are always treated as null, so binary columns always
                            ' show "[NULL]".
                            fIsDBNull = True
                        Else
                            If IsDBNull(mLocalReader(i)) = True Then
                                fIsDBNull = True
                            End If
                        End If

                        If fIsDBNull = False Then
                            ' The only non-null field read as a string here is CLOB; everything
                            ' else is stored as the raw object, and the grid does the formatting.
                            If "CLOB".Contains(.Cells(i).Tag) Then
                                .Cells(i).Value = mLocalReader.GetString(i)
                            Else
                                .Cells(i).Value = mLocalReader(i)
                            End If

                        End If
                    Next i
                End With

                ' Same progress schedule as the general loader: every 300 rows for more than 50
                ' columns, otherwise every 500.
                If pFieldCount > 50 Then
                    If jRowCount Mod 300 = 0 Then
                        StsBarPnl3.Text = Convert.ToString(GrdSQLCur.Rows.Count.ToString & " Row(s)")
                        DTS = Now - pStartDateTime
                        StsBarPnl8.Text = Convert.ToString(Microsoft.VisualBasic.Format(DTS.TotalMilliseconds / 1000, "F").ToString & " Sec(s)")
                        Cursor = Cursors.AppStarting
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        Application.DoEvents()
                        Cursor = Cursors.AppStarting
                    End If
                Else
                    If jRowCount Mod 500 = 0 Then
                        StsBarPnl3.Text = Convert.ToString(GrdSQLCur.Rows.Count.ToString & " Row(s)")
                        DTS = Now - pStartDateTime
                        StsBarPnl8.Text = Convert.ToString(Microsoft.VisualBasic.Format(DTS.TotalMilliseconds / 1000, "F").ToString & " Sec(s)")

                        Cursor = Cursors.AppStarting
                        StsBarPnl1.Icon = StsBarIcon.Icon
                        Application.DoEvents()
                        Cursor = Cursors.AppStarting
                    End If
                End If

                ' On cancel, the worker thread is aborted if alive and reading stops, leaving the
                ' rows loaded so far.
                If mCancelRun = True Then
                    StsBarPnl1.Text = "Cancelling..."
                    StsBarPnl1.Icon = StsBarIcon.Icon
                    Cursor = Cursors.WaitCursor
                    If RunSQLThread.IsAlive = True Then RunSQLThread.Abort()
                    Exit While
                End If
            End While

        End With

    End Sub

    ''' <summary>
    ''' Draws e.RowIndex + 1 so the first row shows 1. The number uses the header fore colour and
    ''' the grid's default font, and is drawn 20 px right and 4 px down from the row's top-left
    ''' corner. The sender is used late-bound as the grid, and the brush is disposed after each
    ''' paint.
    ''' </summary>
    Private Sub grdNewResults_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

        Using b As SolidBrush = New SolidBrush(sender.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString, sender.DefaultCellStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub

End Class
End Namespace
