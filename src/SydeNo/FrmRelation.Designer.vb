Namespace SydeNo
Partial Class FrmRelation
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelation))
        Me.PanelER = New System.Windows.Forms.Panel
        Me.ConMnuPanel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.ToolERTools = New System.Windows.Forms.ToolStrip
        Me.ButNew = New System.Windows.Forms.ToolStripButton
        Me.ButOpen = New System.Windows.Forms.ToolStripButton
        Me.ButSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.LblSchema = New System.Windows.Forms.ToolStripLabel
        Me.CmbSchema = New System.Windows.Forms.ToolStripComboBox
        Me.ButERFromDB = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.LblTableLookup = New System.Windows.Forms.ToolStripLabel
        Me.CmbTableLookup = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrint = New System.Windows.Forms.ToolStripButton
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripButton
        Me.MnuPrintSetup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.LblTblCount = New System.Windows.Forms.ToolStripLabel
        Me.MainSplitContain = New System.Windows.Forms.SplitContainer
        Me.ERSplitContain = New System.Windows.Forms.SplitContainer
        Me.TabTools = New System.Windows.Forms.TabControl
        Me.TabRelationships = New System.Windows.Forms.TabPage
        Me.PnlTools = New System.Windows.Forms.Panel
        Me.ButDeleteRelation = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CmbMainTarget = New System.Windows.Forms.ComboBox
        Me.ButValidateAll = New System.Windows.Forms.Button
        Me.ButResetRelation = New System.Windows.Forms.Button
        Me.LblTarget = New System.Windows.Forms.Label
        Me.ButSaveRelation = New System.Windows.Forms.Button
        Me.LblSource = New System.Windows.Forms.Label
        Me.CmbMainSource = New System.Windows.Forms.ComboBox
        Me.GrpRelationships = New System.Windows.Forms.GroupBox
        Me.CmbForeignKey = New System.Windows.Forms.ComboBox
        Me.LblFKName = New System.Windows.Forms.Label
        Me.GrdTarget = New System.Windows.Forms.DataGridView
        Me.GrdSource = New System.Windows.Forms.DataGridView
        Me.CmbTarget = New System.Windows.Forms.ComboBox
        Me.CmbSource = New System.Windows.Forms.ComboBox
        Me.GrdSourceToTarget = New System.Windows.Forms.DataGridView
        Me.TabLayout = New System.Windows.Forms.TabPage
        Me.PnlLayout = New System.Windows.Forms.Panel
        Me.PicLayout = New System.Windows.Forms.PictureBox
        Me.TabTables = New System.Windows.Forms.TabControl
        Me.TabPreview = New System.Windows.Forms.TabPage
        Me.PnlERPreview = New System.Windows.Forms.Panel
        Me.PicPreview = New System.Windows.Forms.PictureBox
        Me.TabTbls = New System.Windows.Forms.TabPage
        Me.TreeTables = New System.Windows.Forms.TreeView
        Me.ConMnuTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuAddTable = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuER = New System.Windows.Forms.MenuStrip
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintPrev = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel
        Me.StsBar = New System.Windows.Forms.StatusBar
        Me.ToolERLinks = New System.Windows.Forms.ToolStrip
        Me.ButDefaultCursor = New System.Windows.Forms.ToolStripButton
        Me.ButOneToOne = New System.Windows.Forms.ToolStripButton
        Me.ButOneToMany = New System.Windows.Forms.ToolStripButton
        Me.ButManyToMany = New System.Windows.Forms.ToolStripButton
        Me.ButSimple = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ButAddTable = New System.Windows.Forms.ToolStripButton
        Me.ButDelete = New System.Windows.Forms.ToolStripButton
        Me.ButClearAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ButSearch = New System.Windows.Forms.ToolStripButton
        Me.ButIconize = New System.Windows.Forms.ToolStripButton
        Me.ButExpandAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ButFullName = New System.Windows.Forms.ToolStripButton
        Me.ButShortName = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ButValidateAllRel = New System.Windows.Forms.ToolStripButton
        Me.ButGenerateDDL = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ButERNotation = New System.Windows.Forms.ToolStripButton
        Me.ButETLNotation = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ButShowRowLinks = New System.Windows.Forms.ToolStripButton
        Me.ButShawdowDrag = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.LblPrimaryColor = New System.Windows.Forms.ToolStripLabel
        Me.LblUniqueColor = New System.Windows.Forms.ToolStripLabel
        Me.LblForeignColor = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ConMnuPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.ToolERTools.SuspendLayout()
        Me.MainSplitContain.Panel1.SuspendLayout()
        Me.MainSplitContain.Panel2.SuspendLayout()
        Me.MainSplitContain.SuspendLayout()
        Me.ERSplitContain.Panel1.SuspendLayout()
        Me.ERSplitContain.Panel2.SuspendLayout()
        Me.ERSplitContain.SuspendLayout()
        Me.TabTools.SuspendLayout()
        Me.TabRelationships.SuspendLayout()
        Me.PnlTools.SuspendLayout()
        Me.GrpRelationships.SuspendLayout()
        CType(Me.GrdTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdSourceToTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLayout.SuspendLayout()
        Me.PnlLayout.SuspendLayout()
        CType(Me.PicLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTables.SuspendLayout()
        Me.TabPreview.SuspendLayout()
        Me.PnlERPreview.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTbls.SuspendLayout()
        Me.ConMnuTree.SuspendLayout()
        Me.MnuER.SuspendLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolERLinks.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelER
        '
        Me.PanelER.AllowDrop = True
        Me.PanelER.BackColor = System.Drawing.Color.AliceBlue
        Me.PanelER.ContextMenuStrip = Me.ConMnuPanel
        Me.PanelER.Location = New System.Drawing.Point(0, 0)
        Me.PanelER.Name = "PanelER"
        Me.PanelER.Size = New System.Drawing.Size(790, 257)
        Me.PanelER.TabIndex = 0
        '
        'ConMnuPanel
        '
        Me.ConMnuPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuDelete})
        Me.ConMnuPanel.Name = "ConMnuTree"
        Me.ConMnuPanel.Size = New System.Drawing.Size(106, 26)
        '
        'ConMnuDelete
        '
        Me.ConMnuDelete.Image = CType(resources.GetObject("ConMnuDelete.Image"), System.Drawing.Image)
        Me.ConMnuDelete.Name = "ConMnuDelete"
        Me.ConMnuDelete.Size = New System.Drawing.Size(105, 22)
        Me.ConMnuDelete.Text = "Delete"
        '
        'MainPanel
        '
        Me.MainPanel.AutoScroll = True
        Me.MainPanel.BackColor = System.Drawing.Color.AliceBlue
        Me.MainPanel.Controls.Add(Me.PanelER)
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(747, 213)
        Me.MainPanel.TabIndex = 4
        '
        'ToolERTools
        '
        Me.ToolERTools.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ToolERTools.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolERTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButNew, Me.ButOpen, Me.ButSave, Me.ToolStripSeparator4, Me.LblSchema, Me.CmbSchema, Me.ButERFromDB, Me.ToolStripSeparator2, Me.LblTableLookup, Me.CmbTableLookup, Me.ToolStripSeparator3, Me.MnuPrint, Me.MnuPrintPreview, Me.MnuPrintSetup, Me.ToolStripSeparator5, Me.LblTblCount})
        Me.ToolERTools.Location = New System.Drawing.Point(0, 0)
        Me.ToolERTools.Name = "ToolERTools"
        Me.ToolERTools.ShowItemToolTips = False
        Me.ToolERTools.Size = New System.Drawing.Size(1035, 25)
        Me.ToolERTools.TabIndex = 5
        '
        'ButNew
        '
        Me.ButNew.AutoToolTip = False
        Me.ButNew.Image = CType(resources.GetObject("ButNew.Image"), System.Drawing.Image)
        Me.ButNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(56, 22)
        Me.ButNew.Text = " New"
        '
        'ButOpen
        '
        Me.ButOpen.AutoToolTip = False
        Me.ButOpen.Image = CType(resources.GetObject("ButOpen.Image"), System.Drawing.Image)
        Me.ButOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.Size = New System.Drawing.Size(61, 22)
        Me.ButOpen.Text = " Open"
        '
        'ButSave
        '
        Me.ButSave.AutoToolTip = False
        Me.ButSave.Image = CType(resources.GetObject("ButSave.Image"), System.Drawing.Image)
        Me.ButSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(57, 22)
        Me.ButSave.Text = " Save"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'LblSchema
        '
        Me.LblSchema.Image = CType(resources.GetObject("LblSchema.Image"), System.Drawing.Image)
        Me.LblSchema.Name = "LblSchema"
        Me.LblSchema.Size = New System.Drawing.Size(86, 22)
        Me.LblSchema.Text = "  Schema  :"
        '
        'CmbSchema
        '
        Me.CmbSchema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSchema.Name = "CmbSchema"
        Me.CmbSchema.Size = New System.Drawing.Size(121, 25)
        Me.CmbSchema.Sorted = True
        '
        'ButERFromDB
        '
        Me.ButERFromDB.AutoToolTip = False
        Me.ButERFromDB.BackColor = System.Drawing.Color.PaleTurquoise
        Me.ButERFromDB.Image = CType(resources.GetObject("ButERFromDB.Image"), System.Drawing.Image)
        Me.ButERFromDB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButERFromDB.Name = "ButERFromDB"
        Me.ButERFromDB.Size = New System.Drawing.Size(108, 22)
        Me.ButERFromDB.Text = "  Generate ER "
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'LblTableLookup
        '
        Me.LblTableLookup.Image = CType(resources.GetObject("LblTableLookup.Image"), System.Drawing.Image)
        Me.LblTableLookup.Name = "LblTableLookup"
        Me.LblTableLookup.Size = New System.Drawing.Size(70, 22)
        Me.LblTableLookup.Text = " Tables :"
        '
        'CmbTableLookup
        '
        Me.CmbTableLookup.AutoSize = False
        Me.CmbTableLookup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTableLookup.DropDownWidth = 500
        Me.CmbTableLookup.Name = "CmbTableLookup"
        Me.CmbTableLookup.Size = New System.Drawing.Size(121, 21)
        Me.CmbTableLookup.Sorted = True
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'MnuPrint
        '
        Me.MnuPrint.AutoToolTip = False
        Me.MnuPrint.Image = CType(resources.GetObject("MnuPrint.Image"), System.Drawing.Image)
        Me.MnuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuPrint.Name = "MnuPrint"
        Me.MnuPrint.Size = New System.Drawing.Size(56, 22)
        Me.MnuPrint.Text = " Print"
        '
        'MnuPrintPreview
        '
        Me.MnuPrintPreview.AutoToolTip = False
        Me.MnuPrintPreview.Image = CType(resources.GetObject("MnuPrintPreview.Image"), System.Drawing.Image)
        Me.MnuPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Size = New System.Drawing.Size(70, 22)
        Me.MnuPrintPreview.Text = "Preview"
        '
        'MnuPrintSetup
        '
        Me.MnuPrintSetup.AutoToolTip = False
        Me.MnuPrintSetup.Image = CType(resources.GetObject("MnuPrintSetup.Image"), System.Drawing.Image)
        Me.MnuPrintSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuPrintSetup.Name = "MnuPrintSetup"
        Me.MnuPrintSetup.Size = New System.Drawing.Size(89, 22)
        Me.MnuPrintSetup.Text = "Print Setup"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'LblTblCount
        '
        Me.LblTblCount.AutoToolTip = True
        Me.LblTblCount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTblCount.ForeColor = System.Drawing.Color.Red
        Me.LblTblCount.Name = "LblTblCount"
        Me.LblTblCount.Size = New System.Drawing.Size(97, 22)
        Me.LblTblCount.Text = " Table Count : "
        '
        'MainSplitContain
        '
        Me.MainSplitContain.Location = New System.Drawing.Point(0, 25)
        Me.MainSplitContain.Name = "MainSplitContain"
        '
        'MainSplitContain.Panel1
        '
        Me.MainSplitContain.Panel1.Controls.Add(Me.ERSplitContain)
        '
        'MainSplitContain.Panel2
        '
        Me.MainSplitContain.Panel2.Controls.Add(Me.TabTables)
        Me.MainSplitContain.Size = New System.Drawing.Size(994, 492)
        Me.MainSplitContain.SplitterDistance = 784
        Me.MainSplitContain.TabIndex = 7
        '
        'ERSplitContain
        '
        Me.ERSplitContain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ERSplitContain.Location = New System.Drawing.Point(0, 0)
        Me.ERSplitContain.Name = "ERSplitContain"
        Me.ERSplitContain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ERSplitContain.Panel1
        '
        Me.ERSplitContain.Panel1.Controls.Add(Me.MainPanel)
        '
        'ERSplitContain.Panel2
        '
        Me.ERSplitContain.Panel2.Controls.Add(Me.TabTools)
        Me.ERSplitContain.Size = New System.Drawing.Size(784, 492)
        Me.ERSplitContain.SplitterDistance = 226
        Me.ERSplitContain.TabIndex = 8
        '
        'TabTools
        '
        Me.TabTools.Controls.Add(Me.TabRelationships)
        Me.TabTools.Controls.Add(Me.TabLayout)
        Me.TabTools.Location = New System.Drawing.Point(0, 0)
        Me.TabTools.Name = "TabTools"
        Me.TabTools.SelectedIndex = 0
        Me.TabTools.Size = New System.Drawing.Size(784, 262)
        Me.TabTools.TabIndex = 4
        '
        'TabRelationships
        '
        Me.TabRelationships.Controls.Add(Me.PnlTools)
        Me.TabRelationships.Location = New System.Drawing.Point(4, 22)
        Me.TabRelationships.Name = "TabRelationships"
        Me.TabRelationships.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRelationships.Size = New System.Drawing.Size(776, 236)
        Me.TabRelationships.TabIndex = 0
        Me.TabRelationships.Text = "    Relationships    "
        Me.TabRelationships.UseVisualStyleBackColor = True
        '
        'PnlTools
        '
        Me.PnlTools.AutoScroll = True
        Me.PnlTools.Controls.Add(Me.ButDeleteRelation)
        Me.PnlTools.Controls.Add(Me.CmbMainTarget)
        Me.PnlTools.Controls.Add(Me.ButValidateAll)
        Me.PnlTools.Controls.Add(Me.ButResetRelation)
        Me.PnlTools.Controls.Add(Me.LblTarget)
        Me.PnlTools.Controls.Add(Me.ButSaveRelation)
        Me.PnlTools.Controls.Add(Me.LblSource)
        Me.PnlTools.Controls.Add(Me.CmbMainSource)
        Me.PnlTools.Controls.Add(Me.GrpRelationships)
        Me.PnlTools.Location = New System.Drawing.Point(0, 0)
        Me.PnlTools.Name = "PnlTools"
        Me.PnlTools.Size = New System.Drawing.Size(776, 192)
        Me.PnlTools.TabIndex = 12
        '
        'ButDeleteRelation
        '
        Me.ButDeleteRelation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButDeleteRelation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDeleteRelation.ImageIndex = 0
        Me.ButDeleteRelation.ImageList = Me.ImageList1
        Me.ButDeleteRelation.Location = New System.Drawing.Point(358, 5)
        Me.ButDeleteRelation.Name = "ButDeleteRelation"
        Me.ButDeleteRelation.Size = New System.Drawing.Size(66, 22)
        Me.ButDeleteRelation.TabIndex = 14
        Me.ButDeleteRelation.TabStop = False
        Me.ButDeleteRelation.Text = "Delete"
        Me.ButDeleteRelation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButDeleteRelation.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "Notepad.ico")
        Me.ImageList1.Images.SetKeyName(2, "RefreshObj.png")
        Me.ImageList1.Images.SetKeyName(3, "OK.png")
        '
        'CmbMainTarget
        '
        Me.CmbMainTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMainTarget.FormattingEnabled = True
        Me.CmbMainTarget.Location = New System.Drawing.Point(555, 6)
        Me.CmbMainTarget.Name = "CmbMainTarget"
        Me.CmbMainTarget.Size = New System.Drawing.Size(210, 21)
        Me.CmbMainTarget.TabIndex = 2
        '
        'ButValidateAll
        '
        Me.ButValidateAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButValidateAll.Image = CType(resources.GetObject("ButValidateAll.Image"), System.Drawing.Image)
        Me.ButValidateAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButValidateAll.Location = New System.Drawing.Point(575, 6)
        Me.ButValidateAll.Name = "ButValidateAll"
        Me.ButValidateAll.Size = New System.Drawing.Size(88, 22)
        Me.ButValidateAll.TabIndex = 6
        Me.ButValidateAll.TabStop = False
        Me.ButValidateAll.Text = "Validate All"
        Me.ButValidateAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButValidateAll.UseVisualStyleBackColor = True
        Me.ButValidateAll.Visible = False
        '
        'ButResetRelation
        '
        Me.ButResetRelation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButResetRelation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButResetRelation.ImageIndex = 2
        Me.ButResetRelation.ImageList = Me.ImageList1
        Me.ButResetRelation.Location = New System.Drawing.Point(427, 5)
        Me.ButResetRelation.Name = "ButResetRelation"
        Me.ButResetRelation.Size = New System.Drawing.Size(66, 22)
        Me.ButResetRelation.TabIndex = 7
        Me.ButResetRelation.TabStop = False
        Me.ButResetRelation.Text = " Reset "
        Me.ButResetRelation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButResetRelation.UseVisualStyleBackColor = True
        '
        'LblTarget
        '
        Me.LblTarget.AutoSize = True
        Me.LblTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTarget.Location = New System.Drawing.Point(509, 11)
        Me.LblTarget.Name = "LblTarget"
        Me.LblTarget.Size = New System.Drawing.Size(43, 13)
        Me.LblTarget.TabIndex = 13
        Me.LblTarget.Text = "Child :"
        '
        'ButSaveRelation
        '
        Me.ButSaveRelation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButSaveRelation.Image = CType(resources.GetObject("ButSaveRelation.Image"), System.Drawing.Image)
        Me.ButSaveRelation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSaveRelation.Location = New System.Drawing.Point(289, 5)
        Me.ButSaveRelation.Name = "ButSaveRelation"
        Me.ButSaveRelation.Size = New System.Drawing.Size(66, 22)
        Me.ButSaveRelation.TabIndex = 6
        Me.ButSaveRelation.TabStop = False
        Me.ButSaveRelation.Text = "Save  "
        Me.ButSaveRelation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButSaveRelation.UseVisualStyleBackColor = True
        '
        'LblSource
        '
        Me.LblSource.AutoSize = True
        Me.LblSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSource.Location = New System.Drawing.Point(223, 11)
        Me.LblSource.Name = "LblSource"
        Me.LblSource.Size = New System.Drawing.Size(52, 13)
        Me.LblSource.TabIndex = 12
        Me.LblSource.Text = ": Parent"
        '
        'CmbMainSource
        '
        Me.CmbMainSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMainSource.FormattingEnabled = True
        Me.CmbMainSource.Location = New System.Drawing.Point(9, 6)
        Me.CmbMainSource.Name = "CmbMainSource"
        Me.CmbMainSource.Size = New System.Drawing.Size(211, 21)
        Me.CmbMainSource.TabIndex = 1
        '
        'GrpRelationships
        '
        Me.GrpRelationships.Controls.Add(Me.CmbForeignKey)
        Me.GrpRelationships.Controls.Add(Me.LblFKName)
        Me.GrpRelationships.Controls.Add(Me.GrdTarget)
        Me.GrpRelationships.Controls.Add(Me.GrdSource)
        Me.GrpRelationships.Controls.Add(Me.CmbTarget)
        Me.GrpRelationships.Controls.Add(Me.CmbSource)
        Me.GrpRelationships.Controls.Add(Me.GrdSourceToTarget)
        Me.GrpRelationships.Location = New System.Drawing.Point(3, 25)
        Me.GrpRelationships.Name = "GrpRelationships"
        Me.GrpRelationships.Size = New System.Drawing.Size(767, 144)
        Me.GrpRelationships.TabIndex = 9
        Me.GrpRelationships.TabStop = False
        '
        'CmbForeignKey
        '
        Me.CmbForeignKey.FormattingEnabled = True
        Me.CmbForeignKey.Location = New System.Drawing.Point(310, 11)
        Me.CmbForeignKey.Name = "CmbForeignKey"
        Me.CmbForeignKey.Size = New System.Drawing.Size(210, 21)
        Me.CmbForeignKey.TabIndex = 10
        '
        'LblFKName
        '
        Me.LblFKName.AutoSize = True
        Me.LblFKName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFKName.Location = New System.Drawing.Point(243, 15)
        Me.LblFKName.Name = "LblFKName"
        Me.LblFKName.Size = New System.Drawing.Size(66, 13)
        Me.LblFKName.TabIndex = 14
        Me.LblFKName.Text = "FK Name :"
        '
        'GrdTarget
        '
        Me.GrdTarget.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdTarget.Location = New System.Drawing.Point(523, 34)
        Me.GrdTarget.Name = "GrdTarget"
        Me.GrdTarget.Size = New System.Drawing.Size(239, 104)
        Me.GrdTarget.TabIndex = 9
        '
        'GrdSource
        '
        Me.GrdSource.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdSource.Location = New System.Drawing.Point(6, 34)
        Me.GrdSource.Name = "GrdSource"
        Me.GrdSource.Size = New System.Drawing.Size(239, 104)
        Me.GrdSource.TabIndex = 5
        '
        'CmbTarget
        '
        Me.CmbTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTarget.FormattingEnabled = True
        Me.CmbTarget.Location = New System.Drawing.Point(552, 11)
        Me.CmbTarget.Name = "CmbTarget"
        Me.CmbTarget.Size = New System.Drawing.Size(210, 21)
        Me.CmbTarget.TabIndex = 4
        '
        'CmbSource
        '
        Me.CmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSource.FormattingEnabled = True
        Me.CmbSource.Location = New System.Drawing.Point(6, 11)
        Me.CmbSource.Name = "CmbSource"
        Me.CmbSource.Size = New System.Drawing.Size(211, 21)
        Me.CmbSource.TabIndex = 3
        '
        'GrdSourceToTarget
        '
        Me.GrdSourceToTarget.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdSourceToTarget.Location = New System.Drawing.Point(247, 34)
        Me.GrdSourceToTarget.Name = "GrdSourceToTarget"
        Me.GrdSourceToTarget.Size = New System.Drawing.Size(274, 104)
        Me.GrdSourceToTarget.TabIndex = 8
        '
        'TabLayout
        '
        Me.TabLayout.Controls.Add(Me.PnlLayout)
        Me.TabLayout.Location = New System.Drawing.Point(4, 22)
        Me.TabLayout.Name = "TabLayout"
        Me.TabLayout.Size = New System.Drawing.Size(776, 236)
        Me.TabLayout.TabIndex = 1
        Me.TabLayout.Text = "    Layout    "
        Me.TabLayout.UseVisualStyleBackColor = True
        '
        'PnlLayout
        '
        Me.PnlLayout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlLayout.Controls.Add(Me.PicLayout)
        Me.PnlLayout.Location = New System.Drawing.Point(295, 64)
        Me.PnlLayout.Name = "PnlLayout"
        Me.PnlLayout.Size = New System.Drawing.Size(187, 108)
        Me.PnlLayout.TabIndex = 2
        '
        'PicLayout
        '
        Me.PicLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicLayout.Location = New System.Drawing.Point(0, 0)
        Me.PicLayout.Name = "PicLayout"
        Me.PicLayout.Size = New System.Drawing.Size(185, 106)
        Me.PicLayout.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLayout.TabIndex = 0
        Me.PicLayout.TabStop = False
        '
        'TabTables
        '
        Me.TabTables.Controls.Add(Me.TabPreview)
        Me.TabTables.Controls.Add(Me.TabTbls)
        Me.TabTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabTables.Location = New System.Drawing.Point(0, 0)
        Me.TabTables.Name = "TabTables"
        Me.TabTables.SelectedIndex = 0
        Me.TabTables.Size = New System.Drawing.Size(206, 492)
        Me.TabTables.TabIndex = 0
        '
        'TabPreview
        '
        Me.TabPreview.Controls.Add(Me.PnlERPreview)
        Me.TabPreview.Location = New System.Drawing.Point(4, 22)
        Me.TabPreview.Name = "TabPreview"
        Me.TabPreview.Size = New System.Drawing.Size(198, 466)
        Me.TabPreview.TabIndex = 2
        Me.TabPreview.Text = "    Layout    "
        Me.TabPreview.UseVisualStyleBackColor = True
        '
        'PnlERPreview
        '
        Me.PnlERPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlERPreview.Controls.Add(Me.PicPreview)
        Me.PnlERPreview.Location = New System.Drawing.Point(6, 70)
        Me.PnlERPreview.Name = "PnlERPreview"
        Me.PnlERPreview.Size = New System.Drawing.Size(187, 108)
        Me.PnlERPreview.TabIndex = 1
        '
        'PicPreview
        '
        Me.PicPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicPreview.Location = New System.Drawing.Point(0, 0)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(185, 106)
        Me.PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicPreview.TabIndex = 0
        Me.PicPreview.TabStop = False
        '
        'TabTbls
        '
        Me.TabTbls.Controls.Add(Me.TreeTables)
        Me.TabTbls.Location = New System.Drawing.Point(4, 22)
        Me.TabTbls.Name = "TabTbls"
        Me.TabTbls.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTbls.Size = New System.Drawing.Size(198, 466)
        Me.TabTbls.TabIndex = 0
        Me.TabTbls.Text = "    Tables    "
        Me.TabTbls.UseVisualStyleBackColor = True
        '
        'TreeTables
        '
        Me.TreeTables.ContextMenuStrip = Me.ConMnuTree
        Me.TreeTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeTables.Location = New System.Drawing.Point(3, 3)
        Me.TreeTables.Name = "TreeTables"
        Me.TreeTables.Size = New System.Drawing.Size(192, 460)
        Me.TreeTables.TabIndex = 0
        '
        'ConMnuTree
        '
        Me.ConMnuTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuAddTable})
        Me.ConMnuTree.Name = "ConMnuTree"
        Me.ConMnuTree.Size = New System.Drawing.Size(123, 26)
        '
        'ConMnuAddTable
        '
        Me.ConMnuAddTable.Image = CType(resources.GetObject("ConMnuAddTable.Image"), System.Drawing.Image)
        Me.ConMnuAddTable.Name = "ConMnuAddTable"
        Me.ConMnuAddTable.Size = New System.Drawing.Size(122, 22)
        Me.ConMnuAddTable.Text = "Add Table"
        '
        'MnuER
        '
        Me.MnuER.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile})
        Me.MnuER.Location = New System.Drawing.Point(0, 0)
        Me.MnuER.Name = "MnuER"
        Me.MnuER.Size = New System.Drawing.Size(994, 24)
        Me.MnuER.TabIndex = 8
        Me.MnuER.Visible = False
        '
        'MnuFile
        '
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(35, 20)
        Me.MnuFile.Text = "File"
        '
        'PrintPrev
        '
        Me.PrintPrev.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPrev.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPrev.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPrev.Document = Me.PrintDoc
        Me.PrintPrev.Enabled = True
        Me.PrintPrev.Icon = CType(resources.GetObject("PrintPrev.Icon"), System.Drawing.Icon)
        Me.PrintPrev.Name = "PrintPrev"
        Me.PrintPrev.Visible = False
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 1500
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 495)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(1035, 22)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 9
        Me.StsBar.Text = "Ready"
        '
        'ToolERLinks
        '
        Me.ToolERLinks.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ToolERLinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolERLinks.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolERLinks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButDefaultCursor, Me.ButOneToOne, Me.ButOneToMany, Me.ButManyToMany, Me.ButSimple, Me.ToolStripSeparator7, Me.ButAddTable, Me.ButDelete, Me.ButClearAll, Me.ToolStripSeparator8, Me.ButSearch, Me.ButIconize, Me.ButExpandAll, Me.ToolStripSeparator1, Me.ButFullName, Me.ButShortName, Me.ToolStripSeparator6, Me.ButValidateAllRel, Me.ButGenerateDDL, Me.ToolStripSeparator9, Me.ButERNotation, Me.ButETLNotation, Me.ToolStripSeparator10, Me.ButShowRowLinks, Me.ButShawdowDrag, Me.ToolStripSeparator14, Me.LblPrimaryColor, Me.LblUniqueColor, Me.LblForeignColor, Me.ToolStripSeparator11, Me.ToolStripSeparator13})
        Me.ToolERLinks.Location = New System.Drawing.Point(0, 25)
        Me.ToolERLinks.Name = "ToolERLinks"
        Me.ToolERLinks.ShowItemToolTips = False
        Me.ToolERLinks.Size = New System.Drawing.Size(102, 470)
        Me.ToolERLinks.TabIndex = 10
        Me.ToolERLinks.Visible = False
        '
        'ButDefaultCursor
        '
        Me.ButDefaultCursor.AutoToolTip = False
        Me.ButDefaultCursor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButDefaultCursor.Image = CType(resources.GetObject("ButDefaultCursor.Image"), System.Drawing.Image)
        Me.ButDefaultCursor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDefaultCursor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButDefaultCursor.Name = "ButDefaultCursor"
        Me.ButDefaultCursor.Size = New System.Drawing.Size(99, 20)
        Me.ButDefaultCursor.Text = "  Default"
        Me.ButDefaultCursor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDefaultCursor.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButOneToOne
        '
        Me.ButOneToOne.AutoToolTip = False
        Me.ButOneToOne.Enabled = False
        Me.ButOneToOne.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButOneToOne.Image = CType(resources.GetObject("ButOneToOne.Image"), System.Drawing.Image)
        Me.ButOneToOne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOneToOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButOneToOne.Name = "ButOneToOne"
        Me.ButOneToOne.Size = New System.Drawing.Size(99, 20)
        Me.ButOneToOne.Text = "  One-One"
        Me.ButOneToOne.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOneToOne.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButOneToMany
        '
        Me.ButOneToMany.AutoToolTip = False
        Me.ButOneToMany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButOneToMany.Image = CType(resources.GetObject("ButOneToMany.Image"), System.Drawing.Image)
        Me.ButOneToMany.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOneToMany.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButOneToMany.Name = "ButOneToMany"
        Me.ButOneToMany.Size = New System.Drawing.Size(99, 20)
        Me.ButOneToMany.Text = "  One-Many"
        Me.ButOneToMany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOneToMany.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButManyToMany
        '
        Me.ButManyToMany.AutoToolTip = False
        Me.ButManyToMany.Enabled = False
        Me.ButManyToMany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButManyToMany.Image = CType(resources.GetObject("ButManyToMany.Image"), System.Drawing.Image)
        Me.ButManyToMany.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButManyToMany.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButManyToMany.Name = "ButManyToMany"
        Me.ButManyToMany.Size = New System.Drawing.Size(99, 20)
        Me.ButManyToMany.Text = "  Many-Many"
        Me.ButManyToMany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButManyToMany.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButSimple
        '
        Me.ButSimple.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSimple.Image = CType(resources.GetObject("ButSimple.Image"), System.Drawing.Image)
        Me.ButSimple.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButSimple.Name = "ButSimple"
        Me.ButSimple.Size = New System.Drawing.Size(99, 20)
        Me.ButSimple.Text = "  Simple      "
        Me.ButSimple.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(99, 6)
        '
        'ButAddTable
        '
        Me.ButAddTable.AutoToolTip = False
        Me.ButAddTable.Enabled = False
        Me.ButAddTable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButAddTable.Image = CType(resources.GetObject("ButAddTable.Image"), System.Drawing.Image)
        Me.ButAddTable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButAddTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButAddTable.Name = "ButAddTable"
        Me.ButAddTable.Size = New System.Drawing.Size(99, 20)
        Me.ButAddTable.Text = "  Add Table"
        Me.ButAddTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButAddTable.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButDelete
        '
        Me.ButDelete.AutoToolTip = False
        Me.ButDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButDelete.Image = CType(resources.GetObject("ButDelete.Image"), System.Drawing.Image)
        Me.ButDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.Size = New System.Drawing.Size(99, 20)
        Me.ButDelete.Text = "   Remove"
        Me.ButDelete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDelete.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ButClearAll
        '
        Me.ButClearAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButClearAll.Image = CType(resources.GetObject("ButClearAll.Image"), System.Drawing.Image)
        Me.ButClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButClearAll.Name = "ButClearAll"
        Me.ButClearAll.Size = New System.Drawing.Size(99, 20)
        Me.ButClearAll.Text = "  Remove All     "
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(99, 6)
        '
        'ButSearch
        '
        Me.ButSearch.AutoToolTip = False
        Me.ButSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSearch.Image = CType(resources.GetObject("ButSearch.Image"), System.Drawing.Image)
        Me.ButSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButSearch.Name = "ButSearch"
        Me.ButSearch.Size = New System.Drawing.Size(99, 20)
        Me.ButSearch.Text = "    Search      "
        Me.ButSearch.Visible = False
        '
        'ButIconize
        '
        Me.ButIconize.AutoToolTip = False
        Me.ButIconize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButIconize.Image = CType(resources.GetObject("ButIconize.Image"), System.Drawing.Image)
        Me.ButIconize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButIconize.Name = "ButIconize"
        Me.ButIconize.Size = New System.Drawing.Size(99, 20)
        Me.ButIconize.Text = "  Iconize All  "
        '
        'ButExpandAll
        '
        Me.ButExpandAll.AutoToolTip = False
        Me.ButExpandAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButExpandAll.Image = CType(resources.GetObject("ButExpandAll.Image"), System.Drawing.Image)
        Me.ButExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButExpandAll.Name = "ButExpandAll"
        Me.ButExpandAll.Size = New System.Drawing.Size(99, 20)
        Me.ButExpandAll.Text = "  Expand All"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(99, 6)
        '
        'ButFullName
        '
        Me.ButFullName.AutoToolTip = False
        Me.ButFullName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButFullName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButFullName.Name = "ButFullName"
        Me.ButFullName.Size = New System.Drawing.Size(99, 17)
        Me.ButFullName.Text = "Full Name"
        '
        'ButShortName
        '
        Me.ButShortName.AutoToolTip = False
        Me.ButShortName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButShortName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButShortName.Name = "ButShortName"
        Me.ButShortName.Size = New System.Drawing.Size(99, 17)
        Me.ButShortName.Text = "Short Name"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(99, 6)
        '
        'ButValidateAllRel
        '
        Me.ButValidateAllRel.AutoToolTip = False
        Me.ButValidateAllRel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButValidateAllRel.Image = CType(resources.GetObject("ButValidateAllRel.Image"), System.Drawing.Image)
        Me.ButValidateAllRel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButValidateAllRel.Name = "ButValidateAllRel"
        Me.ButValidateAllRel.Size = New System.Drawing.Size(99, 20)
        Me.ButValidateAllRel.Text = " Validate All"
        '
        'ButGenerateDDL
        '
        Me.ButGenerateDDL.AutoToolTip = False
        Me.ButGenerateDDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButGenerateDDL.Image = CType(resources.GetObject("ButGenerateDDL.Image"), System.Drawing.Image)
        Me.ButGenerateDDL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButGenerateDDL.Name = "ButGenerateDDL"
        Me.ButGenerateDDL.Size = New System.Drawing.Size(99, 20)
        Me.ButGenerateDDL.Text = "Generate DDL"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(99, 6)
        '
        'ButERNotation
        '
        Me.ButERNotation.AutoToolTip = False
        Me.ButERNotation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButERNotation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButERNotation.Name = "ButERNotation"
        Me.ButERNotation.Size = New System.Drawing.Size(99, 17)
        Me.ButERNotation.Text = "  Simple View"
        '
        'ButETLNotation
        '
        Me.ButETLNotation.AutoToolTip = False
        Me.ButETLNotation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButETLNotation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButETLNotation.Name = "ButETLNotation"
        Me.ButETLNotation.Size = New System.Drawing.Size(99, 17)
        Me.ButETLNotation.Text = "     ER View   "
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(99, 6)
        '
        'ButShowRowLinks
        '
        Me.ButShowRowLinks.Checked = True
        Me.ButShowRowLinks.CheckOnClick = True
        Me.ButShowRowLinks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ButShowRowLinks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButShowRowLinks.Image = CType(resources.GetObject("ButShowRowLinks.Image"), System.Drawing.Image)
        Me.ButShowRowLinks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButShowRowLinks.Name = "ButShowRowLinks"
        Me.ButShowRowLinks.Size = New System.Drawing.Size(99, 20)
        Me.ButShowRowLinks.Text = "Column Links"
        '
        'ButShawdowDrag
        '
        Me.ButShawdowDrag.Checked = True
        Me.ButShawdowDrag.CheckOnClick = True
        Me.ButShawdowDrag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ButShawdowDrag.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButShawdowDrag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButShawdowDrag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButShawdowDrag.Name = "ButShawdowDrag"
        Me.ButShawdowDrag.Size = New System.Drawing.Size(99, 17)
        Me.ButShawdowDrag.Text = "Shadow Drag"
        Me.ButShawdowDrag.Visible = False
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(99, 6)
        '
        'LblPrimaryColor
        '
        Me.LblPrimaryColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LblPrimaryColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrimaryColor.Name = "LblPrimaryColor"
        Me.LblPrimaryColor.Size = New System.Drawing.Size(99, 13)
        Me.LblPrimaryColor.Text = "  Primary Key"
        '
        'LblUniqueColor
        '
        Me.LblUniqueColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LblUniqueColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUniqueColor.Name = "LblUniqueColor"
        Me.LblUniqueColor.Size = New System.Drawing.Size(99, 13)
        Me.LblUniqueColor.Text = "  Unique Key"
        '
        'LblForeignColor
        '
        Me.LblForeignColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LblForeignColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblForeignColor.Name = "LblForeignColor"
        Me.LblForeignColor.Size = New System.Drawing.Size(99, 13)
        Me.LblForeignColor.Text = "  Foreign Key"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(99, 6)
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(99, 6)
        Me.ToolStripSeparator13.Visible = False
        '
        'FrmRelation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1035, 517)
        Me.Controls.Add(Me.ToolERLinks)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.MainSplitContain)
        Me.Controls.Add(Me.ToolERTools)
        Me.Controls.Add(Me.MnuER)
        Me.MainMenuStrip = Me.MnuER
        Me.MinimizeBox = False
        Me.Name = "FrmRelation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Entity Relationships"
        Me.ConMnuPanel.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.ToolERTools.ResumeLayout(False)
        Me.ToolERTools.PerformLayout()
        Me.MainSplitContain.Panel1.ResumeLayout(False)
        Me.MainSplitContain.Panel2.ResumeLayout(False)
        Me.MainSplitContain.ResumeLayout(False)
        Me.ERSplitContain.Panel1.ResumeLayout(False)
        Me.ERSplitContain.Panel2.ResumeLayout(False)
        Me.ERSplitContain.ResumeLayout(False)
        Me.TabTools.ResumeLayout(False)
        Me.TabRelationships.ResumeLayout(False)
        Me.PnlTools.ResumeLayout(False)
        Me.PnlTools.PerformLayout()
        Me.GrpRelationships.ResumeLayout(False)
        Me.GrpRelationships.PerformLayout()
        CType(Me.GrdTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdSourceToTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLayout.ResumeLayout(False)
        Me.PnlLayout.ResumeLayout(False)
        CType(Me.PicLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTables.ResumeLayout(False)
        Me.TabPreview.ResumeLayout(False)
        Me.PnlERPreview.ResumeLayout(False)
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTbls.ResumeLayout(False)
        Me.ConMnuTree.ResumeLayout(False)
        Me.MnuER.ResumeLayout(False)
        Me.MnuER.PerformLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolERLinks.ResumeLayout(False)
        Me.ToolERLinks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
