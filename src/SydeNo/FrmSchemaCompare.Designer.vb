Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSchemaCompare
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle14 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSchemaCompare))
        Me.GrpSource = New System.Windows.Forms.GroupBox()
        Me.CmbSourceDB = New System.Windows.Forms.ComboBox()
        Me.LblSourceServer = New System.Windows.Forms.Label()
        Me.CmbSourceServer = New System.Windows.Forms.ComboBox()
        Me.LblSourceDB = New System.Windows.Forms.Label()
        Me.GrpTarget = New System.Windows.Forms.GroupBox()
        Me.CmbTargetDB = New System.Windows.Forms.ComboBox()
        Me.LblTargetDB = New System.Windows.Forms.Label()
        Me.LblTargetServer = New System.Windows.Forms.Label()
        Me.CmbTargetServer = New System.Windows.Forms.ComboBox()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel()
        Me.TVObjectSelection = New System.Windows.Forms.TreeView()
        Me.grdView = New System.Windows.Forms.DataGridView()
        Me.colSNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCompareTag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colToTag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFilePath1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFilePath2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ButCompare = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GrpLog = New System.Windows.Forms.GroupBox()
        Me.ChkIgnoreWhiteSpace = New System.Windows.Forms.CheckBox()
        Me.ChkOnlyName = New System.Windows.Forms.CheckBox()
        Me.ChkLogDiff = New System.Windows.Forms.CheckBox()
        Me.GrpSource.SuspendLayout()
        Me.GrpTarget.SuspendLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GrpLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpSource
        '
        Me.GrpSource.Controls.Add(Me.CmbSourceDB)
        Me.GrpSource.Controls.Add(Me.LblSourceServer)
        Me.GrpSource.Controls.Add(Me.CmbSourceServer)
        Me.GrpSource.Controls.Add(Me.LblSourceDB)
        Me.GrpSource.ForeColor = System.Drawing.Color.Green
        Me.GrpSource.Location = New System.Drawing.Point(6, 5)
        Me.GrpSource.Name = "GrpSource"
        Me.GrpSource.Size = New System.Drawing.Size(334, 79)
        Me.GrpSource.TabIndex = 5
        Me.GrpSource.TabStop = False
        Me.GrpSource.Text = "Compare"
        '
        'CmbSourceDB
        '
        Me.CmbSourceDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSourceDB.ForeColor = System.Drawing.Color.Green
        Me.CmbSourceDB.FormattingEnabled = True
        Me.CmbSourceDB.Location = New System.Drawing.Point(71, 43)
        Me.CmbSourceDB.Name = "CmbSourceDB"
        Me.CmbSourceDB.Size = New System.Drawing.Size(246, 21)
        Me.CmbSourceDB.TabIndex = 2
        '
        'LblSourceServer
        '
        Me.LblSourceServer.AutoSize = True
        Me.LblSourceServer.Location = New System.Drawing.Point(24, 22)
        Me.LblSourceServer.Name = "LblSourceServer"
        Me.LblSourceServer.Size = New System.Drawing.Size(44, 13)
        Me.LblSourceServer.TabIndex = 2
        Me.LblSourceServer.Text = "Server :"
        '
        'CmbSourceServer
        '
        Me.CmbSourceServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSourceServer.ForeColor = System.Drawing.Color.Green
        Me.CmbSourceServer.FormattingEnabled = True
        Me.CmbSourceServer.Location = New System.Drawing.Point(71, 19)
        Me.CmbSourceServer.Name = "CmbSourceServer"
        Me.CmbSourceServer.Size = New System.Drawing.Size(246, 21)
        Me.CmbSourceServer.TabIndex = 1
        '
        'LblSourceDB
        '
        Me.LblSourceDB.AutoSize = True
        Me.LblSourceDB.Location = New System.Drawing.Point(17, 47)
        Me.LblSourceDB.Name = "LblSourceDB"
        Me.LblSourceDB.Size = New System.Drawing.Size(52, 13)
        Me.LblSourceDB.TabIndex = 3
        Me.LblSourceDB.Text = "Schema :"
        '
        'GrpTarget
        '
        Me.GrpTarget.Controls.Add(Me.CmbTargetDB)
        Me.GrpTarget.Controls.Add(Me.LblTargetDB)
        Me.GrpTarget.Controls.Add(Me.LblTargetServer)
        Me.GrpTarget.Controls.Add(Me.CmbTargetServer)
        Me.GrpTarget.ForeColor = System.Drawing.Color.Purple
        Me.GrpTarget.Location = New System.Drawing.Point(344, 5)
        Me.GrpTarget.Name = "GrpTarget"
        Me.GrpTarget.Size = New System.Drawing.Size(334, 79)
        Me.GrpTarget.TabIndex = 6
        Me.GrpTarget.TabStop = False
        Me.GrpTarget.Text = "To"
        '
        'CmbTargetDB
        '
        Me.CmbTargetDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTargetDB.ForeColor = System.Drawing.Color.Purple
        Me.CmbTargetDB.FormattingEnabled = True
        Me.CmbTargetDB.Location = New System.Drawing.Point(71, 43)
        Me.CmbTargetDB.Name = "CmbTargetDB"
        Me.CmbTargetDB.Size = New System.Drawing.Size(246, 21)
        Me.CmbTargetDB.TabIndex = 6
        '
        'LblTargetDB
        '
        Me.LblTargetDB.AutoSize = True
        Me.LblTargetDB.Location = New System.Drawing.Point(16, 47)
        Me.LblTargetDB.Name = "LblTargetDB"
        Me.LblTargetDB.Size = New System.Drawing.Size(52, 13)
        Me.LblTargetDB.TabIndex = 3
        Me.LblTargetDB.Text = "Schema :"
        '
        'LblTargetServer
        '
        Me.LblTargetServer.AutoSize = True
        Me.LblTargetServer.Location = New System.Drawing.Point(24, 22)
        Me.LblTargetServer.Name = "LblTargetServer"
        Me.LblTargetServer.Size = New System.Drawing.Size(44, 13)
        Me.LblTargetServer.TabIndex = 2
        Me.LblTargetServer.Text = "Server :"
        '
        'CmbTargetServer
        '
        Me.CmbTargetServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTargetServer.ForeColor = System.Drawing.Color.Purple
        Me.CmbTargetServer.FormattingEnabled = True
        Me.CmbTargetServer.Location = New System.Drawing.Point(71, 19)
        Me.CmbTargetServer.Name = "CmbTargetServer"
        Me.CmbTargetServer.Size = New System.Drawing.Size(246, 21)
        Me.CmbTargetServer.TabIndex = 5
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 436)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(850, 21)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 20
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 850
        '
        'TVObjectSelection
        '
        Me.TVObjectSelection.BackColor = System.Drawing.SystemColors.Info
        Me.TVObjectSelection.CheckBoxes = True
        Me.TVObjectSelection.Location = New System.Drawing.Point(6, 92)
        Me.TVObjectSelection.Name = "TVObjectSelection"
        Me.TVObjectSelection.Size = New System.Drawing.Size(162, 270)
        Me.TVObjectSelection.TabIndex = 21
        '
        'grdView
        '
        Me.grdView.AllowUserToAddRows = False
        Me.grdView.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grdView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSNo, Me.colType, Me.colObject, Me.colCompareTag, Me.colTo, Me.colToTag, Me.colStatus, Me.colFilePath1, Me.colFilePath2})
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdView.DefaultCellStyle = DataGridViewCellStyle16
        Me.grdView.Location = New System.Drawing.Point(170, 92)
        Me.grdView.MultiSelect = False
        Me.grdView.Name = "grdView"
        Me.grdView.ReadOnly = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdView.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdView.RowHeadersVisible = False
        Me.grdView.RowTemplate.Height = 15
        Me.grdView.RowTemplate.ReadOnly = True
        Me.grdView.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdView.Size = New System.Drawing.Size(673, 338)
        Me.grdView.TabIndex = 22
        Me.grdView.TabStop = False
        '
        'colSNo
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSNo.DefaultCellStyle = DataGridViewCellStyle14
        Me.colSNo.HeaderText = "S.No."
        Me.colSNo.Name = "colSNo"
        Me.colSNo.ReadOnly = True
        Me.colSNo.Width = 50
        '
        'colType
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colType.DefaultCellStyle = DataGridViewCellStyle15
        Me.colType.HeaderText = " Type"
        Me.colType.Name = "colType"
        Me.colType.ReadOnly = True
        '
        'colObject
        '
        Me.colObject.HeaderText = "Compare"
        Me.colObject.Name = "colObject"
        Me.colObject.ReadOnly = True
        Me.colObject.Width = 200
        '
        'colCompareTag
        '
        Me.colCompareTag.HeaderText = "CompareTag"
        Me.colCompareTag.Name = "colCompareTag"
        Me.colCompareTag.ReadOnly = True
        Me.colCompareTag.Visible = False
        '
        'colTo
        '
        Me.colTo.HeaderText = "      To"
        Me.colTo.Name = "colTo"
        Me.colTo.ReadOnly = True
        Me.colTo.Width = 200
        '
        'colToTag
        '
        Me.colToTag.HeaderText = "ToTag"
        Me.colToTag.Name = "colToTag"
        Me.colToTag.ReadOnly = True
        Me.colToTag.Visible = False
        '
        'colStatus
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Green
        Me.colStatus.DefaultCellStyle = DataGridViewCellStyle2
        Me.colStatus.HeaderText = "    Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        '
        'colFilePath1
        '
        Me.colFilePath1.HeaderText = "FilePath1"
        Me.colFilePath1.Name = "colFilePath1"
        Me.colFilePath1.ReadOnly = True
        Me.colFilePath1.Visible = False
        '
        'colFilePath2
        '
        Me.colFilePath2.HeaderText = "FilePath2"
        Me.colFilePath2.Name = "colFilePath2"
        Me.colFilePath2.ReadOnly = True
        Me.colFilePath2.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButCompare)
        Me.GroupBox2.Controls.Add(Me.ButCancel)
        Me.GroupBox2.Location = New System.Drawing.Point(683, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(160, 79)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        '
        'ButCompare
        '
        Me.ButCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCompare.ForeColor = System.Drawing.Color.Black
        Me.ButCompare.Image = CType(resources.GetObject("ButCompare.Image"), System.Drawing.Image)
        Me.ButCompare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCompare.Location = New System.Drawing.Point(14, 12)
        Me.ButCompare.Name = "ButCompare"
        Me.ButCompare.Size = New System.Drawing.Size(133, 27)
        Me.ButCompare.TabIndex = 10
        Me.ButCompare.Text = "   C&ompare"
        Me.ButCompare.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButCompare.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.CausesValidation = False
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCancel.ForeColor = System.Drawing.Color.Black
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(14, 44)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(133, 27)
        Me.ButCancel.TabIndex = 12
        Me.ButCancel.Text = "  &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "SchemaCompare.png")
        '
        'GrpLog
        '
        Me.GrpLog.Controls.Add(Me.ChkIgnoreWhiteSpace)
        Me.GrpLog.Controls.Add(Me.ChkOnlyName)
        Me.GrpLog.Controls.Add(Me.ChkLogDiff)
        Me.GrpLog.Location = New System.Drawing.Point(6, 360)
        Me.GrpLog.Name = "GrpLog"
        Me.GrpLog.Size = New System.Drawing.Size(162, 71)
        Me.GrpLog.TabIndex = 24
        Me.GrpLog.TabStop = False
        '
        'ChkIgnoreWhiteSpace
        '
        Me.ChkIgnoreWhiteSpace.AutoSize = True
        Me.ChkIgnoreWhiteSpace.ForeColor = System.Drawing.Color.Black
        Me.ChkIgnoreWhiteSpace.Location = New System.Drawing.Point(18, 29)
        Me.ChkIgnoreWhiteSpace.Name = "ChkIgnoreWhiteSpace"
        Me.ChkIgnoreWhiteSpace.Size = New System.Drawing.Size(124, 17)
        Me.ChkIgnoreWhiteSpace.TabIndex = 16
        Me.ChkIgnoreWhiteSpace.Text = "Ignore White spaces"
        Me.ChkIgnoreWhiteSpace.UseVisualStyleBackColor = True
        '
        'ChkOnlyName
        '
        Me.ChkOnlyName.AutoSize = True
        Me.ChkOnlyName.ForeColor = System.Drawing.Color.Black
        Me.ChkOnlyName.Location = New System.Drawing.Point(18, 11)
        Me.ChkOnlyName.Name = "ChkOnlyName"
        Me.ChkOnlyName.Size = New System.Drawing.Size(129, 17)
        Me.ChkOnlyName.TabIndex = 15
        Me.ChkOnlyName.Text = "Do not compare code"
        Me.ChkOnlyName.UseVisualStyleBackColor = True
        '
        'ChkLogDiff
        '
        Me.ChkLogDiff.AutoSize = True
        Me.ChkLogDiff.ForeColor = System.Drawing.Color.Black
        Me.ChkLogDiff.Location = New System.Drawing.Point(18, 47)
        Me.ChkLogDiff.Name = "ChkLogDiff"
        Me.ChkLogDiff.Size = New System.Drawing.Size(121, 17)
        Me.ChkLogDiff.TabIndex = 17
        Me.ChkLogDiff.Text = "Log compare results"
        Me.ChkLogDiff.UseVisualStyleBackColor = True
        '
        'FrmSchemaCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(850, 457)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TVObjectSelection)
        Me.Controls.Add(Me.grdView)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.GrpSource)
        Me.Controls.Add(Me.GrpTarget)
        Me.Controls.Add(Me.GrpLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSchemaCompare"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schema Compare"
        Me.GrpSource.ResumeLayout(False)
        Me.GrpSource.PerformLayout()
        Me.GrpTarget.ResumeLayout(False)
        Me.GrpTarget.PerformLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GrpLog.ResumeLayout(False)
        Me.GrpLog.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpSource As System.Windows.Forms.GroupBox
    Friend WithEvents LblSourceServer As System.Windows.Forms.Label
    Friend WithEvents CmbSourceDB As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSourceServer As System.Windows.Forms.ComboBox
    Friend WithEvents LblSourceDB As System.Windows.Forms.Label
    Friend WithEvents GrpTarget As System.Windows.Forms.GroupBox
    Friend WithEvents LblTargetDB As System.Windows.Forms.Label
    Friend WithEvents LblTargetServer As System.Windows.Forms.Label
    Friend WithEvents CmbTargetDB As System.Windows.Forms.ComboBox
    Friend WithEvents CmbTargetServer As System.Windows.Forms.ComboBox
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents TVObjectSelection As System.Windows.Forms.TreeView
    Public WithEvents grdView As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButCompare As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents colSNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCompareTag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colToTag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFilePath1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFilePath2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GrpLog As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLogDiff As System.Windows.Forms.CheckBox
    Friend WithEvents ChkOnlyName As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIgnoreWhiteSpace As System.Windows.Forms.CheckBox
End Class
End Namespace
