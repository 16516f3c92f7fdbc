Imports System.IO
Imports System.Data.Odbc

Namespace DBGet
Partial Module modDBGet_SubMain

    'Microsoft Access variables

#Region "CryptStr, DeCryptStr, GetCryptKeyCode Functions"
    'This is the main GetCryptStr Function
    Public Function GetCryptedStrCore(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        ' Shifts each character of pOrigKey up by a key, appends the key itself as one character,
        ' reverses the whole string, and then puts a two-character marker ("-" plus a digit) in
        ' front of every group of four characters. DecodedCryptStr undoes these steps in reverse
        ' order.
        Dim intLoop As Integer
        Dim strNewStr As String
        Dim strFinalStr As String
        Dim intKey As Integer
        Try
            strNewStr = ""
            GetCryptedStrCore = ""
            strFinalStr = pOrigKey

            ' The default of -1 means that no key was given, so the current second (0 to 59)
            ' becomes the key. Two calls a few seconds apart can therefore encode the same input
            ' differently.
            If pKey = -1 Then
                intKey = Now.Second
            Else
                intKey = pKey
            End If

            'Adjust the ASCII Value of each character of the password by the value of 'intKey'
            For intLoop = 0 To strFinalStr.Length - 1
                ' For example, with key 3, "A" (65) becomes "D" (68) and "B" becomes "E".
                strNewStr = strNewStr & Chr(Asc(strFinalStr.Substring(intLoop, 1)) + intKey)
            Next
            'Add an additional character to the end of the string which signifies the intKey value
            strNewStr = strNewStr & Chr(intKey)

            'Reverse final string
            strFinalStr = ""
            ' Reversing moves the key character from the end of the string to the front, which is
            ' where DecodedCryptStr and GetCryptedKeyCode read it.
            For intLoop = strNewStr.Length - 1 To 0 Step -1
                strFinalStr = strFinalStr & strNewStr.Substring(intLoop, 1)
            Next

            strNewStr = ""
            For intLoop = 0 To strFinalStr.Length - 1
                ' At indexes 0, 4, 8 and so on, a "-" and the last digit of the current second are
                ' inserted. Each four characters of payload thus sit in a six-character block that
                ' starts with "-", and the decoder relies on that layout. The digit carries
                ' nothing that the decoder uses.
                If intLoop Mod 4 = 0 Then
                    strNewStr = strNewStr & "-" & Right(Now.Second, 1).ToString
                End If
                strNewStr = strNewStr & strFinalStr.Substring(intLoop, 1)
            Next
            strFinalStr = strNewStr.Trim

            ' Worked through for "AB" with key 3: the shift gives "DE", the key is appended as
            ' Chr(3), the reversal gives Chr(3)&"ED", and the marker gives "-d"&Chr(3)&"ED", where
            ' d is the second's last digit.
            GetCryptedStrCore = strFinalStr

        Catch excp As Exception
            ' On any exception the caller gets an empty string, not a partial result.
            GetCryptedStrCore = ""
        End Try
    End Function

    ''' <summary>
    ''' Encodes with GetCryptedStrCore and keeps a result only if DecodedCryptStr, called without
    ''' the seven-character prefix strip, returns exactly pOrigKey. The strings produced by
    ''' GetCryptedStrCore carry no such prefix.
    ''' </summary>
    Public Function GetCryptedStr(ByVal pOrigKey As String, Optional ByVal pKey As Integer = -1) As String
        Dim strTempStr As String
        Dim strKey As String

        Try
            strTempStr = ""
            strKey = ""
            GetCryptedStr = ""

            ' Each pass is a fresh attempt. With pKey at -1, a later attempt can pick a different
            ' second-based key, so a key whose shifted characters do not decode back to the input
            ' can be replaced on the next pass.
            While True

                strKey = GetCryptedStrCore(pOrigKey, pKey)
                strTempStr = DecodedCryptStr(strKey, False)
                If strTempStr = pOrigKey Then
                    GetCryptedStr = strKey
                    Exit While
                End If

            End While

        Catch excp As Exception
            GetCryptedStr = ""
        End Try

    End Function

    'This is the main DeCryptStr Function
    Public Function DecodedCryptStr(ByVal pCryptStr As String, Optional ByVal pSysGen As Boolean = True) As String
        ' Reverses GetCryptedStrCore in these steps: optionally drop a seven-character prefix,
        ' strip the "-" markers, read the key from the first character, reverse the rest, and
        ' shift each character back down by the key. A blank input, or any failure, returns "".
        Dim intLoop As Integer
        Dim strTempStr As String
        Dim intKey As Integer
        Try
            strTempStr = ""
            DecodedCryptStr = ""

            'Return back if the source string is blank
            If pCryptStr.Trim = "" Then
                Exit Function
            End If

            'Get the original part of the Crypt String by omitting the Date part of the original string
            If pSysGen Then
                ' When pSysGen is True (the default), the first seven characters are discarded
                ' before decoding. GetCryptedStr passes False because its strings have no such
                ' prefix.
                pCryptStr = Mid(pCryptStr, 8)
            End If

            ' Markers sit only at indexes 0, 6, 12 and so on. For "-d"&Chr(3)&"ED", index 0 is
            ' "-", so the loop jumps to index 2. Indexes 2 to 4 are then copied, giving
            ' Chr(3)&"ED". Changing intLoop inside the For loop does carry over to the next
            ' iteration.
            strTempStr = pCryptStr
            pCryptStr = ""
            'Remove the Date from the final string (after Crypt)
            For intLoop = 0 To strTempStr.Length - 1
                'For every 6th character, check for the '-' character
                If intLoop Mod 6 = 0 AndAlso strTempStr.Substring(intLoop, 1) = "-" Then
                    'So, if the 6th character is '-' then ignore that character
                    'And ignore the character after '-' if the '-' is not at the end of the string
                    intLoop = intLoop + 1
                    ' The second skip is guarded so that intLoop cannot pass the end of the string
                    ' before the Substring call below.
                    If intLoop < strTempStr.Length Then
                        intLoop = intLoop + 1
                    End If
                End If
                pCryptStr = pCryptStr & strTempStr.Substring(intLoop, 1)
            Next

            'Get the Key from the last character of the String
            intKey = Asc(Mid(pCryptStr, 1, 1))
            'Removing the Key from the crypt string
            strTempStr = Mid(pCryptStr, 2)
            ' The remainder, here "ED", still holds the payload reversed; it is turned back into
            ' "DE" before the shift.
            pCryptStr = ""

            'Reversing the Final String
            For intLoop = strTempStr.Length - 1 To 0 Step -1
                pCryptStr = pCryptStr & strTempStr.Substring(intLoop, 1)
            Next
            'This part is important in sense that there is another "holder" variable to avoid corrupted string
            strTempStr = ""

            'DeCrypting the final string, by reducing the original ASCII value of the character by 'intKey' value
            'Note: We ARE NOT dealing with '-' character for the Date manipulation stuff as it is
            'already removed from the final string
            For intLoop = 0 To pCryptStr.Length - 1
                ' Subtracting the key from each character restores the input: "DE" with key 3
                ' gives "AB".
                strTempStr = strTempStr & Chr(Asc(pCryptStr.Substring(intLoop, 1)) - intKey)
            Next

            DecodedCryptStr = strTempStr

        Catch excp As Exception
            ' Any exception returns "", the same result as a blank input, so callers cannot tell
            ' the two apart.
            DecodedCryptStr = ""
        End Try

    End Function

    ''' <summary>
    ''' Repeats DecodedCryptStr's prefix strip and marker removal, then returns the code of the
    ''' first remaining character, which is the key that GetCryptedStrCore used. The seven-character
    ''' prefix is always dropped here.
    ''' </summary>
    Public Function GetCryptedKeyCode(ByVal pCryptStr As String) As Integer
        Dim intLoop As Integer
        Dim strTempStr As String
        Dim intKey As Integer
        Try
            strTempStr = ""

            'Get the original part of the Crypt String by omitting the Date part of the original string
            pCryptStr = Mid(pCryptStr, 8)
            strTempStr = pCryptStr
            pCryptStr = ""
            'Remove the Date from the final string (after Crypt)
            For intLoop = 0 To strTempStr.Length - 1
                'For every 6th character, check for the '-' character
                If intLoop Mod 6 = 0 AndAlso strTempStr.Substring(intLoop, 1) = "-" Then
                    'So, if the 6th character is '-' then ignore that character
                    'And ignore the character after '-' if the '-' is not at the end of the string
                    intLoop = intLoop + 1
                    If intLoop < strTempStr.Length Then
                        intLoop = intLoop + 1
                    End If
                End If
                pCryptStr = pCryptStr & strTempStr.Substring(intLoop, 1)
            Next

            'Get the Key from the last character of the String
            intKey = Asc(Mid(pCryptStr, 1, 1))

            ' When an exception occurs, nothing is assigned, so the function returns the Integer
            ' default of 0.
            GetCryptedKeyCode = intKey

        Catch excp As Exception
        End Try

    End Function


#End Region

#Region "Access Functions"
    ''' <summary>
    ''' Returns True only when a query against the KeyGen table and all five of its columns runs.
    ''' The connection is always closed afterwards, whether the check passes or fails.
    ''' </summary>
    Public Function IsAccDBKeyGenValid() As Boolean
        Dim strSQLTxt As String
        Try
            IsAccDBKeyGenValid = False

            ' Closing first makes the check run on a newly opened connection, not on one left in
            ' some earlier state.
            CloseAccess()
            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            ' This second test covers a connection object that exists but is closed. The first
            ' test covers the case where there is no object at all.
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            ' The condition 1 = 2 matches no rows. The query therefore fails only if the table or
            ' one of the named columns is missing, which makes it a cheap schema probe.
            strSQLTxt = "SELECT ID, Name, KeyCode, LastGenerated, Description FROM KeyGen WHERE 1 = 2"
            If Not AccRs Is Nothing Then
                If Not AccRs.IsClosed Then
                    AccRs.Close()
                End If
            End If
            AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
            AccRs = AccCmd.ExecuteReader()

            IsAccDBKeyGenValid = True
        Catch excp As Exception
        Finally
            CloseAccess()
        End Try
    End Function

    ''' <summary>
    ''' Drops the KeyGen table and creates it again with the five columns read by the other Access
    ''' routines. Any rows already in the table are lost.
    ''' </summary>
    Public Function RecreateAccDBKeyGenTable() As Boolean
        Dim strSQLTxt As String
        Try
            RecreateAccDBKeyGenTable = False

            CloseAccess()
            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            ' Dropping fails when the table does not exist yet. That error is ignored so that
            ' creation still runs on a new database.
            Try
                strSQLTxt = "DROP TABLE KeyGen"
                AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
                AccCmd.ExecuteNonQuery()
            Catch excp As Exception
                'Continue Even If block is empty
            End Try
            ' Errors from CREATE TABLE are swallowed as well. The True set below means only that
            ' the connection step was reached, not that the table now exists.
            Try
                strSQLTxt = "CREATE TABLE KeyGen (ID TEXT(50), Name TEXT(255), KeyCode MEMO, LastGenerated DATETIME, Description MEMO)"
                AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
                AccCmd.ExecuteNonQuery()
            Catch excp As Exception
                'Continue Even If block is empty
            Finally
                CloseAccess()
            End Try

            RecreateAccDBKeyGenTable = True
        Catch excp As Exception
        Finally
            CloseAccess()
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored key code for pID into gGenKeyCode and the stored name into gUserName. If no
    ''' record exists, it inserts one with a fixed initial key code and sets gGenKeyCode to that
    ''' same value.
    ''' </summary>
    Public Sub ShowLicenseData(ByVal pID As String)
        Dim strSQLTxt As String
        Dim dteDate As Date
        Dim strDescription As String
        Try
            gGenKeyCode = ""
            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            ' The ID is matched without regard to case. Both sides are upper-cased, and the
            ' parameter is also trimmed.
            strSQLTxt = "SELECT ID, Name, KeyCode, LastGenerated, Description FROM KeyGen WHERE ucase(ID) = ?"

            If Not AccRs Is Nothing Then
                If Not AccRs.IsClosed Then
                    AccRs.Close()
                End If
            End If
            AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
            ' OdbcCommand binds parameters by position to the "?" markers, so the order in which
            ' they are added matters and their names do not.
            AccCmd.Parameters.AddWithValue("ID", pID.ToUpper.Trim)
            AccRs = AccCmd.ExecuteReader()

            If AccRs.HasRows Then
                ' If several rows share the ID, the values from the last row read are the ones
                ' kept.
                While (AccRs.Read())
                    gGenKeyCode = AccRs("KeyCode")
                    Try
                        gUserName = ""
                        ' A failed conversion, such as a null Name, leaves gUserName as "" and
                        ' does not abort the load.
                        gUserName = AccRs("Name")
                    Catch excp As Exception

                    End Try
                End While
            Else
                'PREPARE RECORD IF NOT EXIST
                'Time to prepare the new record
                dteDate = Date.Now
                ' The new row stores pID exactly as passed, without the upper-casing and trimming
                ' used for the lookup. The name comes from whatever gUserName holds at this point.
                strDescription = "License last generated on " & dteDate.ToString
                strSQLTxt = "INSERT INTO KeyGen (ID, Name, KeyCode, LastGenerated, Description) VALUES (" & _
                "?" & "," & _
                "?" & "," & _
                "';1,010,T'" & "," & _
                "'" & dteDate & "'" & "," & _
                "?" & ")"

                If Not AccRs Is Nothing Then
                    If Not AccRs.IsClosed Then
                        AccRs.Close()
                    End If
                End If
                AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
                ' These three values fill the three "?" markers in order: ID, Name, Description.
                ' The KeyCode and date values are already written into the SQL text.
                AccCmd.Parameters.AddWithValue("ID", pID)
                AccCmd.Parameters.AddWithValue("Name", If(gUserName, ""))
                AccCmd.Parameters.AddWithValue("Description", strDescription)
                AccCmd.ExecuteNonQuery()
                ' This matches the literal just inserted, so callers see the same key code that
                ' was stored.
                gGenKeyCode = ";1,010,T"
            End If

            CloseAccess()
        Catch excp As Exception
            ' Errors are reported to the user, and the method then returns with gGenKeyCode as it
            ' stood.
            MessageBox.Show(excp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a display name, first and last name joined by a space, on the server named in
    ''' gKeySybaseServer. Failure to connect shows a message and returns "".
    ''' </summary>
    Private Function GetUserNameFromSybase(ByVal pID As String) As String
        Dim strSQLTxt As String
        Dim AccConSybase As Odbc.OdbcConnection
        Try
            GetUserNameFromSybase = ""
            Try
                AccConSybase = New Odbc.OdbcConnection("Driver={SYBASE SYSTEM 11};Srvr=" & gKeySybaseServer & ";Uid=" & gKeySybaseUser & ";Pwd=" & gkeySybasePass)
                AccConSybase.Open()
            Catch excp As Exception
                MessageBox.Show("Sybase login failed!" & vbNewLine & vbNewLine & excp.Message, "KeyGen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                'EXIT if sybase conn fails
                Exit Function
            End Try

            ' Any domain prefix before a backslash is removed. For example, "ABC\xyz" becomes
            ' "xyz". If there is no backslash, InStr returns 0 and Mid(pID, 1) keeps the whole ID.
            pID = Mid(pID, InStr(pID, "\") + 1)
            strSQLTxt = "SELECT NM_FIRST_UPPER + ' ' + NM_LAST_UPPER FROM corp_ref_db..WORKFORCE_BRIMEBEX_V3 WHERE ID_STANDARD = ?"
            If Not AccRs Is Nothing Then
                If Not AccRs.IsClosed Then
                    AccRs.Close()
                End If
            End If
            AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccConSybase)
            AccCmd.Parameters.AddWithValue("ID_STANDARD", pID.ToUpper.Trim)
            AccRs = AccCmd.ExecuteReader()

            If AccRs.HasRows Then
                While (AccRs.Read())
                    ' The last matching row wins, and no match returns "".
                    GetUserNameFromSybase = AccRs(0)
                End While
            End If
            AccConSybase.Close()
            AccConSybase.Dispose()
        Catch excp As Exception
            If AccConSybase IsNot Nothing Then AccConSybase.Dispose()
            MessageBox.Show("Sybase login failed!" & vbNewLine & vbNewLine & excp.Message, "KeyGen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Writes a new key code, name, date and description to the existing KeyGen row whose ID equals
    ''' pID exactly. No row is inserted, and errors are ignored.
    ''' </summary>
    Public Sub SaveNewLicenseData(ByVal pID As String, ByVal pKeyCode As String, ByVal pUserName As String, ByVal pReset As Boolean, Optional ByVal pDateGen As Date = Nothing, Optional ByVal pDescription As String = "")
        Dim strSQLTxt As String
        Try
            If AccCon Is Nothing Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If
            If AccCon.State = ConnectionState.Closed Then
                OpenAccess(gAccKeyGenDB, gAccKeyGenPass)
            End If

            ' For a Date, Nothing is the type's default value, so an omitted pDateGen becomes the
            ' current time.
            If pDateGen = Nothing Then
                pDateGen = Date.Now
            End If

            If pDescription = "" Then
                pDescription = "License last generated on " & pDateGen.ToString
            End If

            ' With pReset, the stored key code is replaced. Otherwise pKeyCode is appended to it
            ' using Access's "&" concatenation.
            If pReset Then
                strSQLTxt = "UPDATE KeyGen SET KeyCode = ?"
            Else
                strSQLTxt = "UPDATE KeyGen SET KeyCode = KeyCode & ?"
            End If
            strSQLTxt = strSQLTxt & ", Name = ?" & _
                    ", LastGenerated = '" & pDateGen.ToString & "'" & _
                    ", Description = ?" & _
                    " WHERE ID = ?"

            If Not AccRs Is Nothing Then
                If Not AccRs.IsClosed Then
                    AccRs.Close()
                End If
            End If
            AccCmd = New Odbc.OdbcCommand(strSQLTxt, AccCon)
            ' The parameters must follow the "?" order in the SQL text: KeyCode, Name,
            ' Description, then ID. A Nothing argument is sent as "".
            AccCmd.Parameters.AddWithValue("KeyCode", If(pKeyCode, ""))
            AccCmd.Parameters.AddWithValue("Name", If(pUserName, ""))
            AccCmd.Parameters.AddWithValue("Description", If(pDescription, ""))
            AccCmd.Parameters.AddWithValue("ID", If(pID, ""))
            AccCmd.ExecuteNonQuery()
            CloseAccess()
        Catch excp As Exception
        End Try
    End Sub

#End Region

#Region "Application-Level DataType String Functions"

#End Region

#Region "Application Level String Functions"
    ''' <summary>
    ''' Inverts AlphaCodeCrypt. For each output character it skips the filler string that
    ''' AlphaCodeCrypt put before it, then takes the next character. SetupCryptArr must already have
    ''' filled gCryKeyArr.
    ''' </summary>
    Public Function AlphaCodeDeCrypt(ByVal pStr As String, ByVal pCode As String) As String
        Dim intLoop As Integer
        Dim strTempStr As String
        Try
            intLoop = 0
            strTempStr = pStr

            ' pCode is replaced by "0", so row 0 of gCryKeyArr is always used, whatever the caller
            ' passes.
            pCode = "0"
            strTempStr = ""

            For intLoop = 0 To pStr.Length - 1
                ' Suppose filler 0 has length 3 and filler 1 has length 2. Then a 7-character
                ' input yields its 4th character, then its 7th. The early exit stops the loop once
                ' no characters are left to read.
                pStr = Mid(pStr, (gCryKeyArr(Val(pCode), intLoop).Length) + 1)
                strTempStr = strTempStr & Mid(pStr, 1, 1)
                If pStr.Length <= 1 Then
                    Exit For
                Else
                    pStr = Mid(pStr, 2)
                End If
            Next

            AlphaCodeDeCrypt = strTempStr

        Catch excp As Exception
            AlphaCodeDeCrypt = ""
        End Try
    End Function

    ''' <summary>
    ''' Puts filler gCryKeyArr(0, i) before the i-th character, so the output is the fillers and
    ''' characters interleaved. SetupCryptArr fills only indexes 0 to 49, so longer inputs reach
    ''' entries it does not set.
    ''' </summary>
    Public Function AlphaCodeCrypt(ByVal pStr As String, ByVal pCode As String) As String
        Dim intLoop As Integer
        Dim strTempStr As String
        Try
            intLoop = 0
            strTempStr = ""
            pCode = "0"

            For intLoop = 0 To pStr.Length - 1
                strTempStr = strTempStr & gCryKeyArr(Val(pCode), intLoop) & Mid(pStr, intLoop + 1, 1)
            Next

            AlphaCodeCrypt = strTempStr

        Catch excp As Exception
            AlphaCodeCrypt = ""
        End Try
    End Function

    ''' <summary>
    ''' Fills row 0 of gCryKeyArr with 50 filler strings at indexes 0 to 49. AlphaCodeCrypt and
    ''' AlphaCodeDeCrypt depend on these entries staying the same between encoding and decoding.
    ''' </summary>
    Private Sub SetupCryptArr()
        Dim intStartPos As Integer
        Dim intLoop As Integer
        Dim iCount As Integer
        Try
            intStartPos = 0
            intLoop = 0
            iCount = 0

            ' iCount is 0, so only row 0 is filled.
            For intLoop = 0 To iCount
                intStartPos = 0
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_01"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_02"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_03"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_04"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_05"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_06"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_07"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_08"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_09"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_10"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_11"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_12"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_13"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_14"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_15"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_16"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_17"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_18"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_19"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_20"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_21"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_22"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_23"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_24"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_25"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_26"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_27"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_28"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_29"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_30"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_31"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_32"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_33"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_34"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_35"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_36"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_37"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_38"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_39"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_40"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_41"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_42"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_43"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_44"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_45"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_46"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_47"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_48"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_49"
                intStartPos = intStartPos + 1
                gCryKeyArr(intLoop, intStartPos) = "KEY_PART_50"
            Next

        Catch excp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Treats gServerVersion as a two-row table, with server names in row 0 and versions in row 1,
    ''' starting at column 1. It returns the version stored for pServer, updates it when a non-blank
    ''' version is given, and adds a column for a server not yet listed.
    ''' </summary>
    Public Function GetSetServerVersion(ByVal pServer As String, Optional ByVal pServerVersion As String = "") As String
        Dim intLoop As Integer
        Try
            intLoop = 0

            ' The match ignores case and surrounding spaces. Column 0 is never examined.
            For intLoop = 1 To gServerVersion.GetUpperBound(1)
                If pServer.ToUpper.Trim = gServerVersion(0, intLoop).ToString.ToUpper.Trim Then
                    ' A blank pServerVersion only reads the stored value; it never clears it.
                    If pServerVersion.Trim <> "" Then
                        gServerVersion(1, intLoop) = pServerVersion
                    End If
                    GetSetServerVersion = gServerVersion(1, intLoop)
                    Exit Function
                End If
            Next

            ' ReDim Preserve can only grow the last dimension, which is why servers are stored as
            ' columns.
            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
            gServerVersion(0, gServerVersion.GetUpperBound(1)) = pServer
            gServerVersion(1, gServerVersion.GetUpperBound(1)) = pServerVersion
            ' After the loop runs to completion, intLoop is one past the old upper bound, which is
            ' the new column. For example, with an old bound of 3, intLoop is 4, so this returns
            ' the version just stored.
            GetSetServerVersion = gServerVersion(1, intLoop)

        Catch excp As Exception
            GetSetServerVersion = ""
        End Try
    End Function

#End Region

#Region "SQL Logging"
    ''' <summary>
    ''' Appends one SQL statement, with a timestamp and server name, to the log file. The first call
    ''' in a session also writes a START banner. Passing an empty pServer writes an END banner and
    ''' no statement.
    ''' </summary>
    Public Sub LogSQL(ByVal pLogFilePath As String, ByVal pServer As String, ByVal pSQL As String)
        ' Create new stream writer
        Dim mWriter As StreamWriter
        Dim fs As FileStream
        Try
            ' FileMode.Append creates the file if needed, and each call adds to the end.
            fs = New FileStream(pLogFilePath, FileMode.Append, FileAccess.Write)
            mWriter = New StreamWriter(fs)
            ' Line feeds are replaced with vbNewLine so that multi-line statements keep their
            ' breaks in the log.
            pSQL = pSQL.Replace(vbLf, vbNewLine).Trim
            mWriter.WriteLine("")
            ' gSQLLogged is shared, so the START banner appears once until something resets that
            ' flag.
            If gSQLLogged = False Then
                mWriter.WriteLine("")
                mWriter.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " SQL Logging - START..........>>>>> */")
                mWriter.WriteLine("")
                gSQLLogged = True
            End If
            If pServer = "" Then
                mWriter.WriteLine(Space(4) & "/* <<<<<.........." & gAppProdName & " SQL Logging - END..........>>>>> */")
            Else
                mWriter.WriteLine("-- ExecTime:  " & Date.Now.ToString & Space(4) & "Server: " & pServer)
                mWriter.WriteLine(pSQL)

            End If
            mWriter.Close()
        Catch excp As Exception
            'This is a log file.  This is a success/failure log, NOT the original logic
        Finally
            Try
                ' The writer may already be closed, or was never created if opening the file
                ' failed. Errors here are ignored so that logging never interrupts the caller.
                mWriter.Close()
            Catch excp As Exception
                'This is a log file.  This is a success/failure log, NOT the original logic
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the log file can be opened for appending and returns its full path. An empty path
    ''' falls back to the default log name under gAppTempPath.
    ''' </summary>
    Public Function CreateLogSQL(ByVal pLogFilePath As String, Optional ByVal pShowErrMsg As Byte = 0, Optional ByVal pDeleteLog As Boolean = False) As String
        If pLogFilePath = "" Then
            pLogFilePath = gAppTempPath & gAppLogPrefix & "_Log.log"
        End If

        Dim mWriter As StreamWriter = Nothing
        Dim fs As FileStream
        CreateLogSQL = pLogFilePath
        Try
            fs = New FileStream(pLogFilePath, FileMode.Append, FileAccess.Write)
            mWriter = New StreamWriter(fs)
            ' fs.Name gives the full path of the opened file, so a relative pLogFilePath comes
            ' back resolved.
            CreateLogSQL = fs.Name
            mWriter.Close()
        Catch excp As Exception
            ' pShowErrMsg selects the failure behaviour. With 0, it is silent and returns the
            ' default path. With 1, it shows the log-folder message and returns the default path.
            ' With 2, it shows the working-folder message and returns "".
            If pShowErrMsg = 1 Then
                MessageBox.Show("Error occured while attempting to access log folder." & vbNewLine & vbNewLine & excp.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If pShowErrMsg = 2 Then
                MessageBox.Show("Error occured while attempting to access working folder." & vbNewLine, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            CreateLogSQL = gAppTempPath & gAppLogPrefix & _
            "_Log.log"
            If pShowErrMsg = 2 Then
                CreateLogSQL = ""
            End If
        Finally
            ' mWriter stays Nothing if the FileStream could not be opened. The exception from
            ' Close is swallowed in that case.
            Try
                mWriter.Close()
            Catch excp As Exception
                ' only exist for enabling to try and close 
                ' the writer (ignoring a null reference exception)
            End Try
        End Try

        Try
            ' With pDeleteLog, the file at pLogFilePath is removed after the check. The returned
            ' path still names it, and the next LogSQL call recreates it.
            If pDeleteLog Then
                If File.Exists(pLogFilePath) Then
                    File.Delete(pLogFilePath)
                End If
            End If
        Catch excp As Exception
            'delete, even though pointless might fail
            'leave this block empty
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for an existing file with at least one byte. A missing file makes
    ''' FileInfo.Length throw, which yields False.
    ''' </summary>
    Public Function CheckFileSize(ByVal pFileName As String) As Boolean
        Try
            Dim objFI As New FileInfo(pFileName)
            Dim lngSize As Long
            lngSize = objFI.Length
            If lngSize > 0 Then
                CheckFileSize = True
            Else
                CheckFileSize = False
            End If
        Catch excp As Exception
            CheckFileSize = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Warns once the log grows past gLogFileMazSize megabytes. If the user answers Yes,
    ''' gIgnoreLogFileSizeWarning stops any later checks.
    ''' </summary>
    Public Sub CheckLogFileSize(ByVal pLogFileFullName As String)
        If gIgnoreLogFileSizeWarning Then
            Exit Sub
        End If

        Try
            Dim objFI As FileInfo
            Dim lngSize As Long
            Try
                objFI = New FileInfo(pLogFileFullName)
                ' The size is converted to kilobytes. Assigning the Double quotient to a Long
                ' rounds it.
                lngSize = objFI.Length / 1024
                ' The limit is in kilobytes, 1024 times the megabyte setting. For example, with a
                ' setting of 5 the limit is 5120 KB, so a 6144 KB file triggers the warning.
                If lngSize > (1024 * gLogFileMazSize) Then
                    If MessageBox.Show("SQL Log File is over " & _
                    gLogFileMazSize.ToString & " MB in size. " & _
                    "Please archive and/or truncate the file." & _
                    vbNewLine & vbNewLine & _
                    pLogFileFullName & _
                    vbNewLine & vbNewLine & "Click 'Yes' if you do not want to see this warning again. " & _
                    "Otherwise, click 'No'         ", "Warning", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        gIgnoreLogFileSizeWarning = True
                    Else
                        gIgnoreLogFileSizeWarning = False
                    End If
                End If
            Catch excp As Exception
                ' If the file cannot be read, for example because it does not exist, the warning
                ' stays enabled.
                gIgnoreLogFileSizeWarning = False
            End Try
        Finally

        End Try
    End Sub
#End Region

#Region "App-Level Vars"

#End Region

End Module
End Namespace
