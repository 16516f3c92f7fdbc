Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAboutDBGet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAboutDBGet))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PicLogo = New System.Windows.Forms.PictureBox
        Me.LblLicenseTerms = New System.Windows.Forms.Label
        Me.LblRegister = New System.Windows.Forms.Label
        Me.LblDescription = New System.Windows.Forms.Label
        Me.LblHomePage = New System.Windows.Forms.Label
        Me.LblSupportEmail = New System.Windows.Forms.Label
        Me.LblWebPage = New System.Windows.Forms.Label
        Me.LblSupport = New System.Windows.Forms.Label
        Me.LblLicense = New System.Windows.Forms.Label
        Me.LblCopyright = New System.Windows.Forms.Label
        Me.LblVersion = New System.Windows.Forms.Label
        Me.LblProductName = New System.Windows.Forms.Label
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1500
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.PicLogo)
        Me.GroupBox1.Controls.Add(Me.LblLicenseTerms)
        Me.GroupBox1.Controls.Add(Me.LblRegister)
        Me.GroupBox1.Controls.Add(Me.LblDescription)
        Me.GroupBox1.Controls.Add(Me.LblHomePage)
        Me.GroupBox1.Controls.Add(Me.LblSupportEmail)
        Me.GroupBox1.Controls.Add(Me.LblWebPage)
        Me.GroupBox1.Controls.Add(Me.LblSupport)
        Me.GroupBox1.Controls.Add(Me.LblLicense)
        Me.GroupBox1.Controls.Add(Me.LblCopyright)
        Me.GroupBox1.Controls.Add(Me.LblVersion)
        Me.GroupBox1.Controls.Add(Me.LblProductName)
        Me.GroupBox1.Controls.Add(Me.LogoPictureBox)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(5, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(486, 236)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'PicLogo
        '
        Me.PicLogo.Image = CType(resources.GetObject("PicLogo.Image"), System.Drawing.Image)
        Me.PicLogo.Location = New System.Drawing.Point(175, 18)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(302, 76)
        Me.PicLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLogo.TabIndex = 23
        Me.PicLogo.TabStop = False
        '
        'LblLicenseTerms
        '
        Me.LblLicenseTerms.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LblLicenseTerms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLicenseTerms.ForeColor = System.Drawing.Color.Red
        Me.LblLicenseTerms.Location = New System.Drawing.Point(173, 212)
        Me.LblLicenseTerms.Name = "LblLicenseTerms"
        Me.LblLicenseTerms.Size = New System.Drawing.Size(306, 17)
        Me.LblLicenseTerms.TabIndex = 22
        Me.LblLicenseTerms.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblRegister
        '
        Me.LblRegister.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LblRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRegister.ForeColor = System.Drawing.Color.Red
        Me.LblRegister.Location = New System.Drawing.Point(173, 193)
        Me.LblRegister.Name = "LblRegister"
        Me.LblRegister.Size = New System.Drawing.Size(306, 17)
        Me.LblRegister.TabIndex = 21
        Me.LblRegister.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblDescription
        '
        Me.LblDescription.BackColor = System.Drawing.Color.Lavender
        Me.LblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescription.ForeColor = System.Drawing.Color.Black
        Me.LblDescription.Location = New System.Drawing.Point(175, 81)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(302, 44)
        Me.LblDescription.TabIndex = 20
        Me.LblDescription.Text = "Description"
        Me.LblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHomePage
        '
        Me.LblHomePage.AutoSize = True
        Me.LblHomePage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHomePage.ForeColor = System.Drawing.Color.Blue
        Me.LblHomePage.Location = New System.Drawing.Point(249, 147)
        Me.LblHomePage.Name = "LblHomePage"
        Me.LblHomePage.Size = New System.Drawing.Size(186, 13)
        Me.LblHomePage.TabIndex = 19
        Me.LblHomePage.Text = "http://projects.example/tool"
        Me.LblHomePage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSupportEmail
        '
        Me.LblSupportEmail.AutoSize = True
        Me.LblSupportEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSupportEmail.ForeColor = System.Drawing.Color.Blue
        Me.LblSupportEmail.Location = New System.Drawing.Point(249, 129)
        Me.LblSupportEmail.Name = "LblSupportEmail"
        Me.LblSupportEmail.Size = New System.Drawing.Size(97, 13)
        Me.LblSupportEmail.TabIndex = 18
        Me.LblSupportEmail.Text = "support@mail.example"
        Me.LblSupportEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWebPage
        '
        Me.LblWebPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWebPage.ForeColor = System.Drawing.Color.Black
        Me.LblWebPage.Location = New System.Drawing.Point(173, 149)
        Me.LblWebPage.Name = "LblWebPage"
        Me.LblWebPage.Size = New System.Drawing.Size(79, 15)
        Me.LblWebPage.TabIndex = 17
        Me.LblWebPage.Text = "Home Page :"
        Me.LblWebPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSupport
        '
        Me.LblSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSupport.ForeColor = System.Drawing.Color.Black
        Me.LblSupport.Location = New System.Drawing.Point(173, 131)
        Me.LblSupport.Name = "LblSupport"
        Me.LblSupport.Size = New System.Drawing.Size(79, 15)
        Me.LblSupport.TabIndex = 16
        Me.LblSupport.Text = "Tech Support :"
        Me.LblSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblLicense
        '
        Me.LblLicense.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLicense.ForeColor = System.Drawing.Color.Black
        Me.LblLicense.Location = New System.Drawing.Point(173, 174)
        Me.LblLicense.Name = "LblLicense"
        Me.LblLicense.Size = New System.Drawing.Size(306, 17)
        Me.LblLicense.TabIndex = 13
        Me.LblLicense.Text = "License"
        Me.LblLicense.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCopyright
        '
        Me.LblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCopyright.ForeColor = System.Drawing.Color.Black
        Me.LblCopyright.Location = New System.Drawing.Point(175, 46)
        Me.LblCopyright.Name = "LblCopyright"
        Me.LblCopyright.Size = New System.Drawing.Size(302, 24)
        Me.LblCopyright.TabIndex = 12
        Me.LblCopyright.Text = "Copyright"
        Me.LblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVersion
        '
        Me.LblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersion.ForeColor = System.Drawing.Color.Black
        Me.LblVersion.Location = New System.Drawing.Point(243, 22)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(69, 24)
        Me.LblVersion.TabIndex = 11
        Me.LblVersion.Text = "v 4.0.2.0"
        Me.LblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProductName
        '
        Me.LblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProductName.ForeColor = System.Drawing.Color.Crimson
        Me.LblProductName.Location = New System.Drawing.Point(175, 20)
        Me.LblProductName.Name = "LblProductName"
        Me.LblProductName.Size = New System.Drawing.Size(66, 27)
        Me.LblProductName.TabIndex = 10
        Me.LblProductName.Text = "DBGet"
        Me.LblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.LogoPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(6, 12)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(162, 217)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 6
        Me.LogoPictureBox.TabStop = False
        '
        'FrmAboutDBGet
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(496, 242)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAboutDBGet"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " AboutDBGet"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents LblProductName As System.Windows.Forms.Label
    Friend WithEvents LblCopyright As System.Windows.Forms.Label
    Friend WithEvents LblLicense As System.Windows.Forms.Label
    Friend WithEvents LblWebPage As System.Windows.Forms.Label
    Friend WithEvents LblSupport As System.Windows.Forms.Label
    Friend WithEvents LblHomePage As System.Windows.Forms.Label
    Friend WithEvents LblSupportEmail As System.Windows.Forms.Label
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents LblLicenseTerms As System.Windows.Forms.Label
    Friend WithEvents LblRegister As System.Windows.Forms.Label
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
End Class
End Namespace
