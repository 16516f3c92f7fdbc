' Builds a data dictionary file for the last selected server and database, as either an Excel or a
' Word file, and then opens it. It sets wait cursors and status text, builds a dated file name
' under the working folder, and creates the folder if needed. It then hands off to
' CreateDataDictionaryInExcel or CreateDataDictionaryInWord. The Finally block releases the shared
' command objects and reader, restores the UI, opens the file, and reports the outcome.
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region " Variable Declaration "

#End Region

#Region " Create Data Dictionary "
    Public Sub CreateDataDictionary(ByVal pExcel As Boolean)
        ' Saved here so the Finally block can put the original status text back.
        Dim pStatusText As String = StsBarPnl1.Text
        Dim pFileName As String = ""
        Dim pServerName As String = ""
        Dim pBlnOK As Boolean = False

        ' Errors are shown in a message box; pBlnOK stays False and no result message is shown.
        Try
            gERDProcessing = False
            Me.Cursor = Cursors.WaitCursor
            FrmExport.Cursor = Cursors.WaitCursor
            FrmExport.grdView.Cursor = Cursors.WaitCursor
            StsBarPnl1.Icon = StsBarIcon.Icon
            StsBarPnl1.Text = "Working... Please wait."
            StsBarPnl1.Icon = StsBarIcon.Icon
            ' Lets the cursor and status text repaint before the long-running work blocks the UI
            ' thread.
            Application.DoEvents()

            ' For example, prefix "App" and database "[Sales]" give "App_[Sales]_" plus the date
            ' and ".xls", and the bracket removal below makes that "App_Sales_" plus the date and
            ' ".xls".
            pFileName = My.Settings.WorkingFolder & "\DB_Dictionary\" & gAppLogPrefix & "_" & mLastSelDB & "_" & GetCurrentDateYMD() & IIf(pExcel, ".xls", ".doc")
            If pFileName.Contains("[") Then pFileName = pFileName.Replace("[", "")
            If pFileName.Contains("]") Then pFileName = pFileName.Replace("]", "")

            Try
                If Not Directory.Exists(My.Settings.WorkingFolder & "\DB_Dictionary") Then
                    Directory.CreateDirectory(My.Settings.WorkingFolder & "\DB_Dictionary")
                End If

            Catch ex As Exception
                MessageBox.Show("Error occured while attempting to create folder" & vbCrLf & vbCrLf & My.Settings.WorkingFolder & "\DB_Dictionary" & vbCrLf & vbCrLf & ex.Message, "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                ' Leaving here still runs the outer Finally, so a file that already exists under
                ' this name is opened anyway.
                Exit Sub

            End Try

            ' Keeps the text before the first "(", so "SRV01 (local)" becomes "SRV01".
            pServerName = IIf(mLastSelServer.Contains("("), Mid(mLastSelServer, 1, InStr(mLastSelServer, "(") - 1), mLastSelServer).trim
            If pExcel Then
                pBlnOK = CreateDataDictionaryInExcel(pFileName, pServerName)

            Else
                pBlnOK = CreateDataDictionaryInWord(pFileName, pServerName)

            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while creating the Data Dictionary" & vbCrLf & vbCrLf & ex.Message, "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Hand)

        Finally
            ' This runs on success, on error and on early exit, so the commands and reader are
            ' always released.
            If Not mCommand Is Nothing Then
                mCommand.Dispose()
            End If
            mCommand = Nothing

            If Not mLocalCommand Is Nothing Then
                mLocalCommand.Dispose()
            End If
            mLocalCommand = Nothing
            Call Me.CloseDBReader(Nothing)

            StsBarPnl1.Text = pStatusText
            StsBarPnl1.Icon = Nothing
            Me.Cursor = Cursors.Default
            FrmExport.Cursor = Cursors.Default
            FrmExport.grdView.Cursor = Cursors.Default

            Try
                ' The file is opened whenever it exists, even after a failure or cancel, and any
                ' launch error is ignored.
                If pFileName <> "" And System.IO.File.Exists(pFileName) Then
                    Application.DoEvents()
                    Dim pwinfo As New System.Diagnostics.ProcessStartInfo(IIf(pExcel, "Excel", "Winword"))
                    pwinfo.Arguments = Chr(34) & pFileName & Chr(34)
                    pwinfo.WindowStyle = ProcessWindowStyle.Normal

                    System.Diagnostics.Process.Start(pwinfo)

                End If

            Catch ex As Exception
            End Try

            ' No message is shown when creation returned False or threw.
            If pBlnOK Then
                If Not gCancelExtract Then
                    MessageBox.Show("'" & pServerName & "." & mLastSelDB & "' - Data Dictionary creation successful.", "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Else
                    MessageBox.Show("'" & pServerName & "." & mLastSelDB & "' - Data Dictionary creation terminated.", "Data Dictionary", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If


        End Try

    End Sub

#End Region

End Class
End Namespace
