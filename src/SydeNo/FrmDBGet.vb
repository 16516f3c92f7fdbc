' Declares the shared state of one part of the main form. It holds Win32 entry points and message
' constants for edit, rich edit and list box controls, and three tiers of colour and font scheme
' fields: fixed defaults, current values and pending new values. It also keeps per-database-type
' connection settings (Sybase, Oracle, SQL Server, DB2), connection, command, reader and
' transaction objects typed As Object, worker thread handles, and the regular expressions and
' bookkeeping fields used by the SQL editor. No methods appear here. Every field is either
' initialised inline when the form object is constructed or left at its type default (Nothing,
' zero, False, Color.Empty) until other members of the partial class assign it.
Imports System.Threading
Imports System.Drawing.Text

Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Types

Imports System.Drawing.Printing
Imports System.Text
Imports System.Data.SqlClient

Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Receives the window's screen bounds into the structure passed ByRef; the handle is taken as
    ''' a 32-bit Integer.
    ''' </summary>
    Public Declare Function GetWindowRect Lib "user32" Alias "GetWindowRect" (ByVal hwnd As Integer, ByRef lpRect As System.Drawing.Rectangle) As Integer
    ''' <summary>
    ''' With SW_SHOW as nCmdShow, the window is activated and displayed at its current size and
    ''' position.
    ''' </summary>
    Private Declare Auto Function ShowWindow Lib "user32" Alias "ShowWindow" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    ''' <summary>
    ''' The structure is passed ByRef so the shell can read its fields and write results back into
    ''' the caller's copy.
    ''' </summary>
    Private Declare Function ShellExecuteEx Lib "shell32" (ByRef lpExecInfo As SHELLEXECUTEINFO) As Integer
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' No access modifier is given, so this class-level Const is Private by default.
    ''' </summary>
    Const SW_SHOW As Integer = 5
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Value 12 (hex C) contains the SEE_MASK_IDLIST bit (4), so the item ID list in the structure
    ''' is used when the verb is invoked.
    ''' </summary>
    Private Const SEE_MASK_INVOKEIDLIST As UInteger = 12
#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Given a window handle and an index, returns a 32-bit window attribute; the WS_VSCROLL and
    ''' WS_HSCROLL bits below are tested against the window style value this returns.
    ''' </summary>
    Public Declare Auto Function GetWindowLong Lib "user32" (ByVal hWnd As Integer,
    ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' Returns the thumb position of the scroll bar selected by nBar for the given window.
    ''' </summary>
    Private Declare Function GetScrollPos Lib "user32" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    ''' <summary>
    ''' Only one window can be locked at a time; passing 0 releases the lock and lets the window
    ''' repaint.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer
    ''' <summary>
    ''' Calls the ANSI SendMessage with every argument as a 32-bit Integer, suited to messages whose
    ''' wParam and lParam are plain numbers.
    ''' </summary>
    Private Declare Function SendMessageA Lib "user32" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Same entry point and the same Integer signature as SendMessageA, declared under a second
    ''' name.
    ''' </summary>
    Private Declare Function SendMessageByNum Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' The IntPtr lParam lets a pointer to unmanaged memory be passed, such as a CHARFORMAT2 block
    ''' for EM_SETCHARFORMAT, and the result comes back pointer-sized.
    ''' </summary>
    Private Declare Function SendMessageB Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    Private Const EM_LINEFROMCHAR As Long = &HC9
    ''' <summary>
    ''' Returns the character index at which a given zero-based line starts, or -1 when the line
    ''' number is past the end.
    ''' </summary>
    Private Const EM_LINEINDEX As Long = &HBB
    ''' <summary>
    ''' Returns the number of lines in the edit control; an empty control still reports 1.
    ''' </summary>
    Private Const EM_GETLINECOUNT As Int64 = 186
    Private Const EM_LINESCROLL As Int64 = 182

    ''' <summary>
    ''' Finds the first list box item that starts with the given text, ignoring case; wParam is the
    ''' index to search after, and -1 searches the whole list.
    ''' </summary>
    Const LB_FINDSTRING As Integer = &H18F
    ' The LB_FINDSTRING message searches
    ' The LB_FINDSTRINGEXACT message searches
    Private checkPrint As Integer
    ''' <summary>
    ''' Plain Integer, starting at 0.
    ''' </summary>
    Private mEvent As Integer
    Private gFormResize As Boolean
    Private gFormSplitterResize As Boolean
    Private pLocalTreeNode As TreeNode
    ''' <summary>
    ''' With wParam 0 the control stops repainting; it must be sent again with a nonzero wParam, or
    ''' the control stays visually frozen even though its content keeps changing.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11
    ''' <summary>
    ''' Base of the control-specific message range; the rich edit messages below are offsets from
    ''' it, for example EM_GETEVENTMASK is 1024 + 59 = 1083.
    ''' </summary>
    Private Const WM_USER As Integer = 1024
    ''' <summary>
    ''' Returns the rich edit control's current notification mask, so the mask can be restored after
    ''' a temporary change.
    ''' </summary>
    Private Const EM_GETEVENTMASK As Integer = 1083
    ''' <summary>
    ''' Sets the notification mask and returns the previous one; setting 0 stops change
    ''' notifications while text is formatted in code.
    ''' </summary>
    Private Const EM_SETEVENTMASK As Integer = 1093
    ''' <summary>
    ''' Style bit 0x00200000; a nonzero result from And-ing the window style with it means a
    ''' vertical scroll bar is present.
    ''' </summary>
    Private Const WS_VSCROLL As Integer = 2097152
    ''' <summary>
    ''' Style bit 0x00100000, the horizontal counterpart of WS_VSCROLL.
    ''' </summary>
    Private Const WS_HSCROLL As Integer = 1048576
    ''' <summary>
    ''' wParam is the start character index and lParam the end index of the selection to set.
    ''' </summary>
    Private Const EM_SETSEL As Integer = 177
    ''' <summary>
    ''' When both parameters are 0, the start is returned in the low word and the end in the high
    ''' word; a selection from 5 to 12 returns 12 * 65536 + 5 = 786437.
    ''' </summary>
    Private Const EM_GETSEL As Integer = 176
    ''' <summary>
    ''' Flag for EM_SETCHARFORMAT that applies the format only to the current selection.
    ''' </summary>
    Private Const SCF_SELECTION As Integer = 1
    ''' <summary>
    ''' lParam must point to a CHARFORMAT2 block in unmanaged memory, which is why the structures
    ''' below have matching IntPtr fields.
    ''' </summary>
    Private Const EM_SETCHARFORMAT As Integer = 1092
    ''' <summary>
    ''' Marks the background colour member of CHARFORMAT2 as valid, so the background is applied.
    ''' </summary>
    Private Const CFM_BACKCOLOR As Integer = 67108864
    ''' <summary>
    ''' Marks the text colour member as valid; only the attributes flagged in the mask change when
    ''' the format is applied.
    ''' </summary>
    Private Const CFM_COLOR As Long = 1073741824
    Public gGoToLineNumber As Integer
    ''' <summary>
    ''' Set to a grid so later formatting and paste code knows which grid's cells to work on.
    ''' </summary>
    Private GrdNum As System.Windows.Forms.DataGridView 'To use in formatting value in datagrid cell & pasting them
    Private GrdNumActive As System.Windows.Forms.DataGridView
    Private FirstIndex As Integer
    Private FirstLine As Integer
    ''' <summary>
    ''' Starts as Nothing, so string members cannot be used on it before the first assignment.
    ''' </summary>
    Private mLstColumnStr As String
    Private Pos As Point
    Private PosEnd As Point
    Private zPointInParent As Point
    Private zPointInMe As Point
    Private zParentInMe As Integer
    Private zPoint As Point
    ''' <summary>
    ''' The three reset arrays stay Nothing until assigned or ReDim'd, so they must be checked
    ''' before being indexed.
    ''' </summary>
    Private gReSETSybaseServerVariables() As String 'System
    Private gReSETSQLServerVariables() As String 'System
    Private gReSETDB2ServerVariables() As String 'System
    Private gFieldType As String
    Public gLineNumFontSync As Boolean
    Public gShowNumLabel As Boolean
    Public gShowLineNumbers As Boolean
    Public gSQLWordWrap As Boolean
    Public gSQLWordWrapSetting As Boolean
    Private gLineNumWidth As Byte
    ''' <summary>
    ''' Default scheme colours are fixed at construction; the matching gApp* fields below have no
    ''' initialiser and stay Color.Empty until assigned.
    ''' </summary>
    Public gDefAppSchemeGradientBeginColor As Color = Color.White
    Public gDefAppSchemeGradientEndColor As Color = Color.LightBlue
    Public gDefAppSchemeColor As Color = Color.LightSteelBlue
    Public gDefAppInfoViewColor As Color = Color.LightYellow
    Public gAppSchemeGradientBeginColor As Color
    Public gAppSchemeGradientEndColor As Color
    Private mAppSizeOrganizerColor As Color
    Public gAppSchemeColor As Color
    Public gAppInfoViewColor As Color
    ''' <summary>
    ''' gNew* fields form a third tier beside the defaults and current values, also Color.Empty
    ''' until assigned.
    ''' </summary>
    Public gNewAppSchemeGradientBeginColor As Color
    Public gNewAppSchemeGradientEndColor As Color
    Public gNewAppSchemeColor As Color
    Public gNewAppInfoViewColor As Color
    ''' <summary>
    ''' Created together with the form object, so it is never Nothing while the form exists.
    ''' </summary>
    Public TabDisplayNew As New MyTabDisplay
    Private mTabDisplayRowCount As Integer
    Private SCMainGrap As System.Drawing.Graphics
    Private OrganizerSF As New System.Drawing.StringFormat
    Private GBrush As System.Drawing.Drawing2D.LinearGradientBrush
    Private TabRec As Rectangle
    Private gBrush1 As System.Drawing.Drawing2D.LinearGradientBrush
    ''' <summary>
    ''' e1 and e2 share one declaration and are both Graphics, starting as Nothing.
    ''' </summary>
    Private e1, e2 As System.Drawing.Graphics
    Private arect1, arect2, arect3 As System.Drawing.Rectangle
    Private brect1, brect2, brect3 As System.Drawing.Rectangle
    Private gCurrentActiveRTxt As MyRichTextBox
    Private mOraDBMSOutputFound As Boolean
    Public gDBDictionary As Boolean
    Public gSchemaCompare As Boolean
    ''' <summary>
    ''' Each schema name is single-quoted and separated by commas with no enclosing parentheses, so
    ''' the text can be placed between the parentheses of an IN list without further quoting.
    ''' </summary>
    Public gOraUnwantedUsers As String = "'SYS','SYSTEM','OUTLN','DBSNMP','XDB','MDSYS','CTXSYS','ORDSYS','WMSYS','EXFSYS','OLAPSYS'"
    ''' <summary>
    ''' Same quoted, comma-separated form as gOraUnwantedUsers, listing DB2 schema names.
    ''' </summary>
    Public gDB2UnwantedUsers As String = "'SYSIBM','SYSCAT','SYSSTAT','SYSFUN','SYSPROC','SYSIBMADM','SYSTOOLS','NULLID','SQLJ','SYSPUBLIC','SYSIBMINTERNAL','SYSIBMTS'"
    Private gHighLiteSearchWord As Boolean
    Private TxtTempBox As New TextBox
    Private Clipboard_Str As String
    ''' <summary>
    ''' Matches a line holding only GO in any case, with optional spaces or tabs, between two
    ''' newlines; for example "\n go \n" in "select 1\n go \nselect 2". A GO on the first line, or
    ''' on the last line without a trailing newline, is not matched. In "\nGO\nGO\n" only the first
    ''' GO matches, because that match consumes the newline the second would need.
    ''' </summary>
    Private RegExParserSybaseSQL As New System.Text.RegularExpressions.Regex("\n[ \t]*GO[ \t]*\n", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Oracle counterpart of the GO pattern: a line holding only a slash, with optional spaces or
    ''' tabs, between newlines; it has no IgnoreCase because a slash has no case.
    ''' </summary>
    Private RegExParserOracle As New System.Text.RegularExpressions.Regex("\n[ \t]*/[ \t]*\n")
    Private RegExMainKeywords As New System.Text.RegularExpressions.Regex("[\w@#$]+")
    Private RegExMatchCol As System.Text.RegularExpressions.MatchCollection
    Private RegExMatchItem As System.Text.RegularExpressions.Match
    Private mRTxtOrigCurLine As String
    Private mRTxtCurLine As String
    Private mRTxtCurLineResetLength As Integer
    Private mRTxtCurLineTmp As String
    Private mRTxtCurLineKeyPreview As String
    Private pKeyPreviewCurPos As Integer
    Private mRTxtStartCharPos As Integer
    Private mRTxtCurSelStart As Integer
    Private mRTxtCurSelStartTmp As Integer
    Private mRTxtCurLineLCPos As Integer
    Private mRTxtCurLineSQPos As Integer
    Private mRTxtCurLineDQPos As Integer
    Private mRTxtCurLineMCsPos As Integer
    Private mRTxtCurLineMCePos As Integer
    Private mRTxtCurLineLowPos As Integer
    Private mRTXTCurStsTimeMsg As String
    Private mRTXTNextCharType As Byte
    Private mRTXTPrevCharType As Byte
    Private mRTXTNextLineCharType As Byte
    Private mRTXTCurCharType As Byte
    Private mRTXTLength As Integer
    Private mRTXTCurStartDateTime As Date
    Private mRTXTCurdTS As TimeSpan
    Private mRTXTNextCharFromColorJ As Integer
    Private mRTXTSelectionColortmp As System.Drawing.Color
    Private mRTxtOrigCurChar As String
    Private mRTxtSelNextLineStartPos As Integer
    Private mRTxtSelection As Boolean
    Private mRTxtEnterKeyWithMultiComment As Boolean
    Private gAppSchemeSingleQuoteColor As Color
    Private gAppSchemeDoubleQuoteColor As Color
    Private gAppSchemeSingleLineColor As Color
    Private gAppSchemeMultiLineColor As Color
    Private gAppSchemeSearchTextColor As Color
    Public gAppSchemeTextColor As Color
    Public gAppSchemeSQLBackColor As Color
    Public gAppSchemeSQLFont As Font
    Public gNewAppSchemeKeywordsColor As Color
    Public gNewAppSchemeSingleQuoteColor As Color
    Public gNewAppSchemeDoubleQuoteColor As Color
    Public gNewAppSchemeSingleLineColor As Color
    Public gNewAppSchemeMultiLineColor As Color
    Public gNewAppSchemeSearchTextColor As Color
    Public gNewAppSchemeTextColor As Color
    Public gNewAppSchemeSQLBackColor As Color
    Public gNewAppSchemeSQLFont As Font
    ''' <summary>
    ''' Text colour defaults for the editor; each has a gAppScheme* and gNewAppScheme* counterpart
    ''' declared above that starts as Color.Empty.
    ''' </summary>
    Public gDefAppSchemeKeywordsColor As Color = Color.Blue
    Public gDefAppSchemeSingleQuoteColor As Color = Color.Red
    Public gDefAppSchemeDoubleQuoteColor As Color = Color.Red
    Public gDefAppSchemeSingleLineColor As Color = Color.Green
    Public gDefAppSchemeMultiLineColor As Color = Color.Green
    Public gDefAppSchemeSearchTextColor As Color = Color.Yellow
    Public gDefAppSchemeTextColor As Color = Color.Black
    Public gDefAppSchemeSQLBackColor As Color = Color.White
    ''' <summary>
    ''' Constructed with the form object; a size of 10 is in points, the default unit of this Font
    ''' constructor.
    ''' </summary>
    Public gDefAppSchemeSQLFont As Font = New Font("Courier New", 10)
    ''' <summary>
    ''' The six CHARFORMAT2 fields pair one to one with the six IntPtr fields below; the IntPtr
    ''' fields start as IntPtr.Zero until memory is assigned to them.
    ''' </summary>
    Private mRTXTStructBlue As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructLCGreen As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructMCGreen As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructSQRed As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructDQRed As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructYellow As modDBGet_SubMain.CHARFORMAT2
    Private mRTXTStructBluePtr As IntPtr
    Private mRTXTStructLCGreenPtr As IntPtr
    Private mRTXTStructMCGreenPtr As IntPtr
    Private mRTXTStructSQRedPtr As IntPtr
    Private mRTXTStructDQRedPtr As IntPtr
    Private mRTXTStructYellowPtr As IntPtr
    Private mDBSearchLogged As Boolean
    Private mDataTransferLogged As Boolean
    Public gLogDBSearchResults As Boolean
    Private gTmpTypingstate As Boolean 'To hold current DBGet's typing state
    Private mAutoCompleteSelection As Boolean
    Private mSQLServerPrintMsgs As String
    Private mSybasePrintMsgs As String
    Public gIsExcelAvailable As Boolean
    Private gRTxtTyping As Boolean
    Private gCurSelectedSQLTabIndex As Integer
    Private gShowNewSQLTab As Boolean
    Private gNewSQLTabSelected As Boolean
    Private gCurSelectedResTabIndex As Integer
    Private gAppClosed As Boolean
    Private gAutoUpdErr As Boolean
    Private gAutoServerIniUpdErr As Boolean
    Public gAutomaticUpdateServerExePath As String
    Private gAutomaticUpdates As Boolean
    Public gAppThreadWaiting As Boolean
    Public gAppServerIniThreadWaiting As Boolean
    Public gConnected As Boolean
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection objects, created empty with the form; items in this type
    ''' are indexed from 1.
    ''' </summary>
    Public gMainConCol As New Collection
    Public gProcessMainConCol As New Collection
    Public gExportServer As String
    Public gExportDatabase As String
    Private mExractStatus As Boolean
    Private gExecNonQuery As Boolean
    ''' <summary>
    ''' Typed As Object, so member calls on these fields are resolved at run time against whatever
    ''' connection, command, reader or transaction object is stored in them.
    ''' </summary>
    Public mTransSourceCon As Object 'Sybase
    Public mTransTargetCon As Object 'Sybase
    Public mTransSourceCommand As Object 'Sybase
    Public mTransSourceReader As Object 'Sybase
    Public mTransSourceTransaction As Object 'SQL Server
    Public mTransTargetCommand As Object 'Sybase
    Public mTransTargetReader As Object 'Sybase
    Public mTransTargetTransaction As Object 'SQL Server
    Public mCon As Object 'Sybase
    Public mCommand As Object 'Sybase
    Public mReader As Object 'Sybase
    Public mIndexCommand As Object 'Used in Sybase transfer for Index
    Public mIndexReader As Object 'Used in Sybase transfer for Index
    Public mTransaction As Object 'SQL Server
    ''' <summary>
    ''' The three Thread fields are Nothing until a thread object is assigned, so they must be
    ''' checked before use.
    ''' </summary>
    Private RunCheckHomePageForUpdates As Thread
    Private RunSQLThread As Thread
    Private RunCheckServerIniUpdates As Thread
    Public mLocalCommand As Object
    Public mLocalReader As Object
    Private pQryError As Boolean
    Private pQryErrorMsg As String
    Private gForceCommitMode As Boolean
    Public gIsAutoCommitOn As Boolean
    Private mClosingMe As Boolean
    Private wWidth As Integer
    Private wHeight As Integer
    Private wTop As Integer
    Private wLeft As Integer
    Private gLineNumGridSelStart As Integer
    ''' <summary>
    ''' Placeholder tokens kept as literal text, including the angle brackets.
    ''' </summary>
    Public gHeadFoot_DDL_NAME As String = "<DDL_NAME>"
    Public gHeadFoot_SCHEMA_NAME As String = "<SCHEMA_NAME>"
    Public gAddDDLHeaderInScript As Boolean
    Public gDropTempTables As Boolean
    Public gResizeGridCols As Boolean
    Public gDDLHeaderOracleStrInScript As String
    Public gDDLFooterOracleStrInScript As String
    Public gDDLHeaderSybaseStrInScript As String
    Public gDDLFooterSybaseStrInScript As String
    Public gDDLHeaderSQLServStrInScript As String
    Public gDDLFooterSQLServStrInScript As String
    Public gIncludeOwnerInDDLExport As Boolean
    Public gOnlyVersion As Boolean
    Public mExtracting As Boolean
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string members such as Length can be
    ''' called before the first assignment; gSearchString and gQryPlanStmt below are set up the same
    ''' way.
    ''' </summary>
    Private mSelectedText As String = ""
    Private mRunningSQL As Boolean
    Public mPass As String
    Private mDefaultDB As String
    Private mLoginUser As String
    Public mUserName As String
    Public mPort As String
    ''' <summary>
    ''' A second set of credential and server fields parallel to mPass, mDefaultDB, mLoginUser,
    ''' mUserName and mPort above, kept separately so both sets can be held at once.
    ''' </summary>
    Public mTransConPass As String
    Private mTransConDefaultDB As String
    Private mTransConLoginUser As String
    Public mTransConUserName As String
    Public mTransConPort As String
    Public mTransConServType As String
    Public mTransConServerType As String
    Public mTransConServer As String
    Public mTransOraTNSName As String
    Public gConnectionString As String
    Public mConnectionServerType As String
    Private sSql As String
    Private mProcName As String
    Private mTranUserName As String
    Private mTranMode As String
    Public mOraTNSName As String
    Public mIncludeIndexes As Boolean
    Private mDDLOnClick As Boolean
    Private mReuseResults As Boolean
    Public mHighlightKeywords As Boolean
    Public mIncludeConstraints As Boolean
    Public mIncludeIDXinTbl As Boolean
    Public mIncludeConstraintsinTbl As Boolean
    Public mIncludeFncIndexes As Boolean
    Public mIncludeFncIndexesinTbl As Boolean
    Private mToggleClick As Boolean
    Private mToggleClickLoad As Boolean
    Private mCodeLoaded As Boolean
    Public gConType As String
    Public gCheckCount As Integer
    Private mCheckCount As Integer
    Public CmbServerRef As ComboBox
    Public CmbDatabaseRef As ComboBox
    ''' <summary>
    ''' These toolbar items, separators and combos exist as soon as the form object is constructed,
    ''' regardless of when they are added to any toolbar.
    ''' </summary>
    Private ToolSep1 As New ToolStripSeparator
    Private ToolSep2 As New ToolStripSeparator
    Private ToolSep3 As New ToolStripSeparator
    Private ToolSep4 As New ToolStripSeparator
    Private ToolSep5 As New ToolStripSeparator
    Private ToolSep6 As New ToolStripSeparator
    Private ToolSep7 As New ToolStripSeparator
    Private ToolSep8 As New ToolStripSeparator
    Private ToolSep9 As New ToolStripSeparator
    Private ToolSep10 As New ToolStripSeparator
    Private ToolSep11 As New ToolStripSeparator
    Private ToolSep12 As New ToolStripSeparator
    Private ButRun As New ToolStripButton
    Private ButCanRun As New ToolStripButton
    Private mCancelRun As Boolean
    Private ButShowDDL As New ToolStripButton
    Private ButCreateInsert As New ToolStripButton
    Private ButGenerateInsert As New ToolStripButton
    Private ButDBDictionary As New ToolStripButton
    Private ButSchemaCompare As New ToolStripButton
    Private ButTransfer As New ToolStripButton
    Private ButSelectFrom As New ToolStripButton
    Private ButCompile As New ToolStripButton
    Private ButExecProc As New ToolStripButton
    Private ButDBSearch As New ToolStripButton
    Private ButProcMon As New ToolStripButton
    Private ButQueryPlan As New ToolStripButton
    Private ButSQLP As New ToolStripButton
    Private ButColorScheme As New ToolStripButton
    Private ButConnectionString As New ToolStripButton
    Private ButExportImport As New ToolStripButton
    Private CmbCommit As New ToolStripComboBox
    Private ButXeLCompare As New ToolStripButton
    Private ButVisualDiff As New ToolStripButton
    Private ButAddSQL As New ToolStripButton
    Private ButOpenSQL As New ToolStripButton
    Private ButSaveSQL As New ToolStripButton
    Private ButPrint As New ToolStripButton
    Private ButER As New ToolStripButton
    Private ButFileSearch As New ToolStripButton
    Private ButCloseSQL As New ToolStripButton
    Private CmbServerNew As New clsImageCombo
    Private CmbDatabaseNew As New clsImageCombo
    Private gSeparator As String
    Private iToolPos As Integer
    Public gFolderPath As String
    ''' <summary>
    ''' One string field for each database object kind; all start as Nothing until assigned.
    ''' </summary>
    Public pTableExtn As String
    Public pPrimaryExtn As String
    Public pForeignExtn As String
    Public pUniqueExtn As String
    Public pChkConsExtn As String
    Public pDefaultExtn As String
    Public pRuleExtn As String
    Public pIndexExtn As String
    Public pTriggerExtn As String
    Public pViewExtn As String
    Public pProcedureExtn As String
    Public pFunctionExtn As String
    Public pSequenceExtn As String
    Public pSynonymExtn As String
    Public pPackageExtn As String
    Public pPackageBodyExtn As String
    Public mLastSelServerType As String
    Public mLastSelServer As String
    Private pLastSelServer As String
    Public mLastSelDB As String
    Private pLastSelDB As String
    Public mLastSelObjType As String
    Private pLastSelObjType As String
    Public gConfirmExport As Boolean
    Private ObjCreationDate As String
    Private mVersionChanged As Boolean
    Private ExtractMode As Integer
    Public ExportTypes As String
    Public gCancelExtract As Boolean
    ''' <summary>
    ''' Connection details are held in a separate field group for each server type, each with its
    ''' own ConnSaved flag.
    ''' </summary>
    Public gSybaseServerDisp As String
    Public gSybaseUser As String
    Public gSybaseDB As String
    Public gSybasePass As String
    Public gSybaseServer As String
    Public gSybaseServerVersion As String
    Public gConnSaved As Boolean
    Private gSavedType As String
    Public gOracleServerDisp As String
    Public gOracleUser As String
    Public gOracleDB As String
    Public gOraclePass As String
    Public gOracleServer As String
    Public gOracleServerVersion As String
    Public gOraConnSaved As Boolean
    Public gSQLHost As String
    Public gSQLDatasource As String
    Public gSQLPort As String
    Public gSQLDB As String
    Public gSQLUser As String
    Public gSQLPass As String
    Public gConstSQLServerVersion As String
    Public gSQLConnSaved As Boolean
    Public gDB2Host As String
    Public gDB2Database As String
    Public gDB2Port As String
    Public gDB2DB As String
    Public gDB2User As String
    Public gDB2Pass As String
    Public gDB2ServerVersion As String
    Public gDB2ConnSaved As Boolean
    Private gConnections() As String
    Public gObjTypeCounts As String
    Private mRunSQLStr() As String
    Private SQLTabCount As Integer
    Private SourceTabCount As Integer
    Private SQLExeTab As Integer
    Private gRTxtPaste As Boolean
    Private gRTxtPasteText As String
    Private gSQLLastSelectionStart As Integer
    Private gLastCharCount As Integer
    Private gNewCurLine As Integer
    Private gColorDConstant As Boolean
    Private gColorSConstant As Boolean
    Private gColorComment As Boolean
    Private gLineComment As Boolean
    Private gSelStart As Integer
    Private gKeyCode As Integer
    Private gUndo As Boolean
    Private gEnterKey As Boolean
    Private gShowListColumns As Boolean
    ''' <summary>
    ''' Both are Byte, so any value assigned must stay within 0 to 255.
    ''' </summary>
    Private gNoImageIndexStart As Byte = 25
    Private gImageCount As Byte = 21
    Private pTempReadMe As String
    ''' <summary>
    ''' A five-character delimiter; it can only split text correctly if the text between delimiters
    ''' never contains this sequence.
    ''' </summary>
    Public gObjectDelimiter As String = "<*|*>"
    Public gWordError As Boolean
    Public gExcelError As Boolean
    Public gExcelErrorMsg As String
    Private gCurrentSQLFile As String
    Private gSQLFileLoading As Boolean
    Private gSQLExecuting As Boolean
    Private gSQLFileSaved As Boolean
    Private gReloadServers As Boolean
    Private gProcMonRunning As Boolean
    Public gFindShown As Boolean
    Public gSearchString As String = ""
    Public gMatchCase As Boolean
    Public gMatchWholeWord As Boolean
    Public gDBSearchDB As String
    Public gDBSearchObj As String
    Public gDBSearchString As String
    Public gDBSearchMatchCase As Boolean
    Public gCancelSearch As Boolean
    Private iRows As Integer
    ''' <summary>
    ''' Declared without New, so both collections are Nothing until created elsewhere.
    ''' </summary>
    Private gRTxtUndoCol As Microsoft.VisualBasic.Collection
    Private gRTxtRedoCol As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Byte holding the default of 20; stays within 0 to 255.
    ''' </summary>
    Private gUndoRedoBufferCount As Byte = 20
    Private gShowQueryPlan As Boolean
    Private gQueryPlanStmtCount As Integer
    Private gQryPlanStmt As String = ""
    Private gShowStsBarinEditor As Boolean
    Private MeText As String '17-Sep-2009

End Class
End Namespace
