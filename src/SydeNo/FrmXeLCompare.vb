' Holds the state of a Windows form that compares Excel worksheet data between two sides. Paired
' input controls describe each side (sheet, section, start row, key column, column span, rows to
' skip, terminating string, maximum rows to check), and a numeric group offers rounding, tolerance
' and difference options. Fields keep three independent sets of Excel interop objects, text and
' binary settings-file readers and writers, two log writers, and the flags and row bounds a
' comparison run updates. The constructor builds the controls, and Dispose releases the designer's
' component container before the base form.
Option Strict Off
Option Explicit On
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Threading
Imports Microsoft.Office.Interop

Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents, so any method with a Handles clause on it is wired to
    ''' that control's events automatically. Names ending in 1 or 2 come in pairs, one for each side
    ''' of the comparison.
    ''' </summary>
    Friend WithEvents GrpButtons As System.Windows.Forms.GroupBox
    Friend WithEvents ButHelp As System.Windows.Forms.Button
    Friend WithEvents ButHide As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButReset As System.Windows.Forms.Button
    Friend WithEvents ButExport As System.Windows.Forms.Button
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents ButSaveTree As System.Windows.Forms.Button
    Friend WithEvents MnuDMRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrpSection2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMaxRowsToCheck2 As System.Windows.Forms.TextBox
    Friend WithEvents LblMaxRowCheck2 As System.Windows.Forms.Label
    Friend WithEvents TxtTerminateString2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtRowsToSkip2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtEndColumn2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtStartColumn2 As System.Windows.Forms.TextBox
    Friend WithEvents LblTerminateString2 As System.Windows.Forms.Label
    Friend WithEvents LblRowsToSkip2 As System.Windows.Forms.Label
    Friend WithEvents LblEndColumn2 As System.Windows.Forms.Label
    Friend WithEvents LblStartColumn2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GrpSectionMain As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSheetName1 As System.Windows.Forms.TextBox
    Friend WithEvents LblSheetName1 As System.Windows.Forms.Label
    Friend WithEvents TxtSectionName1 As System.Windows.Forms.TextBox
    Friend WithEvents LblSectionName1 As System.Windows.Forms.Label
    Friend WithEvents TxtSectionName2 As System.Windows.Forms.TextBox
    Friend WithEvents LblSectionName2 As System.Windows.Forms.Label
    Friend WithEvents TxtSheetName2 As System.Windows.Forms.TextBox
    Friend WithEvents LblSheetName2 As System.Windows.Forms.Label
    Friend WithEvents TxtStartRow1 As System.Windows.Forms.TextBox
    Friend WithEvents LblStartRow1 As System.Windows.Forms.Label
    Friend WithEvents TxtStartRow2 As System.Windows.Forms.TextBox
    Friend WithEvents LblStartRow2 As System.Windows.Forms.Label
    Friend WithEvents LblWarning As System.Windows.Forms.Label
    Friend WithEvents ChkCopySection As System.Windows.Forms.CheckBox
    Friend WithEvents TxtKeyColumn1 As System.Windows.Forms.TextBox
    Friend WithEvents LblKeyColumn1 As System.Windows.Forms.Label
    Friend WithEvents TxtKeyColumn2 As System.Windows.Forms.TextBox
    Friend WithEvents LblKeyColumn2 As System.Windows.Forms.Label
    Friend WithEvents ChkLogDiff As System.Windows.Forms.CheckBox
    Friend WithEvents GrpNumeric As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPrecision As System.Windows.Forms.TextBox
    Friend WithEvents LblPrec As System.Windows.Forms.Label
    Friend WithEvents TxtTolerance As System.Windows.Forms.TextBox
    Friend WithEvents TxtDifference As System.Windows.Forms.TextBox
    Friend WithEvents ChkDifference As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTolerance As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRound As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Binds the ANSI entry point of the user32 SendMessage call. Window handle, wParam and lParam
    ''' are passed as IntPtr so the declaration fits both 32- and 64-bit processes.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, _
        ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Each of these paths starts empty and holds nothing usable until some method assigns it.
    ''' </summary>
    Private gXeLLogFilePath As String = ""
    Private gXeLLogFileMissingSecPath As String = ""
    Private gXeLBinIniFilePath As String = ""
    ''' <summary>
    ''' Despite its name, this field holds a settings file name rather than a bare version value.
    ''' </summary>
    Private gXeLIniVersion As String = "XeLCompareBin1.3b.ini"
    ''' <summary>
    ''' Instance field initializers run inside New before the constructor body, so gAppTempPath must
    ''' already be set when the form is created. Otherwise this path is built from whatever value it
    ''' holds at that moment.
    ''' </summary>
    Private gXeLTemplateFile As String = gAppTempPath & "XeLCompare_List_Temp.xlsx"
    Private mMaxCheckRowCount As Integer = 1250
    ''' <summary>
    ''' Excel rows are numbered from 1, so -1 cannot be confused with a real start row on either
    ''' side.
    ''' </summary>
    Private mLStartRow As Integer = -1
    Private mRStartRow As Integer = -1
    Private mSectionDelimit As String = "<#:#>"
    Private mXLSectionDelimit As String = "~|\@#"
    Private mXLFieldDelimit As String = "^"
    Private mAlphaCount As Byte = 26
    Private mAlphaAscii As Byte = 64
    Private mSetCurNode As Boolean = False
    Private mPrevTreeNode As TreeNode = Nothing
    ''' <summary>
    ''' There are three separate Application/Workbook/Worksheet/Range sets, numbered 0 to 2. Each
    ''' reference is a COM object held in a form field, so it stays referenced for as long as the
    ''' form keeps it, not just during one method.
    ''' </summary>
    Private XLApp0 As Excel.Application = Nothing
    Private XLWrkBook0 As Excel.Workbook = Nothing
    Private XLWrkSheet0 As Excel.Worksheet = Nothing
    Private XLRange0 As Excel.Range = Nothing
    Private XLApp1 As Excel.Application = Nothing
    Private XLWrkBook1 As Excel.Workbook = Nothing
    Private XLWrkSheet1 As Excel.Worksheet = Nothing
    Private XLRange1 As Excel.Range = Nothing
    Private XLApp2 As Excel.Application = Nothing
    Private XLWrkBook2 As Excel.Workbook = Nothing
    Private XLWrkSheet2 As Excel.Worksheet = Nothing
    Private XLRange2 As Excel.Range = Nothing
    Private mDefaultLoad As Boolean = False
    ''' <summary>
    ''' The thread object is only declared here. It is Nothing until a method creates and starts it.
    ''' </summary>
    Private RunCheckUpdates As Thread ' System.Threading.Thread
    Private gAutomaticUpdates As Boolean = True
    Private gAppThreadWaiting As Boolean = False
    Private gAppClosed As Boolean = False
    Private gExeName As String = "XeLCompare.exe"
    Private gAutomaticUpdateServerExePath1 As String = "P:\Development\XeLCompare"
    Private gAutomaticUpdateServerExePath2 As String = "\\fileserver.example\Apps$\Share20\Development\XeLCompare"
    Private gAutomaticUpdateServerExePath3 As String = "X:\XeLCompare"
    Private gAutomaticUpdateServerExePath4 As String = "\\fileserver.example\Apps$\Share21\Tech\Shared\Exchange\XeLCompare"

    Private mHighliteFullRow As Boolean = False
    ''' <summary>
    ''' All three numeric thresholds default to 0.001. They correspond to the precision, tolerance
    ''' and difference boxes in the numeric group.
    ''' </summary>
    Private mPrecision As Double = 0.001
    Private mTolerance As Double = 0.001
    Private mDifference As Double = 0.001
    Private mComparing As Boolean = False
    Private mCancel As Boolean = False
    Private mCancelExited As Boolean = False
    Private mLeftEndRow As Integer = 0
    Private mRightEndRow As Integer = 0
    Private mSettingParameters As Boolean = False
    Private iErrStatus As Boolean = False
    ''' <summary>
    ''' The bounds (3, 0) give indices 0..3 by 0..0, which is four rows and one column. ReDim
    ''' Preserve can only resize the last dimension, so the column count is the only one that can
    ''' grow while keeping existing data.
    ''' </summary>
    Private XLCompareList(,) As String = New String(3, 0) {}

    Private mMapNode As TreeNode = Nothing
    Private mSheetNode As TreeNode = Nothing
    Private mSectionNode As TreeNode = Nothing
    ''' <summary>
    ''' Text and binary settings access share the single FileStream field, so only one open stream
    ''' can be tracked at a time.
    ''' </summary>
    Private mIniReader As StreamReader = Nothing
    Private mIniWriter As StreamWriter = Nothing
    Private mIniStream As FileStream = Nothing
    Private mBinIniWriter As BinaryWriter = Nothing
    Private mBinIniReader As BinaryReader = Nothing
    Private mBinTreeMapString As String = ""
    ''' <summary>
    ''' Logging of differences defaults to off, but logging of missing sections defaults to on. Each
    ''' log has its own stream and writer pair.
    ''' </summary>
    Private mLogDiff As Boolean = False
    Private mLogDiffMissingSec As Boolean = True
    Private mLogWriter As StreamWriter = Nothing
    Private mLogStream As FileStream = Nothing
    Private mLogWriterMissingSec As StreamWriter = Nothing
    Private mLogStreamMissingSec As FileStream = Nothing

    ''' <summary>
    ''' These list boxes and the two arrays below are not created here. Each stays Nothing until
    ''' assigned.
    ''' </summary>
    Private gLeftListBox As ListBox
    Private gRightListBox As ListBox

    Private gLeftArr(,) As String
    Private gRightArr(,) As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is only disposed on an explicit Dispose call (disposing True),
        ' not during finalization. The base call still runs in both cases so the form's own
        ' resources are released.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
