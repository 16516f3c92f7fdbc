Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmScanTable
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmScanTable))
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.ChkRecursive = New System.Windows.Forms.CheckBox
        Me.GrpServer = New System.Windows.Forms.GroupBox
        Me.OptDB2 = New System.Windows.Forms.RadioButton
        Me.OptSQLServer = New System.Windows.Forms.RadioButton
        Me.OptOracle = New System.Windows.Forms.RadioButton
        Me.OptSybase = New System.Windows.Forms.RadioButton
        Me.GrpFilter = New System.Windows.Forms.GroupBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.ButAddTable = New System.Windows.Forms.Button
        Me.LstTables = New System.Windows.Forms.ListBox
        Me.TxtTableName = New System.Windows.Forms.TextBox
        Me.ChkSelectInTo = New System.Windows.Forms.CheckBox
        Me.ChkTrunc = New System.Windows.Forms.CheckBox
        Me.ChkDelete = New System.Windows.Forms.CheckBox
        Me.ChkUpdate = New System.Windows.Forms.CheckBox
        Me.ChkInsert = New System.Windows.Forms.CheckBox
        Me.LblTbl = New System.Windows.Forms.Label
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButOK = New System.Windows.Forms.Button
        Me.LblPath = New System.Windows.Forms.Label
        Me.TxtPath = New System.Windows.Forms.TextBox
        Me.ButFolderDiag = New System.Windows.Forms.Button
        Me.GrpBox.SuspendLayout()
        Me.GrpServer.SuspendLayout()
        Me.GrpFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.ChkRecursive)
        Me.GrpBox.Controls.Add(Me.GrpServer)
        Me.GrpBox.Controls.Add(Me.GrpFilter)
        Me.GrpBox.Controls.Add(Me.ButCancel)
        Me.GrpBox.Controls.Add(Me.ButOK)
        Me.GrpBox.Controls.Add(Me.LblPath)
        Me.GrpBox.Controls.Add(Me.TxtPath)
        Me.GrpBox.Controls.Add(Me.ButFolderDiag)
        Me.GrpBox.Location = New System.Drawing.Point(6, 1)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(440, 253)
        Me.GrpBox.TabIndex = 22
        Me.GrpBox.TabStop = False
        '
        'ChkRecursive
        '
        Me.ChkRecursive.AutoSize = True
        Me.ChkRecursive.Checked = True
        Me.ChkRecursive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRecursive.ForeColor = System.Drawing.Color.Black
        Me.ChkRecursive.Location = New System.Drawing.Point(320, 35)
        Me.ChkRecursive.Name = "ChkRecursive"
        Me.ChkRecursive.Size = New System.Drawing.Size(107, 17)
        Me.ChkRecursive.TabIndex = 42
        Me.ChkRecursive.Text = "Scan Sub-folders"
        Me.ChkRecursive.UseVisualStyleBackColor = True
        '
        'GrpServer
        '
        Me.GrpServer.Controls.Add(Me.OptDB2)
        Me.GrpServer.Controls.Add(Me.OptSQLServer)
        Me.GrpServer.Controls.Add(Me.OptOracle)
        Me.GrpServer.Controls.Add(Me.OptSybase)
        Me.GrpServer.Location = New System.Drawing.Point(317, 58)
        Me.GrpServer.Name = "GrpServer"
        Me.GrpServer.Size = New System.Drawing.Size(107, 98)
        Me.GrpServer.TabIndex = 9
        Me.GrpServer.TabStop = False
        '
        'OptDB2
        '
        Me.OptDB2.AutoSize = True
        Me.OptDB2.Location = New System.Drawing.Point(19, 75)
        Me.OptDB2.Name = "OptDB2"
        Me.OptDB2.Size = New System.Drawing.Size(68, 17)
        Me.OptDB2.TabIndex = 13
        Me.OptDB2.TabStop = True
        Me.OptDB2.Text = "IBM DB2"
        Me.OptDB2.UseVisualStyleBackColor = True
        '
        'OptSQLServer
        '
        Me.OptSQLServer.AutoSize = True
        Me.OptSQLServer.Location = New System.Drawing.Point(19, 54)
        Me.OptSQLServer.Name = "OptSQLServer"
        Me.OptSQLServer.Size = New System.Drawing.Size(80, 17)
        Me.OptSQLServer.TabIndex = 12
        Me.OptSQLServer.TabStop = True
        Me.OptSQLServer.Text = "SQL Server"
        Me.OptSQLServer.UseVisualStyleBackColor = True
        '
        'OptOracle
        '
        Me.OptOracle.AutoSize = True
        Me.OptOracle.Location = New System.Drawing.Point(19, 33)
        Me.OptOracle.Name = "OptOracle"
        Me.OptOracle.Size = New System.Drawing.Size(56, 17)
        Me.OptOracle.TabIndex = 11
        Me.OptOracle.TabStop = True
        Me.OptOracle.Text = "Oracle"
        Me.OptOracle.UseVisualStyleBackColor = True
        '
        'OptSybase
        '
        Me.OptSybase.AutoSize = True
        Me.OptSybase.Checked = True
        Me.OptSybase.Location = New System.Drawing.Point(19, 13)
        Me.OptSybase.Name = "OptSybase"
        Me.OptSybase.Size = New System.Drawing.Size(60, 17)
        Me.OptSybase.TabIndex = 10
        Me.OptSybase.TabStop = True
        Me.OptSybase.Text = "Sybase"
        Me.OptSybase.UseVisualStyleBackColor = True
        '
        'GrpFilter
        '
        Me.GrpFilter.Controls.Add(Me.ChkAll)
        Me.GrpFilter.Controls.Add(Me.ButAddTable)
        Me.GrpFilter.Controls.Add(Me.LstTables)
        Me.GrpFilter.Controls.Add(Me.TxtTableName)
        Me.GrpFilter.Controls.Add(Me.ChkSelectInTo)
        Me.GrpFilter.Controls.Add(Me.ChkTrunc)
        Me.GrpFilter.Controls.Add(Me.ChkDelete)
        Me.GrpFilter.Controls.Add(Me.ChkUpdate)
        Me.GrpFilter.Controls.Add(Me.ChkInsert)
        Me.GrpFilter.Controls.Add(Me.LblTbl)
        Me.GrpFilter.Location = New System.Drawing.Point(14, 58)
        Me.GrpFilter.Name = "GrpFilter"
        Me.GrpFilter.Size = New System.Drawing.Size(296, 185)
        Me.GrpFilter.TabIndex = 1
        Me.GrpFilter.TabStop = False
        Me.GrpFilter.Text = "Search for"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.Enabled = False
        Me.ChkAll.ForeColor = System.Drawing.Color.Blue
        Me.ChkAll.Location = New System.Drawing.Point(19, 158)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(45, 17)
        Me.ChkAll.TabIndex = 42
        Me.ChkAll.Text = "ALL"
        Me.ChkAll.UseVisualStyleBackColor = True
        '
        'ButAddTable
        '
        Me.ButAddTable.BackColor = System.Drawing.SystemColors.Control
        Me.ButAddTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButAddTable.ForeColor = System.Drawing.Color.Black
        Me.ButAddTable.Image = CType(resources.GetObject("ButAddTable.Image"), System.Drawing.Image)
        Me.ButAddTable.Location = New System.Drawing.Point(263, 43)
        Me.ButAddTable.Name = "ButAddTable"
        Me.ButAddTable.Size = New System.Drawing.Size(23, 20)
        Me.ButAddTable.TabIndex = 40
        Me.ButAddTable.TabStop = False
        Me.ButAddTable.UseVisualStyleBackColor = False
        '
        'LstTables
        '
        Me.LstTables.FormattingEnabled = True
        Me.LstTables.Location = New System.Drawing.Point(137, 63)
        Me.LstTables.Name = "LstTables"
        Me.LstTables.Size = New System.Drawing.Size(147, 108)
        Me.LstTables.Sorted = True
        Me.LstTables.TabIndex = 8
        '
        'TxtTableName
        '
        Me.TxtTableName.Location = New System.Drawing.Point(137, 43)
        Me.TxtTableName.Name = "TxtTableName"
        Me.TxtTableName.Size = New System.Drawing.Size(126, 20)
        Me.TxtTableName.TabIndex = 7
        '
        'ChkSelectInTo
        '
        Me.ChkSelectInTo.AutoSize = True
        Me.ChkSelectInTo.ForeColor = System.Drawing.Color.Blue
        Me.ChkSelectInTo.Location = New System.Drawing.Point(19, 53)
        Me.ChkSelectInTo.Name = "ChkSelectInTo"
        Me.ChkSelectInTo.Size = New System.Drawing.Size(105, 17)
        Me.ChkSelectInTo.TabIndex = 3
        Me.ChkSelectInTo.Text = "SELECT... INTO"
        Me.ChkSelectInTo.UseVisualStyleBackColor = True
        '
        'ChkTrunc
        '
        Me.ChkTrunc.AutoSize = True
        Me.ChkTrunc.ForeColor = System.Drawing.Color.Blue
        Me.ChkTrunc.Location = New System.Drawing.Point(19, 105)
        Me.ChkTrunc.Name = "ChkTrunc"
        Me.ChkTrunc.Size = New System.Drawing.Size(85, 17)
        Me.ChkTrunc.TabIndex = 5
        Me.ChkTrunc.Text = "TRUNCATE"
        Me.ChkTrunc.UseVisualStyleBackColor = True
        '
        'ChkDelete
        '
        Me.ChkDelete.AutoSize = True
        Me.ChkDelete.ForeColor = System.Drawing.Color.Blue
        Me.ChkDelete.Location = New System.Drawing.Point(19, 79)
        Me.ChkDelete.Name = "ChkDelete"
        Me.ChkDelete.Size = New System.Drawing.Size(108, 17)
        Me.ChkDelete.TabIndex = 4
        Me.ChkDelete.Text = "DELETE [FROM]"
        Me.ChkDelete.UseVisualStyleBackColor = True
        '
        'ChkUpdate
        '
        Me.ChkUpdate.AutoSize = True
        Me.ChkUpdate.ForeColor = System.Drawing.Color.Blue
        Me.ChkUpdate.Location = New System.Drawing.Point(19, 132)
        Me.ChkUpdate.Name = "ChkUpdate"
        Me.ChkUpdate.Size = New System.Drawing.Size(70, 17)
        Me.ChkUpdate.TabIndex = 6
        Me.ChkUpdate.Text = "UPDATE"
        Me.ChkUpdate.UseVisualStyleBackColor = True
        '
        'ChkInsert
        '
        Me.ChkInsert.AutoSize = True
        Me.ChkInsert.ForeColor = System.Drawing.Color.Blue
        Me.ChkInsert.Location = New System.Drawing.Point(19, 28)
        Me.ChkInsert.Name = "ChkInsert"
        Me.ChkInsert.Size = New System.Drawing.Size(101, 17)
        Me.ChkInsert.TabIndex = 2
        Me.ChkInsert.Text = "INSERT [INTO]"
        Me.ChkInsert.UseVisualStyleBackColor = True
        '
        'LblTbl
        '
        Me.LblTbl.AutoSize = True
        Me.LblTbl.Location = New System.Drawing.Point(134, 28)
        Me.LblTbl.Name = "LblTbl"
        Me.LblTbl.Size = New System.Drawing.Size(122, 13)
        Me.LblTbl.TabIndex = 38
        Me.LblTbl.Text = "Table Name (Optional) : "
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(328, 212)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 15
        Me.ButCancel.Text = "   &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "Notepad.ico")
        Me.ImageList1.Images.SetKeyName(2, "SearchDB.ico")
        '
        'ButOK
        '
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.ImageIndex = 2
        Me.ButOK.ImageList = Me.ImageList1
        Me.ButOK.Location = New System.Drawing.Point(328, 175)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 14
        Me.ButOK.Text = "    &Scan"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'LblPath
        '
        Me.LblPath.AutoSize = True
        Me.LblPath.Location = New System.Drawing.Point(13, 15)
        Me.LblPath.Name = "LblPath"
        Me.LblPath.Size = New System.Drawing.Size(82, 13)
        Me.LblPath.TabIndex = 0
        Me.LblPath.Text = "Source Folder : "
        '
        'TxtPath
        '
        Me.TxtPath.Location = New System.Drawing.Point(14, 32)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.Size = New System.Drawing.Size(270, 20)
        Me.TxtPath.TabIndex = 0
        '
        'ButFolderDiag
        '
        Me.ButFolderDiag.BackColor = System.Drawing.SystemColors.Control
        Me.ButFolderDiag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButFolderDiag.ForeColor = System.Drawing.Color.Black
        Me.ButFolderDiag.Image = CType(resources.GetObject("ButFolderDiag.Image"), System.Drawing.Image)
        Me.ButFolderDiag.Location = New System.Drawing.Point(284, 32)
        Me.ButFolderDiag.Name = "ButFolderDiag"
        Me.ButFolderDiag.Size = New System.Drawing.Size(26, 20)
        Me.ButFolderDiag.TabIndex = 20
        Me.ButFolderDiag.TabStop = False
        Me.ButFolderDiag.UseVisualStyleBackColor = False
        '
        'FrmScanTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 262)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmScanTable"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scan for Tables"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.GrpServer.ResumeLayout(False)
        Me.GrpServer.PerformLayout()
        Me.GrpFilter.ResumeLayout(False)
        Me.GrpFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents LblPath As System.Windows.Forms.Label
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents ButFolderDiag As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GrpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents ButAddTable As System.Windows.Forms.Button
    Friend WithEvents LstTables As System.Windows.Forms.ListBox
    Friend WithEvents LblTbl As System.Windows.Forms.Label
    Friend WithEvents TxtTableName As System.Windows.Forms.TextBox
    Friend WithEvents ChkSelectInTo As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTrunc As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInsert As System.Windows.Forms.CheckBox
    Friend WithEvents GrpServer As System.Windows.Forms.GroupBox
    Friend WithEvents OptDB2 As System.Windows.Forms.RadioButton
    Friend WithEvents OptSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents OptOracle As System.Windows.Forms.RadioButton
    Friend WithEvents OptSybase As System.Windows.Forms.RadioButton
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRecursive As System.Windows.Forms.CheckBox
End Class
End Namespace
