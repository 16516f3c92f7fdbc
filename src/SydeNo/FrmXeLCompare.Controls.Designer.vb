Namespace SydeNo
Partial Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    Friend WithEvents GrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents TxtXLFile2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtXLFile1 As System.Windows.Forms.TextBox
    Friend WithEvents ButDataMaps As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButOpenXL2 As System.Windows.Forms.Button
    Friend WithEvents ButOpenXL1 As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButCompare As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StsBar As System.Windows.Forms.StatusBar
    Friend WithEvents StsBarPnl1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents LblDataMap As System.Windows.Forms.Label
    Friend WithEvents CmbDataMap As System.Windows.Forms.ComboBox
    Friend WithEvents GrpDataMap As System.Windows.Forms.GroupBox
    Friend WithEvents TVDataMap As System.Windows.Forms.TreeView
    Friend WithEvents GrpSection1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTerminateString1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRowsToSkip1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtEndColumn1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtStartColumn1 As System.Windows.Forms.TextBox
    Friend WithEvents LblTerminateString1 As System.Windows.Forms.Label
    Friend WithEvents LblRowsToSkip1 As System.Windows.Forms.Label
    Friend WithEvents LblEndColumn1 As System.Windows.Forms.Label
    Friend WithEvents LblStartColumn1 As System.Windows.Forms.Label
    Friend WithEvents LblSheet As System.Windows.Forms.Label
    Friend WithEvents CmbSheet As System.Windows.Forms.ComboBox
    Friend WithEvents MnuDataMap As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuDMAddNewMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDMAddNewSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDMAddNewSection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDMDelMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDMDelSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDMDelSection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtMaxRowsToCheck1 As System.Windows.Forms.TextBox
    Friend WithEvents LblMaxRowCheck1 As System.Windows.Forms.Label
    Friend WithEvents ChkDirectRowCompare As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCheckUntilMaxRows As System.Windows.Forms.CheckBox
    Friend WithEvents LblList As System.Windows.Forms.Label
    Friend WithEvents ButCompareList As System.Windows.Forms.Button
    Friend WithEvents TxtCompareList As System.Windows.Forms.TextBox
    Friend WithEvents ChkCompareList As System.Windows.Forms.CheckBox
    Friend WithEvents StsBarPnl2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ChkIgnoreSectionCompare As System.Windows.Forms.CheckBox
    Friend WithEvents LblOpenTemplateFile As System.Windows.Forms.Label
End Class
End Namespace
