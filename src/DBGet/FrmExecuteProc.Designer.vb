Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExecuteProc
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
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExecuteProc))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblSchema = New System.Windows.Forms.Label
        Me.LblSch = New System.Windows.Forms.Label
        Me.GrdParameters = New System.Windows.Forms.DataGridView
        Me.Names = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Types = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NULLs = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Defaults = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LblExecute = New System.Windows.Forms.Label
        Me.CmbExecuteObj = New System.Windows.Forms.ComboBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButOpen = New System.Windows.Forms.Button
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButExecute = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.GrdParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblSchema)
        Me.GroupBox1.Controls.Add(Me.LblSch)
        Me.GroupBox1.Controls.Add(Me.GrdParameters)
        Me.GroupBox1.Controls.Add(Me.LblExecute)
        Me.GroupBox1.Controls.Add(Me.CmbExecuteObj)
        Me.GroupBox1.Location = New System.Drawing.Point(4, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(642, 350)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'LblSchema
        '
        Me.LblSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSchema.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblSchema.Location = New System.Drawing.Point(73, 21)
        Me.LblSchema.Name = "LblSchema"
        Me.LblSchema.Size = New System.Drawing.Size(120, 23)
        Me.LblSchema.TabIndex = 3
        Me.LblSchema.Text = "CRMGLSA"
        '
        'LblSch
        '
        Me.LblSch.AutoSize = True
        Me.LblSch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSch.Location = New System.Drawing.Point(12, 19)
        Me.LblSch.Name = "LblSch"
        Me.LblSch.Size = New System.Drawing.Size(64, 13)
        Me.LblSch.TabIndex = 4
        Me.LblSch.Text = "Schema : "
        Me.LblSch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrdParameters
        '
        Me.GrdParameters.AllowUserToAddRows = False
        Me.GrdParameters.AllowUserToDeleteRows = False
        Me.GrdParameters.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GrdParameters.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdParameters.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.GrdParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdParameters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Names, Me.Types, Me.NULLs, Me.Defaults, Me.Value})
        Me.GrdParameters.Location = New System.Drawing.Point(10, 49)
        Me.GrdParameters.MultiSelect = False
        Me.GrdParameters.Name = "GrdParameters"
        Me.GrdParameters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrdParameters.ShowCellErrors = False
        Me.GrdParameters.ShowCellToolTips = False
        Me.GrdParameters.ShowEditingIcon = False
        Me.GrdParameters.ShowRowErrors = False
        Me.GrdParameters.Size = New System.Drawing.Size(623, 292)
        Me.GrdParameters.TabIndex = 0
        '
        'Names
        '
        Me.Names.HeaderText = "Parameters"
        Me.Names.Name = "Names"
        Me.Names.ReadOnly = True
        Me.Names.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Names.Width = 150
        '
        'Types
        '
        Me.Types.HeaderText = "Type"
        Me.Types.Name = "Types"
        Me.Types.ReadOnly = True
        Me.Types.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NULLs
        '
        Me.NULLs.HeaderText = "NULL"
        Me.NULLs.Name = "NULLs"
        Me.NULLs.Width = 50
        '
        'Defaults
        '
        Me.Defaults.HeaderText = "Default"
        Me.Defaults.Name = "Defaults"
        Me.Defaults.Width = 50
        '
        'Value
        '
        Me.Value.HeaderText = "Arguments"
        Me.Value.Name = "Value"
        Me.Value.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Value.Width = 210
        '
        'LblExecute
        '
        Me.LblExecute.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExecute.Location = New System.Drawing.Point(201, 21)
        Me.LblExecute.Name = "LblExecute"
        Me.LblExecute.Size = New System.Drawing.Size(107, 13)
        Me.LblExecute.TabIndex = 1
        Me.LblExecute.Text = "Package Body :  "
        Me.LblExecute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbExecuteObj
        '
        Me.CmbExecuteObj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbExecuteObj.FormattingEnabled = True
        Me.CmbExecuteObj.Location = New System.Drawing.Point(312, 18)
        Me.CmbExecuteObj.Name = "CmbExecuteObj"
        Me.CmbExecuteObj.Size = New System.Drawing.Size(321, 21)
        Me.CmbExecuteObj.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Play.png")
        Me.ImageList1.Images.SetKeyName(1, "OpenFolder1.png")
        Me.ImageList1.Images.SetKeyName(2, "SaveSQLW.PNG")
        Me.ImageList1.Images.SetKeyName(3, "CloseWindowButton.png")
        '
        'ButOpen
        '
        Me.ButOpen.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButOpen.ImageIndex = 1
        Me.ButOpen.ImageList = Me.ImageList1
        Me.ButOpen.Location = New System.Drawing.Point(45, 362)
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.Size = New System.Drawing.Size(97, 25)
        Me.ButOpen.TabIndex = 1
        Me.ButOpen.Text = "    &Open"
        Me.ButOpen.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButSave.ImageIndex = 2
        Me.ButSave.ImageList = Me.ImageList1
        Me.ButSave.Location = New System.Drawing.Point(171, 362)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(97, 25)
        Me.ButSave.TabIndex = 2
        Me.ButSave.Text = "    &Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButCancel.ImageIndex = 3
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(516, 362)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(97, 25)
        Me.ButCancel.TabIndex = 4
        Me.ButCancel.Text = "   &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButExecute
        '
        Me.ButExecute.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ButExecute.ImageIndex = 0
        Me.ButExecute.ImageList = Me.ImageList1
        Me.ButExecute.Location = New System.Drawing.Point(389, 362)
        Me.ButExecute.Name = "ButExecute"
        Me.ButExecute.Size = New System.Drawing.Size(97, 25)
        Me.ButExecute.TabIndex = 3
        Me.ButExecute.Text = "    &Execute"
        Me.ButExecute.UseVisualStyleBackColor = True
        '
        'FrmExecuteProc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(649, 403)
        Me.Controls.Add(Me.ButOpen)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButExecute)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExecuteProc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Execute"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GrdParameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblExecute As System.Windows.Forms.Label
    Friend WithEvents CmbExecuteObj As System.Windows.Forms.ComboBox
    Friend WithEvents GrdParameters As System.Windows.Forms.DataGridView
    Friend WithEvents ButExecute As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButOpen As System.Windows.Forms.Button
    Friend WithEvents LblSchema As System.Windows.Forms.Label
    Friend WithEvents LblSch As System.Windows.Forms.Label
    Friend WithEvents Names As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Types As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NULLs As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Defaults As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
