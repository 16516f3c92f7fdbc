Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGoToLine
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
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.TxtLineNum = New System.Windows.Forms.TextBox
        Me.ButGo = New System.Windows.Forms.Button
        Me.LblLines = New System.Windows.Forms.Label
        Me.LblGoTo = New System.Windows.Forms.Label
        Me.GrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.TxtLineNum)
        Me.GrpBox.Controls.Add(Me.ButGo)
        Me.GrpBox.Controls.Add(Me.LblLines)
        Me.GrpBox.Controls.Add(Me.LblGoTo)
        Me.GrpBox.Location = New System.Drawing.Point(7, 3)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(230, 73)
        Me.GrpBox.TabIndex = 4
        Me.GrpBox.TabStop = False
        '
        'TxtLineNum
        '
        Me.TxtLineNum.Location = New System.Drawing.Point(49, 20)
        Me.TxtLineNum.Name = "TxtLineNum"
        Me.TxtLineNum.Size = New System.Drawing.Size(90, 20)
        Me.TxtLineNum.TabIndex = 7
        '
        'ButGo
        '
        Me.ButGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButGo.Location = New System.Drawing.Point(148, 20)
        Me.ButGo.Name = "ButGo"
        Me.ButGo.Size = New System.Drawing.Size(66, 22)
        Me.ButGo.TabIndex = 6
        Me.ButGo.Text = "Go"
        Me.ButGo.UseVisualStyleBackColor = True
        '
        'LblLines
        '
        Me.LblLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLines.ForeColor = System.Drawing.Color.Blue
        Me.LblLines.Location = New System.Drawing.Point(53, 45)
        Me.LblLines.Name = "LblLines"
        Me.LblLines.Size = New System.Drawing.Size(79, 13)
        Me.LblLines.TabIndex = 5
        Me.LblLines.Text = "(1 - 99999)"
        Me.LblLines.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblGoTo
        '
        Me.LblGoTo.AutoSize = True
        Me.LblGoTo.Location = New System.Drawing.Point(12, 23)
        Me.LblGoTo.Name = "LblGoTo"
        Me.LblGoTo.Size = New System.Drawing.Size(33, 13)
        Me.LblGoTo.TabIndex = 4
        Me.LblGoTo.Text = "Line :"
        '
        'FrmGoToLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 85)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmGoToLine"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Go to Line Number"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents TxtLineNum As System.Windows.Forms.TextBox
    Friend WithEvents ButGo As System.Windows.Forms.Button
    Friend WithEvents LblLines As System.Windows.Forms.Label
    Friend WithEvents LblGoTo As System.Windows.Forms.Label
End Class
End Namespace
