' One dialog serves three modes chosen by gOptionsOpenMode: setting the automatic update source
' folder, choosing an input folder for a tables scan, or picking and viewing the SQL log file.
' Load fills the path box, labels and buttons for the mode. OK checks the path, then either stores
' it in settings and globals or, for the log, hands it to SetupLogFile, which commits the path
' only if CreateLogSQL returns the same path. mScanningTables is shared by KeyDown and Cancel, and
' mPathError carries SetupLogFile's result back to OK and View Log so they stop early.
Imports System.IO
Namespace DBGet
Partial Public Class FrmAutoUpdate

    ' Private vars for this form's use only.

    Private mPathError As Boolean = False
    ''' <summary>
    ''' True only inside the scan branch of ButOK_Click; KeyDown and ButCancel_Click read it.
    ''' </summary>
    Private mScanningTables As Boolean = False

    Private Sub FrmAutoUpdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form only while no scan is flagged.
        If (mScanningTables = False) Then
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        End If
    End Sub

    ' Main Form Load
    Private Sub FrmAutoUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears any cancel request left over from an earlier scan.
        gTablesScanCancel = False
        Me.LblDescription.Visible = False
        ' Allow only to define Automatic Update Server Path
        If gOptionsOpenMode = "AUTOUPDATE" Then
            Me.Text = " Automatic Updates Source location"

            Me.TxtPath.Text = FrmDBGet.gAutomaticUpdateServerExePath
            Me.LblPath.Text = "Folder : "
            Me.ButViewLog.Visible = False
            Me.TxtPath.ReadOnly = False
        ElseIf gOptionsOpenMode = "TABLESSCAN" Then
            Me.LblDescription.Visible = True
            Me.Text = " Tables Scan in Scripts"

            Me.TxtPath.Text = My.Settings.WorkingFolder.ToString
            Me.LblPath.Text = "Folder : "
            Me.ButViewLog.Visible = False
            Me.TxtPath.ReadOnly = False
            Me.ButOK.Text = "Scan"
        Else
            ' Allow only to define Log File Path
            Me.Text = " Log File"

            ' In log mode the box is read-only, so the path changes only through the folder
            ' dialog, which appends the log file name.
            Me.TxtPath.Text = gLogFilePath
            Me.TxtPath.ReadOnly = True
            Me.LblPath.Text = "Log File :"
            Me.ButViewLog.Visible = True
        End If
    End Sub
    ' Set Automatic Update Server Path
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        mPathError = False
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Empty or all-space input shows a message for the mode, returns focus to the box and
            ' keeps the form open; Finally still restores the cursor.
            If Me.TxtPath.Text.Trim = "" Then
                If gOptionsOpenMode = "AUTOUPDATE" Then
                    MessageBox.Show("Select a valid folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf gOptionsOpenMode = "TABLESSCAN" Then
                    MessageBox.Show("Select a valid source input folder.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Select a valid log file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.TxtPath.Focus()
                Exit Sub
            End If
            ' Only the two folder modes need an existing directory; the log path names a file and
            ' is checked by SetupLogFile instead.
            If gOptionsOpenMode = "AUTOUPDATE" = True Or gOptionsOpenMode = "TABLESSCAN" = True Then
                If Directory.Exists(Me.TxtPath.Text.Trim) = False Then
                    MessageBox.Show("""" & Me.TxtPath.Text.Trim & """" & " is not valid or inaccessible.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.TxtPath.Focus()
                    Exit Sub
                End If
            End If

            If gOptionsOpenMode = "AUTOUPDATE" Then
                FrmDBGet.gAutomaticUpdateServerExePath = Me.TxtPath.Text.Trim
                My.Settings.AutUpdPath = Me.TxtPath.Text.Trim
                My.Settings.Save()
                My.Settings.Reload()

                ' The same folder is also stored in gConnDBServersIniPath.
                gConnDBServersIniPath = FrmDBGet.gAutomaticUpdateServerExePath
            ElseIf gOptionsOpenMode = "TABLESSCAN" Then
                gTablesScanCancel = False
                Me.mScanningTables = True
                Me.Cursor = Cursors.WaitCursor
                ' The status bar text is saved here and written back after the controls are
                ' disabled, so it ends the scan as it began.
                Dim mCStsBarPnl1Text As String = FrmDBGet.StsBarPnl1.Text
                Me.ButOK.Enabled = False
                Me.ControlBox = False
                Me.TxtPath.Enabled = False
                Me.ButFolderDiag.Enabled = False
                FrmDBGet.StsBarPnl1.Text = mCStsBarPnl1Text
                Me.ButOK.Enabled = True
                Me.ControlBox = True
                Me.TxtPath.Enabled = True
                Me.ButFolderDiag.Enabled = True
                MessageBox.Show("Tables scan completed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.mScanningTables = False
            Else
                ' Validates and commits the log path, setting mPathError on a mismatch.
                SetupLogFile()
            End If

            CloseAccess()
            ' After a log path mismatch the form stays open, with the saved path already restored
            ' in the box.
            If mPathError = True Then Exit Sub

            ' Scan mode keeps the form open for another scan; the other modes close on success.
            If gOptionsOpenMode <> "TABLESSCAN" Then
                Me.Close()
            End If
        Catch Exp As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ' Close Form
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' The flag is reset first, so answering No leaves it False.
        gTablesScanCancel = False
        ' During a flagged scan, Cancel never closes the form; a Yes answer only sets
        ' gTablesScanCancel.
        If (gOptionsOpenMode = "TABLESSCAN" And Me.mScanningTables = True) Then

            If MessageBox.Show("Are you sure to cancel the tables scan ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                gTablesScanCancel = True
                Me.Cursor = Cursors.Default
            End If
        Else
            Me.Close()
        End If
    End Sub
    ' Direct To Folder Dialog
    Private Sub ButFolderDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFolderDiag.Click
        Try
            With New FolderBrowserDialog
                If gOptionsOpenMode = "AUTOUPDATE" Then
                    .Description = "Select automatic updates source network folder."
                ElseIf gOptionsOpenMode = "TABLESSCAN" Then
                    .Description = "Select input folder with source files."
                Else
                    .Description = "Select Log File Location."
                End If

                .ShowDialog()
                .RootFolder = Environment.SpecialFolder.Desktop
                If gOptionsOpenMode = "AUTOUPDATE" Then
                    ' A cancelled dialog leaves SelectedPath empty, so the old text is kept.
                    Me.TxtPath.Text = IIf(.SelectedPath <> "", .SelectedPath, Me.TxtPath.Text)
                ElseIf gOptionsOpenMode = "TABLESSCAN" Then
                    Me.TxtPath.Text = IIf(.SelectedPath <> "", .SelectedPath, Me.TxtPath.Text)
                Else
                    ' Turns the chosen folder into a file path: folder C:\Logs with prefix P gives
                    ' C:\Logs\P_Log.log, and C:\, which already ends in a backslash, gives
                    ' C:\P_Log.log.
                    Me.TxtPath.Text = IIf(.SelectedPath <> "", .SelectedPath & IIf(Mid(.SelectedPath, .SelectedPath.Length) = "\", gAppLogPrefix & "_Log.log", "\" & gAppLogPrefix & "_Log.log"), Me.TxtPath.Text)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ' Set Log File Path
    Private Sub SetupLogFile()
        Dim mDefualtPath As String = ""
        ' The value CreateLogSQL returns for the typed path is compared with that path to decide
        ' whether the path is accepted.
        mDefualtPath = CreateLogSQL(Me.TxtPath.Text.Trim, 1, False)

        mPathError = False
        ' The comparison ignores case and outer spaces. On a mismatch, the saved LogSQLPath is
        ' restored and mPathError is set.
        ' under Mono the opened file's name comes back with / where the path had \
        If Me.TxtPath.Text.ToLower.Trim.Replace("\", "/") <> mDefualtPath.ToLower.Trim.Replace("\", "/") Then
            Me.TxtPath.Text = My.Settings.LogSQLPath
            mPathError = True
        Else
            gLogFilePath = Me.TxtPath.Text.Trim
            ' Keeps the folder up to and including the last backslash: C:\Logs\P_Log.log gives
            ' C:\Logs\. With no backslash, LastIndexOf returns -1 and the result is empty.
            gEXELogPath = Mid(gLogFilePath, 1, gLogFilePath.LastIndexOf("\") + 1).Trim
            ' The per-feature log prefixes are built on that folder, such as C:\Logs\ plus P plus
            ' _DBSearch_.
            gDBSearchLogFilePath = gEXELogPath & gAppLogPrefix & "_DBSearch_"
            gDataTransferLogFilePath = gEXELogPath & gAppLogPrefix & "_DataTransfer_"
            gSchemaComapareLogFilePath = gEXELogPath & gAppLogPrefix & "_SchemaCompare_"
            My.Settings.LogFile = True
            ' This saved path is what the mismatch branch restores next time.
            My.Settings.LogSQLPath = Me.TxtPath.Text.Trim
            My.Settings.Save()
            My.Settings.Reload()
        End If
    End Sub

    ' View Log File Path with Notepad
    Private Sub ButViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButViewLog.Click
        mPathError = False
        ' Commits the path before viewing; on a mismatch nothing is opened.
        If Me.TxtPath.Text.Trim <> "" Then SetupLogFile()
        If mPathError = True Then Exit Sub
        Try
            If Me.TxtPath.Text.Trim <> "" Then
                ' A missing file opens nothing and shows no message.
                If File.Exists(Me.TxtPath.Text.Trim) = True Then
                    Dim mInfo As New ProcessStartInfo("NotePad")
                    ' Quotes keep a path with spaces as one argument.
                    mInfo.Arguments = """" & Me.TxtPath.Text.Trim & """"
                    mInfo.WindowStyle = ProcessWindowStyle.Normal
                    Me.Cursor = Cursors.AppStarting
                    ' Lets the AppStarting cursor show before Notepad is started.
                    Application.DoEvents()
                    Me.Cursor = Cursors.AppStarting

                    Process.Start(mInfo)
                End If
            End If
        Catch Exp As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
