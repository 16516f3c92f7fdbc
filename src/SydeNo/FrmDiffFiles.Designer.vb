Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDiffFiles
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDiffFiles))
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButCompare = New System.Windows.Forms.Button()
        Me.ChkIgnoreAllSpace = New System.Windows.Forms.CheckBox()
        Me.ChkIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFile1 = New System.Windows.Forms.TextBox()
        Me.TxtFile2 = New System.Windows.Forms.TextBox()
        Me.ButFile1 = New System.Windows.Forms.Button()
        Me.ButFile2 = New System.Windows.Forms.Button()
        Me.ChkIgnoreOutSpace = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCancel.ImageIndex = 0
        Me.ButCancel.ImageList = Me.ImageList2
        Me.ButCancel.Location = New System.Drawing.Point(360, 106)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(85, 25)
        Me.ButCancel.TabIndex = 6
        Me.ButCancel.Text = "    &Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList2.Images.SetKeyName(1, "FileCompare4.png")
        '
        'ButCompare
        '
        Me.ButCompare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButCompare.ImageIndex = 1
        Me.ButCompare.ImageList = Me.ImageList2
        Me.ButCompare.Location = New System.Drawing.Point(360, 73)
        Me.ButCompare.Name = "ButCompare"
        Me.ButCompare.Size = New System.Drawing.Size(85, 25)
        Me.ButCompare.TabIndex = 5
        Me.ButCompare.Text = "    C&ompare"
        Me.ButCompare.UseVisualStyleBackColor = True
        '
        'ChkIgnoreAllSpace
        '
        Me.ChkIgnoreAllSpace.AutoSize = True
        Me.ChkIgnoreAllSpace.Location = New System.Drawing.Point(16, 98)
        Me.ChkIgnoreAllSpace.Name = "ChkIgnoreAllSpace"
        Me.ChkIgnoreAllSpace.Size = New System.Drawing.Size(134, 17)
        Me.ChkIgnoreAllSpace.TabIndex = 3
        Me.ChkIgnoreAllSpace.Text = "Ignore all white spaces"
        Me.ChkIgnoreAllSpace.UseVisualStyleBackColor = True
        '
        'ChkIgnoreCase
        '
        Me.ChkIgnoreCase.AutoSize = True
        Me.ChkIgnoreCase.Location = New System.Drawing.Point(227, 74)
        Me.ChkIgnoreCase.Name = "ChkIgnoreCase"
        Me.ChkIgnoreCase.Size = New System.Drawing.Size(82, 17)
        Me.ChkIgnoreCase.TabIndex = 4
        Me.ChkIgnoreCase.Text = "Ignore case"
        Me.ChkIgnoreCase.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Compare :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "To :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtFile1
        '
        Me.TxtFile1.Location = New System.Drawing.Point(70, 10)
        Me.TxtFile1.Name = "TxtFile1"
        Me.TxtFile1.Size = New System.Drawing.Size(352, 20)
        Me.TxtFile1.TabIndex = 0
        '
        'TxtFile2
        '
        Me.TxtFile2.Location = New System.Drawing.Point(70, 37)
        Me.TxtFile2.Name = "TxtFile2"
        Me.TxtFile2.Size = New System.Drawing.Size(352, 20)
        Me.TxtFile2.TabIndex = 1
        '
        'ButFile1
        '
        Me.ButFile1.Image = CType(resources.GetObject("ButFile1.Image"), System.Drawing.Image)
        Me.ButFile1.Location = New System.Drawing.Point(423, 10)
        Me.ButFile1.Name = "ButFile1"
        Me.ButFile1.Size = New System.Drawing.Size(22, 21)
        Me.ButFile1.TabIndex = 6
        Me.ButFile1.TabStop = False
        Me.ButFile1.UseVisualStyleBackColor = True
        '
        'ButFile2
        '
        Me.ButFile2.Image = CType(resources.GetObject("ButFile2.Image"), System.Drawing.Image)
        Me.ButFile2.Location = New System.Drawing.Point(423, 37)
        Me.ButFile2.Name = "ButFile2"
        Me.ButFile2.Size = New System.Drawing.Size(22, 21)
        Me.ButFile2.TabIndex = 7
        Me.ButFile2.TabStop = False
        Me.ButFile2.UseVisualStyleBackColor = True
        '
        'ChkIgnoreOutSpace
        '
        Me.ChkIgnoreOutSpace.AutoSize = True
        Me.ChkIgnoreOutSpace.Location = New System.Drawing.Point(16, 74)
        Me.ChkIgnoreOutSpace.Name = "ChkIgnoreOutSpace"
        Me.ChkIgnoreOutSpace.Size = New System.Drawing.Size(200, 17)
        Me.ChkIgnoreOutSpace.TabIndex = 2
        Me.ChkIgnoreOutSpace.Text = "Ignore leading & trailing white spaces"
        Me.ChkIgnoreOutSpace.UseMnemonic = False
        Me.ChkIgnoreOutSpace.UseVisualStyleBackColor = True
        '
        'FrmDiffFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 143)
        Me.Controls.Add(Me.ChkIgnoreOutSpace)
        Me.Controls.Add(Me.ButFile2)
        Me.Controls.Add(Me.ButFile1)
        Me.Controls.Add(Me.TxtFile2)
        Me.Controls.Add(Me.TxtFile1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ChkIgnoreCase)
        Me.Controls.Add(Me.ChkIgnoreAllSpace)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButCompare)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDiffFiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Files"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ButCompare As System.Windows.Forms.Button
    Friend WithEvents ChkIgnoreAllSpace As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIgnoreCase As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFile1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFile2 As System.Windows.Forms.TextBox
    Friend WithEvents ButFile1 As System.Windows.Forms.Button
    Friend WithEvents ButFile2 As System.Windows.Forms.Button
    Friend WithEvents ChkIgnoreOutSpace As System.Windows.Forms.CheckBox
End Class
End Namespace
