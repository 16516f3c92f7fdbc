' Defines the designer half of a Windows Forms dialog for editing relationships between tables. It
' declares toolbar items, source and target combo boxes and grids, and a layout tab with a picture
' box. It also declares native calls for window messages, bit-block copies and pixel reads, plus
' many private fields for drawing link lines, dragging and resizing grids, printing pages, and
' holding relationship collections. The constructor builds the controls through
' InitializeComponent before any field is used by handlers. Dispose then frees the designer's
' component container.
#Region "IMPORTS"
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports VelraVo
Imports MivaRenApi
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.Math
#End Region

Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handler methods attach through Handles clauses, and
    ''' assigning a different control to one of these fields moves those handlers to the new
    ''' instance automatically.
    ''' </summary>
    Friend WithEvents CmbSchema As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents LblSchema As System.Windows.Forms.ToolStripLabel
    Friend WithEvents LblTblCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ConMnuPanel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbTarget As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents GrdSourceToTarget As System.Windows.Forms.DataGridView
    Friend WithEvents GrdTarget As System.Windows.Forms.DataGridView
    Friend WithEvents GrdSource As System.Windows.Forms.DataGridView
    Friend WithEvents GrpRelationships As System.Windows.Forms.GroupBox
    Friend WithEvents CmbMainTarget As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMainSource As System.Windows.Forms.ComboBox
    Friend WithEvents PnlTools As System.Windows.Forms.Panel
    Friend WithEvents LblSource As System.Windows.Forms.Label
    Friend WithEvents LblTarget As System.Windows.Forms.Label
    Friend WithEvents ButSimple As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButResetRelation As System.Windows.Forms.Button
    Friend WithEvents ButSaveRelation As System.Windows.Forms.Button
    Friend WithEvents ButValidateAll As System.Windows.Forms.Button
    Friend WithEvents CmbForeignKey As System.Windows.Forms.ComboBox
    Friend WithEvents LblFKName As System.Windows.Forms.Label
    Friend WithEvents ButGenerateDDL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButValidateAllRel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButDeleteRelation As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButFullName As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButShortName As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabLayout As System.Windows.Forms.TabPage
    Friend WithEvents PnlLayout As System.Windows.Forms.Panel
    Friend WithEvents PicLayout As System.Windows.Forms.PictureBox
    Friend WithEvents ButERNotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButETLNotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButShowRowLinks As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButShawdowDrag As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblPrimaryColor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents LblUniqueColor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents LblForeignColor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator

#Region "DECLARATIONS"

    ''' <summary>
    ''' CharSet.Auto makes the runtime pick the wide-character entry point on Unicode Windows;
    ''' lParam is passed as a plain Integer, so only values that fit in 32 bits reach the window.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
       Private Shared Function SendMessage(ByVal handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' The raster-operation argument dwRop selects how source and destination pixels combine, and
    ''' both device contexts must stay valid for the whole call.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint:="BitBlt")> _
       Public Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long
    End Function

    ''' <summary>
    ''' GetPixel returns a COLORREF, and any device context taken with GetDC has to be handed back
    ''' through ReleaseDC with the same window handle, or the system's shared DC pool leaks.
    ''' </summary>
    Private Declare Function GetPixel Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal nXPos As Integer, ByVal nYPos As Integer) As UInteger
    Private Declare Function GetDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' WM_PRINT asks a window to paint itself into a device context passed as wParam, which lets
    ''' hidden or scrolled content be captured rather than only what is on screen.
    ''' </summary>
    Private Const WM_PRINT As Integer = &H317
    ''' <summary>
    ''' Class-level Dim fields are Private, so all of these are reachable only from code inside this
    ''' form.
    ''' </summary>
    Dim memoryImage As Bitmap
    Dim PrintImage As Image
    Dim PreviewImage As Image

    Dim GridMovingRect As Rectangle
    Dim GridOldRect As Rectangle
    Dim mERNotation As Boolean = True
    Dim mShowRowLinks As Boolean = True
    Dim mShadowDrag As Boolean = True
    Dim m_BufferBitmap As Bitmap
    Dim m_BufferGraphics As Graphics
    Dim ToolRec As Rectangle
    Dim MainRect As RectangleF

    Dim Stssbp As StatusBarPanel
    Dim Stssf As New StringFormat()
    Dim StsBrushColor As Brush = Brushes.Blue

    Dim mRelationshipDirty As Boolean = False
    Dim mRelationshipValidating As Boolean = False

    Private LstObjectNames As New ListBox

    'For printing
    Private _PageWidth As Integer
    Private _PageHeight As Integer
    Private _PagesWide As Integer
    Private _PagesTall As Integer
    ''' <summary>
    ''' New Rectangle(0) {} gives an upper bound of 0, so each array starts with one default
    ''' rectangle rather than being empty.
    ''' </summary>
    Private _pageRectangles() As Rectangle = New Rectangle(0) {}
    Private _PreviewpageRectangles() As Rectangle = New Rectangle(0) {}
    ''' <summary>
    ''' Approximates pi to five decimals; being an untyped constant, its type follows from the
    ''' literal.
    ''' </summary>
    Const PiE = 3.14159

    Dim mArrowHeadLength As Integer = 10
    Dim mLink As Boolean = False
    Dim mLinkMouseDown As Boolean = False
    Dim mLinkDestTblGrd As Control = Nothing
    Dim mCurSchemaName As String = ""
    Dim mSettingRelationDropDown As Boolean = False

    ' Transient Label Objects
    Dim LblPreviewCursor As New ClsTransLabel
    Dim LblLayoutCursor As New ClsTransLabel

    Dim CheckPrint As Integer
    Dim mPrintingPanelImage As Boolean = False

    Dim mDefaultTblGrdHeight As Integer = 25
    Dim mDefaultTblGrdFullHeight As Integer = 21
    Dim mTreeNodeDrag As Boolean = False

    Dim mMaxAutoPlacementReached As Boolean = False
    Dim mERConnectionServerType As String
    Dim mEROraUnwantedUsers As String
    Dim mERDB2UnwantedUsers As String
    Dim mERLastSelServerType As String

    Dim isGridSelected As Boolean = False
    Dim mGridSelected As DataGridView = Nothing
    Dim isLinkLineSelected As Boolean = False

    ' Line click link
    Dim mLinkDblClkSrcGrd As DataGridView
    Dim mLinkDblClkTgtGrd As DataGridView
    Dim mLinkRelationship As RELATIONSHIP
    ''' <summary>
    ''' Both lists are created with the form, so they start empty and are never Nothing unless
    ''' reassigned.
    ''' </summary>
    Dim mLinkDblClkSrcCols As New List(Of String)
    Dim mLinkDblClkTgtCols As New List(Of String)
    Dim mDropDownChange As Boolean = False

    'Tab page style for table and rltp
    Dim TabRec As Rectangle
    Dim TabClr As Color
    Dim Tabsf As New StringFormat

    Dim mDBName As String = ""

    ''' <summary>
    ''' Default colours for marking primary, foreign and unique key columns, matching the three
    ''' colour labels declared for the toolbar.
    ''' </summary>
    Dim mPrimaryColor As Color = Color.Red
    Dim mForeignColor As Color = Color.Purple
    Dim mUniqueColor As Color = Color.Blue

    Dim gchDC As IntPtr
    Dim GrdColor As Color
    Dim mAppSchemeColor As Color
    Dim mAppSchemeGradientBeginColor As Color
    Dim GBrush As LinearGradientBrush
    ''' <summary>
    ''' Assigning Nothing to a Color structure stores its default value, Color.Empty, not a null
    ''' reference, so comparisons against Nothing test for that empty colour.
    ''' </summary>
    Dim mAppSchemeGradientEndColor As Color = Nothing
    Dim mAppInfoViewColor As Color = Nothing
    Dim GrdSelectionColor As Color = Color.LightGreen
    Dim gcpColor As Color
    Dim gcpLineSel As Color = Color.Red
    Dim gcpLineUnSel As Color = Color.Blue
    Dim gcpRedColor As Color = Color.Red

    'declare variables used to return results from the GetPixel function.
    Dim gclngColor As UInteger
    Dim gclngRed As Long
    Dim gclngGreen As Long
    Dim gclngBlue As Long

    Dim pFound As Boolean = False
    Dim pI As Integer = 0
    Dim pSourceGrid As DataGridView = Nothing
    Dim pTargetGrid As DataGridView = Nothing

    Dim pLocalMousePosition As Point
    Dim pSourceMousePosition As Point

    Dim p_X1 As Integer = 0
    Dim p_Y1 As Integer = 0
    Dim p_X2 As Integer = 0
    Dim p_Y2 As Integer = 0

    Dim PanelERMaxHeight As Integer = 0
    Dim PanelERMaxWidth As Integer = 0

    Dim pPen As New System.Drawing.Pen(Color.Gray, 1)
    Dim pLinePen As New System.Drawing.Pen(Color.Gray, 1)

    Dim pEntryPen As New System.Drawing.Pen(Color.Gray, 1)
    Dim pExitPen As New System.Drawing.Pen(Color.Gray, 5)
    Dim pRowColor As Color = Color.Gray
    ''' <summary>
    ''' Field initializers run in declaration order, so pRowColor is already Gray when these three
    ''' pens are built; declaring the pens above it would give them the default Color value instead.
    ''' </summary>
    Dim pRowEntryPen As New System.Drawing.Pen(pRowColor, 1)
    Dim pRowExitPen As New System.Drawing.Pen(pRowColor, 5)
    Dim pRowPen As New System.Drawing.Pen(pRowColor, 1)

    'Drawing link arrow declarations
    Dim mLblCursorMDown As Boolean
    ''' <summary>
    ''' An arrow cap three units wide and three units tall, with the third argument filling the
    ''' head.
    ''' </summary>
    Dim mArrow_Cap As New Drawing2D.AdjustableArrowCap(3, 3, True)
    Dim mLine_Path As New GraphicsPath
    Dim mLine_Cap As CustomLineCap
    Dim mNo_Cap As CustomLineCap
    Dim mCurLink As RELATIONSHIP
    Dim mTmpLink As RELATIONSHIP
    ''' <summary>
    ''' These are Visual Basic Collection objects, which index from 1, not 0; mSubRelationCol,
    ''' mTargetTblCol and mTblCol stay Nothing until assigned.
    ''' </summary>
    Dim mMainRelationCol As New Collection
    Dim mSubRelationCol As Collection
    Dim mSourceTblCol As New Collection
    Dim mTargetTblCol As Collection
    Dim mTblCol As Collection
    Dim m_X1 As Integer
    Dim m_Y1 As Integer
    Dim m_X2 As Integer
    Dim m_Y2 As Integer
    Dim mLineStartX As Integer
    Dim mLineStartY As Integer
    Dim mLineEndtX As Integer
    Dim mLineEndY As Integer
    'Drawing link arrow end

    Dim mGrdLeftResize As Boolean = False
    Dim mGrdRightResize As Boolean = False
    Dim mGrdDownResize As Boolean = False
    Dim mGrdMouseDown As Boolean = False
    Dim mCurPosX As Integer = 0
    Dim mCurPosY As Integer = 0
    Dim mPreviewCurPosX As Integer = 0
    Dim mPreviewCurPosY As Integer = 0

    ''' <summary>
    ''' mDeleteAll, mWorking, mScrolling and mCancel are plain flags with no locking, so they are
    ''' only consistent when read and written on the UI thread.
    ''' </summary>
    Dim mDeleteAll As Boolean = False

    Dim mWorking As Boolean = False
    Dim mScrolling As Boolean = False

    Dim mCancel As Boolean = False

    ' Auto placement

    Dim TblCount As Integer = 0

#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents controls above are Nothing until
    ''' it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not during finalization when
        ' managed objects may already be gone; the base call runs in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
