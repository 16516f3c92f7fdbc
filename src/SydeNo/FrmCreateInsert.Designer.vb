Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateInsert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateInsert))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButNotAll = New System.Windows.Forms.Button()
        Me.ButAll = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.LstViewColumns = New System.Windows.Forms.ListView()
        Me.ColName = New System.Windows.Forms.ColumnHeader()
        Me.ColType = New System.Windows.Forms.ColumnHeader()
        Me.Nullability = New System.Windows.Forms.ColumnHeader()
        Me.GrpColumns = New System.Windows.Forms.GroupBox()
        Me.ButExrtactData = New System.Windows.Forms.Button()
        Me.ButGenerateInsert = New System.Windows.Forms.Button()
        Me.LblColumnStatus = New System.Windows.Forms.Label()
        Me.TxtWhere = New System.Windows.Forms.TextBox()
        Me.LblWhere = New System.Windows.Forms.Label()
        Me.LblColumns = New System.Windows.Forms.Label()
        Me.ChkRowCount = New System.Windows.Forms.CheckBox()
        Me.ChkInclude = New System.Windows.Forms.CheckBox()
        Me.TxtRowCount = New System.Windows.Forms.TextBox()
        Me.GrpSelect = New System.Windows.Forms.GroupBox()
        Me.TxtSelect = New System.Windows.Forms.TextBox()
        Me.GrpOptions = New System.Windows.Forms.GroupBox()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel()
        Me.GrpColumns.SuspendLayout()
        Me.GrpSelect.SuspendLayout()
        Me.GrpOptions.SuspendLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "DBGetExport.Png")
        Me.ImageList1.Images.SetKeyName(2, "OpenDict.png")
        Me.ImageList1.Images.SetKeyName(3, "OpenFolder.png")
        Me.ImageList1.Images.SetKeyName(4, "FileExtn.png")
        Me.ImageList1.Images.SetKeyName(5, "CloseButtonRes.png")
        '
        'ButNotAll
        '
        Me.ButNotAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButNotAll.ImageIndex = 5
        Me.ButNotAll.ImageList = Me.ImageList1
        Me.ButNotAll.Location = New System.Drawing.Point(375, 74)
        Me.ButNotAll.Name = "ButNotAll"
        Me.ButNotAll.Size = New System.Drawing.Size(94, 26)
        Me.ButNotAll.TabIndex = 10
        Me.ButNotAll.Text = "      &UnSelect All"
        Me.ButNotAll.UseVisualStyleBackColor = True
        '
        'ButAll
        '
        Me.ButAll.Image = CType(resources.GetObject("ButAll.Image"), System.Drawing.Image)
        Me.ButAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButAll.Location = New System.Drawing.Point(375, 38)
        Me.ButAll.Name = "ButAll"
        Me.ButAll.Size = New System.Drawing.Size(94, 26)
        Me.ButAll.TabIndex = 9
        Me.ButAll.Tag = ""
        Me.ButAll.Text = "     &Select All "
        Me.ButAll.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(385, 433)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(94, 26)
        Me.ButCancel.TabIndex = 8
        Me.ButCancel.Text = "    C&ancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButOK.Image = CType(resources.GetObject("ButOK.Image"), System.Drawing.Image)
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(385, 392)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(94, 36)
        Me.ButOK.TabIndex = 7
        Me.ButOK.Text = "   &Create Inserts"
        Me.ButOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'LstViewColumns
        '
        Me.LstViewColumns.CheckBoxes = True
        Me.LstViewColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColName, Me.ColType, Me.Nullability})
        Me.LstViewColumns.FullRowSelect = True
        Me.LstViewColumns.HideSelection = False
        Me.LstViewColumns.Location = New System.Drawing.Point(13, 36)
        Me.LstViewColumns.Name = "LstViewColumns"
        Me.LstViewColumns.ShowGroups = False
        Me.LstViewColumns.Size = New System.Drawing.Size(356, 158)
        Me.LstViewColumns.TabIndex = 11
        Me.LstViewColumns.UseCompatibleStateImageBehavior = False
        Me.LstViewColumns.View = System.Windows.Forms.View.Details
        '
        'ColName
        '
        Me.ColName.Text = "Name"
        Me.ColName.Width = 176
        '
        'ColType
        '
        Me.ColType.Text = "Type"
        Me.ColType.Width = 100
        '
        'Nullability
        '
        Me.Nullability.Text = "Nullability"
        '
        'GrpColumns
        '
        Me.GrpColumns.Controls.Add(Me.ButExrtactData)
        Me.GrpColumns.Controls.Add(Me.ButGenerateInsert)
        Me.GrpColumns.Controls.Add(Me.LblColumnStatus)
        Me.GrpColumns.Controls.Add(Me.TxtWhere)
        Me.GrpColumns.Controls.Add(Me.LblWhere)
        Me.GrpColumns.Controls.Add(Me.LblColumns)
        Me.GrpColumns.Controls.Add(Me.LstViewColumns)
        Me.GrpColumns.Controls.Add(Me.ButNotAll)
        Me.GrpColumns.Controls.Add(Me.ButAll)
        Me.GrpColumns.Location = New System.Drawing.Point(10, 7)
        Me.GrpColumns.Name = "GrpColumns"
        Me.GrpColumns.Size = New System.Drawing.Size(477, 282)
        Me.GrpColumns.TabIndex = 12
        Me.GrpColumns.TabStop = False
        Me.GrpColumns.Text = "Construct a Select Statement to filter data"
        '
        'ButExrtactData
        '
        Me.ButExrtactData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButExrtactData.Image = CType(resources.GetObject("ButExrtactData.Image"), System.Drawing.Image)
        Me.ButExrtactData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButExrtactData.Location = New System.Drawing.Point(375, 158)
        Me.ButExrtactData.Name = "ButExrtactData"
        Me.ButExrtactData.Size = New System.Drawing.Size(94, 36)
        Me.ButExrtactData.TabIndex = 20
        Me.ButExrtactData.Text = "   &Extract    Data"
        Me.ButExrtactData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButExrtactData.UseVisualStyleBackColor = True
        '
        'ButGenerateInsert
        '
        Me.ButGenerateInsert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButGenerateInsert.Image = CType(resources.GetObject("ButGenerateInsert.Image"), System.Drawing.Image)
        Me.ButGenerateInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButGenerateInsert.Location = New System.Drawing.Point(375, 112)
        Me.ButGenerateInsert.Name = "ButGenerateInsert"
        Me.ButGenerateInsert.Size = New System.Drawing.Size(94, 36)
        Me.ButGenerateInsert.TabIndex = 19
        Me.ButGenerateInsert.Text = "  &Generate  Insert"
        Me.ButGenerateInsert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButGenerateInsert.UseVisualStyleBackColor = True
        '
        'LblColumnStatus
        '
        Me.LblColumnStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblColumnStatus.ForeColor = System.Drawing.Color.Purple
        Me.LblColumnStatus.Location = New System.Drawing.Point(173, 20)
        Me.LblColumnStatus.Name = "LblColumnStatus"
        Me.LblColumnStatus.Size = New System.Drawing.Size(189, 13)
        Me.LblColumnStatus.TabIndex = 18
        Me.LblColumnStatus.Text = "Selected 300 of 300 Columns"
        Me.LblColumnStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtWhere
        '
        Me.TxtWhere.Location = New System.Drawing.Point(13, 217)
        Me.TxtWhere.Multiline = True
        Me.TxtWhere.Name = "TxtWhere"
        Me.TxtWhere.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtWhere.Size = New System.Drawing.Size(452, 57)
        Me.TxtWhere.TabIndex = 14
        '
        'LblWhere
        '
        Me.LblWhere.AutoSize = True
        Me.LblWhere.Location = New System.Drawing.Point(12, 200)
        Me.LblWhere.Name = "LblWhere"
        Me.LblWhere.Size = New System.Drawing.Size(42, 13)
        Me.LblWhere.TabIndex = 13
        Me.LblWhere.Text = "Where:"
        '
        'LblColumns
        '
        Me.LblColumns.AutoSize = True
        Me.LblColumns.Location = New System.Drawing.Point(12, 19)
        Me.LblColumns.Name = "LblColumns"
        Me.LblColumns.Size = New System.Drawing.Size(50, 13)
        Me.LblColumns.TabIndex = 12
        Me.LblColumns.Text = "Columns:"
        '
        'ChkRowCount
        '
        Me.ChkRowCount.AutoSize = True
        Me.ChkRowCount.Location = New System.Drawing.Point(13, 45)
        Me.ChkRowCount.Name = "ChkRowCount"
        Me.ChkRowCount.Size = New System.Drawing.Size(98, 17)
        Me.ChkRowCount.TabIndex = 13
        Me.ChkRowCount.Text = "Set Row Count"
        Me.ChkRowCount.UseVisualStyleBackColor = True
        '
        'ChkInclude
        '
        Me.ChkInclude.AutoSize = True
        Me.ChkInclude.Checked = True
        Me.ChkInclude.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkInclude.Enabled = False
        Me.ChkInclude.Location = New System.Drawing.Point(13, 20)
        Me.ChkInclude.Name = "ChkInclude"
        Me.ChkInclude.Size = New System.Drawing.Size(299, 17)
        Me.ChkInclude.TabIndex = 14
        Me.ChkInclude.Text = "Include Owner or Schema information in Insert Statements"
        Me.ChkInclude.UseVisualStyleBackColor = True
        '
        'TxtRowCount
        '
        Me.TxtRowCount.Enabled = False
        Me.TxtRowCount.Location = New System.Drawing.Point(145, 45)
        Me.TxtRowCount.Name = "TxtRowCount"
        Me.TxtRowCount.Size = New System.Drawing.Size(105, 20)
        Me.TxtRowCount.TabIndex = 15
        Me.TxtRowCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GrpSelect
        '
        Me.GrpSelect.Controls.Add(Me.TxtSelect)
        Me.GrpSelect.Location = New System.Drawing.Point(10, 294)
        Me.GrpSelect.Name = "GrpSelect"
        Me.GrpSelect.Size = New System.Drawing.Size(477, 90)
        Me.GrpSelect.TabIndex = 15
        Me.GrpSelect.TabStop = False
        Me.GrpSelect.Text = "Select Statement:"
        '
        'TxtSelect
        '
        Me.TxtSelect.Location = New System.Drawing.Point(13, 19)
        Me.TxtSelect.Multiline = True
        Me.TxtSelect.Name = "TxtSelect"
        Me.TxtSelect.ReadOnly = True
        Me.TxtSelect.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSelect.Size = New System.Drawing.Size(452, 57)
        Me.TxtSelect.TabIndex = 14
        '
        'GrpOptions
        '
        Me.GrpOptions.Controls.Add(Me.ChkInclude)
        Me.GrpOptions.Controls.Add(Me.ChkRowCount)
        Me.GrpOptions.Controls.Add(Me.TxtRowCount)
        Me.GrpOptions.Location = New System.Drawing.Point(10, 384)
        Me.GrpOptions.Name = "GrpOptions"
        Me.GrpOptions.Size = New System.Drawing.Size(369, 78)
        Me.GrpOptions.TabIndex = 16
        Me.GrpOptions.TabStop = False
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 467)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(496, 21)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 18
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 496
        '
        'FrmCreateInsert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 488)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.GrpColumns)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.GrpSelect)
        Me.Controls.Add(Me.GrpOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCreateInsert"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Insert Statements"
        Me.GrpColumns.ResumeLayout(False)
        Me.GrpColumns.PerformLayout()
        Me.GrpSelect.ResumeLayout(False)
        Me.GrpSelect.PerformLayout()
        Me.GrpOptions.ResumeLayout(False)
        Me.GrpOptions.PerformLayout()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButNotAll As System.Windows.Forms.Button
    Friend WithEvents ButAll As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents LstViewColumns As System.Windows.Forms.ListView
    Friend WithEvents ColName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColType As System.Windows.Forms.ColumnHeader
    Friend WithEvents Nullability As System.Windows.Forms.ColumnHeader
    Friend WithEvents GrpColumns As System.Windows.Forms.GroupBox
    Friend WithEvents LblColumns As System.Windows.Forms.Label
    Friend WithEvents LblWhere As System.Windows.Forms.Label
    Friend WithEvents TxtWhere As System.Windows.Forms.TextBox
    Friend WithEvents ChkRowCount As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInclude As System.Windows.Forms.CheckBox
    Friend WithEvents TxtRowCount As System.Windows.Forms.TextBox
    Friend WithEvents GrpSelect As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSelect As System.Windows.Forms.TextBox
    Friend WithEvents GrpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents LblColumnStatus As System.Windows.Forms.Label
    Friend WithEvents ButGenerateInsert As System.Windows.Forms.Button
    Friend WithEvents ButExrtactData As System.Windows.Forms.Button
End Class
End Namespace
