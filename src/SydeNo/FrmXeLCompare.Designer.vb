Namespace SydeNo
Partial Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmXeLCompare))
        Me.GrpBox = New System.Windows.Forms.GroupBox()
        Me.LblOpenTemplateFile = New System.Windows.Forms.Label()
        Me.TxtCompareList = New System.Windows.Forms.TextBox()
        Me.ChkCompareList = New System.Windows.Forms.CheckBox()
        Me.LblList = New System.Windows.Forms.Label()
        Me.ButCompareList = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.LblSheet = New System.Windows.Forms.Label()
        Me.CmbSheet = New System.Windows.Forms.ComboBox()
        Me.LblDataMap = New System.Windows.Forms.Label()
        Me.CmbDataMap = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButOpenXL2 = New System.Windows.Forms.Button()
        Me.ButOpenXL1 = New System.Windows.Forms.Button()
        Me.TxtXLFile2 = New System.Windows.Forms.TextBox()
        Me.TxtXLFile1 = New System.Windows.Forms.TextBox()
        Me.ButDataMaps = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButCompare = New System.Windows.Forms.Button()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl2 = New System.Windows.Forms.StatusBarPanel()
        Me.GrpDataMap = New System.Windows.Forms.GroupBox()
        Me.GrpNumeric = New System.Windows.Forms.GroupBox()
        Me.TxtDifference = New System.Windows.Forms.TextBox()
        Me.ChkRound = New System.Windows.Forms.CheckBox()
        Me.ChkDifference = New System.Windows.Forms.CheckBox()
        Me.ChkTolerance = New System.Windows.Forms.CheckBox()
        Me.TxtTolerance = New System.Windows.Forms.TextBox()
        Me.TxtPrecision = New System.Windows.Forms.TextBox()
        Me.LblPrec = New System.Windows.Forms.Label()
        Me.GrpSection2 = New System.Windows.Forms.GroupBox()
        Me.TxtKeyColumn2 = New System.Windows.Forms.TextBox()
        Me.ChkCopySection = New System.Windows.Forms.CheckBox()
        Me.TxtStartRow2 = New System.Windows.Forms.TextBox()
        Me.TxtSectionName2 = New System.Windows.Forms.TextBox()
        Me.LblSectionName2 = New System.Windows.Forms.Label()
        Me.TxtSheetName2 = New System.Windows.Forms.TextBox()
        Me.LblSheetName2 = New System.Windows.Forms.Label()
        Me.TxtMaxRowsToCheck2 = New System.Windows.Forms.TextBox()
        Me.LblMaxRowCheck2 = New System.Windows.Forms.Label()
        Me.TxtTerminateString2 = New System.Windows.Forms.TextBox()
        Me.TxtRowsToSkip2 = New System.Windows.Forms.TextBox()
        Me.TxtEndColumn2 = New System.Windows.Forms.TextBox()
        Me.TxtStartColumn2 = New System.Windows.Forms.TextBox()
        Me.LblTerminateString2 = New System.Windows.Forms.Label()
        Me.LblRowsToSkip2 = New System.Windows.Forms.Label()
        Me.LblEndColumn2 = New System.Windows.Forms.Label()
        Me.LblStartColumn2 = New System.Windows.Forms.Label()
        Me.LblStartRow2 = New System.Windows.Forms.Label()
        Me.LblKeyColumn2 = New System.Windows.Forms.Label()
        Me.ButExport = New System.Windows.Forms.Button()
        Me.ButImport = New System.Windows.Forms.Button()
        Me.ButSaveTree = New System.Windows.Forms.Button()
        Me.GrpSection1 = New System.Windows.Forms.GroupBox()
        Me.TxtKeyColumn1 = New System.Windows.Forms.TextBox()
        Me.TxtStartRow1 = New System.Windows.Forms.TextBox()
        Me.TxtSectionName1 = New System.Windows.Forms.TextBox()
        Me.LblSectionName1 = New System.Windows.Forms.Label()
        Me.TxtSheetName1 = New System.Windows.Forms.TextBox()
        Me.LblSheetName1 = New System.Windows.Forms.Label()
        Me.TxtMaxRowsToCheck1 = New System.Windows.Forms.TextBox()
        Me.LblMaxRowCheck1 = New System.Windows.Forms.Label()
        Me.TxtTerminateString1 = New System.Windows.Forms.TextBox()
        Me.TxtRowsToSkip1 = New System.Windows.Forms.TextBox()
        Me.TxtEndColumn1 = New System.Windows.Forms.TextBox()
        Me.TxtStartColumn1 = New System.Windows.Forms.TextBox()
        Me.LblTerminateString1 = New System.Windows.Forms.Label()
        Me.LblRowsToSkip1 = New System.Windows.Forms.Label()
        Me.LblEndColumn1 = New System.Windows.Forms.Label()
        Me.LblStartColumn1 = New System.Windows.Forms.Label()
        Me.LblStartRow1 = New System.Windows.Forms.Label()
        Me.LblKeyColumn1 = New System.Windows.Forms.Label()
        Me.TVDataMap = New System.Windows.Forms.TreeView()
        Me.MnuDataMap = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuDMAddNewMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMAddNewSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMAddNewSection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMDelMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMDelSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMDelSection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDMRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrpButtons = New System.Windows.Forms.GroupBox()
        Me.ButHelp = New System.Windows.Forms.Button()
        Me.ButHide = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButReset = New System.Windows.Forms.Button()
        Me.GrpSectionMain = New System.Windows.Forms.GroupBox()
        Me.ChkCheckUntilMaxRows = New System.Windows.Forms.CheckBox()
        Me.ChkDirectRowCompare = New System.Windows.Forms.CheckBox()
        Me.ChkIgnoreSectionCompare = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkLogDiff = New System.Windows.Forms.CheckBox()
        Me.LblWarning = New System.Windows.Forms.Label()
        Me.GrpBox.SuspendLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpDataMap.SuspendLayout()
        Me.GrpNumeric.SuspendLayout()
        Me.GrpSection2.SuspendLayout()
        Me.GrpSection1.SuspendLayout()
        Me.MnuDataMap.SuspendLayout()
        Me.GrpButtons.SuspendLayout()
        Me.GrpSectionMain.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.LblOpenTemplateFile)
        Me.GrpBox.Controls.Add(Me.TxtCompareList)
        Me.GrpBox.Controls.Add(Me.ChkCompareList)
        Me.GrpBox.Controls.Add(Me.LblList)
        Me.GrpBox.Controls.Add(Me.ButCompareList)
        Me.GrpBox.Controls.Add(Me.LblSheet)
        Me.GrpBox.Controls.Add(Me.CmbSheet)
        Me.GrpBox.Controls.Add(Me.LblDataMap)
        Me.GrpBox.Controls.Add(Me.CmbDataMap)
        Me.GrpBox.Controls.Add(Me.Label2)
        Me.GrpBox.Controls.Add(Me.Label1)
        Me.GrpBox.Controls.Add(Me.ButOpenXL2)
        Me.GrpBox.Controls.Add(Me.ButOpenXL1)
        Me.GrpBox.Controls.Add(Me.TxtXLFile2)
        Me.GrpBox.Controls.Add(Me.TxtXLFile1)
        Me.GrpBox.Location = New System.Drawing.Point(6, 2)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(552, 160)
        Me.GrpBox.TabIndex = 1
        Me.GrpBox.TabStop = False
        '
        'LblOpenTemplateFile
        '
        Me.LblOpenTemplateFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOpenTemplateFile.ForeColor = System.Drawing.Color.Blue
        Me.LblOpenTemplateFile.Location = New System.Drawing.Point(269, 106)
        Me.LblOpenTemplateFile.Name = "LblOpenTemplateFile"
        Me.LblOpenTemplateFile.Size = New System.Drawing.Size(236, 13)
        Me.LblOpenTemplateFile.TabIndex = 7
        Me.LblOpenTemplateFile.Text = "Download XeLCompare List Template"
        Me.LblOpenTemplateFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCompareList
        '
        Me.TxtCompareList.Location = New System.Drawing.Point(84, 125)
        Me.TxtCompareList.Name = "TxtCompareList"
        Me.TxtCompareList.Size = New System.Drawing.Size(424, 20)
        Me.TxtCompareList.TabIndex = 8
        '
        'ChkCompareList
        '
        Me.ChkCompareList.AutoSize = True
        Me.ChkCompareList.Location = New System.Drawing.Point(85, 104)
        Me.ChkCompareList.Name = "ChkCompareList"
        Me.ChkCompareList.Size = New System.Drawing.Size(109, 17)
        Me.ChkCompareList.TabIndex = 6
        Me.ChkCompareList.Text = "Use Compare List"
        Me.ChkCompareList.UseVisualStyleBackColor = True
        '
        'LblList
        '
        Me.LblList.AutoSize = True
        Me.LblList.Location = New System.Drawing.Point(10, 128)
        Me.LblList.Name = "LblList"
        Me.LblList.Size = New System.Drawing.Size(74, 13)
        Me.LblList.TabIndex = 33
        Me.LblList.Text = "Compare List :"
        Me.LblList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButCompareList
        '
        Me.ButCompareList.ImageIndex = 10
        Me.ButCompareList.ImageList = Me.ImageList2
        Me.ButCompareList.Location = New System.Drawing.Point(509, 125)
        Me.ButCompareList.Name = "ButCompareList"
        Me.ButCompareList.Size = New System.Drawing.Size(26, 21)
        Me.ButCompareList.TabIndex = 32
        Me.ButCompareList.TabStop = False
        Me.ButCompareList.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "CloseButtonResAll.png")
        Me.ImageList2.Images.SetKeyName(1, "FileCompare4.png")
        Me.ImageList2.Images.SetKeyName(2, "SaveSQLW.PNG")
        Me.ImageList2.Images.SetKeyName(3, "RefreshObj.png")
        Me.ImageList2.Images.SetKeyName(4, "Help.png")
        Me.ImageList2.Images.SetKeyName(5, "Hide.png")
        Me.ImageList2.Images.SetKeyName(6, "LogSQL.png")
        Me.ImageList2.Images.SetKeyName(7, "OK.png")
        Me.ImageList2.Images.SetKeyName(8, "ImportMap.png")
        Me.ImageList2.Images.SetKeyName(9, "ExportMap.png")
        Me.ImageList2.Images.SetKeyName(10, "OpenFolder1.png")
        '
        'LblSheet
        '
        Me.LblSheet.Location = New System.Drawing.Point(275, 70)
        Me.LblSheet.Name = "LblSheet"
        Me.LblSheet.Size = New System.Drawing.Size(45, 13)
        Me.LblSheet.TabIndex = 30
        Me.LblSheet.Text = "Sheet :"
        Me.LblSheet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbSheet
        '
        Me.CmbSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSheet.ForeColor = System.Drawing.Color.Blue
        Me.CmbSheet.FormattingEnabled = True
        Me.CmbSheet.Location = New System.Drawing.Point(323, 66)
        Me.CmbSheet.Name = "CmbSheet"
        Me.CmbSheet.Size = New System.Drawing.Size(186, 21)
        Me.CmbSheet.TabIndex = 5
        '
        'LblDataMap
        '
        Me.LblDataMap.Location = New System.Drawing.Point(21, 69)
        Me.LblDataMap.Name = "LblDataMap"
        Me.LblDataMap.Size = New System.Drawing.Size(61, 13)
        Me.LblDataMap.TabIndex = 28
        Me.LblDataMap.Text = "Data Map :"
        Me.LblDataMap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbDataMap
        '
        Me.CmbDataMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDataMap.ForeColor = System.Drawing.Color.Brown
        Me.CmbDataMap.FormattingEnabled = True
        Me.CmbDataMap.Location = New System.Drawing.Point(85, 65)
        Me.CmbDataMap.Name = "CmbDataMap"
        Me.CmbDataMap.Size = New System.Drawing.Size(186, 21)
        Me.CmbDataMap.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(26, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "To :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(23, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Compare :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButOpenXL2
        '
        Me.ButOpenXL2.ImageIndex = 10
        Me.ButOpenXL2.ImageList = Me.ImageList2
        Me.ButOpenXL2.Location = New System.Drawing.Point(509, 42)
        Me.ButOpenXL2.Name = "ButOpenXL2"
        Me.ButOpenXL2.Size = New System.Drawing.Size(26, 21)
        Me.ButOpenXL2.TabIndex = 24
        Me.ButOpenXL2.TabStop = False
        Me.ButOpenXL2.UseVisualStyleBackColor = True
        '
        'ButOpenXL1
        '
        Me.ButOpenXL1.ImageIndex = 10
        Me.ButOpenXL1.ImageList = Me.ImageList2
        Me.ButOpenXL1.Location = New System.Drawing.Point(509, 19)
        Me.ButOpenXL1.Name = "ButOpenXL1"
        Me.ButOpenXL1.Size = New System.Drawing.Size(26, 21)
        Me.ButOpenXL1.TabIndex = 23
        Me.ButOpenXL1.TabStop = False
        Me.ButOpenXL1.UseVisualStyleBackColor = True
        '
        'TxtXLFile2
        '
        Me.TxtXLFile2.Location = New System.Drawing.Point(85, 42)
        Me.TxtXLFile2.Name = "TxtXLFile2"
        Me.TxtXLFile2.Size = New System.Drawing.Size(423, 20)
        Me.TxtXLFile2.TabIndex = 3
        '
        'TxtXLFile1
        '
        Me.TxtXLFile1.Location = New System.Drawing.Point(85, 19)
        Me.TxtXLFile1.Name = "TxtXLFile1"
        Me.TxtXLFile1.Size = New System.Drawing.Size(423, 20)
        Me.TxtXLFile1.TabIndex = 2
        '
        'ButDataMaps
        '
        Me.ButDataMaps.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButDataMaps.ImageIndex = 9
        Me.ButDataMaps.ImageList = Me.ImageList2
        Me.ButDataMaps.Location = New System.Drawing.Point(14, 57)
        Me.ButDataMaps.Name = "ButDataMaps"
        Me.ButDataMaps.Size = New System.Drawing.Size(115, 28)
        Me.ButDataMaps.TabIndex = 11
        Me.ButDataMaps.Text = "   &Data Maps"
        Me.ButDataMaps.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Image = CType(resources.GetObject("ButOK.Image"), System.Drawing.Image)
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(295, 213)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(105, 28)
        Me.ButOK.TabIndex = 22
        Me.ButOK.Text = "     &Ok"
        Me.ButOK.UseVisualStyleBackColor = True
        Me.ButOK.Visible = False
        '
        'ButCancel
        '
        Me.ButCancel.CausesValidation = False
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList2
        Me.ButCancel.Location = New System.Drawing.Point(14, 94)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(115, 28)
        Me.ButCancel.TabIndex = 12
        Me.ButCancel.Text = "  &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButCompare
        '
        Me.ButCompare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCompare.ImageIndex = 1
        Me.ButCompare.ImageList = Me.ImageList2
        Me.ButCompare.Location = New System.Drawing.Point(14, 21)
        Me.ButCompare.Name = "ButCompare"
        Me.ButCompare.Size = New System.Drawing.Size(115, 28)
        Me.ButCompare.TabIndex = 10
        Me.ButCompare.Text = "   C&ompare"
        Me.ButCompare.UseVisualStyleBackColor = True
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 531)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1, Me.StsBarPnl2})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(708, 22)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 27
        Me.StsBar.Text = "Ready"
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 685
        '
        'StsBarPnl2
        '
        Me.StsBarPnl2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StsBarPnl2.Name = "StsBarPnl2"
        Me.StsBarPnl2.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.StsBarPnl2.Text = "v. 1.1.1"
        Me.StsBarPnl2.Width = 45
        '
        'GrpDataMap
        '
        Me.GrpDataMap.Controls.Add(Me.GrpNumeric)
        Me.GrpDataMap.Controls.Add(Me.GrpSection2)
        Me.GrpDataMap.Controls.Add(Me.ButExport)
        Me.GrpDataMap.Controls.Add(Me.ButImport)
        Me.GrpDataMap.Controls.Add(Me.ButSaveTree)
        Me.GrpDataMap.Controls.Add(Me.GrpSection1)
        Me.GrpDataMap.Controls.Add(Me.TVDataMap)
        Me.GrpDataMap.Controls.Add(Me.GrpButtons)
        Me.GrpDataMap.Controls.Add(Me.GrpSectionMain)
        Me.GrpDataMap.Location = New System.Drawing.Point(6, 162)
        Me.GrpDataMap.Name = "GrpDataMap"
        Me.GrpDataMap.Size = New System.Drawing.Size(698, 364)
        Me.GrpDataMap.TabIndex = 13
        Me.GrpDataMap.TabStop = False
        Me.GrpDataMap.Visible = False
        '
        'GrpNumeric
        '
        Me.GrpNumeric.Controls.Add(Me.TxtDifference)
        Me.GrpNumeric.Controls.Add(Me.ChkRound)
        Me.GrpNumeric.Controls.Add(Me.ChkDifference)
        Me.GrpNumeric.Controls.Add(Me.ChkTolerance)
        Me.GrpNumeric.Controls.Add(Me.TxtTolerance)
        Me.GrpNumeric.Controls.Add(Me.TxtPrecision)
        Me.GrpNumeric.Controls.Add(Me.LblPrec)
        Me.GrpNumeric.Location = New System.Drawing.Point(275, 246)
        Me.GrpNumeric.Name = "GrpNumeric"
        Me.GrpNumeric.Size = New System.Drawing.Size(418, 39)
        Me.GrpNumeric.TabIndex = 62
        Me.GrpNumeric.TabStop = False
        Me.GrpNumeric.Text = "Numeric"
        '
        'TxtDifference
        '
        Me.TxtDifference.AcceptsReturn = True
        Me.TxtDifference.ForeColor = System.Drawing.Color.Black
        Me.TxtDifference.Location = New System.Drawing.Point(241, 14)
        Me.TxtDifference.MaxLength = 5
        Me.TxtDifference.Name = "TxtDifference"
        Me.TxtDifference.Size = New System.Drawing.Size(44, 20)
        Me.TxtDifference.TabIndex = 67
        Me.TxtDifference.Text = "10"
        Me.TxtDifference.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkRound
        '
        Me.ChkRound.AutoSize = True
        Me.ChkRound.Location = New System.Drawing.Point(108, 15)
        Me.ChkRound.Name = "ChkRound"
        Me.ChkRound.Size = New System.Drawing.Size(58, 17)
        Me.ChkRound.TabIndex = 65
        Me.ChkRound.Text = "Round"
        Me.ChkRound.UseVisualStyleBackColor = True
        '
        'ChkDifference
        '
        Me.ChkDifference.AutoSize = True
        Me.ChkDifference.Location = New System.Drawing.Point(171, 15)
        Me.ChkDifference.Name = "ChkDifference"
        Me.ChkDifference.Size = New System.Drawing.Size(69, 17)
        Me.ChkDifference.TabIndex = 66
        Me.ChkDifference.Text = "Abs Diff :"
        Me.ChkDifference.UseVisualStyleBackColor = True
        '
        'ChkTolerance
        '
        Me.ChkTolerance.AutoSize = True
        Me.ChkTolerance.Location = New System.Drawing.Point(293, 15)
        Me.ChkTolerance.Name = "ChkTolerance"
        Me.ChkTolerance.Size = New System.Drawing.Size(91, 17)
        Me.ChkTolerance.TabIndex = 68
        Me.ChkTolerance.Text = "Tolerance % :"
        Me.ChkTolerance.UseVisualStyleBackColor = True
        '
        'TxtTolerance
        '
        Me.TxtTolerance.AcceptsReturn = True
        Me.TxtTolerance.ForeColor = System.Drawing.Color.Black
        Me.TxtTolerance.Location = New System.Drawing.Point(386, 14)
        Me.TxtTolerance.MaxLength = 2
        Me.TxtTolerance.Name = "TxtTolerance"
        Me.TxtTolerance.Size = New System.Drawing.Size(22, 20)
        Me.TxtTolerance.TabIndex = 69
        Me.TxtTolerance.Text = "10"
        Me.TxtTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtPrecision
        '
        Me.TxtPrecision.AcceptsReturn = True
        Me.TxtPrecision.ForeColor = System.Drawing.Color.Black
        Me.TxtPrecision.Location = New System.Drawing.Point(82, 14)
        Me.TxtPrecision.MaxLength = 1
        Me.TxtPrecision.Name = "TxtPrecision"
        Me.TxtPrecision.Size = New System.Drawing.Size(18, 20)
        Me.TxtPrecision.TabIndex = 64
        Me.TxtPrecision.Text = "3"
        Me.TxtPrecision.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblPrec
        '
        Me.LblPrec.ForeColor = System.Drawing.Color.DarkRed
        Me.LblPrec.Location = New System.Drawing.Point(3, 17)
        Me.LblPrec.Name = "LblPrec"
        Me.LblPrec.Size = New System.Drawing.Size(77, 13)
        Me.LblPrec.TabIndex = 63
        Me.LblPrec.Text = "Decimal Prec :"
        Me.LblPrec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrpSection2
        '
        Me.GrpSection2.Controls.Add(Me.TxtKeyColumn2)
        Me.GrpSection2.Controls.Add(Me.ChkCopySection)
        Me.GrpSection2.Controls.Add(Me.TxtStartRow2)
        Me.GrpSection2.Controls.Add(Me.TxtSectionName2)
        Me.GrpSection2.Controls.Add(Me.LblSectionName2)
        Me.GrpSection2.Controls.Add(Me.TxtSheetName2)
        Me.GrpSection2.Controls.Add(Me.LblSheetName2)
        Me.GrpSection2.Controls.Add(Me.TxtMaxRowsToCheck2)
        Me.GrpSection2.Controls.Add(Me.LblMaxRowCheck2)
        Me.GrpSection2.Controls.Add(Me.TxtTerminateString2)
        Me.GrpSection2.Controls.Add(Me.TxtRowsToSkip2)
        Me.GrpSection2.Controls.Add(Me.TxtEndColumn2)
        Me.GrpSection2.Controls.Add(Me.TxtStartColumn2)
        Me.GrpSection2.Controls.Add(Me.LblTerminateString2)
        Me.GrpSection2.Controls.Add(Me.LblRowsToSkip2)
        Me.GrpSection2.Controls.Add(Me.LblEndColumn2)
        Me.GrpSection2.Controls.Add(Me.LblStartColumn2)
        Me.GrpSection2.Controls.Add(Me.LblStartRow2)
        Me.GrpSection2.Controls.Add(Me.LblKeyColumn2)
        Me.GrpSection2.Location = New System.Drawing.Point(485, 10)
        Me.GrpSection2.Name = "GrpSection2"
        Me.GrpSection2.Size = New System.Drawing.Size(208, 235)
        Me.GrpSection2.TabIndex = 51
        Me.GrpSection2.TabStop = False
        Me.GrpSection2.Text = "Section Attributes: ( To )"
        '
        'TxtKeyColumn2
        '
        Me.TxtKeyColumn2.Enabled = False
        Me.TxtKeyColumn2.ForeColor = System.Drawing.Color.Blue
        Me.TxtKeyColumn2.Location = New System.Drawing.Point(108, 124)
        Me.TxtKeyColumn2.Name = "TxtKeyColumn2"
        Me.TxtKeyColumn2.Size = New System.Drawing.Size(86, 20)
        Me.TxtKeyColumn2.TabIndex = 57
        '
        'ChkCopySection
        '
        Me.ChkCopySection.AutoSize = True
        Me.ChkCopySection.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkCopySection.Enabled = False
        Me.ChkCopySection.ForeColor = System.Drawing.Color.DarkRed
        Me.ChkCopySection.Location = New System.Drawing.Point(11, 16)
        Me.ChkCopySection.Name = "ChkCopySection"
        Me.ChkCopySection.Size = New System.Drawing.Size(163, 17)
        Me.ChkCopySection.TabIndex = 52
        Me.ChkCopySection.Text = "Copy from Compare Section :"
        Me.ChkCopySection.UseVisualStyleBackColor = True
        '
        'TxtStartRow2
        '
        Me.TxtStartRow2.Enabled = False
        Me.TxtStartRow2.Location = New System.Drawing.Point(108, 145)
        Me.TxtStartRow2.Name = "TxtStartRow2"
        Me.TxtStartRow2.Size = New System.Drawing.Size(86, 20)
        Me.TxtStartRow2.TabIndex = 58
        '
        'TxtSectionName2
        '
        Me.TxtSectionName2.Enabled = False
        Me.TxtSectionName2.ForeColor = System.Drawing.Color.Blue
        Me.TxtSectionName2.Location = New System.Drawing.Point(61, 61)
        Me.TxtSectionName2.Name = "TxtSectionName2"
        Me.TxtSectionName2.Size = New System.Drawing.Size(133, 20)
        Me.TxtSectionName2.TabIndex = 54
        '
        'LblSectionName2
        '
        Me.LblSectionName2.ForeColor = System.Drawing.Color.Blue
        Me.LblSectionName2.Location = New System.Drawing.Point(5, 64)
        Me.LblSectionName2.Name = "LblSectionName2"
        Me.LblSectionName2.Size = New System.Drawing.Size(91, 13)
        Me.LblSectionName2.TabIndex = 55
        Me.LblSectionName2.Text = "* Section :"
        Me.LblSectionName2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtSheetName2
        '
        Me.TxtSheetName2.Enabled = False
        Me.TxtSheetName2.ForeColor = System.Drawing.Color.Blue
        Me.TxtSheetName2.Location = New System.Drawing.Point(61, 40)
        Me.TxtSheetName2.Name = "TxtSheetName2"
        Me.TxtSheetName2.Size = New System.Drawing.Size(133, 20)
        Me.TxtSheetName2.TabIndex = 53
        '
        'LblSheetName2
        '
        Me.LblSheetName2.ForeColor = System.Drawing.Color.Blue
        Me.LblSheetName2.Location = New System.Drawing.Point(5, 43)
        Me.LblSheetName2.Name = "LblSheetName2"
        Me.LblSheetName2.Size = New System.Drawing.Size(85, 13)
        Me.LblSheetName2.TabIndex = 53
        Me.LblSheetName2.Text = "* Sheet :"
        Me.LblSheetName2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMaxRowsToCheck2
        '
        Me.TxtMaxRowsToCheck2.AcceptsReturn = True
        Me.TxtMaxRowsToCheck2.Enabled = False
        Me.TxtMaxRowsToCheck2.ForeColor = System.Drawing.Color.DarkRed
        Me.TxtMaxRowsToCheck2.Location = New System.Drawing.Point(108, 208)
        Me.TxtMaxRowsToCheck2.Name = "TxtMaxRowsToCheck2"
        Me.TxtMaxRowsToCheck2.Size = New System.Drawing.Size(86, 20)
        Me.TxtMaxRowsToCheck2.TabIndex = 61
        '
        'LblMaxRowCheck2
        '
        Me.LblMaxRowCheck2.ForeColor = System.Drawing.Color.DarkRed
        Me.LblMaxRowCheck2.Location = New System.Drawing.Point(5, 212)
        Me.LblMaxRowCheck2.Name = "LblMaxRowCheck2"
        Me.LblMaxRowCheck2.Size = New System.Drawing.Size(108, 13)
        Me.LblMaxRowCheck2.TabIndex = 48
        Me.LblMaxRowCheck2.Text = "* Max Rows Check :"
        Me.LblMaxRowCheck2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTerminateString2
        '
        Me.TxtTerminateString2.Enabled = False
        Me.TxtTerminateString2.Location = New System.Drawing.Point(108, 187)
        Me.TxtTerminateString2.Name = "TxtTerminateString2"
        Me.TxtTerminateString2.Size = New System.Drawing.Size(86, 20)
        Me.TxtTerminateString2.TabIndex = 60
        '
        'TxtRowsToSkip2
        '
        Me.TxtRowsToSkip2.Enabled = False
        Me.TxtRowsToSkip2.Location = New System.Drawing.Point(108, 166)
        Me.TxtRowsToSkip2.Name = "TxtRowsToSkip2"
        Me.TxtRowsToSkip2.Size = New System.Drawing.Size(86, 20)
        Me.TxtRowsToSkip2.TabIndex = 59
        '
        'TxtEndColumn2
        '
        Me.TxtEndColumn2.Enabled = False
        Me.TxtEndColumn2.ForeColor = System.Drawing.Color.Blue
        Me.TxtEndColumn2.Location = New System.Drawing.Point(108, 103)
        Me.TxtEndColumn2.Name = "TxtEndColumn2"
        Me.TxtEndColumn2.Size = New System.Drawing.Size(86, 20)
        Me.TxtEndColumn2.TabIndex = 56
        '
        'TxtStartColumn2
        '
        Me.TxtStartColumn2.Enabled = False
        Me.TxtStartColumn2.ForeColor = System.Drawing.Color.Blue
        Me.TxtStartColumn2.Location = New System.Drawing.Point(108, 82)
        Me.TxtStartColumn2.Name = "TxtStartColumn2"
        Me.TxtStartColumn2.Size = New System.Drawing.Size(86, 20)
        Me.TxtStartColumn2.TabIndex = 55
        '
        'LblTerminateString2
        '
        Me.LblTerminateString2.Location = New System.Drawing.Point(11, 191)
        Me.LblTerminateString2.Name = "LblTerminateString2"
        Me.LblTerminateString2.Size = New System.Drawing.Size(94, 13)
        Me.LblTerminateString2.TabIndex = 42
        Me.LblTerminateString2.Text = "Terminate String :"
        Me.LblTerminateString2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRowsToSkip2
        '
        Me.LblRowsToSkip2.AutoSize = True
        Me.LblRowsToSkip2.Location = New System.Drawing.Point(11, 169)
        Me.LblRowsToSkip2.Name = "LblRowsToSkip2"
        Me.LblRowsToSkip2.Size = New System.Drawing.Size(86, 13)
        Me.LblRowsToSkip2.TabIndex = 41
        Me.LblRowsToSkip2.Text = "# Rows to Skip :"
        Me.LblRowsToSkip2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblEndColumn2
        '
        Me.LblEndColumn2.AutoSize = True
        Me.LblEndColumn2.ForeColor = System.Drawing.Color.Blue
        Me.LblEndColumn2.Location = New System.Drawing.Point(6, 106)
        Me.LblEndColumn2.Name = "LblEndColumn2"
        Me.LblEndColumn2.Size = New System.Drawing.Size(100, 13)
        Me.LblEndColumn2.TabIndex = 40
        Me.LblEndColumn2.Text = "* End Col. (ex. AE) :"
        Me.LblEndColumn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStartColumn2
        '
        Me.LblStartColumn2.AutoSize = True
        Me.LblStartColumn2.ForeColor = System.Drawing.Color.Blue
        Me.LblStartColumn2.Location = New System.Drawing.Point(5, 85)
        Me.LblStartColumn2.Name = "LblStartColumn2"
        Me.LblStartColumn2.Size = New System.Drawing.Size(103, 13)
        Me.LblStartColumn2.TabIndex = 39
        Me.LblStartColumn2.Text = "* Start Col. (ex. AB) :"
        Me.LblStartColumn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStartRow2
        '
        Me.LblStartRow2.AutoSize = True
        Me.LblStartRow2.Location = New System.Drawing.Point(12, 148)
        Me.LblStartRow2.Name = "LblStartRow2"
        Me.LblStartRow2.Size = New System.Drawing.Size(98, 13)
        Me.LblStartRow2.TabIndex = 57
        Me.LblStartRow2.Text = "Section Row  (>=) :"
        Me.LblStartRow2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKeyColumn2
        '
        Me.LblKeyColumn2.AutoSize = True
        Me.LblKeyColumn2.ForeColor = System.Drawing.Color.Blue
        Me.LblKeyColumn2.Location = New System.Drawing.Point(6, 127)
        Me.LblKeyColumn2.Name = "LblKeyColumn2"
        Me.LblKeyColumn2.Size = New System.Drawing.Size(102, 13)
        Me.LblKeyColumn2.TabIndex = 61
        Me.LblKeyColumn2.Text = "* Key Col. (ex. A,B) :"
        Me.LblKeyColumn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButExport
        '
        Me.ButExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButExport.ImageIndex = 9
        Me.ButExport.ImageList = Me.ImageList2
        Me.ButExport.Location = New System.Drawing.Point(8, 330)
        Me.ButExport.Name = "ButExport"
        Me.ButExport.Size = New System.Drawing.Size(81, 26)
        Me.ButExport.TabIndex = 15
        Me.ButExport.Text = "    &Export"
        Me.ButExport.UseVisualStyleBackColor = True
        '
        'ButImport
        '
        Me.ButImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButImport.ImageIndex = 8
        Me.ButImport.ImageList = Me.ImageList2
        Me.ButImport.Location = New System.Drawing.Point(97, 330)
        Me.ButImport.Name = "ButImport"
        Me.ButImport.Size = New System.Drawing.Size(81, 26)
        Me.ButImport.TabIndex = 16
        Me.ButImport.Text = "   I&mport"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'ButSaveTree
        '
        Me.ButSaveTree.Enabled = False
        Me.ButSaveTree.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSaveTree.ImageIndex = 2
        Me.ButSaveTree.ImageList = Me.ImageList2
        Me.ButSaveTree.Location = New System.Drawing.Point(186, 330)
        Me.ButSaveTree.Name = "ButSaveTree"
        Me.ButSaveTree.Size = New System.Drawing.Size(81, 26)
        Me.ButSaveTree.TabIndex = 17
        Me.ButSaveTree.Text = "    &Save"
        Me.ButSaveTree.UseVisualStyleBackColor = True
        '
        'GrpSection1
        '
        Me.GrpSection1.Controls.Add(Me.TxtKeyColumn1)
        Me.GrpSection1.Controls.Add(Me.TxtStartRow1)
        Me.GrpSection1.Controls.Add(Me.TxtSectionName1)
        Me.GrpSection1.Controls.Add(Me.LblSectionName1)
        Me.GrpSection1.Controls.Add(Me.TxtSheetName1)
        Me.GrpSection1.Controls.Add(Me.LblSheetName1)
        Me.GrpSection1.Controls.Add(Me.TxtMaxRowsToCheck1)
        Me.GrpSection1.Controls.Add(Me.LblMaxRowCheck1)
        Me.GrpSection1.Controls.Add(Me.TxtTerminateString1)
        Me.GrpSection1.Controls.Add(Me.TxtRowsToSkip1)
        Me.GrpSection1.Controls.Add(Me.TxtEndColumn1)
        Me.GrpSection1.Controls.Add(Me.TxtStartColumn1)
        Me.GrpSection1.Controls.Add(Me.LblTerminateString1)
        Me.GrpSection1.Controls.Add(Me.LblRowsToSkip1)
        Me.GrpSection1.Controls.Add(Me.LblEndColumn1)
        Me.GrpSection1.Controls.Add(Me.LblStartColumn1)
        Me.GrpSection1.Controls.Add(Me.LblStartRow1)
        Me.GrpSection1.Controls.Add(Me.LblKeyColumn1)
        Me.GrpSection1.Location = New System.Drawing.Point(275, 10)
        Me.GrpSection1.Name = "GrpSection1"
        Me.GrpSection1.Size = New System.Drawing.Size(208, 235)
        Me.GrpSection1.TabIndex = 18
        Me.GrpSection1.TabStop = False
        Me.GrpSection1.Text = "Section Attributes: ( Compare )"
        '
        'TxtKeyColumn1
        '
        Me.TxtKeyColumn1.Enabled = False
        Me.TxtKeyColumn1.ForeColor = System.Drawing.Color.Blue
        Me.TxtKeyColumn1.Location = New System.Drawing.Point(108, 124)
        Me.TxtKeyColumn1.Name = "TxtKeyColumn1"
        Me.TxtKeyColumn1.Size = New System.Drawing.Size(86, 20)
        Me.TxtKeyColumn1.TabIndex = 47
        '
        'TxtStartRow1
        '
        Me.TxtStartRow1.Enabled = False
        Me.TxtStartRow1.Location = New System.Drawing.Point(108, 145)
        Me.TxtStartRow1.Name = "TxtStartRow1"
        Me.TxtStartRow1.Size = New System.Drawing.Size(86, 20)
        Me.TxtStartRow1.TabIndex = 48
        '
        'TxtSectionName1
        '
        Me.TxtSectionName1.Enabled = False
        Me.TxtSectionName1.ForeColor = System.Drawing.Color.Blue
        Me.TxtSectionName1.Location = New System.Drawing.Point(61, 61)
        Me.TxtSectionName1.Name = "TxtSectionName1"
        Me.TxtSectionName1.Size = New System.Drawing.Size(133, 20)
        Me.TxtSectionName1.TabIndex = 44
        '
        'LblSectionName1
        '
        Me.LblSectionName1.ForeColor = System.Drawing.Color.Blue
        Me.LblSectionName1.Location = New System.Drawing.Point(5, 64)
        Me.LblSectionName1.Name = "LblSectionName1"
        Me.LblSectionName1.Size = New System.Drawing.Size(91, 13)
        Me.LblSectionName1.TabIndex = 51
        Me.LblSectionName1.Text = "* Section :"
        Me.LblSectionName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtSheetName1
        '
        Me.TxtSheetName1.Enabled = False
        Me.TxtSheetName1.ForeColor = System.Drawing.Color.Blue
        Me.TxtSheetName1.Location = New System.Drawing.Point(61, 40)
        Me.TxtSheetName1.Name = "TxtSheetName1"
        Me.TxtSheetName1.Size = New System.Drawing.Size(133, 20)
        Me.TxtSheetName1.TabIndex = 43
        '
        'LblSheetName1
        '
        Me.LblSheetName1.ForeColor = System.Drawing.Color.Blue
        Me.LblSheetName1.Location = New System.Drawing.Point(5, 43)
        Me.LblSheetName1.Name = "LblSheetName1"
        Me.LblSheetName1.Size = New System.Drawing.Size(85, 13)
        Me.LblSheetName1.TabIndex = 49
        Me.LblSheetName1.Text = "* Sheet :"
        Me.LblSheetName1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMaxRowsToCheck1
        '
        Me.TxtMaxRowsToCheck1.AcceptsReturn = True
        Me.TxtMaxRowsToCheck1.Enabled = False
        Me.TxtMaxRowsToCheck1.ForeColor = System.Drawing.Color.DarkRed
        Me.TxtMaxRowsToCheck1.Location = New System.Drawing.Point(108, 208)
        Me.TxtMaxRowsToCheck1.Name = "TxtMaxRowsToCheck1"
        Me.TxtMaxRowsToCheck1.Size = New System.Drawing.Size(86, 20)
        Me.TxtMaxRowsToCheck1.TabIndex = 51
        '
        'LblMaxRowCheck1
        '
        Me.LblMaxRowCheck1.ForeColor = System.Drawing.Color.DarkRed
        Me.LblMaxRowCheck1.Location = New System.Drawing.Point(5, 212)
        Me.LblMaxRowCheck1.Name = "LblMaxRowCheck1"
        Me.LblMaxRowCheck1.Size = New System.Drawing.Size(108, 13)
        Me.LblMaxRowCheck1.TabIndex = 48
        Me.LblMaxRowCheck1.Text = "* Max Rows Check :"
        Me.LblMaxRowCheck1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTerminateString1
        '
        Me.TxtTerminateString1.Enabled = False
        Me.TxtTerminateString1.Location = New System.Drawing.Point(108, 187)
        Me.TxtTerminateString1.Name = "TxtTerminateString1"
        Me.TxtTerminateString1.Size = New System.Drawing.Size(86, 20)
        Me.TxtTerminateString1.TabIndex = 50
        '
        'TxtRowsToSkip1
        '
        Me.TxtRowsToSkip1.Enabled = False
        Me.TxtRowsToSkip1.Location = New System.Drawing.Point(108, 166)
        Me.TxtRowsToSkip1.Name = "TxtRowsToSkip1"
        Me.TxtRowsToSkip1.Size = New System.Drawing.Size(86, 20)
        Me.TxtRowsToSkip1.TabIndex = 49
        '
        'TxtEndColumn1
        '
        Me.TxtEndColumn1.Enabled = False
        Me.TxtEndColumn1.ForeColor = System.Drawing.Color.Blue
        Me.TxtEndColumn1.Location = New System.Drawing.Point(108, 103)
        Me.TxtEndColumn1.Name = "TxtEndColumn1"
        Me.TxtEndColumn1.Size = New System.Drawing.Size(86, 20)
        Me.TxtEndColumn1.TabIndex = 46
        '
        'TxtStartColumn1
        '
        Me.TxtStartColumn1.Enabled = False
        Me.TxtStartColumn1.ForeColor = System.Drawing.Color.Blue
        Me.TxtStartColumn1.Location = New System.Drawing.Point(108, 82)
        Me.TxtStartColumn1.Name = "TxtStartColumn1"
        Me.TxtStartColumn1.Size = New System.Drawing.Size(86, 20)
        Me.TxtStartColumn1.TabIndex = 45
        '
        'LblTerminateString1
        '
        Me.LblTerminateString1.Location = New System.Drawing.Point(11, 191)
        Me.LblTerminateString1.Name = "LblTerminateString1"
        Me.LblTerminateString1.Size = New System.Drawing.Size(94, 13)
        Me.LblTerminateString1.TabIndex = 42
        Me.LblTerminateString1.Text = "Terminate String :"
        Me.LblTerminateString1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRowsToSkip1
        '
        Me.LblRowsToSkip1.AutoSize = True
        Me.LblRowsToSkip1.Location = New System.Drawing.Point(11, 169)
        Me.LblRowsToSkip1.Name = "LblRowsToSkip1"
        Me.LblRowsToSkip1.Size = New System.Drawing.Size(86, 13)
        Me.LblRowsToSkip1.TabIndex = 41
        Me.LblRowsToSkip1.Text = "# Rows to Skip :"
        Me.LblRowsToSkip1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblEndColumn1
        '
        Me.LblEndColumn1.AutoSize = True
        Me.LblEndColumn1.ForeColor = System.Drawing.Color.Blue
        Me.LblEndColumn1.Location = New System.Drawing.Point(6, 106)
        Me.LblEndColumn1.Name = "LblEndColumn1"
        Me.LblEndColumn1.Size = New System.Drawing.Size(100, 13)
        Me.LblEndColumn1.TabIndex = 40
        Me.LblEndColumn1.Text = "* End Col. (ex. AE) :"
        Me.LblEndColumn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStartColumn1
        '
        Me.LblStartColumn1.AutoSize = True
        Me.LblStartColumn1.ForeColor = System.Drawing.Color.Blue
        Me.LblStartColumn1.Location = New System.Drawing.Point(5, 85)
        Me.LblStartColumn1.Name = "LblStartColumn1"
        Me.LblStartColumn1.Size = New System.Drawing.Size(103, 13)
        Me.LblStartColumn1.TabIndex = 39
        Me.LblStartColumn1.Text = "* Start Col. (ex. AB) :"
        Me.LblStartColumn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStartRow1
        '
        Me.LblStartRow1.AutoSize = True
        Me.LblStartRow1.Location = New System.Drawing.Point(12, 148)
        Me.LblStartRow1.Name = "LblStartRow1"
        Me.LblStartRow1.Size = New System.Drawing.Size(98, 13)
        Me.LblStartRow1.TabIndex = 53
        Me.LblStartRow1.Text = "Section Row  (>=) :"
        Me.LblStartRow1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKeyColumn1
        '
        Me.LblKeyColumn1.AutoSize = True
        Me.LblKeyColumn1.ForeColor = System.Drawing.Color.Blue
        Me.LblKeyColumn1.Location = New System.Drawing.Point(6, 127)
        Me.LblKeyColumn1.Name = "LblKeyColumn1"
        Me.LblKeyColumn1.Size = New System.Drawing.Size(102, 13)
        Me.LblKeyColumn1.TabIndex = 54
        Me.LblKeyColumn1.Text = "* Key Col. (ex. A,B) :"
        Me.LblKeyColumn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TVDataMap
        '
        Me.TVDataMap.ContextMenuStrip = Me.MnuDataMap
        Me.TVDataMap.HideSelection = False
        Me.TVDataMap.LabelEdit = True
        Me.TVDataMap.Location = New System.Drawing.Point(2, 8)
        Me.TVDataMap.Name = "TVDataMap"
        Me.TVDataMap.Size = New System.Drawing.Size(269, 314)
        Me.TVDataMap.TabIndex = 14
        '
        'MnuDataMap
        '
        Me.MnuDataMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDMAddNewMap, Me.MnuDMAddNewSheet, Me.MnuDMAddNewSection, Me.MnuDMDelMap, Me.MnuDMDelSheet, Me.MnuDMDelSection, Me.MnuDMRename})
        Me.MnuDataMap.Name = "ContextMenuStrip"
        Me.MnuDataMap.Size = New System.Drawing.Size(160, 158)
        '
        'MnuDMAddNewMap
        '
        Me.MnuDMAddNewMap.Image = CType(resources.GetObject("MnuDMAddNewMap.Image"), System.Drawing.Image)
        Me.MnuDMAddNewMap.Name = "MnuDMAddNewMap"
        Me.MnuDMAddNewMap.ShowShortcutKeys = False
        Me.MnuDMAddNewMap.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMAddNewMap.Text = "New Data Map..."
        '
        'MnuDMAddNewSheet
        '
        Me.MnuDMAddNewSheet.Image = CType(resources.GetObject("MnuDMAddNewSheet.Image"), System.Drawing.Image)
        Me.MnuDMAddNewSheet.Name = "MnuDMAddNewSheet"
        Me.MnuDMAddNewSheet.ShowShortcutKeys = False
        Me.MnuDMAddNewSheet.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMAddNewSheet.Text = "New Sheet..."
        '
        'MnuDMAddNewSection
        '
        Me.MnuDMAddNewSection.Image = CType(resources.GetObject("MnuDMAddNewSection.Image"), System.Drawing.Image)
        Me.MnuDMAddNewSection.Name = "MnuDMAddNewSection"
        Me.MnuDMAddNewSection.ShowShortcutKeys = False
        Me.MnuDMAddNewSection.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMAddNewSection.Text = "New Section..."
        '
        'MnuDMDelMap
        '
        Me.MnuDMDelMap.Image = CType(resources.GetObject("MnuDMDelMap.Image"), System.Drawing.Image)
        Me.MnuDMDelMap.Name = "MnuDMDelMap"
        Me.MnuDMDelMap.ShowShortcutKeys = False
        Me.MnuDMDelMap.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMDelMap.Text = "Delete Data Map..."
        '
        'MnuDMDelSheet
        '
        Me.MnuDMDelSheet.Image = CType(resources.GetObject("MnuDMDelSheet.Image"), System.Drawing.Image)
        Me.MnuDMDelSheet.Name = "MnuDMDelSheet"
        Me.MnuDMDelSheet.ShowShortcutKeys = False
        Me.MnuDMDelSheet.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMDelSheet.Text = "Delete Sheet..."
        '
        'MnuDMDelSection
        '
        Me.MnuDMDelSection.Image = CType(resources.GetObject("MnuDMDelSection.Image"), System.Drawing.Image)
        Me.MnuDMDelSection.Name = "MnuDMDelSection"
        Me.MnuDMDelSection.ShowShortcutKeys = False
        Me.MnuDMDelSection.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMDelSection.Text = "Delete Section..."
        '
        'MnuDMRename
        '
        Me.MnuDMRename.Image = CType(resources.GetObject("MnuDMRename.Image"), System.Drawing.Image)
        Me.MnuDMRename.Name = "MnuDMRename"
        Me.MnuDMRename.Size = New System.Drawing.Size(159, 22)
        Me.MnuDMRename.Text = "Rename"
        '
        'GrpButtons
        '
        Me.GrpButtons.Controls.Add(Me.ButHelp)
        Me.GrpButtons.Controls.Add(Me.ButHide)
        Me.GrpButtons.Controls.Add(Me.ButSave)
        Me.GrpButtons.Controls.Add(Me.ButReset)
        Me.GrpButtons.Location = New System.Drawing.Point(485, 282)
        Me.GrpButtons.Name = "GrpButtons"
        Me.GrpButtons.Size = New System.Drawing.Size(208, 77)
        Me.GrpButtons.TabIndex = 72
        Me.GrpButtons.TabStop = False
        '
        'ButHelp
        '
        Me.ButHelp.Enabled = False
        Me.ButHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButHelp.ImageIndex = 4
        Me.ButHelp.ImageList = Me.ImageList2
        Me.ButHelp.Location = New System.Drawing.Point(110, 45)
        Me.ButHelp.Name = "ButHelp"
        Me.ButHelp.Size = New System.Drawing.Size(89, 28)
        Me.ButHelp.TabIndex = 76
        Me.ButHelp.Text = "  &Help"
        Me.ButHelp.UseVisualStyleBackColor = True
        '
        'ButHide
        '
        Me.ButHide.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButHide.ImageIndex = 5
        Me.ButHide.ImageList = Me.ImageList2
        Me.ButHide.Location = New System.Drawing.Point(9, 45)
        Me.ButHide.Name = "ButHide"
        Me.ButHide.Size = New System.Drawing.Size(89, 28)
        Me.ButHide.TabIndex = 75
        Me.ButHide.Text = "  H&ide"
        Me.ButHide.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Enabled = False
        Me.ButSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSave.ImageIndex = 7
        Me.ButSave.ImageList = Me.ImageList2
        Me.ButSave.Location = New System.Drawing.Point(110, 12)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(89, 28)
        Me.ButSave.TabIndex = 74
        Me.ButSave.Text = "  &Apply"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButReset
        '
        Me.ButReset.Enabled = False
        Me.ButReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButReset.ImageIndex = 3
        Me.ButReset.ImageList = Me.ImageList2
        Me.ButReset.Location = New System.Drawing.Point(9, 12)
        Me.ButReset.Name = "ButReset"
        Me.ButReset.Size = New System.Drawing.Size(89, 28)
        Me.ButReset.TabIndex = 73
        Me.ButReset.Text = "  &Reset"
        Me.ButReset.UseVisualStyleBackColor = True
        '
        'GrpSectionMain
        '
        Me.GrpSectionMain.Controls.Add(Me.ChkCheckUntilMaxRows)
        Me.GrpSectionMain.Controls.Add(Me.ChkDirectRowCompare)
        Me.GrpSectionMain.Controls.Add(Me.ChkIgnoreSectionCompare)
        Me.GrpSectionMain.Location = New System.Drawing.Point(275, 282)
        Me.GrpSectionMain.Name = "GrpSectionMain"
        Me.GrpSectionMain.Size = New System.Drawing.Size(208, 77)
        Me.GrpSectionMain.TabIndex = 68
        Me.GrpSectionMain.TabStop = False
        '
        'ChkCheckUntilMaxRows
        '
        Me.ChkCheckUntilMaxRows.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkCheckUntilMaxRows.Enabled = False
        Me.ChkCheckUntilMaxRows.Location = New System.Drawing.Point(21, 53)
        Me.ChkCheckUntilMaxRows.Name = "ChkCheckUntilMaxRows"
        Me.ChkCheckUntilMaxRows.Size = New System.Drawing.Size(162, 17)
        Me.ChkCheckUntilMaxRows.TabIndex = 71
        Me.ChkCheckUntilMaxRows.Text = "Compare until Max Rows  :"
        Me.ChkCheckUntilMaxRows.UseVisualStyleBackColor = True
        '
        'ChkDirectRowCompare
        '
        Me.ChkDirectRowCompare.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkDirectRowCompare.Enabled = False
        Me.ChkDirectRowCompare.Location = New System.Drawing.Point(21, 33)
        Me.ChkDirectRowCompare.Name = "ChkDirectRowCompare"
        Me.ChkDirectRowCompare.Size = New System.Drawing.Size(162, 17)
        Me.ChkDirectRowCompare.TabIndex = 70
        Me.ChkDirectRowCompare.Text = "Row-To-Row comparison :"
        Me.ChkDirectRowCompare.UseVisualStyleBackColor = True
        '
        'ChkIgnoreSectionCompare
        '
        Me.ChkIgnoreSectionCompare.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkIgnoreSectionCompare.Enabled = False
        Me.ChkIgnoreSectionCompare.Location = New System.Drawing.Point(22, 13)
        Me.ChkIgnoreSectionCompare.Name = "ChkIgnoreSectionCompare"
        Me.ChkIgnoreSectionCompare.Size = New System.Drawing.Size(161, 17)
        Me.ChkIgnoreSectionCompare.TabIndex = 69
        Me.ChkIgnoreSectionCompare.Text = "Ignore comparing section :"
        Me.ChkIgnoreSectionCompare.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkLogDiff)
        Me.GroupBox2.Controls.Add(Me.ButCompare)
        Me.GroupBox2.Controls.Add(Me.ButDataMaps)
        Me.GroupBox2.Controls.Add(Me.ButCancel)
        Me.GroupBox2.Location = New System.Drawing.Point(562, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(142, 160)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        '
        'ChkLogDiff
        '
        Me.ChkLogDiff.AutoSize = True
        Me.ChkLogDiff.ForeColor = System.Drawing.Color.Green
        Me.ChkLogDiff.Location = New System.Drawing.Point(12, 134)
        Me.ChkLogDiff.Name = "ChkLogDiff"
        Me.ChkLogDiff.Size = New System.Drawing.Size(122, 17)
        Me.ChkLogDiff.TabIndex = 13
        Me.ChkLogDiff.Text = "Log Compare results"
        Me.ChkLogDiff.UseVisualStyleBackColor = True
        '
        'LblWarning
        '
        Me.LblWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWarning.ForeColor = System.Drawing.Color.Red
        Me.LblWarning.Location = New System.Drawing.Point(234, 218)
        Me.LblWarning.Name = "LblWarning"
        Me.LblWarning.Size = New System.Drawing.Size(260, 45)
        Me.LblWarning.TabIndex = 38
        Me.LblWarning.Text = "WARNING: Do not open or close any Excel Workbook or Application."
        Me.LblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblWarning.Visible = False
        '
        'FrmXeLCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(708, 553)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.GrpBox)
        Me.Controls.Add(Me.GrpDataMap)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.LblWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmXeLCompare"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = " XeL Compare"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpDataMap.ResumeLayout(False)
        Me.GrpNumeric.ResumeLayout(False)
        Me.GrpNumeric.PerformLayout()
        Me.GrpSection2.ResumeLayout(False)
        Me.GrpSection2.PerformLayout()
        Me.GrpSection1.ResumeLayout(False)
        Me.GrpSection1.PerformLayout()
        Me.MnuDataMap.ResumeLayout(False)
        Me.GrpButtons.ResumeLayout(False)
        Me.GrpSectionMain.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
