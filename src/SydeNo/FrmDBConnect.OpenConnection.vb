' Validates the connection dialog's current tab (Sybase, Oracle, SQL Server or IBM DB2), screens
' the target with the duplicate and restricted-server checks, and then hands off to the open
' method for that engine. OpenConnectionSybase, OpenConnectionSQL and OpenConnectionDB2 each
' register two parallel 14-item entries under the same mConnectionKey, one in FrmDBGet.gMainConCol
' and one in FrmDBGet.gProcessMainConCol. The first entry holds the opened connection and the
' second an unopened one built from the same string, after which the key advances. Remembered
' logins are kept as "|~|"-delimited records inside encrypted My.Settings strings and are added,
' replaced or removed according to ChkRemember. OpenConnection has to run first, because it writes
' defaults such as port 1433 and database master into the boxes the open methods read.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Oracle.DataAccess.Client
Imports System.Environment
Imports System.Windows.Forms.Application
Imports Microsoft.Win32.Registry
Imports System.Net.Dns
Imports Microsoft.VisualBasic.FileIO

Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

#Region "Connections"
    ''' <summary>
    ''' Returns True only when the selected tab's open method returns True. A failed validation, a
    ''' duplicate, a restricted-server refusal or a caught exception leaves it False, because the
    ''' function name is assigned only in the dispatch block near the end. Tab index 0 is Sybase, 1
    ''' Oracle, 2 SQL Server and 3 IBM DB2.
    ''' </summary>
    Private Function OpenConnection() As Boolean
        ' A True gFormLoading cuts the call short. The validation branches below set it around
        ' each Focus call, so any handler that re-enters OpenConnection while focus moves returns
        ' False instead of starting a second open or a second message box.
        If gFormLoading = True Then
            Return False
        End If
        Try
            Dim pServName As String = ""
            ' tPwd ends up as the selected tab's user-ID text box, TxtUser by default, and its
            ' trimmed text is what the duplicate and restricted checks receive as the user.
            Dim tPwd As TextBox
            Me.Cursor = Cursors.WaitCursor
            'CONNECT SYBASE SERVER
            tPwd = TxtUser
            If TabCon.SelectedIndex = 0 Then
                ' pServName is the server identity both screening checks use; for Sybase it is the
                ' server alias as typed, trimmed.
                pServName = CmbServer.Text.Trim
                If CmbServer.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter Server name to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    CmbServer.Focus()
                    gFormLoading = False
                    Return False
                End If
                If TxtUser.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter User ID to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtUser.Focus()
                    gFormLoading = False
                    Return False
                Else
                End If
            ElseIf TabCon.SelectedIndex = 1 Then
                tPwd = TxtOraUser
                pServName = TxtOraService.Text.Trim
                If TxtOraUser.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter User ID to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtOraUser.Focus()
                    gFormLoading = False
                    Return False
                End If
                ' The host is required only while its box is visible; a hidden host box is not
                ' checked.
                If TxtOraHost.Visible Then
                    If TxtOraHost.Text.Trim = "" Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Enter host name to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        gFormLoading = True
                        TxtOraHost.Focus()
                        gFormLoading = False
                        Return False
                    Else
                    End If
                End If
                If TxtOraService.Visible Then
                    If TxtOraService.Text.Trim = "" Then
                        ' A visible but empty service box falls back to the trimmed host name, so
                        ' OpenConnectionOracle finds a service even when only a host was typed.
                        TxtOraService.Text = TxtOraHost.Text.Trim
                    End If
                End If
            ElseIf TabCon.SelectedIndex = 2 Then
                tPwd = TxtSQLUser
                pServName = TxtSQLHost.Text.Trim
                ' LOCAL in any letter case becomes this machine's name in upper case, as
                ' OpenConnectionSQL builds it, so the screening checks compare the same string the
                ' connection entry will hold.
                If pServName.ToUpper = "LOCAL" Then
                    pServName = Environment.MachineName.ToUpper
                End If
                If Not TxtSQLDataSource.Text.Trim = "" Then
                    ' A named instance is appended after a backslash: host "db1" with instance
                    ' "INST1" gives "db1\INST1", the form OpenConnectionSQL registers.
                    pServName = pServName & "\" + TxtSQLDataSource.Text.Trim
                End If
                If TxtSQLPort.Text.Trim = "" Then
                    ' An empty port is written back into the text box as 1433 before
                    ' OpenConnectionSQL reads TxtSQLPort for the Data Source, item 14 and the
                    ' saved login.
                    TxtSQLPort.Text = "1433"
                End If
                If TxtSQLHost.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter host name to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtSQLHost.Focus()
                    gFormLoading = False
                    Return False
                End If
                ' With Windows authentication checked no user ID is required, because
                ' OpenConnectionSQL replaces the user with the Windows account name.
                If Not ChkSQLWinAuth.Checked = True Then
                    If TxtSQLUser.Text.Trim = "" Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Enter User ID to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        gFormLoading = True
                        TxtSQLUser.Focus()
                        gFormLoading = False
                        Return False
                    End If
                End If
            ElseIf TabCon.SelectedIndex = 3 Then
                tPwd = TxtDB2User
                ' The DB2 identity is "host\database", the same form OpenConnectionDB2 stores as
                ' the server: host "db2srv" with database "SAMPLE" gives "db2srv\SAMPLE".
                pServName = TxtDB2Host.Text.Trim
                If Not TxtDB2Database.Text.Trim = "" Then
                    pServName = pServName & "\" + TxtDB2Database.Text.Trim
                End If
                ' DB2 requires host, database, port and user in that order, and only the first
                ' empty one gets the message and the focus.
                If TxtDB2Host.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter host name to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtDB2Host.Focus()
                    gFormLoading = False
                    Return False
                End If
                If TxtDB2Database.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter database name to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtDB2Database.Focus()
                    gFormLoading = False
                    Return False
                End If
                If TxtDB2Port.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter server port to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtDB2Port.Focus()
                    gFormLoading = False
                    Return False
                End If
                If TxtDB2User.Text.Trim = "" Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Enter User ID to connect", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    gFormLoading = True
                    TxtDB2User.Focus()
                    gFormLoading = False
                    Return False
                End If
            End If
            ' Trimming the box in place keeps what the screening checks receive identical to what
            ' the open methods later read with Trim.
            tPwd.Text = tPwd.Text.Trim

            ' A True result abandons the open with the cursor restored and no message from this
            ' method, so any telling the user is left to CheckDuplicateConnection.
            If CheckDuplicateConnection(pServName, tPwd.Text) = True Then
                Me.Cursor = Cursors.Default
                Return False
            End If

            ' The restricted-server lists of the servers ini ([SYBASE], [ORACLE], [SQLSERVER],
            ' [IBMDB2]) are checked with the same server and user before any connect attempt.
            If CheckRestrictedServer(Choose(TabCon.SelectedIndex + 1, "Sybase", "Oracle", "SQLServer", "DB2"), pServName, tPwd.Text) = False Then
                Me.Cursor = Cursors.Default
                Return False
            End If

            If TabCon.SelectedIndex = 0 Then
                ' Sybase falls back to the master database when none is given. The value is
                ' written into the box because OpenConnectionSybase reads the database from it for
                ' the connection string, the padded item 6 and the saved login.
                If TxtDatabase.Text.Trim = "" Then
                    TxtDatabase.Text = "master"
                End If
                OpenConnection = OpenConnectionSybase()
            ElseIf TabCon.SelectedIndex = 1 Then
                OpenConnection = OpenConnectionOracle()
            ElseIf TabCon.SelectedIndex = 2 Then
                If TxtSQLDB.Text.Trim = "" Then
                    TxtSQLDB.Text = "master"
                End If
                OpenConnection = OpenConnectionSQL()
            ElseIf TabCon.SelectedIndex = 3 Then
                If TxtDB2Database.Text.Trim = "" Then
                    TxtDB2Database.Text = "master"
                End If
                OpenConnection = OpenConnectionDB2()
            End If
            ' CloseAccess runs after whichever open method ran, whether it succeeded or not, but
            ' not when an exception jumps to the Catch below.
            CloseAccess()
        Catch ex As Exception
            ' An unexpected exception is only reported, and OpenConnection stays False because it
            ' was never assigned.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the connection may go ahead, and gIsRestrictedServerEntryAllowed decides
    ''' what a match means. Mode 2 turns the check off, 0 refuses, 1 asks for an authorization
    ''' password through FrmConnAccess and 3 asks for Yes/No confirmation; any other mode lets a
    ''' matching server through. A user ID equal to the Windows account name, compared trimmed and
    ''' case-insensitively, is never restricted.
    ''' </summary>
    Function CheckRestrictedServer(ByVal pServerType As String, ByVal pServer As String, ByVal pUser As String) As Boolean
        Dim pRestrictedServer As String = "", pRestrictedList As New List(Of String)
        CheckRestrictedServer = True
        If gIsRestrictedServerEntryAllowed = 2 Then
            Exit Function
        End If
        If (pUser.Trim.ToUpper = Environment.UserName.ToUpper.Trim) Then
            Exit Function
        End If
        ' These three globals are cleared on every call that reaches this point and are set only
        ' on a match, so afterwards they describe the restricted server just hit or are empty.
        gRestrictedServerName = ""
        gRestrictedServerUser = ""
        gRestrictedServerAuthPassEntry = ""
        Try
            ' An unrecognized server type leaves pRestrictedList as the new empty list, so nothing
            ' matches and the result stays True.
            Select Case pServerType.ToUpper.Trim
                Case "SYBASE"
                    pRestrictedList = gSybaseRestrictedServers
                Case "ORACLE"
                    pRestrictedList = gOracleRestrictedServers
                Case "SQLSERVER"
                    pRestrictedList = gSQLServerRestrictedServers
                Case "DB2"
                    pRestrictedList = gDB2RestrictedServers
            End Select
            If pRestrictedList.Count > 0 Then
                For Each pRestrictedServer In pRestrictedList
                    ' Entries match trimmed and case-insensitively, so a listed " prod1" matches
                    ' server "PROD1". Each of the three handled modes exits the loop, so only the
                    ' first matching entry is acted on.
                    If pRestrictedServer.Trim.ToUpper = pServer.Trim.ToUpper Then
                        gRestrictedServerName = pServer
                        gRestrictedServerUser = pUser
                        gRestrictedServerAuthPassEntry = ""
                        If gIsRestrictedServerEntryAllowed = 1 Then
                            FrmConnAccess.ShowDialog()
                            ' Either of the two configured passwords is accepted. An entry
                            ' matching neither is refused, and the failure message is shown only
                            ' when something was entered, so a non-matching empty entry refuses
                            ' without it.
                            If gRestrictedServerAuthPassEntry <> gRestrictedServerAuthPass And gRestrictedServerAuthPassEntry <> gRestrictedServerAuthPass_1 Then
                                If gRestrictedServerAuthPassEntry <> "" Then
                                    MessageBox.Show("Authorization failed!" & ControlChars.CrLf & ControlChars.CrLf & "Access to this restricted server is denied.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                                CheckRestrictedServer = False
                            End If
                            ' DoEvents processes pending window messages after the dialog or
                            ' message box closes, so the form repaints before the connect attempt
                            ' goes on.
                            Application.DoEvents()
                            Exit For
                        ElseIf gIsRestrictedServerEntryAllowed = 0 Then
                            MessageBox.Show("Access to this server by this User ID is denied.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            CheckRestrictedServer = False
                            Application.DoEvents()
                            Exit For
                        ElseIf gIsRestrictedServerEntryAllowed = 3 Then
                            If MessageBox.Show("Access to this server by this User ID is restricted." & Space(4) & ControlChars.CrLf & ControlChars.CrLf & "Are you sure you want to connect to this server ?" & Space(4) & ControlChars.CrLf & ControlChars.CrLf, gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                                CheckRestrictedServer = False
                            End If
                            Application.DoEvents()
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception during the check refuses the connection instead of letting it through.
            CheckRestrictedServer = False
        End Try
    End Function

    ''' <summary>
    ''' Opens a connection through the IBM DB2 ODBC driver from the DB2 tab and turns known driver
    ''' errors into specific login messages. It then registers the main and process entries in
    ''' FrmDBGet's collections and updates the remembered DB2 logins in My.Settings.DB2Conn. After a
    ''' successful Open the result is the connection's Open state; any later failure returns False.
    ''' </summary>
    Private Function OpenConnectionDB2() As Boolean
        Try
            Dim pDB2Connection As New OdbcConnection, pCommandText As String = "", pDB2ConnStr As String = ""
            Dim pOdbcConnection As New OdbcConnection, pXMLConnection As New Collection
            Dim pMainConnection As New Collection, pProcessMainConnection As New Collection
            Dim pServer As String = "", pServerVersion As String = ""
            Dim pIsConnect As Boolean = False
            Dim pCol As New Collection
            ' pServer is "host\database", the identity OpenConnection screened. It becomes item 2
            ' of both entries and part of the label passed to GetSetServerVersion.
            pServer = TxtDB2Host.Text.Trim
            If Not TxtDB2Database.Text.Trim = "" Then
                pServer = pServer & "\" + TxtDB2Database.Text.Trim
            End If
            Me.Cursor = Cursors.WaitCursor
            Dim pServers As String() = {""}
            '****************************************************************************************************************************************
            If pIsConnect = False Then
                Try
                    ' pDB2ConnStr is the display copy stored as item 11, with the password shown
                    ' as asterisks; the two real connection strings below carry TxtDB2Pass.
                    pDB2ConnStr = "[Odbc.OdbcConnection] [IBM DB2 ODBC DRIVER]" & vbCrLf & vbCrLf & _
                    "Driver={IBM DB2 ODBC DRIVER};Database=" & TxtDB2Database.Text.Trim & ";Hostname=" & TxtDB2Host.Text.Trim & ";Port=" & TxtDB2Port.Text.Trim & ";Protocol=TCPIP;" & _
                    "Uid=" & TxtDB2User.Text.Trim & ";Pwd= ******"
                    pDB2Connection = New OdbcConnection("Driver={IBM DB2 ODBC DRIVER};" & _
                    "Database=" & TxtDB2Database.Text.Trim & ";Hostname=" & TxtDB2Host.Text.Trim & ";Port=" & TxtDB2Port.Text.Trim & ";Protocol=TCPIP;" & _
                    "Uid=" & TxtDB2User.Text.Trim & ";Pwd=" & TxtDB2Pass.Text.Trim & ";")
                    ' The second connection gets the same string but is not opened here. It
                    ' becomes item 4 of the gProcessMainConCol entry, so the process entry holds
                    ' its own connection object instead of sharing the opened one.
                    pOdbcConnection = New OdbcConnection("Driver={IBM DB2 ODBC DRIVER};" & _
                    "Database=" & TxtDB2Database.Text.Trim & ";Hostname=" & TxtDB2Host.Text.Trim & ";Port=" & TxtDB2Port.Text.Trim & ";Protocol=TCPIP;" & _
                    "Uid=" & TxtDB2User.Text.Trim & ";Pwd=" & TxtDB2Pass.Text.Trim & ";")
                    pDB2Connection.Open()
                    If pDB2Connection.State = ConnectionState.Open Then
                        OpenConnectionDB2 = True
                    Else
                        OpenConnectionDB2 = False
                    End If
                    pIsConnect = True
                Catch ex As Exception
                    ' Driver messages are matched by lower-cased substrings in this order and the
                    ' first hit wins, so a message containing both "login failed" and "locked" is
                    ' reported as a wrong user ID or password, not as a locked password.
                    If ex.Message.ToLower.Contains("logon denied") Or ex.Message.ToLower.Contains("login failed") Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & "Incorrect User ID/Password.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    ElseIf ex.Message.ToLower.Contains("lock") Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & "The Login password is locked.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    ElseIf ex.Message.ToLower.Contains("expire") Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & "The Login password has expired.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    ElseIf ex.Message.ToLower.Contains("driver's sqlallochandle on sql_handle_env failed") Then
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Add <user> to either the DB2ADMNS or DB2USERS Windows group.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    ElseIf ex.Message.ToLower.Contains("does not have the authority to perform the requested command") Then
                        Me.Cursor = Cursors.Default
                        ' When the driver's message names the current Windows user, the hint names
                        ' that account; otherwise it keeps the literal <user> placeholder.
                        If ex.Message.ToUpper.Contains(Environment.UserName.ToUpper.Trim) Then
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & ex.Message & _
                                            vbCrLf & "Add " & Chr(34) & Environment.UserName.ToUpper.Trim & _
                                            Chr(34) & " to either the DB2ADMNS or DB2USERS Windows group.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            MessageBox.Show("Login failed!" & _
                                            vbCrLf & vbCrLf & ex.Message & vbCrLf & _
                                            "Add <user> to either the DB2ADMNS or DB2USERS Windows group.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        Return False
                    Else
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End Try
            Else
            End If
            If pIsConnect = False Then
                Me.Cursor = Cursors.Default
                Return False
            End If
            '****************************************************************************************************************************************
            pServerVersion = GetServerVersion(pDB2Connection, "IBM DB2")
            pMainConnection.Add("IBM DB2")
            pMainConnection.Add(pServer)
            pMainConnection.Add(TxtDB2User.Text.Trim)
            pMainConnection.Add(pDB2Connection)
            pMainConnection.Add(mConnectionKey)
            ' Item 6 pads the database name with spaces to exactly 40 characters before appending
            ' the version, so the version always starts at column 41. "SAMPLE" gets 34 trailing
            ' spaces, and names longer than 40 characters are cut to 40.
            pMainConnection.Add(Mid(TxtDB2Database.Text.Trim + Space(40), 1, 40) & pServerVersion)
            pMainConnection.Add(TxtDB2Pass.Text.Trim)
            ' Items 8 and 9 are empty collections created for this connection, and item 10 starts
            ' as an empty string.
            pMainConnection.Add(pCol)
            '***********************************************************************************************
            Dim pCommandCol As New Collection
            pMainConnection.Add(pCommandCol)
            pMainConnection.Add("")
            pMainConnection.Add(pDB2ConnStr)
            ' Val reads the leading number of the timeout box: "30" and "30s" both give 30, and an
            ' empty or non-numeric box gives 0.
            pMainConnection.Add(Val(TxtDB2Timeout.Text))
            ' For DB2, item 13 is the empty pCommandText and item 14 the port, while Sybase and
            ' SQL Server put their temp databases in item 13.
            pMainConnection.Add(pCommandText)
            pMainConnection.Add(TxtDB2Port.Text.Trim)
            ' The entry is keyed by mConnectionKey. A Collection key is a string, so key 5 is
            ' stored as "5", and adding a key already present throws, which the outer Catch
            ' reports as an open error.
            FrmDBGet.gMainConCol.Add(pMainConnection, mConnectionKey)
            '***********************************************************************************************
            pProcessMainConnection.Add("IBM DB2")
            pProcessMainConnection.Add(pServer)
            pProcessMainConnection.Add(TxtDB2User.Text.Trim)
            pProcessMainConnection.Add(pOdbcConnection)
            pProcessMainConnection.Add(mConnectionKey)
            pProcessMainConnection.Add(Mid(TxtDB2Database.Text.Trim + Space(40), 1, 40) & pServerVersion)
            pProcessMainConnection.Add(TxtDB2Pass.Text.Trim)
            pProcessMainConnection.Add(pXMLConnection)
            Dim pProcessCommandCol As New Collection
            pProcessMainConnection.Add(pProcessCommandCol)
            pProcessMainConnection.Add("")
            pProcessMainConnection.Add(pDB2ConnStr)
            pProcessMainConnection.Add(Val(TxtDB2Timeout.Text))
            pProcessMainConnection.Add(pCommandText)
            pProcessMainConnection.Add(TxtDB2Port.Text.Trim)
            ' The process entry mirrors the main one item for item except item 4, the unopened
            ' connection, and item 8, its own empty collection. It uses the same key so both
            ' entries can be looked up together.
            FrmDBGet.gProcessMainConCol.Add(pProcessMainConnection, mConnectionKey)
            GetSetServerVersion(pServer & " (" & TxtDB2User.Text.Trim & ")", pServerVersion)
            '****************************************************************************************************************************************
            Me.Cursor = Cursors.Default
            ' The key advances only after both collections hold their entry, so the next
            ' connection gets a fresh key shared by its own pair.
            mConnectionKey += 1
            '********************************************************************************** Save New Conn ******************************************************************************************
            Dim pConStart As Integer = 0, pConEnd As Integer = 0, pCount As Integer = 0, pConStr As String = ""
            ' A saved DB2 record is host, database, user, port, padded database+version and
            ' password, each followed by "|~|". pConStr holds its first three fields, which
            ' identify the login.
            pConStr = TxtDB2Host.Text.Trim & "|~|" & TxtDB2Database.Text.Trim & "|~|" & TxtDB2User.Text.Trim & "|~|"
            ' Remembered logins change only while ChkRemember is enabled: checked adds or replaces
            ' this login's record, and unchecked removes it.
            If ChkRemember.Enabled = True Then
                Dim pSavedConns As String = ""
                If pSavedConns.Trim = "" Then
                    pSavedConns = DecodedCryptStr(My.Settings.DB2Conn, False)
                End If
                If ChkRemember.Checked = True Then
                    If Not pSavedConns.ToUpper.Contains(pConStr.ToUpper) Then ' New conn
                        ' A new login's record is appended to the decrypted list and the whole
                        ' list is re-encrypted, so My.Settings.DB2Conn holds one encrypted string
                        ' for all records.
                        pSavedConns = pSavedConns & pConStr & TxtDB2Port.Text.Trim & "|~|" & Mid(TxtDB2Database.Text.Trim + Space(40), 1, 40) & pServerVersion & "|~|" & TxtDB2Pass.Text.Trim & "|~|"
                        pSavedConns = GetCryptedStr(pSavedConns, -1)
                        My.Settings.DB2Conn = pSavedConns
                        My.Settings.Save()
                        My.Settings.Reload()
                        FrmDBGet.gDB2ConnSaved = True
                    Else ' Saved pass change
                        ' pConStart is the first character after the key, the start of the port
                        ' field. Counting three "~" from there reaches the separator after the
                        ' password, and adding 2 puts pConEnd one past its closing "|", so the Mid
                        ' below spans from the port through that "|".
                        pConStart = InStr(pSavedConns, pConStr) + pConStr.Length
                        pCount = 0
                        For pConEnd = pConStart To pSavedConns.Length
                            If Mid(pSavedConns, pConEnd, 1) = "~" Then
                                pCount += 1
                            End If
                            If pCount = 3 Then
                                pConEnd = pConEnd + 2   ' PwordA | Date added Separators
                                Exit For
                            End If
                        Next
                        ' pConStr becomes the whole old record, for example "h|~|d|~|u|~|" plus
                        ' "50000|~|X|~|pw|~|". Replace removes every occurrence of it, and the
                        ' record with the current port, version and password is appended, so a
                        ' changed login moves to the end of the list.
                        pConStr = pConStr & Mid(pSavedConns, pConStart, pConEnd - pConStart)
                        pSavedConns = Replace(pSavedConns, pConStr, "").Trim
                        pSavedConns = pSavedConns & TxtDB2Host.Text.Trim & "|~|" & TxtDB2Database.Text.Trim & "|~|" & TxtDB2User.Text.Trim & "|~|" & TxtDB2Port.Text.Trim & "|~|" & Mid(TxtDB2Database.Text.Trim + Space(40), 1, 40) & pServerVersion & "|~|" & TxtDB2Pass.Text.Trim & "|~|"
                        pSavedConns = GetCryptedStr(pSavedConns, -1)
                        My.Settings.DB2Conn = pSavedConns
                        My.Settings.Save()
                        My.Settings.Reload()
                        FrmDBGet.gDB2ConnSaved = True
                    End If
                Else
                    If pSavedConns.ToUpper.Contains(pConStr.ToUpper) Then
                        pConStart = InStr(pSavedConns, pConStr) + pConStr.Length
                        pCount = 0
                        For pConEnd = pConStart To pSavedConns.Length
                            If Mid(pSavedConns, pConEnd, 1) = "~" Then
                                pCount += 1
                            End If
                            If pCount = 3 Then
                                pConEnd = pConEnd + 2   ' PwordA | Date added Separators
                                Exit For
                            End If
                        Next
                        pConStr = pConStr & Mid(pSavedConns, pConStart, pConEnd - pConStart)
                        pSavedConns = Replace(pSavedConns, pConStr, "").Trim
                        ' An emptied list is saved as an empty string instead of being encrypted,
                        ' and gDB2ConnSaved follows whether any records remain.
                        If pSavedConns <> "" Then
                            pSavedConns = GetCryptedStr(pSavedConns, -1)
                        End If
                        My.Settings.DB2Conn = pSavedConns
                        My.Settings.Save()
                        My.Settings.Reload()
                        If pSavedConns = "" Then
                            FrmDBGet.gDB2ConnSaved = False
                        Else
                            FrmDBGet.gDB2ConnSaved = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures after the connection opened, such as a duplicate collection key or a
            ' settings error, are reported here and return False.
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error opening DB2 Server connection." & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens a Sybase connection over ODBC from the Sybase tab and registers it, with an unopened
    ''' twin, in FrmDBGet.gMainConCol and gProcessMainConCol under mConnectionKey, as
    ''' OpenConnectionDB2 does. Then it adds, updates or removes the remembered login in
    ''' My.Settings.SybaseConn according to ChkRemember.
    ''' </summary>
    Private Function OpenConnectionSybase() As Boolean
        Try
            Dim pSybConnection As OdbcConnection, pOdbcConnection As OdbcConnection
            Dim pConnStr As String = "", pSybConnStr As String = ""
            Dim pMainConnection As New Collection, pProcessMainConnection As New Collection
            Dim pServer As String = "", pServerVersion As String = "", pLogin As String = ""
            pServer = CmbServer.Text.Trim
            Me.Cursor = Cursors.WaitCursor
            ' The server is the alias the Sybase ODBC driver resolves, as the program's other Sybase
            ' logins use it. The display copy masks the password.
            pConnStr = "Driver={SYBASE SYSTEM 11};Srvr=" & pServer & ";Database=" & TxtDatabase.Text.Trim & ";Uid=" & TxtUser.Text.Trim & ";Pwd="
            pSybConnStr = "[Odbc.OdbcConnection] [SYBASE SYSTEM 11]" & vbCrLf & vbCrLf & pConnStr & " ******"
            pSybConnection = New OdbcConnection(pConnStr & TxtPass.Text.Trim & ";")
            pOdbcConnection = New OdbcConnection(pConnStr & TxtPass.Text.Trim & ";")
            Try
                ' A failed Open is reported with the driver's own text and returns False before
                ' anything is registered or saved.
                pSybConnection.Open()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            ' The handler is attached only to the opened main connection, so its server messages
            ' reach FrmDBGet.OnODBCInfoMessage; the process connection gets no handler.
            AddHandler pSybConnection.InfoMessage, AddressOf FrmDBGet.OnODBCInfoMessage
            pServerVersion = GetServerVersion(pSybConnection, "Sybase")
            ' Same 14 items as OpenConnectionDB2, with the temp databases as item 13 and no port.
            pMainConnection.Add("Sybase")
            pMainConnection.Add(pServer)
            pMainConnection.Add(TxtUser.Text.Trim)
            pMainConnection.Add(pSybConnection)
            pMainConnection.Add(mConnectionKey)
            pMainConnection.Add(Mid(TxtDatabase.Text.Trim + Space(40), 1, 40) & pServerVersion)
            pMainConnection.Add(TxtPass.Text.Trim)
            pMainConnection.Add(New Collection)
            pMainConnection.Add(New Collection)
            pMainConnection.Add("")
            pMainConnection.Add(pSybConnStr)
            pMainConnection.Add(Val(TxtTimeout.Text))
            ' Item 13 holds whatever GetServerTempDBs returns for this server and version,
            ' obtained once over the opened connection.
            pMainConnection.Add(GetServerTempDBs(pSybConnection, "Sybase", pServerVersion))
            pMainConnection.Add("")
            FrmDBGet.gMainConCol.Add(pMainConnection, mConnectionKey)
            pProcessMainConnection.Add("Sybase")
            pProcessMainConnection.Add(pServer)
            pProcessMainConnection.Add(TxtUser.Text.Trim)
            pProcessMainConnection.Add(pOdbcConnection)
            pProcessMainConnection.Add(mConnectionKey)
            ' Item 6 and, further down, item 13 are read from the main entry, so both entries
            ' carry the same values without querying the server again.
            pProcessMainConnection.Add(pMainConnection.Item(6))
            pProcessMainConnection.Add(TxtPass.Text.Trim)
            pProcessMainConnection.Add(New Collection)
            pProcessMainConnection.Add(New Collection)
            pProcessMainConnection.Add("")
            pProcessMainConnection.Add(pSybConnStr)
            pProcessMainConnection.Add(Val(TxtTimeout.Text))
            pProcessMainConnection.Add(pMainConnection.Item(13))
            pProcessMainConnection.Add("")
            FrmDBGet.gProcessMainConCol.Add(pProcessMainConnection, mConnectionKey)
            GetSetServerVersion(pServer & " (" & TxtUser.Text.Trim & ")", pServerVersion)
            Me.Cursor = Cursors.Default
            mConnectionKey += 1
            ' A saved Sybase login is five fields, each followed by "|~|": server, user, padded
            ' database+version, password, server (LoadSavedSybaseConnections reads them).
            pLogin = pServer & "|~|" & TxtUser.Text.Trim & "|~|"
            If ChkRemember.Enabled = True Then
                My.Settings.SybaseConn = GetSavedLogins(My.Settings.SybaseConn, pLogin, pLogin & pMainConnection.Item(6) & "|~|" & TxtPass.Text.Trim & "|~|" & pServer & "|~|")
                My.Settings.Save()
                My.Settings.Reload()
                ' gConnSaved stays True while any remembered Sybase login remains, because
                ' GetSavedLogins returns "" for an emptied list.
                FrmDBGet.gConnSaved = (My.Settings.SybaseConn <> "")
            End If
            ' Reaching this line means Open succeeded, since a failed Open returned above.
            Return True
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error opening Sybase Server connection." & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens a SQL Server connection over SqlClient from the SQL Server tab (host, instance, port,
    ''' database, and SQL login or Windows authentication) and registers it, with an unopened twin,
    ''' as OpenConnectionSybase does. The remembered login goes to My.Settings.SQLConn.
    ''' </summary>
    Private Function OpenConnectionSQL() As Boolean
        Try
            Dim pSQLConnection As SqlConnection, pProcessConnection As SqlConnection
            Dim pConnStr As String = "", pSQLConnStr As String = ""
            Dim pMainConnection As New Collection, pProcessMainConnection As New Collection
            Dim pServer As String = "", pServerVersion As String = "", pLogin As String = ""
            ' The server name is built as OpenConnection builds it for the duplicate check.
            pServer = TxtSQLHost.Text.Trim
            If pServer.ToUpper = "LOCAL" Then
                pServer = Environment.MachineName.ToUpper
            End If
            If Not TxtSQLDataSource.Text.Trim = "" Then
                pServer = pServer & "\" + TxtSQLDataSource.Text.Trim
            End If
            Me.Cursor = Cursors.WaitCursor
            ' The port follows a comma after the server, which SqlClient reads as a TCP port. Host
            ' "local", instance "INST1" and port 1433 on machine PC1 give "Data
            ' Source=PC1\INST1,1433".
            pConnStr = "Data Source=" & pServer & "," & TxtSQLPort.Text.Trim & ";Initial Catalog=" & TxtSQLDB.Text.Trim & ";"
            If ChkSQLWinAuth.Checked = True Then
                ' Load takes a login with the upper-case Windows user and no password as Windows
                ' authentication, so that is the login registered and remembered.
                TxtSQLUser.Text = UCase(Environment.UserName.Trim)
                TxtSQLPass.Text = ""
                pConnStr = pConnStr & "Integrated Security=SSPI;"
                ' With Windows authentication there is no password, so the display copy needs no
                ' masking.
                pSQLConnStr = "[SqlClient.SqlConnection]" & vbCrLf & vbCrLf & pConnStr
            Else
                pConnStr = pConnStr & "User ID=" & TxtSQLUser.Text.Trim & ";Password="
                ' The display copy ends with asterisks, and only then is the real password
                ' appended to the connection string.
                pSQLConnStr = "[SqlClient.SqlConnection]" & vbCrLf & vbCrLf & pConnStr & "******;"
                pConnStr = pConnStr & TxtSQLPass.Text.Trim & ";"
            End If
            pSQLConnection = New SqlConnection(pConnStr)
            pProcessConnection = New SqlConnection(pConnStr)
            Try
                pSQLConnection.Open()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            ' SqlConnection messages go to FrmDBGet.OnInfoMessage, not to the ODBC handler the
            ' Sybase connection uses.
            AddHandler pSQLConnection.InfoMessage, AddressOf FrmDBGet.OnInfoMessage
            pServerVersion = GetServerVersion(pSQLConnection, "SQLServer")
            ' The tree lists SQL Server databases in brackets, so the default database is kept
            ' that way for ShowConnectDialog to find it.
            pMainConnection.Add("SQLServer")
            pMainConnection.Add(pServer)
            pMainConnection.Add(TxtSQLUser.Text.Trim)
            pMainConnection.Add(pSQLConnection)
            pMainConnection.Add(mConnectionKey)
            ' Database "Sales" becomes "[Sales]" padded to 40 characters, followed by the version.
            pMainConnection.Add(Mid("[" & TxtSQLDB.Text.Trim & "]" + Space(40), 1, 40) & pServerVersion)
            pMainConnection.Add(TxtSQLPass.Text.Trim)
            pMainConnection.Add(New Collection)
            pMainConnection.Add(New Collection)
            pMainConnection.Add("")
            pMainConnection.Add(pSQLConnStr)
            pMainConnection.Add(Val(TxtSQLTimeout.Text))
            pMainConnection.Add(GetServerTempDBs(pSQLConnection, "SQLServer", pServerVersion))
            ' Item 14 is the port, which OpenConnection has already set to 1433 if the box was
            ' empty.
            pMainConnection.Add(TxtSQLPort.Text.Trim)
            FrmDBGet.gMainConCol.Add(pMainConnection, mConnectionKey)
            pProcessMainConnection.Add("SQLServer")
            pProcessMainConnection.Add(pServer)
            pProcessMainConnection.Add(TxtSQLUser.Text.Trim)
            pProcessMainConnection.Add(pProcessConnection)
            pProcessMainConnection.Add(mConnectionKey)
            pProcessMainConnection.Add(pMainConnection.Item(6))
            pProcessMainConnection.Add(TxtSQLPass.Text.Trim)
            pProcessMainConnection.Add(New Collection)
            pProcessMainConnection.Add(New Collection)
            pProcessMainConnection.Add("")
            pProcessMainConnection.Add(pSQLConnStr)
            pProcessMainConnection.Add(Val(TxtSQLTimeout.Text))
            pProcessMainConnection.Add(pMainConnection.Item(13))
            pProcessMainConnection.Add(TxtSQLPort.Text.Trim)
            FrmDBGet.gProcessMainConCol.Add(pProcessMainConnection, mConnectionKey)
            GetSetServerVersion(pServer & " (" & TxtSQLUser.Text.Trim & ")", pServerVersion)
            Me.Cursor = Cursors.Default
            mConnectionKey += 1
            ' A saved SQL Server login is six fields, each followed by "|~|": host, instance, user,
            ' port, padded database+version, password (LoadSavedSQLConnections reads them).
            pLogin = TxtSQLHost.Text.Trim & "|~|" & TxtSQLDataSource.Text.Trim & "|~|" & TxtSQLUser.Text.Trim & "|~|"
            If ChkRemember.Enabled = True Then
                My.Settings.SQLConn = GetSavedLogins(My.Settings.SQLConn, pLogin, pLogin & TxtSQLPort.Text.Trim & "|~|" & Mid(TxtSQLDB.Text.Trim + Space(40), 1, 40) & pServerVersion & "|~|" & TxtSQLPass.Text.Trim & "|~|")
                My.Settings.Save()
                My.Settings.Reload()
                ' gSQLConnSaved stays True while any remembered SQL Server login remains.
                FrmDBGet.gSQLConnSaved = (My.Settings.SQLConn <> "")
            End If
            Return True
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error opening SQL Server connection." & vbCrLf & vbCrLf & ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the remembered-login setting pSetting (encrypted, as My.Settings keeps it) with this
    ''' login's record added, replaced or removed, as OpenConnectionDB2 keeps its own list. pKey is
    ''' the record's leading fields and pRecord the whole record, each field followed by "|~|",
    ''' with three fields after the key. ChkRemember checked drops the old record and appends
    ''' pRecord, so a changed login moves to the end; unchecked only drops it. An emptied list is
    ''' returned as "", and pSetting comes back unchanged when there is nothing to do.
    ''' </summary>
    Private Function GetSavedLogins(ByVal pSetting As String, ByVal pKey As String, ByVal pRecord As String) As String
        ' The stored list is decrypted first so that the key can be searched in plain text.
        Dim pSavedConns As String = DecodedCryptStr(pSetting, False)
        ' CompareMethod.Text makes the search case-insensitive, so a record saved under
        ' "SYB1|~|SA|~|" is found for the key "syb1|~|sa|~|".
        Dim pConStart As Integer = InStr(1, pSavedConns, pKey, CompareMethod.Text)
        Dim pConEnd As Integer = 0, pCount As Integer = 0
        If pConStart > 0 Then
            ' The old record ends with the "|" after the third "~" past the key.
            For pConEnd = pConStart + pKey.Length To pSavedConns.Length
                If Mid(pSavedConns, pConEnd, 1) = "~" Then pCount += 1
                If pCount = 3 Then Exit For
            Next
            ' The text before and after the record is rejoined, so only the first matching record
            ' is removed, and Trim drops spaces left at either end.
            pSavedConns = (Mid(pSavedConns, 1, pConStart - 1) & Mid(pSavedConns, pConEnd + 2)).Trim
        ElseIf ChkRemember.Checked = False Then
            Return pSetting
        End If
        If ChkRemember.Checked = True Then
            pSavedConns = pSavedConns & pRecord
        End If
        If pSavedConns = "" Then
            Return ""
        End If
        ' GetCryptedStr gets -1 here as in OpenConnectionDB2's saving paths, so every remembered
        ' list is encrypted the same way.
        Return GetCryptedStr(pSavedConns, -1)
    End Function

#End Region

End Class
End Namespace
