Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDataTransfer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDataTransfer))
        Me.StsBar = New System.Windows.Forms.StatusBar
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel
        Me.StsBarPnl3 = New System.Windows.Forms.StatusBarPanel
        Me.StsBarPnl2 = New System.Windows.Forms.StatusBarPanel
        Me.GrpTarget = New System.Windows.Forms.GroupBox
        Me.LblTargetTable = New System.Windows.Forms.Label
        Me.CmbTargetTable = New System.Windows.Forms.ComboBox
        Me.LblTargetDB = New System.Windows.Forms.Label
        Me.LblTargetServer = New System.Windows.Forms.Label
        Me.CmbTargetDB = New System.Windows.Forms.ComboBox
        Me.CmbTargetServer = New System.Windows.Forms.ComboBox
        Me.GrpSource = New System.Windows.Forms.GroupBox
        Me.LblSourceTable = New System.Windows.Forms.Label
        Me.CmbSourceTable = New System.Windows.Forms.ComboBox
        Me.LblSourceServer = New System.Windows.Forms.Label
        Me.CmbSourceDB = New System.Windows.Forms.ComboBox
        Me.CmbSourceServer = New System.Windows.Forms.ComboBox
        Me.LblSourceDB = New System.Windows.Forms.Label
        Me.LstSourceColumns = New System.Windows.Forms.ListView
        Me.SNo = New System.Windows.Forms.ColumnHeader
        Me.ColName = New System.Windows.Forms.ColumnHeader
        Me.ColType = New System.Windows.Forms.ColumnHeader
        Me.Nullability = New System.Windows.Forms.ColumnHeader
        Me.ColValue = New System.Windows.Forms.ColumnHeader
        Me.GrpControls = New System.Windows.Forms.GroupBox
        Me.ButBCPIn = New System.Windows.Forms.Button
        Me.ButOpen = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButExecute = New System.Windows.Forms.Button
        Me.ButBCPOut = New System.Windows.Forms.Button
        Me.GrpSQ = New System.Windows.Forms.GroupBox
        Me.TxtSelect = New System.Windows.Forms.TextBox
        Me.ButDown = New System.Windows.Forms.Button
        Me.ButUp = New System.Windows.Forms.Button
        Me.LstLink = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.LstTargetColumns = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ChkSQLOverride = New System.Windows.Forms.CheckBox
        Me.GrpSQLOverride = New System.Windows.Forms.GroupBox
        Me.TxtSQLOverride = New System.Windows.Forms.TextBox
        Me.ButPrePostTarget = New System.Windows.Forms.Button
        Me.ChkRowCount = New System.Windows.Forms.CheckBox
        Me.TxtRowCount = New System.Windows.Forms.TextBox
        Me.GrpSettings = New System.Windows.Forms.GroupBox
        Me.LblBatchCount = New System.Windows.Forms.Label
        Me.TxtBatchCount = New System.Windows.Forms.TextBox
        Me.ChkLogSQL = New System.Windows.Forms.CheckBox
        Me.ButConfigure = New System.Windows.Forms.Button
        Me.ButWhere = New System.Windows.Forms.Button
        Me.ButSourceDown = New System.Windows.Forms.Button
        Me.ButSourceUp = New System.Windows.Forms.Button
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpTarget.SuspendLayout()
        Me.GrpSource.SuspendLayout()
        Me.GrpControls.SuspendLayout()
        Me.GrpSQ.SuspendLayout()
        Me.GrpSQLOverride.SuspendLayout()
        Me.GrpSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 559)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1, Me.StsBarPnl3, Me.StsBarPnl2})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(863, 21)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 19
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 496
        '
        'StsBarPnl3
        '
        Me.StsBarPnl3.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StsBarPnl3.Name = "StsBarPnl3"
        Me.StsBarPnl3.Text = "Target: Auto Commit Off"
        Me.StsBarPnl3.Width = 128
        '
        'StsBarPnl2
        '
        Me.StsBarPnl2.Name = "StsBarPnl2"
        Me.StsBarPnl2.Text = "Last Transfer: 1000000 records in  9999999 mins"
        Me.StsBarPnl2.Width = 266
        '
        'GrpTarget
        '
        Me.GrpTarget.Controls.Add(Me.LblTargetTable)
        Me.GrpTarget.Controls.Add(Me.CmbTargetTable)
        Me.GrpTarget.Controls.Add(Me.LblTargetDB)
        Me.GrpTarget.Controls.Add(Me.LblTargetServer)
        Me.GrpTarget.Controls.Add(Me.CmbTargetDB)
        Me.GrpTarget.Controls.Add(Me.CmbTargetServer)
        Me.GrpTarget.ForeColor = System.Drawing.Color.Purple
        Me.GrpTarget.Location = New System.Drawing.Point(482, 4)
        Me.GrpTarget.Name = "GrpTarget"
        Me.GrpTarget.Size = New System.Drawing.Size(373, 100)
        Me.GrpTarget.TabIndex = 4
        Me.GrpTarget.TabStop = False
        Me.GrpTarget.Text = "Target"
        '
        'LblTargetTable
        '
        Me.LblTargetTable.AutoSize = True
        Me.LblTargetTable.Location = New System.Drawing.Point(28, 71)
        Me.LblTargetTable.Name = "LblTargetTable"
        Me.LblTargetTable.Size = New System.Drawing.Size(40, 13)
        Me.LblTargetTable.TabIndex = 7
        Me.LblTargetTable.Text = "Table :"
        '
        'CmbTargetTable
        '
        Me.CmbTargetTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTargetTable.ForeColor = System.Drawing.Color.Purple
        Me.CmbTargetTable.FormattingEnabled = True
        Me.CmbTargetTable.Location = New System.Drawing.Point(71, 67)
        Me.CmbTargetTable.Name = "CmbTargetTable"
        Me.CmbTargetTable.Size = New System.Drawing.Size(292, 21)
        Me.CmbTargetTable.TabIndex = 7
        '
        'LblTargetDB
        '
        Me.LblTargetDB.AutoSize = True
        Me.LblTargetDB.Location = New System.Drawing.Point(9, 47)
        Me.LblTargetDB.Name = "LblTargetDB"
        Me.LblTargetDB.Size = New System.Drawing.Size(59, 13)
        Me.LblTargetDB.TabIndex = 3
        Me.LblTargetDB.Text = "Database :"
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
        'CmbTargetDB
        '
        Me.CmbTargetDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTargetDB.ForeColor = System.Drawing.Color.Purple
        Me.CmbTargetDB.FormattingEnabled = True
        Me.CmbTargetDB.Location = New System.Drawing.Point(71, 43)
        Me.CmbTargetDB.Name = "CmbTargetDB"
        Me.CmbTargetDB.Size = New System.Drawing.Size(292, 21)
        Me.CmbTargetDB.TabIndex = 6
        '
        'CmbTargetServer
        '
        Me.CmbTargetServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTargetServer.ForeColor = System.Drawing.Color.Purple
        Me.CmbTargetServer.FormattingEnabled = True
        Me.CmbTargetServer.Location = New System.Drawing.Point(71, 19)
        Me.CmbTargetServer.Name = "CmbTargetServer"
        Me.CmbTargetServer.Size = New System.Drawing.Size(292, 21)
        Me.CmbTargetServer.TabIndex = 5
        '
        'GrpSource
        '
        Me.GrpSource.Controls.Add(Me.LblSourceTable)
        Me.GrpSource.Controls.Add(Me.CmbSourceTable)
        Me.GrpSource.Controls.Add(Me.LblSourceServer)
        Me.GrpSource.Controls.Add(Me.CmbSourceDB)
        Me.GrpSource.Controls.Add(Me.CmbSourceServer)
        Me.GrpSource.Controls.Add(Me.LblSourceDB)
        Me.GrpSource.ForeColor = System.Drawing.Color.Green
        Me.GrpSource.Location = New System.Drawing.Point(8, 4)
        Me.GrpSource.Name = "GrpSource"
        Me.GrpSource.Size = New System.Drawing.Size(447, 100)
        Me.GrpSource.TabIndex = 0
        Me.GrpSource.TabStop = False
        Me.GrpSource.Text = "Source"
        '
        'LblSourceTable
        '
        Me.LblSourceTable.AutoSize = True
        Me.LblSourceTable.Location = New System.Drawing.Point(28, 71)
        Me.LblSourceTable.Name = "LblSourceTable"
        Me.LblSourceTable.Size = New System.Drawing.Size(40, 13)
        Me.LblSourceTable.TabIndex = 5
        Me.LblSourceTable.Text = "Table :"
        '
        'CmbSourceTable
        '
        Me.CmbSourceTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSourceTable.ForeColor = System.Drawing.Color.Green
        Me.CmbSourceTable.FormattingEnabled = True
        Me.CmbSourceTable.Location = New System.Drawing.Point(71, 67)
        Me.CmbSourceTable.Name = "CmbSourceTable"
        Me.CmbSourceTable.Size = New System.Drawing.Size(368, 21)
        Me.CmbSourceTable.TabIndex = 3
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
        'CmbSourceDB
        '
        Me.CmbSourceDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSourceDB.ForeColor = System.Drawing.Color.Green
        Me.CmbSourceDB.FormattingEnabled = True
        Me.CmbSourceDB.Location = New System.Drawing.Point(71, 43)
        Me.CmbSourceDB.Name = "CmbSourceDB"
        Me.CmbSourceDB.Size = New System.Drawing.Size(368, 21)
        Me.CmbSourceDB.TabIndex = 2
        '
        'CmbSourceServer
        '
        Me.CmbSourceServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSourceServer.ForeColor = System.Drawing.Color.Green
        Me.CmbSourceServer.FormattingEnabled = True
        Me.CmbSourceServer.Location = New System.Drawing.Point(71, 19)
        Me.CmbSourceServer.Name = "CmbSourceServer"
        Me.CmbSourceServer.Size = New System.Drawing.Size(368, 21)
        Me.CmbSourceServer.TabIndex = 1
        '
        'LblSourceDB
        '
        Me.LblSourceDB.AutoSize = True
        Me.LblSourceDB.Location = New System.Drawing.Point(10, 47)
        Me.LblSourceDB.Name = "LblSourceDB"
        Me.LblSourceDB.Size = New System.Drawing.Size(59, 13)
        Me.LblSourceDB.TabIndex = 3
        Me.LblSourceDB.Text = "Database :"
        '
        'LstSourceColumns
        '
        Me.LstSourceColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SNo, Me.ColName, Me.ColType, Me.Nullability, Me.ColValue})
        Me.LstSourceColumns.FullRowSelect = True
        Me.LstSourceColumns.GridLines = True
        Me.LstSourceColumns.HideSelection = False
        Me.LstSourceColumns.Location = New System.Drawing.Point(8, 108)
        Me.LstSourceColumns.MultiSelect = False
        Me.LstSourceColumns.Name = "LstSourceColumns"
        Me.LstSourceColumns.ShowGroups = False
        Me.LstSourceColumns.Size = New System.Drawing.Size(447, 290)
        Me.LstSourceColumns.TabIndex = 8
        Me.LstSourceColumns.UseCompatibleStateImageBehavior = False
        Me.LstSourceColumns.View = System.Windows.Forms.View.Details
        '
        'SNo
        '
        Me.SNo.Text = "#"
        Me.SNo.Width = 30
        '
        'ColName
        '
        Me.ColName.Text = "Column Name"
        Me.ColName.Width = 176
        '
        'ColType
        '
        Me.ColType.Text = "Column Type"
        Me.ColType.Width = 100
        '
        'Nullability
        '
        Me.Nullability.Text = "Null ?"
        Me.Nullability.Width = 40
        '
        'ColValue
        '
        Me.ColValue.Text = "Value\Expr"
        '
        'GrpControls
        '
        Me.GrpControls.Controls.Add(Me.ButBCPIn)
        Me.GrpControls.Controls.Add(Me.ButOpen)
        Me.GrpControls.Controls.Add(Me.ButSave)
        Me.GrpControls.Controls.Add(Me.ButCancel)
        Me.GrpControls.Controls.Add(Me.ButExecute)
        Me.GrpControls.Location = New System.Drawing.Point(469, 485)
        Me.GrpControls.Name = "GrpControls"
        Me.GrpControls.Size = New System.Drawing.Size(386, 70)
        Me.GrpControls.TabIndex = 21
        Me.GrpControls.TabStop = False
        '
        'ButBCPIn
        '
        Me.ButBCPIn.ForeColor = System.Drawing.Color.Purple
        Me.ButBCPIn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButBCPIn.ImageIndex = 3
        Me.ButBCPIn.Location = New System.Drawing.Point(8, 11)
        Me.ButBCPIn.Name = "ButBCPIn"
        Me.ButBCPIn.Size = New System.Drawing.Size(87, 25)
        Me.ButBCPIn.TabIndex = 23
        Me.ButBCPIn.Text = "BCP IN"
        Me.ButBCPIn.UseVisualStyleBackColor = True
        '
        'ButOpen
        '
        Me.ButOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOpen.ImageIndex = 4
        Me.ButOpen.ImageList = Me.ImageList1
        Me.ButOpen.Location = New System.Drawing.Point(8, 39)
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.Size = New System.Drawing.Size(87, 25)
        Me.ButOpen.TabIndex = 24
        Me.ButOpen.Text = "    &Open"
        Me.ButOpen.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "VDiffNext.Png")
        Me.ImageList1.Images.SetKeyName(1, "VDiffPrevious.png")
        Me.ImageList1.Images.SetKeyName(2, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(3, "SaveSQLW.PNG")
        Me.ImageList1.Images.SetKeyName(4, "OpenFolder1.png")
        Me.ImageList1.Images.SetKeyName(5, "Config.png")
        Me.ImageList1.Images.SetKeyName(6, "DataTransfer.png")
        '
        'ButSave
        '
        Me.ButSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSave.ImageIndex = 3
        Me.ButSave.ImageList = Me.ImageList1
        Me.ButSave.Location = New System.Drawing.Point(102, 39)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(87, 25)
        Me.ButSave.TabIndex = 25
        Me.ButSave.Text = "   &Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 2
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(290, 39)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 25)
        Me.ButCancel.TabIndex = 27
        Me.ButCancel.Text = "   &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButExecute
        '
        Me.ButExecute.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButExecute.ImageIndex = 6
        Me.ButExecute.ImageList = Me.ImageList1
        Me.ButExecute.Location = New System.Drawing.Point(196, 39)
        Me.ButExecute.Name = "ButExecute"
        Me.ButExecute.Size = New System.Drawing.Size(87, 25)
        Me.ButExecute.TabIndex = 26
        Me.ButExecute.Text = "    &Transfer"
        Me.ButExecute.UseVisualStyleBackColor = True
        '
        'ButBCPOut
        '
        Me.ButBCPOut.ForeColor = System.Drawing.Color.Green
        Me.ButBCPOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButBCPOut.ImageIndex = 4
        Me.ButBCPOut.Location = New System.Drawing.Point(363, 11)
        Me.ButBCPOut.Name = "ButBCPOut"
        Me.ButBCPOut.Size = New System.Drawing.Size(87, 25)
        Me.ButBCPOut.TabIndex = 26
        Me.ButBCPOut.Text = "BCP OUT"
        Me.ButBCPOut.UseVisualStyleBackColor = True
        '
        'GrpSQ
        '
        Me.GrpSQ.Controls.Add(Me.TxtSelect)
        Me.GrpSQ.Location = New System.Drawing.Point(8, 422)
        Me.GrpSQ.Name = "GrpSQ"
        Me.GrpSQ.Size = New System.Drawing.Size(459, 67)
        Me.GrpSQ.TabIndex = 12
        Me.GrpSQ.TabStop = False
        Me.GrpSQ.Text = "Source Qualifier:"
        '
        'TxtSelect
        '
        Me.TxtSelect.Location = New System.Drawing.Point(3, 14)
        Me.TxtSelect.Multiline = True
        Me.TxtSelect.Name = "TxtSelect"
        Me.TxtSelect.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSelect.Size = New System.Drawing.Size(453, 50)
        Me.TxtSelect.TabIndex = 13
        '
        'ButDown
        '
        Me.ButDown.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButDown.ImageIndex = 0
        Me.ButDown.ImageList = Me.ImageList1
        Me.ButDown.Location = New System.Drawing.Point(727, 401)
        Me.ButDown.Name = "ButDown"
        Me.ButDown.Size = New System.Drawing.Size(105, 23)
        Me.ButDown.TabIndex = 11
        Me.ButDown.TabStop = False
        Me.ButDown.Text = "  Move Down"
        Me.ButDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButDown.UseVisualStyleBackColor = True
        '
        'ButUp
        '
        Me.ButUp.BackColor = System.Drawing.SystemColors.Control
        Me.ButUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButUp.ImageIndex = 1
        Me.ButUp.ImageList = Me.ImageList1
        Me.ButUp.Location = New System.Drawing.Point(607, 401)
        Me.ButUp.Name = "ButUp"
        Me.ButUp.Size = New System.Drawing.Size(105, 23)
        Me.ButUp.TabIndex = 10
        Me.ButUp.TabStop = False
        Me.ButUp.Text = "    Move Up"
        Me.ButUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButUp.UseVisualStyleBackColor = False
        '
        'LstLink
        '
        Me.LstLink.BackColor = System.Drawing.Color.LightSlateGray
        Me.LstLink.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.LstLink.FullRowSelect = True
        Me.LstLink.GridLines = True
        Me.LstLink.HideSelection = False
        Me.LstLink.Location = New System.Drawing.Point(455, 108)
        Me.LstLink.MultiSelect = False
        Me.LstLink.Name = "LstLink"
        Me.LstLink.Scrollable = False
        Me.LstLink.ShowGroups = False
        Me.LstLink.Size = New System.Drawing.Size(27, 290)
        Me.LstLink.TabIndex = 30
        Me.LstLink.TabStop = False
        Me.LstLink.UseCompatibleStateImageBehavior = False
        Me.LstLink.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.Width = 176
        '
        'LstTargetColumns
        '
        Me.LstTargetColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader5})
        Me.LstTargetColumns.FullRowSelect = True
        Me.LstTargetColumns.GridLines = True
        Me.LstTargetColumns.HideSelection = False
        Me.LstTargetColumns.Location = New System.Drawing.Point(482, 108)
        Me.LstTargetColumns.MultiSelect = False
        Me.LstTargetColumns.Name = "LstTargetColumns"
        Me.LstTargetColumns.ShowGroups = False
        Me.LstTargetColumns.Size = New System.Drawing.Size(373, 290)
        Me.LstTargetColumns.TabIndex = 9
        Me.LstTargetColumns.UseCompatibleStateImageBehavior = False
        Me.LstTargetColumns.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "#"
        Me.ColumnHeader1.Width = 30
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Column Name"
        Me.ColumnHeader2.Width = 176
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Column Type"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Null ?"
        Me.ColumnHeader5.Width = 40
        '
        'ChkSQLOverride
        '
        Me.ChkSQLOverride.AutoSize = True
        Me.ChkSQLOverride.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSQLOverride.ForeColor = System.Drawing.Color.MediumBlue
        Me.ChkSQLOverride.Location = New System.Drawing.Point(473, 405)
        Me.ChkSQLOverride.Name = "ChkSQLOverride"
        Me.ChkSQLOverride.Size = New System.Drawing.Size(115, 19)
        Me.ChkSQLOverride.TabIndex = 14
        Me.ChkSQLOverride.Text = "SQL Override "
        Me.ChkSQLOverride.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSQLOverride.UseVisualStyleBackColor = True
        '
        'GrpSQLOverride
        '
        Me.GrpSQLOverride.Controls.Add(Me.TxtSQLOverride)
        Me.GrpSQLOverride.Location = New System.Drawing.Point(469, 422)
        Me.GrpSQLOverride.Name = "GrpSQLOverride"
        Me.GrpSQLOverride.Size = New System.Drawing.Size(386, 67)
        Me.GrpSQLOverride.TabIndex = 15
        Me.GrpSQLOverride.TabStop = False
        '
        'TxtSQLOverride
        '
        Me.TxtSQLOverride.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSQLOverride.Location = New System.Drawing.Point(4, 9)
        Me.TxtSQLOverride.Multiline = True
        Me.TxtSQLOverride.Name = "TxtSQLOverride"
        Me.TxtSQLOverride.ReadOnly = True
        Me.TxtSQLOverride.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSQLOverride.Size = New System.Drawing.Size(379, 55)
        Me.TxtSQLOverride.TabIndex = 16
        '
        'ButPrePostTarget
        '
        Me.ButPrePostTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButPrePostTarget.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButPrePostTarget.Image = CType(resources.GetObject("ButPrePostTarget.Image"), System.Drawing.Image)
        Me.ButPrePostTarget.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButPrePostTarget.Location = New System.Drawing.Point(240, 39)
        Me.ButPrePostTarget.Name = "ButPrePostTarget"
        Me.ButPrePostTarget.Size = New System.Drawing.Size(102, 25)
        Me.ButPrePostTarget.TabIndex = 23
        Me.ButPrePostTarget.Text = "Pre/Post SQL"
        Me.ButPrePostTarget.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButPrePostTarget.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButPrePostTarget.UseVisualStyleBackColor = True
        '
        'ChkRowCount
        '
        Me.ChkRowCount.AutoSize = True
        Me.ChkRowCount.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ChkRowCount.Location = New System.Drawing.Point(14, 19)
        Me.ChkRowCount.Name = "ChkRowCount"
        Me.ChkRowCount.Size = New System.Drawing.Size(104, 17)
        Me.ChkRowCount.TabIndex = 18
        Me.ChkRowCount.Text = "Set Row Count :"
        Me.ChkRowCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRowCount.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkRowCount.UseVisualStyleBackColor = True
        '
        'TxtRowCount
        '
        Me.TxtRowCount.Enabled = False
        Me.TxtRowCount.Location = New System.Drawing.Point(121, 17)
        Me.TxtRowCount.Name = "TxtRowCount"
        Me.TxtRowCount.Size = New System.Drawing.Size(70, 20)
        Me.TxtRowCount.TabIndex = 19
        Me.TxtRowCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GrpSettings
        '
        Me.GrpSettings.Controls.Add(Me.ButBCPOut)
        Me.GrpSettings.Controls.Add(Me.LblBatchCount)
        Me.GrpSettings.Controls.Add(Me.TxtBatchCount)
        Me.GrpSettings.Controls.Add(Me.ButPrePostTarget)
        Me.GrpSettings.Controls.Add(Me.ChkLogSQL)
        Me.GrpSettings.Controls.Add(Me.ButConfigure)
        Me.GrpSettings.Controls.Add(Me.TxtRowCount)
        Me.GrpSettings.Controls.Add(Me.ChkRowCount)
        Me.GrpSettings.Controls.Add(Me.ButWhere)
        Me.GrpSettings.Location = New System.Drawing.Point(8, 485)
        Me.GrpSettings.Name = "GrpSettings"
        Me.GrpSettings.Size = New System.Drawing.Size(459, 70)
        Me.GrpSettings.TabIndex = 17
        Me.GrpSettings.TabStop = False
        '
        'LblBatchCount
        '
        Me.LblBatchCount.AutoSize = True
        Me.LblBatchCount.Location = New System.Drawing.Point(25, 43)
        Me.LblBatchCount.Name = "LblBatchCount"
        Me.LblBatchCount.Size = New System.Drawing.Size(93, 13)
        Me.LblBatchCount.TabIndex = 25
        Me.LblBatchCount.Text = "Batch Insert Size :"
        '
        'TxtBatchCount
        '
        Me.TxtBatchCount.Location = New System.Drawing.Point(121, 41)
        Me.TxtBatchCount.Name = "TxtBatchCount"
        Me.TxtBatchCount.Size = New System.Drawing.Size(70, 20)
        Me.TxtBatchCount.TabIndex = 20
        Me.TxtBatchCount.Text = "300"
        Me.TxtBatchCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkLogSQL
        '
        Me.ChkLogSQL.AutoSize = True
        Me.ChkLogSQL.ForeColor = System.Drawing.Color.Black
        Me.ChkLogSQL.Location = New System.Drawing.Point(242, 17)
        Me.ChkLogSQL.Name = "ChkLogSQL"
        Me.ChkLogSQL.Size = New System.Drawing.Size(97, 17)
        Me.ChkLogSQL.TabIndex = 20
        Me.ChkLogSQL.Text = "Log Insert SQL"
        Me.ChkLogSQL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkLogSQL.UseVisualStyleBackColor = True
        '
        'ButConfigure
        '
        Me.ButConfigure.Enabled = False
        Me.ButConfigure.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButConfigure.ImageIndex = 5
        Me.ButConfigure.ImageList = Me.ImageList1
        Me.ButConfigure.Location = New System.Drawing.Point(348, 39)
        Me.ButConfigure.Name = "ButConfigure"
        Me.ButConfigure.Size = New System.Drawing.Size(102, 25)
        Me.ButConfigure.TabIndex = 22
        Me.ButConfigure.Text = "     &Configure"
        Me.ButConfigure.UseVisualStyleBackColor = True
        '
        'ButWhere
        '
        Me.ButWhere.Enabled = False
        Me.ButWhere.Image = CType(resources.GetObject("ButWhere.Image"), System.Drawing.Image)
        Me.ButWhere.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWhere.Location = New System.Drawing.Point(349, 40)
        Me.ButWhere.Name = "ButWhere"
        Me.ButWhere.Size = New System.Drawing.Size(80, 25)
        Me.ButWhere.TabIndex = 21
        Me.ButWhere.Text = "     &Where"
        Me.ButWhere.UseVisualStyleBackColor = True
        Me.ButWhere.Visible = False
        '
        'ButSourceDown
        '
        Me.ButSourceDown.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButSourceDown.ImageIndex = 0
        Me.ButSourceDown.ImageList = Me.ImageList1
        Me.ButSourceDown.Location = New System.Drawing.Point(327, 401)
        Me.ButSourceDown.Name = "ButSourceDown"
        Me.ButSourceDown.Size = New System.Drawing.Size(105, 23)
        Me.ButSourceDown.TabIndex = 8
        Me.ButSourceDown.TabStop = False
        Me.ButSourceDown.Text = "  Move Down"
        Me.ButSourceDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButSourceDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButSourceDown.UseVisualStyleBackColor = True
        '
        'ButSourceUp
        '
        Me.ButSourceUp.BackColor = System.Drawing.SystemColors.Control
        Me.ButSourceUp.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButSourceUp.ImageIndex = 1
        Me.ButSourceUp.ImageList = Me.ImageList1
        Me.ButSourceUp.Location = New System.Drawing.Point(207, 401)
        Me.ButSourceUp.Name = "ButSourceUp"
        Me.ButSourceUp.Size = New System.Drawing.Size(105, 23)
        Me.ButSourceUp.TabIndex = 8
        Me.ButSourceUp.TabStop = False
        Me.ButSourceUp.Text = "    Move Up"
        Me.ButSourceUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButSourceUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButSourceUp.UseVisualStyleBackColor = False
        '
        'FrmDataTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(863, 580)
        Me.Controls.Add(Me.ButSourceDown)
        Me.Controls.Add(Me.ButSourceUp)
        Me.Controls.Add(Me.ButDown)
        Me.Controls.Add(Me.ButUp)
        Me.Controls.Add(Me.GrpSQLOverride)
        Me.Controls.Add(Me.LstTargetColumns)
        Me.Controls.Add(Me.LstSourceColumns)
        Me.Controls.Add(Me.GrpSource)
        Me.Controls.Add(Me.GrpTarget)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.LstLink)
        Me.Controls.Add(Me.GrpSQ)
        Me.Controls.Add(Me.GrpSettings)
        Me.Controls.Add(Me.GrpControls)
        Me.Controls.Add(Me.ChkSQLOverride)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDataTransfer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Transfer"
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpTarget.ResumeLayout(False)
        Me.GrpTarget.PerformLayout()
        Me.GrpSource.ResumeLayout(False)
        Me.GrpSource.PerformLayout()
        Me.GrpControls.ResumeLayout(False)
        Me.GrpSQ.ResumeLayout(False)
        Me.GrpSQ.PerformLayout()
        Me.GrpSQLOverride.ResumeLayout(False)
        Me.GrpSQLOverride.PerformLayout()
        Me.GrpSettings.ResumeLayout(False)
        Me.GrpSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents GrpTarget As System.Windows.Forms.GroupBox
    Friend WithEvents LblTargetDB As System.Windows.Forms.Label
    Friend WithEvents LblTargetServer As System.Windows.Forms.Label
    Friend WithEvents CmbTargetDB As System.Windows.Forms.ComboBox
    Friend WithEvents CmbTargetServer As System.Windows.Forms.ComboBox
    Friend WithEvents GrpSource As System.Windows.Forms.GroupBox
    Friend WithEvents LblSourceDB As System.Windows.Forms.Label
    Friend WithEvents LblSourceServer As System.Windows.Forms.Label
    Friend WithEvents CmbSourceDB As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSourceServer As System.Windows.Forms.ComboBox
    Friend WithEvents LblTargetTable As System.Windows.Forms.Label
    Friend WithEvents CmbTargetTable As System.Windows.Forms.ComboBox
    Friend WithEvents LblSourceTable As System.Windows.Forms.Label
    Friend WithEvents CmbSourceTable As System.Windows.Forms.ComboBox
    Friend WithEvents LstSourceColumns As System.Windows.Forms.ListView
    Friend WithEvents ColName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColType As System.Windows.Forms.ColumnHeader
    Friend WithEvents Nullability As System.Windows.Forms.ColumnHeader
    Friend WithEvents GrpControls As System.Windows.Forms.GroupBox
    Friend WithEvents GrpSQ As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSelect As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButDown As System.Windows.Forms.Button
    Friend WithEvents ButUp As System.Windows.Forms.Button
    Friend WithEvents LstLink As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButExecute As System.Windows.Forms.Button
    Friend WithEvents SNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents LstTargetColumns As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChkSQLOverride As System.Windows.Forms.CheckBox
    Friend WithEvents GrpSQLOverride As System.Windows.Forms.GroupBox
    Friend WithEvents ChkRowCount As System.Windows.Forms.CheckBox
    Friend WithEvents TxtRowCount As System.Windows.Forms.TextBox
    Friend WithEvents ButPrePostTarget As System.Windows.Forms.Button
    Friend WithEvents TxtSQLOverride As System.Windows.Forms.TextBox
    Friend WithEvents GrpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents StsBarPnl2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ButSourceDown As System.Windows.Forms.Button
    Friend WithEvents ButSourceUp As System.Windows.Forms.Button
    Friend WithEvents ButOpen As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButConfigure As System.Windows.Forms.Button
    Friend WithEvents ChkLogSQL As System.Windows.Forms.CheckBox
    Friend WithEvents ButWhere As System.Windows.Forms.Button
    Friend WithEvents LblBatchCount As System.Windows.Forms.Label
    Friend WithEvents TxtBatchCount As System.Windows.Forms.TextBox
    Friend WithEvents ButBCPOut As System.Windows.Forms.Button
    Friend WithEvents ButBCPIn As System.Windows.Forms.Button
End Class
End Namespace
