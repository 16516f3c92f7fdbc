Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewConnStr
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
        Me.TxtViewConnectionStr = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TxtViewConnectionStr
        '
        Me.TxtViewConnectionStr.BackColor = System.Drawing.SystemColors.Info
        Me.TxtViewConnectionStr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtViewConnectionStr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtViewConnectionStr.Location = New System.Drawing.Point(3, 4)
        Me.TxtViewConnectionStr.Multiline = True
        Me.TxtViewConnectionStr.Name = "TxtViewConnectionStr"
        Me.TxtViewConnectionStr.ReadOnly = True
        Me.TxtViewConnectionStr.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtViewConnectionStr.Size = New System.Drawing.Size(349, 129)
        Me.TxtViewConnectionStr.TabIndex = 0
        '
        'FrmViewConnStr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 138)
        Me.Controls.Add(Me.TxtViewConnectionStr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmViewConnStr"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connection String"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtViewConnectionStr As System.Windows.Forms.TextBox
End Class
End Namespace
