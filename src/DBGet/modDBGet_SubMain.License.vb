Imports System.IO
Imports System.Data.Odbc

Namespace DBGet
Partial Module modDBGet_SubMain

#Region "DB Connections"

    ''' <summary>
    ''' Tries each ODBC driver name in gAccDrivers in order and leaves AccCon open on the first one
    ''' that opens, returning at once. An empty pPass falls back to gAccPass. When every driver
    ''' fails, nothing is reported because both catches swallow errors, so callers must check
    ''' AccCon's state themselves.
    ''' </summary>
    Public Sub OpenAccess(Optional ByVal pDatabase As String = "", Optional ByVal pPass As String = "")
        Try
            Dim vPassed As Boolean = False
            Dim vError As Exception
            Dim strConnectionString As String = ""
            If pPass = "" Then pPass = gAccPass
            Dim i As Byte = 0
            For i = 0 To gAccDrivers.GetUpperBound(0)
                If vPassed Then Exit For
                Try
                    ' For driver D, database db and password p, the string is
                    ' Driver={D};Dbq=db;Pwd=p;Exclusive = 1.
                    strConnectionString = "Driver={" + gAccDrivers(i).ToString + "};Dbq=" + pDatabase + ";Pwd=" + pPass + ";Exclusive = 1"
                    AccCon = New OdbcConnection(strConnectionString)
                    AccCon.Open()
                    vPassed = True
                    Exit Sub
                Catch ex As Exception
                    ' The failure is kept and the loop moves on to the next driver name.
                    vError = ex
                    vPassed = False
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closes the reader before the connection, and sets every object to Nothing so that repeated
    ''' calls, or calls with nothing open, do nothing. Errors are swallowed.
    ''' </summary>
    Public Sub CloseAccess()
        Try
            If (Not AccRs Is Nothing) Then
                If (AccRs.IsClosed = False) Then AccRs.Close()
            End If
            AccRs = Nothing
            AccCmd = Nothing
            If (Not AccCon Is Nothing) Then
                AccCon.Close()
                AccCon.Dispose()
            End If
            AccCon = Nothing
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "License"

    ''' <summary>
    ''' Loads the stored license record and checks it against this machine and user, its type, day
    ''' count, key code and dates. On success it stamps a new last-login time into both stored
    ''' copies and sets the global flags and message. Each failure goes through AlertInvalidLicense,
    ''' which resets the globals. pWarning asks for a popup when expiry is two days or less away.
    ''' </summary>
    Public Sub CheckLicense(ByVal pWarning As Boolean)
        Try
            Dim vEndDate As Date
            Dim vLastDate As Date
            Dim vKeyCode As Integer
            Dim vDate As String = ""
            Dim vContent As String = ""
            ' These defaults are used only when no license is stored anywhere: type T with 010
            ' days and crypt count 1, which form the generated trial license below.
            Dim vLicType As String = "T"
            Dim vLicDays As String = "010"
            Dim vEncryptCnt As Integer = 1
            Dim vKey As String = ""

            ' The flags start in the unregistered, expired state, so any early exit or exception
            ' leaves them that way.
            isLicenseWillExpire = False
            isNotRegistered = True
            isLicenseExpired = True
            gCurrentLicense = ""
            gCurrentLicenseType = ""

            CloseAccess()
            vKey = DecodedCryptStr(My.Settings.AppAdmin, False)
            ' With no key file and an empty decoded settings value, there are two cases. A
            ' non-empty raw setting that decodes to nothing is treated as corrupt. An empty
            ' setting means a trial license is generated and registered.
            If Not System.IO.File.Exists(gKeyFolder + gKeyFile) And vKey = "" Then
                If My.Settings.AppAdmin <> "" Then
                    CloseAccess()
                    Call AlertInvalidLicense()
                Else
                    CloseAccess()
                    ' The generated text is MACHINE\USER\T010, for example PC1\BOB\T010. It is
                    ' crypted and given the SysGen: prefix, which is the same shape
                    ' RegisterLicense accepts from users.
                    gCurrentLicense = "SysGen:" + GetCryptedStr(System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim + "\" + vLicType + vLicDays, vEncryptCnt)
                    If RegisterLicense(gCurrentLicense) = False Then
                        gLicenseMsg = "Register with a new license."
                        gCurrentLicense = ""
                    End If
                End If
                ' Both branches return here, leaving the flags as RegisterLicense or
                ' AlertInvalidLicense set them.
                Exit Sub
            ElseIf Not System.IO.File.Exists(gKeyFolder + gKeyFile) And vKey <> "" Then
                ' When the key file is missing but settings still hold a record, the file is
                ' rebuilt from the raw, still-crypted settings value.
                StoreKey(My.Settings.AppAdmin)
            End If

            vContent = vKey
            ' The decoded settings record is preferred. The key file is read only when settings
            ' decode to empty, and by this point that file is known to exist.
            If vContent = "" Then vContent = DecodedCryptStr(GetCurrentKeys(), False)

            ' gCurrentLicense briefly holds the day count from chars 94-96 as text, for example
            ' "30". Val tests it below, and it is then reused to rebuild the license string.
            gCurrentLicense = GetLicenseValidity(vContent).ToString
            vLicType = ""
            vLicType = GetLicenseType(vContent)
            ' Only T, R, X and U are accepted. An empty type from a short record fails here too.
            If vLicType <> "T" And vLicType <> "R" And vLicType <> "X" And vLicType <> "U" Then
                Call AlertInvalidLicense()
                Exit Sub
            ElseIf GetMacUserName(vContent) <> System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim Then
                Call AlertInvalidLicense()
                Exit Sub
            ElseIf Val(gCurrentLicense) = 0 Then
                Call AlertInvalidLicense()
                Exit Sub
            End If

            ' The key code is the first number in the ";"-separated list that starts at char 97.
            ' Zero means the list is absent or not numeric.
            vKeyCode = GetLicenseEncryptKey(vContent)
            If vKeyCode = 0 Then
                Call AlertInvalidLicense()
                Exit Sub
            End If

            ' Rebuilds the display license string with the days padded to three digits, for
            ' example 30 becomes 030, crypted with the stored key code.
            gCurrentLicense = "SysGen:" + GetCryptedStr(System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim + "\" + vLicType + Right("000" + gCurrentLicense, 3), vKeyCode)

            vDate = GetLastLoginDate(vContent)
            If CheckIsValidDate(vDate) = False Then
                Call AlertInvalidLicense()
                Exit Sub
            End If
            vLastDate = CDate(vDate)
            ' For every type except U, a stored last-login time later than the current time is
            ' rejected.
            If vLicType <> "U" And vLastDate > Date.Now Then
                Call AlertInvalidLicense()
                Exit Sub
            End If

            vDate = GetExpiryDate(vContent)
            If CheckIsValidDate(vDate) = False Then
                Call AlertInvalidLicense()
                Exit Sub
            End If
            vEndDate = CDate(vDate)
            ' U licenses are never expired here. For other types, a past expiry shows the expired
            ' message, and the registration flags keep their starting True values.
            If vEndDate < Date.Now And vLicType <> "U" Then
                MessageBox.Show("Current license has expired. Please register with new license." + vbCrLf + vbCrLf + "Go to About -> Register to enter a new license.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                gLicenseMsg = "Current license has expired. Please register a new license."
                gCurrentLicense = ""
                gCurrentLicenseType = ""
                Exit Sub
            End If

            ' Replaces chars 41-66 with the current time, padded or cut to 26 chars. The identity
            ' block before it and the expiry, type, days and codes after it are kept. For example,
            ' a 22-char time string gets four trailing spaces.
            vContent = Mid(vContent, 1, 40) & Mid(Date.Now.ToString & Space(26), 1, 26) & Mid(vContent, 67)
            ' Count -1 is the same crypt used by every record write. The file and the settings
            ' both get the result, so the two copies agree.
            vContent = GetCryptedStr(vContent, -1)
            StoreKey(vContent)
            My.Settings.AppAdmin = vContent
            My.Settings.Save()
            My.Settings.Reload()

            isNotRegistered = False
            isLicenseExpired = False
            gCurrentLicenseType = vLicType

            If gCurrentLicenseType = "T" Then
                ' Mid up to the first space keeps the text before the time part, including that
                ' space, when the stored expiry has a space-separated time.
                gLicenseMsg = "This trial license expires on " & Mid(vDate, 1, InStr(vDate, " "))
            ElseIf gCurrentLicenseType = "U" Then
                gLicenseMsg = "."
                ' U licenses never show the near-expiry popup.
                pWarning = False
            Else
                gLicenseMsg = "This license expires on " & Mid(vDate, 1, InStr(vDate, " "))
            End If

            If pWarning = True Then
                ' Days counts whole days from today's midnight to the expiry time, truncated. An
                ' expiry 2 days and 5 hours after midnight gives 2 and warns, and an expiry later
                ' today gives 0 and warns.
                If vEndDate.Subtract(Date.Now.Date).Days <= 2 Then
                    isLicenseWillExpire = True
                    MessageBox.Show(gLicenseMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            ' The flags keep whatever they held when the exception hit, which is the unregistered
            ' state unless the failure came after the final assignments.
            MessageBox.Show("Error occured while validating license information.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gLicenseMsg = "Error occured while validating license information."
        End Try
    End Sub

    ''' <summary>
    ''' Restamps the last-login time in the key file and settings, using the same splice as
    ''' CheckLicense. It runs only when the message contains "license expires on", which covers the
    ''' trial and non-U messages but not the "." set for U. The identity and both dates must also
    ''' still check out. All failures are ignored.
    ''' </summary>
    Private Sub PutLogoutInLicenseFile()
        Try
            Dim vLastDate As String = ""
            Dim vContent As String = ""
            'Check if licensed product. 

            If gLicenseMsg.ToLower.Contains("license expires on") Then
                If System.IO.File.Exists(gKeyFolder + gKeyFile) Then
                    vContent = DecodedCryptStr(GetCurrentKeys(), False)

                    If GetMacUserName(vContent) <> System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim Then
                        Exit Sub
                    End If

                    vLastDate = GetLastLoginDate(vContent)
                    If CheckIsValidDate(vLastDate) = False Then
                        Exit Sub
                    End If

                    ' vLastDate is reused here to hold the expiry text, which only needs to parse.
                    vLastDate = GetExpiryDate(vContent)
                    If CheckIsValidDate(vLastDate) = False Then
                        Exit Sub
                    End If

                    vContent = Mid(vContent, 1, 40) & Mid(Date.Now.ToString & Space(26), 1, 26) & Mid(vContent, 67)
                    vContent = GetCryptedStr(vContent, -1)
                    StoreKey(vContent)
                    My.Settings.AppAdmin = vContent
                    My.Settings.Save()
                    My.Settings.Reload()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Shows the corrupt-license message and resets the message, license, type and flags to the
    ''' unregistered, expired state.
    ''' </summary>
    Private Sub AlertInvalidLicense()
        Try
            MessageBox.Show("Current license is corrupt. Please register with new license." + vbCrLf + vbCrLf + "Go to About -> Register to enter a new license.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gLicenseMsg = "Current license is corrupt. Please register with new license."
            gCurrentLicense = ""
            gCurrentLicenseType = ""
            isNotRegistered = True
            isLicenseExpired = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike AlertInvalidLicense, this leaves gLicenseMsg and gCurrentLicenseType untouched, so
    ''' earlier text can survive a rejected registration.
    ''' </summary>
    Private Sub AlertRegInvalidLicense()
        Try
            MessageBox.Show("This is not a valid license key.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            gCurrentLicense = ""
            isNotRegistered = True
            isLicenseExpired = True
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Takes a user-entered license starting with SysGen: and passes it through up to two decode
    ''' steps. It checks machine and user, type and day count, and refuses key codes already stored
    ''' for T or R records. It then writes a fresh record to the key file and settings. It returns
    ''' True only when it reaches the end. Each rejection shows a message first and returns False.
    ''' </summary>
    Public Function RegisterLicense(ByVal pNewLicense As String) As Boolean
        Try
            Dim vKeyCode As Integer
            Dim vContent As String = ""
            Dim vKey As String = ""
            Dim vLicType As String = ""
            Dim vLicDays As Integer
            Dim vStoredDays As Integer
            Dim vLastDate As String = ""
            Dim vEndDate As String
            Dim vStoredCodes As String = ""
            Dim vAdd2Stored As Boolean = True
            Dim vCode As String = ""

            isNotRegistered = True
            isLicenseExpired = True

            gCurrentLicense = ""
            vKey = pNewLicense
            vCode = ""
            vAdd2Stored = True

            ' The prefix check is case-insensitive on the first seven chars, ignoring surrounding
            ' spaces.
            If Mid(pNewLicense, 1, 7).ToUpper.Trim <> "SYSGEN:" Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            ' A zero key code rejects the license before any decoding.
            vKeyCode = GetCryptedKeyCode(pNewLicense)
            If vKeyCode = 0 Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            pNewLicense = DecodedCryptStr(pNewLicense, True) '### process 1

            If pNewLicense.Trim = "" Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            ' When "|" is present, the payload is the text between the first and second "|", or to
            ' the end if there is no second one. For example, a|PC1\BOB\R030|b yields
            ' PC1\BOB\R030, which is then decoded again with the key code.
            If pNewLicense.Contains("|") Then
                pNewLicense = Mid(pNewLicense, InStr(pNewLicense, "|") + 1)
                If pNewLicense.Contains("|") Then
                    pNewLicense = Mid(pNewLicense, 1, InStr(pNewLicense, "|") - 1)
                End If

                pNewLicense = AlphaCodeDeCrypt(pNewLicense, vKeyCode.ToString) '### process 2

                If pNewLicense.Trim = "" Then
                    Call AlertRegInvalidLicense()
                    Return False
                End If
            End If

            ' The text before the last backslash must equal MACHINE\USER. For PC1\BOB\R030,
            ' LastIndexOf gives 7, so Mid(...,1,7) is PC1\BOB.
            If Mid(pNewLicense.ToUpper.Trim, 1, pNewLicense.ToUpper.Trim.LastIndexOf("\")) <> System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            ' The 0-based index 7 plus 2 gives 1-based position 9, the type R. The days start at
            ' position 10, so Val("030") is 30, and zero or non-numeric days are rejected.
            vLicType = Mid(pNewLicense.ToUpper.Trim, pNewLicense.ToUpper.Trim.LastIndexOf("\") + 2, 1)
            If vLicType <> "T" And vLicType <> "R" And vLicType <> "X" And vLicType <> "U" Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            vLicDays = Val(Mid(pNewLicense.ToUpper.Trim, pNewLicense.ToUpper.Trim.LastIndexOf("\") + 3))
            If vLicDays = 0 Then
                Call AlertRegInvalidLicense()
                Return False
            End If

            CloseAccess()
            ' X and U skip the reuse checks and leave any existing key file in place.
            If vLicType <> "X" And vLicType <> "U" Then
                vStoredCodes = ""
                ' The first pass checks the decoded settings copy. For a valid T or R record with
                ' positive days and a key code, it searches the stored ";"-list for ";code;". A
                ' match means this code was registered before.
                vContent = My.Settings.AppAdmin
                vContent = DecodedCryptStr(vContent, False)
                If vContent.Trim <> "" Then
                    vLastDate = GetLastLoginDate(vContent)
                    If CheckIsValidDate(vLastDate) Then
                        vLastDate = GetExpiryDate(vContent)
                        If CheckIsValidDate(vLastDate) Then
                            gCurrentLicenseType = GetLicenseType(vContent).ToString
                            If gCurrentLicenseType = "T" Or gCurrentLicenseType = "R" Or gCurrentLicenseType = "T" Or gCurrentLicenseType = "T" Then
                                vStoredDays = GetLicenseValidity(vContent)
                                gCurrentLicense = vStoredDays.ToString
                                If Val(gCurrentLicense) > 0 Then
                                    If Val(GetLicenseEncryptKey(vContent)) > 0 Then
                                        vStoredCodes = GetLicenseEncryptKey(vContent, True)
                                        If InStr(vStoredCodes, ";" & vKeyCode.ToString & ";") > 0 Then
                                            gCurrentLicense = ""
                                            MessageBox.Show("This license has already expired or used.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Return False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' The second pass repeats the check on the key file. If that file holds a valid
                ' record with codes, its list is kept for the new record and the file is not
                ' deleted. Otherwise the file is deleted before the new record is written.
                gCurrentLicense = ""
                gCurrentLicenseType = ""
                vContent = ""
                vStoredCodes = ""
                If System.IO.File.Exists(gKeyFolder + gKeyFile) Then
                    vContent = DecodedCryptStr(GetCurrentKeys(), False)
                    If vContent.Trim <> "" Then
                        vLastDate = GetLastLoginDate(vContent)
                        If CheckIsValidDate(vLastDate) Then
                            vLastDate = GetExpiryDate(vContent)
                            If CheckIsValidDate(vLastDate) Then
                                gCurrentLicenseType = GetLicenseType(vContent).ToString
                                If gCurrentLicenseType = "T" Or gCurrentLicenseType = "R" Or gCurrentLicenseType = "T" Or gCurrentLicenseType = "T" Then
                                    vStoredDays = GetLicenseValidity(vContent)
                                    gCurrentLicense = vStoredDays.ToString
                                    If Val(gCurrentLicense) > 0 Then
                                        If Val(GetLicenseEncryptKey(vContent)) > 0 Then
                                            vStoredCodes = GetLicenseEncryptKey(vContent, True)
                                            If InStr(vStoredCodes, ";" & vKeyCode.ToString & ";") > 0 Then
                                                gCurrentLicense = ""
                                                MessageBox.Show("This license has already expired or used.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Return False
                                            End If
                                            vAdd2Stored = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    gCurrentLicense = ""
                    If vAdd2Stored = True Then
                        Try
                            ' A failed delete, such as on a locked file, stops registration with a
                            ' retry message.
                            System.IO.File.Delete(gKeyFolder + gKeyFile)
                        Catch ex As Exception
                            MessageBox.Show("Unable to register at this time." + vbCrLf + vbCrLf + "Please restart the application and try again!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End Try
                    End If
                End If
            End If
            gCurrentLicenseType = vLicType

            ' For T and R, the new code is put in front of the stored list, so ;123; plus ;45;
            ' gives ;123;;45;, and each code still matches a ;code; search. X is stored as T with
            ' only its own code, and U keeps only its own code.
            vCode = ";" & vKeyCode.ToString.Trim & ";"
            If vLicType = "X" Then
                vLicType = "T"
                gCurrentLicenseType = "T"
            ElseIf vLicType <> "U" Then
                vCode = vCode.Trim & vStoredCodes
            End If

            ' The layout is: chars 1-40 MACHINE\USER, 41-66 now as the last login, 67-92 now plus
            ' the days as the expiry, 93 the type, 94-96 the zero-padded days, and the code list
            ' from 97 on. The Get functions below read exactly these positions.
            vContent = Mid(System.Environment.MachineName.ToUpper.Trim + "\" + System.Environment.UserName.ToUpper.Trim & Space(40), 1, 40) &
                       Mid(Date.Now.ToString & Space(26), 1, 26) &
                       Mid(Date.Now.AddDays(vLicDays).ToString & Space(26), 1, 26) &
                       vLicType &
                       Right("000" & vLicDays.ToString.Trim, 3) &
                       vCode.Trim
            vContent = GetCryptedStr(vContent, -1)

            StoreKey(vContent)
            My.Settings.AppAdmin = vContent
            My.Settings.Save()
            My.Settings.Reload()
            ' This is computed again from the current time and used only for the message text.
            vEndDate = Date.Now.AddDays(vLicDays).ToString

            If gCurrentLicenseType = "T" Then
                gLicenseMsg = "This trial license expires on " & Mid(vEndDate, 1, InStr(vEndDate, " "))
            ElseIf gCurrentLicenseType = "U" Then
                gLicenseMsg = "."
            Else
                gLicenseMsg = "This license expires on " & Mid(vEndDate, 1, InStr(vEndDate, " "))
            End If
            isNotRegistered = False
            isLicenseExpired = False
            isLicenseWillExpire = False
            RegisterLicense = True
            ' After success, gCurrentLicense holds the license exactly as entered, not the day
            ' count.
            gCurrentLicense = vKey
            CloseAccess()

        Catch ex As Exception
            ' Permission failures are recognized only by text in the exception message.
            If ex.Message.ToLower.Contains("access to the path") = True Or ex.Message.ToLower.Contains("is denied") Then
                MessageBox.Show("Fatal Error: Permission denied by machine to register license" + vbCrLf + vbCrLf + "Please check or contact your network support group for machine privileges.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Fatal Error: Unable to register license at this time.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            gCurrentLicense = ""
            isNotRegistered = True
            isLicenseExpired = True
        Finally
            ' Runs on every exit, including each Return False.
            CloseAccess()
        End Try
    End Function

    ''' <summary>
    ''' Writes pKey as one length-prefixed string, defaulting to the key file, which is then marked
    ''' Hidden and System. Write errors are swallowed, but opening the file sits outside the Try, so
    ''' an open failure reaches the caller.
    ''' </summary>
    Public Sub StoreKey(ByVal pKey As String, Optional ByVal pFile As String = "")
        If pFile = "" Then pFile = gKeyFolder + gKeyFile
        Dim writer As New BinaryWriter(File.OpenWrite(pFile))

        Try
            writer.Write(pKey)
        Catch ex As Exception
        Finally
            writer.Close()
            If pFile = gKeyFolder + gKeyFile Then
                If System.IO.File.Exists(pFile) = True Then
                    System.IO.File.SetAttributes(pFile, FileAttributes.Hidden Or FileAttributes.System)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads back the one length-prefixed string that StoreKey writes. Read errors give "", but a
    ''' missing file makes File.OpenRead throw to the caller.
    ''' </summary>
    Public Function GetCurrentKeys(Optional ByVal pFile As String = "") As String
        Dim vResult As String = ""
        If pFile = "" Then pFile = gKeyFolder + gKeyFile

        Dim reader As New BinaryReader(File.OpenRead(pFile))

        Try
            vResult = reader.ReadString()

        Catch ex As Exception
            vResult = ""
        Finally
            reader.Close()
        End Try

        Return vResult
    End Function

    ''' <summary>
    ''' The Get functions slice 1-based fixed positions with Mid, which returns shorter or empty
    ''' text past the end instead of throwing. A short record therefore yields empty or partial
    ''' fields.
    ''' </summary>
    Public Function GetMacUserName(ByVal pCurrentKey As String) As String
        Try
            Return Mid(pCurrentKey, 1, 40).ToUpper.Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetLastLoginDate(ByVal pCurrentKey As String) As String
        Try
            Return Mid(pCurrentKey, 41, 26).Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetExpiryDate(ByVal pCurrentKey As String) As String
        Try
            Return Mid(pCurrentKey, 67, 26).Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetLicenseType(ByVal pCurrentKey As String) As String
        Try
            Return Mid(pCurrentKey, 93, 1).Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Val of chars 94-96. Non-numeric text gives 0, which every caller treats as invalid.
    ''' </summary>
    Public Function GetLicenseValidity(ByVal pCurrentKey As String) As Integer
        Try
            Return Val(Mid(pCurrentKey, 94, 3).Trim)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' With pGetAll False, returns the first code as a number, so ;123;;45; becomes 123;;45;, then
    ''' 123. With pGetAll True, returns the whole trimmed list as text. The catch returns "", and
    ''' callers test the result with Val or compare it to 0.
    ''' </summary>
    Public Function GetLicenseEncryptKey(ByVal pCurrentKey As String, Optional ByVal pGetAll As Boolean = False) As Object
        Try
            Dim vContent As String = Mid(pCurrentKey, 97).Trim
            If pGetAll = False Then
                If Mid(vContent, 1, 1) = ";" Then vContent = Mid(vContent, 2)
                If InStr(vContent, ";") > 0 Then
                    vContent = Mid(vContent, 1, InStr(vContent, ";") - 1)
                End If
                Return Val(vContent)
            Else
                Return vContent
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' IsDate parses using the current culture, the same culture Date.Now.ToString used when the
    ''' record was written. Any text that does not parse returns False.
    ''' </summary>
    Public Function CheckIsValidDate(pDate As String) As Boolean
        Try
            CheckIsValidDate = True
            If IsDate(pDate) = True Then
                CheckIsValidDate = True
            Else
                CheckIsValidDate = False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Module
End Namespace
