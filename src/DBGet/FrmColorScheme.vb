' Lets the user edit the application's color scheme and SQL font on a private working copy before
' committing it. Load copies the current FrmDBGet.gNew* values into the m* fields. The color and
' font dialogs and Reset change only those fields, and SetLabelColors repaints the swatch labels
' from them. Apply writes every field back to FrmDBGet and calls its ApplyColorScheme, so nothing
' outside this form changes until then. Closing by button or Escape compares the working copy with
' FrmDBGet's values and asks for confirmation when any differ.
Namespace DBGet
Public Class FrmColorScheme

    ''' <summary>
    ''' Working copy of the scheme: each field mirrors one FrmDBGet.gNew* value from Load until
    ''' Apply writes it back.
    ''' </summary>
    Private mMyAppSchemeGradiantBeginColor As Color
    Private mMyAppSchemeGradiantEndColor As Color
    Private mMyAppSchemeColor As Color
    Private mMyAppInfoViewColor As Color
    Private mMyAppSchemeTextColor As Color
    Private mMyAppSchemeSingleQuoteColor As Color
    Private mMyAppSchemeDoubleQuoteColor As Color
    Private mMyAppSchemeSingleLineColor As Color
    Private mMyAppSchemeMultiLineColor As Color
    Private mMyAppSchemeSearchTextColor As Color
    Private mMyAppSchemeKeywordsColor As Color
    Private mMyAppSchemeSQLBackColor As Color
    ''' <summary>
    ''' Held by reference, and CloseMe compares it with IsNot. A font picked anew in the dialog
    ''' therefore counts as a change even when its face and size match the old one.
    ''' </summary>
    Private mMyAppSchemeSQLFont As Font

    Private Sub ButClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButClose.Click
        CloseMe()
    End Sub

    ''' <summary>
    ''' Compares every working field with its FrmDBGet counterpart, colors by value and the font by
    ''' reference. Right after Apply all of them match, so the form closes without asking. Otherwise
    ''' Yes closes and discards the edits, while No keeps the form open with the edits intact.
    ''' </summary>
    Private Sub CloseMe()
        If mMyAppSchemeGradiantBeginColor <> FrmDBGet.gNewAppSchemeGradientBeginColor Or _
           mMyAppSchemeGradiantEndColor <> FrmDBGet.gNewAppSchemeGradientEndColor Or _
           mMyAppSchemeColor <> FrmDBGet.gNewAppSchemeColor Or _
           mMyAppInfoViewColor <> FrmDBGet.gNewAppInfoViewColor Or _
           FrmDBGet.gNewAppSchemeTextColor <> mMyAppSchemeTextColor Or _
           FrmDBGet.gNewAppSchemeSingleQuoteColor <> mMyAppSchemeSingleQuoteColor Or _
           FrmDBGet.gNewAppSchemeDoubleQuoteColor <> mMyAppSchemeDoubleQuoteColor Or _
           FrmDBGet.gNewAppSchemeSingleLineColor <> mMyAppSchemeSingleLineColor Or _
           FrmDBGet.gNewAppSchemeMultiLineColor <> mMyAppSchemeMultiLineColor Or _
           FrmDBGet.gNewAppSchemeSearchTextColor <> mMyAppSchemeSearchTextColor Or _
           FrmDBGet.gNewAppSchemeKeywordsColor <> mMyAppSchemeKeywordsColor Or _
           FrmDBGet.gNewAppSchemeSQLBackColor <> mMyAppSchemeSQLBackColor Or _
           FrmDBGet.gNewAppSchemeSQLFont IsNot mMyAppSchemeSQLFont Then
            If MessageBox.Show("Are you sure you want to close without applying the new scheme ?", _
                                gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                                Windows.Forms.DialogResult.Yes Then
                Close()
            End If
        Else
            Close()
        End If
    End Sub

    Private Sub ButApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButApply.Click
        ' All gNew* values are written before ApplyColorScheme runs, so it sees the complete new
        ' scheme. The form stays open afterwards for further edits.
        FrmDBGet.gNewAppSchemeGradientBeginColor = mMyAppSchemeGradiantBeginColor
        FrmDBGet.gNewAppSchemeGradientEndColor = mMyAppSchemeGradiantEndColor
        FrmDBGet.gNewAppSchemeColor = mMyAppSchemeColor
        FrmDBGet.gNewAppInfoViewColor = mMyAppInfoViewColor

        FrmDBGet.gNewAppSchemeTextColor = mMyAppSchemeTextColor
        FrmDBGet.gNewAppSchemeSingleQuoteColor = mMyAppSchemeSingleQuoteColor
        FrmDBGet.gNewAppSchemeDoubleQuoteColor = mMyAppSchemeDoubleQuoteColor
        FrmDBGet.gNewAppSchemeSingleLineColor = mMyAppSchemeSingleLineColor
        FrmDBGet.gNewAppSchemeMultiLineColor = mMyAppSchemeMultiLineColor
        FrmDBGet.gNewAppSchemeSearchTextColor = mMyAppSchemeSearchTextColor
        FrmDBGet.gNewAppSchemeKeywordsColor = mMyAppSchemeKeywordsColor
        FrmDBGet.gNewAppSchemeSQLBackColor = mMyAppSchemeSQLBackColor
        FrmDBGet.gNewAppSchemeSQLFont = mMyAppSchemeSQLFont

        FrmDBGet.ApplyColorScheme()
    End Sub

    Private Sub ButReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReset.Click

        ' Loads the gDef* defaults into the working copy only; FrmDBGet is untouched until Apply.
        ' Closing right after Reset prompts whenever the defaults differ from the current scheme.
        mMyAppSchemeGradiantBeginColor = FrmDBGet.gDefAppSchemeGradientBeginColor
        mMyAppSchemeGradiantEndColor = FrmDBGet.gDefAppSchemeGradientEndColor
        mMyAppSchemeColor = FrmDBGet.gDefAppSchemeColor
        mMyAppInfoViewColor = FrmDBGet.gDefAppInfoViewColor
        mMyAppSchemeTextColor = FrmDBGet.gDefAppSchemeTextColor
        mMyAppSchemeSingleQuoteColor = FrmDBGet.gDefAppSchemeSingleQuoteColor
        mMyAppSchemeDoubleQuoteColor = FrmDBGet.gDefAppSchemeDoubleQuoteColor
        mMyAppSchemeSingleLineColor = FrmDBGet.gDefAppSchemeSingleLineColor
        mMyAppSchemeMultiLineColor = FrmDBGet.gDefAppSchemeMultiLineColor
        mMyAppSchemeSearchTextColor = FrmDBGet.gDefAppSchemeSearchTextColor
        mMyAppSchemeKeywordsColor = FrmDBGet.gDefAppSchemeKeywordsColor
        mMyAppSchemeSQLBackColor = FrmDBGet.gDefAppSchemeSQLBackColor
        mMyAppSchemeSQLFont = FrmDBGet.gDefAppSchemeSQLFont

        ' Repaints the swatches so the reset shows at once.
        SetLabelColors()

    End Sub

    Private Sub FrmColorScheme_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through the same unapplied-changes check as the Close button.
        If e.KeyCode = Keys.Escape Then
            CloseMe()
        End If
    End Sub

    Private Sub FrmColorScheme_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeds the working copy from the current scheme. SetLabelColors at the end reads these
        ' fields, so they must be filled first.
        mMyAppSchemeGradiantBeginColor = FrmDBGet.gNewAppSchemeGradientBeginColor
        mMyAppSchemeGradiantEndColor = FrmDBGet.gNewAppSchemeGradientEndColor
        mMyAppSchemeColor = FrmDBGet.gNewAppSchemeColor
        mMyAppInfoViewColor = FrmDBGet.gNewAppInfoViewColor
        mMyAppSchemeTextColor = FrmDBGet.gNewAppSchemeTextColor
        mMyAppSchemeSingleQuoteColor = FrmDBGet.gNewAppSchemeSingleQuoteColor
        mMyAppSchemeDoubleQuoteColor = FrmDBGet.gNewAppSchemeDoubleQuoteColor
        mMyAppSchemeSingleLineColor = FrmDBGet.gNewAppSchemeSingleLineColor
        mMyAppSchemeMultiLineColor = FrmDBGet.gNewAppSchemeMultiLineColor
        mMyAppSchemeSearchTextColor = FrmDBGet.gNewAppSchemeSearchTextColor
        mMyAppSchemeKeywordsColor = FrmDBGet.gNewAppSchemeKeywordsColor
        mMyAppSchemeSQLBackColor = FrmDBGet.gNewAppSchemeSQLBackColor
        mMyAppSchemeSQLFont = FrmDBGet.gNewAppSchemeSQLFont

        'This is stupid but really makes it easy to set text in the designer equal to the
        'color of that window element, thus instantly showing you the window scheme.
        LblBeginGradient.Text = ""
        LblEndGradient.Text = ""
        LblAppSchemeColor.Text = ""
        LblInfoView.Text = ""
        LblKeywords.Text = ""
        LblSingleQuote.Text = ""
        LblDoubleQuote.Text = ""
        LblSingleLine.Text = ""
        LblMultiLine.Text = ""
        LblSearchText.Text = ""
        LblSQLText.Text = ""
        LblSQLBackColor.Text = ""
        ' SetLabelColors overwrites this with the font's text form, so only the color labels stay
        ' blank.
        LblSQLFont.Text = ""

        SetLabelColors()

    End Sub

    ''' <summary>
    ''' Takes the field ByRef, so an accepted color lands directly in whichever m* field the calling
    ''' button passed. The dialog is not preset to that field's current color. Cancel leaves the
    ''' field untouched, but focus still moves to Apply.
    ''' </summary>
    Private Sub ShowColorDialog(ByRef cColorScheme As System.Drawing.Color)
        Dim MyColorDialog As New System.Windows.Forms.ColorDialog

        If MyColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            cColorScheme = MyColorDialog.Color

            ' Runs after every accepted pick, including the gradient, scheme and info-view colors.
            ' It is handed all eight SQL-text color fields, whichever one changed.
            AdjustSingleColor(mMyAppSchemeKeywordsColor, mMyAppSchemeSingleQuoteColor, _
                mMyAppSchemeDoubleQuoteColor, mMyAppSchemeSingleLineColor, _
                mMyAppSchemeMultiLineColor, mMyAppSchemeSearchTextColor, _
                mMyAppSchemeTextColor, mMyAppSchemeSQLBackColor)

            ' Repaints all swatches, so anything AdjustSingleColor changed is shown too.
            SetLabelColors()

        End If
        ButApply.Focus()
    End Sub

    Private Sub ButSchemeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSchemeColor.Click
        ShowColorDialog(mMyAppSchemeColor)
    End Sub

    Private Sub ButBeginGradient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBeginGradient.Click
        ShowColorDialog(mMyAppSchemeGradiantBeginColor)
    End Sub

    Private Sub ButEndGradient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEndGradient.Click
        ShowColorDialog(mMyAppSchemeGradiantEndColor)
    End Sub

    Private Sub ButInfoView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButInfoView.Click
        ShowColorDialog(mMyAppInfoViewColor)
    End Sub

    Private Sub ButKeywords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButKeywords.Click
        ShowColorDialog(mMyAppSchemeKeywordsColor)
    End Sub

    Private Sub ButSingleQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSingleQuote.Click
        ShowColorDialog(mMyAppSchemeSingleQuoteColor)
    End Sub

    Private Sub ButDoubleQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDoubleQuote.Click
        ShowColorDialog(mMyAppSchemeDoubleQuoteColor)
    End Sub

    Private Sub ButSingleLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSingleLine.Click
        ShowColorDialog(mMyAppSchemeSingleLineColor)
    End Sub

    Private Sub ButMultiLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButMultiLine.Click
        ShowColorDialog(mMyAppSchemeMultiLineColor)
    End Sub

    Private Sub ButSearchText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearchText.Click
        ShowColorDialog(mMyAppSchemeSearchTextColor)
    End Sub

    ''' <summary>
    ''' This button edits mMyAppSchemeTextColor, the field that Apply and CloseMe pair with
    ''' gNewAppSchemeTextColor.
    ''' </summary>
    Private Sub ButSQLText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSQLText.Click
        ShowColorDialog(mMyAppSchemeTextColor)
    End Sub

    Private Sub ButSQLBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSQLBackColor.Click
        ShowColorDialog(mMyAppSchemeSQLBackColor)
    End Sub

    Private Sub ButSQLFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSQLFont.Click
        Dim MyFontDialog As New System.Windows.Forms.FontDialog

        ' Sizes are limited to 8 through 16 points and the effects options are hidden. The dialog
        ' opens on the current working font.
        With MyFontDialog
            .FontMustExist = True
            .MinSize = 8
            .MaxSize = 16
            .ShowEffects = False
            .Font = mMyAppSchemeSQLFont
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                mMyAppSchemeSQLFont = .Font
                ' Only the font label is refreshed here, since no color changed. Cancel keeps the
                ' previous font object.
                LblSQLFont.Text = FontTypeConvert.ConvertToString(mMyAppSchemeSQLFont)
            End If
        End With
        ButApply.Focus()
    End Sub

    ''' <summary>
    ''' Shows each working value on its label: colors as the label's BackColor and the SQL font as
    ''' its string form from FontTypeConvert. It reads only the m* fields, so it must run after they
    ''' are set and again after any change made outside the font dialog.
    ''' </summary>
    Private Sub SetLabelColors()

        LblKeywords.BackColor = mMyAppSchemeKeywordsColor
        LblSingleQuote.BackColor = mMyAppSchemeSingleQuoteColor
        LblDoubleQuote.BackColor = mMyAppSchemeDoubleQuoteColor
        LblSingleLine.BackColor = mMyAppSchemeSingleLineColor
        LblMultiLine.BackColor = mMyAppSchemeMultiLineColor
        LblSearchText.BackColor = mMyAppSchemeSearchTextColor
        LblSQLText.BackColor = mMyAppSchemeTextColor
        LblSQLBackColor.BackColor = mMyAppSchemeSQLBackColor
        LblSQLFont.Text = FontTypeConvert.ConvertToString(mMyAppSchemeSQLFont)
        LblBeginGradient.BackColor = mMyAppSchemeGradiantBeginColor
        LblEndGradient.BackColor = mMyAppSchemeGradiantEndColor
        LblAppSchemeColor.BackColor = mMyAppSchemeColor
        LblInfoView.BackColor = mMyAppInfoViewColor

    End Sub

End Class
End Namespace
