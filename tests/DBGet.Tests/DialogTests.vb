Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The Options and Help dialogs: what each saves in the settings and the code that reads it
''' back, the licence dialogs refusing what the licence rules refuse, and the start-up web check.
''' </summary>
Public Class DialogTests
    Implements IClassFixture(Of MainWindowFixture)

    Private Const cFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ' Calls a handler the way its button or menu item does.
    Private Shared Function Invoke(pTarget As Object, pName As String) As Object
        Dim vType As Type = If(TypeOf pTarget Is Type, CType(pTarget, Type), pTarget.GetType)
        Dim vMethod As MethodInfo = vType.GetMethod(pName, cFlags)
        Dim vArgs As Object() = If(vMethod.GetParameters.Length = 2, New Object() {Nothing, EventArgs.Empty}, New Object() {})
        Return vMethod.Invoke(If(TypeOf pTarget Is Type, Nothing, pTarget), vArgs)
    End Function

    ' The main window's default instance, the one the dialogs write to.
    Private Shared Function MainForm() As SydeNo.FrmDBGet
        Dim vForms As Object = GetType(SydeNo.FrmDBGet).Assembly.GetType("My.MyProject").GetProperty("Forms", cFlags).GetValue(Nothing)
        Return CType(vForms.GetType.GetProperty("FrmDBGet", cFlags).GetValue(vForms), SydeNo.FrmDBGet)
    End Function

    ' Runs pAction, answering every message box it opens with pAnswer; returns their texts.
    Private Shared Function Answering(pAnswer As DialogResult, pAction As Action) As List(Of String)
        Dim vTexts As New List(Of String), vSeen As New HashSet(Of Form)
        Dim vTimer As New Threading.Timer(
            Sub()
                Try
                    For Each f As Form In New ArrayList(Application.OpenForms)
                        If f.GetType.Name = "MessageBoxForm" AndAlso f.IsHandleCreated AndAlso vSeen.Add(f) Then
                            f.BeginInvoke(Sub()
                                              vTexts.Add(CStr(f.GetType.GetField("msgbox_text", cFlags).GetValue(f)))
                                              f.DialogResult = pAnswer
                                          End Sub)
                        End If
                    Next
                Catch ex As Exception
                End Try
            End Sub, Nothing, 300, 200)
        Try
            pAction()
        Finally
            vTimer.Dispose()
        End Try
        Return vTexts
    End Function

    Private Shared Function NewTempDir() As String
        Dim vDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(vDir)
        Return vDir
    End Function

    ' Job 38: Options > Log SQL > Log File... saves the path the folder dialog built.
    <Fact>
    Public Sub LogFileDialogSavesTheChosenLogFile()
        Dim vDir As String = NewTempDir()
        gOptionsOpenMode = "LOGFILE"
        Using f As New FrmAutoUpdate
            f.TxtPath.Text = vDir & "\" & "DBGet_Log.log"
            Invoke(f, "ButOK_Click")
        End Using
        Assert.Equal(vDir & "\DBGet_Log.log", My.MySettings.Default.LogSQLPath)
        Assert.True(My.MySettings.Default.LogFile)
        Assert.Equal(My.MySettings.Default.LogSQLPath, gLogFilePath)
        Assert.True(File.Exists(Path.Combine(vDir, "DBGet_Log.log")))
    End Sub

    ' Job 39: Options > Automatic Updates > Set Network Location... saves the folder, which the
    ' server-list check then reads.
    <Fact>
    Public Sub UpdateLocationIsSavedAndAMissingFolderRefused()
        Dim vDir As String = NewTempDir()
        gOptionsOpenMode = "AUTOUPDATE"
        Using f As New FrmAutoUpdate
            f.TxtPath.Text = vDir
            Invoke(f, "ButOK_Click")
        End Using
        Assert.Equal(vDir, My.MySettings.Default.AutUpdPath)
        Assert.Equal(vDir, gConnDBServersIniPath)

        Dim vTexts As List(Of String)
        Using f As New FrmAutoUpdate
            f.TxtPath.Text = vDir & "-missing"
            vTexts = Answering(DialogResult.OK, Sub() Invoke(f, "ButOK_Click"))
        End Using
        Assert.Equal("""" & vDir & "-missing"" is not valid or inaccessible.", Assert.Single(vTexts))
        Assert.Equal(vDir, My.MySettings.Default.AutUpdPath)
    End Sub

    ' Job 39: the update check, on its own thread as the main window starts it, finds a DBGet.exe
    ' in the location (a copy of the program's own build) that is newer than the running one and offers it.
    <Fact>
    Public Sub UpdateCheckOffersTheNewerProgramInTheLocation()
        Dim vDir As String = NewTempDir(), vOldTemp As String = gAppTempPath
        File.Copy(GetType(SydeNo.FrmDBGet).Assembly.Location, Path.Combine(vDir, "DBGet.exe"))
        My.MySettings.Default.NatIDX = GetCryptedStr(CStr(Now.AddDays(-1)), -1)
        gAppTempPath = NewTempDir() & Path.DirectorySeparatorChar
        Dim vForm As New SydeNo.FrmDBGet With {.gAutomaticUpdateServerExePath = vDir}
        vForm.GetType.GetField("gAutomaticUpdates", cFlags).SetValue(vForm, True)
        Dim vCheck As New Thread(Sub() Invoke(vForm, "CheckDBGetUpdates")) With {.IsBackground = True}
        Dim vHandle As IntPtr = vForm.Handle  ' the window handle that the check's Invoke needs
        vCheck.Start()
        ' the offer is shown on the window's thread, which runs its messages meanwhile
        Dim vTexts As List(Of String) = Answering(DialogResult.No, Sub()
                                                                       Dim vEnd As Date = Now.AddSeconds(20)
                                                                       Do While vCheck.IsAlive AndAlso Now < vEnd
                                                                           Application.DoEvents()
                                                                           Thread.Sleep(50)
                                                                       Loop
                                                                   End Sub)
        gAppTempPath = vOldTemp
        Assert.StartsWith("A newer version of DBGet is available.", Assert.Single(vTexts))
    End Sub

    ' The update checker's instance check skips this copy's own numbered name (G22).
    <Fact>
    Public Sub InstanceCheckSeesAnotherCopyButNotItsOwnName()
        gAppProdName = "DBGet"
        Using vOther As New Mutex(False, "DBGet_3")
            gAppCurMutexName = ""
            Assert.True(CBool(Invoke(MainForm, "CheckMultipleAppInstance")))
            gAppCurMutexName = "DBGet_3"
            Assert.False(CBool(Invoke(MainForm, "CheckMultipleAppInstance")))
        End Using
        gAppCurMutexName = ""
    End Sub

    ' Job 40: Options > Client BIN Location saves the chosen folder; the tools read it back with
    ' GetBinPath; an empty box keeps what was saved.
    <Fact>
    Public Sub ClientBinFolderIsSavedAndReadBack()
        Dim vDir As String = NewTempDir()
        My.MySettings.Default.SybaseBINPath = "C:\Sybase\bin"
        Using f As New FrmBinFolders
            f.TxtDB2BinPath.Text = vDir
            f.TxtSybaseBinPath.Text = ""
            Invoke(f, "ButOK_Click")
        End Using
        Assert.Equal(vDir, GetBinPath(gConstDB2Server))
        Assert.Equal("C:\Sybase\bin", GetBinPath(gConstSybaseServer))
    End Sub

    ' Job 41: Add Header/Footer in DDL turns on with its click (under Mono too), and the Oracle
    ' header typed in Header/Footer Text is saved; the dialog lists the replace tags.
    <Fact>
    Public Sub HeaderFooterIsSwitchedOnAndItsTextSaved()
        Dim vMain As SydeNo.FrmDBGet = MainForm()
        Dim vItem As ToolStripMenuItem = CType(vMain.GetType.GetProperty("MnuAddHeaderFooter", cFlags).GetValue(vMain), ToolStripMenuItem)
        vItem.Checked = False
        vItem.PerformClick()
        Assert.True(vItem.Checked)
        Assert.True(My.MySettings.Default.HeadFoot)

        Using f As New FrmHeaderFooter
            Invoke(f, "FrmHeaderFooter_Load")
            Assert.Equal("<DDL_NAME>, <SCHEMA_NAME>", f.LblKeywords.Text)
            f.TxtHeader.Text = "SPOOL <DDL_NAME>.log"
            Invoke(f, "ButOK_Click")
        End Using
        Assert.Equal("SPOOL <DDL_NAME>.log", My.MySettings.Default.OraHeader)
        Assert.Equal("SPOOL <DDL_NAME>.log", vMain.gDDLHeaderOracleStrInScript)
    End Sub

    ' Export > Options: the file extensions are saved and read back at start; a bad character is
    ' refused with the program's message.
    <Fact>
    Public Sub FileExtensionsAreSavedAndReadBack()
        Dim vTexts As List(Of String)
        Using f As New SydeNo.FrmFileExtn
            For Each vBox As Control In f.GrpOptions.Controls
                If TypeOf vBox Is TextBox Then vBox.Text = "sql"
            Next
            f.TxtExtnTable.Text = "t*b"
            vTexts = Answering(DialogResult.OK, Sub() Invoke(f, "ButOkOption_Click"))
            f.TxtExtnTable.Text = "tab"
            Invoke(f, "ButOkOption_Click")
        End Using
        Assert.StartsWith("File extension cannot contain", Assert.Single(vTexts))
        Assert.StartsWith("tab|", My.MySettings.Default.FileExtn)
        Dim vMain As SydeNo.FrmDBGet = MainForm()
        vMain.pTableExtn = ""
        Invoke(vMain, "LoadSavedExtns")
        Assert.Equal("tab", vMain.pTableExtn)
    End Sub

    ' Job 43: the key store is refused, so Generate Key ends in the store's own error and no key.
    <Fact>
    Public Sub KeyGeneratorEndsInTheRefusedKeyStore()
        Dim vTexts As List(Of String)
        Using f As New SydeNo.FrmKeyGen
            f.TxtID.Text = "PC01\JDOE"
            vTexts = Answering(DialogResult.Yes, Sub() Invoke(f, "OK_Button_Click"))
            Assert.Equal("", f.TxtNewKeyCry.Text)
        End Using
        Assert.Equal("Are you sure you want to generate a new key for this ID ? ", vTexts(0))
        Assert.DoesNotContain("License file generated successufully.", vTexts)
        Assert.Equal(2, vTexts.Count)
    End Sub

    ' Job 44: on the first start I Agree is enabled only once the box is ticked.
    <Fact>
    Public Sub LicenceAgreementNeedsTheTickToAgree()
        My.MySettings.Default.ShowLiceAgr = True
        Using f As New SydeNo.FrmReadMe
            Invoke(f, "FrmReadMe_Load")
            Assert.False(f.ButAgree.Enabled)
            f.ChkAgr.Checked = True
            Assert.True(f.ButAgree.Enabled)
        End Using
        My.MySettings.Default.ShowLiceAgr = False
    End Sub

    ' Job 45: Register refuses a wrong key with the program's message, and the trial stays.
    <Fact>
    Public Sub RegisterRefusesAWrongKeyAndTheTrialStays()
        gKeyFolder = NewTempDir() & Path.DirectorySeparatorChar
        gKeyFile = "key.sys"
        My.MySettings.Default.AppAdmin = ""
        CheckLicense(False)
        Dim vKeyFile As Byte() = File.ReadAllBytes(gKeyFolder & gKeyFile)

        ' A key without the SysGen: mark, and one with it that does not decode.
        Dim vTexts As New List(Of String)
        For Each vKey As String In {"ABCDEFGHIJKLMNOP", "SysGen:ABCDEFGHIJKLMNOP"}
            Using f As New SydeNo.FrmRegister
                f.TxtKey.Text = vKey
                vTexts.AddRange(Answering(DialogResult.OK, Sub() Invoke(f, "OK_Button_Click")))
            End Using
        Next
        Assert.Equal({"This is not a valid license key.", "Fatal Error: Unable to register license at this time."}, vTexts)
        Assert.Equal(vKeyFile, File.ReadAllBytes(gKeyFolder & gKeyFile))

        CheckLicense(False)
        Assert.Equal("T", gCurrentLicenseType)
        Assert.False(isNotRegistered)
    End Sub

    ' Job 46: Contact us shows the program's e-mail and home page; the empty second pair is hidden.
    <Fact>
    Public Sub ContactUsShowsTheProgramsAddresses()
        Using f As New SydeNo.FrmSupport
            Invoke(f, "FrmSupport_Load")
            Assert.Equal(gAuthorEmail, f.LblEmail.Text)
            Assert.Equal(gHomePage, f.LblHomePage.Tag)
            Assert.Equal("", f.LblEmail1.Text)
            Assert.Equal("", f.LblHomePage1.Text)
        End Using
        Assert.Equal("author@mail.example", gAuthorEmail)
    End Sub

    ' Job 47: on a running trial About greys out Register; its home-page link, with no browser
    ' to start, leaves the program running.
    <Fact>
    Public Sub AboutOnATrialGreysRegisterAndItsLinkFailsQuietly()
        gLicenseMsg = "This trial license expires on 1/1/2030 "
        gOpenHomePage = True
        Using f As New FrmAboutDBGet
            Invoke(f, "AboutDBGet_Load")
            Assert.Equal(Drawing.Color.Gray, f.LblRegister.ForeColor)
            Assert.Equal(gHomePage, f.LblHomePage.Text)
            Invoke(f, "LblHomePage_Click")
        End Using
    End Sub

    ' Job 48: the web version check at start fails quietly with no network and offers no upgrade.
    <Fact>
    Public Sub WebVersionCheckFailsQuietlyWithoutNetwork()
        gNewVersion = ""
        Invoke(GetType(modDBGet_SubMain), "DownloadFromWeb_DBGet")
        Assert.Equal("0", gNewVersion)
    End Sub

End Class
