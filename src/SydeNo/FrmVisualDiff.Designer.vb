Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVisualDiff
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButOpenFile = New System.Windows.Forms.Button()
        Me.ButPrevDiff = New System.Windows.Forms.Button()
        Me.ButNextDiff = New System.Windows.Forms.Button()
        Me.TblFiles = New System.Windows.Forms.TableLayoutPanel()
        Me.LblFile1 = New System.Windows.Forms.Label()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.GrdFile1 = New System.Windows.Forms.DataGridView()
        Me.ColFile1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrdFile2 = New System.Windows.Forms.DataGridView()
        Me.ColFile2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StsBar = New System.Windows.Forms.StatusBar()
        Me.StsBarPnl1 = New System.Windows.Forms.StatusBarPanel()
        Me.TblFiles.SuspendLayout()
        CType(Me.GrdFile1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdFile2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButOpenFile
        '
        Me.ButOpenFile.Location = New System.Drawing.Point(6, 5)
        Me.ButOpenFile.Name = "ButOpenFile"
        Me.ButOpenFile.Size = New System.Drawing.Size(85, 25)
        Me.ButOpenFile.TabIndex = 0
        Me.ButOpenFile.Text = "&Open..."
        Me.ButOpenFile.UseVisualStyleBackColor = True
        '
        'ButPrevDiff
        '
        Me.ButPrevDiff.Location = New System.Drawing.Point(97, 5)
        Me.ButPrevDiff.Name = "ButPrevDiff"
        Me.ButPrevDiff.Size = New System.Drawing.Size(85, 25)
        Me.ButPrevDiff.TabIndex = 1
        Me.ButPrevDiff.Text = "&Previous"
        Me.ButPrevDiff.UseVisualStyleBackColor = True
        '
        'ButNextDiff
        '
        Me.ButNextDiff.Location = New System.Drawing.Point(188, 5)
        Me.ButNextDiff.Name = "ButNextDiff"
        Me.ButNextDiff.Size = New System.Drawing.Size(85, 25)
        Me.ButNextDiff.TabIndex = 2
        Me.ButNextDiff.Text = "&Next"
        Me.ButNextDiff.UseVisualStyleBackColor = True
        '
        'TblFiles
        '
        Me.TblFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblFiles.ColumnCount = 2
        Me.TblFiles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TblFiles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TblFiles.Controls.Add(Me.LblFile1, 0, 0)
        Me.TblFiles.Controls.Add(Me.LblFile2, 1, 0)
        Me.TblFiles.Controls.Add(Me.GrdFile1, 0, 1)
        Me.TblFiles.Controls.Add(Me.GrdFile2, 1, 1)
        Me.TblFiles.Location = New System.Drawing.Point(3, 35)
        Me.TblFiles.Name = "TblFiles"
        Me.TblFiles.RowCount = 2
        Me.TblFiles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TblFiles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblFiles.Size = New System.Drawing.Size(894, 500)
        Me.TblFiles.TabIndex = 3
        '
        'LblFile1
        '
        Me.LblFile1.AutoEllipsis = True
        Me.LblFile1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFile1.ForeColor = System.Drawing.Color.Green
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.TabIndex = 0
        Me.LblFile1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblFile2
        '
        Me.LblFile2.AutoEllipsis = True
        Me.LblFile2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblFile2.ForeColor = System.Drawing.Color.Purple
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.TabIndex = 1
        Me.LblFile2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrdFile1
        '
        Me.GrdFile1.AllowUserToAddRows = False
        Me.GrdFile1.AllowUserToDeleteRows = False
        Me.GrdFile1.AllowUserToResizeRows = False
        Me.GrdFile1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GrdFile1.ColumnHeadersVisible = False
        Me.GrdFile1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColFile1})
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdFile1.DefaultCellStyle = DataGridViewCellStyle1
        Me.GrdFile1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdFile1.MultiSelect = False
        Me.GrdFile1.Name = "GrdFile1"
        Me.GrdFile1.ReadOnly = True
        Me.GrdFile1.RowHeadersVisible = False
        Me.GrdFile1.RowTemplate.Height = 18
        Me.GrdFile1.RowTemplate.ReadOnly = True
        Me.GrdFile1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdFile1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrdFile1.TabIndex = 2
        '
        'ColFile1
        '
        Me.ColFile1.MinimumWidth = 430
        Me.ColFile1.Name = "ColFile1"
        Me.ColFile1.ReadOnly = True
        Me.ColFile1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColFile1.Width = 430
        '
        'GrdFile2
        '
        Me.GrdFile2.AllowUserToAddRows = False
        Me.GrdFile2.AllowUserToDeleteRows = False
        Me.GrdFile2.AllowUserToResizeRows = False
        Me.GrdFile2.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GrdFile2.ColumnHeadersVisible = False
        Me.GrdFile2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColFile2})
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdFile2.DefaultCellStyle = DataGridViewCellStyle2
        Me.GrdFile2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdFile2.MultiSelect = False
        Me.GrdFile2.Name = "GrdFile2"
        Me.GrdFile2.ReadOnly = True
        Me.GrdFile2.RowHeadersVisible = False
        Me.GrdFile2.RowTemplate.Height = 18
        Me.GrdFile2.RowTemplate.ReadOnly = True
        Me.GrdFile2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdFile2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrdFile2.TabIndex = 3
        '
        'ColFile2
        '
        Me.ColFile2.MinimumWidth = 430
        Me.ColFile2.Name = "ColFile2"
        Me.ColFile2.ReadOnly = True
        Me.ColFile2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColFile2.Width = 430
        '
        'StsBar
        '
        Me.StsBar.Location = New System.Drawing.Point(0, 539)
        Me.StsBar.Name = "StsBar"
        Me.StsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StsBarPnl1})
        Me.StsBar.ShowPanels = True
        Me.StsBar.Size = New System.Drawing.Size(900, 21)
        Me.StsBar.SizingGrip = False
        Me.StsBar.TabIndex = 4
        '
        'StsBarPnl1
        '
        Me.StsBarPnl1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StsBarPnl1.Name = "StsBarPnl1"
        Me.StsBarPnl1.Text = "Ready"
        Me.StsBarPnl1.Width = 900
        '
        'FrmVisualDiff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.TblFiles)
        Me.Controls.Add(Me.ButNextDiff)
        Me.Controls.Add(Me.ButPrevDiff)
        Me.Controls.Add(Me.ButOpenFile)
        Me.Controls.Add(Me.StsBar)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "FrmVisualDiff"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visual Diff"
        Me.TblFiles.ResumeLayout(False)
        CType(Me.GrdFile1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdFile2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StsBarPnl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButOpenFile As System.Windows.Forms.Button
    Friend WithEvents ButPrevDiff As System.Windows.Forms.Button
    Friend WithEvents ButNextDiff As System.Windows.Forms.Button
    Friend WithEvents TblFiles As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LblFile1 As System.Windows.Forms.Label
    Friend WithEvents LblFile2 As System.Windows.Forms.Label
    Friend WithEvents GrdFile1 As System.Windows.Forms.DataGridView
    Friend WithEvents ColFile1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrdFile2 As System.Windows.Forms.DataGridView
    Friend WithEvents ColFile2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
End Class
End Namespace
