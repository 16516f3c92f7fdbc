' Holds the application's shared state and startup sequence. Main resolves log, temp and key-file
' paths into the module's global fields, then uses a named Mutex to allow only one running
' instance. It starts background threads that look for a shortcut and load server lists, shows the
' About and main forms modally, and on close writes connection settings back and exports them. The
' date and folder helpers build timestamped names. GetAccBaselineFolder must run before
' GetRevisionFolder, because both read gDBGetServer and gDBGetDatabase.
Imports System.IO
Imports System.Threading
Imports System.Data.Odbc

Namespace DBGet
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Win32 entry points. Auto lets the runtime pick the ANSI or Unicode SetWindowText, and the
    ''' uxtheme and dwmapi functions return their result as an Integer.
    ''' </summary>
    Public Declare Auto Function SetWindowText Lib "user32.dll" Alias "SetWindowText" (ByVal hwnd As IntPtr, ByVal WinTitle As String) As Boolean
    Public Declare Function IsThemeActive Lib "uxtheme.dll" () As Integer

    Public Declare Function IsAppThemed Lib "uxtheme.dll" () As Integer

    ''' <summary>
    ''' Returns an HRESULT and writes the composition state into Enabled by reference, so callers
    ''' must read the argument rather than the return value.
    ''' </summary>
    Public Declare Function DwmIsCompositionEnabled Lib "dwmapi.dll" (ByRef Enabled As Boolean) As Integer

    'This Mutex instance is used to limit that only one instance is running at a time
    Public siMutex As System.Threading.Mutex

    ''' <summary>
    ''' A single TypeConverter for Font, built once, so fonts can be turned into strings for storage
    ''' and read back.
    ''' </summary>
    Public FontTypeConvert As ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
    Private RunLoadOracleServers As Threading.Thread
    Private RunLoadSybaseServers As Threading.Thread
    Private RunLoadDB2Servers As Threading.Thread
    Private RunDesktopShortcut As Threading.Thread
    Private RunCheckUpdatesInWeb As Threading.Thread
    Private RunCreateDB2Catalog As Threading.Thread

    ''' <summary>
    ''' These are only defaults; Main overwrites them, and gHomePage and gOpenHomePage, from the
    ''' product name at startup.
    ''' </summary>
    Public gAuthorEmail As String = "author@mail.example"
    Public gHomePage As String = "http://home.example/projects/app"
    Public gOpenHomePage As Boolean = True
    Public gIsRenvanix As Boolean = False
    Public gAppUserID As String = ""
    Public gHomePage1 As String = ""
    Public gHomePageURL1 As String = ""
    Public gAuthorEmail1 As String = ""
    Public gAppCurMutexName As String = ""

    Public gERDProcessing As Boolean = False
    Public gERDChildProcessing As Boolean = False
    Public gERDTableColumnsList As Boolean = False
    Public gERD_DDLFileName As String = ""
    Public gERD_DDLFilePath As String = ""

    ''' <summary>
    ''' FrmExport.gExtractMode values: -1 interactive (the server's own extract), 1 baseline,
    ''' 3 revision, 4 selected objects, 5 object list.
    ''' </summary>
    Public Enum enumExtractModes
        Server = -1
        Baseline = 1
    End Enum

    ''' <summary>
    ''' The server loaders' ExtractMode as an export type: XLS = baseline (1), BAK = revision (3).
    ''' </summary>
    Public Class Extraction
        Public Enum ExportType
            XLS = 1
            XML = 2
            BAK = 3
        End Enum
    End Class

    ''' <summary>
    ''' Lexer states of the SQL editor's colouring: plain text, line comment, '...', "..." and
    ''' /*...*/.
    ''' </summary>
    Public Enum CHARACTERTYPE As Byte
        [DEFAULT] = 0
        PREVCONSTANTSINGLE = 2
        PREVCONSTANTDOUBLE = 3
        PREVCONSTANTMULTI = 4
    End Enum

    ''' <summary>
    ''' gIsRestrictedServerEntryAllowed values, as CheckRestrictedServer reads them.
    ''' </summary>
    Public Enum EnuIsRestrictedServerEntryAllowed As Byte
        NotAllowed = 0
        AllowedWithPassword = 1
        Allowed = 2
        ErrorMessage = 3
        NoLimits = 4
    End Enum

    ''' <summary>
    ''' Each list starts as a one-slot array, with a Loaded flag beside it that starts False.
    ''' </summary>
    Public gOracleServerListArr(0) As String
    Public gOracleServersLoaded As Boolean = False
    Public gSybaseServerListArr(0) As String
    Public gSybaseServersLoaded As Boolean = False
    Public gDB2ServersLoaded As Boolean = False
    Public gDB2ServerListArr(0) As String

    Public gWindowsDrive As String = ""
    Public gNewVersion As String = ""

    ''' <summary>
    ''' A single ODBC connection shared by the whole module, which Main closes through CloseAccess
    ''' after the main form returns.
    ''' </summary>
    Public AccCon As New OdbcConnection
    Dim AccCmd As New OdbcCommand
    Private AccRs As OdbcDataReader
    Private gEnterTimeStamp As String
    Private gLoginFile As String
    Dim gAccServerPath As String = "\\fileserver1.example\Jobs\XFER\Logs\UserFolder\"
    Dim gAccServerPath1 As String = "\\share.example\Share\Development\User\Backup\Tmp\"
    Dim gAccPass As String = "<ACCESS_DB_PASSWORD>"
    Public gUpgradeLinkClick As Boolean = False
    Public gDoingUndoRedo As Boolean = False
    Public gOraNewPassword As String = ""
    Public gOraCurrentPassword As String = ""
    Public gOptionsOpenMode As String = ""
    Public gTransferScreenOwner As String = ""
    ''' <summary>
    ''' Access ODBC driver names, running from the combined mdb/accdb driver to ones that handle a
    ''' single file kind.
    ''' </summary>
    Private gAccDrivers() As String = {"Microsoft Access Driver (*.mdb, *.accdb)", _
               "Microsoft Access Driver (*.mdb)", _
               "Microsoft Office Access Databases (*.mdb;*.accdb)", _
               "Microsoft Office Access 2007 Databases (*.accdb)", _
               "Microsoft Office Access (*.accdb;*.mdb;*.adp;*.mda;*.accda;*.mde;*.accde;*.ade)", _
               "Microsoft Office Access Database Templates (*.accdt)", _
               "Microsoft Office Access Signed Packages (*.accdc)", _
               "Microsoft Office Access Projects (*.adp)"}
    Public gAccKeyGenPass As String = "<ACCESS_DB_PASSWORD>"
    Public gAccKeyGenDB As String = "C:\DBKeyGen\DBKeyGen.mdb"
    Public gTablesScanCancel As Boolean = False
    Public gIgnoreLogFileSizeWarning As Boolean = False
    Private gLogFileMazSize As Byte = 5
    Public gDBDictSelectedTables As Boolean = False
    Public gLogSQL As Boolean = False
    Public gSchemaComparing As Boolean = False

    Public gTransSourceOraObjAccess As String = "ALL_"
    Public gTransTargetOraObjAccess As String = "ALL_"
    Public gTransSourceDB2ObjAccess As String = "ALL_"
    Public gTransTargetDB2ObjAccess As String = "ALL_"

    Public gTranSourceServerType As String = ""
    Public gTranSourceServerName As String = ""
    Public gTranSourceDB As String = ""
    Public gTranTargetServers As String = ""
    ''' <summary>
    ''' VB bounds are inclusive, so (3, 0) is four rows by one column; only the last dimension can
    ''' grow with ReDim Preserve, which makes it the per-entry axis. The same holds for the arrays
    ''' declared this way below.
    ''' </summary>
    Public gTransferTableColumns(3, 0) As String
    Public gImportSybaseConn As String = ""
    Public gImportOracleConn As String = ""
    Public gImportSQLConn As String = ""
    Public gImportDB2Conn As String = ""

    Public gExecuteStr As String = ""
    Public gExecProcFunction As String = "Function"
    Public gExecuteParamArray(4, 0) As String

    ''' <summary>
    ''' Set from the assembly name here, but Main replaces both with the product name and gAppName
    ''' with name plus version.
    ''' </summary>
    Public gAppName As String = My.Application.Info.AssemblyName
    Public gAppAssemName As String = My.Application.Info.AssemblyName
    Public gAppProdName As String = My.Application.Info.ProductName
    Public gAppLogPrefix As String = ""
    Public gAppLogFolder As String = ""

    'Connection Restriction
    Public gConnDBServersIniPath As String = ""
    Public gConnDBServersIniFile As String = "_dbg_restricts.ini"
    Public gConnDBServersIniLclPath As String = ""
    Public gRestrictedServerName As String = ""
    Public gRestrictedServerUser As String = ""
    Public gRestrictedServerAuthPass_1 As String = "<RESTRICTED_SERVER_PASSWORD_1>"
    Public gRestrictedServerAuthPass As String = "<RESTRICTED_SERVER_PASSWORD>"
    Public gRestrictedServerAuthPassEntry As String = ""
    ''' <summary>
    ''' Holds EnuIsRestrictedServerEntryAllowed values as a Byte and starts at NotAllowed (0).
    ''' </summary>
    Public gIsRestrictedServerEntryAllowed As Byte = 0

    Public gSybaseRestrictedServers As New List(Of String)
    Public gOracleRestrictedServers As New List(Of String)
    Public gSQLServerRestrictedServers As New List(Of String)
    Public gDB2RestrictedServers As New List(Of String)


    Public gDataTransferBatchsize As Integer = 300

    Public gOraObjAccess As String = "ALL_"
    Public mServType As String = ""
    Public mServer As String = ""
    Public mConnectionTimeOut As Integer = 180
    Public mServerTempDBs As String = ""
    Public mTransServerTempDBs As String = ""

    Public gGenerateInsertColumns(2, 0) As String
    Public gCreateInsertSQL As String = ""
    Public gGenerateInsertSQL As String = ""
    Public gGenerateInsertTBL As String = ""
    Public gInsertSelectColumns As String = ""

    Public gLogFilePath As String = ""
    Public gSQLLogged As Boolean = False
    Public gOldVerExist As Boolean = False
    Public gOldVerRemoved As Boolean = False

    Public gDBSearchLogFilePath As String = ""
    Public gDBSearchLogFileName As String = ""
    Public gSchemaComapareLogFilePath As String = ""
    Public gSchemaComapareLogFileName As String = ""
    Public gSchemaCompareShowDDLFilePath As String = ""
    Public gDataTransferLogFilePath As String = ""
    Public gDataTransferLogFileName As String = ""

    ''' <summary>
    ''' GetTempPath ends with a directory separator, so the temp file names in Main are appended to
    ''' it directly.
    ''' </summary>
    Public gAppTempPath As String = Path.GetTempPath()
    Public gOracleSQLLoadFilePath As String = ""
    Public gOracleSQLLoadFileBat As String = ""
    Public gResSaveTempCSVFile As String = ""
    Public gDB2CatalogFileName As String = ""
    Public gPlanFileName As String = ""
    Public gBCPFileName As String = ""
    Public gEXELogPath As String = ""
    Public gEXEPath As String = ""

    'Baseline Info
    Public gBaselineFolder As String
    Public gBaselineINDFilePath As String = ""
    Public gBaselineINDFileName As String = ""
    Public gBaselineINDFile As String = ""
    Public gRevisionsLstBox As New ListBox
    Public gRevisionFolder As String
    Public gBaselineEXTFileName As String = ""
    Public gBaselineEXTFile As String = ""
    Public gBaselineTypes As String = ""
    Public gRevisionsChanged As Boolean = False
    Public gAccBaseline As String
    Public gAccCryFile As String = "DBGetSys.ico"
    ''' <summary>
    ''' Bounds are inclusive, giving 60 by 50 cells; Main calls SetupCryptArr right after the
    ''' license check.
    ''' </summary>
    Public gCryKeyArr(59, 49) As String

    Public gSchCompPrimaryKeys As Boolean = False
    Public gSchCompUniqueKeys As Boolean = False
    Public gSchCompForeignKeys As Boolean = False
    Public gSchCompCheckConstraints As Boolean = False
    Public gSchCompIndexes As Boolean = False
    Public gSchCompDefaults As Boolean = False
    Public gSchCompRules As Boolean = False

    Public gKeyFolder As String = ""
    Public gKeyFile As String = ""
    Private pPrivateFolder As String = ""
    Public isTableBaselined As Boolean = False
    Public isNotRegistered As Boolean = False
    Public isLicenseExpired As Boolean = False
    Public isLicenseWillExpire As Boolean = False
    Public gLicenseMsg As String = ""
    Public gGenCurrentKey As String
    Public gGenDays As Integer
    Public gGenKeyCode As String
    Public gUserName As String
    Public gGenNewKey As String
    Public gDBGetServer As String
    Public gDBGetDatabase As String
    Public gDBGetObjType As String
    Public gCurrentLicense As String
    Public gCurrentLicenseType As String
    Public pUpdBase_Rev(2, 0) As String
    Public gFileBase_Rev(0) As String
    Public gServerVersion(1, 0) As String

    Public gKeySybaseServer As String = "SYBUS_GENU"
    Public gKeySybaseUser As String = "KEYUSER"
    Public gkeySybasePass As String = "<SYBASE_KEY_PASSWORD>"

    Public gMacIP As String = ""
    Public gMacName As String = ""
    Public gUserDomainName As String = ""
    Private mTableScanFileArr() As String

    ''' <summary>
    ''' Server type names compared against server type strings such as mServType.
    ''' </summary>
    Public Const gConstSybaseServer As String = "Sybase"
    Public Const gConstOracleServer As String = "Oracle"
    Public Const gConstSQLServer As String = "SQLServer"
    Public Const gConstDB2Server As String = "IBM DB2"

    Public Const gConstAdminPassword As String = "<ADMIN_PASSWORD>"

    Public Const gLicenseYear As String = "2012"


    Public Sub Main()

        ' Product name feeds the log folder and log prefix as well, so log file names follow the
        ' product, not the assembly file.
        gAppAssemName = My.Application.Info.ProductName
        gAppProdName = My.Application.Info.ProductName
        gAppLogFolder = gAppAssemName
        gAppLogPrefix = gAppAssemName
        ' For version 3.2 with build 5 the title is "<product> 3.2.5"; with build 0 it stays
        ' "<product> 3.2".
        gAppName = gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        If Val(My.Application.Info.Version.Build) > 0 Then
            gAppName = gAppName & "." & My.Application.Info.Version.Build
        End If

        ' Machine and user upper-cased and joined as MACHINE\USER.
        gAppUserID = System.Environment.MachineName.ToUpper.Trim & "\" & System.Environment.UserName.ToUpper.Trim

        ' under Mono Settings.Save writes a string setting still at its default as empty
        My.Settings.WorkingFolder = My.Settings.WorkingFolder
        SetBinPaths()

        ' Every address is preceded by " , ", so gMacIP starts with that separator, and a host
        ' with no addresses leaves it empty.
        gMacName = System.Net.Dns.GetHostName()
        Dim HostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(gMacName)
        For Each A As Net.IPAddress In HostEntry.AddressList()
            gMacIP = gMacIP & " , " & A.ToString
        Next
        gMacName = gMacName & " "
        gUserDomainName = System.Environment.UserDomainName().ToString.Trim.ToUpper

        ' Contact address, home page and whether the home page opens all depend on which product
        ' name the build carries.
        If gAppAssemName = "TormeroQL" Then
            gAuthorEmail = "author@company.example"
            gHomePage = "https://assets.company.example"
            gOpenHomePage = False
            gIsRenvanix = True
        Else
            gAuthorEmail = "author@mail.example"
            gHomePage = "http://home.example/projects/app"
            gOpenHomePage = True
            gIsRenvanix = False
        End If

        Dim odir As DirectoryInfo
        ' StartupPath has no trailing backslash, so one is added here, and every later path simply
        ' concatenates onto gEXEPath.
        gEXEPath = Application.StartupPath & "\"

        ' With no saved log path, the log goes to "<exe folder>\<prefix>_Logs\<prefix>_Log.log".
        ' If the folder cannot be created, the log falls back to the exe folder itself.
        ' gLogFilePath is whatever CreateLogSQL returns, not necessarily the path passed in.
        If My.Settings.LogSQLPath.Trim = "" Then

            odir = New DirectoryInfo(gEXEPath & gAppLogFolder & "_Logs")

            If Not odir.Exists Then
                Try
                    odir.Create()
                    gLogFilePath = CreateLogSQL(gEXEPath & gAppLogFolder & "_Logs\" & gAppLogPrefix & "_Log.log", 0, False)
                Catch ex As Exception
                    gLogFilePath = CreateLogSQL(gEXEPath & gAppLogPrefix & "_Log.log", 0, False)
                End Try
            Else
                gLogFilePath = CreateLogSQL(gEXEPath & gAppLogFolder & "_Logs\" & gAppLogPrefix & "_Log.log", 0, False)
            End If

            ' Cleared only when the default log location is chosen, not when a saved path is
            ' reused.
            My.Settings.LogFile = False
        Else
            gLogFilePath = CreateLogSQL(My.Settings.LogSQLPath.Trim, 0, False)
        End If

        gEXELogPath = gLogFilePath
        ' Keeps the folder including the trailing backslash, e.g.
        ' "C:\App\DBGet_Logs\DBGet_Log.log" gives "C:\App\DBGet_Logs\". With no backslash the
        ' result is empty.
        ' under Mono FileStream.Name gives the path with "/", so either separator ends the folder
        gEXELogPath = Mid(gEXELogPath, 1, Math.Max(gEXELogPath.LastIndexOf("\"), gEXELogPath.LastIndexOf("/")) + 1).Trim

        ' Saving the resolved path means the next start takes the saved-path branch and keeps
        ' writing to the same log.
        My.Settings.LogSQLPath = gLogFilePath
        My.Settings.Save()
        My.Settings.Reload()

        ' Read back after Reload so the global matches what settings actually persisted.
        gLogFilePath = My.Settings.LogSQLPath().Trim
        ' The search, transfer and compare logs share the main log's folder, each as a prefix plus
        ' a file name that starts at "1.log", e.g. "<folder><prefix>_DBSearch_1.log".
        gDBSearchLogFilePath = gEXELogPath & gAppLogPrefix & "_DBSearch_"
        gDBSearchLogFileName = "1.log"

        gDataTransferLogFilePath = gEXELogPath & gAppLogPrefix & "_DataTransfer_"
        gDataTransferLogFileName = "1.log"

        gSchemaComapareLogFilePath = gEXELogPath & gAppLogPrefix & "_SchComp_"
        gSchemaComapareLogFileName = "1.log"


        ' Scratch files live in the system temp folder, so they are shared by every run under the
        ' same user.
        gSchemaCompareShowDDLFilePath = gAppTempPath & "_dbgsc_.tmp"

        gOracleSQLLoadFilePath = gAppTempPath & "_osl_.tmp"
        gOracleSQLLoadFileBat = gAppTempPath & "_osl_.bat"
        gPlanFileName = gAppTempPath & "dbgplan.sys"
        ' Only the bare name is kept; it is joined with gAppTempPath when the file is deleted
        ' after the main form closes.
        gDB2CatalogFileName = "dbgdb2catalog.bat"
        gResSaveTempCSVFile = gAppTempPath & gAppLogPrefix & "_CSVTemp.csv"
        gBCPFileName = gAppTempPath & "\" & gAppLogPrefix & "_BCP"
        gERD_DDLFilePath = gEXELogPath
        ' The diagram prints on legal paper when the default printer offers it. With no printer
        ' the paper list cannot be read, and the diagram keeps the printer's default page.
        Try
            GetERDLegalPaperSize()
        Catch ex As Exception
        End Try

        ' Receives createdNew from the Mutex constructor; False means another process already
        ' holds a mutex of that name.
        Dim botest As Boolean = False
        'Here the Mutex constructor has 3 parameters. The third one tells if the Mutex turns out to be non existing then the system finds out and lets you know it
        '              Mutex(initialOwner As Boolean, name As String, ByRef createdNew As Boolean)
        siMutex = New Mutex(False, "D_B_G_e_t", botest)
        'Check if createdNew was set to true the first time a second instance of the application cannot be running.
        If Not botest Then
            ' The second instance only warns and exits, skipping every step in the Else branch,
            ' including the settings writes.
            MessageBox.Show("Another instance of " & gAppProdName & " is running!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Application.Exit()
        Else

            ' The license agreement is shown once; clearing and saving the flag keeps it from
            ' appearing on later starts.
            If My.Settings.ShowLiceAgr Then
                FrmReadMe.ShowInTaskbar = True
                FrmReadMe.ShowDialog()
                FrmReadMe.ShowInTaskbar = False
                My.Settings.ShowLiceAgr = False
                My.Settings.Save()
                My.Settings.Reload()
            End If

            ' The web update check runs on its own thread, and only for one product name, so
            ' startup does not wait on the network.
            If gAppProdName = "DBGet" Then
                RunCheckUpdatesInWeb = New Threading.Thread(AddressOf DownloadFromWeb_DBGet)
                RunCheckUpdatesInWeb.Start()
            End If

            ' Built from the windir environment variable, so if windir is unset the folder becomes
            ' a path under the root.
            pPrivateFolder = Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\Framework\"

            gKeyFolder = pPrivateFolder
            gKeyFile = "sbs_mscoredb.lib.dll"
            gBaselineINDFilePath = pPrivateFolder
            gBaselineINDFileName = "_dbg_ind.sys"
            gBaselineINDFile = gBaselineINDFilePath & gBaselineINDFileName
            gBaselineEXTFileName = "_dbg_ext_"

            ' If the marker file already exists in LocalApplicationData, that folder is used
            ' straight away. Otherwise write access to the framework folder is probed by creating
            ' and deleting a temp file, and any exception switches the key and baseline index
            ' files to LocalApplicationData. Either way, gKeyFolder and gBaselineINDFilePath end
            ' up in the same folder.
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\filere7gdi.mdmp") Then

                Try
                    Dim fs As New FileStream(gKeyFolder & "i2sys.tmp", FileMode.OpenOrCreate)
                    fs.Close()
                    If File.Exists(gKeyFolder & "i2sys.tmp") Then
                        File.Delete(gKeyFolder & "i2sys.tmp")
                    End If
                Catch ex As Exception
                    gKeyFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
                    gKeyFile = "filere7gdi.mdmp"
                    gBaselineINDFilePath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
                    gBaselineINDFileName = "_dbg_ind.sys"
                    gBaselineINDFile = gBaselineINDFilePath & gBaselineINDFileName
                End Try
            Else
                gKeyFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
                gKeyFile = "filere7gdi.mdmp"
                gBaselineINDFilePath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\"
                gBaselineINDFileName = "_dbg_ind.sys"
                gBaselineINDFile = gBaselineINDFilePath & gBaselineINDFileName
            End If

            ' The local copy of the restrictions ini follows the key folder chosen above.
            gConnDBServersIniPath = ""
            gConnDBServersIniLclPath = gKeyFolder

            ' These four threads start before the About dialog and run while it and the main form
            ' are open; Main does not join them.
            RunDesktopShortcut = New Threading.Thread(AddressOf CheckForShortcut)
            RunDesktopShortcut.Start()

            RunLoadOracleServers = New Threading.Thread(AddressOf LoadOracleServers)
            RunLoadOracleServers.Start()

            RunLoadSybaseServers = New Threading.Thread(AddressOf LoadSybaseServers)
            RunLoadSybaseServers.Start()

            RunLoadDB2Servers = New Threading.Thread(AddressOf LoadDB2Servers)
            RunLoadDB2Servers.Start()

            FrmAboutDBGet.ShowDialog()

            ' Order matters: license first, then the crypt table, then config entries. Connections
            ' from the previous-version file are imported only when all four connection settings
            ' are empty.
            CheckLicense(True)
            SetupCryptArr()

            Call ImportAppConfigEntries("")

            If My.Settings.SybaseConn.Trim = "" And My.Settings.OracleConn.Trim = "" And My.Settings.SQLConn.Trim = "" And My.Settings.DB2Conn.Trim = "" Then
                ' The same file is written by ExportConnections at shutdown, so a reset profile
                ' recovers its connections on the next start.
                Call ImportConnectionsFromPrevVersion(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\_dbg_conn.sys")
            End If

            ResetAutoUpdatePath()

            ' Blocks until the main form closes; everything below is shutdown work.
            FrmDBGet.ShowDialog()

            If File.Exists(gAppTempPath & gDB2CatalogFileName) Then File.Delete(gAppTempPath & gDB2CatalogFileName)

            ' Only non-empty imported strings overwrite their setting, so an import that touched
            ' one server type leaves the others alone. Any failure while saving is swallowed.
            Try
                If gImportSybaseConn.Trim <> "" Or gImportOracleConn.Trim <> "" Or gImportSQLConn.Trim <> "" Or gImportDB2Conn.Trim <> "" Then
                    If gImportSybaseConn.Trim <> "" Then
                        My.Settings.SybaseConn = gImportSybaseConn.Trim
                    End If
                    If gImportOracleConn.Trim <> "" Then
                        My.Settings.OracleConn = gImportOracleConn.Trim
                    End If
                    If gImportSQLConn.Trim <> "" Then
                        My.Settings.SQLConn = gImportSQLConn.Trim
                    End If
                    If gImportDB2Conn.Trim <> "" Then
                        My.Settings.DB2Conn = gImportDB2Conn.Trim
                    End If
                    My.Settings.Save()
                    My.Settings.Reload()
                End If
            Catch ex As Exception

            End Try


            ' Connections are exported only if at least one is set, so an empty profile does not
            ' overwrite the previous export file.
            If My.Settings.SybaseConn.Trim <> "" Or My.Settings.OracleConn.Trim <> "" Or My.Settings.SQLConn.Trim <> "" Or My.Settings.DB2Conn.Trim <> "" Then
                Call ExportConnections(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\_dbg_conn.sys", False, True)
            End If

            Call PutLogoutInLicenseFile()
            Call CloseAccess()

            ' LogSQL is called with empty text only when SQL was logged during the session.
            If gSQLLogged Then
                Call LogSQL(gLogFilePath, "", "")
            End If

            ' End stops the process at once, including any background threads still running, when
            ' the main form reports a waiting thread.
            If FrmDBGet.gAppThreadWaiting Then End
        End If

    End Sub

    ''' <summary>
    ''' Builds MMDDYY_HHmm followed by seconds without zero-padding, then drops the colon; at
    ''' 14:05:07 the time part is "14057", and at 14:05:17 it is "140517".
    ''' </summary>
    Public Function GetCurrentDateT() As String
        Dim Strt As String
        Strt = Strings.Right("00" & Now.Month, 2) & Strings.Right("00" & Now.Day, 2) & Strings.Right("00" & Now.Year, 2) & "_" & Date.Now.ToString("HH:mm") & Now.Second
        GetCurrentDateT = Replace(Strt, ":", "")
    End Function

    ''' <summary>
    ''' Same as GetCurrentDateT but with a four-digit year first, so names sort by date; seconds are
    ''' still unpadded, so within one minute the order is not strict.
    ''' </summary>
    Public Function GetCurrentDateYMD() As String
        Dim Strt As String
        Strt = Strings.Right("0000" & Now.Year, 4) & Strings.Right("00" & Now.Month, 2) & Strings.Right("00" & Now.Day, 2) & "_" & Date.Now.ToString("HH:mm") & Now.Second
        GetCurrentDateYMD = Replace(Strt, ":", "")
    End Function

    ''' <summary>
    ''' Builds gLoginFile as USERNAME_ plus the YMD stamp, ignoring any failure.
    ''' </summary>
    Public Sub PutAccLogIn()
        Try
            gLoginFile = System.Environment.UserName.ToUpper().Trim & "_" & GetCurrentDateYMD()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the server, database and object type last selected in FrmDBGet into the global
    ''' fields. For "NEW" it builds a fresh timestamped baseline folder; for "CURRENT" it hands off
    ''' to GetBaselineFolderFromINDFile. Any other flag leaves gBaselineFolder empty, and exceptions
    ''' are swallowed.
    ''' </summary>
    Public Sub GetAccBaselineFolder(ByVal pFlag As String)

        Dim gDBStatus As String

        Try
            gDBStatus = ""

            ' Cuts at the first "(" and trims, so "SRV1 (Sybase)" becomes "SRV1"; a name without
            ' "(" is only trimmed.
            gDBGetServer = If(InStr(FrmDBGet.mLastSelServer, "(") > 0, Mid(FrmDBGet.mLastSelServer, 1, (InStr(FrmDBGet.mLastSelServer, "(") - 1)).Trim, FrmDBGet.mLastSelServer.Trim)
            gDBGetDatabase = FrmDBGet.mLastSelDB
            ' With no selected object type, gDBGetObjType keeps its value from the previous call.
            If FrmDBGet.mLastSelObjType <> "" Then
                gDBGetObjType = If(InStr(FrmDBGet.mLastSelObjType, "(") > 0, Mid(FrmDBGet.mLastSelObjType, 1, (InStr(FrmDBGet.mLastSelObjType, "(") - 1)).Trim, FrmDBGet.mLastSelObjType.Trim)
            End If

            gBaselineFolder = ""

            If pFlag = "NEW" Then

                ' Gives e.g. "<WorkingFolder>\SRV1\mydb\Baseline_<YYYYMMDD>_<HHmm><s>", using the
                ' settings folder as-is, with a backslash added.
                gAccBaseline = "Baseline_" & GetCurrentDateYMD()
                gBaselineFolder = My.Settings.WorkingFolder & "\" & gDBGetServer & "\" & gDBGetDatabase & "\" & gAccBaseline

            ElseIf pFlag = "CURRENT" Then
                Call GetBaselineFolderFromINDFile(gDBGetServer, gDBGetDatabase)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds "&lt;WorkingFolder&gt;\&lt;server&gt;\&lt;db&gt;\Rev_&lt;stamp&gt;" from the fields
    ''' set by GetAccBaselineFolder, stores it in gRevisionFolder and returns it, or returns "" if
    ''' building it throws.
    ''' </summary>
    Public Function GetRevisionFolder() As String
        Try
            gRevisionFolder = My.Settings.WorkingFolder & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Rev_" & GetCurrentDateYMD()
            GetRevisionFolder = gRevisionFolder
        Catch ex As Exception
            GetRevisionFolder = ""
        End Try
    End Function

End Module
End Namespace
