Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDTSQLOverride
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
        Me.GrpControls = New System.Windows.Forms.GroupBox()
        Me.TxtSQLOverrideText = New System.Windows.Forms.TextBox()
        Me.ButSQLOverrideApply = New System.Windows.Forms.Button()
        Me.ButSQLOverrideCancel = New System.Windows.Forms.Button()
        Me.GrpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpControls
        '
        Me.GrpControls.Controls.Add(Me.TxtSQLOverrideText)
        Me.GrpControls.Controls.Add(Me.ButSQLOverrideApply)
        Me.GrpControls.Controls.Add(Me.ButSQLOverrideCancel)
        Me.GrpControls.Location = New System.Drawing.Point(6, -1)
        Me.GrpControls.Name = "GrpControls"
        Me.GrpControls.Size = New System.Drawing.Size(525, 370)
        Me.GrpControls.TabIndex = 0
        Me.GrpControls.TabStop = False
        '
        'TxtSQLOverrideText
        '
        Me.TxtSQLOverrideText.Location = New System.Drawing.Point(6, 11)
        Me.TxtSQLOverrideText.Multiline = True
        Me.TxtSQLOverrideText.Name = "TxtSQLOverrideText"
        Me.TxtSQLOverrideText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtSQLOverrideText.Size = New System.Drawing.Size(513, 320)
        Me.TxtSQLOverrideText.TabIndex = 32
        '
        'ButSQLOverrideApply
        '
        Me.ButSQLOverrideApply.Location = New System.Drawing.Point(167, 338)
        Me.ButSQLOverrideApply.Name = "ButSQLOverrideApply"
        Me.ButSQLOverrideApply.Size = New System.Drawing.Size(88, 24)
        Me.ButSQLOverrideApply.TabIndex = 33
        Me.ButSQLOverrideApply.Text = "&Apply"
        Me.ButSQLOverrideApply.UseVisualStyleBackColor = True
        '
        'ButSQLOverrideCancel
        '
        Me.ButSQLOverrideCancel.Location = New System.Drawing.Point(277, 338)
        Me.ButSQLOverrideCancel.Name = "ButSQLOverrideCancel"
        Me.ButSQLOverrideCancel.Size = New System.Drawing.Size(88, 24)
        Me.ButSQLOverrideCancel.TabIndex = 34
        Me.ButSQLOverrideCancel.Text = "&Cancel"
        Me.ButSQLOverrideCancel.UseVisualStyleBackColor = True
        '
        'FrmDTSQLOverride
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 377)
        Me.Controls.Add(Me.GrpControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDTSQLOverride"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " SQL Override"
        Me.GrpControls.ResumeLayout(False)
        Me.GrpControls.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpControls As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSQLOverrideText As System.Windows.Forms.TextBox
    Friend WithEvents ButSQLOverrideApply As System.Windows.Forms.Button
    Friend WithEvents ButSQLOverrideCancel As System.Windows.Forms.Button
End Class
End Namespace
