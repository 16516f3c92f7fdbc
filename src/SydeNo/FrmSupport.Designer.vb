Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSupport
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
        Me.GrpBox = New System.Windows.Forms.GroupBox
        Me.LblHomePage1 = New System.Windows.Forms.Label
        Me.LblHomePage = New System.Windows.Forms.Label
        Me.LblEmail = New System.Windows.Forms.Label
        Me.LblHomePageLbl = New System.Windows.Forms.Label
        Me.LblEmailLbl = New System.Windows.Forms.Label
        Me.ButOK = New System.Windows.Forms.Button
        Me.LblEmail1 = New System.Windows.Forms.Label
        Me.GrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.LblEmail1)
        Me.GrpBox.Controls.Add(Me.LblHomePage1)
        Me.GrpBox.Controls.Add(Me.LblHomePage)
        Me.GrpBox.Controls.Add(Me.LblEmail)
        Me.GrpBox.Controls.Add(Me.LblHomePageLbl)
        Me.GrpBox.Controls.Add(Me.LblEmailLbl)
        Me.GrpBox.Location = New System.Drawing.Point(8, 6)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(380, 107)
        Me.GrpBox.TabIndex = 0
        Me.GrpBox.TabStop = False
        '
        'LblHomePage1
        '
        Me.LblHomePage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblHomePage1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHomePage1.ForeColor = System.Drawing.Color.Blue
        Me.LblHomePage1.Location = New System.Drawing.Point(80, 78)
        Me.LblHomePage1.Name = "LblHomePage1"
        Me.LblHomePage1.Size = New System.Drawing.Size(284, 16)
        Me.LblHomePage1.TabIndex = 4
        Me.LblHomePage1.Text = "http://sourceforge.net/projects/dbget"
        '
        'LblHomePage
        '
        Me.LblHomePage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblHomePage.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHomePage.ForeColor = System.Drawing.Color.Blue
        Me.LblHomePage.Location = New System.Drawing.Point(80, 59)
        Me.LblHomePage.Name = "LblHomePage"
        Me.LblHomePage.Size = New System.Drawing.Size(284, 16)
        Me.LblHomePage.TabIndex = 3
        Me.LblHomePage.Text = "http://sourceforge.net/projects/dbget"
        '
        'LblEmail
        '
        Me.LblEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblEmail.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEmail.ForeColor = System.Drawing.Color.Blue
        Me.LblEmail.Location = New System.Drawing.Point(80, 20)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.Size = New System.Drawing.Size(284, 16)
        Me.LblEmail.TabIndex = 2
        Me.LblEmail.Text = "dbget.author@mail.example"
        '
        'LblHomePageLbl
        '
        Me.LblHomePageLbl.AutoSize = True
        Me.LblHomePageLbl.Location = New System.Drawing.Point(12, 61)
        Me.LblHomePageLbl.Name = "LblHomePageLbl"
        Me.LblHomePageLbl.Size = New System.Drawing.Size(69, 13)
        Me.LblHomePageLbl.TabIndex = 1
        Me.LblHomePageLbl.Text = "Home Page :"
        '
        'LblEmailLbl
        '
        Me.LblEmailLbl.AutoSize = True
        Me.LblEmailLbl.Location = New System.Drawing.Point(39, 22)
        Me.LblEmailLbl.Name = "LblEmailLbl"
        Me.LblEmailLbl.Size = New System.Drawing.Size(42, 13)
        Me.LblEmailLbl.TabIndex = 0
        Me.LblEmailLbl.Text = "E-Mail :"
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(147, 123)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(103, 25)
        Me.ButOK.TabIndex = 1
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'LblEmail1
        '
        Me.LblEmail1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblEmail1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEmail1.ForeColor = System.Drawing.Color.Blue
        Me.LblEmail1.Location = New System.Drawing.Point(80, 39)
        Me.LblEmail1.Name = "LblEmail1"
        Me.LblEmail1.Size = New System.Drawing.Size(284, 16)
        Me.LblEmail1.TabIndex = 5
        Me.LblEmail1.Text = "dbget.author@mail.example"
        '
        'FrmSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 157)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.GrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSupport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contact Us..."
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents LblHomePage As System.Windows.Forms.Label
    Friend WithEvents LblEmail As System.Windows.Forms.Label
    Friend WithEvents LblHomePageLbl As System.Windows.Forms.Label
    Friend WithEvents LblEmailLbl As System.Windows.Forms.Label
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents LblHomePage1 As System.Windows.Forms.Label
    Friend WithEvents LblEmail1 As System.Windows.Forms.Label
End Class
End Namespace
