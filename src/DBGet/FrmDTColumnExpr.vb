' Edits either a source column's value expression or a where clause, exchanging text with
' FrmDataTransfer only through its shared fields. On load, mSQDialogType picks which control group
' shows and fills it from those fields. OK copies the column text boxes back and closes.
Namespace DBGet
Public Class FrmDTColumnExpr
    ''' <summary>
    ''' A blank value, or one equal to the column name ignoring case, resets to the exact column
    ''' name; for example " id " with column "ID" becomes "ID".
    ''' </summary>
    Private Sub TxtColumnValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtColumnValue.Validated
        TxtColumnValue.Text = TxtColumnValue.Text.Trim()
        If TxtColumnValue.Text = "" Then
            TxtColumnValue.Text = TxtColumnName.Text
            Exit Sub
        End If
        If TxtColumnValue.Text.ToLower().Trim() = TxtColumnName.Text.ToLower().Trim() Then
            TxtColumnValue.Text = TxtColumnName.Text
            Exit Sub
        End If


    End Sub
    Private Sub ButOkOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOkOption.Click

        ' Nothing is written back unless OK is clicked.
        FrmDataTransfer.mSourceColumnName = TxtColumnName.Text
        FrmDataTransfer.mSourceColumnType = TxtColumnType.Text
        FrmDataTransfer.mSourceColumnNull = TxtColumnNull.Text
        FrmDataTransfer.mSourceColumnExpr = TxtColumnValue.Text

        Me.Close()

    End Sub

    Private Sub ButCloseOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCloseOption.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Escape closes without copying anything back, like the Close button.
    ''' </summary>
    Private Sub FrmDTColumnExpr_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub FrmDTColumnExpr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any other dialog type keeps the designer's title and group visibility.
        If FrmDataTransfer.mSQDialogType = "COLEXPR" Then

            Me.Text = " Source Column Value\Expression"
            GrpControlsCol.Visible = True
            GrpControlsWhere.Visible = False
            TxtColumnName.Text = FrmDataTransfer.mSourceColumnName
            TxtColumnType.Text = FrmDataTransfer.mSourceColumnType
            TxtColumnNull.Text = FrmDataTransfer.mSourceColumnNull
            TxtColumnValue.Text = FrmDataTransfer.mSourceColumnExpr
        ElseIf FrmDataTransfer.mSQDialogType = "WHERE" Then
            Me.Text = " Where Clause"
            GrpControlsCol.Visible = False
            GrpControlsWhere.Visible = True
            ' In WHERE mode the clause text arrives in mSourceColumnName.
            TxtWhere.Text = FrmDataTransfer.mSourceColumnName
        End If
    End Sub

    Private Sub FrmDTColumnExpr_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The caret goes to the end of the value so that typing appends to it.
        TxtColumnValue.Focus()
        TxtColumnValue.SelectionLength = 0
        TxtColumnValue.SelectionStart = TxtColumnValue.Text.Length
    End Sub
End Class
End Namespace
