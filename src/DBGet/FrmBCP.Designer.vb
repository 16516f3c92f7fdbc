Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBCP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBCP))
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.ButBinPath = New System.Windows.Forms.Button
        Me.TxtBinPath = New System.Windows.Forms.TextBox
        Me.ButBCPFileDialog = New System.Windows.Forms.Button
        Me.TxtBCPFile = New System.Windows.Forms.TextBox
        Me.LblBCPFileName = New System.Windows.Forms.Label
        Me.GrpBoxSQL = New System.Windows.Forms.GroupBox
        Me.ChkTabDelimit = New System.Windows.Forms.CheckBox
        Me.TxtBatchSize = New System.Windows.Forms.TextBox
        Me.LblBatch = New System.Windows.Forms.Label
        Me.TxtMaxError = New System.Windows.Forms.TextBox
        Me.LblMaxErrors = New System.Windows.Forms.Label
        Me.TxtDelimiter = New System.Windows.Forms.TextBox
        Me.LblSQLDelimit = New System.Windows.Forms.Label
        Me.TxtBCPTable = New System.Windows.Forms.TextBox
        Me.LblSQLTable = New System.Windows.Forms.Label
        Me.GrpBoxOracle = New System.Windows.Forms.GroupBox
        Me.TxtOracleFrom = New System.Windows.Forms.TextBox
        Me.LblFrom = New System.Windows.Forms.Label
        Me.TxtOraWhere = New System.Windows.Forms.TextBox
        Me.LblWhere = New System.Windows.Forms.Label
        Me.LBLOracleTblName = New System.Windows.Forms.Label
        Me.LblBinPath = New System.Windows.Forms.Label
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.LblOraSelectTbl = New System.Windows.Forms.Label
        Me.GrpBox.SuspendLayout()
        Me.GrpBoxSQL.SuspendLayout()
        Me.GrpBoxOracle.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.ButBinPath)
        Me.GrpBox.Controls.Add(Me.TxtBinPath)
        Me.GrpBox.Controls.Add(Me.ButBCPFileDialog)
        Me.GrpBox.Controls.Add(Me.TxtBCPFile)
        Me.GrpBox.Controls.Add(Me.LblBCPFileName)
        Me.GrpBox.Controls.Add(Me.LblBinPath)
        Me.GrpBox.Controls.Add(Me.GrpBoxOracle)
        Me.GrpBox.Controls.Add(Me.GrpBoxSQL)
        Me.GrpBox.Location = New System.Drawing.Point(12, 10)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(395, 253)
        Me.GrpBox.TabIndex = 0
        Me.GrpBox.TabStop = False
        '
        'ButBinPath
        '
        Me.ButBinPath.BackColor = System.Drawing.SystemColors.Control
        Me.ButBinPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButBinPath.ForeColor = System.Drawing.Color.Black
        Me.ButBinPath.Image = CType(resources.GetObject("ButBinPath.Image"), System.Drawing.Image)
        Me.ButBinPath.Location = New System.Drawing.Point(356, 224)
        Me.ButBinPath.Name = "ButBinPath"
        Me.ButBinPath.Size = New System.Drawing.Size(26, 20)
        Me.ButBinPath.TabIndex = 10
        Me.ButBinPath.TabStop = False
        Me.ButBinPath.UseVisualStyleBackColor = False
        '
        'TxtBinPath
        '
        Me.TxtBinPath.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBinPath.Location = New System.Drawing.Point(96, 224)
        Me.TxtBinPath.Name = "TxtBinPath"
        Me.TxtBinPath.ReadOnly = True
        Me.TxtBinPath.Size = New System.Drawing.Size(260, 20)
        Me.TxtBinPath.TabIndex = 9
        '
        'ButBCPFileDialog
        '
        Me.ButBCPFileDialog.BackColor = System.Drawing.SystemColors.Control
        Me.ButBCPFileDialog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButBCPFileDialog.ForeColor = System.Drawing.Color.Black
        Me.ButBCPFileDialog.Image = CType(resources.GetObject("ButBCPFileDialog.Image"), System.Drawing.Image)
        Me.ButBCPFileDialog.Location = New System.Drawing.Point(356, 19)
        Me.ButBCPFileDialog.Name = "ButBCPFileDialog"
        Me.ButBCPFileDialog.Size = New System.Drawing.Size(26, 20)
        Me.ButBCPFileDialog.TabIndex = 2
        Me.ButBCPFileDialog.TabStop = False
        Me.ButBCPFileDialog.UseVisualStyleBackColor = False
        '
        'TxtBCPFile
        '
        Me.TxtBCPFile.Location = New System.Drawing.Point(92, 19)
        Me.TxtBCPFile.Name = "TxtBCPFile"
        Me.TxtBCPFile.Size = New System.Drawing.Size(264, 20)
        Me.TxtBCPFile.TabIndex = 1
        '
        'LblBCPFileName
        '
        Me.LblBCPFileName.AutoSize = True
        Me.LblBCPFileName.Location = New System.Drawing.Point(14, 22)
        Me.LblBCPFileName.Name = "LblBCPFileName"
        Me.LblBCPFileName.Size = New System.Drawing.Size(82, 13)
        Me.LblBCPFileName.TabIndex = 0
        Me.LblBCPFileName.Text = "BCP OUT File : "
        '
        'GrpBoxSQL
        '
        Me.GrpBoxSQL.Controls.Add(Me.ChkTabDelimit)
        Me.GrpBoxSQL.Controls.Add(Me.TxtBatchSize)
        Me.GrpBoxSQL.Controls.Add(Me.LblBatch)
        Me.GrpBoxSQL.Controls.Add(Me.TxtMaxError)
        Me.GrpBoxSQL.Controls.Add(Me.LblMaxErrors)
        Me.GrpBoxSQL.Controls.Add(Me.TxtDelimiter)
        Me.GrpBoxSQL.Controls.Add(Me.LblSQLDelimit)
        Me.GrpBoxSQL.Controls.Add(Me.TxtBCPTable)
        Me.GrpBoxSQL.Controls.Add(Me.LblSQLTable)
        Me.GrpBoxSQL.Location = New System.Drawing.Point(12, 40)
        Me.GrpBoxSQL.Name = "GrpBoxSQL"
        Me.GrpBoxSQL.Size = New System.Drawing.Size(370, 173)
        Me.GrpBoxSQL.TabIndex = 6
        Me.GrpBoxSQL.TabStop = False
        '
        'ChkTabDelimit
        '
        Me.ChkTabDelimit.AutoSize = True
        Me.ChkTabDelimit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkTabDelimit.Location = New System.Drawing.Point(7, 148)
        Me.ChkTabDelimit.Name = "ChkTabDelimit"
        Me.ChkTabDelimit.Size = New System.Drawing.Size(108, 17)
        Me.ChkTabDelimit.TabIndex = 18
        Me.ChkTabDelimit.Text = "Tab as Delimiter :"
        Me.ChkTabDelimit.UseVisualStyleBackColor = True
        '
        'TxtBatchSize
        '
        Me.TxtBatchSize.Location = New System.Drawing.Point(311, 124)
        Me.TxtBatchSize.MaxLength = 10
        Me.TxtBatchSize.Name = "TxtBatchSize"
        Me.TxtBatchSize.Size = New System.Drawing.Size(47, 20)
        Me.TxtBatchSize.TabIndex = 17
        '
        'LblBatch
        '
        Me.LblBatch.AutoSize = True
        Me.LblBatch.Location = New System.Drawing.Point(243, 127)
        Me.LblBatch.Name = "LblBatch"
        Me.LblBatch.Size = New System.Drawing.Size(67, 13)
        Me.LblBatch.TabIndex = 16
        Me.LblBatch.Text = "Batch Size  :"
        '
        'TxtMaxError
        '
        Me.TxtMaxError.Location = New System.Drawing.Point(193, 124)
        Me.TxtMaxError.MaxLength = 10
        Me.TxtMaxError.Name = "TxtMaxError"
        Me.TxtMaxError.Size = New System.Drawing.Size(47, 20)
        Me.TxtMaxError.TabIndex = 15
        '
        'LblMaxErrors
        '
        Me.LblMaxErrors.AutoSize = True
        Me.LblMaxErrors.Location = New System.Drawing.Point(125, 127)
        Me.LblMaxErrors.Name = "LblMaxErrors"
        Me.LblMaxErrors.Size = New System.Drawing.Size(66, 13)
        Me.LblMaxErrors.TabIndex = 14
        Me.LblMaxErrors.Text = "Max Errors  :"
        '
        'TxtDelimiter
        '
        Me.TxtDelimiter.Location = New System.Drawing.Point(94, 123)
        Me.TxtDelimiter.MaxLength = 1
        Me.TxtDelimiter.Name = "TxtDelimiter"
        Me.TxtDelimiter.Size = New System.Drawing.Size(26, 20)
        Me.TxtDelimiter.TabIndex = 13
        '
        'LblSQLDelimit
        '
        Me.LblSQLDelimit.AutoSize = True
        Me.LblSQLDelimit.Location = New System.Drawing.Point(9, 126)
        Me.LblSQLDelimit.Name = "LblSQLDelimit"
        Me.LblSQLDelimit.Size = New System.Drawing.Size(81, 13)
        Me.LblSQLDelimit.TabIndex = 12
        Me.LblSQLDelimit.Text = "Field Delimiter  :"
        '
        'TxtBCPTable
        '
        Me.TxtBCPTable.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBCPTable.Location = New System.Drawing.Point(11, 30)
        Me.TxtBCPTable.Multiline = True
        Me.TxtBCPTable.Name = "TxtBCPTable"
        Me.TxtBCPTable.ReadOnly = True
        Me.TxtBCPTable.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBCPTable.Size = New System.Drawing.Size(349, 86)
        Me.TxtBCPTable.TabIndex = 11
        '
        'LblSQLTable
        '
        Me.LblSQLTable.AutoSize = True
        Me.LblSQLTable.Location = New System.Drawing.Point(9, 12)
        Me.LblSQLTable.Name = "LblSQLTable"
        Me.LblSQLTable.Size = New System.Drawing.Size(79, 13)
        Me.LblSQLTable.TabIndex = 10
        Me.LblSQLTable.Text = "Table / Query :"
        '
        'GrpBoxOracle
        '
        Me.GrpBoxOracle.Controls.Add(Me.LblOraSelectTbl)
        Me.GrpBoxOracle.Controls.Add(Me.TxtOracleFrom)
        Me.GrpBoxOracle.Controls.Add(Me.LblFrom)
        Me.GrpBoxOracle.Controls.Add(Me.TxtOraWhere)
        Me.GrpBoxOracle.Controls.Add(Me.LblWhere)
        Me.GrpBoxOracle.Controls.Add(Me.LBLOracleTblName)
        Me.GrpBoxOracle.Location = New System.Drawing.Point(12, 40)
        Me.GrpBoxOracle.Name = "GrpBoxOracle"
        Me.GrpBoxOracle.Size = New System.Drawing.Size(370, 173)
        Me.GrpBoxOracle.TabIndex = 7
        Me.GrpBoxOracle.TabStop = False
        '
        'TxtOracleFrom
        '
        Me.TxtOracleFrom.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOracleFrom.Location = New System.Drawing.Point(11, 32)
        Me.TxtOracleFrom.Multiline = True
        Me.TxtOracleFrom.Name = "TxtOracleFrom"
        Me.TxtOracleFrom.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtOracleFrom.Size = New System.Drawing.Size(349, 44)
        Me.TxtOracleFrom.TabIndex = 7
        '
        'LblFrom
        '
        Me.LblFrom.AutoSize = True
        Me.LblFrom.Location = New System.Drawing.Point(95, 16)
        Me.LblFrom.Name = "LblFrom"
        Me.LblFrom.Size = New System.Drawing.Size(41, 13)
        Me.LblFrom.TabIndex = 8
        Me.LblFrom.Text = "FROM "
        '
        'TxtOraWhere
        '
        Me.TxtOraWhere.BackColor = System.Drawing.SystemColors.Window
        Me.TxtOraWhere.Location = New System.Drawing.Point(11, 97)
        Me.TxtOraWhere.Multiline = True
        Me.TxtOraWhere.Name = "TxtOraWhere"
        Me.TxtOraWhere.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtOraWhere.Size = New System.Drawing.Size(349, 63)
        Me.TxtOraWhere.TabIndex = 9
        '
        'LblWhere
        '
        Me.LblWhere.AutoSize = True
        Me.LblWhere.Location = New System.Drawing.Point(9, 80)
        Me.LblWhere.Name = "LblWhere"
        Me.LblWhere.Size = New System.Drawing.Size(54, 13)
        Me.LblWhere.TabIndex = 6
        Me.LblWhere.Text = "WHERE :"
        '
        'LBLOracleTblName
        '
        Me.LBLOracleTblName.AutoEllipsis = True
        Me.LBLOracleTblName.ForeColor = System.Drawing.Color.Blue
        Me.LBLOracleTblName.Location = New System.Drawing.Point(136, 16)
        Me.LBLOracleTblName.Name = "LBLOracleTblName"
        Me.LBLOracleTblName.Size = New System.Drawing.Size(222, 13)
        Me.LBLOracleTblName.TabIndex = 10
        Me.LBLOracleTblName.Text = "DIM_ACCOUNT T, "
        '
        'LblBinPath
        '
        Me.LblBinPath.AutoSize = True
        Me.LblBinPath.Location = New System.Drawing.Point(14, 227)
        Me.LblBinPath.Name = "LblBinPath"
        Me.LblBinPath.Size = New System.Drawing.Size(86, 13)
        Me.LblBinPath.TabIndex = 8
        Me.LblBinPath.Text = "SQLServer Bin : "
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.Location = New System.Drawing.Point(216, 275)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 5
        Me.ButCancel.Text = "&Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(109, 275)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 4
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'LblOraSelectTbl
        '
        Me.LblOraSelectTbl.AutoSize = True
        Me.LblOraSelectTbl.Location = New System.Drawing.Point(9, 15)
        Me.LblOraSelectTbl.Name = "LblOraSelectTbl"
        Me.LblOraSelectTbl.Size = New System.Drawing.Size(82, 13)
        Me.LblOraSelectTbl.TabIndex = 11
        Me.LblOraSelectTbl.Text = "SELECT  T.[...] "
        '
        'FrmBCP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 316)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBCP"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BCP Options"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.GrpBoxSQL.ResumeLayout(False)
        Me.GrpBoxSQL.PerformLayout()
        Me.GrpBoxOracle.ResumeLayout(False)
        Me.GrpBoxOracle.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents LblBCPFileName As System.Windows.Forms.Label
    Friend WithEvents TxtBCPFile As System.Windows.Forms.TextBox
    Friend WithEvents ButBCPFileDialog As System.Windows.Forms.Button
    Friend WithEvents GrpBoxOracle As System.Windows.Forms.GroupBox
    Friend WithEvents TxtOraWhere As System.Windows.Forms.TextBox
    Friend WithEvents LblWhere As System.Windows.Forms.Label
    Friend WithEvents GrpBoxSQL As System.Windows.Forms.GroupBox
    Friend WithEvents TxtDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents LblSQLDelimit As System.Windows.Forms.Label
    Friend WithEvents TxtBCPTable As System.Windows.Forms.TextBox
    Friend WithEvents LblSQLTable As System.Windows.Forms.Label
    Friend WithEvents TxtOracleFrom As System.Windows.Forms.TextBox
    Friend WithEvents LblFrom As System.Windows.Forms.Label
    Friend WithEvents LBLOracleTblName As System.Windows.Forms.Label
    Friend WithEvents TxtMaxError As System.Windows.Forms.TextBox
    Friend WithEvents LblMaxErrors As System.Windows.Forms.Label
    Friend WithEvents TxtBatchSize As System.Windows.Forms.TextBox
    Friend WithEvents LblBatch As System.Windows.Forms.Label
    Friend WithEvents ChkTabDelimit As System.Windows.Forms.CheckBox
    Friend WithEvents ButBinPath As System.Windows.Forms.Button
    Friend WithEvents TxtBinPath As System.Windows.Forms.TextBox
    Friend WithEvents LblBinPath As System.Windows.Forms.Label
    Friend WithEvents LblOraSelectTbl As System.Windows.Forms.Label
End Class
End Namespace
