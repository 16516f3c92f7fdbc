Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBCPOutput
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
        Me.TxtBCPOutput = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TxtBCPOutput
        '
        Me.TxtBCPOutput.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBCPOutput.Location = New System.Drawing.Point(3, 4)
        Me.TxtBCPOutput.Multiline = True
        Me.TxtBCPOutput.Name = "TxtBCPOutput"
        Me.TxtBCPOutput.ReadOnly = True
        Me.TxtBCPOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBCPOutput.Size = New System.Drawing.Size(407, 243)
        Me.TxtBCPOutput.TabIndex = 4
        '
        'FrmBCPOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 251)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtBCPOutput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBCPOutput"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Output"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtBCPOutput As System.Windows.Forms.TextBox
End Class
End Namespace
