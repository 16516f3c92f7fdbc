Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAutoUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAutoUpdate))
        Me.LblPath = New System.Windows.Forms.Label
        Me.TxtPath = New System.Windows.Forms.TextBox
        Me.ButFolderDiag = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButCancel = New System.Windows.Forms.Button
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.LblDescription = New System.Windows.Forms.Label
        Me.ButViewLog = New System.Windows.Forms.Button
        Me.GrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblPath
        '
        Me.LblPath.AutoSize = True
        Me.LblPath.Location = New System.Drawing.Point(11, 25)
        Me.LblPath.Name = "LblPath"
        Me.LblPath.Size = New System.Drawing.Size(45, 13)
        Me.LblPath.TabIndex = 0
        Me.LblPath.Text = "Folder : "
        '
        'TxtPath
        '
        Me.TxtPath.Location = New System.Drawing.Point(62, 22)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.Size = New System.Drawing.Size(332, 20)
        Me.TxtPath.TabIndex = 0
        '
        'ButFolderDiag
        '
        Me.ButFolderDiag.BackColor = System.Drawing.SystemColors.Control
        Me.ButFolderDiag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButFolderDiag.ForeColor = System.Drawing.Color.Black
        Me.ButFolderDiag.Image = CType(resources.GetObject("ButFolderDiag.Image"), System.Drawing.Image)
        Me.ButFolderDiag.Location = New System.Drawing.Point(395, 22)
        Me.ButFolderDiag.Name = "ButFolderDiag"
        Me.ButFolderDiag.Size = New System.Drawing.Size(26, 20)
        Me.ButFolderDiag.TabIndex = 20
        Me.ButFolderDiag.TabStop = False
        Me.ButFolderDiag.UseVisualStyleBackColor = False
        '
        'ButOK
        '
        Me.ButOK.Image = CType(resources.GetObject("ButOK.Image"), System.Drawing.Image)
        Me.ButOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButOK.Location = New System.Drawing.Point(200, 65)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(87, 26)
        Me.ButOK.TabIndex = 1
        Me.ButOK.Text = "    &OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "Notepad.ico")
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList1
        Me.ButCancel.Location = New System.Drawing.Point(307, 65)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(87, 26)
        Me.ButCancel.TabIndex = 2
        Me.ButCancel.Text = "   &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.LblDescription)
        Me.GrpBox.Controls.Add(Me.ButViewLog)
        Me.GrpBox.Controls.Add(Me.ButCancel)
        Me.GrpBox.Controls.Add(Me.ButOK)
        Me.GrpBox.Controls.Add(Me.LblPath)
        Me.GrpBox.Controls.Add(Me.TxtPath)
        Me.GrpBox.Controls.Add(Me.ButFolderDiag)
        Me.GrpBox.Location = New System.Drawing.Point(4, -1)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(431, 113)
        Me.GrpBox.TabIndex = 21
        Me.GrpBox.TabStop = False
        '
        'LblDescription
        '
        Me.LblDescription.ForeColor = System.Drawing.Color.Blue
        Me.LblDescription.Location = New System.Drawing.Point(57, 45)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(350, 19)
        Me.LblDescription.TabIndex = 22
        Me.LblDescription.Tag = "   "
        Me.LblDescription.Text = "Select source dir that will be scanned for Table Ins, Upd, Del && Trunc"
        '
        'ButViewLog
        '
        Me.ButViewLog.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButViewLog.ImageIndex = 1
        Me.ButViewLog.ImageList = Me.ImageList1
        Me.ButViewLog.Location = New System.Drawing.Point(62, 65)
        Me.ButViewLog.Name = "ButViewLog"
        Me.ButViewLog.Size = New System.Drawing.Size(92, 26)
        Me.ButViewLog.TabIndex = 21
        Me.ButViewLog.Text = "     &View Log"
        Me.ButViewLog.UseVisualStyleBackColor = True
        '
        'FrmAutoUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 115)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAutoUpdate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Automatic Updates Source location"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblPath As System.Windows.Forms.Label
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents ButFolderDiag As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents ButViewLog As System.Windows.Forms.Button
    Friend WithEvents LblDescription As System.Windows.Forms.Label
End Class
End Namespace
