Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDTColumnExpr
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
        Me.ButOkOption = New System.Windows.Forms.Button()
        Me.ButCloseOption = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtColumnName = New System.Windows.Forms.TextBox()
        Me.TxtColumnType = New System.Windows.Forms.TextBox()
        Me.TxtColumnNull = New System.Windows.Forms.TextBox()
        Me.TxtColumnValue = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GrpControlsCol = New System.Windows.Forms.GroupBox()
        Me.GrpControlsWhere = New System.Windows.Forms.GroupBox()
        Me.LblWhere = New System.Windows.Forms.Label()
        Me.TxtWhere = New System.Windows.Forms.TextBox()
        Me.GrpControlsCol.SuspendLayout()
        Me.GrpControlsWhere.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButOkOption
        '
        Me.ButOkOption.Location = New System.Drawing.Point(76, 194)
        Me.ButOkOption.Name = "ButOkOption"
        Me.ButOkOption.Size = New System.Drawing.Size(88, 24)
        Me.ButOkOption.TabIndex = 4
        Me.ButOkOption.Text = "&Apply"
        Me.ButOkOption.UseVisualStyleBackColor = True
        '
        'ButCloseOption
        '
        Me.ButCloseOption.Location = New System.Drawing.Point(186, 194)
        Me.ButCloseOption.Name = "ButCloseOption"
        Me.ButCloseOption.Size = New System.Drawing.Size(88, 24)
        Me.ButCloseOption.TabIndex = 5
        Me.ButCloseOption.Text = "&Cancel"
        Me.ButCloseOption.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(9, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Column :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtColumnName
        '
        Me.TxtColumnName.BackColor = System.Drawing.Color.White
        Me.TxtColumnName.ForeColor = System.Drawing.Color.Gray
        Me.TxtColumnName.Location = New System.Drawing.Point(64, 15)
        Me.TxtColumnName.Name = "TxtColumnName"
        Me.TxtColumnName.ReadOnly = True
        Me.TxtColumnName.Size = New System.Drawing.Size(259, 20)
        Me.TxtColumnName.TabIndex = 0
        Me.TxtColumnName.Text = "create"
        '
        'TxtColumnType
        '
        Me.TxtColumnType.BackColor = System.Drawing.Color.White
        Me.TxtColumnType.ForeColor = System.Drawing.Color.Gray
        Me.TxtColumnType.Location = New System.Drawing.Point(64, 35)
        Me.TxtColumnType.Name = "TxtColumnType"
        Me.TxtColumnType.ReadOnly = True
        Me.TxtColumnType.Size = New System.Drawing.Size(259, 20)
        Me.TxtColumnType.TabIndex = 1
        '
        'TxtColumnNull
        '
        Me.TxtColumnNull.BackColor = System.Drawing.Color.White
        Me.TxtColumnNull.ForeColor = System.Drawing.Color.Gray
        Me.TxtColumnNull.Location = New System.Drawing.Point(64, 55)
        Me.TxtColumnNull.Name = "TxtColumnNull"
        Me.TxtColumnNull.ReadOnly = True
        Me.TxtColumnNull.Size = New System.Drawing.Size(64, 20)
        Me.TxtColumnNull.TabIndex = 2
        '
        'TxtColumnValue
        '
        Me.TxtColumnValue.Location = New System.Drawing.Point(64, 75)
        Me.TxtColumnValue.Multiline = True
        Me.TxtColumnValue.Name = "TxtColumnValue"
        Me.TxtColumnValue.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtColumnValue.Size = New System.Drawing.Size(259, 95)
        Me.TxtColumnValue.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Green
        Me.Label15.Location = New System.Drawing.Point(20, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 13)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "Type :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Green
        Me.Label16.Location = New System.Drawing.Point(18, 58)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Null ? :"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.Green
        Me.Label14.Location = New System.Drawing.Point(6, 78)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(50, 33)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Value or Expr  :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrpControlsCol
        '
        Me.GrpControlsCol.Controls.Add(Me.Label14)
        Me.GrpControlsCol.Controls.Add(Me.Label16)
        Me.GrpControlsCol.Controls.Add(Me.Label15)
        Me.GrpControlsCol.Controls.Add(Me.TxtColumnValue)
        Me.GrpControlsCol.Controls.Add(Me.TxtColumnNull)
        Me.GrpControlsCol.Controls.Add(Me.TxtColumnType)
        Me.GrpControlsCol.Controls.Add(Me.TxtColumnName)
        Me.GrpControlsCol.Controls.Add(Me.Label1)
        Me.GrpControlsCol.Location = New System.Drawing.Point(6, 0)
        Me.GrpControlsCol.Name = "GrpControlsCol"
        Me.GrpControlsCol.Size = New System.Drawing.Size(335, 182)
        Me.GrpControlsCol.TabIndex = 1
        Me.GrpControlsCol.TabStop = False
        '
        'GrpControlsWhere
        '
        Me.GrpControlsWhere.Controls.Add(Me.LblWhere)
        Me.GrpControlsWhere.Controls.Add(Me.TxtWhere)
        Me.GrpControlsWhere.Location = New System.Drawing.Point(6, 0)
        Me.GrpControlsWhere.Name = "GrpControlsWhere"
        Me.GrpControlsWhere.Size = New System.Drawing.Size(335, 182)
        Me.GrpControlsWhere.TabIndex = 45
        Me.GrpControlsWhere.TabStop = False
        '
        'LblWhere
        '
        Me.LblWhere.ForeColor = System.Drawing.Color.Green
        Me.LblWhere.Location = New System.Drawing.Point(6, 13)
        Me.LblWhere.Name = "LblWhere"
        Me.LblWhere.Size = New System.Drawing.Size(48, 14)
        Me.LblWhere.TabIndex = 38
        Me.LblWhere.Text = "Where  :"
        Me.LblWhere.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtWhere
        '
        Me.TxtWhere.Location = New System.Drawing.Point(7, 31)
        Me.TxtWhere.Multiline = True
        Me.TxtWhere.Name = "TxtWhere"
        Me.TxtWhere.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtWhere.Size = New System.Drawing.Size(321, 144)
        Me.TxtWhere.TabIndex = 1
        '
        'FrmDTColumnExpr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 230)
        Me.Controls.Add(Me.GrpControlsCol)
        Me.Controls.Add(Me.ButCloseOption)
        Me.Controls.Add(Me.ButOkOption)
        Me.Controls.Add(Me.GrpControlsWhere)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDTColumnExpr"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Source Column Value\Expression"
        Me.GrpControlsCol.ResumeLayout(False)
        Me.GrpControlsCol.PerformLayout()
        Me.GrpControlsWhere.ResumeLayout(False)
        Me.GrpControlsWhere.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButOkOption As System.Windows.Forms.Button
    Friend WithEvents ButCloseOption As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtColumnName As System.Windows.Forms.TextBox
    Friend WithEvents TxtColumnType As System.Windows.Forms.TextBox
    Friend WithEvents TxtColumnNull As System.Windows.Forms.TextBox
    Friend WithEvents TxtColumnValue As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GrpControlsCol As System.Windows.Forms.GroupBox
    Friend WithEvents GrpControlsWhere As System.Windows.Forms.GroupBox
    Friend WithEvents LblWhere As System.Windows.Forms.Label
    Friend WithEvents TxtWhere As System.Windows.Forms.TextBox
End Class
End Namespace
