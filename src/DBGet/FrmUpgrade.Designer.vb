Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUpgrade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmUpgrade))
        Me.GrpControls = New System.Windows.Forms.GroupBox
        Me.LblHomepage = New System.Windows.Forms.Label
        Me.LblText = New System.Windows.Forms.Label
        Me.ButOk = New System.Windows.Forms.Button
        Me.GrpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpControls
        '
        Me.GrpControls.Controls.Add(Me.LblHomepage)
        Me.GrpControls.Controls.Add(Me.LblText)
        Me.GrpControls.Location = New System.Drawing.Point(10, 7)
        Me.GrpControls.Name = "GrpControls"
        Me.GrpControls.Size = New System.Drawing.Size(326, 100)
        Me.GrpControls.TabIndex = 0
        Me.GrpControls.TabStop = False
        '
        'LblHomepage
        '
        Me.LblHomepage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHomepage.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblHomepage.Location = New System.Drawing.Point(2, 60)
        Me.LblHomepage.Name = "LblHomepage"
        Me.LblHomepage.Size = New System.Drawing.Size(318, 25)
        Me.LblHomepage.TabIndex = 1
        Me.LblHomepage.Text = "www.homepage"
        Me.LblHomepage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblText
        '
        Me.LblText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblText.Location = New System.Drawing.Point(2, 12)
        Me.LblText.Name = "LblText"
        Me.LblText.Size = New System.Drawing.Size(320, 43)
        Me.LblText.TabIndex = 0
        Me.LblText.Text = "A newer version, 'DBGet "" & pVersion & ""' is available for download."
        Me.LblText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButOk
        '
        Me.ButOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButOk.ForeColor = System.Drawing.Color.DarkRed
        Me.ButOk.Location = New System.Drawing.Point(118, 118)
        Me.ButOk.Name = "ButOk"
        Me.ButOk.Size = New System.Drawing.Size(104, 27)
        Me.ButOk.TabIndex = 1
        Me.ButOk.Text = "OK"
        Me.ButOk.UseVisualStyleBackColor = True
        '
        'FrmUpgrade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 158)
        Me.Controls.Add(Me.ButOk)
        Me.Controls.Add(Me.GrpControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmUpgrade"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upgrade DBGet"
        Me.TopMost = True
        Me.GrpControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpControls As System.Windows.Forms.GroupBox
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents LblText As System.Windows.Forms.Label
    Friend WithEvents LblHomepage As System.Windows.Forms.Label
End Class
End Namespace
