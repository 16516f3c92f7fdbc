Imports System.Windows.Forms

Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReadMe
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.RTxtLicense = New System.Windows.Forms.RichTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.RtxtReadMe = New System.Windows.Forms.RichTextBox()
        Me.ChkAgr = New System.Windows.Forms.CheckBox()
        Me.ButAgree = New System.Windows.Forms.Button()
        Me.ButClose = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(434, 399)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RTxtLicense)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(426, 373)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "License"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RTxtLicense
        '
        Me.RTxtLicense.BackColor = System.Drawing.SystemColors.Info
        Me.RTxtLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTxtLicense.Location = New System.Drawing.Point(0, 2)
        Me.RTxtLicense.Name = "RTxtLicense"
        Me.RTxtLicense.ReadOnly = True
        Me.RTxtLicense.Size = New System.Drawing.Size(432, 370)
        Me.RTxtLicense.TabIndex = 2
        Me.RTxtLicense.TabStop = False
        Me.RTxtLicense.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.RtxtReadMe)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(433, 373)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Software Requirements"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'RtxtReadMe
        '
        Me.RtxtReadMe.BackColor = System.Drawing.SystemColors.Info
        Me.RtxtReadMe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RtxtReadMe.Location = New System.Drawing.Point(-1, 2)
        Me.RtxtReadMe.Name = "RtxtReadMe"
        Me.RtxtReadMe.ReadOnly = True
        Me.RtxtReadMe.Size = New System.Drawing.Size(433, 370)
        Me.RtxtReadMe.TabIndex = 1
        Me.RtxtReadMe.TabStop = False
        Me.RtxtReadMe.Text = ""
        '
        'ChkAgr
        '
        Me.ChkAgr.AutoSize = True
        Me.ChkAgr.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAgr.ForeColor = System.Drawing.Color.Blue
        Me.ChkAgr.Location = New System.Drawing.Point(13, 409)
        Me.ChkAgr.Name = "ChkAgr"
        Me.ChkAgr.Size = New System.Drawing.Size(422, 19)
        Me.ChkAgr.TabIndex = 2
        Me.ChkAgr.Text = "I have read and understood the software license terms and conditions"
        Me.ChkAgr.UseVisualStyleBackColor = True
        '
        'ButAgree
        '
        Me.ButAgree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButAgree.ForeColor = System.Drawing.Color.Blue
        Me.ButAgree.Location = New System.Drawing.Point(101, 438)
        Me.ButAgree.Name = "ButAgree"
        Me.ButAgree.Size = New System.Drawing.Size(107, 29)
        Me.ButAgree.TabIndex = 3
        Me.ButAgree.Text = "I Agree"
        Me.ButAgree.UseVisualStyleBackColor = True
        '
        'ButClose
        '
        Me.ButClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButClose.ForeColor = System.Drawing.Color.Black
        Me.ButClose.Location = New System.Drawing.Point(232, 438)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(107, 29)
        Me.ButClose.TabIndex = 4
        Me.ButClose.Text = "Close"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'FrmReadMe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(439, 462)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.ButAgree)
        Me.Controls.Add(Me.ChkAgr)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReadMe"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DBGet Software License Terms"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents RtxtReadMe As System.Windows.Forms.RichTextBox
    Friend WithEvents RTxtLicense As System.Windows.Forms.RichTextBox
    Friend WithEvents ChkAgr As System.Windows.Forms.CheckBox
    Friend WithEvents ButAgree As System.Windows.Forms.Button
    Friend WithEvents ButClose As System.Windows.Forms.Button
End Class
End Namespace
