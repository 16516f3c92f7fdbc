' Logging helpers, menu handlers and database message capture for the query form. One log helper
' writes into a stream owned by the caller, while the data-transfer log helper opens its file in
' append mode on each call. Oracle DBMS_OUTPUT is handled in three steps on one connection: enable
' the server buffer, drain it into the result grid in chunks, then disable it. SQL Server and ODBC
' informational messages are added to form-level strings, and each entry ends with a tagged
' separator so the strings can be split apart later. Menu actions are refused while a file loads,
' SQL runs or undo/redo is in progress.
Imports System.Xml.Serialization
Imports SydeNo.clsGeneral
Imports SydeNo.clsExportData
Imports SydeNo.modGeneral
Imports SydeNo.clsSQLCore
Imports SydeNo.clsSQLSyntax
Imports SydeNo.modSQLGateway

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    '*********************************************************************
    'Log for Create Inserts
    '*********************************************************************
    Private Sub LogCreateInsert(ByRef pWriter As System.IO.StreamWriter, _
                             ByVal bHeader As Boolean, _
                             ByVal pStr As String)

        ' The caller owns the writer, and this method neither flushes nor closes it. Any write
        ' error is swallowed, so a failing log does not reach the caller.
        Try

            ' bHeader marks a new batch: a blank line and a timestamped banner go before the
            ' entry. The leading -- makes the banner a SQL line comment.
            If bHeader Then
                pWriter.WriteLine("")
                pWriter.WriteLine("-- <---------- " & gAppProdName & " Create Inserts: " & Date.Now().ToString() & " ---------->")
            End If

            pWriter.WriteLine(pStr)

        Catch ex As Exception
            'NOP
        Finally
            Try
            Catch ex As Exception
                'NOP
            End Try
        End Try

    End Sub


    '*********************************************************************
    'Log for Data Transfers
    '*********************************************************************
    Private Sub LogDataTransfer(pDTLogFilePath As String, pStr As String)

        ' The log file is reopened in append mode on each call, so earlier entries are kept and no
        ' handle is held between calls.
        Dim fs As System.IO.FileStream
        Dim sw As System.IO.StreamWriter = Nothing

        Try

            fs = New System.IO.FileStream(pDTLogFilePath, IO.FileMode.Append, IO.FileAccess.Write)
            sw = New System.IO.StreamWriter(fs)

            ' The banner is written only while mDataTransferLogged is False. Setting the flag here
            ' means later calls add bare lines until the flag is cleared.
            If Not mDataTransferLogged Then
                sw.WriteLine("")
                sw.WriteLine("-- <---------- " & gAppProdName & " Data Transfer: " & Date.Now().ToString() & " ---------->")
                sw.WriteLine("")
                mDataTransferLogged = True
            End If

            sw.WriteLine(pStr)
            ' Closing the writer also closes the underlying FileStream, which flushes the line to
            ' the file.
            sw.Close()

        Catch ex As Exception
            'NOP
        Finally
            Try
                sw.Close()
            Catch ex As Exception
                'NOP
            End Try
        End Try

    End Sub

    Private Sub MnuAddHeaderFooter_Click(sender As System.Object, e As System.EventArgs) _
                                 Handles MnuAddHeaderFooter.Click
        ' under Mono a CheckOnClick item that has a submenu is not toggled by its click
        If Type.GetType("Mono.Runtime") IsNot Nothing Then MnuAddHeaderFooter.Checked = Not MnuAddHeaderFooter.Checked
        ' The checked state drives three things together: the persisted HeadFoot setting, whether
        ' the header/footer editor menu can be used, and the global gAddDDLHeaderInScript flag.
        If MnuAddHeaderFooter.Checked Then
            My.Settings.HeadFoot = True
            MnuHeaderFooter.Enabled = True
            gAddDDLHeaderInScript = True
        Else
            My.Settings.HeadFoot = False
            MnuHeaderFooter.Enabled = False
            gAddDDLHeaderInScript = False
        End If
        ' Save writes the user settings, and Reload then refreshes My.Settings from the saved
        ' store.
        My.Settings.Save()
        My.Settings.Reload()

    End Sub

    Private Sub MnuHeaderFooter_Click(sender As System.Object, e As System.EventArgs) _
                            Handles MnuHeaderFooter.Click
        ' The editor is a modal dialog, so it is not opened while a file load, SQL execution or
        ' undo/redo is in progress.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If
        FrmHeaderFooter.ShowDialog()
    End Sub

    '*********************************************************************
    'XeL Compare
    '*********************************************************************
    Private Sub MnuXeLCompare_Click(sender As Object, e As EventArgs) _
                                  Handles MnuXeLCompare.Click
        OpenXeLCompare()
    End Sub

    Private Sub OpenXeLCompare()

        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then
            Exit Sub
        End If

        ' When the license check fails, the method stops here; LicenseCheck has already shown the
        ' registration dialog unless it was told not to.
        If Not LicenseCheck() Then
            Exit Sub
        End If


        Try

            ' Without Excel available, an error box is shown and the compare form is not opened.
            If Not gIsExcelAvailable Then
                MessageBox.Show("To compare Excel files, Microsoft Excel 2007 or later must be installed in this machine." & Space(4),
                                "XeL Compare", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            FrmXeLCompare.ShowDialog()

        Catch ex As Exception
            MessageBox.Show("Error occured while attempting to open XeLCompare." & vbCrLf & vbCrLf & ex.Message, "XeL Compare",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the license is neither expired nor unregistered. On failure the
    ''' cursor is reset to the default and, unless pNoErrMsg is True, the modal registration dialog
    ''' is shown. The result stays False even if the user registers in that dialog.
    ''' </summary>
    Public Function LicenseCheck(Optional pNoErrMsg As Boolean = False) As Boolean

        Dim bRtnVal As Boolean = False

        If isLicenseExpired Or isNotRegistered Then
            Me.Cursor = Cursors.Default
            If Not pNoErrMsg Then
                FrmRegister.ShowDialog()
            End If
        Else
            bRtnVal = True
        End If

        Return bRtnVal

    End Function

    '*********************************************************************
    'DBMS_OUTPUT for Oracle
    '*********************************************************************
    ''' <summary>
    ''' Connection and command are late-bound Objects matched by type name, so this file needs
    ''' Option Strict off. The output buffer is enabled with a size of 50000.
    ''' </summary>
    Public Sub Ora_DBMS_OUTPUT_ENABLE(ByRef OraConn As Object, ByRef OraCmd As Object)

        Try

            ' The provider is chosen by the connection's full type name. For the second provider,
            ' the command and its parameter type come from the Get_Ora_DAC_ helpers. In the PL/SQL
            ' text, :1 binds to the parameter named 1.
            If OraConn.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                OraCmd = New System.Data.OracleClient.OracleCommand("begin dbms_output.enable(:1);end;", OraConn)
                OraCmd.Parameters.Add("1", System.Data.OracleClient.OracleType.Number)
            ElseIf OraConn.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                OraCmd = Get_Ora_DAC_Command("begin dbms_output.enable(:1);end;", OraConn)
                OraCmd.Parameters.Add("1", Get_Ora_DAC_OracleDBType("Int32"))
            End If

            ' The value is set after the branch, so this single line serves both providers.
            OraCmd.Parameters("1").Value = 50000
            OraCmd.ExecuteNonQuery()

        Catch ex As Exception
            'NOP
        End Try

    End Sub

    ''' <summary>
    ''' Drains the server's DBMS_OUTPUT buffer into GrdSQLCur, one grid row per line, and sets
    ''' mOraDBMSOutputFound once a line has been shown. An anonymous PL/SQL block runs repeatedly;
    ''' each run gathers lines joined by a separator until the server reports no more lines or the
    ''' byte limit is near.
    ''' </summary>
    Public Sub Ora_DBMS_OUTPUT_GET(ByRef OraConn As Object, _
                                   ByRef OraCmd As Object, _
                                   ByRef GrdSQLCur As DataGridView)
        Dim sBuffer As String
        Dim sList() As String
        Dim i As Integer
        Dim iItemCount As Integer
        Dim bLineAdded As Boolean
        Dim v_parm_buffer As Object

        Try

            sBuffer = ""

            ' The block calls get_line until it returns done=1 or one more 255-byte line could
            ' push the buffer past :maxbytes. Every line is followed by the separator, including
            ' the empty one read on the final done call. On the first pass length(l_buffer) is
            ' null, so the exit test does not fire.
            sBuffer = sBuffer & " declare l_line varchar2(500); l_done NUMBER; l_buffer varchar2(32767); " & vbLf
            sBuffer = sBuffer & " begin " & vbLf
            sBuffer = sBuffer & "     loop " & vbLf
            sBuffer = sBuffer & "         exit when length(l_buffer)+255 > " & _
              ":maxbytes OR l_done = 1; " & vbLf
            sBuffer = sBuffer & "         dbms_output.get_line( l_line, l_done ); " & vbLf
            sBuffer = sBuffer & "         l_buffer := l_buffer || l_line || '!@#$%^&*()'; " & vbLf
            sBuffer = sBuffer & "     end loop; " & vbLf
            sBuffer = sBuffer & "     :done := l_done; " & vbLf
            sBuffer = sBuffer & "     :buffer := l_buffer; " & vbLf
            sBuffer = sBuffer & " end;" & vbLf

            v_parm_buffer = Nothing

            ' ODBC connections and unrecognised connection types return without touching the grid.
            If OraConn.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                Exit Sub
            ElseIf OraConn.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                OraCmd = New System.Data.OracleClient.OracleCommand(sBuffer, OraConn)

                v_parm_buffer = New System.Data.OracleClient.OracleParameter()

                ' A maxbytes of 30000 keeps the gathered text under the 32767-character size of
                ' the buffer output parameter, leaving room for the last line and its separator.
                OraCmd.Parameters.Add("maxbytes", System.Data.OracleClient.OracleType.Number).Value = 30000
                OraCmd.Parameters.Add("done", System.Data.OracleClient.OracleType.Number).Direction = ParameterDirection.Output

                v_parm_buffer.ParameterName = "buffer"
                v_parm_buffer.OracleType = System.Data.OracleClient.OracleType.VarChar
                v_parm_buffer.size = 32767
                v_parm_buffer.Direction = ParameterDirection.Output
                OraCmd.Parameters.Add(v_parm_buffer)
            ElseIf OraConn.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                OraCmd = Get_Ora_DAC_Command(sBuffer, OraConn)
                v_parm_buffer = Get_Ora_DAC_Parameter()

                OraCmd.Parameters.Add("maxbytes", Get_Ora_DAC_OracleDBType("Int32")).Value = 30000
                OraCmd.Parameters.Add("done", Get_Ora_DAC_OracleDBType("Int32")).Direction = ParameterDirection.Output

                v_parm_buffer.ParameterName = "buffer"
                v_parm_buffer.OracleDBType = Get_Ora_DAC_OracleDBType("Varchar2")
                v_parm_buffer.size = 32767
                v_parm_buffer.Direction = ParameterDirection.Output
                OraCmd.Parameters.Add(v_parm_buffer)
            Else
                Exit Sub
            End If

            iItemCount = 0
            Dim bFirstCancel As Boolean = True
            Dim sOutput As String = ""
            i = 0
            mOraDBMSOutputFound = False
            bLineAdded = False

            With GrdSQLCur

                Do
                    OraCmd.ExecuteNonQuery()
                    sOutput = OraCmd.Parameters("buffer").Value.ToString()
                    sList = Split(sOutput, "!@#$%^&*()")
                    ' Example with lines a and b and done=1, writing | for the separator: the
                    ' buffer is a|b||. Split gives a, b, empty, empty, so the upper bound is 3,
                    ' and subtracting 2 loops over indexes 0 to 1. When a run stops on maxbytes
                    ' there is no empty done line, so subtracting 1 drops only the trailing empty
                    ' element.
                    For i = 0 To sList.GetUpperBound(0) - If(OraCmd.Parameters("done").Value = 1, 2, 1)
                        ' Before the first line is shown, a grid with columns but no rows gets a
                        ' blank row, and a grid with no columns gets one titled column.
                        If Not mOraDBMSOutputFound Then
                            If (.Columns.Count > 0 And .Rows.Count = 0) Then
                                .Rows.Add()
                                bLineAdded = True
                            End If
                        End If
                        If Not mOraDBMSOutputFound Then
                            If (.Columns.Count = 0) Then .Columns.Add(0, "DBMS_OUTPUT Batch Results")
                        End If
                        ' If the grid already holds rows, the output is set apart from them by a
                        ' blank spacer row (skipped if one was just added) and a centred title row
                        ' styled like the column header. Sorting is turned off so the title row
                        ' keeps its place.
                        If .Rows.Count > 0 And Not mOraDBMSOutputFound Then
                            If Not bLineAdded Then .Rows.Add()
                            .Rows.Add()
                            With .Rows(.Rows.Count - 1).Cells(0)
                                .Value = "DBMS_OUTPUT Batch Results"
                                .Style.BackColor =
                                    GrdSQLCur.ColumnHeadersDefaultCellStyle.BackColor
                                .Style.Font =
                                    New Font(GrdSQLCur.ColumnHeadersDefaultCellStyle.Font, _
                                    FontStyle.Regular)
                                .Style.Alignment =
                                    DataGridViewContentAlignment.MiddleCenter
                            End With
                            .Columns(0).SortMode = _
                                DataGridViewColumnSortMode.NotSortable
                        End If
                        ' Each output line gets its own resizable row, with the text in the first
                        ' column.
                        .Rows.Add()
                        .Rows(GrdSQLCur.Rows.Count - 1).Resizable =
                            DataGridViewTriState.True
                        GrdSQLCur.Rows(GrdSQLCur.Rows.Count - 1).Cells(0).Value =
                            sList(i).ToString()

                        If Not mOraDBMSOutputFound Then mOraDBMSOutputFound = True
                    Next

                    ' Any done value other than 1 means maxbytes ended the run early, so the block
                    ' runs again to fetch the remaining lines.
                    If OraCmd.Parameters("done").Value = 1 Then Exit Do

                Loop

                If mOraDBMSOutputFound Then
                    ' The column is widened to at least 400 pixels only when output was shown; a
                    ' wider column is never narrowed.
                    If GrdSQLCur.Columns(0).Width < 400 Then GrdSQLCur.Columns(0).Width = 400
                End If

            End With

        Catch ex As Exception
            'NOP
        End Try
    End Sub

    ''' <summary>
    ''' Turns server-side buffering back off on the same connection; any failure is ignored.
    ''' </summary>
    Public Sub Ora_DBMS_OUTPUT_DISABLE(ByRef OraConn As Object, ByRef OraCmd As Object)
        Try

            If OraConn.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                OraCmd = New System.Data.OracleClient.OracleCommand("begin dbms_output.disable;end;", OraConn)
            ElseIf OraConn.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                OraCmd = Get_Ora_DAC_Command("begin dbms_output.disable;end;", OraConn)
            End If

            OraCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub

    '*********************************************************************
    'Print message for SQL Server
    '*********************************************************************
    Public Sub OnInfoMessage(sender As Object, ByVal args As _
                                System.Data.SqlClient.SqlInfoMessageEventArgs)
        ' Each SqlError in the event is appended with the SQLMSG tag and separator after it, so
        ' the accumulated string can later be split back into single messages. Both branches
        ' produce the same text.
        Try
            For Each E As System.Data.SqlClient.SqlError In args.Errors
                If mSQLServerPrintMsgs = "" Then
                    mSQLServerPrintMsgs = E.Message & "SQLMSG!@#$%^&*()"
                Else
                    mSQLServerPrintMsgs = mSQLServerPrintMsgs & E.Message & "SQLMSG!@#$%^&*()"
                End If
            Next
        Catch ex As Exception
            'NOP!
        End Try
    End Sub

    '*********************************************************************
    'Print message for Sybase
    '*********************************************************************
    Public Sub OnODBCInfoMessage(sender As Object, _
                                 e As System.Data.Odbc.OdbcInfoMessageEventArgs)

        Dim i As Integer
        Dim j As Integer
        Dim sSimpleMsg As String
        Dim sSplit() As String

        Try

            sSimpleMsg = ""

            i = 0
            ' The loop body runs once, because of the Exit For. It splits the whole event Message
            ' on CRLF, so each line of that text becomes its own entry.
            For Each Err As System.Data.Odbc.OdbcError In e.Errors()
                sSplit = Split(e.Message(), vbCrLf)
                For j = 0 To sSplit.GetUpperBound(0)
                    sSimpleMsg = sSplit(j)
                    ' Known driver prefixes are compared against the upper-cased, trimmed line. A
                    ' match is removed by taking the text after the prefix length from the
                    ' left-trimmed line, so "[prefix]Changed database" becomes "Changed database".
                    If Mid(sSimpleMsg.ToUpper().Trim(), 1, "[INTERSOLV][ODBC SQL SERVER DRIVER]".Length) = _
                            "[INTERSOLV][ODBC SQL SERVER DRIVER]" Then
                        sSimpleMsg = Mid(LTrim(sSimpleMsg), _
                           ("[INTERSOLV][ODBC SQL SERVER DRIVER]".Length + 1))
                    ElseIf Mid(sSimpleMsg.ToUpper().Trim(), 1, "[Sybase][ODBC Driver][Adaptive Server Enterprise]".Length) = _
                               "[Sybase][ODBC Driver][Adaptive Server Enterprise]".ToUpper() Then
                        sSimpleMsg = Mid(LTrim(sSimpleMsg), _
                           ("[Sybase][ODBC Driver][Adaptive Server Enterprise]".Length + 1))
                    End If
                    ' Each entry ends with the SYBMSG tag and the same separator, mirroring the
                    ' SQL Server handler.
                    If mSybasePrintMsgs = "" Then
                        mSybasePrintMsgs = sSimpleMsg & "SYBMSG!@#$%^&*()"
                    Else
                        mSybasePrintMsgs = mSybasePrintMsgs & sSimpleMsg & "SYBMSG!@#$%^&*()"
                    End If
                Next
                Exit For
            Next

        Catch ex As Exception
            'NOP
        End Try

    End Sub

End Class
End Namespace
