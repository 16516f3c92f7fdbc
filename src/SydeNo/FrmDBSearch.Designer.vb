Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDBSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDBSearch))
        Me.GrpDatabases = New System.Windows.Forms.GroupBox()
        Me.TVSchema = New System.Windows.Forms.TreeView()
        Me.NewImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.GrpObjects = New System.Windows.Forms.GroupBox()
        Me.TVObjects = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButSearch = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmbFindWhat = New System.Windows.Forms.ComboBox()
        Me.LblFindWhat = New System.Windows.Forms.Label()
        Me.ChkMatchCase = New System.Windows.Forms.CheckBox()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.ChkLogSearchResults = New System.Windows.Forms.CheckBox()
        Me.GrpDatabases.SuspendLayout()
        Me.GrpObjects.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpDatabases
        '
        Me.GrpDatabases.Controls.Add(Me.TVSchema)
        Me.GrpDatabases.Location = New System.Drawing.Point(6, 1)
        Me.GrpDatabases.Name = "GrpDatabases"
        Me.GrpDatabases.Size = New System.Drawing.Size(308, 384)
        Me.GrpDatabases.TabIndex = 0
        Me.GrpDatabases.TabStop = False
        '
        'TVSchema
        '
        Me.TVSchema.BackColor = System.Drawing.Color.White
        Me.TVSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVSchema.HideSelection = False
        Me.TVSchema.ImageIndex = 0
        Me.TVSchema.ImageList = Me.NewImageList
        Me.TVSchema.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TVSchema.Indent = 33
        Me.TVSchema.Location = New System.Drawing.Point(3, 8)
        Me.TVSchema.Name = "TVSchema"
        Me.TVSchema.SelectedImageIndex = 0
        Me.TVSchema.Size = New System.Drawing.Size(301, 372)
        Me.TVSchema.TabIndex = 0
        '
        'NewImageList
        '
        Me.NewImageList.ImageStream = CType(resources.GetObject("NewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.NewImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.NewImageList.Images.SetKeyName(0, "ServerYes.PNG")
        Me.NewImageList.Images.SetKeyName(1, "DatabaseYes.png")
        Me.NewImageList.Images.SetKeyName(2, "ServerNo.PNG")
        Me.NewImageList.Images.SetKeyName(3, "DatabaseNo.png")
        '
        'GrpObjects
        '
        Me.GrpObjects.Controls.Add(Me.TVObjects)
        Me.GrpObjects.Location = New System.Drawing.Point(318, 1)
        Me.GrpObjects.Name = "GrpObjects"
        Me.GrpObjects.Size = New System.Drawing.Size(308, 384)
        Me.GrpObjects.TabIndex = 1
        Me.GrpObjects.TabStop = False
        '
        'TVObjects
        '
        Me.TVObjects.BackColor = System.Drawing.Color.White
        Me.TVObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVObjects.HideSelection = False
        Me.TVObjects.ImageIndex = 0
        Me.TVObjects.ImageList = Me.ImageList1
        Me.TVObjects.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TVObjects.Indent = 33
        Me.TVObjects.Location = New System.Drawing.Point(3, 8)
        Me.TVObjects.Name = "TVObjects"
        Me.TVObjects.SelectedImageIndex = 0
        Me.TVObjects.Size = New System.Drawing.Size(301, 372)
        Me.TVObjects.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Dummy1No.PNG")
        Me.ImageList1.Images.SetKeyName(1, "Dummy1No.PNG")
        Me.ImageList1.Images.SetKeyName(2, "Dummy1No.PNG")
        Me.ImageList1.Images.SetKeyName(3, "Dummy1No.PNG")
        Me.ImageList1.Images.SetKeyName(4, "TableYes.PNG")
        Me.ImageList1.Images.SetKeyName(5, "PrimaryYes.PNG")
        Me.ImageList1.Images.SetKeyName(6, "ForeignYes.PNG")
        Me.ImageList1.Images.SetKeyName(7, "UniqueYes.PNG")
        Me.ImageList1.Images.SetKeyName(8, "ChkConsYes.PNG")
        Me.ImageList1.Images.SetKeyName(9, "DefaultYes.PNG")
        Me.ImageList1.Images.SetKeyName(10, "RulesYes.PNG")
        Me.ImageList1.Images.SetKeyName(11, "IndexYes.PNG")
        Me.ImageList1.Images.SetKeyName(12, "TriggerYes.PNG")
        Me.ImageList1.Images.SetKeyName(13, "ViewYes.PNG")
        Me.ImageList1.Images.SetKeyName(14, "ProcedureYes.PNG")
        Me.ImageList1.Images.SetKeyName(15, "SequenceYes.PNG")
        Me.ImageList1.Images.SetKeyName(16, "SynonymYes.PNG")
        Me.ImageList1.Images.SetKeyName(17, "FunctionYes.PNG")
        Me.ImageList1.Images.SetKeyName(18, "PackageYes.PNG")
        Me.ImageList1.Images.SetKeyName(19, "PackageBodyYes.PNG")
        Me.ImageList1.Images.SetKeyName(20, "Dummy1Yes.PNG")
        Me.ImageList1.Images.SetKeyName(21, "Dummy2Yes.PNG")
        Me.ImageList1.Images.SetKeyName(22, "Dummy3Yes.PNG")
        Me.ImageList1.Images.SetKeyName(23, "Dummy4Yes.PNG")
        Me.ImageList1.Images.SetKeyName(24, "Dummy5Yes.PNG")
        Me.ImageList1.Images.SetKeyName(25, "TableNo.PNG")
        Me.ImageList1.Images.SetKeyName(26, "PrimaryNo.PNG")
        Me.ImageList1.Images.SetKeyName(27, "ForeignNo.PNG")
        Me.ImageList1.Images.SetKeyName(28, "UniqueNo.PNG")
        Me.ImageList1.Images.SetKeyName(29, "ChkConsNo.PNG")
        Me.ImageList1.Images.SetKeyName(30, "DefaultNo.PNG")
        Me.ImageList1.Images.SetKeyName(31, "RulesNo.PNG")
        Me.ImageList1.Images.SetKeyName(32, "IndexNo.PNG")
        Me.ImageList1.Images.SetKeyName(33, "TriggerNo.PNG")
        Me.ImageList1.Images.SetKeyName(34, "ViewNo.PNG")
        Me.ImageList1.Images.SetKeyName(35, "ProcedureNo.PNG")
        Me.ImageList1.Images.SetKeyName(36, "SequenceNo.PNG")
        Me.ImageList1.Images.SetKeyName(37, "SynonymNo.PNG")
        Me.ImageList1.Images.SetKeyName(38, "FunctionNo.PNG")
        Me.ImageList1.Images.SetKeyName(39, "PackageNo.PNG")
        Me.ImageList1.Images.SetKeyName(40, "PackageBodyNo.PNG")
        Me.ImageList1.Images.SetKeyName(41, "Dummy1No.PNG")
        Me.ImageList1.Images.SetKeyName(42, "Dummy2No.PNG")
        Me.ImageList1.Images.SetKeyName(43, "Dummy3No.PNG")
        Me.ImageList1.Images.SetKeyName(44, "Dummy4No.PNG")
        Me.ImageList1.Images.SetKeyName(45, "Dummy5No.PNG")
        '
        'ButSearch
        '
        Me.ButSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSearch.ImageIndex = 1
        Me.ButSearch.ImageList = Me.ImageList2
        Me.ButSearch.Location = New System.Drawing.Point(358, 425)
        Me.ButSearch.Name = "ButSearch"
        Me.ButSearch.Size = New System.Drawing.Size(106, 28)
        Me.ButSearch.TabIndex = 4
        Me.ButSearch.Tag = " "
        Me.ButSearch.Text = "    &Search"
        Me.ButSearch.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList2.Images.SetKeyName(1, "SearchDB.ico")
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList2
        Me.ButCancel.Location = New System.Drawing.Point(484, 425)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(106, 28)
        Me.ButCancel.TabIndex = 5
        Me.ButCancel.Text = "    &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmbFindWhat)
        Me.GroupBox1.Controls.Add(Me.LblFindWhat)
        Me.GroupBox1.Controls.Add(Me.ChkMatchCase)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 388)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(308, 75)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'CmbFindWhat
        '
        Me.CmbFindWhat.FormattingEnabled = True
        Me.CmbFindWhat.Location = New System.Drawing.Point(73, 20)
        Me.CmbFindWhat.Name = "CmbFindWhat"
        Me.CmbFindWhat.Size = New System.Drawing.Size(223, 21)
        Me.CmbFindWhat.TabIndex = 2
        '
        'LblFindWhat
        '
        Me.LblFindWhat.AutoSize = True
        Me.LblFindWhat.Location = New System.Drawing.Point(11, 24)
        Me.LblFindWhat.Name = "LblFindWhat"
        Me.LblFindWhat.Size = New System.Drawing.Size(59, 13)
        Me.LblFindWhat.TabIndex = 9
        Me.LblFindWhat.Text = "Find what :"
        '
        'ChkMatchCase
        '
        Me.ChkMatchCase.AutoSize = True
        Me.ChkMatchCase.Location = New System.Drawing.Point(72, 49)
        Me.ChkMatchCase.Name = "ChkMatchCase"
        Me.ChkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.ChkMatchCase.TabIndex = 3
        Me.ChkMatchCase.Text = "Match case"
        Me.ChkMatchCase.UseVisualStyleBackColor = True
        '
        'LblStatus
        '
        Me.LblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatus.ForeColor = System.Drawing.Color.Blue
        Me.LblStatus.Location = New System.Drawing.Point(0, 467)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(632, 19)
        Me.LblStatus.TabIndex = 10
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 469)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Size = New System.Drawing.Size(632, 17)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 11
        '
        'ChkLogSearchResults
        '
        Me.ChkLogSearchResults.AutoSize = True
        Me.ChkLogSearchResults.ForeColor = System.Drawing.Color.Green
        Me.ChkLogSearchResults.Location = New System.Drawing.Point(360, 400)
        Me.ChkLogSearchResults.Name = "ChkLogSearchResults"
        Me.ChkLogSearchResults.Size = New System.Drawing.Size(163, 17)
        Me.ChkLogSearchResults.TabIndex = 12
        Me.ChkLogSearchResults.Text = "Log Database Search results"
        Me.ChkLogSearchResults.UseVisualStyleBackColor = True
        '
        'FrmDBSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 486)
        Me.Controls.Add(Me.ChkLogSearchResults)
        Me.Controls.Add(Me.StsBar)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButSearch)
        Me.Controls.Add(Me.GrpObjects)
        Me.Controls.Add(Me.GrpDatabases)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDBSearch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Database Search"
        Me.GrpDatabases.ResumeLayout(False)
        Me.GrpObjects.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents GrpDatabases As System.Windows.Forms.GroupBox
    Friend WithEvents GrpObjects As System.Windows.Forms.GroupBox
    Friend WithEvents ButSearch As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbFindWhat As System.Windows.Forms.ComboBox
    Friend WithEvents LblFindWhat As System.Windows.Forms.Label
    Friend WithEvents ChkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents NewImageList As System.Windows.Forms.ImageList
    Friend WithEvents TVSchema As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents TVObjects As System.Windows.Forms.TreeView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ChkLogSearchResults As System.Windows.Forms.CheckBox
End Class
End Namespace
