Namespace DBGet
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFileExtn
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
        Me.GrpOptions = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TxtExtnPackageBody = New System.Windows.Forms.TextBox
        Me.TxtExtnPackage = New System.Windows.Forms.TextBox
        Me.TxtExtnFunction = New System.Windows.Forms.TextBox
        Me.TxtExtnSynonym = New System.Windows.Forms.TextBox
        Me.TxtExtnSequence = New System.Windows.Forms.TextBox
        Me.TxtExtnProcedure = New System.Windows.Forms.TextBox
        Me.TxtExtnView = New System.Windows.Forms.TextBox
        Me.TxtExtnIndex = New System.Windows.Forms.TextBox
        Me.TxtExtnRule = New System.Windows.Forms.TextBox
        Me.TxtExtnDefault = New System.Windows.Forms.TextBox
        Me.TxtExtnCheck = New System.Windows.Forms.TextBox
        Me.TxtExtnUnique = New System.Windows.Forms.TextBox
        Me.TxtExtnForeign = New System.Windows.Forms.TextBox
        Me.TxtExtnPrimary = New System.Windows.Forms.TextBox
        Me.TxtExtnTrigger = New System.Windows.Forms.TextBox
        Me.TxtExtnTable = New System.Windows.Forms.TextBox
        Me.ButOkOption = New System.Windows.Forms.Button
        Me.ButCloseOption = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GrpOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpOptions
        '
        Me.GrpOptions.Controls.Add(Me.Label13)
        Me.GrpOptions.Controls.Add(Me.Label10)
        Me.GrpOptions.Controls.Add(Me.Label9)
        Me.GrpOptions.Controls.Add(Me.Label7)
        Me.GrpOptions.Controls.Add(Me.Label8)
        Me.GrpOptions.Controls.Add(Me.Label5)
        Me.GrpOptions.Controls.Add(Me.Label3)
        Me.GrpOptions.Controls.Add(Me.Label4)
        Me.GrpOptions.Controls.Add(Me.Label2)
        Me.GrpOptions.Controls.Add(Me.Label18)
        Me.GrpOptions.Controls.Add(Me.Label17)
        Me.GrpOptions.Controls.Add(Me.Label6)
        Me.GrpOptions.Controls.Add(Me.Label14)
        Me.GrpOptions.Controls.Add(Me.Label16)
        Me.GrpOptions.Controls.Add(Me.Label15)
        Me.GrpOptions.Controls.Add(Me.TxtExtnPackageBody)
        Me.GrpOptions.Controls.Add(Me.TxtExtnPackage)
        Me.GrpOptions.Controls.Add(Me.TxtExtnFunction)
        Me.GrpOptions.Controls.Add(Me.TxtExtnSynonym)
        Me.GrpOptions.Controls.Add(Me.TxtExtnSequence)
        Me.GrpOptions.Controls.Add(Me.TxtExtnProcedure)
        Me.GrpOptions.Controls.Add(Me.TxtExtnView)
        Me.GrpOptions.Controls.Add(Me.TxtExtnIndex)
        Me.GrpOptions.Controls.Add(Me.TxtExtnRule)
        Me.GrpOptions.Controls.Add(Me.TxtExtnDefault)
        Me.GrpOptions.Controls.Add(Me.TxtExtnCheck)
        Me.GrpOptions.Controls.Add(Me.TxtExtnUnique)
        Me.GrpOptions.Controls.Add(Me.TxtExtnForeign)
        Me.GrpOptions.Controls.Add(Me.TxtExtnPrimary)
        Me.GrpOptions.Controls.Add(Me.TxtExtnTrigger)
        Me.GrpOptions.Controls.Add(Me.TxtExtnTable)
        Me.GrpOptions.Controls.Add(Me.ButOkOption)
        Me.GrpOptions.Controls.Add(Me.ButCloseOption)
        Me.GrpOptions.Controls.Add(Me.Label1)
        Me.GrpOptions.Location = New System.Drawing.Point(7, 4)
        Me.GrpOptions.Name = "GrpOptions"
        Me.GrpOptions.Size = New System.Drawing.Size(356, 233)
        Me.GrpOptions.TabIndex = 0
        Me.GrpOptions.TabStop = False
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(170, 157)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(89, 18)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "Package Body :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.Purple
        Me.Label10.Location = New System.Drawing.Point(170, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 18)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Package :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Purple
        Me.Label9.Location = New System.Drawing.Point(170, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 18)
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "Function :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Purple
        Me.Label7.Location = New System.Drawing.Point(170, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 18)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "Synonym :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Purple
        Me.Label8.Location = New System.Drawing.Point(170, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 18)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "Sequence :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Purple
        Me.Label5.Location = New System.Drawing.Point(170, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 18)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Procedure :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Purple
        Me.Label3.Location = New System.Drawing.Point(170, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 18)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "View :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Purple
        Me.Label4.Location = New System.Drawing.Point(170, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 18)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Trigger :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Purple
        Me.Label2.Location = New System.Drawing.Point(8, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 18)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Index :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.ForeColor = System.Drawing.Color.Purple
        Me.Label18.Location = New System.Drawing.Point(8, 137)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 18)
        Me.Label18.TabIndex = 71
        Me.Label18.Text = "Rule :"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Purple
        Me.Label17.Location = New System.Drawing.Point(8, 117)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(82, 18)
        Me.Label17.TabIndex = 70
        Me.Label17.Text = "Default :"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Purple
        Me.Label6.Location = New System.Drawing.Point(8, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 18)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Check Const. :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.Purple
        Me.Label14.Location = New System.Drawing.Point(8, 77)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 18)
        Me.Label14.TabIndex = 67
        Me.Label14.Text = "Unique Key :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.Purple
        Me.Label16.Location = New System.Drawing.Point(8, 57)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 18)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "Foreign Key :"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.Purple
        Me.Label15.Location = New System.Drawing.Point(8, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 18)
        Me.Label15.TabIndex = 68
        Me.Label15.Text = "Primary Key :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtExtnPackageBody
        '
        Me.TxtExtnPackageBody.Location = New System.Drawing.Point(265, 157)
        Me.TxtExtnPackageBody.Name = "TxtExtnPackageBody"
        Me.TxtExtnPackageBody.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnPackageBody.TabIndex = 15
        Me.TxtExtnPackageBody.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnPackage
        '
        Me.TxtExtnPackage.Location = New System.Drawing.Point(265, 137)
        Me.TxtExtnPackage.Name = "TxtExtnPackage"
        Me.TxtExtnPackage.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnPackage.TabIndex = 14
        Me.TxtExtnPackage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnFunction
        '
        Me.TxtExtnFunction.Location = New System.Drawing.Point(265, 117)
        Me.TxtExtnFunction.Name = "TxtExtnFunction"
        Me.TxtExtnFunction.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnFunction.TabIndex = 13
        Me.TxtExtnFunction.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnSynonym
        '
        Me.TxtExtnSynonym.Location = New System.Drawing.Point(265, 97)
        Me.TxtExtnSynonym.Name = "TxtExtnSynonym"
        Me.TxtExtnSynonym.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnSynonym.TabIndex = 12
        Me.TxtExtnSynonym.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnSequence
        '
        Me.TxtExtnSequence.Location = New System.Drawing.Point(265, 77)
        Me.TxtExtnSequence.Name = "TxtExtnSequence"
        Me.TxtExtnSequence.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnSequence.TabIndex = 11
        Me.TxtExtnSequence.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnProcedure
        '
        Me.TxtExtnProcedure.Location = New System.Drawing.Point(265, 57)
        Me.TxtExtnProcedure.Name = "TxtExtnProcedure"
        Me.TxtExtnProcedure.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnProcedure.TabIndex = 10
        Me.TxtExtnProcedure.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnView
        '
        Me.TxtExtnView.Location = New System.Drawing.Point(265, 37)
        Me.TxtExtnView.Name = "TxtExtnView"
        Me.TxtExtnView.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnView.TabIndex = 9
        Me.TxtExtnView.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnIndex
        '
        Me.TxtExtnIndex.Location = New System.Drawing.Point(96, 157)
        Me.TxtExtnIndex.Name = "TxtExtnIndex"
        Me.TxtExtnIndex.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnIndex.TabIndex = 7
        Me.TxtExtnIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnRule
        '
        Me.TxtExtnRule.Location = New System.Drawing.Point(96, 137)
        Me.TxtExtnRule.Name = "TxtExtnRule"
        Me.TxtExtnRule.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnRule.TabIndex = 6
        Me.TxtExtnRule.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnDefault
        '
        Me.TxtExtnDefault.Location = New System.Drawing.Point(96, 117)
        Me.TxtExtnDefault.Name = "TxtExtnDefault"
        Me.TxtExtnDefault.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnDefault.TabIndex = 5
        Me.TxtExtnDefault.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnCheck
        '
        Me.TxtExtnCheck.Location = New System.Drawing.Point(96, 97)
        Me.TxtExtnCheck.Name = "TxtExtnCheck"
        Me.TxtExtnCheck.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnCheck.TabIndex = 4
        Me.TxtExtnCheck.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnUnique
        '
        Me.TxtExtnUnique.Location = New System.Drawing.Point(96, 77)
        Me.TxtExtnUnique.Name = "TxtExtnUnique"
        Me.TxtExtnUnique.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnUnique.TabIndex = 3
        Me.TxtExtnUnique.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnForeign
        '
        Me.TxtExtnForeign.Location = New System.Drawing.Point(96, 57)
        Me.TxtExtnForeign.Name = "TxtExtnForeign"
        Me.TxtExtnForeign.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnForeign.TabIndex = 2
        Me.TxtExtnForeign.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnPrimary
        '
        Me.TxtExtnPrimary.Location = New System.Drawing.Point(96, 37)
        Me.TxtExtnPrimary.Name = "TxtExtnPrimary"
        Me.TxtExtnPrimary.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnPrimary.TabIndex = 1
        Me.TxtExtnPrimary.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnTrigger
        '
        Me.TxtExtnTrigger.Location = New System.Drawing.Point(265, 17)
        Me.TxtExtnTrigger.Name = "TxtExtnTrigger"
        Me.TxtExtnTrigger.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnTrigger.TabIndex = 8
        Me.TxtExtnTrigger.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtExtnTable
        '
        Me.TxtExtnTable.Location = New System.Drawing.Point(96, 17)
        Me.TxtExtnTable.Name = "TxtExtnTable"
        Me.TxtExtnTable.Size = New System.Drawing.Size(68, 20)
        Me.TxtExtnTable.TabIndex = 0
        Me.TxtExtnTable.Text = "create"
        Me.TxtExtnTable.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButOkOption
        '
        Me.ButOkOption.Location = New System.Drawing.Point(83, 193)
        Me.ButOkOption.Name = "ButOkOption"
        Me.ButOkOption.Size = New System.Drawing.Size(88, 24)
        Me.ButOkOption.TabIndex = 16
        Me.ButOkOption.Text = "&OK"
        Me.ButOkOption.UseVisualStyleBackColor = True
        '
        'ButCloseOption
        '
        Me.ButCloseOption.Location = New System.Drawing.Point(193, 193)
        Me.ButCloseOption.Name = "ButCloseOption"
        Me.ButCloseOption.Size = New System.Drawing.Size(88, 24)
        Me.ButCloseOption.TabIndex = 17
        Me.ButCloseOption.Text = "&Cancel"
        Me.ButCloseOption.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Purple
        Me.Label1.Location = New System.Drawing.Point(8, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 18)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Tables :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmFileExtn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 247)
        Me.Controls.Add(Me.GrpOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFileExtn"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export File Extensions"
        Me.GrpOptions.ResumeLayout(False)
        Me.GrpOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TxtExtnPackageBody As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnPackage As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnFunction As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnSynonym As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnSequence As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnProcedure As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnView As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnIndex As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnRule As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnDefault As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnCheck As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnUnique As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnForeign As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnPrimary As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnTrigger As System.Windows.Forms.TextBox
    Friend WithEvents TxtExtnTable As System.Windows.Forms.TextBox
    Friend WithEvents ButOkOption As System.Windows.Forms.Button
    Friend WithEvents ButCloseOption As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
