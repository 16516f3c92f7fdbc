Namespace SydeNo
Partial Class FrmDBConnect
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmdConnect As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabCon As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TxtPass As System.Windows.Forms.TextBox
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents TxtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents LblPass As System.Windows.Forms.Label
    Friend WithEvents LblUser As System.Windows.Forms.Label
    Friend WithEvents LblDatabase As System.Windows.Forms.Label
    Friend WithEvents CmbServer As System.Windows.Forms.ComboBox
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents TxtOraHost As System.Windows.Forms.TextBox
    Friend WithEvents TxtOraPass As System.Windows.Forms.TextBox
    Friend WithEvents TxtOraUser As System.Windows.Forms.TextBox
    Friend WithEvents LblOraHost As System.Windows.Forms.Label
    Friend WithEvents LblOraPass As System.Windows.Forms.Label
    Friend WithEvents LblOraUser As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TxtOraService As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtOraPort As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChkRemember As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtSQLPort As System.Windows.Forms.TextBox
    Friend WithEvents TxtSQLPass As System.Windows.Forms.TextBox
    Friend WithEvents TxtSQLUser As System.Windows.Forms.TextBox
    Friend WithEvents TxtSQLDataSource As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtSQLDB As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtSQLHost As System.Windows.Forms.TextBox
    Friend WithEvents TxtServer As System.Windows.Forms.TextBox
    Friend WithEvents CmbOraServer As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ChkMaskPass As System.Windows.Forms.CheckBox
    Friend WithEvents TxtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents LblTimeOut As System.Windows.Forms.Label
    Friend WithEvents TxtOraTimeout As System.Windows.Forms.TextBox
    Friend WithEvents LblOraTimeout As System.Windows.Forms.Label
    Friend WithEvents TxtSQLTimeout As System.Windows.Forms.TextBox
    Friend WithEvents LblSQLTimeout As System.Windows.Forms.Label
    Friend WithEvents LblSeconds As System.Windows.Forms.Label
    Friend WithEvents LblOraSeconds As System.Windows.Forms.Label
    Friend WithEvents LblSQLSeconds As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents LblDB2Seconds As System.Windows.Forms.Label
End Class
End Namespace
