Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace SydeNo
Partial Class FrmDBGet
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDBGet))
        Me.PnlMain = New System.Windows.Forms.Panel()
        Me.SCMain = New System.Windows.Forms.SplitContainer()
        Me.LblSizeOrganizer = New System.Windows.Forms.Label()
        Me.LblOrganizer = New System.Windows.Forms.Label()
        Me.TVObjects = New System.Windows.Forms.TreeView()
        Me.NewImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LblDisconnectL = New System.Windows.Forms.Label()
        Me.LblConnectL = New System.Windows.Forms.Label()
        Me.TabDisplay = New System.Windows.Forms.TabControl()
        Me.SQLConMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuCanRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuSqlRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCloseSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabSource = New System.Windows.Forms.TabPage()
        Me.LblTableName = New System.Windows.Forms.Label()
        Me.TxtTableName = New System.Windows.Forms.TextBox()
        Me.LstKeywords = New System.Windows.Forms.ListBox()
        Me.LstColumns = New System.Windows.Forms.ListBox()
        Me.RTxtExport = New System.Windows.Forms.RichTextBox()
        Me.LstSQLDirty = New System.Windows.Forms.ListBox()
        Me.StsImage = New System.Windows.Forms.ImageList(Me.components)
        Me.ResultConMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuClearResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuResizeColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuResultsSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConResCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuResSaveCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuResSaveExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCloseSelResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCloseAllResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuDisconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuStrip = New System.Windows.Forms.MenuStrip()
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNewSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuOpenSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuSaveSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSaveSQLAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConnectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDisconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuViewConnectionString = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuRemoveCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuExportConnections = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuExportSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwAllUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwDatabases = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuVwTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwPrimaryKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwForeignKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwUniqueKeys = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwCheckConstraints = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwRules = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwIndexes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwTriggers = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwViews = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwProcedures = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwSequences = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwSynonyms = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwFunctions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwPackages = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwPackageBodies = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuVwGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVwUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuTransfer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSchemaCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRunScript = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuXeLCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTablesScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuER = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBCP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBCPIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBCPOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVisualDiff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuProcessMonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAutoOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuProcAuto2Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto3Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto5Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto10Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto15Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto30Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuProcAuto60Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuQueryPlan = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuKeyGen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearConn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearSybase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearOracle = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearDB2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuClearBaseline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuShowCodeOnClick = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAddHeaderFooter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHeaderFooter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuIncludeIndexes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuLogSQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLogFilePath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuReuseResultsWin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAutomaticUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAutomaticUpdateLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuDropTempTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuGoToLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuWordWrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHighlight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHighlightOnlyKeywords = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHighlightKeywords = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuShowLineNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMultiLineTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuColorScheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuServerBINPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSoftReq = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuLicenseAgreement = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAppProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTechSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuAboutTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuConnectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuViewConnectionStr = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuRemoveCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuExportSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuTransfer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuDBDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuShowDDL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuCreateInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuGenerateInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuSelectFrom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuSelectCountFrom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuTruncateTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuCompile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuExecuteProc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuGenAnonBlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButServerConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ButExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ButServerDisConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ButServerRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmbServer = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmbDatabase = New System.Windows.Forms.ToolStripComboBox()
        Me.ComboImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FileDiag = New System.Windows.Forms.OpenFileDialog()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl7 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl2 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl3 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl8 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl4 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl5 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarPnl6 = New System.Windows.Forms.StatusBarPanel()
        Me.StsBarTmp = New System.Windows.Forms.StatusBar()
        Me.StsBarIcon = New System.Windows.Forms.StatusBarPanel()
        Me.FormIcon = New System.Windows.Forms.StatusBarPanel()
        Me.ProcessMon = New System.Windows.Forms.Timer(Me.components)
        Me.ProcMonMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMnuProcAutoOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConMnuProcAuto2Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto3Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto5Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto10Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto15Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto30Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConMnuProcAuto60Sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicFilterBox = New System.Windows.Forms.PictureBox()
        Me.AutoUpdErr = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList12 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainToolStripContain = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
        Me.PrintPrev = New System.Windows.Forms.PrintPreviewDialog()
        Me.MnuRecentFile10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileListSep = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuRecentFile1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecentFile5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PnlMain.SuspendLayout()
        Me.SCMain.Panel1.SuspendLayout()
        Me.SCMain.Panel2.SuspendLayout()
        Me.SCMain.SuspendLayout()
        Me.TabDisplay.SuspendLayout()
        Me.SQLConMenu.SuspendLayout()
        Me.TabSource.SuspendLayout()
        Me.ResultConMenu.SuspendLayout()
        Me.MnuStrip.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProcMonMnu.SuspendLayout()
        CType(Me.PicFilterBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainToolStripContain.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.PnlMain.Controls.Add(Me.SCMain)
        Me.PnlMain.Location = New System.Drawing.Point(2, 51)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(1071, 599)
        Me.PnlMain.TabIndex = 0
        '
        'SCMain
        '
        Me.SCMain.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.SCMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCMain.Location = New System.Drawing.Point(0, 0)
        Me.SCMain.Name = "SCMain"
        '
        'SCMain.Panel1
        '
        Me.SCMain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SCMain.Panel1.Controls.Add(Me.LblSizeOrganizer)
        Me.SCMain.Panel1.Controls.Add(Me.LblOrganizer)
        Me.SCMain.Panel1.Controls.Add(Me.TVObjects)
        '
        'SCMain.Panel2
        '
        Me.SCMain.Panel2.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.SCMain.Panel2.Controls.Add(Me.LblDisconnectL)
        Me.SCMain.Panel2.Controls.Add(Me.LblConnectL)
        Me.SCMain.Panel2.Controls.Add(Me.TabDisplay)
        Me.SCMain.Size = New System.Drawing.Size(1071, 599)
        Me.SCMain.SplitterDistance = 251
        Me.SCMain.SplitterWidth = 3
        Me.SCMain.TabIndex = 0
        '
        'LblSizeOrganizer
        '
        Me.LblSizeOrganizer.AutoEllipsis = True
        Me.LblSizeOrganizer.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.LblSizeOrganizer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSizeOrganizer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblSizeOrganizer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSizeOrganizer.ForeColor = System.Drawing.Color.Black
        Me.LblSizeOrganizer.Location = New System.Drawing.Point(174, 100)
        Me.LblSizeOrganizer.Name = "LblSizeOrganizer"
        Me.LblSizeOrganizer.Size = New System.Drawing.Size(25, 24)
        Me.LblSizeOrganizer.TabIndex = 2
        Me.LblSizeOrganizer.Text = "<<"
        Me.LblSizeOrganizer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblOrganizer
        '
        Me.LblOrganizer.AutoEllipsis = True
        Me.LblOrganizer.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.LblOrganizer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblOrganizer.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOrganizer.ForeColor = System.Drawing.Color.Black
        Me.LblOrganizer.Location = New System.Drawing.Point(41, 100)
        Me.LblOrganizer.Name = "LblOrganizer"
        Me.LblOrganizer.Size = New System.Drawing.Size(136, 24)
        Me.LblOrganizer.TabIndex = 1
        Me.LblOrganizer.Text = "Data Sources"
        Me.LblOrganizer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TVObjects
        '
        Me.TVObjects.BackColor = System.Drawing.SystemColors.Info
        Me.TVObjects.ContextMenuStrip = Me.ContextMenuStrip
        Me.TVObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVObjects.HideSelection = False
        Me.TVObjects.ImageIndex = 0
        Me.TVObjects.ImageList = Me.NewImageList
        Me.TVObjects.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TVObjects.Indent = 33
        Me.TVObjects.Location = New System.Drawing.Point(-1, -1)
        Me.TVObjects.Name = "TVObjects"
        Me.TVObjects.SelectedImageIndex = 0
        Me.TVObjects.Size = New System.Drawing.Size(285, 547)
        Me.TVObjects.TabIndex = 0
        Me.TVObjects.Visible = False
        '
        'NewImageList
        '
        Me.NewImageList.ImageStream = CType(resources.GetObject("NewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.NewImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.NewImageList.Images.SetKeyName(0, "Connection.png")
        Me.NewImageList.Images.SetKeyName(1, "Server.png")
        Me.NewImageList.Images.SetKeyName(2, "ServerConnected.png")
        Me.NewImageList.Images.SetKeyName(3, "Database.png")
        Me.NewImageList.Images.SetKeyName(4, "TableYes.PNG")
        Me.NewImageList.Images.SetKeyName(5, "PrimaryYes.PNG")
        Me.NewImageList.Images.SetKeyName(6, "ForeignYes.PNG")
        Me.NewImageList.Images.SetKeyName(7, "UniqueYes.PNG")
        Me.NewImageList.Images.SetKeyName(8, "ChkConsYes.PNG")
        Me.NewImageList.Images.SetKeyName(9, "DefaultYes.PNG")
        Me.NewImageList.Images.SetKeyName(10, "RulesYes.PNG")
        Me.NewImageList.Images.SetKeyName(11, "IndexYes.PNG")
        Me.NewImageList.Images.SetKeyName(12, "ViewYes.PNG")
        Me.NewImageList.Images.SetKeyName(13, "TriggerYes.PNG")
        Me.NewImageList.Images.SetKeyName(14, "ProcedureYes.PNG")
        Me.NewImageList.Images.SetKeyName(15, "SequenceYes.PNG")
        Me.NewImageList.Images.SetKeyName(16, "SynonymYes.PNG")
        Me.NewImageList.Images.SetKeyName(17, "FunctionYes.PNG")
        Me.NewImageList.Images.SetKeyName(18, "PackageYes.PNG")
        Me.NewImageList.Images.SetKeyName(19, "PackageBodyYes.PNG")
        Me.NewImageList.Images.SetKeyName(20, "GroupsYes.PNG")
        Me.NewImageList.Images.SetKeyName(21, "UserYes.PNG")
        Me.NewImageList.Images.SetKeyName(22, "Dummy1Yes.PNG")
        Me.NewImageList.Images.SetKeyName(23, "Dummy2Yes.PNG")
        Me.NewImageList.Images.SetKeyName(24, "TableColumn.PNG")
        Me.NewImageList.Images.SetKeyName(25, "TableNo.PNG")
        Me.NewImageList.Images.SetKeyName(26, "PrimaryNo.PNG")
        Me.NewImageList.Images.SetKeyName(27, "ForeignNo.PNG")
        Me.NewImageList.Images.SetKeyName(28, "UniqueNo.PNG")
        Me.NewImageList.Images.SetKeyName(29, "ChkConsNo.PNG")
        Me.NewImageList.Images.SetKeyName(30, "DefaultNo.PNG")
        Me.NewImageList.Images.SetKeyName(31, "RulesNo.PNG")
        Me.NewImageList.Images.SetKeyName(32, "IndexNo.PNG")
        Me.NewImageList.Images.SetKeyName(33, "ViewNo.PNG")
        Me.NewImageList.Images.SetKeyName(34, "TriggerNo.PNG")
        Me.NewImageList.Images.SetKeyName(35, "ProcedureNo.PNG")
        Me.NewImageList.Images.SetKeyName(36, "SequenceNo.PNG")
        Me.NewImageList.Images.SetKeyName(37, "SynonymNo.PNG")
        Me.NewImageList.Images.SetKeyName(38, "FunctionNo.PNG")
        Me.NewImageList.Images.SetKeyName(39, "PackageNo.PNG")
        Me.NewImageList.Images.SetKeyName(40, "PackageBodyNo.PNG")
        Me.NewImageList.Images.SetKeyName(41, "GroupsNo.PNG")
        Me.NewImageList.Images.SetKeyName(42, "UserNo.PNG")
        Me.NewImageList.Images.SetKeyName(43, "Dummy1No.PNG")
        Me.NewImageList.Images.SetKeyName(44, "Dummy2No.PNG")
        Me.NewImageList.Images.SetKeyName(45, "Groups.PNG")
        Me.NewImageList.Images.SetKeyName(46, "Users.PNG")
        Me.NewImageList.Images.SetKeyName(47, "PackageFunction.PNG")
        Me.NewImageList.Images.SetKeyName(48, "PackageProcedure.PNG")
        '
        'LblDisconnectL
        '
        Me.LblDisconnectL.AutoSize = True
        Me.LblDisconnectL.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LblDisconnectL.ImageIndex = 2
        Me.LblDisconnectL.ImageList = Me.NewImageList
        Me.LblDisconnectL.Location = New System.Drawing.Point(381, 293)
        Me.LblDisconnectL.Name = "LblDisconnectL"
        Me.LblDisconnectL.Size = New System.Drawing.Size(0, 13)
        Me.LblDisconnectL.TabIndex = 3
        Me.LblDisconnectL.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LblConnectL
        '
        Me.LblConnectL.AutoSize = True
        Me.LblConnectL.ImageIndex = 1
        Me.LblConnectL.ImageList = Me.NewImageList
        Me.LblConnectL.Location = New System.Drawing.Point(116, 300)
        Me.LblConnectL.Name = "LblConnectL"
        Me.LblConnectL.Size = New System.Drawing.Size(0, 13)
        Me.LblConnectL.TabIndex = 2
        '
        'TabDisplay
        '
        Me.TabDisplay.ContextMenuStrip = Me.SQLConMenu
        Me.TabDisplay.Controls.Add(Me.TabSource)
        Me.TabDisplay.ImageList = Me.StsImage
        Me.TabDisplay.Location = New System.Drawing.Point(1, 2)
        Me.TabDisplay.Name = "TabDisplay"
        Me.TabDisplay.SelectedIndex = 0
        Me.TabDisplay.ShowToolTips = True
        Me.TabDisplay.Size = New System.Drawing.Size(759, 545)
        Me.TabDisplay.TabIndex = 5
        Me.TabDisplay.TabStop = False
        '
        'SQLConMenu
        '
        Me.SQLConMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuRun, Me.ConMnuCanRun, Me.ToolStripSeparator8, Me.ConMnuSelectAll, Me.ToolStripSeparator12, Me.ConMnuCut, Me.ConMnuCopy, Me.ConMnuPaste, Me.ToolStripSeparator14, Me.ConMnuSqlRefresh, Me.ToolStripSeparator20, Me.MnuCloseSQL})
        Me.SQLConMenu.Name = "ContextMenuStrip"
        Me.SQLConMenu.Size = New System.Drawing.Size(213, 204)
        '
        'ConMnuRun
        '
        Me.ConMnuRun.Image = CType(resources.GetObject("ConMnuRun.Image"), System.Drawing.Image)
        Me.ConMnuRun.Name = "ConMnuRun"
        Me.ConMnuRun.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuRun.Text = "Execute                          F5"
        '
        'ConMnuCanRun
        '
        Me.ConMnuCanRun.Image = CType(resources.GetObject("ConMnuCanRun.Image"), System.Drawing.Image)
        Me.ConMnuCanRun.Name = "ConMnuCanRun"
        Me.ConMnuCanRun.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuCanRun.Text = "Stop Execution"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(209, 6)
        '
        'ConMnuSelectAll
        '
        Me.ConMnuSelectAll.Image = CType(resources.GetObject("ConMnuSelectAll.Image"), System.Drawing.Image)
        Me.ConMnuSelectAll.Name = "ConMnuSelectAll"
        Me.ConMnuSelectAll.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuSelectAll.Text = "Select All                    Ctrl+A"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(209, 6)
        '
        'ConMnuCut
        '
        Me.ConMnuCut.Image = CType(resources.GetObject("ConMnuCut.Image"), System.Drawing.Image)
        Me.ConMnuCut.Name = "ConMnuCut"
        Me.ConMnuCut.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuCut.Text = "Cut                             Ctrl+X"
        '
        'ConMnuCopy
        '
        Me.ConMnuCopy.Image = CType(resources.GetObject("ConMnuCopy.Image"), System.Drawing.Image)
        Me.ConMnuCopy.Name = "ConMnuCopy"
        Me.ConMnuCopy.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuCopy.Text = "Copy                          Ctrl+C"
        '
        'ConMnuPaste
        '
        Me.ConMnuPaste.Image = CType(resources.GetObject("ConMnuPaste.Image"), System.Drawing.Image)
        Me.ConMnuPaste.Name = "ConMnuPaste"
        Me.ConMnuPaste.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuPaste.Text = "Paste                          Ctrl+V"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(209, 6)
        '
        'ConMnuSqlRefresh
        '
        Me.ConMnuSqlRefresh.Image = CType(resources.GetObject("ConMnuSqlRefresh.Image"), System.Drawing.Image)
        Me.ConMnuSqlRefresh.Name = "ConMnuSqlRefresh"
        Me.ConMnuSqlRefresh.Size = New System.Drawing.Size(212, 22)
        Me.ConMnuSqlRefresh.Text = "Refresh Window...       F10"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(209, 6)
        '
        'MnuCloseSQL
        '
        Me.MnuCloseSQL.Image = CType(resources.GetObject("MnuCloseSQL.Image"), System.Drawing.Image)
        Me.MnuCloseSQL.Name = "MnuCloseSQL"
        Me.MnuCloseSQL.Size = New System.Drawing.Size(212, 22)
        Me.MnuCloseSQL.Text = "Close Window            Ctrl+W"
        '
        'TabSource
        '
        Me.TabSource.Controls.Add(Me.LblTableName)
        Me.TabSource.Controls.Add(Me.TxtTableName)
        Me.TabSource.Controls.Add(Me.LstKeywords)
        Me.TabSource.Controls.Add(Me.LstColumns)
        Me.TabSource.Controls.Add(Me.RTxtExport)
        Me.TabSource.Controls.Add(Me.LstSQLDirty)
        Me.TabSource.ForeColor = System.Drawing.Color.Black
        Me.TabSource.ImageIndex = 0
        Me.TabSource.Location = New System.Drawing.Point(4, 23)
        Me.TabSource.Name = "TabSource"
        Me.TabSource.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSource.Size = New System.Drawing.Size(751, 518)
        Me.TabSource.TabIndex = 0
        Me.TabSource.Text = "Source"
        Me.TabSource.UseVisualStyleBackColor = True
        '
        'LblTableName
        '
        Me.LblTableName.AutoEllipsis = True
        Me.LblTableName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTableName.Location = New System.Drawing.Point(354, 255)
        Me.LblTableName.Name = "LblTableName"
        Me.LblTableName.Size = New System.Drawing.Size(100, 23)
        Me.LblTableName.TabIndex = 18
        Me.LblTableName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTableName
        '
        Me.TxtTableName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTableName.Location = New System.Drawing.Point(348, 227)
        Me.TxtTableName.Name = "TxtTableName"
        Me.TxtTableName.ReadOnly = True
        Me.TxtTableName.Size = New System.Drawing.Size(100, 20)
        Me.TxtTableName.TabIndex = 18
        '
        'LstKeywords
        '
        Me.LstKeywords.FormattingEnabled = True
        Me.LstKeywords.Location = New System.Drawing.Point(548, 43)
        Me.LstKeywords.Name = "LstKeywords"
        Me.LstKeywords.Size = New System.Drawing.Size(184, 134)
        Me.LstKeywords.TabIndex = 5
        Me.LstKeywords.Visible = False
        '
        'LstColumns
        '
        Me.LstColumns.BackColor = System.Drawing.Color.White
        Me.LstColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstColumns.FormattingEnabled = True
        Me.LstColumns.HorizontalScrollbar = True
        Me.LstColumns.Location = New System.Drawing.Point(37, 182)
        Me.LstColumns.Name = "LstColumns"
        Me.LstColumns.Size = New System.Drawing.Size(284, 132)
        Me.LstColumns.TabIndex = 5
        Me.LstColumns.Visible = False
        '
        'RTxtExport
        '
        Me.RTxtExport.BackColor = System.Drawing.Color.White
        Me.RTxtExport.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTxtExport.Location = New System.Drawing.Point(37, 43)
        Me.RTxtExport.Name = "RTxtExport"
        Me.RTxtExport.Size = New System.Drawing.Size(178, 133)
        Me.RTxtExport.TabIndex = 3
        Me.RTxtExport.TabStop = False
        Me.RTxtExport.Text = ""
        Me.RTxtExport.Visible = False
        '
        'LstSQLDirty
        '
        Me.LstSQLDirty.FormattingEnabled = True
        Me.LstSQLDirty.Location = New System.Drawing.Point(221, 43)
        Me.LstSQLDirty.Name = "LstSQLDirty"
        Me.LstSQLDirty.Size = New System.Drawing.Size(184, 134)
        Me.LstSQLDirty.TabIndex = 6
        Me.LstSQLDirty.Visible = False
        '
        'StsImage
        '
        Me.StsImage.ImageStream = CType(resources.GetObject("StsImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.StsImage.TransparentColor = System.Drawing.SystemColors.Control
        Me.StsImage.Images.SetKeyName(0, "HGlass.ico")
        Me.StsImage.Images.SetKeyName(1, "NewSQLTab.png")
        '
        'ResultConMenu
        '
        Me.ResultConMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuClearResults, Me.ConMnuResizeColumns, Me.ToolStripSeparator9, Me.ConMnuResultsSelectAll, Me.MnuConResCopy, Me.MnuResSaveCSV, Me.MnuResSaveExcel, Me.ToolStripSeparator16, Me.MnuCloseSelResult, Me.ToolStripSeparator17, Me.MnuCloseAllResult})
        Me.ResultConMenu.Name = "ContextMenuStrip"
        Me.ResultConMenu.Size = New System.Drawing.Size(204, 198)
        '
        'ConMnuClearResults
        '
        Me.ConMnuClearResults.Image = CType(resources.GetObject("ConMnuClearResults.Image"), System.Drawing.Image)
        Me.ConMnuClearResults.Name = "ConMnuClearResults"
        Me.ConMnuClearResults.Size = New System.Drawing.Size(203, 22)
        Me.ConMnuClearResults.Text = "Clear Results"
        Me.ConMnuClearResults.Visible = False
        '
        'ConMnuResizeColumns
        '
        Me.ConMnuResizeColumns.CheckOnClick = True
        Me.ConMnuResizeColumns.Name = "ConMnuResizeColumns"
        Me.ConMnuResizeColumns.Size = New System.Drawing.Size(203, 22)
        Me.ConMnuResizeColumns.Text = "Resize Columns"
        Me.ConMnuResizeColumns.Visible = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(200, 6)
        Me.ToolStripSeparator9.Visible = False
        '
        'ConMnuResultsSelectAll
        '
        Me.ConMnuResultsSelectAll.Image = CType(resources.GetObject("ConMnuResultsSelectAll.Image"), System.Drawing.Image)
        Me.ConMnuResultsSelectAll.Name = "ConMnuResultsSelectAll"
        Me.ConMnuResultsSelectAll.Size = New System.Drawing.Size(203, 22)
        Me.ConMnuResultsSelectAll.Text = "Select All                  Ctrl+A"
        '
        'MnuConResCopy
        '
        Me.MnuConResCopy.Image = CType(resources.GetObject("MnuConResCopy.Image"), System.Drawing.Image)
        Me.MnuConResCopy.Name = "MnuConResCopy"
        Me.MnuConResCopy.Size = New System.Drawing.Size(203, 22)
        Me.MnuConResCopy.Text = "Copy                        Ctrl+C"
        '
        'MnuResSaveCSV
        '
        Me.MnuResSaveCSV.Image = CType(resources.GetObject("MnuResSaveCSV.Image"), System.Drawing.Image)
        Me.MnuResSaveCSV.Name = "MnuResSaveCSV"
        Me.MnuResSaveCSV.Size = New System.Drawing.Size(203, 22)
        Me.MnuResSaveCSV.Text = "Save as .CSV File..."
        '
        'MnuResSaveExcel
        '
        Me.MnuResSaveExcel.Image = CType(resources.GetObject("MnuResSaveExcel.Image"), System.Drawing.Image)
        Me.MnuResSaveExcel.Name = "MnuResSaveExcel"
        Me.MnuResSaveExcel.Size = New System.Drawing.Size(203, 22)
        Me.MnuResSaveExcel.Text = "Save as Excel File..."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(200, 6)
        '
        'MnuCloseSelResult
        '
        Me.MnuCloseSelResult.Image = CType(resources.GetObject("MnuCloseSelResult.Image"), System.Drawing.Image)
        Me.MnuCloseSelResult.Name = "MnuCloseSelResult"
        Me.MnuCloseSelResult.Size = New System.Drawing.Size(203, 22)
        Me.MnuCloseSelResult.Text = "Close"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(200, 6)
        '
        'MnuCloseAllResult
        '
        Me.MnuCloseAllResult.Image = CType(resources.GetObject("MnuCloseAllResult.Image"), System.Drawing.Image)
        Me.MnuCloseAllResult.Name = "MnuCloseAllResult"
        Me.MnuCloseAllResult.Size = New System.Drawing.Size(203, 22)
        Me.MnuCloseAllResult.Text = "Close All"
        '
        'ConMnuDisconnect
        '
        Me.ConMnuDisconnect.Image = CType(resources.GetObject("ConMnuDisconnect.Image"), System.Drawing.Image)
        Me.ConMnuDisconnect.Name = "ConMnuDisconnect"
        Me.ConMnuDisconnect.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuDisconnect.Text = "Disconnect..."
        '
        'MnuStrip
        '
        Me.MnuStrip.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuServer, Me.MnuExportSel, Me.MnuView, Me.MnuTools, Me.MnuOptions, Me.MnuWindow, Me.MnuAbout, Me.MnuHelp})
        Me.MnuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MnuStrip.Name = "MnuStrip"
        Me.MnuStrip.Size = New System.Drawing.Size(1018, 24)
        Me.MnuStrip.TabIndex = 2
        Me.MnuStrip.Text = "MenuStrip1"
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNewSQL, Me.ToolStripSeparator11, Me.MnuOpenSQL, Me.ToolStripSeparator13, Me.MnuSaveSQL, Me.MnuSaveSQLAs, Me.MnuFileProperties, Me.ToolStripSeparator39, Me.MnuPageSetup, Me.MnuPrintPreview, Me.MnuPrint, Me.MnuFileListSep, Me.MnuRecentFile1, Me.MnuRecentFile2, Me.MnuRecentFile3, Me.MnuRecentFile4, Me.MnuRecentFile5, Me.MnuRecentFile6, Me.MnuRecentFile7, Me.MnuRecentFile8, Me.MnuRecentFile9, Me.MnuRecentFile10, Me.ToolStripSeparator5, Me.MnuExit})
        Me.MnuFile.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(36, 20)
        Me.MnuFile.Text = "File"
        '
        'MnuNewSQL
        '
        Me.MnuNewSQL.Image = CType(resources.GetObject("MnuNewSQL.Image"), System.Drawing.Image)
        Me.MnuNewSQL.Name = "MnuNewSQL"
        Me.MnuNewSQL.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.MnuNewSQL.Size = New System.Drawing.Size(166, 22)
        Me.MnuNewSQL.Text = "New SQL"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(163, 6)
        '
        'MnuOpenSQL
        '
        Me.MnuOpenSQL.Image = CType(resources.GetObject("MnuOpenSQL.Image"), System.Drawing.Image)
        Me.MnuOpenSQL.Name = "MnuOpenSQL"
        Me.MnuOpenSQL.Size = New System.Drawing.Size(166, 22)
        Me.MnuOpenSQL.Text = "Open SQL file"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(163, 6)
        '
        'MnuSaveSQL
        '
        Me.MnuSaveSQL.Image = CType(resources.GetObject("MnuSaveSQL.Image"), System.Drawing.Image)
        Me.MnuSaveSQL.Name = "MnuSaveSQL"
        Me.MnuSaveSQL.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MnuSaveSQL.Size = New System.Drawing.Size(166, 22)
        Me.MnuSaveSQL.Text = "&Save"
        '
        'MnuSaveSQLAs
        '
        Me.MnuSaveSQLAs.Image = CType(resources.GetObject("MnuSaveSQLAs.Image"), System.Drawing.Image)
        Me.MnuSaveSQLAs.Name = "MnuSaveSQLAs"
        Me.MnuSaveSQLAs.Size = New System.Drawing.Size(166, 22)
        Me.MnuSaveSQLAs.Text = "Save as"
        '
        'MnuFileProperties
        '
        Me.MnuFileProperties.Image = CType(resources.GetObject("MnuFileProperties.Image"), System.Drawing.Image)
        Me.MnuFileProperties.Name = "MnuFileProperties"
        Me.MnuFileProperties.Size = New System.Drawing.Size(166, 22)
        Me.MnuFileProperties.Text = "Properties"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(163, 6)
        '
        'MnuPageSetup
        '
        Me.MnuPageSetup.Name = "MnuPageSetup"
        Me.MnuPageSetup.Size = New System.Drawing.Size(166, 22)
        Me.MnuPageSetup.Text = "Page Setup"
        '
        'MnuPrintPreview
        '
        Me.MnuPrintPreview.Image = CType(resources.GetObject("MnuPrintPreview.Image"), System.Drawing.Image)
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Size = New System.Drawing.Size(166, 22)
        Me.MnuPrintPreview.Text = "Print Preview"
        '
        'MnuPrint
        '
        Me.MnuPrint.Image = CType(resources.GetObject("MnuPrint.Image"), System.Drawing.Image)
        Me.MnuPrint.Name = "MnuPrint"
        Me.MnuPrint.Size = New System.Drawing.Size(166, 22)
        Me.MnuPrint.Text = "Print"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(163, 6)
        '
        'MnuExit
        '
        Me.MnuExit.Image = CType(resources.GetObject("MnuExit.Image"), System.Drawing.Image)
        Me.MnuExit.Name = "MnuExit"
        Me.MnuExit.Size = New System.Drawing.Size(166, 22)
        Me.MnuExit.Text = "Exit"
        '
        'MnuServer
        '
        Me.MnuServer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuConnectAll, Me.MnuDisconnect, Me.MnuViewConnectionString, Me.ToolStripSeparator24, Me.MnuRemoveCon, Me.ToolStripSeparator32, Me.MnuExportConnections})
        Me.MnuServer.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuServer.Name = "MnuServer"
        Me.MnuServer.Size = New System.Drawing.Size(54, 20)
        Me.MnuServer.Text = "Server"
        '
        'MnuConnectAll
        '
        Me.MnuConnectAll.Name = "MnuConnectAll"
        Me.MnuConnectAll.Size = New System.Drawing.Size(223, 22)
        Me.MnuConnectAll.Text = "Connect..."
        '
        'MnuDisconnect
        '
        Me.MnuDisconnect.Enabled = False
        Me.MnuDisconnect.Name = "MnuDisconnect"
        Me.MnuDisconnect.Size = New System.Drawing.Size(223, 22)
        Me.MnuDisconnect.Text = "Disconnect..."
        '
        'MnuViewConnectionString
        '
        Me.MnuViewConnectionString.Name = "MnuViewConnectionString"
        Me.MnuViewConnectionString.Size = New System.Drawing.Size(223, 22)
        Me.MnuViewConnectionString.Text = "View Connection String"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(220, 6)
        '
        'MnuRemoveCon
        '
        Me.MnuRemoveCon.Name = "MnuRemoveCon"
        Me.MnuRemoveCon.Size = New System.Drawing.Size(223, 22)
        Me.MnuRemoveCon.Text = "Remove Connection"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(220, 6)
        '
        'MnuExportConnections
        '
        Me.MnuExportConnections.Image = CType(resources.GetObject("MnuExportConnections.Image"), System.Drawing.Image)
        Me.MnuExportConnections.Name = "MnuExportConnections"
        Me.MnuExportConnections.Size = New System.Drawing.Size(223, 22)
        Me.MnuExportConnections.Text = "Export\Import Connections"
        '
        'MnuExportSel
        '
        Me.MnuExportSel.Enabled = False
        Me.MnuExportSel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuExportSel.Name = "MnuExportSel"
        Me.MnuExportSel.Size = New System.Drawing.Size(89, 20)
        Me.MnuExportSel.Text = "Get selected"
        '
        'MnuView
        '
        Me.MnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuVwAllUsers, Me.MnuVwDatabases, Me.MnuVwSep1, Me.MnuVwTables, Me.MnuVwPrimaryKeys, Me.MnuVwForeignKeys, Me.MnuVwUniqueKeys, Me.MnuVwCheckConstraints, Me.MnuVwDefaults, Me.MnuVwRules, Me.MnuVwIndexes, Me.MnuVwTriggers, Me.MnuVwViews, Me.MnuVwProcedures, Me.MnuVwSequences, Me.MnuVwSynonyms, Me.MnuVwFunctions, Me.MnuVwPackages, Me.MnuVwPackageBodies, Me.MnuVwSep2, Me.MnuVwGroups, Me.MnuVwUsers})
        Me.MnuView.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuView.Name = "MnuView"
        Me.MnuView.Size = New System.Drawing.Size(46, 20)
        Me.MnuView.Text = "View"
        '
        'MnuVwAllUsers
        '
        Me.MnuVwAllUsers.Image = CType(resources.GetObject("MnuVwAllUsers.Image"), System.Drawing.Image)
        Me.MnuVwAllUsers.Name = "MnuVwAllUsers"
        Me.MnuVwAllUsers.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwAllUsers.Text = "All Users"
        '
        'MnuVwDatabases
        '
        Me.MnuVwDatabases.Image = CType(resources.GetObject("MnuVwDatabases.Image"), System.Drawing.Image)
        Me.MnuVwDatabases.Name = "MnuVwDatabases"
        Me.MnuVwDatabases.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwDatabases.Text = "Databases"
        '
        'MnuVwSep1
        '
        Me.MnuVwSep1.Name = "MnuVwSep1"
        Me.MnuVwSep1.Size = New System.Drawing.Size(168, 6)
        '
        'MnuVwTables
        '
        Me.MnuVwTables.Image = CType(resources.GetObject("MnuVwTables.Image"), System.Drawing.Image)
        Me.MnuVwTables.Name = "MnuVwTables"
        Me.MnuVwTables.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwTables.Text = "Tables"
        '
        'MnuVwPrimaryKeys
        '
        Me.MnuVwPrimaryKeys.Image = CType(resources.GetObject("MnuVwPrimaryKeys.Image"), System.Drawing.Image)
        Me.MnuVwPrimaryKeys.Name = "MnuVwPrimaryKeys"
        Me.MnuVwPrimaryKeys.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwPrimaryKeys.Text = "Primary Keys"
        '
        'MnuVwForeignKeys
        '
        Me.MnuVwForeignKeys.Image = CType(resources.GetObject("MnuVwForeignKeys.Image"), System.Drawing.Image)
        Me.MnuVwForeignKeys.Name = "MnuVwForeignKeys"
        Me.MnuVwForeignKeys.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwForeignKeys.Text = "Foreign Keys"
        '
        'MnuVwUniqueKeys
        '
        Me.MnuVwUniqueKeys.Image = CType(resources.GetObject("MnuVwUniqueKeys.Image"), System.Drawing.Image)
        Me.MnuVwUniqueKeys.Name = "MnuVwUniqueKeys"
        Me.MnuVwUniqueKeys.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwUniqueKeys.Text = "Unique Keys"
        '
        'MnuVwCheckConstraints
        '
        Me.MnuVwCheckConstraints.Image = CType(resources.GetObject("MnuVwCheckConstraints.Image"), System.Drawing.Image)
        Me.MnuVwCheckConstraints.Name = "MnuVwCheckConstraints"
        Me.MnuVwCheckConstraints.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwCheckConstraints.Text = "Check Constraints"
        '
        'MnuVwDefaults
        '
        Me.MnuVwDefaults.Image = CType(resources.GetObject("MnuVwDefaults.Image"), System.Drawing.Image)
        Me.MnuVwDefaults.Name = "MnuVwDefaults"
        Me.MnuVwDefaults.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwDefaults.Text = "Defaults"
        '
        'MnuVwRules
        '
        Me.MnuVwRules.Image = CType(resources.GetObject("MnuVwRules.Image"), System.Drawing.Image)
        Me.MnuVwRules.Name = "MnuVwRules"
        Me.MnuVwRules.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwRules.Text = "Rules"
        '
        'MnuVwIndexes
        '
        Me.MnuVwIndexes.Image = CType(resources.GetObject("MnuVwIndexes.Image"), System.Drawing.Image)
        Me.MnuVwIndexes.Name = "MnuVwIndexes"
        Me.MnuVwIndexes.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwIndexes.Text = "Indexes"
        '
        'MnuVwTriggers
        '
        Me.MnuVwTriggers.Image = CType(resources.GetObject("MnuVwTriggers.Image"), System.Drawing.Image)
        Me.MnuVwTriggers.Name = "MnuVwTriggers"
        Me.MnuVwTriggers.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwTriggers.Text = "Triggers"
        '
        'MnuVwViews
        '
        Me.MnuVwViews.Image = CType(resources.GetObject("MnuVwViews.Image"), System.Drawing.Image)
        Me.MnuVwViews.Name = "MnuVwViews"
        Me.MnuVwViews.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwViews.Text = "Views"
        '
        'MnuVwProcedures
        '
        Me.MnuVwProcedures.Image = CType(resources.GetObject("MnuVwProcedures.Image"), System.Drawing.Image)
        Me.MnuVwProcedures.Name = "MnuVwProcedures"
        Me.MnuVwProcedures.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwProcedures.Text = "Procedures"
        '
        'MnuVwSequences
        '
        Me.MnuVwSequences.Image = CType(resources.GetObject("MnuVwSequences.Image"), System.Drawing.Image)
        Me.MnuVwSequences.Name = "MnuVwSequences"
        Me.MnuVwSequences.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwSequences.Text = "Sequences"
        '
        'MnuVwSynonyms
        '
        Me.MnuVwSynonyms.Image = CType(resources.GetObject("MnuVwSynonyms.Image"), System.Drawing.Image)
        Me.MnuVwSynonyms.Name = "MnuVwSynonyms"
        Me.MnuVwSynonyms.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwSynonyms.Text = "Synonyms"
        '
        'MnuVwFunctions
        '
        Me.MnuVwFunctions.Image = CType(resources.GetObject("MnuVwFunctions.Image"), System.Drawing.Image)
        Me.MnuVwFunctions.Name = "MnuVwFunctions"
        Me.MnuVwFunctions.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwFunctions.Text = "Functions"
        '
        'MnuVwPackages
        '
        Me.MnuVwPackages.Image = CType(resources.GetObject("MnuVwPackages.Image"), System.Drawing.Image)
        Me.MnuVwPackages.Name = "MnuVwPackages"
        Me.MnuVwPackages.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwPackages.Text = "Packages"
        '
        'MnuVwPackageBodies
        '
        Me.MnuVwPackageBodies.Image = CType(resources.GetObject("MnuVwPackageBodies.Image"), System.Drawing.Image)
        Me.MnuVwPackageBodies.Name = "MnuVwPackageBodies"
        Me.MnuVwPackageBodies.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwPackageBodies.Text = "Package Bodies"
        '
        'MnuVwSep2
        '
        Me.MnuVwSep2.Name = "MnuVwSep2"
        Me.MnuVwSep2.Size = New System.Drawing.Size(168, 6)
        '
        'MnuVwGroups
        '
        Me.MnuVwGroups.Image = CType(resources.GetObject("MnuVwGroups.Image"), System.Drawing.Image)
        Me.MnuVwGroups.Name = "MnuVwGroups"
        Me.MnuVwGroups.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwGroups.Text = "Roles/Groups"
        '
        'MnuVwUsers
        '
        Me.MnuVwUsers.Image = CType(resources.GetObject("MnuVwUsers.Image"), System.Drawing.Image)
        Me.MnuVwUsers.Name = "MnuVwUsers"
        Me.MnuVwUsers.Size = New System.Drawing.Size(171, 22)
        Me.MnuVwUsers.Text = "Users"
        '
        'MnuTools
        '
        Me.MnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFileSearch, Me.MnuDBSearch, Me.ToolStripSeparator15, Me.MnuTransfer, Me.MnuDBDictionary, Me.MnuSchemaCompare, Me.MnuRunScript, Me.MnuXeLCompare, Me.MnuTablesScan, Me.MnuER, Me.MnuBCP, Me.MnuVisualDiff, Me.ToolStripSeparator29, Me.MnuProcessMonitor, Me.MnuQueryPlan, Me.MnuKeyGen})
        Me.MnuTools.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuTools.Name = "MnuTools"
        Me.MnuTools.Size = New System.Drawing.Size(48, 20)
        Me.MnuTools.Text = "Tools"
        '
        'MnuFileSearch
        '
        Me.MnuFileSearch.Image = CType(resources.GetObject("MnuFileSearch.Image"), System.Drawing.Image)
        Me.MnuFileSearch.Name = "MnuFileSearch"
        Me.MnuFileSearch.ShowShortcutKeys = False
        Me.MnuFileSearch.Size = New System.Drawing.Size(239, 22)
        Me.MnuFileSearch.Text = "File Search               Ctrl+F"
        '
        'MnuDBSearch
        '
        Me.MnuDBSearch.Image = CType(resources.GetObject("MnuDBSearch.Image"), System.Drawing.Image)
        Me.MnuDBSearch.Name = "MnuDBSearch"
        Me.MnuDBSearch.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.MnuDBSearch.Size = New System.Drawing.Size(239, 22)
        Me.MnuDBSearch.Text = "Database Search"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(236, 6)
        '
        'MnuTransfer
        '
        Me.MnuTransfer.Name = "MnuTransfer"
        Me.MnuTransfer.Size = New System.Drawing.Size(239, 22)
        Me.MnuTransfer.Text = "Data Transfer"
        '
        'MnuDBDictionary
        '
        Me.MnuDBDictionary.Name = "MnuDBDictionary"
        Me.MnuDBDictionary.Size = New System.Drawing.Size(239, 22)
        Me.MnuDBDictionary.Text = "Data Dictionary"
        '
        'MnuSchemaCompare
        '
        Me.MnuSchemaCompare.Image = CType(resources.GetObject("MnuSchemaCompare.Image"), System.Drawing.Image)
        Me.MnuSchemaCompare.Name = "MnuSchemaCompare"
        Me.MnuSchemaCompare.Size = New System.Drawing.Size(239, 22)
        Me.MnuSchemaCompare.Text = "Schema Compare"
        '
        'MnuRunScript
        '
        Me.MnuRunScript.Image = CType(resources.GetObject("MnuRunScript.Image"), System.Drawing.Image)
        Me.MnuRunScript.Name = "MnuRunScript"
        Me.MnuRunScript.Size = New System.Drawing.Size(239, 22)
        Me.MnuRunScript.Text = "Run Script File"
        Me.MnuRunScript.Visible = False
        '
        'MnuXeLCompare
        '
        Me.MnuXeLCompare.BackColor = System.Drawing.Color.Transparent
        Me.MnuXeLCompare.Image = CType(resources.GetObject("MnuXeLCompare.Image"), System.Drawing.Image)
        Me.MnuXeLCompare.Name = "MnuXeLCompare"
        Me.MnuXeLCompare.Size = New System.Drawing.Size(239, 22)
        Me.MnuXeLCompare.Text = "XeL Compare"
        '
        'MnuTablesScan
        '
        Me.MnuTablesScan.Image = CType(resources.GetObject("MnuTablesScan.Image"), System.Drawing.Image)
        Me.MnuTablesScan.Name = "MnuTablesScan"
        Me.MnuTablesScan.Size = New System.Drawing.Size(239, 22)
        Me.MnuTablesScan.Text = "Tables Scan in Scripts"
        '
        'MnuER
        '
        Me.MnuER.Enabled = False
        Me.MnuER.Image = CType(resources.GetObject("MnuER.Image"), System.Drawing.Image)
        Me.MnuER.Name = "MnuER"
        Me.MnuER.Size = New System.Drawing.Size(239, 22)
        Me.MnuER.Text = "Entity-Relationships"
        '
        'MnuBCP
        '
        Me.MnuBCP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuBCPIn, Me.MnuBCPOut})
        Me.MnuBCP.Name = "MnuBCP"
        Me.MnuBCP.Size = New System.Drawing.Size(239, 22)
        Me.MnuBCP.Text = "BCP"
        Me.MnuBCP.Visible = False
        '
        'MnuBCPIn
        '
        Me.MnuBCPIn.Name = "MnuBCPIn"
        Me.MnuBCPIn.Size = New System.Drawing.Size(99, 22)
        Me.MnuBCPIn.Text = "IN"
        '
        'MnuBCPOut
        '
        Me.MnuBCPOut.Name = "MnuBCPOut"
        Me.MnuBCPOut.Size = New System.Drawing.Size(99, 22)
        Me.MnuBCPOut.Text = "OUT"
        '
        'MnuVisualDiff
        '
        Me.MnuVisualDiff.Image = CType(resources.GetObject("MnuVisualDiff.Image"), System.Drawing.Image)
        Me.MnuVisualDiff.Name = "MnuVisualDiff"
        Me.MnuVisualDiff.Size = New System.Drawing.Size(239, 22)
        Me.MnuVisualDiff.Text = "Visual Diff"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(236, 6)
        '
        'MnuProcessMonitor
        '
        Me.MnuProcessMonitor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuProcAutoOff, Me.ToolStripSeparator19, Me.MnuProcAuto2Sec, Me.MnuProcAuto3Sec, Me.MnuProcAuto5Sec, Me.MnuProcAuto10Sec, Me.MnuProcAuto15Sec, Me.MnuProcAuto30Sec, Me.MnuProcAuto60Sec})
        Me.MnuProcessMonitor.Image = CType(resources.GetObject("MnuProcessMonitor.Image"), System.Drawing.Image)
        Me.MnuProcessMonitor.Name = "MnuProcessMonitor"
        Me.MnuProcessMonitor.Size = New System.Drawing.Size(239, 22)
        Me.MnuProcessMonitor.Text = "Process Monitor"
        '
        'MnuProcAutoOff
        '
        Me.MnuProcAutoOff.CheckOnClick = True
        Me.MnuProcAutoOff.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAutoOff.ForeColor = System.Drawing.Color.Red
        Me.MnuProcAutoOff.Name = "MnuProcAutoOff"
        Me.MnuProcAutoOff.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAutoOff.Text = "Refresh OFF"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(138, 6)
        '
        'MnuProcAuto2Sec
        '
        Me.MnuProcAuto2Sec.CheckOnClick = True
        Me.MnuProcAuto2Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto2Sec.ForeColor = System.Drawing.Color.SkyBlue
        Me.MnuProcAuto2Sec.Name = "MnuProcAuto2Sec"
        Me.MnuProcAuto2Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto2Sec.Text = "  1 Second"
        Me.MnuProcAuto2Sec.Visible = False
        '
        'MnuProcAuto3Sec
        '
        Me.MnuProcAuto3Sec.Checked = True
        Me.MnuProcAuto3Sec.CheckOnClick = True
        Me.MnuProcAuto3Sec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuProcAuto3Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto3Sec.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.MnuProcAuto3Sec.Name = "MnuProcAuto3Sec"
        Me.MnuProcAuto3Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto3Sec.Text = "  3 Seconds"
        '
        'MnuProcAuto5Sec
        '
        Me.MnuProcAuto5Sec.CheckOnClick = True
        Me.MnuProcAuto5Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto5Sec.ForeColor = System.Drawing.Color.RoyalBlue
        Me.MnuProcAuto5Sec.Name = "MnuProcAuto5Sec"
        Me.MnuProcAuto5Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto5Sec.Text = "  5 Seconds"
        '
        'MnuProcAuto10Sec
        '
        Me.MnuProcAuto10Sec.CheckOnClick = True
        Me.MnuProcAuto10Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto10Sec.ForeColor = System.Drawing.Color.Blue
        Me.MnuProcAuto10Sec.Name = "MnuProcAuto10Sec"
        Me.MnuProcAuto10Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto10Sec.Text = "10 Seconds"
        '
        'MnuProcAuto15Sec
        '
        Me.MnuProcAuto15Sec.CheckOnClick = True
        Me.MnuProcAuto15Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto15Sec.ForeColor = System.Drawing.Color.MediumBlue
        Me.MnuProcAuto15Sec.Name = "MnuProcAuto15Sec"
        Me.MnuProcAuto15Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto15Sec.Text = "15 Seconds"
        '
        'MnuProcAuto30Sec
        '
        Me.MnuProcAuto30Sec.CheckOnClick = True
        Me.MnuProcAuto30Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto30Sec.ForeColor = System.Drawing.Color.MidnightBlue
        Me.MnuProcAuto30Sec.Name = "MnuProcAuto30Sec"
        Me.MnuProcAuto30Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto30Sec.Text = "30 Seconds"
        '
        'MnuProcAuto60Sec
        '
        Me.MnuProcAuto60Sec.CheckOnClick = True
        Me.MnuProcAuto60Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuProcAuto60Sec.Name = "MnuProcAuto60Sec"
        Me.MnuProcAuto60Sec.Size = New System.Drawing.Size(141, 22)
        Me.MnuProcAuto60Sec.Text = "60 Seconds"
        Me.MnuProcAuto60Sec.Visible = False
        '
        'MnuQueryPlan
        '
        Me.MnuQueryPlan.CheckOnClick = True
        Me.MnuQueryPlan.Image = CType(resources.GetObject("MnuQueryPlan.Image"), System.Drawing.Image)
        Me.MnuQueryPlan.Name = "MnuQueryPlan"
        Me.MnuQueryPlan.Size = New System.Drawing.Size(239, 22)
        Me.MnuQueryPlan.Text = "Query Plan Off"
        '
        'MnuKeyGen
        '
        Me.MnuKeyGen.Image = CType(resources.GetObject("MnuKeyGen.Image"), System.Drawing.Image)
        Me.MnuKeyGen.Name = "MnuKeyGen"
        Me.MnuKeyGen.Size = New System.Drawing.Size(239, 22)
        Me.MnuKeyGen.Text = "Generate User Key"
        Me.MnuKeyGen.Visible = False
        '
        'MnuOptions
        '
        Me.MnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuClearConn, Me.MnuClearBaseline, Me.ToolStripSeparator4, Me.MnuShowCodeOnClick, Me.MnuAddHeaderFooter, Me.MnuIncludeIndexes, Me.ToolStripSeparator26, Me.MnuLogSQL, Me.ToolStripSeparator28, Me.MnuReuseResultsWin, Me.MnuAutomaticUpdate, Me.ToolStripSeparator27, Me.MnuDropTempTables, Me.MnuGoToLine, Me.MnuWordWrap, Me.MnuHighlight, Me.MnuShowLineNumber, Me.ToolStripSeparator38, Me.MnuMultiLineTab, Me.MnuColorScheme, Me.MnuServerBINPath})
        Me.MnuOptions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuOptions.Name = "MnuOptions"
        Me.MnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.MnuOptions.Text = "Options"
        '
        'MnuClearConn
        '
        Me.MnuClearConn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuClearSybase, Me.MnuClearOracle, Me.MnuClearSQL, Me.MnuClearDB2})
        Me.MnuClearConn.Image = CType(resources.GetObject("MnuClearConn.Image"), System.Drawing.Image)
        Me.MnuClearConn.Name = "MnuClearConn"
        Me.MnuClearConn.Size = New System.Drawing.Size(253, 22)
        Me.MnuClearConn.Text = "Clear saved Connections"
        Me.MnuClearConn.Visible = False
        '
        'MnuClearSybase
        '
        Me.MnuClearSybase.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuClearSybase.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MnuClearSybase.Image = CType(resources.GetObject("MnuClearSybase.Image"), System.Drawing.Image)
        Me.MnuClearSybase.Name = "MnuClearSybase"
        Me.MnuClearSybase.Size = New System.Drawing.Size(136, 22)
        Me.MnuClearSybase.Text = "Sybase"
        '
        'MnuClearOracle
        '
        Me.MnuClearOracle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuClearOracle.ForeColor = System.Drawing.Color.Purple
        Me.MnuClearOracle.Image = CType(resources.GetObject("MnuClearOracle.Image"), System.Drawing.Image)
        Me.MnuClearOracle.Name = "MnuClearOracle"
        Me.MnuClearOracle.Size = New System.Drawing.Size(136, 22)
        Me.MnuClearOracle.Text = "Oracle"
        '
        'MnuClearSQL
        '
        Me.MnuClearSQL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuClearSQL.ForeColor = System.Drawing.Color.Green
        Me.MnuClearSQL.Image = CType(resources.GetObject("MnuClearSQL.Image"), System.Drawing.Image)
        Me.MnuClearSQL.Name = "MnuClearSQL"
        Me.MnuClearSQL.Size = New System.Drawing.Size(136, 22)
        Me.MnuClearSQL.Text = "SQLServer"
        '
        'MnuClearDB2
        '
        Me.MnuClearDB2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuClearDB2.ForeColor = System.Drawing.Color.Brown
        Me.MnuClearDB2.Image = CType(resources.GetObject("MnuClearDB2.Image"), System.Drawing.Image)
        Me.MnuClearDB2.Name = "MnuClearDB2"
        Me.MnuClearDB2.Size = New System.Drawing.Size(136, 22)
        Me.MnuClearDB2.Text = "IBM DB2"
        '
        'MnuClearBaseline
        '
        Me.MnuClearBaseline.Image = CType(resources.GetObject("MnuClearBaseline.Image"), System.Drawing.Image)
        Me.MnuClearBaseline.Name = "MnuClearBaseline"
        Me.MnuClearBaseline.Size = New System.Drawing.Size(253, 22)
        Me.MnuClearBaseline.Text = "Clear Baseline Information"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(250, 6)
        '
        'MnuShowCodeOnClick
        '
        Me.MnuShowCodeOnClick.Checked = True
        Me.MnuShowCodeOnClick.CheckOnClick = True
        Me.MnuShowCodeOnClick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuShowCodeOnClick.Name = "MnuShowCodeOnClick"
        Me.MnuShowCodeOnClick.Size = New System.Drawing.Size(253, 22)
        Me.MnuShowCodeOnClick.Text = "View Code on Click"
        Me.MnuShowCodeOnClick.Visible = False
        '
        'MnuAddHeaderFooter
        '
        Me.MnuAddHeaderFooter.Checked = True
        Me.MnuAddHeaderFooter.CheckOnClick = True
        Me.MnuAddHeaderFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuAddHeaderFooter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHeaderFooter})
        Me.MnuAddHeaderFooter.Name = "MnuAddHeaderFooter"
        Me.MnuAddHeaderFooter.Size = New System.Drawing.Size(253, 22)
        Me.MnuAddHeaderFooter.Text = "Add Header/Footer in DDL"
        '
        'MnuHeaderFooter
        '
        Me.MnuHeaderFooter.Image = CType(resources.GetObject("MnuHeaderFooter.Image"), System.Drawing.Image)
        Me.MnuHeaderFooter.Name = "MnuHeaderFooter"
        Me.MnuHeaderFooter.Size = New System.Drawing.Size(230, 22)
        Me.MnuHeaderFooter.Text = "Header/Footer Text - Oracle"
        '
        'MnuIncludeIndexes
        '
        Me.MnuIncludeIndexes.Checked = True
        Me.MnuIncludeIndexes.CheckOnClick = True
        Me.MnuIncludeIndexes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuIncludeIndexes.Name = "MnuIncludeIndexes"
        Me.MnuIncludeIndexes.Size = New System.Drawing.Size(253, 22)
        Me.MnuIncludeIndexes.Text = "Include Indexes in Table DDL"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(250, 6)
        '
        'MnuLogSQL
        '
        Me.MnuLogSQL.CheckOnClick = True
        Me.MnuLogSQL.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuLogFilePath})
        Me.MnuLogSQL.Name = "MnuLogSQL"
        Me.MnuLogSQL.Size = New System.Drawing.Size(253, 22)
        Me.MnuLogSQL.Text = "Log SQL"
        '
        'MnuLogFilePath
        '
        Me.MnuLogFilePath.Image = CType(resources.GetObject("MnuLogFilePath.Image"), System.Drawing.Image)
        Me.MnuLogFilePath.Name = "MnuLogFilePath"
        Me.MnuLogFilePath.Size = New System.Drawing.Size(131, 22)
        Me.MnuLogFilePath.Text = "Log File ..."
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(250, 6)
        '
        'MnuReuseResultsWin
        '
        Me.MnuReuseResultsWin.CheckOnClick = True
        Me.MnuReuseResultsWin.Name = "MnuReuseResultsWin"
        Me.MnuReuseResultsWin.Size = New System.Drawing.Size(253, 22)
        Me.MnuReuseResultsWin.Text = "Reuse Results Window"
        '
        'MnuAutomaticUpdate
        '
        Me.MnuAutomaticUpdate.Checked = True
        Me.MnuAutomaticUpdate.CheckOnClick = True
        Me.MnuAutomaticUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuAutomaticUpdate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAutomaticUpdateLocation})
        Me.MnuAutomaticUpdate.Name = "MnuAutomaticUpdate"
        Me.MnuAutomaticUpdate.Size = New System.Drawing.Size(253, 22)
        Me.MnuAutomaticUpdate.Text = "Automatic Updates - ON"
        '
        'MnuAutomaticUpdateLocation
        '
        Me.MnuAutomaticUpdateLocation.Image = CType(resources.GetObject("MnuAutomaticUpdateLocation.Image"), System.Drawing.Image)
        Me.MnuAutomaticUpdateLocation.Name = "MnuAutomaticUpdateLocation"
        Me.MnuAutomaticUpdateLocation.Size = New System.Drawing.Size(206, 22)
        Me.MnuAutomaticUpdateLocation.Text = "Set Network Location..."
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(250, 6)
        '
        'MnuDropTempTables
        '
        Me.MnuDropTempTables.Checked = True
        Me.MnuDropTempTables.CheckOnClick = True
        Me.MnuDropTempTables.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuDropTempTables.Image = CType(resources.GetObject("MnuDropTempTables.Image"), System.Drawing.Image)
        Me.MnuDropTempTables.Name = "MnuDropTempTables"
        Me.MnuDropTempTables.Size = New System.Drawing.Size(253, 22)
        Me.MnuDropTempTables.Text = "Drop # Tables in current Session"
        '
        'MnuGoToLine
        '
        Me.MnuGoToLine.Image = CType(resources.GetObject("MnuGoToLine.Image"), System.Drawing.Image)
        Me.MnuGoToLine.Name = "MnuGoToLine"
        Me.MnuGoToLine.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.MnuGoToLine.Size = New System.Drawing.Size(253, 22)
        Me.MnuGoToLine.Text = "Go To Line Number..."
        '
        'MnuWordWrap
        '
        Me.MnuWordWrap.Checked = True
        Me.MnuWordWrap.CheckOnClick = True
        Me.MnuWordWrap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuWordWrap.Image = CType(resources.GetObject("MnuWordWrap.Image"), System.Drawing.Image)
        Me.MnuWordWrap.Name = "MnuWordWrap"
        Me.MnuWordWrap.Size = New System.Drawing.Size(253, 22)
        Me.MnuWordWrap.Text = "Word Wrap"
        '
        'MnuHighlight
        '
        Me.MnuHighlight.CheckOnClick = True
        Me.MnuHighlight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHighlightOnlyKeywords, Me.MnuHighlightKeywords})
        Me.MnuHighlight.Name = "MnuHighlight"
        Me.MnuHighlight.Size = New System.Drawing.Size(253, 22)
        Me.MnuHighlight.Text = "Color Code Editor"
        '
        'MnuHighlightOnlyKeywords
        '
        Me.MnuHighlightOnlyKeywords.CheckOnClick = True
        Me.MnuHighlightOnlyKeywords.Name = "MnuHighlightOnlyKeywords"
        Me.MnuHighlightOnlyKeywords.Size = New System.Drawing.Size(201, 22)
        Me.MnuHighlightOnlyKeywords.Text = "Only Keywords"
        Me.MnuHighlightOnlyKeywords.Visible = False
        '
        'MnuHighlightKeywords
        '
        Me.MnuHighlightKeywords.CheckOnClick = True
        Me.MnuHighlightKeywords.Name = "MnuHighlightKeywords"
        Me.MnuHighlightKeywords.Size = New System.Drawing.Size(201, 22)
        Me.MnuHighlightKeywords.Text = "Comments && Keywords"
        Me.MnuHighlightKeywords.Visible = False
        '
        'MnuShowLineNumber
        '
        Me.MnuShowLineNumber.CheckOnClick = True
        Me.MnuShowLineNumber.Name = "MnuShowLineNumber"
        Me.MnuShowLineNumber.Size = New System.Drawing.Size(253, 22)
        Me.MnuShowLineNumber.Text = "Show Line Numbers"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(250, 6)
        '
        'MnuMultiLineTab
        '
        Me.MnuMultiLineTab.Checked = True
        Me.MnuMultiLineTab.CheckOnClick = True
        Me.MnuMultiLineTab.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MnuMultiLineTab.Image = CType(resources.GetObject("MnuMultiLineTab.Image"), System.Drawing.Image)
        Me.MnuMultiLineTab.Name = "MnuMultiLineTab"
        Me.MnuMultiLineTab.Size = New System.Drawing.Size(253, 22)
        Me.MnuMultiLineTab.Text = "Multi Line SQL Tabs"
        '
        'MnuColorScheme
        '
        Me.MnuColorScheme.Image = CType(resources.GetObject("MnuColorScheme.Image"), System.Drawing.Image)
        Me.MnuColorScheme.Name = "MnuColorScheme"
        Me.MnuColorScheme.Size = New System.Drawing.Size(253, 22)
        Me.MnuColorScheme.Text = "Color Scheme"
        '
        'MnuServerBINPath
        '
        Me.MnuServerBINPath.Image = CType(resources.GetObject("MnuServerBINPath.Image"), System.Drawing.Image)
        Me.MnuServerBINPath.Name = "MnuServerBINPath"
        Me.MnuServerBINPath.Size = New System.Drawing.Size(253, 22)
        Me.MnuServerBINPath.Text = "Client BIN Location"
        '
        'MnuWindow
        '
        Me.MnuWindow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuWindow.Name = "MnuWindow"
        Me.MnuWindow.Size = New System.Drawing.Size(64, 20)
        Me.MnuWindow.Text = "Window"
        '
        'MnuAbout
        '
        Me.MnuAbout.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuAbout.Image = CType(resources.GetObject("MnuAbout.Image"), System.Drawing.Image)
        Me.MnuAbout.Name = "MnuAbout"
        Me.MnuAbout.Size = New System.Drawing.Size(81, 20)
        Me.MnuAbout.Text = "About..."
        Me.MnuAbout.Visible = False
        '
        'MnuHelp
        '
        Me.MnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSoftReq, Me.MnuLicenseAgreement, Me.MnuRegister, Me.MnuAppProperties, Me.MnuTechSupport, Me.ToolStripSeparator10, Me.MnuAboutTool})
        Me.MnuHelp.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(43, 20)
        Me.MnuHelp.Text = "Help"
        '
        'MnuSoftReq
        '
        Me.MnuSoftReq.Image = CType(resources.GetObject("MnuSoftReq.Image"), System.Drawing.Image)
        Me.MnuSoftReq.Name = "MnuSoftReq"
        Me.MnuSoftReq.Size = New System.Drawing.Size(203, 22)
        Me.MnuSoftReq.Text = "Software Requirements"
        '
        'MnuLicenseAgreement
        '
        Me.MnuLicenseAgreement.Image = CType(resources.GetObject("MnuLicenseAgreement.Image"), System.Drawing.Image)
        Me.MnuLicenseAgreement.Name = "MnuLicenseAgreement"
        Me.MnuLicenseAgreement.Size = New System.Drawing.Size(203, 22)
        Me.MnuLicenseAgreement.Text = "License Agreement"
        '
        'MnuRegister
        '
        Me.MnuRegister.Image = CType(resources.GetObject("MnuRegister.Image"), System.Drawing.Image)
        Me.MnuRegister.Name = "MnuRegister"
        Me.MnuRegister.Size = New System.Drawing.Size(203, 22)
        Me.MnuRegister.Text = "Register Product..."
        '
        'MnuAppProperties
        '
        Me.MnuAppProperties.Image = CType(resources.GetObject("MnuAppProperties.Image"), System.Drawing.Image)
        Me.MnuAppProperties.Name = "MnuAppProperties"
        Me.MnuAppProperties.Size = New System.Drawing.Size(203, 22)
        Me.MnuAppProperties.Text = "Properties"
        '
        'MnuTechSupport
        '
        Me.MnuTechSupport.Image = CType(resources.GetObject("MnuTechSupport.Image"), System.Drawing.Image)
        Me.MnuTechSupport.Name = "MnuTechSupport"
        Me.MnuTechSupport.Size = New System.Drawing.Size(203, 22)
        Me.MnuTechSupport.Text = "Contact Us"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(200, 6)
        '
        'MnuAboutTool
        '
        Me.MnuAboutTool.Image = CType(resources.GetObject("MnuAboutTool.Image"), System.Drawing.Image)
        Me.MnuAboutTool.Name = "MnuAboutTool"
        Me.MnuAboutTool.Size = New System.Drawing.Size(203, 22)
        Me.MnuAboutTool.Text = "About"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuConnectAll, Me.ConMnuDisconnect, Me.ConMnuViewConnectionStr, Me.ToolStripSeparator6, Me.ConMnuRemoveCon, Me.ToolStripSeparator21, Me.ConMnuExportSel, Me.ConMnuTransfer, Me.ConMnuDBDictionary, Me.ToolStripSeparator7, Me.ConMnuShowDDL, Me.ConMnuCreateInsert, Me.ConMnuGenerateInsert, Me.ToolStripSeparator30, Me.ConMnuSelectFrom, Me.ConMnuSelectCountFrom, Me.ConMnuTruncateTable, Me.ToolStripSeparator31, Me.ConMnuCompile, Me.ConMnuExecuteProc, Me.ConMnuGenAnonBlock, Me.ToolStripSeparator25, Me.ConMnuRefresh})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(218, 414)
        '
        'ConMnuConnectAll
        '
        Me.ConMnuConnectAll.Image = CType(resources.GetObject("ConMnuConnectAll.Image"), System.Drawing.Image)
        Me.ConMnuConnectAll.Name = "ConMnuConnectAll"
        Me.ConMnuConnectAll.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuConnectAll.Text = "Connect..."
        '
        'ConMnuViewConnectionStr
        '
        Me.ConMnuViewConnectionStr.Image = CType(resources.GetObject("ConMnuViewConnectionStr.Image"), System.Drawing.Image)
        Me.ConMnuViewConnectionStr.Name = "ConMnuViewConnectionStr"
        Me.ConMnuViewConnectionStr.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuViewConnectionStr.Text = "View Connection String"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuRemoveCon
        '
        Me.ConMnuRemoveCon.Image = CType(resources.GetObject("ConMnuRemoveCon.Image"), System.Drawing.Image)
        Me.ConMnuRemoveCon.Name = "ConMnuRemoveCon"
        Me.ConMnuRemoveCon.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuRemoveCon.Text = "Remove Connection"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuExportSel
        '
        Me.ConMnuExportSel.Image = CType(resources.GetObject("ConMnuExportSel.Image"), System.Drawing.Image)
        Me.ConMnuExportSel.Name = "ConMnuExportSel"
        Me.ConMnuExportSel.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuExportSel.Text = "Get selected"
        '
        'ConMnuTransfer
        '
        Me.ConMnuTransfer.Enabled = False
        Me.ConMnuTransfer.Image = CType(resources.GetObject("ConMnuTransfer.Image"), System.Drawing.Image)
        Me.ConMnuTransfer.Name = "ConMnuTransfer"
        Me.ConMnuTransfer.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuTransfer.Text = "Data Transfer"
        '
        'ConMnuDBDictionary
        '
        Me.ConMnuDBDictionary.Enabled = False
        Me.ConMnuDBDictionary.Image = CType(resources.GetObject("ConMnuDBDictionary.Image"), System.Drawing.Image)
        Me.ConMnuDBDictionary.Name = "ConMnuDBDictionary"
        Me.ConMnuDBDictionary.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuDBDictionary.Text = "Data Dictionary"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuShowDDL
        '
        Me.ConMnuShowDDL.Enabled = False
        Me.ConMnuShowDDL.Image = CType(resources.GetObject("ConMnuShowDDL.Image"), System.Drawing.Image)
        Me.ConMnuShowDDL.Name = "ConMnuShowDDL"
        Me.ConMnuShowDDL.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuShowDDL.Text = "Show DDL"
        '
        'ConMnuCreateInsert
        '
        Me.ConMnuCreateInsert.Enabled = False
        Me.ConMnuCreateInsert.Image = CType(resources.GetObject("ConMnuCreateInsert.Image"), System.Drawing.Image)
        Me.ConMnuCreateInsert.Name = "ConMnuCreateInsert"
        Me.ConMnuCreateInsert.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuCreateInsert.Text = "Create Insert Statements ..."
        '
        'ConMnuGenerateInsert
        '
        Me.ConMnuGenerateInsert.Enabled = False
        Me.ConMnuGenerateInsert.Image = CType(resources.GetObject("ConMnuGenerateInsert.Image"), System.Drawing.Image)
        Me.ConMnuGenerateInsert.Name = "ConMnuGenerateInsert"
        Me.ConMnuGenerateInsert.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuGenerateInsert.Text = "Generate Insert Statement"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuSelectFrom
        '
        Me.ConMnuSelectFrom.Enabled = False
        Me.ConMnuSelectFrom.Image = CType(resources.GetObject("ConMnuSelectFrom.Image"), System.Drawing.Image)
        Me.ConMnuSelectFrom.Name = "ConMnuSelectFrom"
        Me.ConMnuSelectFrom.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuSelectFrom.Text = "Select * From..."
        '
        'ConMnuSelectCountFrom
        '
        Me.ConMnuSelectCountFrom.Enabled = False
        Me.ConMnuSelectCountFrom.Image = CType(resources.GetObject("ConMnuSelectCountFrom.Image"), System.Drawing.Image)
        Me.ConMnuSelectCountFrom.Name = "ConMnuSelectCountFrom"
        Me.ConMnuSelectCountFrom.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuSelectCountFrom.Text = "Select Count(*) From..."
        '
        'ConMnuTruncateTable
        '
        Me.ConMnuTruncateTable.Enabled = False
        Me.ConMnuTruncateTable.ForeColor = System.Drawing.Color.Red
        Me.ConMnuTruncateTable.Image = CType(resources.GetObject("ConMnuTruncateTable.Image"), System.Drawing.Image)
        Me.ConMnuTruncateTable.Name = "ConMnuTruncateTable"
        Me.ConMnuTruncateTable.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuTruncateTable.Text = "Truncate Table"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuCompile
        '
        Me.ConMnuCompile.Enabled = False
        Me.ConMnuCompile.Image = CType(resources.GetObject("ConMnuCompile.Image"), System.Drawing.Image)
        Me.ConMnuCompile.Name = "ConMnuCompile"
        Me.ConMnuCompile.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuCompile.Text = "Compile..."
        '
        'ConMnuExecuteProc
        '
        Me.ConMnuExecuteProc.Enabled = False
        Me.ConMnuExecuteProc.Image = CType(resources.GetObject("ConMnuExecuteProc.Image"), System.Drawing.Image)
        Me.ConMnuExecuteProc.Name = "ConMnuExecuteProc"
        Me.ConMnuExecuteProc.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuExecuteProc.Text = "Execute..."
        '
        'ConMnuGenAnonBlock
        '
        Me.ConMnuGenAnonBlock.Enabled = False
        Me.ConMnuGenAnonBlock.Image = CType(resources.GetObject("ConMnuGenAnonBlock.Image"), System.Drawing.Image)
        Me.ConMnuGenAnonBlock.Name = "ConMnuGenAnonBlock"
        Me.ConMnuGenAnonBlock.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuGenAnonBlock.Text = "Generate Anonymous Block..."
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(214, 6)
        '
        'ConMnuRefresh
        '
        Me.ConMnuRefresh.Enabled = False
        Me.ConMnuRefresh.Image = CType(resources.GetObject("ConMnuRefresh.Image"), System.Drawing.Image)
        Me.ConMnuRefresh.Name = "ConMnuRefresh"
        Me.ConMnuRefresh.Size = New System.Drawing.Size(217, 22)
        Me.ConMnuRefresh.Text = "Refresh"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButServerConnect, Me.ToolStripSeparator2, Me.ButExport, Me.ToolStripSeparator3, Me.ButServerDisConnect, Me.ToolStripSeparator22, Me.ButServerRemove, Me.ToolStripSeparator23, Me.CmbServer, Me.ToolStripSeparator1, Me.CmbDatabase})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1018, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButServerConnect
        '
        Me.ButServerConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButServerConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButServerConnect.Name = "ButServerConnect"
        Me.ButServerConnect.Size = New System.Drawing.Size(23, 22)
        Me.ButServerConnect.ToolTipText = "Connect..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ButExport
        '
        Me.ButExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButExport.Name = "ButExport"
        Me.ButExport.Size = New System.Drawing.Size(23, 22)
        Me.ButExport.ToolTipText = "Get"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ButServerDisConnect
        '
        Me.ButServerDisConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButServerDisConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButServerDisConnect.Name = "ButServerDisConnect"
        Me.ButServerDisConnect.Size = New System.Drawing.Size(23, 22)
        Me.ButServerDisConnect.ToolTipText = "Disconnect..."
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(6, 25)
        '
        'ButServerRemove
        '
        Me.ButServerRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButServerRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButServerRemove.Name = "ButServerRemove"
        Me.ButServerRemove.Size = New System.Drawing.Size(23, 22)
        Me.ButServerRemove.ToolTipText = "Remove Connection"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 25)
        '
        'CmbServer
        '
        Me.CmbServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbServer.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbServer.Name = "CmbServer"
        Me.CmbServer.Size = New System.Drawing.Size(200, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'CmbDatabase
        '
        Me.CmbDatabase.DropDownHeight = 400
        Me.CmbDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbDatabase.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbDatabase.IntegralHeight = False
        Me.CmbDatabase.Name = "CmbDatabase"
        Me.CmbDatabase.Size = New System.Drawing.Size(200, 25)
        '
        'ComboImageList
        '
        Me.ComboImageList.ImageStream = CType(resources.GetObject("ComboImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ComboImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ComboImageList.Images.SetKeyName(0, "Server.png")
        Me.ComboImageList.Images.SetKeyName(1, "ServerConnected.png")
        Me.ComboImageList.Images.SetKeyName(2, "Database.png")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 621)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1, Me.StsBarPnl7, Me.StsBarPnl2, Me.StsBarPnl3, Me.StsBarPnl8, Me.StsBarPnl4, Me.StsBarPnl5, Me.StsBarPnl6})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(1018, 22)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 4
        Me.StsBar.Text = "Ready"
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 300
        '
        'StsBarPnl7
        '
        Me.StsBarPnl7.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl7.MinWidth = 0
        Me.StsBarPnl7.Name = "StsBarPnl7"
        Me.StsBarPnl7.Width = 0
        '
        'StsBarPnl2
        '
        Me.StsBarPnl2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StsBarPnl2.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl2.MinWidth = 200
        Me.StsBarPnl2.Name = "StsBarPnl2"
        Me.StsBarPnl2.Width = 275
        '
        'StsBarPnl3
        '
        Me.StsBarPnl3.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StsBarPnl3.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl3.MinWidth = 100
        Me.StsBarPnl3.Name = "StsBarPnl3"
        Me.StsBarPnl3.Width = 145
        '
        'StsBarPnl8
        '
        Me.StsBarPnl8.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StsBarPnl8.MinWidth = 85
        Me.StsBarPnl8.Name = "StsBarPnl8"
        Me.StsBarPnl8.Text = "0.00 Sec(s)"
        Me.StsBarPnl8.Width = 85
        '
        'StsBarPnl4
        '
        Me.StsBarPnl4.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl4.MinWidth = 100
        Me.StsBarPnl4.Name = "StsBarPnl4"
        Me.StsBarPnl4.Text = "Line : 0"
        '
        'StsBarPnl5
        '
        Me.StsBarPnl5.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarPnl5.MinWidth = 100
        Me.StsBarPnl5.Name = "StsBarPnl5"
        Me.StsBarPnl5.Text = "Col : 0"
        '
        'StsBarPnl6
        '
        Me.StsBarPnl6.MinWidth = 50
        Me.StsBarPnl6.Name = "StsBarPnl6"
        Me.StsBarPnl6.Width = 50
        '
        'StsBarTmp
        '
        Me.StsBarTmp.Location = New System.Drawing.Point(0, 599)
        Me.StsBarTmp.Name = "StsBarTmp"
        Me.StsBarTmp.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarIcon, Me.FormIcon})
        Me.StsBarTmp.ShowPanels = True
        Me.StsBarTmp.Size = New System.Drawing.Size(1018, 22)
        Me.StsBarTmp.TabIndex = 5
        Me.StsBarTmp.Text = "Ready"
        Me.StsBarTmp.Visible = False
        '
        'StsBarIcon
        '
        Me.StsBarIcon.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.Raised
        Me.StsBarIcon.Icon = CType(resources.GetObject("StsBarIcon.Icon"), System.Drawing.Icon)
        Me.StsBarIcon.Name = "StsBarIcon"
        Me.StsBarIcon.Text = "Ready"
        Me.StsBarIcon.Width = 700
        '
        'FormIcon
        '
        Me.FormIcon.Icon = CType(resources.GetObject("FormIcon.Icon"), System.Drawing.Icon)
        Me.FormIcon.Name = "FormIcon"
        '
        'ProcMonMnu
        '
        Me.ProcMonMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMnuProcAutoOff, Me.ToolStripSeparator18, Me.ConMnuProcAuto2Sec, Me.ConMnuProcAuto3Sec, Me.ConMnuProcAuto5Sec, Me.ConMnuProcAuto10Sec, Me.ConMnuProcAuto15Sec, Me.ConMnuProcAuto30Sec, Me.ConMnuProcAuto60Sec})
        Me.ProcMonMnu.Name = "ContextMenuStrip"
        Me.ProcMonMnu.Size = New System.Drawing.Size(142, 186)
        '
        'ConMnuProcAutoOff
        '
        Me.ConMnuProcAutoOff.CheckOnClick = True
        Me.ConMnuProcAutoOff.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAutoOff.Name = "ConMnuProcAutoOff"
        Me.ConMnuProcAutoOff.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAutoOff.Text = "Refresh OFF"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(138, 6)
        '
        'ConMnuProcAuto2Sec
        '
        Me.ConMnuProcAuto2Sec.CheckOnClick = True
        Me.ConMnuProcAuto2Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto2Sec.Name = "ConMnuProcAuto2Sec"
        Me.ConMnuProcAuto2Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto2Sec.Text = "  1 Second"
        Me.ConMnuProcAuto2Sec.Visible = False
        '
        'ConMnuProcAuto3Sec
        '
        Me.ConMnuProcAuto3Sec.Checked = True
        Me.ConMnuProcAuto3Sec.CheckOnClick = True
        Me.ConMnuProcAuto3Sec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ConMnuProcAuto3Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto3Sec.Name = "ConMnuProcAuto3Sec"
        Me.ConMnuProcAuto3Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto3Sec.Text = "  3 Seconds"
        '
        'ConMnuProcAuto5Sec
        '
        Me.ConMnuProcAuto5Sec.CheckOnClick = True
        Me.ConMnuProcAuto5Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto5Sec.Name = "ConMnuProcAuto5Sec"
        Me.ConMnuProcAuto5Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto5Sec.Text = "  5 Seconds"
        '
        'ConMnuProcAuto10Sec
        '
        Me.ConMnuProcAuto10Sec.CheckOnClick = True
        Me.ConMnuProcAuto10Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto10Sec.Name = "ConMnuProcAuto10Sec"
        Me.ConMnuProcAuto10Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto10Sec.Text = "10 Seconds"
        '
        'ConMnuProcAuto15Sec
        '
        Me.ConMnuProcAuto15Sec.CheckOnClick = True
        Me.ConMnuProcAuto15Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto15Sec.Name = "ConMnuProcAuto15Sec"
        Me.ConMnuProcAuto15Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto15Sec.Text = "15 Seconds"
        '
        'ConMnuProcAuto30Sec
        '
        Me.ConMnuProcAuto30Sec.CheckOnClick = True
        Me.ConMnuProcAuto30Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto30Sec.Name = "ConMnuProcAuto30Sec"
        Me.ConMnuProcAuto30Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto30Sec.Text = "30 Seconds"
        '
        'ConMnuProcAuto60Sec
        '
        Me.ConMnuProcAuto60Sec.CheckOnClick = True
        Me.ConMnuProcAuto60Sec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConMnuProcAuto60Sec.Name = "ConMnuProcAuto60Sec"
        Me.ConMnuProcAuto60Sec.Size = New System.Drawing.Size(141, 22)
        Me.ConMnuProcAuto60Sec.Text = "60 Seconds"
        Me.ConMnuProcAuto60Sec.Visible = False
        '
        'PicFilterBox
        '
        Me.PicFilterBox.Image = CType(resources.GetObject("PicFilterBox.Image"), System.Drawing.Image)
        Me.PicFilterBox.Location = New System.Drawing.Point(528, 318)
        Me.PicFilterBox.Name = "PicFilterBox"
        Me.PicFilterBox.Size = New System.Drawing.Size(18, 18)
        Me.PicFilterBox.TabIndex = 8
        Me.PicFilterBox.TabStop = False
        Me.PicFilterBox.Visible = False
        '
        'AutoUpdErr
        '
        Me.AutoUpdErr.Enabled = True
        Me.AutoUpdErr.Interval = 5000
        '
        'ImageList12
        '
        Me.ImageList12.ImageStream = CType(resources.GetObject("ImageList12.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList12.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList12.Images.SetKeyName(0, "SQLP.ico")
        Me.ImageList12.Images.SetKeyName(1, "SQLW.png")
        Me.ImageList12.Images.SetKeyName(2, "HighlightKeyword1.png")
        Me.ImageList12.Images.SetKeyName(3, "AutomaticUpdate1.png")
        Me.ImageList12.Images.SetKeyName(4, "script_edit.png")
        Me.ImageList12.Images.SetKeyName(5, "ReuseResults.png")
        Me.ImageList12.Images.SetKeyName(6, "IncludeIndex.png")
        Me.ImageList12.Images.SetKeyName(7, "HeaderFooter.png")
        Me.ImageList12.Images.SetKeyName(8, "ViewCodeOnClick.png")
        Me.ImageList12.Images.SetKeyName(9, "OK.png")
        Me.ImageList12.Images.SetKeyName(10, "NewSQLTab.png")
        Me.ImageList12.Images.SetKeyName(11, "weldeTia.ico")
        '
        'MainToolStripContain
        '
        '
        'MainToolStripContain.ContentPanel
        '
        Me.MainToolStripContain.ContentPanel.Size = New System.Drawing.Size(150, 150)
        Me.MainToolStripContain.Location = New System.Drawing.Point(648, 13)
        Me.MainToolStripContain.Name = "MainToolStripContain"
        Me.MainToolStripContain.Size = New System.Drawing.Size(150, 175)
        Me.MainToolStripContain.TabIndex = 14
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AllowItemReorder = True
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator33, Me.ToolStripButton2, Me.ToolStripSeparator34, Me.ToolStripButton3, Me.ToolStripSeparator35, Me.ToolStripButton4, Me.ToolStripSeparator36, Me.ToolStripComboBox1, Me.ToolStripSeparator37, Me.ToolStripComboBox2})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 77)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(538, 25)
        Me.ToolStrip2.TabIndex = 16
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.ToolTipText = "Connect..."
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.ToolTipText = "Get"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.ToolTipText = "Disconnect..."
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.ToolTipText = "Remove Connection"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolStripComboBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(200, 25)
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.DropDownHeight = 400
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolStripComboBox2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripComboBox2.IntegralHeight = False
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(200, 25)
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
        'MnuRecentFile10
        '
        Me.MnuRecentFile10.Name = "MnuRecentFile10"
        Me.MnuRecentFile10.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile10.Text = "File 10"
        Me.MnuRecentFile10.Visible = False
        '
        'MnuFileListSep
        '
        Me.MnuFileListSep.Name = "MnuFileListSep"
        Me.MnuFileListSep.Size = New System.Drawing.Size(163, 6)
        Me.MnuFileListSep.Visible = False
        '
        'MnuRecentFile1
        '
        Me.MnuRecentFile1.Name = "MnuRecentFile1"
        Me.MnuRecentFile1.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile1.Text = "File 1"
        Me.MnuRecentFile1.Visible = False
        '
        'MnuRecentFile2
        '
        Me.MnuRecentFile2.Name = "MnuRecentFile2"
        Me.MnuRecentFile2.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile2.Text = "File 2"
        Me.MnuRecentFile2.Visible = False
        '
        'MnuRecentFile3
        '
        Me.MnuRecentFile3.Name = "MnuRecentFile3"
        Me.MnuRecentFile3.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile3.Text = "File 3"
        Me.MnuRecentFile3.Visible = False
        '
        'MnuRecentFile6
        '
        Me.MnuRecentFile6.Name = "MnuRecentFile6"
        Me.MnuRecentFile6.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile6.Text = "File 6"
        Me.MnuRecentFile6.Visible = False
        '
        'MnuRecentFile8
        '
        Me.MnuRecentFile8.Name = "MnuRecentFile8"
        Me.MnuRecentFile8.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile8.Text = "File 8"
        Me.MnuRecentFile8.Visible = False
        '
        'MnuRecentFile9
        '
        Me.MnuRecentFile9.Name = "MnuRecentFile9"
        Me.MnuRecentFile9.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile9.Text = "File 9"
        Me.MnuRecentFile9.Visible = False
        '
        'MnuRecentFile4
        '
        Me.MnuRecentFile4.Name = "MnuRecentFile4"
        Me.MnuRecentFile4.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile4.Text = "File 4"
        Me.MnuRecentFile4.Visible = False
        '
        'MnuRecentFile7
        '
        Me.MnuRecentFile7.Name = "MnuRecentFile7"
        Me.MnuRecentFile7.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile7.Text = "File 7"
        Me.MnuRecentFile7.Visible = False
        '
        'MnuRecentFile5
        '
        Me.MnuRecentFile5.Name = "MnuRecentFile5"
        Me.MnuRecentFile5.Size = New System.Drawing.Size(166, 22)
        Me.MnuRecentFile5.Text = "File 5"
        Me.MnuRecentFile5.Visible = False
        '
        'FrmDBGet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 643)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.MainToolStripContain)
        Me.Controls.Add(Me.PicFilterBox)
        Me.Controls.Add(Me.StsBarTmp)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MnuStrip)
        Me.Controls.Add(Me.PnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MnuStrip
        Me.Name = "FrmDBGet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " DBGet"
        Me.PnlMain.ResumeLayout(False)
        Me.SCMain.Panel1.ResumeLayout(False)
        Me.SCMain.Panel2.ResumeLayout(False)
        Me.SCMain.Panel2.PerformLayout()
        Me.SCMain.ResumeLayout(False)
        Me.TabDisplay.ResumeLayout(False)
        Me.SQLConMenu.ResumeLayout(False)
        Me.TabSource.ResumeLayout(False)
        Me.TabSource.PerformLayout()
        Me.ResultConMenu.ResumeLayout(False)
        Me.MnuStrip.ResumeLayout(False)
        Me.MnuStrip.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProcMonMnu.ResumeLayout(False)
        CType(Me.PicFilterBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainToolStripContain.ResumeLayout(False)
        Me.MainToolStripContain.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents SCMain As System.Windows.Forms.SplitContainer
    Friend WithEvents LblSizeOrganizer As System.Windows.Forms.Label
    Friend WithEvents LblOrganizer As System.Windows.Forms.Label
    Friend WithEvents TVObjects As System.Windows.Forms.TreeView
    Private WithEvents NewImageList As System.Windows.Forms.ImageList
    Friend WithEvents LblDisconnectL As System.Windows.Forms.Label
    Friend WithEvents LblConnectL As System.Windows.Forms.Label
    Friend WithEvents TabDisplay As System.Windows.Forms.TabControl
    Private WithEvents SQLConMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ConMnuRun As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuCanRun As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuSqlRefresh As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuCloseSQL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabSource As System.Windows.Forms.TabPage
    Friend WithEvents LblTableName As System.Windows.Forms.Label
    Friend WithEvents TxtTableName As System.Windows.Forms.TextBox
    Friend WithEvents LstKeywords As System.Windows.Forms.ListBox
    Friend WithEvents LstColumns As System.Windows.Forms.ListBox
    Friend WithEvents RTxtExport As System.Windows.Forms.RichTextBox
    Friend WithEvents LstSQLDirty As System.Windows.Forms.ListBox
    Private WithEvents StsImage As System.Windows.Forms.ImageList
    Private WithEvents ResultConMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ConMnuClearResults As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuResizeColumns As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuResultsSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuConResCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuResSaveCSV As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuResSaveExcel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuCloseSelResult As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuCloseAllResult As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuDisconnect As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuNewSQL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuOpenSQL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuSaveSQL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuSaveSQLAs As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuFileProperties As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuPageSetup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuPrint As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuExit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuServer As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuConnectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuDisconnect As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuViewConnectionString As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuRemoveCon As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuExportConnections As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuExportSel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuView As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwAllUsers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwDatabases As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwSep1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuVwTables As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwPrimaryKeys As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwForeignKeys As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwUniqueKeys As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwCheckConstraints As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwDefaults As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwRules As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwIndexes As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwTriggers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwViews As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwProcedures As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwSequences As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwSynonyms As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwFunctions As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwPackages As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwPackageBodies As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwSep2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuVwGroups As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVwUsers As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuTools As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuFileSearch As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuDBSearch As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuTransfer As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuDBDictionary As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuSchemaCompare As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuRunScript As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuXeLCompare As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuTablesScan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuER As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuBCP As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuBCPIn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuBCPOut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuVisualDiff As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuProcessMonitor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAutoOff As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuProcAuto2Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto3Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto5Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto10Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto15Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto30Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuProcAuto60Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuQueryPlan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuKeyGen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuOptions As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearConn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearSybase As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearOracle As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearSQL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearDB2 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuClearBaseline As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuShowCodeOnClick As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuAddHeaderFooter As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuHeaderFooter As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuIncludeIndexes As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuLogSQL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuLogFilePath As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuReuseResultsWin As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuAutomaticUpdate As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuAutomaticUpdateLocation As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuDropTempTables As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuGoToLine As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuWordWrap As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuHighlight As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuHighlightOnlyKeywords As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuHighlightKeywords As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuShowLineNumber As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuMultiLineTab As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuColorScheme As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuServerBINPath As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuWindow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuHelp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuSoftReq As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuLicenseAgreement As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuRegister As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuAppProperties As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnuTechSupport As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnuAboutTool As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ConMnuConnectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuViewConnectionStr As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuRemoveCon As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuExportSel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuTransfer As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuDBDictionary As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuShowDDL As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuCreateInsert As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuGenerateInsert As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuSelectFrom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuSelectCountFrom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuTruncateTable As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuCompile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuExecuteProc As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuGenAnonBlock As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents ButServerConnect As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ButExport As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ButServerDisConnect As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ButServerRemove As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents CmbServer As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents CmbDatabase As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ComboImageList As System.Windows.Forms.ImageList
    Private WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FileDiag As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl7 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl8 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarPnl6 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StsBarTmp As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarIcon As System.Windows.Forms.StatusBarPanel
    Friend WithEvents FormIcon As System.Windows.Forms.StatusBarPanel
    Private WithEvents ProcessMon As System.Windows.Forms.Timer
    Private WithEvents ProcMonMnu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ConMnuProcAutoOff As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ConMnuProcAuto2Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto3Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto5Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto10Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto15Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto30Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ConMnuProcAuto60Sec As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents PicFilterBox As System.Windows.Forms.PictureBox
    Private WithEvents AutoUpdErr As System.Windows.Forms.Timer
    Private WithEvents ImageList12 As System.Windows.Forms.ImageList
    Private WithEvents MainToolStripContain As System.Windows.Forms.ToolStripContainer
    Private WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Private WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPrev As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents MnuRecentFile10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFileListSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuRecentFile1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRecentFile5 As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
