' Lets the user edit the file extension used for each kind of database object, which is kept in
' shared properties of FrmDBGet. On load the form copies the current values, trimmed, into its
' text boxes. OK first validates every text box, then writes the values back to FrmDBGet and saves
' them to My.Settings. The form closes only when both steps succeed, while the Close button and
' Escape close it without saving.
Namespace SydeNo
Public Class FrmFileExtn

    Private Sub ButCloseOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCloseOption.Click
        Me.Close()
    End Sub

    Private Sub ButOkOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOkOption.Click
        ' Saving only runs after validation passes, so invalid text never reaches FrmDBGet or the
        ' settings.
        Dim xExtensionValidate As Boolean = ValidateExtn()
        If xExtensionValidate = True Then
            If SaveExtn() = True Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks only the TextBox controls placed directly in GrpOptions and stops at the first bad
    ''' one. It selects that box, shows an error and returns False, because the result was set to
    ''' False at the start.
    ''' </summary>
    Private Function ValidateExtn() As Boolean
        Try
            ValidateExtn = False
            For Each Ctrl As Control In GrpOptions.Controls
                If TypeOf Ctrl Is TextBox Then
                    Dim txtCtrl As String = Ctrl.Text.Trim
                    ' Writes the trimmed text back into the box, so SaveExtn stores it trimmed;
                    ' for example "  txt " is saved as "txt".
                    Ctrl.Text = Ctrl.Text.Trim
                    If txtCtrl = "" Then
                        ' An empty box is refilled with "sql" before the error is shown, so the
                        ' user sees a usable value to accept or change.
                        Ctrl.Text = "sql"
                        Ctrl.Select()
                        MessageBox.Show("File extension cannot be empty.", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Ctrl.Focus()
                        Exit Function
                    End If
                    If txtCtrl.Contains("\") Or txtCtrl.Contains("/") Or _
                        txtCtrl.Contains(":") Or txtCtrl.Contains("*") Then
                        Ctrl.Select()
                        MessageBox.Show("File extension cannot contain any of the following characters" & vbCrLf & vbCrLf & "\ / : * ? "" < > |", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Ctrl.Focus()
                        Exit Function
                    End If
                    ' Banning "|" also keeps the joined settings string splittable into its
                    ' sixteen parts.
                    If txtCtrl.Contains("?") Or txtCtrl.Contains("""") Or _
                        txtCtrl.Contains("<") Or txtCtrl.Contains(">") Or txtCtrl.Contains("|") Then
                        Ctrl.Select()
                        MessageBox.Show("File extension cannot contain any of the following characters" & vbCrLf & vbCrLf & "\ / : * ? "" < > |", "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Ctrl.Focus()
                        Exit Function
                    End If
                End If
            Next
            ValidateExtn = True
        Catch ex As Exception
            ' Any exception here makes validation fail without a message, so the form stays open.
            ValidateExtn = False
        End Try
    End Function

    ''' <summary>
    ''' Updates FrmDBGet first, then saves the same values to the settings. An exception shows its
    ''' message and returns False, which keeps the form open.
    ''' </summary>
    Private Function SaveExtn() As Boolean
        Try
            SaveExtn = False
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
            ' Joins the sixteen extensions in a fixed order (table first, package body last) with
            ' "|" between them; whatever reads FileExtn back must split it in this same order.
            My.Settings.FileExtn = FrmDBGet.pTableExtn & "|" & _
            FrmDBGet.pPrimaryExtn & "|" & _
            FrmDBGet.pForeignExtn & "|" & _
            FrmDBGet.pUniqueExtn & "|" & _
            FrmDBGet.pChkConsExtn & "|" & _
            FrmDBGet.pDefaultExtn & "|" & _
            FrmDBGet.pRuleExtn & "|" & _
            FrmDBGet.pIndexExtn & "|" & _
            FrmDBGet.pTriggerExtn & "|" & _
            FrmDBGet.pViewExtn & "|" & _
            FrmDBGet.pProcedureExtn & "|" & _
            FrmDBGet.pFunctionExtn & "|" & _
            FrmDBGet.pSequenceExtn & "|" & _
            FrmDBGet.pSynonymExtn & "|" & _
            FrmDBGet.pPackageExtn & "|" & _
            FrmDBGet.pPackageBodyExtn
            ' Save writes the setting to storage, and Reload then rereads the stored values into
            ' My.Settings.
            My.Settings.Save()
            My.Settings.Reload()
            SaveExtn = True
        Catch ex As Exception
            SaveExtn = False
            MessageBox.Show(ex.Message, "Get", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' Fills the boxes in the same order that SaveExtn uses. If one FrmDBGet value is Nothing, Trim
    ''' throws and the Catch returns False, leaving that box and all later boxes unfilled.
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
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The result of ShowExtn is ignored, so a failed fill still opens the form.
    ''' </summary>
    Private Sub FrmFileExtn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowExtn()
    End Sub

End Class
End Namespace
