Namespace SydeNo
Partial Class FrmDBConnect
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDBConnect))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabCon = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.LblSeconds = New System.Windows.Forms.Label()
        Me.TxtTimeout = New System.Windows.Forms.TextBox()
        Me.LblTimeOut = New System.Windows.Forms.Label()
        Me.TxtServer = New System.Windows.Forms.TextBox()
        Me.TxtPass = New System.Windows.Forms.TextBox()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.TxtDatabase = New System.Windows.Forms.TextBox()
        Me.LblPass = New System.Windows.Forms.Label()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.LblDatabase = New System.Windows.Forms.Label()
        Me.CmbServer = New System.Windows.Forms.ComboBox()
        Me.LblServer = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LblOraSeconds = New System.Windows.Forms.Label()
        Me.TxtOraTimeout = New System.Windows.Forms.TextBox()
        Me.LblOraTimeout = New System.Windows.Forms.Label()
        Me.CmbOraServer = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtOraService = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtOraPort = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtOraHost = New System.Windows.Forms.TextBox()
        Me.TxtOraPass = New System.Windows.Forms.TextBox()
        Me.TxtOraUser = New System.Windows.Forms.TextBox()
        Me.LblOraHost = New System.Windows.Forms.Label()
        Me.LblOraPass = New System.Windows.Forms.Label()
        Me.LblOraUser = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LblSQLSeconds = New System.Windows.Forms.Label()
        Me.TxtSQLTimeout = New System.Windows.Forms.TextBox()
        Me.LblSQLTimeout = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtSQLHost = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtSQLDB = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtSQLPort = New System.Windows.Forms.TextBox()
        Me.TxtSQLPass = New System.Windows.Forms.TextBox()
        Me.TxtSQLUser = New System.Windows.Forms.TextBox()
        Me.TxtSQLDataSource = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtDB2Host = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtDB2Database = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtDB2Port = New System.Windows.Forms.TextBox()
        Me.LblDB2Seconds = New System.Windows.Forms.Label()
        Me.TxtDB2Timeout = New System.Windows.Forms.TextBox()
        Me.LblDB2Timeout = New System.Windows.Forms.Label()
        Me.TxtDB2Pass = New System.Windows.Forms.TextBox()
        Me.TxtDB2User = New System.Windows.Forms.TextBox()
        Me.LblDB2Pass = New System.Windows.Forms.Label()
        Me.LblDB2User = New System.Windows.Forms.Label()
        Me.ChkRemember = New System.Windows.Forms.CheckBox()
        Me.ChkMaskPass = New System.Windows.Forms.CheckBox()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdConnect = New System.Windows.Forms.Button()
        Me.ChkSQLWinAuth = New System.Windows.Forms.CheckBox()
        Me.TabCon.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "ServerConnect.gif")
        '
        'TabCon
        '
        Me.TabCon.Controls.Add(Me.TabPage1)
        Me.TabCon.Controls.Add(Me.TabPage2)
        Me.TabCon.Controls.Add(Me.TabPage3)
        Me.TabCon.Controls.Add(Me.TabPage4)
        Me.TabCon.Location = New System.Drawing.Point(3, 5)
        Me.TabCon.Name = "TabCon"
        Me.TabCon.SelectedIndex = 0
        Me.TabCon.Size = New System.Drawing.Size(342, 187)
        Me.TabCon.TabIndex = 7
        Me.TabCon.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.LblSeconds)
        Me.TabPage1.Controls.Add(Me.TxtTimeout)
        Me.TabPage1.Controls.Add(Me.LblTimeOut)
        Me.TabPage1.Controls.Add(Me.TxtServer)
        Me.TabPage1.Controls.Add(Me.TxtPass)
        Me.TabPage1.Controls.Add(Me.TxtUser)
        Me.TabPage1.Controls.Add(Me.TxtDatabase)
        Me.TabPage1.Controls.Add(Me.LblPass)
        Me.TabPage1.Controls.Add(Me.LblUser)
        Me.TabPage1.Controls.Add(Me.LblDatabase)
        Me.TabPage1.Controls.Add(Me.CmbServer)
        Me.TabPage1.Controls.Add(Me.LblServer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(334, 161)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Sybase"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'LblSeconds
        '
        Me.LblSeconds.AutoSize = True
        Me.LblSeconds.Location = New System.Drawing.Point(265, 131)
        Me.LblSeconds.Name = "LblSeconds"
        Me.LblSeconds.Size = New System.Drawing.Size(49, 13)
        Me.LblSeconds.TabIndex = 15
        Me.LblSeconds.Text = "Seconds"
        '
        'TxtTimeout
        '
        Me.TxtTimeout.Location = New System.Drawing.Point(66, 127)
        Me.TxtTimeout.Name = "TxtTimeout"
        Me.TxtTimeout.Size = New System.Drawing.Size(194, 20)
        Me.TxtTimeout.TabIndex = 5
        '
        'LblTimeOut
        '
        Me.LblTimeOut.AutoSize = True
        Me.LblTimeOut.Location = New System.Drawing.Point(14, 130)
        Me.LblTimeOut.Name = "LblTimeOut"
        Me.LblTimeOut.Size = New System.Drawing.Size(51, 13)
        Me.LblTimeOut.TabIndex = 14
        Me.LblTimeOut.Text = "Timeout :"
        '
        'TxtServer
        '
        Me.TxtServer.BackColor = System.Drawing.SystemColors.MenuBar
        Me.TxtServer.ForeColor = System.Drawing.Color.Blue
        Me.TxtServer.Location = New System.Drawing.Point(66, 39)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.ReadOnly = True
        Me.TxtServer.Size = New System.Drawing.Size(250, 20)
        Me.TxtServer.TabIndex = 1
        Me.TxtServer.Text = "Test"
        '
        'TxtPass
        '
        Me.TxtPass.Location = New System.Drawing.Point(66, 83)
        Me.TxtPass.Name = "TxtPass"
        Me.TxtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPass.Size = New System.Drawing.Size(250, 20)
        Me.TxtPass.TabIndex = 3
        '
        'TxtUser
        '
        Me.TxtUser.Location = New System.Drawing.Point(66, 61)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(250, 20)
        Me.TxtUser.TabIndex = 2
        '
        'TxtDatabase
        '
        Me.TxtDatabase.Location = New System.Drawing.Point(66, 105)
        Me.TxtDatabase.Name = "TxtDatabase"
        Me.TxtDatabase.Size = New System.Drawing.Size(250, 20)
        Me.TxtDatabase.TabIndex = 4
        '
        'LblPass
        '
        Me.LblPass.AutoSize = True
        Me.LblPass.Location = New System.Drawing.Point(6, 86)
        Me.LblPass.Name = "LblPass"
        Me.LblPass.Size = New System.Drawing.Size(59, 13)
        Me.LblPass.TabIndex = 12
        Me.LblPass.Text = "Password :"
        '
        'LblUser
        '
        Me.LblUser.AutoSize = True
        Me.LblUser.Location = New System.Drawing.Point(16, 64)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.Size = New System.Drawing.Size(49, 13)
        Me.LblUser.TabIndex = 9
        Me.LblUser.Text = "User ID :"
        '
        'LblDatabase
        '
        Me.LblDatabase.AutoEllipsis = True
        Me.LblDatabase.AutoSize = True
        Me.LblDatabase.Location = New System.Drawing.Point(7, 108)
        Me.LblDatabase.Name = "LblDatabase"
        Me.LblDatabase.Size = New System.Drawing.Size(58, 13)
        Me.LblDatabase.TabIndex = 7
        Me.LblDatabase.Text = "DB  (opt.) :"
        '
        'CmbServer
        '
        Me.CmbServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbServer.FormattingEnabled = True
        Me.CmbServer.Location = New System.Drawing.Point(66, 16)
        Me.CmbServer.Name = "CmbServer"
        Me.CmbServer.Size = New System.Drawing.Size(250, 21)
        Me.CmbServer.TabIndex = 0
        '
        'LblServer
        '
        Me.LblServer.AutoSize = True
        Me.LblServer.Location = New System.Drawing.Point(21, 20)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(44, 13)
        Me.LblServer.TabIndex = 5
        Me.LblServer.Text = "Server :"
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.LblOraSeconds)
        Me.TabPage2.Controls.Add(Me.TxtOraTimeout)
        Me.TabPage2.Controls.Add(Me.LblOraTimeout)
        Me.TabPage2.Controls.Add(Me.CmbOraServer)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.TxtOraService)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.TxtOraPort)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.TxtOraHost)
        Me.TabPage2.Controls.Add(Me.TxtOraPass)
        Me.TabPage2.Controls.Add(Me.TxtOraUser)
        Me.TabPage2.Controls.Add(Me.LblOraHost)
        Me.TabPage2.Controls.Add(Me.LblOraPass)
        Me.TabPage2.Controls.Add(Me.LblOraUser)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(334, 161)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Oracle"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LblOraSeconds
        '
        Me.LblOraSeconds.AutoSize = True
        Me.LblOraSeconds.Location = New System.Drawing.Point(254, 134)
        Me.LblOraSeconds.Name = "LblOraSeconds"
        Me.LblOraSeconds.Size = New System.Drawing.Size(49, 13)
        Me.LblOraSeconds.TabIndex = 27
        Me.LblOraSeconds.Text = "Seconds"
        '
        'TxtOraTimeout
        '
        Me.TxtOraTimeout.Location = New System.Drawing.Point(92, 130)
        Me.TxtOraTimeout.Name = "TxtOraTimeout"
        Me.TxtOraTimeout.Size = New System.Drawing.Size(155, 20)
        Me.TxtOraTimeout.TabIndex = 19
        '
        'LblOraTimeout
        '
        Me.LblOraTimeout.AutoSize = True
        Me.LblOraTimeout.Location = New System.Drawing.Point(39, 133)
        Me.LblOraTimeout.Name = "LblOraTimeout"
        Me.LblOraTimeout.Size = New System.Drawing.Size(51, 13)
        Me.LblOraTimeout.TabIndex = 26
        Me.LblOraTimeout.Text = "Timeout :"
        '
        'CmbOraServer
        '
        Me.CmbOraServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbOraServer.FormattingEnabled = True
        Me.CmbOraServer.Location = New System.Drawing.Point(92, 61)
        Me.CmbOraServer.Name = "CmbOraServer"
        Me.CmbOraServer.Size = New System.Drawing.Size(225, 21)
        Me.CmbOraServer.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "TNSNames :"
        '
        'TxtOraService
        '
        Me.TxtOraService.Location = New System.Drawing.Point(92, 107)
        Me.TxtOraService.Name = "TxtOraService"
        Me.TxtOraService.Size = New System.Drawing.Size(113, 20)
        Me.TxtOraService.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Service / SID :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtOraPort
        '
        Me.TxtOraPort.Location = New System.Drawing.Point(246, 108)
        Me.TxtOraPort.Name = "TxtOraPort"
        Me.TxtOraPort.Size = New System.Drawing.Size(70, 20)
        Me.TxtOraPort.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(211, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Port :"
        '
        'TxtOraHost
        '
        Me.TxtOraHost.Location = New System.Drawing.Point(92, 85)
        Me.TxtOraHost.Name = "TxtOraHost"
        Me.TxtOraHost.Size = New System.Drawing.Size(224, 20)
        Me.TxtOraHost.TabIndex = 16
        '
        'TxtOraPass
        '
        Me.TxtOraPass.Location = New System.Drawing.Point(92, 38)
        Me.TxtOraPass.Name = "TxtOraPass"
        Me.TxtOraPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtOraPass.Size = New System.Drawing.Size(224, 20)
        Me.TxtOraPass.TabIndex = 14
        '
        'TxtOraUser
        '
        Me.TxtOraUser.Location = New System.Drawing.Point(92, 15)
        Me.TxtOraUser.Name = "TxtOraUser"
        Me.TxtOraUser.Size = New System.Drawing.Size(224, 20)
        Me.TxtOraUser.TabIndex = 13
        '
        'LblOraHost
        '
        Me.LblOraHost.AutoSize = True
        Me.LblOraHost.Location = New System.Drawing.Point(55, 88)
        Me.LblOraHost.Name = "LblOraHost"
        Me.LblOraHost.Size = New System.Drawing.Size(35, 13)
        Me.LblOraHost.TabIndex = 18
        Me.LblOraHost.Text = "Host :"
        '
        'LblOraPass
        '
        Me.LblOraPass.AutoSize = True
        Me.LblOraPass.Location = New System.Drawing.Point(31, 41)
        Me.LblOraPass.Name = "LblOraPass"
        Me.LblOraPass.Size = New System.Drawing.Size(59, 13)
        Me.LblOraPass.TabIndex = 17
        Me.LblOraPass.Text = "Password :"
        '
        'LblOraUser
        '
        Me.LblOraUser.AutoSize = True
        Me.LblOraUser.Location = New System.Drawing.Point(41, 18)
        Me.LblOraUser.Name = "LblOraUser"
        Me.LblOraUser.Size = New System.Drawing.Size(49, 13)
        Me.LblOraUser.TabIndex = 16
        Me.LblOraUser.Text = "User ID :"
        '
        'TabPage3
        '
        Me.TabPage3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage3.Controls.Add(Me.ChkSQLWinAuth)
        Me.TabPage3.Controls.Add(Me.LblSQLSeconds)
        Me.TabPage3.Controls.Add(Me.TxtSQLTimeout)
        Me.TabPage3.Controls.Add(Me.LblSQLTimeout)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.TxtSQLHost)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.TxtSQLDB)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.TxtSQLPort)
        Me.TabPage3.Controls.Add(Me.TxtSQLPass)
        Me.TabPage3.Controls.Add(Me.TxtSQLUser)
        Me.TabPage3.Controls.Add(Me.TxtSQLDataSource)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(334, 161)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "SQLServer"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'LblSQLSeconds
        '
        Me.LblSQLSeconds.AutoSize = True
        Me.LblSQLSeconds.Location = New System.Drawing.Point(268, 133)
        Me.LblSQLSeconds.Name = "LblSQLSeconds"
        Me.LblSQLSeconds.Size = New System.Drawing.Size(49, 13)
        Me.LblSQLSeconds.TabIndex = 35
        Me.LblSQLSeconds.Text = "Seconds"
        '
        'TxtSQLTimeout
        '
        Me.TxtSQLTimeout.Location = New System.Drawing.Point(83, 129)
        Me.TxtSQLTimeout.Name = "TxtSQLTimeout"
        Me.TxtSQLTimeout.Size = New System.Drawing.Size(181, 20)
        Me.TxtSQLTimeout.TabIndex = 26
        '
        'LblSQLTimeout
        '
        Me.LblSQLTimeout.AutoSize = True
        Me.LblSQLTimeout.Location = New System.Drawing.Point(31, 132)
        Me.LblSQLTimeout.Name = "LblSQLTimeout"
        Me.LblSQLTimeout.Size = New System.Drawing.Size(51, 13)
        Me.LblSQLTimeout.TabIndex = 34
        Me.LblSQLTimeout.Text = "Timeout :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(47, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Host :"
        '
        'TxtSQLHost
        '
        Me.TxtSQLHost.Location = New System.Drawing.Point(83, 14)
        Me.TxtSQLHost.Name = "TxtSQLHost"
        Me.TxtSQLHost.Size = New System.Drawing.Size(233, 20)
        Me.TxtSQLHost.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(158, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "DB (opt.) :"
        '
        'TxtSQLDB
        '
        Me.TxtSQLDB.Location = New System.Drawing.Point(215, 60)
        Me.TxtSQLDB.Name = "TxtSQLDB"
        Me.TxtSQLDB.Size = New System.Drawing.Size(101, 20)
        Me.TxtSQLDB.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Password :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(50, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Port :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 87)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "User ID :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Data Source :"
        '
        'TxtSQLPort
        '
        Me.TxtSQLPort.Location = New System.Drawing.Point(83, 60)
        Me.TxtSQLPort.Name = "TxtSQLPort"
        Me.TxtSQLPort.Size = New System.Drawing.Size(70, 20)
        Me.TxtSQLPort.TabIndex = 21
        '
        'TxtSQLPass
        '
        Me.TxtSQLPass.Location = New System.Drawing.Point(83, 106)
        Me.TxtSQLPass.Name = "TxtSQLPass"
        Me.TxtSQLPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSQLPass.Size = New System.Drawing.Size(158, 20)
        Me.TxtSQLPass.TabIndex = 25
        '
        'TxtSQLUser
        '
        Me.TxtSQLUser.Location = New System.Drawing.Point(83, 83)
        Me.TxtSQLUser.Name = "TxtSQLUser"
        Me.TxtSQLUser.Size = New System.Drawing.Size(158, 20)
        Me.TxtSQLUser.TabIndex = 23
        '
        'TxtSQLDataSource
        '
        Me.TxtSQLDataSource.Location = New System.Drawing.Point(83, 37)
        Me.TxtSQLDataSource.Name = "TxtSQLDataSource"
        Me.TxtSQLDataSource.Size = New System.Drawing.Size(233, 20)
        Me.TxtSQLDataSource.TabIndex = 20
        '
        'TabPage4
        '
        Me.TabPage4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.TxtDB2Host)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.TxtDB2Database)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.TxtDB2Port)
        Me.TabPage4.Controls.Add(Me.LblDB2Seconds)
        Me.TabPage4.Controls.Add(Me.TxtDB2Timeout)
        Me.TabPage4.Controls.Add(Me.LblDB2Timeout)
        Me.TabPage4.Controls.Add(Me.TxtDB2Pass)
        Me.TabPage4.Controls.Add(Me.TxtDB2User)
        Me.TabPage4.Controls.Add(Me.LblDB2Pass)
        Me.TabPage4.Controls.Add(Me.LblDB2User)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(334, 161)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "IBM DB2"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(30, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Host :"
        '
        'TxtDB2Host
        '
        Me.TxtDB2Host.Location = New System.Drawing.Point(66, 21)
        Me.TxtDB2Host.Name = "TxtDB2Host"
        Me.TxtDB2Host.Size = New System.Drawing.Size(250, 20)
        Me.TxtDB2Host.TabIndex = 14
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 49)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Database :"
        '
        'TxtDB2Database
        '
        Me.TxtDB2Database.Location = New System.Drawing.Point(66, 46)
        Me.TxtDB2Database.Name = "TxtDB2Database"
        Me.TxtDB2Database.Size = New System.Drawing.Size(136, 20)
        Me.TxtDB2Database.TabIndex = 15
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(210, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Port :"
        '
        'TxtDB2Port
        '
        Me.TxtDB2Port.Location = New System.Drawing.Point(246, 46)
        Me.TxtDB2Port.Name = "TxtDB2Port"
        Me.TxtDB2Port.Size = New System.Drawing.Size(70, 20)
        Me.TxtDB2Port.TabIndex = 16
        '
        'LblDB2Seconds
        '
        Me.LblDB2Seconds.AutoSize = True
        Me.LblDB2Seconds.Location = New System.Drawing.Point(265, 126)
        Me.LblDB2Seconds.Name = "LblDB2Seconds"
        Me.LblDB2Seconds.Size = New System.Drawing.Size(49, 13)
        Me.LblDB2Seconds.TabIndex = 27
        Me.LblDB2Seconds.Text = "Seconds"
        '
        'TxtDB2Timeout
        '
        Me.TxtDB2Timeout.Location = New System.Drawing.Point(66, 122)
        Me.TxtDB2Timeout.Name = "TxtDB2Timeout"
        Me.TxtDB2Timeout.Size = New System.Drawing.Size(194, 20)
        Me.TxtDB2Timeout.TabIndex = 19
        '
        'LblDB2Timeout
        '
        Me.LblDB2Timeout.AutoSize = True
        Me.LblDB2Timeout.Location = New System.Drawing.Point(14, 125)
        Me.LblDB2Timeout.Name = "LblDB2Timeout"
        Me.LblDB2Timeout.Size = New System.Drawing.Size(51, 13)
        Me.LblDB2Timeout.TabIndex = 26
        Me.LblDB2Timeout.Text = "Timeout :"
        '
        'TxtDB2Pass
        '
        Me.TxtDB2Pass.Location = New System.Drawing.Point(66, 97)
        Me.TxtDB2Pass.Name = "TxtDB2Pass"
        Me.TxtDB2Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtDB2Pass.Size = New System.Drawing.Size(250, 20)
        Me.TxtDB2Pass.TabIndex = 18
        '
        'TxtDB2User
        '
        Me.TxtDB2User.Location = New System.Drawing.Point(66, 72)
        Me.TxtDB2User.Name = "TxtDB2User"
        Me.TxtDB2User.Size = New System.Drawing.Size(250, 20)
        Me.TxtDB2User.TabIndex = 17
        '
        'LblDB2Pass
        '
        Me.LblDB2Pass.AutoSize = True
        Me.LblDB2Pass.Location = New System.Drawing.Point(6, 101)
        Me.LblDB2Pass.Name = "LblDB2Pass"
        Me.LblDB2Pass.Size = New System.Drawing.Size(59, 13)
        Me.LblDB2Pass.TabIndex = 24
        Me.LblDB2Pass.Text = "Password :"
        '
        'LblDB2User
        '
        Me.LblDB2User.AutoSize = True
        Me.LblDB2User.Location = New System.Drawing.Point(16, 77)
        Me.LblDB2User.Name = "LblDB2User"
        Me.LblDB2User.Size = New System.Drawing.Size(49, 13)
        Me.LblDB2User.TabIndex = 23
        Me.LblDB2User.Text = "User ID :"
        '
        'ChkRemember
        '
        Me.ChkRemember.AutoSize = True
        Me.ChkRemember.Checked = True
        Me.ChkRemember.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRemember.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRemember.ForeColor = System.Drawing.Color.Blue
        Me.ChkRemember.Location = New System.Drawing.Point(23, 198)
        Me.ChkRemember.Name = "ChkRemember"
        Me.ChkRemember.Size = New System.Drawing.Size(152, 17)
        Me.ChkRemember.TabIndex = 8
        Me.ChkRemember.Text = "Remember this connection"
        Me.ChkRemember.UseVisualStyleBackColor = True
        '
        'ChkMaskPass
        '
        Me.ChkMaskPass.AutoSize = True
        Me.ChkMaskPass.Checked = True
        Me.ChkMaskPass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMaskPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkMaskPass.ForeColor = System.Drawing.Color.Purple
        Me.ChkMaskPass.Location = New System.Drawing.Point(233, 198)
        Me.ChkMaskPass.Name = "ChkMaskPass"
        Me.ChkMaskPass.Size = New System.Drawing.Size(101, 17)
        Me.ChkMaskPass.TabIndex = 9
        Me.ChkMaskPass.Text = "Mask Password"
        Me.ChkMaskPass.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdCancel.ImageIndex = 0
        Me.CmdCancel.ImageList = Me.ImageList1
        Me.CmdCancel.Location = New System.Drawing.Point(185, 222)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(110, 26)
        Me.CmdCancel.TabIndex = 6
        Me.CmdCancel.Text = "   C&ancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'CmdConnect
        '
        Me.CmdConnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdConnect.ImageIndex = 1
        Me.CmdConnect.ImageList = Me.ImageList1
        Me.CmdConnect.Location = New System.Drawing.Point(55, 222)
        Me.CmdConnect.Name = "CmdConnect"
        Me.CmdConnect.Size = New System.Drawing.Size(110, 26)
        Me.CmdConnect.TabIndex = 5
        Me.CmdConnect.Text = "    &Connect"
        Me.CmdConnect.UseVisualStyleBackColor = True
        '
        'ChkSQLWinAuth
        '
        Me.ChkSQLWinAuth.AutoEllipsis = True
        Me.ChkSQLWinAuth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSQLWinAuth.ForeColor = System.Drawing.Color.Blue
        Me.ChkSQLWinAuth.Location = New System.Drawing.Point(248, 88)
        Me.ChkSQLWinAuth.Name = "ChkSQLWinAuth"
        Me.ChkSQLWinAuth.Size = New System.Drawing.Size(72, 32)
        Me.ChkSQLWinAuth.TabIndex = 24
        Me.ChkSQLWinAuth.Text = "Windows Authen."
        Me.ChkSQLWinAuth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSQLWinAuth.UseVisualStyleBackColor = True
        '
        'FrmDBConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(348, 264)
        Me.Controls.Add(Me.ChkMaskPass)
        Me.Controls.Add(Me.ChkRemember)
        Me.Controls.Add(Me.TabCon)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdConnect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDBConnect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Connection"
        Me.TabCon.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
