Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRegister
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdImport = New System.Windows.Forms.Button
        Me.LblLicenseMsg = New System.Windows.Forms.Label
        Me.TxtKey = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.FileDiag = New System.Windows.Forms.OpenFileDialog
        Me.ButNewLicense = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmdImport)
        Me.GroupBox1.Controls.Add(Me.LblLicenseMsg)
        Me.GroupBox1.Controls.Add(Me.TxtKey)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 107)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'CmdImport
        '
        Me.CmdImport.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CmdImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImport.ForeColor = System.Drawing.Color.Black
        Me.CmdImport.Location = New System.Drawing.Point(339, 55)
        Me.CmdImport.Name = "CmdImport"
        Me.CmdImport.Size = New System.Drawing.Size(27, 20)
        Me.CmdImport.TabIndex = 20
        Me.CmdImport.TabStop = False
        Me.CmdImport.Text = "..."
        Me.CmdImport.UseVisualStyleBackColor = False
        '
        'LblLicenseMsg
        '
        Me.LblLicenseMsg.Location = New System.Drawing.Point(24, 84)
        Me.LblLicenseMsg.Name = "LblLicenseMsg"
        Me.LblLicenseMsg.Size = New System.Drawing.Size(342, 13)
        Me.LblLicenseMsg.TabIndex = 4
        Me.LblLicenseMsg.Text = "ID :"
        Me.LblLicenseMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtKey
        '
        Me.TxtKey.BackColor = System.Drawing.Color.Gainsboro
        Me.TxtKey.Enabled = False
        Me.TxtKey.Location = New System.Drawing.Point(60, 55)
        Me.TxtKey.Name = "TxtKey"
        Me.TxtKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtKey.ReadOnly = True
        Me.TxtKey.Size = New System.Drawing.Size(279, 20)
        Me.TxtKey.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Key :"
        '
        'TxtID
        '
        Me.TxtID.Enabled = False
        Me.TxtID.Location = New System.Drawing.Point(60, 23)
        Me.TxtID.Name = "TxtID"
        Me.TxtID.ReadOnly = True
        Me.TxtID.Size = New System.Drawing.Size(305, 20)
        Me.TxtID.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID :"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.Location = New System.Drawing.Point(68, 118)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(81, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "Register"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(165, 118)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(81, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'ButNewLicense
        '
        Me.ButNewLicense.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButNewLicense.BackColor = System.Drawing.SystemColors.Control
        Me.ButNewLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButNewLicense.ForeColor = System.Drawing.Color.Blue
        Me.ButNewLicense.Location = New System.Drawing.Point(262, 118)
        Me.ButNewLicense.Name = "ButNewLicense"
        Me.ButNewLicense.Size = New System.Drawing.Size(81, 23)
        Me.ButNewLicense.TabIndex = 3
        Me.ButNewLicense.Text = "New License"
        Me.ButNewLicense.UseVisualStyleBackColor = False
        '
        'FrmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 154)
        Me.Controls.Add(Me.ButNewLicense)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRegister"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Register DBGet"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TxtKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblLicenseMsg As System.Windows.Forms.Label
    Friend WithEvents CmdImport As System.Windows.Forms.Button
    Friend WithEvents FileDiag As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButNewLicense As System.Windows.Forms.Button

End Class
End Namespace
