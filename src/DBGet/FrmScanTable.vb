' Gathers a source folder, a database type, a set of SQL action types and an optional list of
' table names, then passes them to DoTablesScan as "$^$"-delimited strings. Table names are
' checked character by character before they go into the list box, and double-clicking a list
' entry removes it. The checkbox handlers keep ALL exclusive of the specific actions and tie
' SELECT INTO to INSERT. While a scan runs, mScanningTables makes Escape do nothing and turns
' Cancel into a confirmation that sets the shared flag gTablesScanCancel. The input controls are
' disabled during the scan and re-enabled when it returns or throws.
Imports DBGet.modDBGet_SubMain
Namespace DBGet
Public Class FrmScanTable

    ''' <summary>
    ''' True only from just before DoTablesScan is called until it returns or throws. KeyDown and
    ''' ButCancel both read it.
    ''' </summary>
    Public mScanningTables As Boolean = False
    ''' <summary>
    ''' Passed as the last argument of DoTablesScan. It starts True and changes only when
    ''' ChkRecursive's checked state changes.
    ''' </summary>
    Dim mRecursive As Boolean = True

    Private Sub ButAddTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddTable.Click
        ' Trimming first means surrounding spaces are dropped rather than failing the character
        ' check below.
        TxtTableName.Text = TxtTableName.Text.Trim

        Dim i As Integer
        Dim sTmp As String = ""
        i = 0

        For i = 1 To TxtTableName.Text.Length
            sTmp = Mid(TxtTableName.Text, i, 1)
            ' Accepts ASCII codes 65-90 (A-Z), 97-122 (a-z) and 48-57 (0-9), plus the characters _
            ' . @ #. For example "dbo.Orders#1" passes, but "my table" is rejected at the space.
            If Not ((Asc(sTmp) >= 65 And Asc(sTmp) <= 90) Or (Asc(sTmp) >= 97 And Asc(sTmp) <= 122) Or (Asc(sTmp) >= 48 And Asc(sTmp) <= 57) Or sTmp = "_" Or sTmp = "." Or sTmp = "@" Or sTmp = "#") Then
                MessageBox.Show("Invalid characters in Table Name. Only the following characters are allowed." + vbCrLf + vbCrLf + "[a-z] [A-Z] [0-9] [ . _ # ]", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TxtTableName.Focus()
                Exit Sub
            End If
        Next
        ' A lone punctuation character passes the loop above, so it is rejected here. Longer names
        ' made only of punctuation, such as "__", are still accepted.
        If TxtTableName.Text.Length = 1 AndAlso (TxtTableName.Text = "_" Or TxtTableName.Text = "." Or TxtTableName.Text = "@" Or TxtTableName.Text = "#") Then
            MessageBox.Show("Please enter a valid Table Name.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            TxtTableName.Focus()
            Exit Sub
        End If

        ' Empty text makes the loop run zero times, so an empty entry is silently ignored here.
        If Trim(TxtTableName.Text) <> "" Then
            ' FindStringExact returns -1 when the name is not already listed. A duplicate is not
            ' added and stays in the text box.
            If LstTables.FindStringExact(TxtTableName.Text.Trim()) < 0 Then
                LstTables.Items.Add(TxtTableName.Text.Trim())
                TxtTableName.Text = ""
            End If
        End If
    End Sub

    Private Sub LstTables_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTables.DoubleClick
        Try
            With LstTables
                ' SelectedIndex is -1 when nothing is selected, so RemoveAt throws and the Catch
                ' ignores it.
                .Items.RemoveAt(.SelectedIndex)
            End With
        Catch ex As Exception
            'Means no items selected
            'Do nothing
        End Try
    End Sub

    Private Sub FrmScanTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cannot close the form while a scan is running.
        If mScanningTables Then
            'prevent keyEscape handling and exit to IF Block If you're searching a table
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Else
                'Do nothing
        End Select
    End Sub

    Private Sub FrmScanTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the Sybase option can be chosen. If no option is checked, the DB type sent to the
        ' scan stays an empty string.
        OptSybase.Enabled = True
        OptOracle.Enabled = False
        OptSQLServer.Enabled = False
        OptDB2.Enabled = False


        ChkInsert.Checked = True
        ChkSelectInTo.Checked = True
        ChkDelete.Checked = True
        ChkTrunc.Checked = True
        ChkUpdate.Checked = True


        GrpFilter.Enabled = True
        GrpServer.Enabled = False

        Me.Text = " Scan for Tables"
        ' The folder box starts from the saved WorkingFolder setting.
        TxtPath.Text = My.Settings.WorkingFolder.ToString
    End Sub


    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Try
            Dim TmpAction As String
            Dim TmpDBType As String
            Dim TmpTable As String
            Dim TmpStatusBar As String
            Dim i As Integer = 0

            If TxtPath.Text.Trim = "" Then
                MessageBox.Show("Select a valid source input folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TxtPath.Focus()
                Exit Sub
            End If

            ' ALL with an empty table list is refused, so ALL always has at least one name to
            ' search for.
            If ChkAll.Checked = True And LstTables.Items.Count = 0 Then
                MessageBox.Show("Enter atleast one table name to be search for ALL occurances.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TxtPath.Focus()
                Exit Sub
            End If

            If Not System.IO.Directory.Exists(TxtPath.Text.Trim) Then
                MessageBox.Show("""" + TxtPath.Text.Trim + """" + " is not valid or inaccessible.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TxtPath.Focus()
                Exit Sub
            End If

            ' At least one action type must be ticked.
            If Not ChkInsert.Checked And Not ChkSelectInTo.Checked And Not ChkDelete.Checked And Not ChkTrunc.Checked And Not ChkUpdate.Checked And Not ChkAll.Checked Then
                MessageBox.Show("Select the Action types to scan in scripts.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            '----------------------------------------------------------
            'Get Action & Types
            TmpAction = ""
            ' Each ticked action is appended with a "$^$" terminator. For example, INSERT and
            ' DELETE ticked gives "INSERT$^$DELETE$^$".
            If ChkInsert.Checked Then TmpAction += "INSERT$^$"
            If ChkSelectInTo.Checked Then TmpAction += "INTO$^$"
            If ChkDelete.Checked Then TmpAction += "DELETE$^$"
            If ChkTrunc.Checked Then TmpAction += "TRUNCATE$^$"
            If ChkUpdate.Checked Then TmpAction += "UPDATE$^$"
            If ChkAll.Checked Then TmpAction += "ALL$^$"

            TmpDBType = ""
            TmpTable = ""

            i = 0
            '----------------------------------------------------------
            'Get DBType
            If OptSybase.Checked Then TmpDBType = OptSybase.Text.Trim.ToUpper
            ' The checks run in order, so the last checked option wins. Its label text,
            ' upper-cased, becomes the DB type.
            If OptOracle.Checked Then TmpDBType = OptOracle.Text.Trim.ToUpper
            If OptSQLServer.Checked Then TmpDBType = OptSQLServer.Text.Trim.ToUpper
            If OptDB2.Checked Then TmpDBType = OptDB2.Text.Trim.ToUpper
            '----------------------------------------------------------
            'Get Filter Table
            'Format is $^$Table1$^$Table2$^$...$^$TableN$^$
            For i = 1 To LstTables.Items.Count
                ' Each name gets a leading "$^$". For example, Orders and dbo.Items give
                ' "$^$Orders$^$dbo.Items" before the closing marker is added. The list is
                ' zero-based, hence i - 1.
                TmpTable = TmpTable & "$^$" & LstTables.Items.Item(i - 1)
            Next
            ' The closing marker is added only when names exist, so an empty list yields "" rather
            ' than "$^$".
            If LstTables.Items.Count > 0 Then TmpTable += "$^$"
            '----------------------------------------------------------
            Me.Cursor = Cursors.WaitCursor
            ' Reset before starting, so that a cancel left over from an earlier run does not
            ' affect this one.
            gTablesScanCancel = False
            mScanningTables = True
            Me.Cursor = Cursors.WaitCursor
            ' The main form's status text is saved so that it can be put back after the scan.
            TmpStatusBar = FrmDBGet.StsBarPnl1.Text

            ' GrpServer is disabled here and not re-enabled afterwards, which matches its disabled
            ' state from Load.
            ButOK.Enabled = False
            Me.ControlBox = False
            GrpServer.Enabled = False
            GrpFilter.Enabled = False
            TxtPath.Enabled = False
            ButFolderDiag.Enabled = False

            ' The call blocks this handler until the scan returns. "PROCEDURE" is fixed, and the
            ' folder is passed twice.
            DoTablesScan(TmpDBType, "PROCEDURE", TmpAction, TmpTable, TxtPath.Text, TxtPath.Text, mRecursive)
            FrmDBGet.StsBarPnl1.Text = TmpStatusBar

            ButOK.Enabled = True
            Me.ControlBox = True
            GrpFilter.Enabled = True
            TxtPath.Enabled = True
            ButFolderDiag.Enabled = True

            mScanningTables = False

        Catch ex As Exception
            ' The error path restores the controls and the flag, but not the saved status bar
            ' text.
            ButOK.Enabled = True
            Me.ControlBox = True
            GrpFilter.Enabled = True
            TxtPath.Enabled = True
            ButFolderDiag.Enabled = True
            mScanningTables = False
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on both the success and error paths, so the wait cursor is always cleared.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ButFolderDiag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButFolderDiag.Click
        Try
            Dim FolderDiag As New System.Windows.Forms.FolderBrowserDialog
            With FolderDiag
                .Description = "Select input folder with source files."
                .RootFolder = System.Environment.SpecialFolder.Desktop
                .ShowDialog()
                ' SelectedPath is empty when no folder was chosen, so the previous path is kept.
                TxtPath.Text = IIf(Not .SelectedPath = "", .SelectedPath, TxtPath.Text)
            End With
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' The flag is cleared first and set to True only on a Yes answer. When no scan is running,
        ' Cancel simply closes the form.
        gTablesScanCancel = False
        If mScanningTables Then
            If MessageBox.Show("Are you sure to cancel the tables scan ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                gTablesScanCancel = True
                Me.Cursor = Cursors.Default
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub TxtTableName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTableName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter acts like the Add button. ButAddTable_Click does not use its arguments, so
            ' Nothing is passed.
            ButAddTable_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub TxtTableName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTableName.Validated
        TxtTableName.Text = TxtTableName.Text.Trim

    End Sub

    Private Sub ChkSelectInTo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSelectInTo.CheckedChanged
        ' Ticking SELECT INTO forces INSERT on. Ticking any specific action clears ALL.
        If ChkSelectInTo.Checked Then ChkInsert.Checked = True
        If ChkSelectInTo.Checked Then ChkAll.Checked = False
    End Sub

    Private Sub ChkInsert_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkInsert.CheckedChanged
        ' Unticking INSERT also unticks SELECT INTO, so INTO is never sent without INSERT.
        If Not ChkInsert.Checked Then ChkSelectInTo.Checked = False
        If ChkInsert.Checked Then ChkAll.Checked = False
    End Sub

    Private Sub ChkDelete_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkDelete.CheckedChanged
        If ChkDelete.Checked Then ChkAll.Checked = False
    End Sub

    Private Sub ChkTrunc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTrunc.CheckedChanged
        If ChkTrunc.Checked Then ChkAll.Checked = False
    End Sub

    Private Sub ChkUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUpdate.CheckedChanged
        If ChkUpdate.Checked Then ChkAll.Checked = False
    End Sub

    Private Sub ChkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        ' ALL clears every specific action. Those handlers clear ALL only when a box becomes
        ' checked, so this cascade cannot loop back.
        If ChkAll.Checked Then
            ChkInsert.Checked = False
            ChkSelectInTo.Checked = False
            ChkDelete.Checked = False
            ChkTrunc.Checked = False
            ChkUpdate.Checked = False
        End If
    End Sub

    Private Sub ChkRecursive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRecursive.CheckedChanged
        ' Keeps mRecursive in step with the checkbox for the next scan.
        If ChkRecursive.Checked Then
            mRecursive = True
        Else
            mRecursive = False
        End If
    End Sub
End Class
End Namespace
