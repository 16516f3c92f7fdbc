Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBinFolders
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBinFolders))
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.ButDB2BinPath = New System.Windows.Forms.Button
        Me.TxtDB2BinPath = New System.Windows.Forms.TextBox
        Me.LblDB2BinPath = New System.Windows.Forms.Label
        Me.ButSQLBinPath = New System.Windows.Forms.Button
        Me.TxtSQLBinPath = New System.Windows.Forms.TextBox
        Me.ButOracleBinPath = New System.Windows.Forms.Button
        Me.TxtOracleBinPath = New System.Windows.Forms.TextBox
        Me.LblOraBinPath = New System.Windows.Forms.Label
        Me.ButSybaseBinPath = New System.Windows.Forms.Button
        Me.TxtSybaseBinPath = New System.Windows.Forms.TextBox
        Me.LblSybBinPath = New System.Windows.Forms.Label
        Me.LblSQLBinPath = New System.Windows.Forms.Label
        Me.GrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.Location = New System.Drawing.Point(234, 167)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 6
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(120, 167)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 5
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.ButDB2BinPath)
        Me.GrpBox.Controls.Add(Me.TxtDB2BinPath)
        Me.GrpBox.Controls.Add(Me.LblDB2BinPath)
        Me.GrpBox.Controls.Add(Me.ButSQLBinPath)
        Me.GrpBox.Controls.Add(Me.TxtSQLBinPath)
        Me.GrpBox.Controls.Add(Me.ButOracleBinPath)
        Me.GrpBox.Controls.Add(Me.TxtOracleBinPath)
        Me.GrpBox.Controls.Add(Me.LblOraBinPath)
        Me.GrpBox.Controls.Add(Me.ButSybaseBinPath)
        Me.GrpBox.Controls.Add(Me.TxtSybaseBinPath)
        Me.GrpBox.Controls.Add(Me.LblSybBinPath)
        Me.GrpBox.Controls.Add(Me.LblSQLBinPath)
        Me.GrpBox.Location = New System.Drawing.Point(10, 7)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(424, 150)
        Me.GrpBox.TabIndex = 8
        Me.GrpBox.TabStop = False
        '
        'ButDB2BinPath
        '
        Me.ButDB2BinPath.BackColor = System.Drawing.SystemColors.Control
        Me.ButDB2BinPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButDB2BinPath.ForeColor = System.Drawing.Color.Black
        Me.ButDB2BinPath.Image = CType(resources.GetObject("ButDB2BinPath.Image"), System.Drawing.Image)
        Me.ButDB2BinPath.Location = New System.Drawing.Point(390, 114)
        Me.ButDB2BinPath.Name = "ButDB2BinPath"
        Me.ButDB2BinPath.Size = New System.Drawing.Size(26, 20)
        Me.ButDB2BinPath.TabIndex = 22
        Me.ButDB2BinPath.TabStop = False
        Me.ButDB2BinPath.UseVisualStyleBackColor = False
        '
        'TxtDB2BinPath
        '
        Me.TxtDB2BinPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtDB2BinPath.Location = New System.Drawing.Point(95, 114)
        Me.TxtDB2BinPath.Name = "TxtDB2BinPath"
        Me.TxtDB2BinPath.ReadOnly = True
        Me.TxtDB2BinPath.Size = New System.Drawing.Size(295, 20)
        Me.TxtDB2BinPath.TabIndex = 4
        '
        'LblDB2BinPath
        '
        Me.LblDB2BinPath.Location = New System.Drawing.Point(2, 117)
        Me.LblDB2BinPath.Name = "LblDB2BinPath"
        Me.LblDB2BinPath.Size = New System.Drawing.Size(91, 13)
        Me.LblDB2BinPath.TabIndex = 20
        Me.LblDB2BinPath.Text = "IBMDB2 Bin : "
        Me.LblDB2BinPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButSQLBinPath
        '
        Me.ButSQLBinPath.BackColor = System.Drawing.SystemColors.Control
        Me.ButSQLBinPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSQLBinPath.ForeColor = System.Drawing.Color.Black
        Me.ButSQLBinPath.Image = CType(resources.GetObject("ButSQLBinPath.Image"), System.Drawing.Image)
        Me.ButSQLBinPath.Location = New System.Drawing.Point(390, 84)
        Me.ButSQLBinPath.Name = "ButSQLBinPath"
        Me.ButSQLBinPath.Size = New System.Drawing.Size(26, 20)
        Me.ButSQLBinPath.TabIndex = 19
        Me.ButSQLBinPath.TabStop = False
        Me.ButSQLBinPath.UseVisualStyleBackColor = False
        '
        'TxtSQLBinPath
        '
        Me.TxtSQLBinPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtSQLBinPath.Location = New System.Drawing.Point(95, 84)
        Me.TxtSQLBinPath.Name = "TxtSQLBinPath"
        Me.TxtSQLBinPath.ReadOnly = True
        Me.TxtSQLBinPath.Size = New System.Drawing.Size(295, 20)
        Me.TxtSQLBinPath.TabIndex = 3
        '
        'ButOracleBinPath
        '
        Me.ButOracleBinPath.BackColor = System.Drawing.SystemColors.Control
        Me.ButOracleBinPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButOracleBinPath.ForeColor = System.Drawing.Color.Black
        Me.ButOracleBinPath.Image = CType(resources.GetObject("ButOracleBinPath.Image"), System.Drawing.Image)
        Me.ButOracleBinPath.Location = New System.Drawing.Point(390, 51)
        Me.ButOracleBinPath.Name = "ButOracleBinPath"
        Me.ButOracleBinPath.Size = New System.Drawing.Size(26, 20)
        Me.ButOracleBinPath.TabIndex = 16
        Me.ButOracleBinPath.TabStop = False
        Me.ButOracleBinPath.UseVisualStyleBackColor = False
        '
        'TxtOracleBinPath
        '
        Me.TxtOracleBinPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtOracleBinPath.Location = New System.Drawing.Point(95, 51)
        Me.TxtOracleBinPath.Name = "TxtOracleBinPath"
        Me.TxtOracleBinPath.ReadOnly = True
        Me.TxtOracleBinPath.Size = New System.Drawing.Size(295, 20)
        Me.TxtOracleBinPath.TabIndex = 2
        '
        'LblOraBinPath
        '
        Me.LblOraBinPath.Location = New System.Drawing.Point(2, 54)
        Me.LblOraBinPath.Name = "LblOraBinPath"
        Me.LblOraBinPath.Size = New System.Drawing.Size(91, 13)
        Me.LblOraBinPath.TabIndex = 14
        Me.LblOraBinPath.Text = "Oracle Bin : "
        Me.LblOraBinPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButSybaseBinPath
        '
        Me.ButSybaseBinPath.BackColor = System.Drawing.SystemColors.Control
        Me.ButSybaseBinPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSybaseBinPath.ForeColor = System.Drawing.Color.Black
        Me.ButSybaseBinPath.Image = CType(resources.GetObject("ButSybaseBinPath.Image"), System.Drawing.Image)
        Me.ButSybaseBinPath.Location = New System.Drawing.Point(390, 20)
        Me.ButSybaseBinPath.Name = "ButSybaseBinPath"
        Me.ButSybaseBinPath.Size = New System.Drawing.Size(26, 20)
        Me.ButSybaseBinPath.TabIndex = 13
        Me.ButSybaseBinPath.TabStop = False
        Me.ButSybaseBinPath.UseVisualStyleBackColor = False
        '
        'TxtSybaseBinPath
        '
        Me.TxtSybaseBinPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtSybaseBinPath.Location = New System.Drawing.Point(95, 20)
        Me.TxtSybaseBinPath.Name = "TxtSybaseBinPath"
        Me.TxtSybaseBinPath.ReadOnly = True
        Me.TxtSybaseBinPath.Size = New System.Drawing.Size(295, 20)
        Me.TxtSybaseBinPath.TabIndex = 1
        '
        'LblSybBinPath
        '
        Me.LblSybBinPath.Location = New System.Drawing.Point(2, 23)
        Me.LblSybBinPath.Name = "LblSybBinPath"
        Me.LblSybBinPath.Size = New System.Drawing.Size(91, 13)
        Me.LblSybBinPath.TabIndex = 11
        Me.LblSybBinPath.Text = "Sybase Bin : "
        Me.LblSybBinPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblSQLBinPath
        '
        Me.LblSQLBinPath.Location = New System.Drawing.Point(3, 87)
        Me.LblSQLBinPath.Name = "LblSQLBinPath"
        Me.LblSQLBinPath.Size = New System.Drawing.Size(89, 13)
        Me.LblSQLBinPath.TabIndex = 17
        Me.LblSQLBinPath.Text = "SQLServer Bin : "
        Me.LblSQLBinPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmBinFolders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 209)
        Me.Controls.Add(Me.GrpBox)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBinFolders"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Client BIN Location"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents ButSybaseBinPath As System.Windows.Forms.Button
    Friend WithEvents TxtSybaseBinPath As System.Windows.Forms.TextBox
    Friend WithEvents LblSybBinPath As System.Windows.Forms.Label
    Friend WithEvents ButDB2BinPath As System.Windows.Forms.Button
    Friend WithEvents TxtDB2BinPath As System.Windows.Forms.TextBox
    Friend WithEvents LblDB2BinPath As System.Windows.Forms.Label
    Friend WithEvents ButSQLBinPath As System.Windows.Forms.Button
    Friend WithEvents TxtSQLBinPath As System.Windows.Forms.TextBox
    Friend WithEvents LblSQLBinPath As System.Windows.Forms.Label
    Friend WithEvents ButOracleBinPath As System.Windows.Forms.Button
    Friend WithEvents TxtOracleBinPath As System.Windows.Forms.TextBox
    Friend WithEvents LblOraBinPath As System.Windows.Forms.Label
End Class
End Namespace
