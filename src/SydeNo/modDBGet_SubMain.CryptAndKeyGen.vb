Imports System.IO
Imports Microsoft.VisualBasic.ControlChars

Namespace SydeNo
Partial Module modDBGet_SubMain
    ''' <summary>
    ''' Filled by ShowLicenseData with the KeyCode column of the matching KeyGen row, or with the
    ''' literal it inserts for a new row. It is cleared first, so an error leaves it empty.
    ''' </summary>
    Public gGenKeyCode As String

    Public gUserName As String
    ''' <summary>
    ''' Inserted into the start and end banners that LogSQL writes.
    ''' </summary>
    Public gAppProdName As String
    ''' <summary>
    ''' Set by LogSQL after it writes the start banner and never cleared there, so that banner
    ''' appears once per run.
    ''' </summary>
    Public gSQLLogged As Boolean
    ''' <summary>
    ''' Together with gAccKeyGenDB, passed to OpenAccess by every method here that finds the shared
    ''' connection missing or closed.
    ''' </summary>
    Public gAccKeyGenPass As String
    Public gAccKeyGenDB As String

#Region "Get Key Gen Details"

    ''' <summary>
    ''' The key is a fixed-layout string and Mid is one-based, so characters 41 to 66 hold this
    ''' field, trimmed. A key shorter than 41 characters gives an empty string, because Mid returns
    ''' "" for a start past the end.
    ''' </summary>
    Public Function GetLastLoginDate(ByVal pCurrentKey As String) As String
        Try
            GetLastLoginDate = Mid(pCurrentKey, 41, 26).Trim
        Catch ex As Exception
            GetLastLoginDate = ""
        End Try
    End Function

    ''' <summary>
    ''' Characters 67 to 92, the 26 right after the last-login field, trimmed.
    ''' </summary>
    Public Function GetExpiryDate(ByVal pCurrentKey As String) As String
        Try
            GetExpiryDate = Mid(pCurrentKey, 67, 26).Trim
        Catch ex As Exception
            GetExpiryDate = ""
        End Try
    End Function

    ''' <summary>
    ''' A single character at position 93.
    ''' </summary>
    Public Function GetLicenseType(ByVal pCurrentKey As String) As String
        Try
            GetLicenseType = Mid(pCurrentKey, 93, 1).Trim
        Catch ex As Exception
            GetLicenseType = ""
        End Try
    End Function

    ''' <summary>
    ''' Characters 94 to 96 are read by Val, which takes leading digits and gives 0 when there are
    ''' none. So "030" gives 30 and a short key gives 0. The Catch assigns nothing, so an error also
    ''' returns 0.
    ''' </summary>
    Public Function GetLicenseValidity(ByVal pCurrentKey As String) As Integer
        Try
            GetLicenseValidity = Val(Mid(pCurrentKey, 94, 3).Trim)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Works on everything from position 97. With pGetAll False it drops one leading ";", keeps the
    ''' text up to the next ";" and applies Val: ";12;34" becomes "12;34", then "12", then 12. With
    ''' pGetAll True the trimmed tail is returned as text. No return type is declared, so callers
    ''' get a Double in one case and a String in the other.
    ''' </summary>
    Public Function GetLicenseEncryptKey(ByVal pCurrentKey As String, Optional ByVal pGetAll As Boolean = False)
        Try
            Dim lCodeCheck As String

            lCodeCheck = Mid(pCurrentKey, 97).Trim

            If pGetAll = False Then
                If Mid(lCodeCheck, 1, 1) = ";" Then
                    lCodeCheck = Mid(lCodeCheck, 2)
                End If

                If InStr(lCodeCheck, ";") > 0 Then
                    lCodeCheck = Mid(lCodeCheck, 1, InStr(lCodeCheck, ";") - 1)
                End If

                GetLicenseEncryptKey = Val(lCodeCheck)
            Else
                GetLicenseEncryptKey = lCodeCheck
            End If
        Catch ex As Exception
            GetLicenseEncryptKey = ""
        End Try
    End Function

#End Region

#Region "Encryption Functions"

    ''' <summary>
    ''' The result is just IsDate on the text; the first assignment of True is always overwritten.
    ''' </summary>
    Public Function CheckIsValidDate(ByVal pDate As String) As Boolean
        Try
            CheckIsValidDate = True
            If IsDate(pDate) Then
                CheckIsValidDate = True
            Else
                CheckIsValidDate = False
            End If
        Catch ex As Exception
            CheckIsValidDate = False
        End Try
    End Function

    ''' <summary>
    ''' Shifts each character code up by the key, appends the key itself as a character and reverses
    ''' the whole. It then puts "-" and the last digit of the current second before every group of
    ''' four. With no key given, the current second (0 to 59) is the shift. Example: "AB" with key 2
    ''' becomes "CD" plus Chr(2), reversed to Chr(2)&amp;"DC", then "-7"&amp;Chr(2)&amp;"DC" if the
    ''' clock second ends in 7.
    ''' </summary>
    Public Function GetCryptedStrCore(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        Dim I As Integer
        Dim lStr As String
        Dim lCryptKey As String
        Dim lCryptKeyCode As Integer

        Try
            lCryptKey = ""
            GetCryptedStrCore = ""
            lStr = pOrigKey

            If pKey = -1 Then
                lCryptKeyCode = Now.Second
            Else
                lCryptKeyCode = pKey
            End If


            ' Encode
            For I = 0 To lStr.Length - 1
                lCryptKey &= Chr((Asc(lStr.Substring(I, 1)) + lCryptKeyCode))
            Next
            ' After the reversal this key character comes first, which is where DecodedCryptStr
            ' and GetCryptedKeyCode read it.
            lCryptKey &= Chr(lCryptKeyCode)

            ' Reverse the Str
            lStr = ""
            For I = lCryptKey.Length - 1 To 0 Step -1
                lStr &= lCryptKey.Substring(I, 1)
            Next

            lCryptKey = ""
            For I = 0 To lStr.Length - 1
                ' Indexes 0, 4, 8 and so on each start a group, so the output is blocks of six: a
                ' dash, one digit, then four characters. DecodedCryptStr relies on the dashes
                ' sitting at positions divisible by six. The digit is re-read from the clock for
                ' each block, so blocks can carry different digits.
                If (I Mod 4 = 0) Then
                    lCryptKey &= "-" & Right(Now.Second, 1).ToString
                End If
                lCryptKey &= lStr.Substring(I, 1)
            Next

            ' Trim can remove a trailing shifted character that is whitespace. The round-trip
            ' check in GetCryptedStr catches a result that then no longer decodes to the input.
            lStr = lCryptKey.Trim

            GetCryptedStrCore = lStr
        Catch ex As Exception
            GetCryptedStrCore = ""
        End Try
    End Function

    ''' <summary>
    ''' Encrypts, decodes the result with pSysGen False, and repeats until the decoded text equals
    ''' the input. With the default key each retry may use a new clock second and so a different
    ''' shift. With a fixed pKey the shift stays the same and only the separator digits change.
    ''' </summary>
    Public Function GetCryptedStr(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        Try
            Dim lDecodeStr As String
            Dim lCryptStr As String

            lDecodeStr = ""
            lCryptStr = ""
            GetCryptedStr = ""

NewCrypt:
            lCryptStr = GetCryptedStrCore(pOrigKey, pKey)
            lDecodeStr = DecodedCryptStr(lCryptStr, False)
            If lDecodeStr = pOrigKey Then
                GetCryptedStr = lCryptStr
            Else
                GoTo NewCrypt
            End If
        Catch ex As Exception
            GetCryptedStr = ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses GetCryptedStrCore. With pSysGen True the first seven characters are dropped before
    ''' parsing, so text made directly by GetCryptedStrCore must be passed with pSysGen False. Blank
    ''' input returns "".
    ''' </summary>
    Public Function DecodedCryptStr(ByVal pCryptStr As String, Optional ByVal pSysGen As Boolean = True) As String
        Dim I As Integer
        Dim lStr As String
        Dim lCryptKey As String
        Dim lCryptKeyCode As Integer

        Try
            lStr = ""
            lCryptKey = ""
            DecodedCryptStr = ""

            If pCryptStr.Trim = "" Then
                Exit Function
            End If

            If pSysGen Then
                pCryptStr = Mid(pCryptStr, 8)
            End If

            lStr = pCryptStr

            lCryptKey = ""
            For I = 0 To lStr.Length - 1
                If (I Mod 6 = 0) Then
                    If lStr.Substring(I, 1) = "-" Then
                        I += 1
                        If I < lStr.Length Then
                            I += 1
                        End If
                    End If
                End If
                lCryptKey &= lStr.Substring(I, 1)
            Next


            pCryptStr = lCryptKey
            ' The first character's code is the shift. For Chr(2)&"DC" the shift is 2, and "DC"
            ' reversed and shifted down by 2 gives "AB".
            lCryptKeyCode = Asc(Mid(pCryptStr, 1, 1))
            lCryptKey = Mid(pCryptStr, 2)

            lStr = ""
            For I = lCryptKey.Length - 1 To 0 Step -1
                lStr &= lCryptKey.Substring(I, 1)
            Next

            lCryptKey = ""
            For I = 0 To lStr.Length - 1
                lCryptKey &= Chr((Asc(lStr.Substring(I, 1)) - lCryptKeyCode))
            Next

            DecodedCryptStr = lCryptKey
        Catch ex As Exception
            DecodedCryptStr = ""
        End Try
    End Function

    ''' <summary>
    ''' Applies the same seven-character drop and separator removal as DecodedCryptStr with pSysGen
    ''' True, and returns only the shift code. The Catch assigns nothing, so a failure, such as
    ''' nothing left after the drop, returns 0.
    ''' </summary>
    Public Function GetCryptedKeyCode(ByVal pCryptStr As String) As Integer
        Dim I As Integer
        Dim lStr As String
        Dim lCryptKey As String
        Dim lCryptKeyCode As Integer

        Try
            lStr = ""
            lCryptKey = ""

            pCryptStr = Mid(pCryptStr, 8)
            lStr = pCryptStr

            lCryptKey = ""
            For I = 0 To lStr.Length - 1
                If (I Mod 6 = 0) Then
                    If lStr.Substring(I, 1) = "-" Then
                        I += 1
                        If I < lStr.Length Then
                            I += 1
                        End If
                    End If
                End If
                lCryptKey &= lStr.Substring(I, 1)
            Next

            pCryptStr = lCryptKey
            lCryptKeyCode = Asc(Mid(pCryptStr, 1, 1))
            GetCryptedKeyCode = lCryptKeyCode
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Load Register Info"

    ''' <summary>
    ''' Loads the license row for pID, matching the upper-cased stored ID against the trimmed,
    ''' upper-cased argument. When several rows match, the last one read sets gGenKeyCode. When none
    ''' match, a row is inserted with the default key and gGenKeyCode is set to that same value.
    ''' </summary>
    Public Sub ShowLicenseData(ByVal pID As String)
        Dim lSQL As String
        Dim lDateNow As Date
        Dim lDesc As String

        Try
            gGenKeyCode = ""

            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            ' The first check creates the shared connection when it is absent; this one reopens it
            ' when an earlier CloseAccess left it closed.
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            lSQL = "SELECT ID, Name, KeyCode, LastGenerated, Description FROM KeyGen WHERE ucase(ID) = ?"

            ' The shared AccRs may still be open from another method. An ODBC connection allows
            ' only one open reader, so it is closed before a new command runs.
            If (Not (AccRs Is Nothing)) Then
                If (Not (AccRs.IsClosed)) Then
                    AccRs.Close()
                End If
            End If

            AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
            ' ODBC binds "?" placeholders by position, so the parameter name is ignored and only
            ' the order of the AddWithValue calls matters.
            AccCmd.Parameters.AddWithValue("@ID", pID.ToUpper.Trim)
            AccRs = AccCmd.ExecuteReader()

            If AccRs.HasRows Then
                While AccRs.Read
                    gGenKeyCode = CStr(AccRs("KeyCode"))
                    Try
                        gUserName = ""
                        ' Cleared first so that a Name that cannot be cast, such as a database
                        ' null, leaves gUserName empty instead of holding a previous value. The
                        ' inner Catch keeps the KeyCode already read.
                        gUserName = CStr(AccRs("Name"))
                    Catch ex As Exception
                        ' Do nothing
                    End Try
                End While
            Else
                ' Set First Time Values
                lDateNow = Date.Now
                lDesc = "License last generated on " & lDateNow.ToString
                lSQL = "INSERT INTO KeyGen " & _
                            "(ID, Name, KeyCode, LastGenerated, Description) VALUES " & _
                            "(?, ?, ';1,010,T', ?, ?)"

                If (Not (AccRs Is Nothing)) Then
                    If (Not (AccRs.IsClosed)) Then
                        AccRs.Close()
                    End If
                End If

                AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
                ' Parameters follow the placeholder order ID, Name, LastGenerated, Description,
                ' because KeyCode is a literal in the SQL.
                AccCmd.Parameters.AddWithValue("@ID", pID)
                ' The If operator sends "" when gUserName is Nothing, such as when no row has been
                ' read yet in this run.
                AccCmd.Parameters.AddWithValue("@Name", If(gUserName, ""))
                AccCmd.Parameters.AddWithValue("@LastGenerated", lDateNow)
                AccCmd.Parameters.AddWithValue("@Description", lDesc)
                AccCmd.ExecuteNonQuery()

                gGenKeyCode = ";1,010,T"
            End If
            ' Reached only on success. After an error the message box is shown and the connection
            ' is left as it was.
            CloseAccess()
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, _
                                       MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a display name for pID on a separate ODBC server named by gKeySybaseServer. It uses
    ''' its own connection but borrows the shared AccCmd and AccRs. A login failure shows a message
    ''' and returns "".
    ''' </summary>
    Private Function GetUserNameFromSybase(ByVal pID As String) As String
        Dim lSQL As String
        Dim cnSybase As Odbc.OdbcConnection = Nothing

        lSQL = ""
        GetUserNameFromSybase = ""

        Try
            Try
                cnSybase = New Odbc.OdbcConnection("Driver={SYBASE SYSTEM 11};Srvr=" & gKeySybaseServer & ";" & "Uid=" & gKeySybaseUser & ";" & "Pwd=" & gkeySybasePass)

                cnSybase.Open()
            Catch ex As Exception
                MessageBox.Show("Sybase login failed!" & vbNewLine & vbNewLine & ex.Message, "KeyGen", MessageBoxButtons.OK, _
                                           MessageBoxIcon.Error)
                Exit Function
            End Try

            ' Keeps only the part after the first backslash. InStr gives 0 when there is none, so
            ' Mid starts at 1 and keeps the whole value; "DOMAIN\abc" becomes "abc".
            pID = Mid(pID, InStr(pID, "\") + 1)
            lSQL = "SELECT NM_FIRST_UPPER + ' ' + NM_LAST_UPPER FROM corp_ref_db..WORKFORCE_BRIMEBEX_V3 WHERE " & _
                    "ID_STANDARD = ?"

            If (Not (AccRs Is Nothing)) Then
                If (Not (AccRs.IsClosed)) Then
                    AccRs.Close()
                End If
            End If

            AccCmd = New Odbc.OdbcCommand(lSQL, cnSybase)
            AccCmd.Parameters.AddWithValue("@ID_STANDARD", pID.ToUpper.Trim)
            AccRs = AccCmd.ExecuteReader()

            If AccRs.HasRows Then
                While AccRs.Read
                    ' Each row overwrites the result, so the last row read wins, and an empty
                    ' result set leaves "".
                    GetUserNameFromSybase = AccRs.Item(0)
                End While
            End If

            cnSybase.Close()
            cnSybase.Dispose()
        Catch ex As Exception
            MessageBox.Show("Sybase login failed!" & vbNewLine & vbNewLine & ex.Message, "KeyGen", MessageBoxButtons.OK, _
                                           MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including the Exit Function in the login Catch, so the
            ' connection is disposed even when Open failed. Disposing an already disposed
            ' connection is allowed.
            If cnSybase IsNot Nothing Then
                cnSybase.Dispose()
            End If
        End Try
    End Function

#End Region

#Region "Save License Info"

    ''' <summary>
    ''' Updates the KeyGen row whose ID equals pID exactly. pReset True replaces the stored KeyCode,
    ''' while False appends pKeyCode to it with the database's "&amp;" concatenation. No row is
    ''' added when none match, and any error is ignored without a message.
    ''' </summary>
    Public Sub SaveNewLicenseData(ByVal pID As String, ByVal pKeyCode As String, _
                                  ByVal pUserName As String, ByVal pReset As Boolean, _
                                  Optional ByVal pDateGen As Date = Nothing, _
                                  Optional ByVal pDescription As String = "")
        Dim lSQL As String

        Try
            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            ' A Date compared with Nothing tests for its default value, midnight on 1 January of
            ' year 1. So an explicit value of that date and an omitted argument both become the
            ' current time.
            If pDateGen = Nothing Then
                pDateGen = Date.Now
            End If

            If (pDescription = "") Then
                pDescription = "License last generated on " & pDateGen.ToString
            End If

            If pReset Then
                lSQL = "UPDATE KeyGen SET KeyCode = ?"
            Else
                lSQL = "UPDATE KeyGen SET KeyCode = KeyCode & ?"
            End If

            ' The placeholder order is KeyCode, Name, LastGenerated, Description, ID, matching the
            ' AddWithValue calls below; changing either order binds values to the wrong columns.
            lSQL = lSQL & _
                   ", Name = ?, LastGenerated = ?, " & _
                   "Description = ? WHERE ID = ?"

            If (Not (AccRs Is Nothing)) Then
                If (Not (AccRs.IsClosed)) Then
                    AccRs.Close()
                End If
            End If

            AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
            AccCmd.Parameters.AddWithValue("@KeyCode", If(pKeyCode, ""))
            AccCmd.Parameters.AddWithValue("@Name", If(pUserName, ""))
            AccCmd.Parameters.AddWithValue("@LastGenerated", pDateGen)
            AccCmd.Parameters.AddWithValue("@Description", pDescription)
            AccCmd.Parameters.AddWithValue("@ID", If(pID, ""))
            AccCmd.ExecuteNonQuery()
            ' Skipped on error, so a failed update leaves the connection open.
            CloseAccess()
            Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

#End Region

#Region "Key Gen"

    ''' <summary>
    ''' The first index selects a row and the second a character position. SetupCryptArr fills row
    ''' 0, positions 0 to 49, without resizing, so the array must already be allocated at least that
    ''' large.
    ''' </summary>
    Public gCryKeyArr(,) As String

    Public Function AlphaCodeDeCrypt(ByVal pStr As String, ByVal pCode As String) As String
        Dim I As Integer
        Dim lCryptStr As String
        Dim lOriginal As String

        Try
            AlphaCodeDeCrypt = ""
            I = 0

            lOriginal = pStr
            lCryptStr = ""

            pStr = lOriginal
            lCryptStr = ""

            pCode = "0"

            ' The bound is taken once from the encoded length. The real stop is the Exit For,
            ' reached when at most one character remains after a kept one.
            For I = 0 To pStr.Length - 1
                pStr = Mid(pStr, gCryKeyArr(Val(pCode), I).Length + 1)
                lCryptStr = lCryptStr & Mid(pStr, 1, 1)

                If pStr.Length > 1 Then
                    pStr = Mid(pStr, 2)
                Else
                    Exit For
                End If
            Next

            AlphaCodeDeCrypt = lCryptStr
        Catch ex As Exception
            AlphaCodeDeCrypt = ""
        End Try
    End Function

    ''' <summary>
    ''' Places the row-0 entry for each position before that character, so "AB" gives
    ''' F0&amp;"A"&amp;F1&amp;"B". pCode is replaced with "0". A position past the array's upper
    ''' bound throws, and the Catch returns "".
    ''' </summary>
    Public Function AlphaCodeCrypt(ByVal pStr As String, ByVal pCode As String) As String
        Dim I As Integer
        Dim lCryptStr As String

        Try
            AlphaCodeCrypt = ""
            I = 0
            lCryptStr = ""
            pCode = "0"

            For I = 0 To pStr.Length - 1
                lCryptStr = lCryptStr & gCryKeyArr(Val(pCode), I) & Mid(pStr, I + 1, 1)
            Next

            AlphaCodeCrypt = lCryptStr
        Catch ex As Exception
            AlphaCodeCrypt = ""
        End Try
    End Function

    ''' <summary>
    ''' lCtr is 0, so only row 0 is filled, with fifty entries at positions 0 to 49. Errors such as
    ''' an unallocated array are swallowed, leaving the table partly or wholly empty.
    ''' </summary>
    Private Sub SetupCryptArr()
        Dim I As Integer
        Dim J As Integer
        Dim lCtr As Integer

        Try
            I = 0
            J = 0
            lCtr = 0

            For J = 0 To lCtr
                I = 0
                gCryKeyArr(J, I) = "81^%mds"
                I += 1
                gCryKeyArr(J, I) = "t>k4v"
                I += 1
                gCryKeyArr(J, I) = "J34dflkj"
                I += 1
                gCryKeyArr(J, I) = "3#w"
                I += 1
                gCryKeyArr(J, I) = "46lkpompsdd"
                I += 1
                gCryKeyArr(J, I) = "2^&txc"
                I += 1
                gCryKeyArr(J, I) = "GHql"
                I += 1
                gCryKeyArr(J, I) = "R!qo"
                I += 1
                gCryKeyArr(J, I) = "ee5lm"
                I += 1
                gCryKeyArr(J, I) = "O)qb"
                I += 1
                gCryKeyArr(J, I) = "Sl"
                I += 1
                gCryKeyArr(J, I) = "e^fxcv;"
                I += 1
                gCryKeyArr(J, I) = "ocaw"
                I += 1
                gCryKeyArr(J, I) = "l:e,p"
                I += 1
                gCryKeyArr(J, I) = "p'pcvu"
                I += 1
                gCryKeyArr(J, I) = "f~i"
                I += 1
                gCryKeyArr(J, I) = "z!Q"
                I += 1
                gCryKeyArr(J, I) = "g*96"
                I += 1
                gCryKeyArr(J, I) = "7()s"
                I += 1
                gCryKeyArr(J, I) = "a@p"
                I += 1
                gCryKeyArr(J, I) = "fgdad"
                I += 1
                gCryKeyArr(J, I) = "r#zx,"
                I += 1
                gCryKeyArr(J, I) = "c"
                I += 1
                gCryKeyArr(J, I) = "bf"
                I += 1
                gCryKeyArr(J, I) = "3,0"
                I += 1
                gCryKeyArr(J, I) = "d3df"
                I += 1
                gCryKeyArr(J, I) = "s,4zxc"
                I += 1
                gCryKeyArr(J, I) = "l2"
                I += 1
                gCryKeyArr(J, I) = "gel,z"
                I += 1
                gCryKeyArr(J, I) = "no"
                I += 1
                gCryKeyArr(J, I) = "4:^7a"
                I += 1
                gCryKeyArr(J, I) = "3l"
                I += 1
                gCryKeyArr(J, I) = "vxzc"
                I += 1
                gCryKeyArr(J, I) = "7"
                I += 1
                gCryKeyArr(J, I) = "a@so"
                I += 1
                gCryKeyArr(J, I) = "9s"
                I += 1
                gCryKeyArr(J, I) = "%!l"
                I += 1
                gCryKeyArr(J, I) = "57"
                I += 1
                gCryKeyArr(J, I) = "opzx"
                I += 1
                gCryKeyArr(J, I) = "vn"
                I += 1
                gCryKeyArr(J, I) = "gjzxsd"
                I += 1
                gCryKeyArr(J, I) = "cm"
                I += 1
                gCryKeyArr(J, I) = "c^&k"
                I += 1
                gCryKeyArr(J, I) = "kk!ZXC"
                I += 1
                gCryKeyArr(J, I) = "sp"
                I += 1
                gCryKeyArr(J, I) = "n567Z"
                I += 1
                gCryKeyArr(J, I) = "lD"
                I += 1
                gCryKeyArr(J, I) = "4F"
                I += 1
                gCryKeyArr(J, I) = "QW"
                I += 1
                gCryKeyArr(J, I) = "PD@&*zxdcmuj"

            Next
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Server Versioning"

    ''' <summary>
    ''' Row 0 holds server names and row 1 their versions, one column per server. Column 0 is never
    ''' read by GetSetServerVersion, whose search starts at column 1.
    ''' </summary>
    Public gServerVersion(,) As String
    Public gKeySybaseServer As String
    Public gKeySybaseUser As String
    Public gkeySybasePass As String

    ''' <summary>
    ''' Finds pServer by trimmed, case-insensitive name. A non-blank pServerVersion replaces the
    ''' stored version, and the stored version is returned. An unknown server gets a new column
    ''' holding pServerVersion.
    ''' </summary>
    Public Function GetSetServerVersion(ByVal pServer As String, Optional ByVal pServerVersion As String = "") As String
        Dim I As Integer

        Try
            I = 0

            For I = 1 To gServerVersion.GetUpperBound(1)
                If pServer.ToUpper.Trim = gServerVersion(0, I).ToString.ToUpper.Trim Then
                    If pServerVersion.Trim <> "" Then
                        gServerVersion(1, I) = pServerVersion
                    End If
                    GetSetServerVersion = gServerVersion(1, I)
                    Exit Function
                End If
            Next

            ' Server does not exists yet
            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
            gServerVersion(0, gServerVersion.GetUpperBound(1)) = pServer
            gServerVersion(1, gServerVersion.GetUpperBound(1)) = pServerVersion
            GetSetServerVersion = gServerVersion(1, I)
        Catch ex As Exception
            GetSetServerVersion = ""
        End Try
    End Function

#End Region

#Region "Load Access DB"

    ''' <summary>
    ''' "WHERE 1 = 2" returns no rows but still fails when the table or any listed column is
    ''' missing, so True means the KeyGen schema is readable. The connection is closed before
    ''' opening and again in Finally.
    ''' </summary>
    Public Function IsAccDBKeyGenValid() As Boolean
        Dim lSQL As String

        Try
            IsAccDBKeyGenValid = False
            CloseAccess()

            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            lSQL = "SELECT ID, Name, KeyCode, LastGenerated, Description FROM KeyGen WHERE 1 = 2"

            If (Not (AccRs Is Nothing)) Then
                If (Not (AccRs.IsClosed)) Then
                    AccRs.Close()
                End If
            End If
            AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
            AccRs = AccCmd.ExecuteReader()

            IsAccDBKeyGenValid = True
        Catch ex As Exception
            ' Do nothing
        Finally
            CloseAccess()
        End Try
    End Function

    ''' <summary>
    ''' Drops and recreates KeyGen, losing all rows. A failed DROP, as when the table is absent, is
    ''' ignored so the CREATE still runs. Errors in the CREATE are also ignored, so True means the
    ''' connection opened, not that the table exists.
    ''' </summary>
    Public Function RecreateAccDBKeyGenTable() As Boolean
        Dim lSQL As String

        Try
            RecreateAccDBKeyGenTable = False
            CloseAccess()

            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            Try
                lSQL = "DROP TABLE KeyGen"
                AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
                AccCmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Do nothing
            End Try
            Try
                lSQL = "CREATE TABLE KeyGen (ID TEXT(50), " & _
                        "Name TEXT(255), " & _
                        "KeyCode MEMO, " & _
                        "LastGenerated DATETIME, " & _
                        "Description MEMO)"

                AccCmd = New Odbc.OdbcCommand(lSQL, AccCon)
                AccCmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Do nothing
            Finally
                CloseAccess()
            End Try

            RecreateAccDBKeyGenTable = True
        Catch ex As Exception
            ' Do nothing
        Finally
            CloseAccess()
        End Try
    End Function

#End Region

#Region "Log SQL"

    ''' <summary>
    ''' Appends to pLogFilePath, creating the file when absent. The first call in a run writes a
    ''' start banner. A call with an empty pServer writes an end banner instead of SQL, and other
    ''' calls write a timestamp and server line followed by the SQL.
    ''' </summary>
    Public Sub LogSQL(ByVal pLogFilePath As String, ByVal pServer As String, ByVal pSQL As String)
        Dim fsLogFile As FileStream
        Dim swLogFile As StreamWriter = Nothing

        Try
            fsLogFile = New FileStream(pLogFilePath, FileMode.Append, FileAccess.Write)
            swLogFile = New StreamWriter(fsLogFile)

            pSQL = pSQL.Replace(vbLf, vbNewLine).Trim
            swLogFile.WriteLine("")

            If Not gSQLLogged Then
                swLogFile.WriteLine("")
                swLogFile.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " SQL Logging - START..........>>>>> */")
                swLogFile.WriteLine("")

                gSQLLogged = True
            End If

            ' gSQLLogged is not reset after the end banner, so a later call in the same run logs
            ' SQL without a new start banner.
            If pServer = "" Then
                swLogFile.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " SQL Logging - END..........>>>>> */")
            Else
                swLogFile.WriteLine("-- ExecTime:  " & Date.Now.ToString & Space(4) & "Server: " & pServer)
                swLogFile.WriteLine(pSQL)
            End If

            swLogFile.Close()
        Catch ex As Exception
        Finally
            ' Covers the path where writing threw before the first Close. A second Close on an
            ' already closed writer does nothing, and a writer that is still Nothing throws into
            ' the empty Catch.
            Try
                swLogFile.Close()
            Catch ex As Exception
                ' do nothing
            End Try
        End Try
    End Sub

#End Region

End Module
End Namespace
