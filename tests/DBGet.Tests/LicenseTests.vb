''' <summary>
''' The start path's licence rules: the trial that CheckLicense makes on a first start, and the
''' key crypt it rests on.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub KeyCryptRoundTripGivesTheTextAndTheKeyCode()
        Dim vText As String = "PC01\JDOE\T010"
        Dim vKey As String = "SysGen:" & GetCryptedStr(vText, 7)

        Assert.Equal(7, GetCryptedKeyCode(vKey))
        Assert.Equal(vText, DecodedCryptStr(vKey, True))
    End Sub

    <Fact>
    Public Sub FirstStartMakesATrialLicenceThatTheNextStartKeeps()
        gKeyFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(gKeyFolder)
        gKeyFile = "key.sys"
        My.MySettings.Default.AppAdmin = ""

        CheckLicense(False)
        Assert.True(File.Exists(gKeyFolder & gKeyFile))
        Assert.False(isNotRegistered)
        Assert.StartsWith("This trial license expires on " & Date.Now.AddDays(10).ToString.Split(" "c)(0), gLicenseMsg)

        CheckLicense(False)
        Assert.Equal("T", gCurrentLicenseType)
        Assert.False(isLicenseExpired)
    End Sub

End Class
