Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConnAccess
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrpPassword = New System.Windows.Forms.GroupBox
        Me.TxtUser = New System.Windows.Forms.TextBox
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.TxtServer = New System.Windows.Forms.TextBox
        Me.LblUser = New System.Windows.Forms.Label
        Me.LblServer = New System.Windows.Forms.Label
        Me.LblConfirmPass = New System.Windows.Forms.Label
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.GrpPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpPassword
        '
        Me.GrpPassword.Controls.Add(Me.TxtUser)
        Me.GrpPassword.Controls.Add(Me.TxtPassword)
        Me.GrpPassword.Controls.Add(Me.TxtServer)
        Me.GrpPassword.Controls.Add(Me.LblUser)
        Me.GrpPassword.Controls.Add(Me.LblServer)
        Me.GrpPassword.Controls.Add(Me.LblConfirmPass)
        Me.GrpPassword.Location = New System.Drawing.Point(9, 3)
        Me.GrpPassword.Name = "GrpPassword"
        Me.GrpPassword.Size = New System.Drawing.Size(302, 101)
        Me.GrpPassword.TabIndex = 12
        Me.GrpPassword.TabStop = False
        '
        'TxtUser
        '
        Me.TxtUser.Location = New System.Drawing.Point(83, 39)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.ReadOnly = True
        Me.TxtUser.Size = New System.Drawing.Size(210, 20)
        Me.TxtUser.TabIndex = 2
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(83, 67)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(210, 20)
        Me.TxtPassword.TabIndex = 3
        '
        'TxtServer
        '
        Me.TxtServer.Location = New System.Drawing.Point(83, 16)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.ReadOnly = True
        Me.TxtServer.Size = New System.Drawing.Size(210, 20)
        Me.TxtServer.TabIndex = 1
        '
        'LblUser
        '
        Me.LblUser.AutoSize = True
        Me.LblUser.Location = New System.Drawing.Point(46, 42)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.Size = New System.Drawing.Size(35, 13)
        Me.LblUser.TabIndex = 14
        Me.LblUser.Text = "User :"
        Me.LblUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblServer
        '
        Me.LblServer.AutoSize = True
        Me.LblServer.Location = New System.Drawing.Point(35, 19)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(44, 13)
        Me.LblServer.TabIndex = 10
        Me.LblServer.Text = "Server :"
        Me.LblServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblConfirmPass
        '
        Me.LblConfirmPass.AutoSize = True
        Me.LblConfirmPass.Location = New System.Drawing.Point(5, 70)
        Me.LblConfirmPass.Name = "LblConfirmPass"
        Me.LblConfirmPass.Size = New System.Drawing.Size(74, 13)
        Me.LblConfirmPass.TabIndex = 12
        Me.LblConfirmPass.Text = "Access Pass :"
        Me.LblConfirmPass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.Location = New System.Drawing.Point(176, 114)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 5
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(69, 114)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 4
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'FrmConnAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 148)
        Me.Controls.Add(Me.GrpPassword)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConnAccess"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Restricted Server Authorization"
        Me.GrpPassword.ResumeLayout(False)
        Me.GrpPassword.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpPassword As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents TxtServer As System.Windows.Forms.TextBox
    Friend WithEvents LblServer As System.Windows.Forms.Label
    Friend WithEvents LblConfirmPass As System.Windows.Forms.Label
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents LblUser As System.Windows.Forms.Label
End Class
End Namespace
