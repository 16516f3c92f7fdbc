Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmColorScheme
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmColorScheme))
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.LblSQLFont = New System.Windows.Forms.Label
        Me.ButSQLFont = New System.Windows.Forms.Button
        Me.LblInfoView = New System.Windows.Forms.Label
        Me.ButInfoView = New System.Windows.Forms.Button
        Me.LblEndGradient = New System.Windows.Forms.Label
        Me.ButEndGradient = New System.Windows.Forms.Button
        Me.LblBeginGradient = New System.Windows.Forms.Label
        Me.ButBeginGradient = New System.Windows.Forms.Button
        Me.LblAppSchemeColor = New System.Windows.Forms.Label
        Me.ButSchemeColor = New System.Windows.Forms.Button
        Me.ButReset = New System.Windows.Forms.Button
        Me.ButClose = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButApply = New System.Windows.Forms.Button
        Me.GrpBoxSQL = New System.Windows.Forms.GroupBox
        Me.LblSQLBackColor = New System.Windows.Forms.Label
        Me.ButSQLBackColor = New System.Windows.Forms.Button
        Me.LblSQLText = New System.Windows.Forms.Label
        Me.ButSQLText = New System.Windows.Forms.Button
        Me.LblSearchText = New System.Windows.Forms.Label
        Me.ButSearchText = New System.Windows.Forms.Button
        Me.LblMultiLine = New System.Windows.Forms.Label
        Me.ButMultiLine = New System.Windows.Forms.Button
        Me.LblSingleLine = New System.Windows.Forms.Label
        Me.ButSingleLine = New System.Windows.Forms.Button
        Me.LblDoubleQuote = New System.Windows.Forms.Label
        Me.ButDoubleQuote = New System.Windows.Forms.Button
        Me.LblKeywords = New System.Windows.Forms.Label
        Me.ButKeywords = New System.Windows.Forms.Button
        Me.LblSingleQuote = New System.Windows.Forms.Label
        Me.ButSingleQuote = New System.Windows.Forms.Button
        Me.GrpBox.SuspendLayout()
        Me.GrpBoxSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.LblSQLFont)
        Me.GrpBox.Controls.Add(Me.ButSQLFont)
        Me.GrpBox.Controls.Add(Me.LblInfoView)
        Me.GrpBox.Controls.Add(Me.ButInfoView)
        Me.GrpBox.Controls.Add(Me.LblEndGradient)
        Me.GrpBox.Controls.Add(Me.ButEndGradient)
        Me.GrpBox.Controls.Add(Me.LblBeginGradient)
        Me.GrpBox.Controls.Add(Me.ButBeginGradient)
        Me.GrpBox.Controls.Add(Me.LblAppSchemeColor)
        Me.GrpBox.Controls.Add(Me.ButSchemeColor)
        Me.GrpBox.Location = New System.Drawing.Point(263, 9)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(217, 151)
        Me.GrpBox.TabIndex = 0
        Me.GrpBox.TabStop = False
        Me.GrpBox.Text = "Window"
        '
        'LblSQLFont
        '
        Me.LblSQLFont.AutoEllipsis = True
        Me.LblSQLFont.BackColor = System.Drawing.SystemColors.Info
        Me.LblSQLFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSQLFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSQLFont.Location = New System.Drawing.Point(72, 123)
        Me.LblSQLFont.Name = "LblSQLFont"
        Me.LblSQLFont.Size = New System.Drawing.Size(133, 20)
        Me.LblSQLFont.TabIndex = 15
        Me.LblSQLFont.Text = "SQL Font"
        Me.LblSQLFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButSQLFont
        '
        Me.ButSQLFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSQLFont.Location = New System.Drawing.Point(11, 122)
        Me.ButSQLFont.Name = "ButSQLFont"
        Me.ButSQLFont.Size = New System.Drawing.Size(55, 22)
        Me.ButSQLFont.TabIndex = 14
        Me.ButSQLFont.TabStop = False
        Me.ButSQLFont.Text = "SQL Font"
        Me.ButSQLFont.UseVisualStyleBackColor = True
        '
        'LblInfoView
        '
        Me.LblInfoView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblInfoView.Location = New System.Drawing.Point(113, 95)
        Me.LblInfoView.Name = "LblInfoView"
        Me.LblInfoView.Size = New System.Drawing.Size(92, 20)
        Me.LblInfoView.TabIndex = 13
        Me.LblInfoView.Text = "Info View"
        '
        'ButInfoView
        '
        Me.ButInfoView.Location = New System.Drawing.Point(11, 94)
        Me.ButInfoView.Name = "ButInfoView"
        Me.ButInfoView.Size = New System.Drawing.Size(92, 22)
        Me.ButInfoView.TabIndex = 12
        Me.ButInfoView.TabStop = False
        Me.ButInfoView.Text = "Select View"
        Me.ButInfoView.UseVisualStyleBackColor = True
        '
        'LblEndGradient
        '
        Me.LblEndGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblEndGradient.Location = New System.Drawing.Point(113, 71)
        Me.LblEndGradient.Name = "LblEndGradient"
        Me.LblEndGradient.Size = New System.Drawing.Size(92, 20)
        Me.LblEndGradient.TabIndex = 11
        Me.LblEndGradient.Text = "End Gradient"
        '
        'ButEndGradient
        '
        Me.ButEndGradient.Location = New System.Drawing.Point(11, 70)
        Me.ButEndGradient.Name = "ButEndGradient"
        Me.ButEndGradient.Size = New System.Drawing.Size(92, 22)
        Me.ButEndGradient.TabIndex = 10
        Me.ButEndGradient.TabStop = False
        Me.ButEndGradient.Text = "Active Tab"
        Me.ButEndGradient.UseVisualStyleBackColor = True
        '
        'LblBeginGradient
        '
        Me.LblBeginGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblBeginGradient.Location = New System.Drawing.Point(113, 47)
        Me.LblBeginGradient.Name = "LblBeginGradient"
        Me.LblBeginGradient.Size = New System.Drawing.Size(92, 20)
        Me.LblBeginGradient.TabIndex = 9
        Me.LblBeginGradient.Text = "Begin Gradient"
        '
        'ButBeginGradient
        '
        Me.ButBeginGradient.Location = New System.Drawing.Point(11, 46)
        Me.ButBeginGradient.Name = "ButBeginGradient"
        Me.ButBeginGradient.Size = New System.Drawing.Size(92, 22)
        Me.ButBeginGradient.TabIndex = 8
        Me.ButBeginGradient.TabStop = False
        Me.ButBeginGradient.Text = "Begin Gradient"
        Me.ButBeginGradient.UseVisualStyleBackColor = True
        '
        'LblAppSchemeColor
        '
        Me.LblAppSchemeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblAppSchemeColor.Location = New System.Drawing.Point(113, 22)
        Me.LblAppSchemeColor.Name = "LblAppSchemeColor"
        Me.LblAppSchemeColor.Size = New System.Drawing.Size(92, 20)
        Me.LblAppSchemeColor.TabIndex = 7
        Me.LblAppSchemeColor.Text = "Scheme Color"
        '
        'ButSchemeColor
        '
        Me.ButSchemeColor.Location = New System.Drawing.Point(11, 21)
        Me.ButSchemeColor.Name = "ButSchemeColor"
        Me.ButSchemeColor.Size = New System.Drawing.Size(92, 22)
        Me.ButSchemeColor.TabIndex = 6
        Me.ButSchemeColor.TabStop = False
        Me.ButSchemeColor.Text = "Scheme Color"
        Me.ButSchemeColor.UseVisualStyleBackColor = True
        '
        'ButReset
        '
        Me.ButReset.Image = CType(resources.GetObject("ButReset.Image"), System.Drawing.Image)
        Me.ButReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButReset.Location = New System.Drawing.Point(279, 196)
        Me.ButReset.Name = "ButReset"
        Me.ButReset.Size = New System.Drawing.Size(87, 26)
        Me.ButReset.TabIndex = 0
        Me.ButReset.Text = "    &Defaults"
        Me.ButReset.UseVisualStyleBackColor = True
        '
        'ButClose
        '
        Me.ButClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButClose.ImageIndex = 0
        Me.ButClose.ImageList = Me.ImageList1
        Me.ButClose.Location = New System.Drawing.Point(381, 196)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(87, 26)
        Me.ButClose.TabIndex = 2
        Me.ButClose.Text = "   &Close"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CloseWindowButton.png")
        Me.ImageList1.Images.SetKeyName(1, "Notepad.ico")
        '
        'ButApply
        '
        Me.ButApply.Image = CType(resources.GetObject("ButApply.Image"), System.Drawing.Image)
        Me.ButApply.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButApply.Location = New System.Drawing.Point(381, 166)
        Me.ButApply.Name = "ButApply"
        Me.ButApply.Size = New System.Drawing.Size(87, 26)
        Me.ButApply.TabIndex = 1
        Me.ButApply.Text = "    &Apply"
        Me.ButApply.UseVisualStyleBackColor = True
        '
        'GrpBoxSQL
        '
        Me.GrpBoxSQL.Controls.Add(Me.LblSQLBackColor)
        Me.GrpBoxSQL.Controls.Add(Me.ButSQLBackColor)
        Me.GrpBoxSQL.Controls.Add(Me.LblSQLText)
        Me.GrpBoxSQL.Controls.Add(Me.ButSQLText)
        Me.GrpBoxSQL.Controls.Add(Me.LblSearchText)
        Me.GrpBoxSQL.Controls.Add(Me.ButSearchText)
        Me.GrpBoxSQL.Controls.Add(Me.LblMultiLine)
        Me.GrpBoxSQL.Controls.Add(Me.ButMultiLine)
        Me.GrpBoxSQL.Controls.Add(Me.LblSingleLine)
        Me.GrpBoxSQL.Controls.Add(Me.ButSingleLine)
        Me.GrpBoxSQL.Controls.Add(Me.LblDoubleQuote)
        Me.GrpBoxSQL.Controls.Add(Me.ButDoubleQuote)
        Me.GrpBoxSQL.Controls.Add(Me.LblKeywords)
        Me.GrpBoxSQL.Controls.Add(Me.ButKeywords)
        Me.GrpBoxSQL.Controls.Add(Me.LblSingleQuote)
        Me.GrpBoxSQL.Controls.Add(Me.ButSingleQuote)
        Me.GrpBoxSQL.Location = New System.Drawing.Point(9, 9)
        Me.GrpBoxSQL.Name = "GrpBoxSQL"
        Me.GrpBoxSQL.Size = New System.Drawing.Size(245, 219)
        Me.GrpBoxSQL.TabIndex = 3
        Me.GrpBoxSQL.TabStop = False
        Me.GrpBoxSQL.Text = "SQL Text"
        '
        'LblSQLBackColor
        '
        Me.LblSQLBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSQLBackColor.Location = New System.Drawing.Point(140, 192)
        Me.LblSQLBackColor.Name = "LblSQLBackColor"
        Me.LblSQLBackColor.Size = New System.Drawing.Size(92, 20)
        Me.LblSQLBackColor.TabIndex = 21
        Me.LblSQLBackColor.Text = "SQL BackColor"
        '
        'ButSQLBackColor
        '
        Me.ButSQLBackColor.Location = New System.Drawing.Point(11, 191)
        Me.ButSQLBackColor.Name = "ButSQLBackColor"
        Me.ButSQLBackColor.Size = New System.Drawing.Size(121, 22)
        Me.ButSQLBackColor.TabIndex = 20
        Me.ButSQLBackColor.TabStop = False
        Me.ButSQLBackColor.Text = "SQL BackColor"
        Me.ButSQLBackColor.UseVisualStyleBackColor = True
        '
        'LblSQLText
        '
        Me.LblSQLText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSQLText.Location = New System.Drawing.Point(140, 167)
        Me.LblSQLText.Name = "LblSQLText"
        Me.LblSQLText.Size = New System.Drawing.Size(92, 20)
        Me.LblSQLText.TabIndex = 19
        Me.LblSQLText.Text = "Text"
        '
        'ButSQLText
        '
        Me.ButSQLText.Location = New System.Drawing.Point(11, 166)
        Me.ButSQLText.Name = "ButSQLText"
        Me.ButSQLText.Size = New System.Drawing.Size(121, 22)
        Me.ButSQLText.TabIndex = 18
        Me.ButSQLText.TabStop = False
        Me.ButSQLText.Text = "SQL Text"
        Me.ButSQLText.UseVisualStyleBackColor = True
        '
        'LblSearchText
        '
        Me.LblSearchText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSearchText.Location = New System.Drawing.Point(140, 143)
        Me.LblSearchText.Name = "LblSearchText"
        Me.LblSearchText.Size = New System.Drawing.Size(92, 20)
        Me.LblSearchText.TabIndex = 17
        Me.LblSearchText.Text = "SearchText"
        '
        'ButSearchText
        '
        Me.ButSearchText.Location = New System.Drawing.Point(11, 142)
        Me.ButSearchText.Name = "ButSearchText"
        Me.ButSearchText.Size = New System.Drawing.Size(121, 22)
        Me.ButSearchText.TabIndex = 16
        Me.ButSearchText.TabStop = False
        Me.ButSearchText.Text = "Search Highlight"
        Me.ButSearchText.UseVisualStyleBackColor = True
        '
        'LblMultiLine
        '
        Me.LblMultiLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblMultiLine.Location = New System.Drawing.Point(140, 119)
        Me.LblMultiLine.Name = "LblMultiLine"
        Me.LblMultiLine.Size = New System.Drawing.Size(92, 20)
        Me.LblMultiLine.TabIndex = 15
        Me.LblMultiLine.Text = "Multi Line Comment"
        '
        'ButMultiLine
        '
        Me.ButMultiLine.Location = New System.Drawing.Point(11, 118)
        Me.ButMultiLine.Name = "ButMultiLine"
        Me.ButMultiLine.Size = New System.Drawing.Size(121, 22)
        Me.ButMultiLine.TabIndex = 14
        Me.ButMultiLine.TabStop = False
        Me.ButMultiLine.Text = "Multi Line Comment"
        Me.ButMultiLine.UseVisualStyleBackColor = True
        '
        'LblSingleLine
        '
        Me.LblSingleLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSingleLine.Location = New System.Drawing.Point(140, 95)
        Me.LblSingleLine.Name = "LblSingleLine"
        Me.LblSingleLine.Size = New System.Drawing.Size(92, 20)
        Me.LblSingleLine.TabIndex = 13
        Me.LblSingleLine.Text = "Single Line Comment"
        '
        'ButSingleLine
        '
        Me.ButSingleLine.Location = New System.Drawing.Point(11, 94)
        Me.ButSingleLine.Name = "ButSingleLine"
        Me.ButSingleLine.Size = New System.Drawing.Size(121, 22)
        Me.ButSingleLine.TabIndex = 12
        Me.ButSingleLine.TabStop = False
        Me.ButSingleLine.Text = "Single Line Comment"
        Me.ButSingleLine.UseVisualStyleBackColor = True
        '
        'LblDoubleQuote
        '
        Me.LblDoubleQuote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblDoubleQuote.Location = New System.Drawing.Point(140, 71)
        Me.LblDoubleQuote.Name = "LblDoubleQuote"
        Me.LblDoubleQuote.Size = New System.Drawing.Size(92, 20)
        Me.LblDoubleQuote.TabIndex = 11
        Me.LblDoubleQuote.Text = "Double Quote Const"
        '
        'ButDoubleQuote
        '
        Me.ButDoubleQuote.Location = New System.Drawing.Point(11, 70)
        Me.ButDoubleQuote.Name = "ButDoubleQuote"
        Me.ButDoubleQuote.Size = New System.Drawing.Size(121, 22)
        Me.ButDoubleQuote.TabIndex = 10
        Me.ButDoubleQuote.TabStop = False
        Me.ButDoubleQuote.Text = "Double Quoted Text"
        Me.ButDoubleQuote.UseVisualStyleBackColor = True
        '
        'LblKeywords
        '
        Me.LblKeywords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblKeywords.Location = New System.Drawing.Point(140, 23)
        Me.LblKeywords.Name = "LblKeywords"
        Me.LblKeywords.Size = New System.Drawing.Size(92, 20)
        Me.LblKeywords.TabIndex = 9
        Me.LblKeywords.Text = "Keywords"
        '
        'ButKeywords
        '
        Me.ButKeywords.Location = New System.Drawing.Point(11, 22)
        Me.ButKeywords.Name = "ButKeywords"
        Me.ButKeywords.Size = New System.Drawing.Size(121, 22)
        Me.ButKeywords.TabIndex = 8
        Me.ButKeywords.TabStop = False
        Me.ButKeywords.Text = "SQL Keywords"
        Me.ButKeywords.UseVisualStyleBackColor = True
        '
        'LblSingleQuote
        '
        Me.LblSingleQuote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSingleQuote.Location = New System.Drawing.Point(140, 47)
        Me.LblSingleQuote.Name = "LblSingleQuote"
        Me.LblSingleQuote.Size = New System.Drawing.Size(92, 20)
        Me.LblSingleQuote.TabIndex = 7
        Me.LblSingleQuote.Text = "Single Quote Const"
        '
        'ButSingleQuote
        '
        Me.ButSingleQuote.Location = New System.Drawing.Point(11, 46)
        Me.ButSingleQuote.Name = "ButSingleQuote"
        Me.ButSingleQuote.Size = New System.Drawing.Size(121, 22)
        Me.ButSingleQuote.TabIndex = 6
        Me.ButSingleQuote.TabStop = False
        Me.ButSingleQuote.Text = "Single Quoted Text"
        Me.ButSingleQuote.UseVisualStyleBackColor = True
        '
        'FrmColorScheme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 238)
        Me.Controls.Add(Me.GrpBoxSQL)
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.ButApply)
        Me.Controls.Add(Me.ButReset)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmColorScheme"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Color Scheme"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBoxSQL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents ButApply As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButReset As System.Windows.Forms.Button
    Friend WithEvents LblAppSchemeColor As System.Windows.Forms.Label
    Friend WithEvents ButSchemeColor As System.Windows.Forms.Button
    Friend WithEvents LblInfoView As System.Windows.Forms.Label
    Friend WithEvents ButInfoView As System.Windows.Forms.Button
    Friend WithEvents LblEndGradient As System.Windows.Forms.Label
    Friend WithEvents ButEndGradient As System.Windows.Forms.Button
    Friend WithEvents LblBeginGradient As System.Windows.Forms.Label
    Friend WithEvents ButBeginGradient As System.Windows.Forms.Button
    Friend WithEvents GrpBoxSQL As System.Windows.Forms.GroupBox
    Friend WithEvents LblSingleLine As System.Windows.Forms.Label
    Friend WithEvents ButSingleLine As System.Windows.Forms.Button
    Friend WithEvents LblDoubleQuote As System.Windows.Forms.Label
    Friend WithEvents ButDoubleQuote As System.Windows.Forms.Button
    Friend WithEvents LblKeywords As System.Windows.Forms.Label
    Friend WithEvents ButKeywords As System.Windows.Forms.Button
    Friend WithEvents LblSingleQuote As System.Windows.Forms.Label
    Friend WithEvents ButSingleQuote As System.Windows.Forms.Button
    Friend WithEvents LblMultiLine As System.Windows.Forms.Label
    Friend WithEvents ButMultiLine As System.Windows.Forms.Button
    Friend WithEvents LblSQLText As System.Windows.Forms.Label
    Friend WithEvents ButSQLText As System.Windows.Forms.Button
    Friend WithEvents LblSearchText As System.Windows.Forms.Label
    Friend WithEvents ButSearchText As System.Windows.Forms.Button
    Friend WithEvents LblSQLBackColor As System.Windows.Forms.Label
    Friend WithEvents ButSQLBackColor As System.Windows.Forms.Button
    Friend WithEvents LblSQLFont As System.Windows.Forms.Label
    Friend WithEvents ButSQLFont As System.Windows.Forms.Button
End Class
End Namespace
