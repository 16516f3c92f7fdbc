Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExport))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.ButDictionary = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButCancel = New System.Windows.Forms.Button
        Me.TxtFile = New System.Windows.Forms.TextBox
        Me.LblExtn = New System.Windows.Forms.Label
        Me.LblNoBase = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LblIncludeOwner = New System.Windows.Forms.Label
        Me.ChkIncludeOwnerInExtract = New System.Windows.Forms.CheckBox
        Me.ButExport = New System.Windows.Forms.Button
        Me.ChkVersion = New System.Windows.Forms.CheckBox
        Me.ChkConfirmFncTblIdx = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.ChkConfirmTblCons = New System.Windows.Forms.CheckBox
        Me.ButOptions = New System.Windows.Forms.Button
        Me.ChkConfirmTblIdx = New System.Windows.Forms.CheckBox
        Me.LblVersion = New System.Windows.Forms.Label
        Me.LblInclInd = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblCurrentBaseline = New System.Windows.Forms.Label
        Me.LblExtractFold = New System.Windows.Forms.Label
        Me.LblWorkingFolder = New System.Windows.Forms.Label
        Me.ButFolderDiag = New System.Windows.Forms.Button
        Me.TxtExportPath = New System.Windows.Forms.TextBox
        Me.GrpSelection = New System.Windows.Forms.GroupBox
        Me.OptExtractList = New System.Windows.Forms.RadioButton
        Me.LstObjects = New System.Windows.Forms.CheckedListBox
        Me.OptExtractRev = New System.Windows.Forms.RadioButton
        Me.OptExtractSel = New System.Windows.Forms.RadioButton
        Me.OptCreateBaseline = New System.Windows.Forms.RadioButton
        Me.FolderDiag = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupListBox = New System.Windows.Forms.GroupBox
        Me.grdView = New System.Windows.Forms.DataGridView
        Me.colSNo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colObject = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FilePath = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GrpBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GrpSelection.SuspendLayout()
        Me.GroupListBox.SuspendLayout()
        CType(Me.grdView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.ButDictionary)
        Me.GrpBox.Controls.Add(Me.ButCancel)
        Me.GrpBox.Controls.Add(Me.TxtFile)
        Me.GrpBox.Controls.Add(Me.LblExtn)
        Me.GrpBox.Controls.Add(Me.LblNoBase)
        Me.GrpBox.Controls.Add(Me.Panel2)
        Me.GrpBox.Controls.Add(Me.Panel1)
        Me.GrpBox.Location = New System.Drawing.Point(5, -2)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(493, 328)
        Me.GrpBox.TabIndex = 0
        Me.GrpBox.TabStop = False
        '
        'ButDictionary
        '
        Me.ButDictionary.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButDictionary.ImageIndex = 5
        Me.ButDictionary.ImageList = Me.ImageList1
        Me.ButDictionary.Location = New System.Drawing.Point(369, 262)
        Me.ButDictionary.Name = "ButDictionary"
        Me.ButDictionary.Size = New System.Drawing.Size(109, 27)
        Me.ButDictionary.TabIndex = 35
        Me.ButDictionary.Text = "     &Data Dictionary"
        Me.ButDictionary.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "DBGetExport.Png")
        Me.ImageList1.Images.SetKeyName(1, "OpenDict.png")
        Me.ImageList1.Images.SetKeyName(2, "OpenFolder.png")
        Me.ImageList1.Images.SetKeyName(3, "FileExtn.png")
        Me.ImageList1.Images.SetKeyName(4, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(5, "books-016.png")
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButCancel.ImageIndex = 4
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(369, 293)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(109, 27)
        Me.ButCancel.TabIndex = 37
        Me.ButCancel.Text = "   &Close"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'TxtFile
        '
        Me.TxtFile.Enabled = False
        Me.TxtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFile.Location = New System.Drawing.Point(571, 221)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.Size = New System.Drawing.Size(28, 20)
        Me.TxtFile.TabIndex = 7
        Me.TxtFile.Text = " * ."
        Me.TxtFile.Visible = False
        '
        'LblExtn
        '
        Me.LblExtn.AutoSize = True
        Me.LblExtn.Location = New System.Drawing.Point(495, 224)
        Me.LblExtn.Name = "LblExtn"
        Me.LblExtn.Size = New System.Drawing.Size(90, 13)
        Me.LblExtn.TabIndex = 5
        Me.LblExtn.Text = "Object File Extn. :"
        Me.LblExtn.Visible = False
        '
        'LblNoBase
        '
        Me.LblNoBase.AutoSize = True
        Me.LblNoBase.ForeColor = System.Drawing.Color.Red
        Me.LblNoBase.Location = New System.Drawing.Point(698, 228)
        Me.LblNoBase.Name = "LblNoBase"
        Me.LblNoBase.Size = New System.Drawing.Size(92, 13)
        Me.LblNoBase.TabIndex = 20
        Me.LblNoBase.Text = "-- Does not exist --"
        Me.LblNoBase.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LblIncludeOwner)
        Me.Panel2.Controls.Add(Me.ChkIncludeOwnerInExtract)
        Me.Panel2.Controls.Add(Me.ButExport)
        Me.Panel2.Controls.Add(Me.ChkVersion)
        Me.Panel2.Controls.Add(Me.ChkConfirmFncTblIdx)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.ChkConfirmTblCons)
        Me.Panel2.Controls.Add(Me.ButOptions)
        Me.Panel2.Controls.Add(Me.ChkConfirmTblIdx)
        Me.Panel2.Controls.Add(Me.LblVersion)
        Me.Panel2.Controls.Add(Me.LblInclInd)
        Me.Panel2.Location = New System.Drawing.Point(6, 260)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(355, 65)
        Me.Panel2.TabIndex = 22
        '
        'LblIncludeOwner
        '
        Me.LblIncludeOwner.AutoSize = True
        Me.LblIncludeOwner.ForeColor = System.Drawing.Color.Purple
        Me.LblIncludeOwner.Location = New System.Drawing.Point(28, 43)
        Me.LblIncludeOwner.Name = "LblIncludeOwner"
        Me.LblIncludeOwner.Size = New System.Drawing.Size(143, 13)
        Me.LblIncludeOwner.TabIndex = 38
        Me.LblIncludeOwner.Text = "Include Owner in File Name :"
        '
        'ChkIncludeOwnerInExtract
        '
        Me.ChkIncludeOwnerInExtract.AutoSize = True
        Me.ChkIncludeOwnerInExtract.Location = New System.Drawing.Point(179, 44)
        Me.ChkIncludeOwnerInExtract.Name = "ChkIncludeOwnerInExtract"
        Me.ChkIncludeOwnerInExtract.Size = New System.Drawing.Size(15, 14)
        Me.ChkIncludeOwnerInExtract.TabIndex = 37
        Me.ChkIncludeOwnerInExtract.TabStop = False
        Me.ChkIncludeOwnerInExtract.UseVisualStyleBackColor = True
        '
        'ButExport
        '
        Me.ButExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButExport.ForeColor = System.Drawing.Color.Black
        Me.ButExport.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButExport.ImageIndex = 0
        Me.ButExport.ImageList = Me.ImageList1
        Me.ButExport.Location = New System.Drawing.Point(241, 2)
        Me.ButExport.Name = "ButExport"
        Me.ButExport.Size = New System.Drawing.Size(109, 27)
        Me.ButExport.TabIndex = 34
        Me.ButExport.Text = "  &Get"
        Me.ButExport.UseVisualStyleBackColor = True
        '
        'ChkVersion
        '
        Me.ChkVersion.AutoSize = True
        Me.ChkVersion.Location = New System.Drawing.Point(179, 25)
        Me.ChkVersion.Name = "ChkVersion"
        Me.ChkVersion.Size = New System.Drawing.Size(15, 14)
        Me.ChkVersion.TabIndex = 33
        Me.ChkVersion.TabStop = False
        Me.ChkVersion.UseVisualStyleBackColor = True
        '
        'ChkConfirmFncTblIdx
        '
        Me.ChkConfirmFncTblIdx.AutoSize = True
        Me.ChkConfirmFncTblIdx.Location = New System.Drawing.Point(476, 22)
        Me.ChkConfirmFncTblIdx.Name = "ChkConfirmFncTblIdx"
        Me.ChkConfirmFncTblIdx.Size = New System.Drawing.Size(15, 14)
        Me.ChkConfirmFncTblIdx.TabIndex = 26
        Me.ChkConfirmFncTblIdx.UseVisualStyleBackColor = True
        Me.ChkConfirmFncTblIdx.Visible = False
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.Purple
        Me.Label12.Location = New System.Drawing.Point(364, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 16)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Functional Indexes :"
        Me.Label12.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Purple
        Me.Label11.Location = New System.Drawing.Point(373, 63)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Constraints :"
        Me.Label11.Visible = False
        '
        'ChkConfirmTblCons
        '
        Me.ChkConfirmTblCons.AutoSize = True
        Me.ChkConfirmTblCons.Location = New System.Drawing.Point(442, 65)
        Me.ChkConfirmTblCons.Name = "ChkConfirmTblCons"
        Me.ChkConfirmTblCons.Size = New System.Drawing.Size(15, 14)
        Me.ChkConfirmTblCons.TabIndex = 23
        Me.ChkConfirmTblCons.UseVisualStyleBackColor = True
        Me.ChkConfirmTblCons.Visible = False
        '
        'ButOptions
        '
        Me.ButOptions.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButOptions.ImageIndex = 3
        Me.ButOptions.ImageList = Me.ImageList1
        Me.ButOptions.Location = New System.Drawing.Point(241, 33)
        Me.ButOptions.Name = "ButOptions"
        Me.ButOptions.Size = New System.Drawing.Size(109, 27)
        Me.ButOptions.TabIndex = 36
        Me.ButOptions.Text = "     &File Extns."
        Me.ButOptions.UseVisualStyleBackColor = True
        '
        'ChkConfirmTblIdx
        '
        Me.ChkConfirmTblIdx.AutoSize = True
        Me.ChkConfirmTblIdx.Location = New System.Drawing.Point(179, 6)
        Me.ChkConfirmTblIdx.Name = "ChkConfirmTblIdx"
        Me.ChkConfirmTblIdx.Size = New System.Drawing.Size(15, 14)
        Me.ChkConfirmTblIdx.TabIndex = 32
        Me.ChkConfirmTblIdx.TabStop = False
        Me.ChkConfirmTblIdx.UseVisualStyleBackColor = True
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.ForeColor = System.Drawing.Color.Purple
        Me.LblVersion.Location = New System.Drawing.Point(10, 24)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(161, 13)
        Me.LblVersion.TabIndex = 28
        Me.LblVersion.Text = "Object version only (No source) :"
        '
        'LblInclInd
        '
        Me.LblInclInd.AutoSize = True
        Me.LblInclInd.ForeColor = System.Drawing.Color.Purple
        Me.LblInclInd.Location = New System.Drawing.Point(37, 5)
        Me.LblInclInd.Name = "LblInclInd"
        Me.LblInclInd.Size = New System.Drawing.Size(134, 13)
        Me.LblInclInd.TabIndex = 21
        Me.LblInclInd.Text = "Include Indexes in Tables :"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LblCurrentBaseline)
        Me.Panel1.Controls.Add(Me.LblExtractFold)
        Me.Panel1.Controls.Add(Me.LblWorkingFolder)
        Me.Panel1.Controls.Add(Me.ButFolderDiag)
        Me.Panel1.Controls.Add(Me.TxtExportPath)
        Me.Panel1.Controls.Add(Me.GrpSelection)
        Me.Panel1.Location = New System.Drawing.Point(4, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(482, 249)
        Me.Panel1.TabIndex = 2
        '
        'LblCurrentBaseline
        '
        Me.LblCurrentBaseline.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblCurrentBaseline.ForeColor = System.Drawing.Color.MediumBlue
        Me.LblCurrentBaseline.Location = New System.Drawing.Point(6, 157)
        Me.LblCurrentBaseline.Name = "LblCurrentBaseline"
        Me.LblCurrentBaseline.Size = New System.Drawing.Size(471, 44)
        Me.LblCurrentBaseline.TabIndex = 35
        Me.LblCurrentBaseline.Text = "Current Baseline  :  -- Not created --"
        '
        'LblExtractFold
        '
        Me.LblExtractFold.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblExtractFold.ForeColor = System.Drawing.Color.MediumBlue
        Me.LblExtractFold.Location = New System.Drawing.Point(6, 203)
        Me.LblExtractFold.Name = "LblExtractFold"
        Me.LblExtractFold.Size = New System.Drawing.Size(471, 44)
        Me.LblExtractFold.TabIndex = 34
        Me.LblExtractFold.Text = "Extract Folder  :  "
        '
        'LblWorkingFolder
        '
        Me.LblWorkingFolder.AutoSize = True
        Me.LblWorkingFolder.Location = New System.Drawing.Point(12, 8)
        Me.LblWorkingFolder.Name = "LblWorkingFolder"
        Me.LblWorkingFolder.Size = New System.Drawing.Size(88, 13)
        Me.LblWorkingFolder.TabIndex = 20
        Me.LblWorkingFolder.Text = "Working Folder  :"
        '
        'ButFolderDiag
        '
        Me.ButFolderDiag.BackColor = System.Drawing.SystemColors.Control
        Me.ButFolderDiag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButFolderDiag.ForeColor = System.Drawing.Color.Black
        Me.ButFolderDiag.ImageIndex = 2
        Me.ButFolderDiag.ImageList = Me.ImageList1
        Me.ButFolderDiag.Location = New System.Drawing.Point(449, 5)
        Me.ButFolderDiag.Name = "ButFolderDiag"
        Me.ButFolderDiag.Size = New System.Drawing.Size(26, 20)
        Me.ButFolderDiag.TabIndex = 19
        Me.ButFolderDiag.TabStop = False
        Me.ButFolderDiag.UseVisualStyleBackColor = False
        '
        'TxtExportPath
        '
        Me.TxtExportPath.Location = New System.Drawing.Point(104, 5)
        Me.TxtExportPath.Name = "TxtExportPath"
        Me.TxtExportPath.Size = New System.Drawing.Size(345, 20)
        Me.TxtExportPath.TabIndex = 27
        '
        'GrpSelection
        '
        Me.GrpSelection.Controls.Add(Me.OptExtractList)
        Me.GrpSelection.Controls.Add(Me.LstObjects)
        Me.GrpSelection.Controls.Add(Me.OptExtractRev)
        Me.GrpSelection.Controls.Add(Me.OptExtractSel)
        Me.GrpSelection.Controls.Add(Me.OptCreateBaseline)
        Me.GrpSelection.Location = New System.Drawing.Point(6, 25)
        Me.GrpSelection.Name = "GrpSelection"
        Me.GrpSelection.Size = New System.Drawing.Size(471, 131)
        Me.GrpSelection.TabIndex = 31
        Me.GrpSelection.TabStop = False
        '
        'OptExtractList
        '
        Me.OptExtractList.AutoSize = True
        Me.OptExtractList.Location = New System.Drawing.Point(10, 69)
        Me.OptExtractList.Name = "OptExtractList"
        Me.OptExtractList.Size = New System.Drawing.Size(142, 17)
        Me.OptExtractList.TabIndex = 30
        Me.OptExtractList.Text = "Selected objects from list"
        Me.OptExtractList.UseVisualStyleBackColor = True
        '
        'LstObjects
        '
        Me.LstObjects.BackColor = System.Drawing.SystemColors.Control
        Me.LstObjects.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstObjects.CausesValidation = False
        Me.LstObjects.CheckOnClick = True
        Me.LstObjects.ColumnWidth = 137
        Me.LstObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstObjects.ForeColor = System.Drawing.Color.Purple
        Me.LstObjects.Items.AddRange(New Object() {"Tables", "Indexes", "Views", "Triggers", "Procedures", "CheckConstraints", "Sequences", "Synonyms", "Aliases", "Functions", "Packages", "PackageBodies"})
        Me.LstObjects.Location = New System.Drawing.Point(177, 15)
        Me.LstObjects.MultiColumn = True
        Me.LstObjects.Name = "LstObjects"
        Me.LstObjects.Size = New System.Drawing.Size(283, 107)
        Me.LstObjects.TabIndex = 31
        Me.LstObjects.ThreeDCheckBoxes = True
        Me.LstObjects.UseCompatibleTextRendering = True
        '
        'OptExtractRev
        '
        Me.OptExtractRev.AutoSize = True
        Me.OptExtractRev.Location = New System.Drawing.Point(10, 45)
        Me.OptExtractRev.Name = "OptExtractRev"
        Me.OptExtractRev.Size = New System.Drawing.Size(71, 17)
        Me.OptExtractRev.TabIndex = 29
        Me.OptExtractRev.Text = "Revisions"
        Me.OptExtractRev.UseVisualStyleBackColor = True
        '
        'OptExtractSel
        '
        Me.OptExtractSel.AutoEllipsis = True
        Me.OptExtractSel.Location = New System.Drawing.Point(10, 88)
        Me.OptExtractSel.Name = "OptExtractSel"
        Me.OptExtractSel.Size = New System.Drawing.Size(163, 30)
        Me.OptExtractSel.TabIndex = 31
        Me.OptExtractSel.Text = "Selected < None >"
        Me.OptExtractSel.UseVisualStyleBackColor = True
        '
        'OptCreateBaseline
        '
        Me.OptCreateBaseline.AutoSize = True
        Me.OptCreateBaseline.Location = New System.Drawing.Point(10, 21)
        Me.OptCreateBaseline.Name = "OptCreateBaseline"
        Me.OptCreateBaseline.Size = New System.Drawing.Size(90, 17)
        Me.OptCreateBaseline.TabIndex = 28
        Me.OptCreateBaseline.Text = "New Baseline"
        Me.OptCreateBaseline.UseVisualStyleBackColor = True
        '
        'GroupListBox
        '
        Me.GroupListBox.Controls.Add(Me.grdView)
        Me.GroupListBox.Location = New System.Drawing.Point(5, 323)
        Me.GroupListBox.Name = "GroupListBox"
        Me.GroupListBox.Size = New System.Drawing.Size(493, 226)
        Me.GroupListBox.TabIndex = 1
        Me.GroupListBox.TabStop = False
        '
        'grdView
        '
        Me.grdView.AllowUserToAddRows = False
        Me.grdView.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSNo, Me.colType, Me.colObject, Me.colStatus, Me.FilePath})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdView.DefaultCellStyle = DataGridViewCellStyle6
        Me.grdView.Location = New System.Drawing.Point(2, 8)
        Me.grdView.MultiSelect = False
        Me.grdView.Name = "grdView"
        Me.grdView.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdView.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.grdView.RowHeadersVisible = False
        Me.grdView.RowTemplate.Height = 15
        Me.grdView.RowTemplate.ReadOnly = True
        Me.grdView.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdView.Size = New System.Drawing.Size(488, 214)
        Me.grdView.TabIndex = 0
        Me.grdView.TabStop = False
        '
        'colSNo
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colSNo.DefaultCellStyle = DataGridViewCellStyle2
        Me.colSNo.HeaderText = "S.No."
        Me.colSNo.Name = "colSNo"
        Me.colSNo.ReadOnly = True
        Me.colSNo.Width = 37
        '
        'colType
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colType.DefaultCellStyle = DataGridViewCellStyle3
        Me.colType.HeaderText = "    Type"
        Me.colType.Name = "colType"
        Me.colType.ReadOnly = True
        Me.colType.Width = 85
        '
        'colObject
        '
        Me.colObject.HeaderText = "Name"
        Me.colObject.Name = "colObject"
        Me.colObject.ReadOnly = True
        Me.colObject.Width = 270
        '
        'colStatus
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Green
        Me.colStatus.DefaultCellStyle = DataGridViewCellStyle4
        Me.colStatus.HeaderText = "    Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        Me.colStatus.Width = 74
        '
        'FilePath
        '
        Me.FilePath.HeaderText = "FilePath"
        Me.FilePath.Name = "FilePath"
        Me.FilePath.ReadOnly = True
        Me.FilePath.Visible = False
        '
        'FrmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 553)
        Me.Controls.Add(Me.GrpBox)
        Me.Controls.Add(Me.GroupListBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Get"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GrpSelection.ResumeLayout(False)
        Me.GrpSelection.PerformLayout()
        Me.GroupListBox.ResumeLayout(False)
        CType(Me.grdView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents FolderDiag As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LblExtn As System.Windows.Forms.Label
    Friend WithEvents TxtFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupListBox As System.Windows.Forms.GroupBox
    Public WithEvents grdView As System.Windows.Forms.DataGridView
    Friend WithEvents LblNoBase As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents LblWorkingFolder As System.Windows.Forms.Label
    Friend WithEvents ButFolderDiag As System.Windows.Forms.Button
    Friend WithEvents TxtExportPath As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LblInclInd As System.Windows.Forms.Label
    Friend WithEvents ChkConfirmTblIdx As System.Windows.Forms.CheckBox
    Friend WithEvents ButOptions As System.Windows.Forms.Button
    Friend WithEvents OptExtractRev As System.Windows.Forms.RadioButton
    Friend WithEvents OptCreateBaseline As System.Windows.Forms.RadioButton
    Friend WithEvents OptExtractSel As System.Windows.Forms.RadioButton
    Friend WithEvents GrpSelection As System.Windows.Forms.GroupBox
    Friend WithEvents LstObjects As System.Windows.Forms.CheckedListBox
    Friend WithEvents LblCurrentBaseline As System.Windows.Forms.Label
    Friend WithEvents LblExtractFold As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ChkConfirmFncTblIdx As System.Windows.Forms.CheckBox
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents ChkVersion As System.Windows.Forms.CheckBox
    Friend WithEvents OptExtractList As System.Windows.Forms.RadioButton
    Friend WithEvents colSNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FilePath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButDictionary As System.Windows.Forms.Button
    Friend WithEvents ButExport As System.Windows.Forms.Button
    Friend WithEvents ChkIncludeOwnerInExtract As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ChkConfirmTblCons As System.Windows.Forms.CheckBox
    Friend WithEvents LblIncludeOwner As System.Windows.Forms.Label
End Class
End Namespace
