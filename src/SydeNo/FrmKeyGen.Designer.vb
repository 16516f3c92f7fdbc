Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKeyGen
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
        Me.TxtSybasePass = New System.Windows.Forms.TextBox
        Me.TxtSybaseUser = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtSybaseServer = New System.Windows.Forms.TextBox
        Me.TxtName = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtLicenseType = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtCurrentDays = New System.Windows.Forms.TextBox
        Me.TxtNewKeyCry = New System.Windows.Forms.TextBox
        Me.TxtCurrentKeyCry = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtNewDays = New System.Windows.Forms.TextBox
        Me.TxtCurrentKey = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtNewCode = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtCurrentCodeAll = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.ButShow = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtSybasePass)
        Me.GroupBox1.Controls.Add(Me.TxtSybaseUser)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TxtSybaseServer)
        Me.GroupBox1.Controls.Add(Me.TxtName)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TxtLicenseType)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TxtCurrentDays)
        Me.GroupBox1.Controls.Add(Me.TxtNewKeyCry)
        Me.GroupBox1.Controls.Add(Me.TxtCurrentKeyCry)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TxtNewDays)
        Me.GroupBox1.Controls.Add(Me.TxtCurrentKey)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtNewCode)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtCurrentCodeAll)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 268)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'TxtSybasePass
        '
        Me.TxtSybasePass.BackColor = System.Drawing.Color.Gainsboro
        Me.TxtSybasePass.Location = New System.Drawing.Point(292, 236)
        Me.TxtSybasePass.Name = "TxtSybasePass"
        Me.TxtSybasePass.Size = New System.Drawing.Size(100, 20)
        Me.TxtSybasePass.TabIndex = 24
        '
        'TxtSybaseUser
        '
        Me.TxtSybaseUser.BackColor = System.Drawing.Color.Gainsboro
        Me.TxtSybaseUser.Location = New System.Drawing.Point(190, 236)
        Me.TxtSybaseUser.Name = "TxtSybaseUser"
        Me.TxtSybaseUser.Size = New System.Drawing.Size(100, 20)
        Me.TxtSybaseUser.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Sybase Srvr :"
        '
        'TxtSybaseServer
        '
        Me.TxtSybaseServer.BackColor = System.Drawing.Color.Gainsboro
        Me.TxtSybaseServer.Location = New System.Drawing.Point(88, 236)
        Me.TxtSybaseServer.Name = "TxtSybaseServer"
        Me.TxtSybaseServer.Size = New System.Drawing.Size(100, 20)
        Me.TxtSybaseServer.TabIndex = 21
        '
        'TxtName
        '
        Me.TxtName.Location = New System.Drawing.Point(87, 208)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(305, 20)
        Me.TxtName.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 211)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "User Name :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(183, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "License Type :"
        '
        'TxtLicenseType
        '
        Me.TxtLicenseType.Location = New System.Drawing.Point(264, 37)
        Me.TxtLicenseType.Name = "TxtLicenseType"
        Me.TxtLicenseType.Size = New System.Drawing.Size(26, 20)
        Me.TxtLicenseType.TabIndex = 2
        Me.TxtLicenseType.Text = "R"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Current Days :"
        Me.Label7.Visible = False
        '
        'TxtCurrentDays
        '
        Me.TxtCurrentDays.Location = New System.Drawing.Point(87, 132)
        Me.TxtCurrentDays.Name = "TxtCurrentDays"
        Me.TxtCurrentDays.ReadOnly = True
        Me.TxtCurrentDays.Size = New System.Drawing.Size(305, 20)
        Me.TxtCurrentDays.TabIndex = 6
        Me.TxtCurrentDays.Visible = False
        '
        'TxtNewKeyCry
        '
        Me.TxtNewKeyCry.Location = New System.Drawing.Point(87, 162)
        Me.TxtNewKeyCry.Name = "TxtNewKeyCry"
        Me.TxtNewKeyCry.ReadOnly = True
        Me.TxtNewKeyCry.Size = New System.Drawing.Size(306, 20)
        Me.TxtNewKeyCry.TabIndex = 7
        '
        'TxtCurrentKeyCry
        '
        Me.TxtCurrentKeyCry.Location = New System.Drawing.Point(87, 88)
        Me.TxtCurrentKeyCry.Name = "TxtCurrentKeyCry"
        Me.TxtCurrentKeyCry.ReadOnly = True
        Me.TxtCurrentKeyCry.Size = New System.Drawing.Size(305, 20)
        Me.TxtCurrentKeyCry.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(47, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Days :"
        '
        'TxtNewDays
        '
        Me.TxtNewDays.Location = New System.Drawing.Point(87, 38)
        Me.TxtNewDays.Name = "TxtNewDays"
        Me.TxtNewDays.Size = New System.Drawing.Size(61, 20)
        Me.TxtNewDays.TabIndex = 1
        Me.TxtNewDays.Text = "007"
        '
        'TxtCurrentKey
        '
        Me.TxtCurrentKey.Location = New System.Drawing.Point(87, 66)
        Me.TxtCurrentKey.Name = "TxtCurrentKey"
        Me.TxtCurrentKey.ReadOnly = True
        Me.TxtCurrentKey.Size = New System.Drawing.Size(305, 20)
        Me.TxtCurrentKey.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Current Key :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "New Key :"
        '
        'TxtNewCode
        '
        Me.TxtNewCode.Location = New System.Drawing.Point(87, 184)
        Me.TxtNewCode.Name = "TxtNewCode"
        Me.TxtNewCode.ReadOnly = True
        Me.TxtNewCode.Size = New System.Drawing.Size(94, 20)
        Me.TxtNewCode.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 187)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "New Code :"
        '
        'TxtCurrentCodeAll
        '
        Me.TxtCurrentCodeAll.Location = New System.Drawing.Point(87, 110)
        Me.TxtCurrentCodeAll.Name = "TxtCurrentCodeAll"
        Me.TxtCurrentCodeAll.ReadOnly = True
        Me.TxtCurrentCodeAll.Size = New System.Drawing.Size(305, 20)
        Me.TxtCurrentCodeAll.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Used Codes :"
        '
        'TxtID
        '
        Me.TxtID.Location = New System.Drawing.Point(87, 16)
        Me.TxtID.Name = "TxtID"
        Me.TxtID.Size = New System.Drawing.Size(305, 20)
        Me.TxtID.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(60, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID :"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.Location = New System.Drawing.Point(156, 278)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 23)
        Me.OK_Button.TabIndex = 10
        Me.OK_Button.Text = "Generate Key"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(276, 278)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(81, 23)
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Text = "Close"
        '
        'ButShow
        '
        Me.ButShow.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButShow.BackColor = System.Drawing.SystemColors.Control
        Me.ButShow.Location = New System.Drawing.Point(53, 278)
        Me.ButShow.Name = "ButShow"
        Me.ButShow.Size = New System.Drawing.Size(81, 23)
        Me.ButShow.TabIndex = 9
        Me.ButShow.Text = "Show Data"
        Me.ButShow.UseVisualStyleBackColor = False
        '
        'FrmKeyGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 313)
        Me.Controls.Add(Me.ButShow)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmKeyGen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Generate User Key"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtCurrentCodeAll As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtNewCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCurrentKey As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtNewDays As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtCurrentKeyCry As System.Windows.Forms.TextBox
    Friend WithEvents TxtNewKeyCry As System.Windows.Forms.TextBox
    Friend WithEvents ButShow As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtCurrentDays As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtLicenseType As System.Windows.Forms.TextBox
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtSybasePass As System.Windows.Forms.TextBox
    Friend WithEvents TxtSybaseUser As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtSybaseServer As System.Windows.Forms.TextBox

End Class
End Namespace
