Namespace DBGet
Public Class FrmFileExtn


    ''' <summary>
    ''' Closes without touching the FrmDBGet properties or the stored setting, so any edits in the
    ''' boxes are dropped.
    ''' </summary>
    Private Sub ButCloseOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCloseOption.Click
        Me.Close()
    End Sub

    Private Sub ButOkOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOkOption.Click
        ' The dialog stays open if saving fails.
        If ValidateExtn() Then
            If SaveExtn() Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every TextBox placed directly in GrpOptions is non-empty and free of
    ''' the nine characters shown in the message. It stops at the first failing box, selects it and
    ''' reports it. Boxes inside nested containers are not visited.
    ''' </summary>
    Private Function ValidateExtn() As Boolean
        Try
            ValidateExtn = False
            Dim strInput As String

            ' The Controls collection order decides which invalid box is reported first. Each box
            ' visited is trimmed in place, so trimming persists even when a later box fails.
            For Each ctrl As Control In GrpOptions.Controls

                If TypeOf (ctrl) Is TextBox Then
                    strInput = ctrl.Text.Trim
                    ctrl.Text = ctrl.Text.Trim
                    If strInput = "" Then
                        ' The empty box is refilled with "sql", but the function still returns
                        ' False, so the user must press OK again to accept the restored value.
                        ctrl.Text = "sql"
                        ctrl.Select()
                        MessageBox.Show("File extension cannot be empty.", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ctrl.Focus()
                        Exit Function
                    ElseIf (strInput.Contains("\") Or strInput.Contains("/") Or strInput.Contains(":") Or strInput.Contains("*")) Then
                        ctrl.Select()
                        MessageBox.Show("File extension cannot contain any of the following characters" & vbCrLf & vbCrLf & "\ / : * ? "" < > |", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ctrl.Focus()
                        Exit Function

                    ElseIf (strInput.Contains("?") Or strInput.Contains(Chr(34)) Or strInput.Contains("<") Or strInput.Contains(">") Or strInput.Contains("|")) Then
                        ctrl.Select()
                        MessageBox.Show("File extension cannot contain any of the following characters" & vbCrLf & vbCrLf & "\ / : * ? "" < > |", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ctrl.Focus()
                        Exit Function
                    End If
                End If
            Next

            ValidateExtn = True
        Catch ex As Exception
            ' An unexpected error returns False without any message, so the dialog simply stays
            ' open.
            ValidateExtn = False
        End Try
    End Function

    ''' <summary>
    ''' Copies all sixteen box values into the FrmDBGet properties and then persists them as one
    ''' setting. Returns False and shows the error if any step throws.
    ''' </summary>
    Private Function SaveExtn() As Boolean
        Try
            SaveExtn = False

            ' The properties are assigned before the setting is saved. If Save throws, the
            ' in-memory values keep the new text while the stored setting does not.
            FrmDBGet.pTableExtn = TxtExtnTable.Text
            FrmDBGet.pPrimaryExtn = TxtExtnPrimary.Text
            FrmDBGet.pForeignExtn = TxtExtnForeign.Text
            FrmDBGet.pUniqueExtn = TxtExtnUnique.Text
            FrmDBGet.pChkConsExtn = TxtExtnCheck.Text
            FrmDBGet.pDefaultExtn = TxtExtnDefault.Text
            FrmDBGet.pRuleExtn = TxtExtnRule.Text
            FrmDBGet.pIndexExtn = TxtExtnIndex.Text
            FrmDBGet.pTriggerExtn = TxtExtnTrigger.Text
            FrmDBGet.pViewExtn = TxtExtnView.Text
            FrmDBGet.pProcedureExtn = TxtExtnProcedure.Text
            FrmDBGet.pFunctionExtn = TxtExtnFunction.Text
            FrmDBGet.pSequenceExtn = TxtExtnSequence.Text
            FrmDBGet.pSynonymExtn = TxtExtnSynonym.Text
            FrmDBGet.pPackageExtn = TxtExtnPackage.Text
            FrmDBGet.pPackageBodyExtn = TxtExtnPackageBody.Text

            ' The sixteen values are joined in this fixed order with 15 pipes, for example
            ' "sql|sql|…|sql". A value's position is its only identity. Because ValidateExtn
            ' rejects "|" in the boxes it checks, the separators stay unambiguous.
            My.Settings.FileExtn = (FrmDBGet.pTableExtn + "|" + FrmDBGet.pPrimaryExtn + "|" + FrmDBGet.pForeignExtn + "|" + FrmDBGet.pUniqueExtn + "|" + _
                                        FrmDBGet.pChkConsExtn + "|" + FrmDBGet.pDefaultExtn + "|" + FrmDBGet.pRuleExtn + "|" + FrmDBGet.pIndexExtn + "|" + _
                                        FrmDBGet.pTriggerExtn + "|" + FrmDBGet.pViewExtn + "|" + FrmDBGet.pProcedureExtn + "|" + FrmDBGet.pFunctionExtn + "|" + _
                                        FrmDBGet.pSequenceExtn + "|" + FrmDBGet.pSynonymExtn + "|" + FrmDBGet.pPackageExtn + "|" + FrmDBGet.pPackageBodyExtn)
            My.Settings.Save()
            ' Reload rereads the just-saved values, so My.Settings reflects the persisted state.
            My.Settings.Reload()

            SaveExtn = True
        Catch ex As Exception
            SaveExtn = False
            MessageBox.Show("File extensions could not be saved." & vbCrLf & vbCrLf & ex.Message, "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Fills each box from its matching FrmDBGet property, trimmed. If a property is Nothing, Trim
    ''' throws, and that box and all later ones keep their previous text silently.
    ''' </summary>
    Private Function ShowExtn() As Boolean
        Try
            ShowExtn = False

            TxtExtnTable.Text = FrmDBGet.pTableExtn.Trim
            TxtExtnPrimary.Text = FrmDBGet.pPrimaryExtn.Trim
            TxtExtnForeign.Text = FrmDBGet.pForeignExtn.Trim
            TxtExtnUnique.Text = FrmDBGet.pUniqueExtn.Trim
            TxtExtnCheck.Text = FrmDBGet.pChkConsExtn.Trim
            TxtExtnDefault.Text = FrmDBGet.pDefaultExtn.Trim
            TxtExtnRule.Text = FrmDBGet.pRuleExtn.Trim
            TxtExtnIndex.Text = FrmDBGet.pIndexExtn.Trim
            TxtExtnTrigger.Text = FrmDBGet.pTriggerExtn.Trim
            TxtExtnView.Text = FrmDBGet.pViewExtn.Trim
            TxtExtnProcedure.Text = FrmDBGet.pProcedureExtn.Trim
            TxtExtnFunction.Text = FrmDBGet.pFunctionExtn.Trim
            TxtExtnSequence.Text = FrmDBGet.pSequenceExtn.Trim
            TxtExtnSynonym.Text = FrmDBGet.pSynonymExtn.Trim
            TxtExtnPackage.Text = FrmDBGet.pPackageExtn.Trim
            TxtExtnPackageBody.Text = FrmDBGet.pPackageBodyExtn.Trim

            ShowExtn = True
        Catch ex As Exception
            ShowExtn = False
        End Try
    End Function

    Private Sub FrmFileExtn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like the close button and does not save.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FrmFileExtn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The result of ShowExtn is ignored, so a failed fill still opens the dialog.
        Call ShowExtn()
    End Sub
End Class
End Namespace
