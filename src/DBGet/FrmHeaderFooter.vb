' Edits the header and footer text that FrmDBGet holds for generated DDL scripts, for Sybase,
' Oracle or SQL Server. Three flags pick the database, and they are checked in that order in both
' Load and OK, so the first flag that is True wins. Load fills the boxes from the chosen source.
' OK writes back only the text that changed, saves the settings and closes. Cancel and Escape
' close without writing anything.
Namespace DBGet
Public Class FrmHeaderFooter

    Dim mSybHeadFoot As Boolean = False
    Dim mOraHeadFoot As Boolean = False
    Dim mSQLHeadFoot As Boolean = False


    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub

    Private Sub FrmHeaderFooter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        If mSybHeadFoot = True Then
            If FrmDBGet.gDDLHeaderSybaseStrInScript <> TxtHeader.Text Then FrmDBGet.gDDLHeaderSybaseStrInScript = TxtHeader.Text
            If FrmDBGet.gDDLFooterSybaseStrInScript <> TxtFooter.Text Then FrmDBGet.gDDLFooterSybaseStrInScript = TxtFooter.Text
        ElseIf mOraHeadFoot = True Then
            ' The statements joined by the colon all belong to the single-line If. Oracle is the
            ' only branch that also writes to My.Settings, so only Oracle text is kept in the
            ' saved settings.
            If FrmDBGet.gDDLHeaderOracleStrInScript <> TxtHeader.Text Then My.Settings.OraHeader = TxtHeader.Text : FrmDBGet.gDDLHeaderOracleStrInScript = TxtHeader.Text
            If FrmDBGet.gDDLFooterOracleStrInScript <> TxtFooter.Text Then My.Settings.OraFooter = TxtFooter.Text : FrmDBGet.gDDLFooterOracleStrInScript = TxtFooter.Text
        ElseIf mSQLHeadFoot = True Then
            If FrmDBGet.gDDLHeaderSQLServStrInScript <> TxtHeader.Text Then FrmDBGet.gDDLHeaderSQLServStrInScript = TxtHeader.Text
            If FrmDBGet.gDDLFooterSQLServStrInScript <> TxtFooter.Text Then FrmDBGet.gDDLFooterSQLServStrInScript = TxtFooter.Text
        End If
        ' This runs on every OK, even when nothing changed, and the settings are reloaded right
        ' after saving.
        My.Settings.Save()
        My.Settings.Reload()
        Me.Close()
    End Sub

    Private Sub FrmHeaderFooter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TxtHeader.Text = ""
        TxtFooter.Text = ""
        ' mSybHeadFoot is still False, so setting this flag here selects the Oracle branch below.
        ' The Oracle text comes from My.Settings rather than from FrmDBGet.
        mOraHeadFoot = True
        If mSybHeadFoot = True Then
            TxtHeader.Text = FrmDBGet.gDDLHeaderSybaseStrInScript
            TxtFooter.Text = FrmDBGet.gDDLFooterSybaseStrInScript
        ElseIf mOraHeadFoot = True Then
            TxtHeader.Text = My.Settings.OraHeader
            TxtFooter.Text = My.Settings.OraFooter
        ElseIf mSQLHeadFoot = True Then
            TxtHeader.Text = FrmDBGet.gDDLHeaderSQLServStrInScript
            TxtFooter.Text = FrmDBGet.gDDLFooterSQLServStrInScript
        End If
        CloseAccess()
        ' Shows the two keyword strings held by FrmDBGet that the user may type into the header or
        ' footer.
        LblKeywords.Text = FrmDBGet.gHeadFoot_DDL_NAME + ", " + FrmDBGet.gHeadFoot_SCHEMA_NAME
        ' With focus on OK, pressing Enter clicks it.
        ButOK.Select()
        ButOK.Focus()
    End Sub
End Class
End Namespace
