Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHeaderFooter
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
        Me.GrpHead = New System.Windows.Forms.GroupBox
        Me.TxtHeader = New System.Windows.Forms.TextBox
        Me.GrpFoot = New System.Windows.Forms.GroupBox
        Me.TxtFooter = New System.Windows.Forms.TextBox
        Me.GrpControls = New System.Windows.Forms.GroupBox
        Me.LblKeywords = New System.Windows.Forms.Label
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.LblKey = New System.Windows.Forms.Label
        Me.GrpHead.SuspendLayout()
        Me.GrpFoot.SuspendLayout()
        Me.GrpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpHead
        '
        Me.GrpHead.Controls.Add(Me.TxtHeader)
        Me.GrpHead.Location = New System.Drawing.Point(9, 10)
        Me.GrpHead.Name = "GrpHead"
        Me.GrpHead.Size = New System.Drawing.Size(633, 150)
        Me.GrpHead.TabIndex = 0
        Me.GrpHead.TabStop = False
        Me.GrpHead.Text = "DDL Header Text"
        '
        'TxtHeader
        '
        Me.TxtHeader.Location = New System.Drawing.Point(3, 17)
        Me.TxtHeader.Multiline = True
        Me.TxtHeader.Name = "TxtHeader"
        Me.TxtHeader.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtHeader.Size = New System.Drawing.Size(627, 130)
        Me.TxtHeader.TabIndex = 0
        '
        'GrpFoot
        '
        Me.GrpFoot.Controls.Add(Me.TxtFooter)
        Me.GrpFoot.Location = New System.Drawing.Point(8, 167)
        Me.GrpFoot.Name = "GrpFoot"
        Me.GrpFoot.Size = New System.Drawing.Size(633, 150)
        Me.GrpFoot.TabIndex = 1
        Me.GrpFoot.TabStop = False
        Me.GrpFoot.Text = "DDL Footer Text"
        '
        'TxtFooter
        '
        Me.TxtFooter.Location = New System.Drawing.Point(3, 17)
        Me.TxtFooter.Multiline = True
        Me.TxtFooter.Name = "TxtFooter"
        Me.TxtFooter.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtFooter.Size = New System.Drawing.Size(627, 130)
        Me.TxtFooter.TabIndex = 1
        '
        'GrpControls
        '
        Me.GrpControls.Controls.Add(Me.LblKeywords)
        Me.GrpControls.Controls.Add(Me.ButCancel)
        Me.GrpControls.Controls.Add(Me.ButOK)
        Me.GrpControls.Controls.Add(Me.LblKey)
        Me.GrpControls.Location = New System.Drawing.Point(8, 318)
        Me.GrpControls.Name = "GrpControls"
        Me.GrpControls.Size = New System.Drawing.Size(634, 50)
        Me.GrpControls.TabIndex = 2
        Me.GrpControls.TabStop = False
        '
        'LblKeywords
        '
        Me.LblKeywords.AutoSize = True
        Me.LblKeywords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblKeywords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblKeywords.Location = New System.Drawing.Point(97, 21)
        Me.LblKeywords.Name = "LblKeywords"
        Me.LblKeywords.Size = New System.Drawing.Size(61, 13)
        Me.LblKeywords.TabIndex = 5
        Me.LblKeywords.Text = "Keywords"
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.Location = New System.Drawing.Point(520, 15)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 4
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(413, 15)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 3
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'LblKey
        '
        Me.LblKey.AutoSize = True
        Me.LblKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblKey.ForeColor = System.Drawing.Color.Black
        Me.LblKey.Location = New System.Drawing.Point(15, 19)
        Me.LblKey.Name = "LblKey"
        Me.LblKey.Size = New System.Drawing.Size(83, 13)
        Me.LblKey.TabIndex = 6
        Me.LblKey.Text = "Replace Tags : "
        Me.LblKey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmHeaderFooter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 380)
        Me.Controls.Add(Me.GrpFoot)
        Me.Controls.Add(Me.GrpHead)
        Me.Controls.Add(Me.GrpControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmHeaderFooter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Header/Footer - Oracle"
        Me.GrpHead.ResumeLayout(False)
        Me.GrpHead.PerformLayout()
        Me.GrpFoot.ResumeLayout(False)
        Me.GrpFoot.PerformLayout()
        Me.GrpControls.ResumeLayout(False)
        Me.GrpControls.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpHead As System.Windows.Forms.GroupBox
    Friend WithEvents GrpFoot As System.Windows.Forms.GroupBox
    Friend WithEvents GrpControls As System.Windows.Forms.GroupBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents TxtHeader As System.Windows.Forms.TextBox
    Friend WithEvents TxtFooter As System.Windows.Forms.TextBox
    Friend WithEvents LblKeywords As System.Windows.Forms.Label
    Friend WithEvents LblKey As System.Windows.Forms.Label
End Class
End Namespace
