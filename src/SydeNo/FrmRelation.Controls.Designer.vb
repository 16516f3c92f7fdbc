Namespace SydeNo
Partial Class FrmRelation
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelER As System.Windows.Forms.Panel
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolERTools As System.Windows.Forms.ToolStrip
    Friend WithEvents MainSplitContain As System.Windows.Forms.SplitContainer
    Friend WithEvents TabTables As System.Windows.Forms.TabControl
    Friend WithEvents TabTbls As System.Windows.Forms.TabPage
    Friend WithEvents TreeTables As System.Windows.Forms.TreeView
    Friend WithEvents ERSplitContain As System.Windows.Forms.SplitContainer
    Friend WithEvents TabTools As System.Windows.Forms.TabControl
    Friend WithEvents TabRelationships As System.Windows.Forms.TabPage
    Friend WithEvents MnuER As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents MnuPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents MnuPrintSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPrev As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolERLinks As System.Windows.Forms.ToolStrip
    Friend WithEvents ButManyToMany As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButAddTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButDefaultCursor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButOneToOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButOneToMany As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPreview As System.Windows.Forms.TabPage
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend WithEvents PnlERPreview As System.Windows.Forms.Panel
    Friend WithEvents ButIconize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblTableLookup As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbTableLookup As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ConMnuTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMnuAddTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButERFromDB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
