Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFind
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFind))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.OptResults = New System.Windows.Forms.RadioButton
		Me.OptSQLEditor = New System.Windows.Forms.RadioButton
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.ChkWholeWord = New System.Windows.Forms.CheckBox
		Me.ChkMatchCase = New System.Windows.Forms.CheckBox
		Me.LblReplaceWith = New System.Windows.Forms.Label
		Me.LblLookIn = New System.Windows.Forms.Label
		Me.LblFindWhat = New System.Windows.Forms.Label
		Me.CmbReplaceWith = New System.Windows.Forms.ComboBox
		Me.CmbFindWhat = New System.Windows.Forms.ComboBox
		Me.CmbLookIn = New System.Windows.Forms.ComboBox
		Me.ButFindNext = New System.Windows.Forms.Button
		Me.ButReplaceAll = New System.Windows.Forms.Button
		Me.ButReplace = New System.Windows.Forms.Button
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.OptResults)
		Me.GroupBox1.Controls.Add(Me.OptSQLEditor)
		Me.GroupBox1.Controls.Add(Me.GroupBox2)
		Me.GroupBox1.Controls.Add(Me.LblReplaceWith)
		Me.GroupBox1.Controls.Add(Me.LblLookIn)
		Me.GroupBox1.Controls.Add(Me.LblFindWhat)
		Me.GroupBox1.Controls.Add(Me.CmbReplaceWith)
		Me.GroupBox1.Controls.Add(Me.CmbFindWhat)
		Me.GroupBox1.Controls.Add(Me.CmbLookIn)
		Me.GroupBox1.Controls.Add(Me.ButFindNext)
		Me.GroupBox1.Controls.Add(Me.ButReplaceAll)
		Me.GroupBox1.Controls.Add(Me.ButReplace)
		Me.GroupBox1.Location = New System.Drawing.Point(4, 0)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(366, 198)
		Me.GroupBox1.TabIndex = 11
		Me.GroupBox1.TabStop = False
		'
		'OptResults
		'
		Me.OptResults.AutoSize = True
		Me.OptResults.Location = New System.Drawing.Point(226, 68)
		Me.OptResults.Name = "OptResults"
		Me.OptResults.Size = New System.Drawing.Size(102, 17)
		Me.OptResults.TabIndex = 3
		Me.OptResults.Text = "Results Window"
		Me.OptResults.UseVisualStyleBackColor = True
		'
		'OptSQLEditor
		'
		Me.OptSQLEditor.AutoSize = True
		Me.OptSQLEditor.Checked = True
		Me.OptSQLEditor.Location = New System.Drawing.Point(126, 68)
		Me.OptSQLEditor.Name = "OptSQLEditor"
		Me.OptSQLEditor.Size = New System.Drawing.Size(76, 17)
		Me.OptSQLEditor.TabIndex = 2
		Me.OptSQLEditor.TabStop = True
		Me.OptSQLEditor.Text = "SQL Editor"
		Me.OptSQLEditor.UseVisualStyleBackColor = True
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.ChkWholeWord)
		Me.GroupBox2.Controls.Add(Me.ChkMatchCase)
		Me.GroupBox2.Location = New System.Drawing.Point(14, 118)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(149, 68)
		Me.GroupBox2.TabIndex = 22
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Options"
		'
		'ChkWholeWord
		'
		Me.ChkWholeWord.AutoSize = True
		Me.ChkWholeWord.Location = New System.Drawing.Point(15, 41)
		Me.ChkWholeWord.Name = "ChkWholeWord"
		Me.ChkWholeWord.Size = New System.Drawing.Size(113, 17)
		Me.ChkWholeWord.TabIndex = 6
		Me.ChkWholeWord.TabStop = False
		Me.ChkWholeWord.Text = "Match whole word"
		Me.ChkWholeWord.UseVisualStyleBackColor = True
		'
		'ChkMatchCase
		'
		Me.ChkMatchCase.AutoSize = True
		Me.ChkMatchCase.Location = New System.Drawing.Point(15, 22)
		Me.ChkMatchCase.Name = "ChkMatchCase"
		Me.ChkMatchCase.Size = New System.Drawing.Size(82, 17)
		Me.ChkMatchCase.TabIndex = 5
		Me.ChkMatchCase.TabStop = False
		Me.ChkMatchCase.Text = "Match case"
		Me.ChkMatchCase.UseVisualStyleBackColor = True
		'
		'LblReplaceWith
		'
		Me.LblReplaceWith.AutoSize = True
		Me.LblReplaceWith.Location = New System.Drawing.Point(11, 91)
		Me.LblReplaceWith.Name = "LblReplaceWith"
		Me.LblReplaceWith.Size = New System.Drawing.Size(75, 13)
		Me.LblReplaceWith.TabIndex = 21
		Me.LblReplaceWith.Text = "Replace with :"
		Me.LblReplaceWith.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LblLookIn
		'
		Me.LblLookIn.AutoSize = True
		Me.LblLookIn.Location = New System.Drawing.Point(38, 48)
		Me.LblLookIn.Name = "LblLookIn"
		Me.LblLookIn.Size = New System.Drawing.Size(48, 13)
		Me.LblLookIn.TabIndex = 20
		Me.LblLookIn.Text = "Look in :"
		Me.LblLookIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LblFindWhat
		'
		Me.LblFindWhat.AutoSize = True
		Me.LblFindWhat.Location = New System.Drawing.Point(27, 22)
		Me.LblFindWhat.Name = "LblFindWhat"
		Me.LblFindWhat.Size = New System.Drawing.Size(59, 13)
		Me.LblFindWhat.TabIndex = 19
		Me.LblFindWhat.Text = "Find what :"
		Me.LblFindWhat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'CmbReplaceWith
		'
		Me.CmbReplaceWith.FormattingEnabled = True
		Me.CmbReplaceWith.Location = New System.Drawing.Point(89, 88)
		Me.CmbReplaceWith.Name = "CmbReplaceWith"
		Me.CmbReplaceWith.Size = New System.Drawing.Size(266, 21)
		Me.CmbReplaceWith.TabIndex = 4
		'
		'CmbFindWhat
		'
		Me.CmbFindWhat.FormattingEnabled = True
		Me.CmbFindWhat.Location = New System.Drawing.Point(89, 19)
		Me.CmbFindWhat.Name = "CmbFindWhat"
		Me.CmbFindWhat.Size = New System.Drawing.Size(266, 21)
		Me.CmbFindWhat.TabIndex = 0
		'
		'CmbLookIn
		'
		Me.CmbLookIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbLookIn.FormattingEnabled = True
		Me.CmbLookIn.Location = New System.Drawing.Point(89, 44)
		Me.CmbLookIn.Name = "CmbLookIn"
		Me.CmbLookIn.Size = New System.Drawing.Size(266, 21)
		Me.CmbLookIn.TabIndex = 1
		'
		'ButFindNext
		'
		Me.ButFindNext.Image = CType(resources.GetObject("ButFindNext.Image"), System.Drawing.Image)
		Me.ButFindNext.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.ButFindNext.Location = New System.Drawing.Point(179, 158)
		Me.ButFindNext.Name = "ButFindNext"
		Me.ButFindNext.Size = New System.Drawing.Size(85, 28)
		Me.ButFindNext.TabIndex = 7
		Me.ButFindNext.Text = "&Find Next  "
		Me.ButFindNext.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ButFindNext.UseVisualStyleBackColor = True
		'
		'ButReplaceAll
		'
		Me.ButReplaceAll.Location = New System.Drawing.Point(270, 158)
		Me.ButReplaceAll.Name = "ButReplaceAll"
		Me.ButReplaceAll.Size = New System.Drawing.Size(85, 28)
		Me.ButReplaceAll.TabIndex = 9
		Me.ButReplaceAll.Text = "Replace &All"
		Me.ButReplaceAll.UseVisualStyleBackColor = True
		'
		'ButReplace
		'
		Me.ButReplace.Location = New System.Drawing.Point(270, 125)
		Me.ButReplace.Name = "ButReplace"
		Me.ButReplace.Size = New System.Drawing.Size(85, 28)
		Me.ButReplace.TabIndex = 8
		Me.ButReplace.Text = "&Replace"
		Me.ButReplace.UseVisualStyleBackColor = True
		'
		'FrmFind
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(374, 203)
		Me.Controls.Add(Me.GroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmFind"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Find and Replace"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents LblReplaceWith As System.Windows.Forms.Label
	Friend WithEvents LblLookIn As System.Windows.Forms.Label
	Friend WithEvents LblFindWhat As System.Windows.Forms.Label
	Friend WithEvents CmbReplaceWith As System.Windows.Forms.ComboBox
	Friend WithEvents CmbFindWhat As System.Windows.Forms.ComboBox
	Friend WithEvents CmbLookIn As System.Windows.Forms.ComboBox
	Friend WithEvents ButFindNext As System.Windows.Forms.Button
	Friend WithEvents ButReplaceAll As System.Windows.Forms.Button
	Friend WithEvents ButReplace As System.Windows.Forms.Button
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents ChkWholeWord As System.Windows.Forms.CheckBox
	Friend WithEvents ChkMatchCase As System.Windows.Forms.CheckBox
	Friend WithEvents OptSQLEditor As System.Windows.Forms.RadioButton
	Friend WithEvents OptResults As System.Windows.Forms.RadioButton
#End Region
End Class
End Namespace
