' Collects two file paths and three comparison options, and passes them to FrmVisualDiff through
' its shared fields rather than returning a value. Load blanks gFile1 and gFile2 and copies the
' stored options into the checkboxes. Compare validates both paths, then writes the paths and
' options back and closes. Cancel and Escape leave the paths blank, so no file pair is handed on
' unless Compare succeeds.
Namespace SydeNo
Public Class FrmDiffFiles

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CloseMe()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing both paths here means the visual diff form sees no file pair after a cancel, even
    ''' if one was set earlier.
    ''' </summary>
    Private Sub CloseMe()
        FrmVisualDiff.gFile1 = ""
        FrmVisualDiff.gFile2 = ""
    End Sub

    Private Sub FrmDiffFiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape only hides the form, but the paths are still blank from Load, so nothing is
        ' passed on.
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If
        ' Enter runs the same validation as the Compare button.
        If e.KeyCode = Keys.Enter Then
            Compare()
        End If
    End Sub

    Private Sub FrmDiffFiles_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resetting the paths on every load stops a previous run's selection from being reused if
        ' this dialog is dismissed without comparing.
        With FrmVisualDiff
            .gFile1 = ""
            .gFile2 = ""
            ChkIgnoreAllSpace.Checked = .gDiffIgnoreAllSpace
            ChkIgnoreOutSpace.Checked = .gDiffIgnoreOutSpace
            ChkIgnoreCase.Checked = .gDiffIgnoreCase
        End With

        TxtFile1.Focus()
    End Sub

    Private Sub ButCompare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCompare.Click
        Compare()
    End Sub


    ''' <summary>
    ''' Checks run in order (file 1 blank, file 2 blank, file 1 missing, file 2 missing). The first
    ''' failure shows a message, focuses the offending box and returns without touching the shared
    ''' fields.
    ''' </summary>
    Private Sub Compare()
        If TxtFile1.Text.Trim = "" Then
            MessageBox.Show("Select the file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.TxtFile1.Focus()
            Exit Sub
        End If
        If TxtFile2.Text.Trim = "" Then
            MessageBox.Show("Select the file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.TxtFile2.Focus()
            Exit Sub
        End If
        If IO.File.Exists(TxtFile1.Text) = False Then
            MessageBox.Show("""" & TxtFile1.Text & """ does not exist. Please select a valid file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.TxtFile1.Focus()
            Exit Sub
        End If
        If IO.File.Exists(TxtFile2.Text) = False Then
            MessageBox.Show("""" & TxtFile2.Text & """ does not exist. Please select a valid file to compare.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.TxtFile2.Focus()
            Exit Sub
        End If

        ' Only reached when all four checks pass, so the shared fields are never left holding a
        ' half-valid pair.
        With FrmVisualDiff
            .gFile1 = TxtFile1.Text.Trim
            .gFile2 = TxtFile2.Text.Trim
            .gDiffIgnoreAllSpace = ChkIgnoreAllSpace.Checked
            .gDiffIgnoreOutSpace = ChkIgnoreOutSpace.Checked
            .gDiffIgnoreCase = ChkIgnoreCase.Checked
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' pFile1 picks the target box: True fills TxtFile1, False fills TxtFile2. Any exception clears
    ''' that box instead.
    ''' </summary>
    Private Sub OpenFile(ByVal pFile1 As Boolean)
        Dim sFileOpen As New OpenFileDialog
        Dim sPath, sFileName As String
        Dim sFileDetail() As String

        sPath = ""
        Try
            With sFileOpen
                .Title = "Open File"
                .FileName = ""
                .Filter = "SQL File (*.sql)|*.sql|All Files (*.*)|*.*"
            End With

            ' A cancelled dialog falls through to Finally with the text boxes unchanged.
            If sFileOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                If sFileOpen.FileName.Trim = "" Then
                    Exit Sub
                Else
                    sPath = sFileOpen.FileName.Trim
                End If

                Try
                    If System.IO.File.Exists(sPath) = False Then
                        MessageBox.Show(sPath & " does not exist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        Cursor = Cursors.WaitCursor

                        sFileDetail = Split(sPath, "\")

                        If pFile1 = True Then
                            TxtFile1.Text = sPath
                            TxtFile1.Focus()
                        Else
                            TxtFile2.Text = sPath
                            TxtFile2.Focus()
                        End If
                    End If
                Catch ex As Exception
                    If pFile1 = True Then
                        TxtFile1.Text = ""
                    Else
                        TxtFile2.Text = ""
                    End If
                    MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
        Catch ex As Exception
            If pFile1 = True Then
                TxtFile1.Text = ""
            Else
                TxtFile2.Text = ""
            End If
            Exit Sub
        Finally
            ' Finally runs on every exit, including the early Exit Sub paths, so the wait cursor
            ' is always restored and the dialog disposed.
            Cursor = Cursors.Default
            sFileOpen.Dispose()
        End Try
    End Sub

    Private Sub ButFile1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButFile1.Click
        OpenFile(True)
    End Sub

    Private Sub ButFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFile2.Click
        OpenFile(False)
    End Sub

    Private Sub FrmDiffFiles_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TxtFile1.Focus()
    End Sub

    ''' <summary>
    ''' The two space options are mutually exclusive. Unchecking the other box fires its handler,
    ''' but that handler finds the box unchecked and does nothing, so the two handlers cannot loop.
    ''' </summary>
    Private Sub ChkIgnoreOutSpace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkIgnoreOutSpace.CheckedChanged
        If ChkIgnoreOutSpace.Checked = True Then
            If ChkIgnoreAllSpace.Checked = True Then
                ChkIgnoreAllSpace.Checked = False
            End If
        End If
    End Sub

    Private Sub ChkIgnoreAllSpace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkIgnoreAllSpace.CheckedChanged
        If ChkIgnoreAllSpace.Checked = True Then
            If ChkIgnoreOutSpace.Checked = True Then
                ChkIgnoreOutSpace.Checked = False
            End If
        End If
    End Sub
End Class
End Namespace
