' Collects the options for one bulk copy (BCP) import or export and hands them back through shared
' fields on FrmDataTransfer. On load it reads the action (IN or OUT), the server types and the
' previous values from those fields, and it shows either the generic table/query box or the Oracle
' table box. The OK handler validates the file and the tool folder, saves the folder, and writes
' every option back. Every other way of closing leaves mBCPFileName empty, so an empty file name
' is what a cancelled dialog leaves behind.
Namespace DBGet
Public Class FrmBCP

    ''' <summary>
    ''' Server type chosen in Load from the IN or OUT server type; it selects the label text, the
    ''' executables checked and the SaveBinPaths slot.
    ''' </summary>
    Private pBCPServer As String = ""
    ''' <summary>
    ''' Set only after OK validation succeeds, and just before Close, so FormClosing can tell an
    ''' accepted close from any other.
    ''' </summary>
    Private bOK As Boolean = False

    ''' <summary>
    ''' Checks run in order and each failure focuses the offending box and returns before anything
    ''' is written back.
    ''' </summary>
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

        If TxtBCPFile.Text.Trim() = "" Then
            MessageBox.Show("Please select the '" & FrmDataTransfer.mBCPAction.ToUpper() & "' File.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtBCPFile.Focus()
            Exit Sub
        End If

        If TxtBinPath.Text.Trim() = "" Then
            MessageBox.Show("Please select " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtBinPath.Focus()
            Exit Sub
        End If

        ' The path is cleaned before the existence test, so a typed "C:\bin\" is tested and stored
        ' as "C:\bin".
        TxtBinPath.Text = CleanBinPath(TxtBinPath.Text)
        TxtBinPath.Text = TxtBinPath.Text.Trim

        If Not IO.Directory.Exists(TxtBinPath.Text) Then
            MessageBox.Show("""" & TxtBinPath.Text & """" & vbCrLf & vbCrLf & " is not valid or inaccessible.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtBinPath.Focus() : Exit Sub
        End If

        If IO.Directory.Exists(TxtBinPath.Text) Then
            ' For each known server the folder must contain both listed executables; an
            ' unrecognised server type passes with any existing folder.
            If pBCPServer = "Sybase" Then
                If (Not IO.File.Exists(TxtBinPath.Text & "\isql.exe")) Or (Not IO.File.Exists(TxtBinPath.Text & "\bcp.exe")) Then
                    MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TxtBinPath.Focus() : Exit Sub
                End If
            ElseIf pBCPServer = "SQLServer" Then
                If (Not IO.File.Exists(TxtBinPath.Text & "\osql.exe")) Or (Not IO.File.Exists(TxtBinPath.Text & "\bcp.exe")) Then
                    MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TxtBinPath.Focus() : Exit Sub
                End If
            ElseIf pBCPServer = "Oracle" Then
                If (Not IO.File.Exists(TxtBinPath.Text & "\sqlplusw.exe")) Or (Not IO.File.Exists(TxtBinPath.Text & "\sqlplus.exe")) Then
                    MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TxtBinPath.Focus() : Exit Sub
                End If
            ElseIf pBCPServer = "IBM DB2" Then
                If (Not IO.File.Exists(TxtBinPath.Text & "\db2.exe")) Or (Not IO.File.Exists(TxtBinPath.Text & "\db2cmd.exe")) Then
                    MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TxtBinPath.Focus() : Exit Sub
                End If
            End If
        End If

        ' The folder goes into the argument slot for its server type and the other three slots are
        ' passed blank.
        Select Case pBCPServer
            Case "Sybase" : SaveBinPaths(TxtBinPath.Text, "", "", "")
            Case "Oracle" : SaveBinPaths("", TxtBinPath.Text, "", "")
            Case "SQLServer" : SaveBinPaths("", "", TxtBinPath.Text, "")
            Case "IBM DB2" : SaveBinPaths("", "", "", TxtBinPath.Text)
        End Select

        FrmDataTransfer.mBCPFileName = TxtBCPFile.Text.Trim
        ' Val reads the leading number, so "25abc" gives 25 and text with no leading number gives
        ' 0.
        FrmDataTransfer.mBCPMaxError = CInt(Val(TxtMaxError.Text))
        FrmDataTransfer.mBCPBatchSize = CInt(Val(TxtBatchSize.Text))
        FrmDataTransfer.mBCPBinPath = TxtBinPath.Text.Trim
        ' A checked tab box overrides whatever is typed in the delimiter box.
        If ChkTabDelimit.Checked Then
            FrmDataTransfer.mBCPFieldDelimit = vbTab
        Else
            FrmDataTransfer.mBCPFieldDelimit = TxtDelimiter.Text
        End If

        ' An Oracle export builds the table from the label, which may already end in a comma, plus
        ' the extra FROM text: "EMP," and "DEPT" give "EMP,DEPT".
        If FrmDataTransfer.mBCPAction.ToUpper().Trim() <> "IN" And FrmDataTransfer.mBCPOutServerType = "Oracle" Then
            FrmDataTransfer.mBCPTable = LBLOracleTblName.Text & TxtOracleFrom.Text.Trim
            FrmDataTransfer.mBCPWhere = TxtOraWhere.Text.Trim
        Else
            FrmDataTransfer.mBCPTable = TxtBCPTable.Text.Trim
        End If

        ' bOK must be set before Close because Close raises FormClosing, which would otherwise
        ' clear the file name.
        bOK = True : Me.Close()
    End Sub

    ''' <summary>
    ''' Covers the title bar close button and any other close path that skips OK.
    ''' </summary>
    Private Sub FrmBCP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bOK = False Then
            FrmDataTransfer.mBCPFileName = ""
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the form only if the form receives key events before its controls.
    ''' </summary>
    Private Sub FrmBCP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            FrmDataTransfer.mBCPFileName = "" : Me.Close()
        End If
    End Sub

    Private Sub FrmBCP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' mBCPAction must be set before the form loads, because the captions and every later
        ' branch read it.
        Me.Text = "BCP " & FrmDataTransfer.mBCPAction.ToUpper() & " - Options"

        LblBCPFileName.Text = "BCP " & FrmDataTransfer.mBCPAction.ToUpper() & " File : "

        TxtBCPFile.Text = FrmDataTransfer.mBCPFileName

        TxtDelimiter.Text = FrmDataTransfer.mBCPFieldDelimit
        ChkTabDelimit.Checked = False

        ' Zero covers both an empty box and text with no leading number; either becomes the floor
        ' of 10.
        If Val(TxtMaxError.Text) = 0 Then TxtMaxError.Text = 10
        If Val(TxtBatchSize.Text) = 0 Then TxtBatchSize.Text = 10

        If FrmDataTransfer.mBCPAction.ToUpper().Trim() = "IN" Then
            LblSQLTable.Text = "INSERT INTO Table :"
        Else
            If FrmDataTransfer.mBCPOutServerType = "Oracle" Then
                LblSQLTable.Text = "BCP OUT Table :"
            Else
                LblSQLTable.Text = "BCP OUT Table | Query :"
            End If
        End If

        ' This mirrors the test in ButOK_Click, so the visible group box is the one OK reads the
        ' table from.
        If FrmDataTransfer.mBCPAction.ToUpper().Trim() = "IN" Or FrmDataTransfer.mBCPOutServerType <> "Oracle" Then
            TxtBCPTable.Text = FrmDataTransfer.mBCPTable
            GrpBoxSQL.Visible = True : GrpBoxSQL.Enabled = True
            GrpBoxOracle.Visible = False : GrpBoxOracle.Enabled = False
        ElseIf FrmDataTransfer.mBCPOutServerType = "Oracle" Then
            LBLOracleTblName.Text = FrmDataTransfer.mBCPTable
            GrpBoxSQL.Visible = False : GrpBoxSQL.Enabled = False
            GrpBoxOracle.Visible = True : GrpBoxOracle.Enabled = True
            ' Adds or removes the trailing comma on the loaded table name to match the current
            ' FROM text.
            ChangeTxtOracleFrom()
        End If

        If FrmDataTransfer.mBCPAction.ToUpper().Trim() = "IN" Then
            pBCPServer = FrmDataTransfer.mBCPInServerType
        Else
            pBCPServer = FrmDataTransfer.mBCPOutServerType
        End If

        LblBinPath.Text = "BIN Folder : "
        Select Case pBCPServer
            Case "Sybase" : LblBinPath.Text = "Sybase BIN : "
            Case "Oracle" : LblBinPath.Text = "Oracle BIN : "
            Case "SQLServer" : LblBinPath.Text = "SQLServer BIN : "
            Case "IBM DB2" : LblBinPath.Text = "DB2 BIN : "
        End Select

        TxtBinPath.Text = FrmDataTransfer.mBCPBinPath

        ' Reset on every load, so the form starts out treated as cancelled until OK succeeds.
        bOK = False
    End Sub

    Private Sub ButBCPFileDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBCPFileDialog.Click
        Try
            ' Declared As Object so that one late-bound block can configure either dialog type.
            Dim dFileDialog As Object
            If FrmDataTransfer.mBCPAction.ToUpper().Trim() = "OUT" Then
                dFileDialog = New SaveFileDialog
            Else
                dFileDialog = New OpenFileDialog
            End If

            With dFileDialog
                .DefaultExt = "csv"
                .FileName = "DBGet_BCP.csv"
                .Filter = "CSV File (*.csv)|*.csv|All Files (*.*)|*.*"
                If FrmDataTransfer.mBCPAction.ToUpper().Trim() = "OUT" Then
                    ' OverwritePrompt is set only for OUT, because only the save dialog is created
                    ' then.
                    .OverwritePrompt = True
                End If
                .Title = "BCP " & FrmDataTransfer.mBCPAction.ToUpper().Trim() & " File"
            End With

            If dFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TxtBCPFile.Text = dFileDialog.FileName
            End If

            dFileDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        FrmDataTransfer.mBCPFileName = "" : Me.Close()
    End Sub

    ''' <summary>
    ''' A blank delimiter or a single double quote is replaced with a comma; whitespace-only text,
    ''' including a lone tab, also counts as blank here.
    ''' </summary>
    Private Sub TxtDelimiter_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDelimiter.Validated
        If TxtDelimiter.Text.Trim() = "" Or TxtDelimiter.Text = """" Then
            TxtDelimiter.Text = ","
        End If
    End Sub

    Private Sub TxtOracleFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOracleFrom.TextChanged
        ChangeTxtOracleFrom()
    End Sub

    ''' <summary>
    ''' Keeps the label in the form "TABLE," while FROM text exists and without a comma while it
    ''' does not; the removal deletes every comma in the label, not just the last one.
    ''' </summary>
    Private Sub ChangeTxtOracleFrom()
        If TxtOracleFrom.Text.Trim() <> "" Then
            If LBLOracleTblName.Text.Contains(",") = False Then
                LBLOracleTblName.Text = LBLOracleTblName.Text & ","
            End If
        Else
            If LBLOracleTblName.Text.Contains(",") = True Then
                LBLOracleTblName.Text = LBLOracleTblName.Text.Replace(",", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both number boxes: the text is reduced to its numeric value, then raised
    ''' to at least 10; only the max-error box is also capped at 1000, so 2500 becomes 1000 there
    ''' but stays 2500 as a batch size.
    ''' </summary>
    Private Sub TxtMaxError_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMaxError.Validated, TxtBatchSize.Validated
        Dim pTxtBox As TextBox = CType(sender, TextBox)
        pTxtBox.Text = Val(Trim(pTxtBox.Text))

        If Val(pTxtBox.Text) < 10 Then pTxtBox.Text = 10
        If sender.Name = "TxtMaxError" Then
            If Val(TxtMaxError.Text) > 1000 Then TxtMaxError.Text = 1000
        End If
    End Sub

    Private Sub ChkTabDelimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTabDelimit.CheckedChanged
        If ChkTabDelimit.Checked Then
            TxtDelimiter.Enabled = False
        Else
            TxtDelimiter.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Browsing checks a single key executable per server, while OK later checks the full pair for
    ''' each known server.
    ''' </summary>
    Private Sub ButBinPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButBinPath.Click
        Dim pACEBIN As New FolderBrowserDialog

        Try
            Dim pTmpPath As String = ""

            With pACEBIN
                .Description = "Select " & pBCPServer & " BIN Folder :"

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    pTmpPath = .SelectedPath.Trim
                Else
                    Exit Sub
                End If

            End With

            ' If the chosen folder does not exist, the box is left unchanged and no message is
            ' shown.
            If IO.Directory.Exists(pTmpPath) Then
                If pBCPServer = "Sybase" Or pBCPServer = "SQLServer" Then
                    If Not IO.File.Exists(pTmpPath & "\bcp.exe") Then
                        MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TxtBinPath.Focus() : Exit Sub
                    End If
                ElseIf pBCPServer = "Oracle" Then
                    If Not IO.File.Exists(pTmpPath & "\sqlplus.exe") Then
                        MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TxtBinPath.Focus() : Exit Sub
                    End If
                ElseIf pBCPServer = "IBM DB2" Then
                    If Not IO.File.Exists(pTmpPath & "\db2.exe") Then
                        MessageBox.Show("Please select a valid " & pBCPServer & " BIN Folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TxtBinPath.Focus() : Exit Sub
                    End If
                End If

                TxtBinPath.Text = pTmpPath
            End If

        Catch ex As Exception
        Finally
            pACEBIN = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Repeatedly strips a trailing backslash and re-trims: "C:\bin\ \" becomes "C:\bin\ ", then
    ''' "C:\bin\", then "C:\bin"; an all-backslash or empty input returns "".
    ''' </summary>
    Private Function CleanBinPath(ByVal pTmpBin As String)
        pTmpBin = pTmpBin.Trim

        While pTmpBin.Length > 0 AndAlso Mid(pTmpBin, pTmpBin.Length) = "\"
            pTmpBin = Mid(pTmpBin, 1, pTmpBin.Length - 1) : pTmpBin = pTmpBin.Trim
        End While

        Return pTmpBin
    End Function

    ''' <summary>
    ''' Cleaning on Validated lets the user see the normalised path before pressing OK, which cleans
    ''' it again anyway.
    ''' </summary>
    Private Sub TxtBinPath_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBinPath.Validated
        TxtBinPath.Text = CleanBinPath(TxtBinPath.Text)
    End Sub

    Private Sub TxtDelimiter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDelimiter.TextChanged

    End Sub
End Class
End Namespace
