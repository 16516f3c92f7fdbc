' Manages the working-folder paths for baseline and revision snapshots, opens and closes a shared
' ODBC connection to an Access file, and enforces a per-machine, per-user license. The license is
' a fixed-width record encrypted into a hidden key file and mirrored in My.Settings.AppAdmin.
' RegisterLicense validates a "SysGen:" key, rejects key indexes already listed in the stored
' record, then writes a new record. CheckLicense reads the record back (settings first, then
' file), checks owner, type, last-login and expiry, and stamps a fresh last-login time. Callers
' read the outcome through the public flags and gLicenseMsg rather than through return values.
Imports System
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions

Imports System.Data.Odbc

Namespace SydeNo
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Shared connection that OpenAccess creates and CloseAccess disposes; the license routines
    ''' close it before touching the key file.
    ''' </summary>
    Public AccCon As OdbcConnection
    Dim AccCmd As OdbcCommand
    Dim AccRs As OdbcDataReader
    ''' <summary>
    ''' Password that OpenAccess uses when the caller passes none.
    ''' </summary>
    Dim gAccPass As String
    ''' <summary>
    ''' Candidate ODBC driver names that OpenAccess tries in array order until one connects.
    ''' </summary>
    Dim gAccDrivers() As String
    Public gBaselineFolder, gRevisionFolder, gAccBaseline As String
    Public gDBGetServer, gDBGetDatabase, gDBGetObjType As String

    Public gCurrentLicense, gCurrentLicenseType, gLicenseMsg As String
    Public gAppName As String

    'License changes
    Public gKeyFolder, gKeyFile As String
    Public isNotRegistered As Boolean
    Public isLicenseExpired As Boolean
    Public isLicenseWillExpire As Boolean

    ''' <summary>
    ''' pFlag "NEW" builds a dated baseline folder under WorkingFolder\server\database; "CURRENT"
    ''' defers to GetBaselineFolderFromINDFile; any other value leaves gBaselineFolder empty. Errors
    ''' are swallowed, so the globals may be only partly set.
    ''' </summary>
    Public Sub GetAccBaselineFolder(ByVal pFlag As String)
        Dim tStr As String

        Try
            tStr = ""

            ' Drops any parenthesised suffix from the selected server name, e.g. "SRV01 (local)":
            ' InStr finds "(" at 7, Mid keeps the first 6 characters and Trim leaves "SRV01".
            gDBGetServer = If(InStr(FrmDBGet.mLastSelServer, "(") > 0, Mid(FrmDBGet.mLastSelServer, 1, InStr(FrmDBGet.mLastSelServer, "(") - 1).Trim, FrmDBGet.mLastSelServer.Trim)
            gDBGetDatabase = FrmDBGet.mLastSelDB
            ' An empty object-type selection keeps the previous gDBGetObjType instead of clearing
            ' it.
            If FrmDBGet.mLastSelObjType <> "" Then
                gDBGetObjType = If(InStr(FrmDBGet.mLastSelObjType, "(") > 0, Mid(FrmDBGet.mLastSelObjType, 1, InStr(FrmDBGet.mLastSelObjType, "(") - 1).Trim, FrmDBGet.mLastSelObjType.Trim)
            End If

            gBaselineFolder = ""
            If pFlag = "NEW" Then
                gAccBaseline = "Baseline_" & GetCurrentDateYMD()
                gBaselineFolder = My.Settings.WorkingFolder & "\" & gDBGetServer & "\" & gDBGetDatabase & "\" & gAccBaseline
            ElseIf pFlag = "CURRENT" Then
                Call GetBaselineFolderFromINDFile(gDBGetServer, gDBGetDatabase)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds WorkingFolder\server\database\Rev_&lt;date&gt; from the globals set by
    ''' GetAccBaselineFolder, so that method must run first; it also stores the path in
    ''' gRevisionFolder, and an exception yields "".
    ''' </summary>
    Public Function GetRevisionFolder() As String

        Try
            gRevisionFolder = My.Settings.WorkingFolder & "\" & gDBGetServer & "\" & gDBGetDatabase & "\Rev_" & GetCurrentDateYMD()
            Return gRevisionFolder

        Catch ex As Exception
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Opens the database exclusively with the first driver in gAccDrivers that succeeds and
    ''' returns straight away. When every driver fails, or gAccDrivers is Nothing, no error escapes
    ''' and AccCon holds an unopened connection.
    ''' </summary>
    Public Sub OpenAccess(Optional ByVal pDatabase As String = "", Optional ByVal pPass As String = "")
        Dim i As Byte
        Dim tOK As Boolean
        Dim tConStr As String

        Try
            tOK = False
            If pPass = "" Then pPass = gAccPass

            i = 0
            For i = 0 To gAccDrivers.GetUpperBound(0)
                If tOK = True Then
                    Exit For
                End If

                Try
                    tConStr = "Driver={" & gAccDrivers(i).ToString & "};Dbq=" & pDatabase & ";Pwd=" & pPass & ";Exclusive = 1"
                    AccCon = New OdbcConnection(tConStr)
                    AccCon.Open()
                    tOK = True
                    Exit Sub
                Catch ex As Exception
                    tOK = False
                End Try
            Next


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Closes the reader before the connection, as an open reader keeps the connection busy, and
    ''' resets all three objects to Nothing so a later OpenAccess starts fresh. It is safe to call
    ''' when nothing is open.
    ''' </summary>
    Public Sub CloseAccess()
        Try
            If AccRs Is Nothing = False Then
                If AccRs.IsClosed = False Then AccRs.Close()
            End If
            AccRs = Nothing
            AccCmd = Nothing
            If AccCon Is Nothing = False Then
                AccCon.Close()
                AccCon.Dispose()
            End If
            AccCon = Nothing

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Result goes only into the flags, gCurrentLicense, gCurrentLicenseType and gLicenseMsg. Each
    ''' failed check calls AlertInvalidLicense and stops, leaving the flags at "not registered,
    ''' expired". pWarning asks for the near-expiry pop-up.
    ''' </summary>
    Public Sub CheckLicense(ByVal pWarning As Boolean)
        Dim tExpiryDate, tLastLoginDate As Date

        ' When this global flag is set, every license check is skipped and the session is treated
        ' as type "U".
        If gIsCognizant = True Then
            isNotRegistered = False
            isLicenseExpired = False
            isLicenseWillExpire = False
            gCurrentLicenseType = "U"
            gLicenseMsg = "."
            Exit Sub
        End If

        Try
            Dim tUserName, tLDate, tEDate, tLType, tDays, tList, tLicense As String
            Dim tKidx As Integer
            Dim tSl As String

            ' Defaults for a new trial: type "T", "010" days and key index 1.
            tUserName = "" : tLDate = "" : tLType = "T" : tDays = "010" : tKidx = 1
            isLicenseWillExpire = False
            isNotRegistered = True : isLicenseExpired = True : gCurrentLicense = ""
            gCurrentLicenseType = "" : tList = "" : tLicense = "" : tSl = ""

            Call CloseAccess() 'Close database file

            Dim tAppAdmin As String = DecodedCryptStr(My.Settings.AppAdmin, False)

            ' With no key file and nothing that decodes from the settings copy, a non-empty
            ' setting means the stored value cannot be decoded and is treated as corrupt. A truly
            ' empty one means first run, so a 10-day trial key is generated for this machine and
            ' user and passed to RegisterLicense.
            If File.Exists(gKeyFolder & gKeyFile) = False And tAppAdmin = "" Then
                If My.Settings.AppAdmin <> "" Then
                    Call CloseAccess()
                    AlertInvalidLicense()
                    Exit Sub
                End If

                Call CloseAccess()
                gCurrentLicense = "SysGen:" & GetCryptedStr(Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim & "\" & tLType & tDays, tKidx)

                If RegisterLicense(gCurrentLicense) = False Then
                    gLicenseMsg = "Register with a new license."
                    gCurrentLicense = ""
                End If
                Exit Sub

            ElseIf File.Exists(gKeyFolder & gKeyFile) = False And tAppAdmin <> "" Then
                Call StoreKey(My.Settings.AppAdmin, "")
                tList = tAppAdmin
            Else
                tList = tAppAdmin
            End If

            ' Falls back to the key file only when the settings copy decoded to nothing.
            If tList = "" Then tList = DecodedCryptStr(GetCurrentKeys(""), False)
            gCurrentLicense = GetLicenseValidity(tList).ToString
            tLType = ""
            tLType = GetLicenseType(tList)

            If tLType <> "T" And tLType <> "R" And tLType <> "X" And tLType <> "U" Then
                AlertInvalidLicense()
                Exit Sub
            End If

            ' The first 40 characters of the record must equal MACHINE\USER in upper case, so a
            ' record copied to another machine or account fails here.
            If GetMacUserName(tList) <> Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim Then
                AlertInvalidLicense()
                Exit Sub
            End If

            If Val(gCurrentLicense) = 0 Then
                AlertInvalidLicense()
                Exit Sub
            End If

            tKidx = GetLicenseEncryptKey(tList, False)
            If tKidx = 0 Then
                AlertInvalidLicense()
                Exit Sub
            End If

            ' Rebuilds the license text with the validity padded to three digits, e.g. validity 7
            ' becomes "007".
            gCurrentLicense = "SysGen:" & GetCryptedStr(Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim & "\" & tLType & Right("000" & gCurrentLicense, 3), tKidx)

            tLDate = GetLastLoginDate(tList)
            If CheckIsValidDate(tLDate) = False Then
                AlertInvalidLicense()
                Exit Sub
            End If
            tLastLoginDate = tLDate

            ' A last-login time later than now means the clock went back since the last run; only
            ' type "U" is exempt.
            If tLType <> "U" Then
                If tLastLoginDate > Date.Now Then
                    AlertInvalidLicense()
                    Exit Sub
                End If
            End If

            tEDate = GetExpiryDate(tList)
            If CheckIsValidDate(tEDate) = False Then
                AlertInvalidLicense()
                Exit Sub
            End If
            tExpiryDate = tEDate

            ' An expired record clears the license but is not rewritten, so the next run fails the
            ' same way until a new key is registered.
            If tExpiryDate < Date.Now And tLType <> "U" Then
                MessageBox.Show("Current license has expired. Please register with new license." & vbCrLf & vbCrLf & "Go to Help -> Register to enter a new license.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                gLicenseMsg = "Current license has expired. Please register a new license."
                gCurrentLicense = ""
                gCurrentLicenseType = ""
                Exit Sub
            End If

            ' Record layout: characters 1-40 owner, 41-66 last-login time, 67-92 expiry time, then
            ' type, three-digit day count and key list. This rewrites only characters 41-66 with
            ' the current time padded to 26, leaving the rest unchanged.
            tList = Mid(tList, 1, 40) & Mid(Date.Now.ToString & Space(26), 1, 26) & Mid(tList, 67)
            tList = GetCryptedStr(tList, -1)
            StoreKey(tList, "")

            ' The same encrypted record goes to both the key file and the settings, so either can
            ' restore the other.
            My.Settings.AppAdmin = tList
            My.Settings.Save()
            My.Settings.Reload()

            isNotRegistered = False
            isLicenseExpired = False
            gCurrentLicenseType = tLType
            If gCurrentLicenseType = "T" Then
                ' Keeps the expiry text up to and including the first space, which is the date
                ' part of the date-time string.
                gLicenseMsg = "This trial license expires on " & Mid(tEDate, 1, InStr(tEDate, " "))
            ElseIf gCurrentLicenseType = "U" Then
                gLicenseMsg = "."
                ' Unlimited licenses never get the expiry pop-up.
                pWarning = False
            Else
                gLicenseMsg = "This license expires on " & Mid(tEDate, 1, InStr(tEDate, " "))
            End If

            If pWarning = True Then 'Last 3 days license warning

                ' Counts whole days from today's midnight to the expiry moment, e.g. expiry two
                ' days from today at 09:00 gives 2 and shows the warning; three days gives 3 and
                ' does not.
                If tExpiryDate.Subtract(Date.Now.Date).Days <= 2 Then
                    isLicenseWillExpire = True
                    MessageBox.Show(gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        Catch ex As Exception
            ' Flags keep whatever they last held, so an exception before validation finishes
            ' leaves the session unregistered.
            MessageBox.Show("Error occured while validating license information.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gLicenseMsg = "Error occured while validating license information."

        End Try

    End Sub

    ''' <summary>
    ''' Stamps the current time into the last-login field when the session has a T or R license
    ''' (only those messages contain "license expires on") and the key file belongs to this machine
    ''' and user. Both stored dates must parse first, and the record goes to the file and the
    ''' settings as in CheckLicense.
    ''' </summary>
    Private Sub PutLogoutInLicenseFile()
        Dim tLastLoginDate As String
        Dim tCurrentKey As String

        Try
            tLastLoginDate = "" : tCurrentKey = ""

            If gLicenseMsg.ToLower.Contains("license expires on") = True Then
                If File.Exists(gKeyFolder & gKeyFile) = True Then
                    tCurrentKey = DecodedCryptStr(GetCurrentKeys(""), False)

                    If GetMacUserName(tCurrentKey) = Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim Then
                        tLastLoginDate = GetLastLoginDate(tCurrentKey)
                        If CheckIsValidDate(tLastLoginDate) = True Then
                            ' The variable now holds the expiry date; it is only checked for
                            ' validity and is not used afterwards.
                            tLastLoginDate = GetExpiryDate(tCurrentKey)
                            If CheckIsValidDate(tLastLoginDate) = True Then
                                tCurrentKey = Mid(tCurrentKey, 1, 40) & Mid(Date.Now.ToString & Space(26), 1, 26) & Mid(tCurrentKey, 67)
                                tCurrentKey = GetCryptedStr(tCurrentKey, -1)
                                StoreKey(tCurrentKey, "")

                                My.Settings.AppAdmin = tCurrentKey
                                My.Settings.Save()
                                My.Settings.Reload()
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shared failure path for CheckLicense: tells the user, clears the license globals and marks
    ''' the session unregistered and expired.
    ''' </summary>
    Private Sub AlertInvalidLicense()

        Try
            MessageBox.Show("Current license is corrupt. Please register with new license." & vbCrLf & vbCrLf & "Go to Help -> Register to enter a new license.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gLicenseMsg = "Current license is corrupt. Please register with new license."
            gCurrentLicense = ""
            gCurrentLicenseType = ""
            isNotRegistered = True : isLicenseExpired = True

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Failure path for a rejected key in RegisterLicense; unlike AlertInvalidLicense it leaves
    ''' gLicenseMsg and gCurrentLicenseType untouched.
    ''' </summary>
    Private Sub AlertRegInvalidLicense()

        Try
            MessageBox.Show("This is not a valid license key.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gCurrentLicense = ""
            isNotRegistered = True : isLicenseExpired = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only after a new record is written; every rejection shows a message first.
    ''' Decoded key form is MACHINE\USER\&lt;type&gt;&lt;days&gt;. For "HOST\USER\T030",
    ''' LastIndexOf("\") is 9 (zero-based), so Mid(…,1,9) gives "HOST\USER", type is the character
    ''' at position 11 ("T") and days is Val of the rest (30).
    ''' </summary>
    Public Function RegisterLicense(ByVal pNewLicense As String) As Boolean
        Dim tList, tLType, tLDate, tEDate, tKeys, tLicense As String
        Dim tKidx, tDays As Integer
        Dim tKeyList As String
        Dim tNew As Boolean
        Dim tExpiryDate, tLastLoginDate As Date

        Try
            Dim tCurrentKey As String

            tCurrentKey = "" : tKeyList = "" : tLicense = "" : tList = "" : tLType = ""
            isNotRegistered = True : isLicenseExpired = True : gCurrentLicense = ""
            tLicense = pNewLicense
            tKeys = ""
            tNew = True

            If Mid(pNewLicense, 1, 7).ToUpper.Trim <> "SYSGEN:" Then
                AlertRegInvalidLicense()

                Return False
            End If

            ' Key index embedded in the license; 0 means it could not be read. It also marks the
            ' key as used in the record's key list.
            tKidx = GetCryptedKeyCode(pNewLicense)
            If tKidx = 0 Then
                AlertRegInvalidLicense()

                Return False
            End If

            pNewLicense = DecodedCryptStr(pNewLicense, True)
            If pNewLicense.Trim = "" Then
                AlertRegInvalidLicense()

                Return False
            ElseIf pNewLicense.Contains("|") = True Then
                pNewLicense = Mid(pNewLicense, InStr(pNewLicense, "|") + 1)
                If pNewLicense.Contains("|") = True Then
                    pNewLicense = Mid(pNewLicense, 1, InStr(pNewLicense, "|") - 1)
                End If
                pNewLicense = AlphaCodeDeCrypt(pNewLicense, tKidx.ToString)
                If pNewLicense.Trim = "" Then
                    AlertRegInvalidLicense()

                    Return False
                End If
            End If

            If Mid(pNewLicense.ToUpper.Trim, 1, pNewLicense.ToUpper.Trim.LastIndexOf("\")) <> Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim Then
                AlertRegInvalidLicense()

                Return False
            End If

            tLType = Mid(pNewLicense.ToUpper.Trim, pNewLicense.ToUpper.Trim.LastIndexOf("\") + 2, 1)
            If tLType <> "T" And tLType <> "R" And tLType <> "X" And tLType <> "U" Then
                AlertRegInvalidLicense()

                Return False
            End If

            tDays = Val(Mid(pNewLicense.ToUpper.Trim, pNewLicense.ToUpper.Trim.LastIndexOf("\") + 3))
            If tDays = 0 Then
                AlertRegInvalidLicense()

                Return False
            End If

            ' For T and R keys, rejects a key whose index is already in the stored list, checking
            ' the settings copy and then the key file.
            Call CloseAccess()

            If tLType <> "X" And tLType <> "U" Then
                Dim tLIC As Integer

                tKeyList = ""
                tCurrentKey = My.Settings.AppAdmin
                tCurrentKey = DecodedCryptStr(tCurrentKey, False)

                If tCurrentKey.Trim <> "" Then
                    tLDate = GetLastLoginDate(tCurrentKey)
                    If CheckIsValidDate(tLDate) = True Then
                        tEDate = GetExpiryDate(tCurrentKey)
                        If CheckIsValidDate(tEDate) = True Then
                            gCurrentLicenseType = GetLicenseType(tCurrentKey).ToString
                            ' Reuse is checked only when the stored record is type T or R.
                            If gCurrentLicenseType = "T" Or gCurrentLicenseType = "R" Or gCurrentLicenseType = "T" Or gCurrentLicenseType = "T" Then
                                tLIC = GetLicenseValidity(tCurrentKey)
                                gCurrentLicense = tLIC.ToString
                                If Val(gCurrentLicense) > 0 AndAlso Val(GetLicenseEncryptKey(tCurrentKey, False)) > 0 Then
                                    tKeyList = GetLicenseEncryptKey(tCurrentKey, True)
                                    ' Key list entries are delimited with semicolons, so ";5;"
                                    ' matches index 5 but not 15 or 51.
                                    If InStr(tKeyList, ";" & tKidx.ToString & ";", CompareMethod.Binary) > 0 Then
                                        gCurrentLicense = ""
                                        MessageBox.Show("This license has already expired or used.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Clears what the settings pass found, so only the key file's list is carried into
                ' the new record.
                gCurrentLicense = ""
                gCurrentLicenseType = ""
                tLDate = "" : tKeyList = ""

                If File.Exists(gKeyFolder & gKeyFile) = True Then
                    tLDate = DecodedCryptStr(GetCurrentKeys(""), False)

                    If tLDate.Trim <> "" Then
                        tEDate = GetLastLoginDate(tLDate)
                        If CheckIsValidDate(tEDate) = True Then
                            tEDate = GetExpiryDate(tLDate)
                            If CheckIsValidDate(tEDate) = True Then
                                gCurrentLicenseType = GetLicenseType(tLDate).ToString
                                If gCurrentLicenseType = "T" Or gCurrentLicenseType = "R" Or gCurrentLicenseType = "T" Or gCurrentLicenseType = "T" Then
                                    tLIC = GetLicenseValidity(tLDate)
                                    gCurrentLicense = tLIC.ToString
                                    If Val(gCurrentLicense) > 0 AndAlso Val(GetLicenseEncryptKey(tLDate, False)) > 0 Then
                                        tKeyList = GetLicenseEncryptKey(tLDate, True)
                                        If InStr(tKeyList, ";" & tKidx.ToString & ";", CompareMethod.Binary) > 0 Then
                                            gCurrentLicense = ""
                                            MessageBox.Show("This license has already expired or used.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                                            Return False
                                        End If
                                        ' A valid T or R record in the file keeps the file in
                                        ' place and its key list is inherited.
                                        tNew = False
                                    End If
                                End If
                            End If
                        End If
                    End If


                    gCurrentLicense = ""
                    ' A key file that did not hold a valid T or R record is deleted before the new
                    ' record is written; if deletion fails, registration stops.
                    If tNew = True Then
                        Try
                            File.Delete(gKeyFolder & gKeyFile)
                        Catch ex As Exception
                            MessageBox.Show("Unable to register at this time." & vbCrLf & vbCrLf & "Please restart the application and try again!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Return False
                        End Try
                    End If

                End If
            End If

            ' Key list for the new record: type "X" is stored as a trial with only its own index;
            ' types T and R append the inherited list; "U" keeps only its own index.
            gCurrentLicenseType = tLType
            tKeys = ";" & tKidx.ToString.Trim & ";"
            If tLType = "X" Then
                tLType = "T"
                gCurrentLicenseType = "T"
            ElseIf tLType <> "U" Then
                tKeys = tKeys.Trim & tKeyList
            End If

            ' Builds the fixed-width record: owner padded to 40, registration time as last login
            ' padded to 26, now plus tDays as expiry padded to 26, then type, days padded to three
            ' digits (30 gives "030") and the key list.
            tList = Mid(Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim & Space(40), 1, 40) & Mid(Date.Now.ToString & Space(26), 1, 26) & Mid(Date.Now.AddDays(tDays).ToString & Space(26), 1, 26) & tLType & Right("000" & tDays.ToString.Trim, 3) & tKeys.Trim

            tList = GetCryptedStr(tList, -1)
            StoreKey(tList, "")

            My.Settings.AppAdmin = tList
            My.Settings.Save()
            My.Settings.Reload()

            tExpiryDate = Date.Now.AddDays(tDays)
            tList = tExpiryDate.ToString

            If gCurrentLicenseType = "T" Then
                gLicenseMsg = "This trial license expires on " & Mid(tList, 1, InStr(tList, " "))
            ElseIf gCurrentLicenseType = "U" Then
                gLicenseMsg = "."
            Else
                gLicenseMsg = "This license expires on " & Mid(tList, 1, InStr(tList, " "))
            End If

            isNotRegistered = False
            isLicenseExpired = False
            isLicenseWillExpire = False

            ' gCurrentLicense is set to the original license text as entered, not the decoded
            ' form.
            RegisterLicense = True
            gCurrentLicense = tLicense
            Call CloseAccess()
            Exit Function

        Catch ex As Exception
            ' Access-denied failures are recognised from the exception message text, so they get
            ' the permission message; all other failures get the generic one.
            If ex.Message.ToLower.Contains("access to the path") = True Or ex.Message.ToLower.Contains("is denied") = True Then
                MessageBox.Show("Fatal Error: Permission denied by machine to register license" & vbCrLf & vbCrLf & "Please check or contact your network support group for machine privileges.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Fatal Error: Unable to register license at this time.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            gCurrentLicense = ""
            isNotRegistered = True : isLicenseExpired = True

        Finally
            ' Runs on every exit path, including the early Return False branches inside the Try.
            Call CloseAccess()
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Writes the string with BinaryWriter's length prefix, which GetCurrentKeys reads back with
    ''' ReadString. With no path given it targets the license key file and marks it hidden and
    ''' system after writing. A file that cannot be opened throws to the caller, since the open is
    ''' outside the Try.
    ''' </summary>
    Public Sub StoreKey(ByVal pKey As String, Optional ByVal pFile As String = "")
        Dim fs As BinaryWriter

        If pFile = "" Then pFile = gKeyFolder & gKeyFile
        fs = New BinaryWriter(File.OpenWrite(pFile))

        Try
            fs.Write(pKey)
        Catch ex As Exception
            'Dont alert
        Finally
            fs.Close()
            If pFile = gKeyFolder & gKeyFile Then
                If File.Exists(pFile) = True Then
                    File.SetAttributes(pFile, FileAttributes.Hidden Or FileAttributes.System)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads one length-prefixed string written by StoreKey; a read failure gives "", but a missing
    ''' file throws to the caller, so callers check File.Exists first.
    ''' </summary>
    Public Function GetCurrentKeys(Optional ByVal pFile As String = "") As String
        Dim fs As BinaryReader
        Dim pKey As String = ""

        If pFile = "" Then pFile = gKeyFolder & gKeyFile
        fs = New BinaryReader(File.OpenRead(pFile))

        Try
            pKey = fs.ReadString
        Catch ex As Exception
            pKey = ""
        Finally
            fs.Close()
        End Try

        Return pKey

    End Function

    ''' <summary>
    ''' Owner field of a decoded record: its first 40 characters, upper-cased and trimmed so the
    ''' padding is dropped.
    ''' </summary>
    Public Function GetMacUserName(ByVal pCurrentKey As String) As String

        Try
            Return Mid(pCurrentKey, 1, 40).ToUpper.Trim

        Catch ex As Exception
            Return ""
        End Try

    End Function

End Module
End Namespace
