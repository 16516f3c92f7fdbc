Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExpImpCon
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
        Me.GrpCon = New System.Windows.Forms.GroupBox
        Me.ChkDB2Server = New System.Windows.Forms.CheckBox
        Me.ButExport = New System.Windows.Forms.Button
        Me.ButImport = New System.Windows.Forms.Button
        Me.ChkSQLServer = New System.Windows.Forms.CheckBox
        Me.ChkOracle = New System.Windows.Forms.CheckBox
        Me.ChkSybase = New System.Windows.Forms.CheckBox
        Me.GrpCon.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpCon
        '
        Me.GrpCon.Controls.Add(Me.ChkDB2Server)
        Me.GrpCon.Controls.Add(Me.ButExport)
        Me.GrpCon.Controls.Add(Me.ButImport)
        Me.GrpCon.Controls.Add(Me.ChkSQLServer)
        Me.GrpCon.Controls.Add(Me.ChkOracle)
        Me.GrpCon.Controls.Add(Me.ChkSybase)
        Me.GrpCon.Location = New System.Drawing.Point(6, 4)
        Me.GrpCon.Name = "GrpCon"
        Me.GrpCon.Size = New System.Drawing.Size(262, 131)
        Me.GrpCon.TabIndex = 0
        Me.GrpCon.TabStop = False
        '
        'ChkDB2Server
        '
        Me.ChkDB2Server.AutoSize = True
        Me.ChkDB2Server.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkDB2Server.ForeColor = System.Drawing.Color.Brown
        Me.ChkDB2Server.Location = New System.Drawing.Point(23, 98)
        Me.ChkDB2Server.Name = "ChkDB2Server"
        Me.ChkDB2Server.Size = New System.Drawing.Size(76, 17)
        Me.ChkDB2Server.TabIndex = 8
        Me.ChkDB2Server.Text = "IBM DB2"
        Me.ChkDB2Server.UseVisualStyleBackColor = True
        '
        'ButExport
        '
        Me.ButExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButExport.Location = New System.Drawing.Point(150, 32)
        Me.ButExport.Name = "ButExport"
        Me.ButExport.Size = New System.Drawing.Size(87, 26)
        Me.ButExport.TabIndex = 7
        Me.ButExport.Text = "&Export"
        Me.ButExport.UseVisualStyleBackColor = True
        '
        'ButImport
        '
        Me.ButImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButImport.Location = New System.Drawing.Point(150, 75)
        Me.ButImport.Name = "ButImport"
        Me.ButImport.Size = New System.Drawing.Size(87, 26)
        Me.ButImport.TabIndex = 5
        Me.ButImport.Text = "&Import"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'ChkSQLServer
        '
        Me.ChkSQLServer.AutoSize = True
        Me.ChkSQLServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSQLServer.ForeColor = System.Drawing.Color.DarkGreen
        Me.ChkSQLServer.Location = New System.Drawing.Point(23, 72)
        Me.ChkSQLServer.Name = "ChkSQLServer"
        Me.ChkSQLServer.Size = New System.Drawing.Size(87, 17)
        Me.ChkSQLServer.TabIndex = 2
        Me.ChkSQLServer.Text = "SQLServer"
        Me.ChkSQLServer.UseVisualStyleBackColor = True
        '
        'ChkOracle
        '
        Me.ChkOracle.AutoSize = True
        Me.ChkOracle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkOracle.ForeColor = System.Drawing.Color.DarkViolet
        Me.ChkOracle.Location = New System.Drawing.Point(23, 47)
        Me.ChkOracle.Name = "ChkOracle"
        Me.ChkOracle.Size = New System.Drawing.Size(63, 17)
        Me.ChkOracle.TabIndex = 1
        Me.ChkOracle.Text = "Oracle"
        Me.ChkOracle.UseVisualStyleBackColor = True
        '
        'ChkSybase
        '
        Me.ChkSybase.AutoSize = True
        Me.ChkSybase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSybase.ForeColor = System.Drawing.Color.Blue
        Me.ChkSybase.Location = New System.Drawing.Point(23, 22)
        Me.ChkSybase.Name = "ChkSybase"
        Me.ChkSybase.Size = New System.Drawing.Size(67, 17)
        Me.ChkSybase.TabIndex = 0
        Me.ChkSybase.Text = "Sybase"
        Me.ChkSybase.UseVisualStyleBackColor = True
        '
        'FrmExpImpCon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 141)
        Me.Controls.Add(Me.GrpCon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExpImpCon"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export\Import Connections"
        Me.GrpCon.ResumeLayout(False)
        Me.GrpCon.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpCon As System.Windows.Forms.GroupBox
    Friend WithEvents ChkSQLServer As System.Windows.Forms.CheckBox
    Friend WithEvents ChkOracle As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSybase As System.Windows.Forms.CheckBox
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents ButExport As System.Windows.Forms.Button
    Friend WithEvents ChkDB2Server As System.Windows.Forms.CheckBox
End Class
End Namespace
