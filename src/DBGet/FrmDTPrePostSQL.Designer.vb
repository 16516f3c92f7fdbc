Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDTPrePostSQL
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
        Me.ButPrePostSQLApply = New System.Windows.Forms.Button()
        Me.ButPrePostSQLCancel = New System.Windows.Forms.Button()
        Me.LblPostSQL = New System.Windows.Forms.Label()
        Me.LblPreSQL = New System.Windows.Forms.Label()
        Me.TxtPostSQL = New System.Windows.Forms.TextBox()
        Me.TxtPreSQL = New System.Windows.Forms.TextBox()
        Me.GrpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpControls
        '
        Me.GrpControls.Controls.Add(Me.ButPrePostSQLApply)
        Me.GrpControls.Controls.Add(Me.ButPrePostSQLCancel)
        Me.GrpControls.Controls.Add(Me.LblPostSQL)
        Me.GrpControls.Controls.Add(Me.LblPreSQL)
        Me.GrpControls.Controls.Add(Me.TxtPostSQL)
        Me.GrpControls.Controls.Add(Me.TxtPreSQL)
        Me.GrpControls.Location = New System.Drawing.Point(4, 1)
        Me.GrpControls.Name = "GrpControls"
        Me.GrpControls.Size = New System.Drawing.Size(506, 243)
        Me.GrpControls.TabIndex = 0
        Me.GrpControls.TabStop = False
        '
        'ButPrePostSQLApply
        '
        Me.ButPrePostSQLApply.Location = New System.Drawing.Point(145, 204)
        Me.ButPrePostSQLApply.Name = "ButPrePostSQLApply"
        Me.ButPrePostSQLApply.Size = New System.Drawing.Size(88, 24)
        Me.ButPrePostSQLApply.TabIndex = 47
        Me.ButPrePostSQLApply.Text = "&Apply"
        Me.ButPrePostSQLApply.UseVisualStyleBackColor = True
        '
        'ButPrePostSQLCancel
        '
        Me.ButPrePostSQLCancel.Location = New System.Drawing.Point(269, 204)
        Me.ButPrePostSQLCancel.Name = "ButPrePostSQLCancel"
        Me.ButPrePostSQLCancel.Size = New System.Drawing.Size(88, 24)
        Me.ButPrePostSQLCancel.TabIndex = 48
        Me.ButPrePostSQLCancel.Text = "&Cancel"
        Me.ButPrePostSQLCancel.UseVisualStyleBackColor = True
        '
        'LblPostSQL
        '
        Me.LblPostSQL.AutoSize = True
        Me.LblPostSQL.Location = New System.Drawing.Point(11, 104)
        Me.LblPostSQL.Name = "LblPostSQL"
        Me.LblPostSQL.Size = New System.Drawing.Size(350, 13)
        Me.LblPostSQL.TabIndex = 46
        Me.LblPostSQL.Text = "Target Post-SQL :- (Execute in Target connection AFTER data transfer) :"
        '
        'LblPreSQL
        '
        Me.LblPreSQL.AutoSize = True
        Me.LblPreSQL.Location = New System.Drawing.Point(11, 12)
        Me.LblPreSQL.Name = "LblPreSQL"
        Me.LblPreSQL.Size = New System.Drawing.Size(353, 13)
        Me.LblPreSQL.TabIndex = 45
        Me.LblPreSQL.Text = "Target Pre-SQL :- (Execute in Target connection BEFORE data transfer) :"
        '
        'TxtPostSQL
        '
        Me.TxtPostSQL.AcceptsReturn = True
        Me.TxtPostSQL.Location = New System.Drawing.Point(6, 122)
        Me.TxtPostSQL.Multiline = True
        Me.TxtPostSQL.Name = "TxtPostSQL"
        Me.TxtPostSQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtPostSQL.Size = New System.Drawing.Size(494, 65)
        Me.TxtPostSQL.TabIndex = 44
        '
        'TxtPreSQL
        '
        Me.TxtPreSQL.Location = New System.Drawing.Point(6, 30)
        Me.TxtPreSQL.Multiline = True
        Me.TxtPreSQL.Name = "TxtPreSQL"
        Me.TxtPreSQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtPreSQL.Size = New System.Drawing.Size(494, 65)
        Me.TxtPreSQL.TabIndex = 43
        '
        'FrmDTPrePostSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 253)
        Me.Controls.Add(Me.GrpControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDTPrePostSQL"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Target Pre/Post SQL"
        Me.GrpControls.ResumeLayout(False)
        Me.GrpControls.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpControls As System.Windows.Forms.GroupBox
    Friend WithEvents LblPostSQL As System.Windows.Forms.Label
    Friend WithEvents LblPreSQL As System.Windows.Forms.Label
    Friend WithEvents TxtPostSQL As System.Windows.Forms.TextBox
    Friend WithEvents TxtPreSQL As System.Windows.Forms.TextBox
    Friend WithEvents ButPrePostSQLApply As System.Windows.Forms.Button
    Friend WithEvents ButPrePostSQLCancel As System.Windows.Forms.Button
End Class
End Namespace
