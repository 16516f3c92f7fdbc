' Opens an Oracle database connection from the form's host, port, service, user and password
' fields. It tries a fixed sequence of providers and connection-string shapes until one connection
' reaches the Open state. Each attempt runs only while the OK flag is still False, so the first
' success skips all later attempts. An error message that matches a known login failure ends the
' whole chain with a message box, while any other error falls through to the next attempt. A
' connection that CheckDuplicateConnection reports as already present is closed; otherwise the
' connection is described in two parallel 14-item collections, stored in FrmDBGet.gMainConCol and
' FrmDBGet.gProcessMainConCol under the shared mConnectionKey, which is then incremented. When the
' remember box is enabled, the encrypted list of saved logins in My.Settings.OracleConn is then
' updated by adding, refreshing or removing this login's record.
Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

#Region " Private Functions "
    ''' <summary>
    ''' Returns True only when three things hold: some attempt leaves the connection Open, the
    ''' service/user pair is not already connected, and registration plus the saved-login update
    ''' finish without an exception. Every other path returns False, most of them after a message
    ''' box.
    ''' </summary>
    Private Function OpenConnectionOracle() As Boolean
        ' Upper-cased, trimmed service text, used as item 2 of both registry entries and as the
        ' first field of the saved-login key.
        Dim strSID As String
        ' Holds whichever connection object the current attempt created. Its type changes between
        ' attempts, so it is declared Object and used late-bound. The one left Open becomes item 4
        ' of the main registry entry.
        Dim ora_conn_Microsoft_DAC As Object
        ' Set True by the first attempt whose connection reaches Open; every later attempt tests
        ' it and does nothing once it is True.
        Dim OK As Boolean
        Dim OraConnChecked As Boolean
        ' Used when locating the end of a saved record: the count of '~' characters seen, and the
        ' start and end positions of the record's value part.
        Dim intOraConCount As Integer
        Dim intOraConnStart As Integer
        Dim intOraConnEnd As Integer
        Dim colConnInfo As Collection
        Dim colMainCon As Collection
        Dim colThreadMainCon As Collection
        Dim ConStr As String
        Dim OraVersion As String
        Dim colThreadList As Collection
        Dim colFullList As Collection
        Dim Oracle_Expired_Password As String
        ' A second connection object built with the same connection string as the attempted one
        ' but never opened here; it becomes item 4 of the process registry entry.
        Dim OraExpPwdConObj As Object
        Dim ExpCol As Collection
        ' Lookup key of this login in the saved-login list, of the form SID|~|USER|~|. When a
        ' record is removed, it is extended to cover that whole record.
        Dim gSavedConnData As String
        ' Decrypted saved-login list, a run of records each shaped
        ' SID|~|USER|~|VERSION|~|PASSWORD|~|HOST,PORT|~|.
        Dim gSavedDetail As String
        Dim FullList As Boolean


        ' Anything not handled by an attempt's own handler ends in the generic message box at the
        ' bottom and returns False. Examples are a failure while registering the connection or
        ' saving settings.
        Try

            ' Reset before the attempts. ConStr stays empty until an attempt describes itself, and
            ' the result starts False. The two collections created here become item 8 of the two
            ' registry entries.
            ConStr = ""
            ora_conn_Microsoft_DAC = Nothing
            colThreadMainCon = New Collection
            Oracle_Expired_Password = ""
            OraExpPwdConObj = Nothing
            ExpCol = New Collection
            OK = False
            OraVersion = ""
            FullList = True
            OraConnChecked = False
            OpenConnectionOracle = False

            ' The wait cursor stays until an exit path sets it back; each message-box exit inside
            ' the attempts resets it first.
            Cursor = Cursors.WaitCursor

            ' The six attempts below build a full address descriptor, so they need host, service
            ' and port. If any of these is blank after trimming, they are all skipped and only the
            ' ODBC attempts, which use the service text alone, are tried.
            If Me.TxtOraHost.Text.Trim <> "" And Me.TxtOraService.Text.Trim <> "" And Me.TxtOraPort.Text.Trim <> "" Then

                ' Attempt 1: objects from Get_Ora_DAC_Connection, with the service text placed as
                ' a SID in CONNECT_DATA.
                If OK = False Then
                    Try
                        ' Both variables were set to Nothing above. If either call throws here,
                        ' the handler finds a Nothing and quietly continues with the next attempt.
                        ora_conn_Microsoft_DAC = Get_Ora_DAC_Connection()
                        OraExpPwdConObj = Get_Ora_DAC_Connection()
                        ' ConStr is a readable description, not used to connect. It is prefixed
                        ' with the provider name in brackets and has the password masked as
                        ' asterisks. It is stored as item 11 of both registry entries.
                        ConStr = "[Oracle.DataAccess.Client.OracleConnection]" & vbCrLf & vbCrLf & _
                                 "Data Source=(DESCRIPTION=" & _
                                 "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                 "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                 "User Id=" & Me.TxtOraUser.Text & ";Password=******;"

                        ' The real connection string takes the raw, untrimmed text boxes. For
                        ' example, host db1, port 1521 and service ORCL give
                        ' (HOST=db1)(PORT=1521)...(SID=ORCL), followed by the user and the plain
                        ' password.
                        ora_conn_Microsoft_DAC.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                                  "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"
                        ' The twin object gets the identical string but is not opened.
                        OraExpPwdConObj.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                           "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                           "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"
                        ' A login or network failure throws into the handler below; a return
                        ' without exception is still checked through State.
                        ora_conn_Microsoft_DAC.Open()

                        ' Only the Open state counts as success. Setting OK here is what makes
                        ' every later attempt skip itself.
                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    Catch ex As Exception
                        ' An error is dropped silently when either object is Nothing. Otherwise
                        ' the message text decides the outcome: "expire" starts the password
                        ' change path, a message from the listed set stops with a message box, and
                        ' any other message falls through to the next attempt.
                        If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                        Else
                            ' Expired password: after the message, the full connection string with
                            ' the current password goes to ChangeOracleExpiredPassword. The
                            ' function then returns False whatever that call returns, so no
                            ' attempt is retried here with a new password.
                            If ex.Message.ToLower.Contains("expire") Then
                                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                                ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                                Cursor = Cursors.Default
                                OpenConnectionOracle = False
                                Exit Function
                            ElseIf ex.Message.ToLower.Contains("denied") Or _
                                   ex.Message.ToLower.Contains("lock") Or _
                                   ex.Message.ToLower.Contains("expire") Or _
                                   ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                                   ex.Message.ToLower.Contains("target host or object does not exist") Or _
                                   ex.Message.ToLower.Contains("archiver error") Then
                                ' Denied, locked, unresolved identifier, missing host and archiver
                                ' errors are final. The server's own message is shown and no
                                ' further provider or string shape is tried.
                                Cursor = Cursors.Default
                                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                                ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                OpenConnectionOracle = False
                                Exit Function
                            End If
                        End If
                    End Try
                End If

                ' Attempt 2: same provider, but the service text goes into SERVICE_NAME instead of
                ' SID, for databases addressed by service name rather than by instance identifier.
                If OK = False Then
                    Try
                        ' Fresh objects replace those of attempt 1. If this call throws, the
                        ' earlier objects remain non-Nothing, so the error is classified by its
                        ' message like any other.
                        ora_conn_Microsoft_DAC = Get_Ora_DAC_Connection()
                        OraExpPwdConObj = Get_Ora_DAC_Connection()

                        ' Same description format as attempt 1, now showing SERVICE_NAME.
                        ConStr = "[Oracle.DataAccess.Client.OracleConnection]" & vbCrLf & vbCrLf & _
                                         "Data Source=(DESCRIPTION=" & _
                                         "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                         "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                         "User Id=" & Me.TxtOraUser.Text & ";Password=******;"

                        ora_conn_Microsoft_DAC.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                          "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                          "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"
                        OraExpPwdConObj.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                          "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                          "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"

                        ' Opened and checked exactly as in attempt 1.
                        ora_conn_Microsoft_DAC.Open()

                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    Catch ex As Exception
                        ' Same classification as attempt 1, including the handoff of an expired
                        ' password.
                        If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                        Else
                            If ex.Message.ToLower.Contains("expire") Then
                                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                                ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                                Cursor = Cursors.Default
                                OpenConnectionOracle = False
                                Exit Function
                            ElseIf ex.Message.ToLower.Contains("denied") Or _
                                   ex.Message.ToLower.Contains("lock") Or _
                                   ex.Message.ToLower.Contains("expire") Or _
                                   ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                                   ex.Message.ToLower.Contains("target host or object does not exist") Or _
                                   ex.Message.ToLower.Contains("archiver error") Then
                                Cursor = Cursors.Default
                                MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                                ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                OpenConnectionOracle = False
                                Exit Function
                            End If
                        End If
                    End Try
                End If

                ' Attempts 3 and 4 use System.Data.OracleClient.OracleConnection with the same
                ' descriptor, first with SID and then with SERVICE_NAME. The OK test sits inside
                ' the Try, so after a success each block does nothing.
                Try
                    If OK = False Then
                        ' Created directly with New, so this attempt does not depend on
                        ' Get_Ora_DAC_Connection.
                        ora_conn_Microsoft_DAC = New Data.OracleClient.OracleConnection
                        ' The bracketed prefix now names the OracleClient provider, so the stored
                        ' description shows which provider connected.
                        ConStr = "[OracleClient.OracleConnection]" & vbCrLf & vbCrLf & _
                                         "Data Source=(DESCRIPTION=" & _
                                         "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                         "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                         "User Id=" & Me.TxtOraUser.Text & ";Password=******;"

                        ora_conn_Microsoft_DAC.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                                  "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"

                        ' The twin object is also a new OracleClient connection with the same
                        ' string.
                        OraExpPwdConObj = New Data.OracleClient.OracleConnection
                        OraExpPwdConObj.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                                  "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"


                        ora_conn_Microsoft_DAC.Open()

                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    End If
                Catch ex As Exception
                    ' Errors are classified exactly as in the first two attempts.
                    If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                    Else
                        If ex.Message.ToLower.Contains("expire") Then
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                            Cursor = Cursors.Default
                            OpenConnectionOracle = False
                            Exit Function
                        ElseIf ex.Message.ToLower.Contains("denied") Or _
                               ex.Message.ToLower.Contains("lock") Or _
                               ex.Message.ToLower.Contains("expire") Or _
                               ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                               ex.Message.ToLower.Contains("target host or object does not exist") Or _
                               ex.Message.ToLower.Contains("archiver error") Then
                            Cursor = Cursors.Default
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            OpenConnectionOracle = False
                            Exit Function
                        End If
                    End If
                End Try

                ' Attempt 4: OracleClient with SERVICE_NAME.
                Try
                    If OK = False Then
                        ora_conn_Microsoft_DAC = New Data.OracleClient.OracleConnection
                        ConStr = "[OracleClient.OracleConnection]" & vbCrLf & vbCrLf & _
                                         "Data Source=(DESCRIPTION=" & _
                                         "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                         "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                         "User Id=" & Me.TxtOraUser.Text & ";Password=******;"

                        ora_conn_Microsoft_DAC.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                  "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"

                        OraExpPwdConObj = New Data.OracleClient.OracleConnection
                        OraExpPwdConObj.ConnectionString = "Data Source =(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                  "User Id=" & Me.TxtOraUser.Text & ";Password=" & Me.TxtOraPass.Text & ";"


                        ora_conn_Microsoft_DAC.Open()

                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    End If
                Catch ex As Exception
                    If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                    Else
                        If ex.Message.ToLower.Contains("expire") Then
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                            Cursor = Cursors.Default
                            OpenConnectionOracle = False
                            Exit Function
                        ElseIf ex.Message.ToLower.Contains("denied") Or _
                               ex.Message.ToLower.Contains("lock") Or _
                               ex.Message.ToLower.Contains("expire") Or _
                               ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                               ex.Message.ToLower.Contains("target host or object does not exist") Or _
                               ex.Message.ToLower.Contains("archiver error") Then
                            Cursor = Cursors.Default
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            OpenConnectionOracle = False
                            Exit Function
                        End If
                    End If
                End Try

                ' Attempts 5 and 6 keep OracleClient but use the keywords SERVER, Uid and Pwd in
                ' place of Data Source, User Id and Password, first with SID and then with
                ' SERVICE_NAME.
                Try
                    If OK = False Then
                        ora_conn_Microsoft_DAC = New Data.OracleClient.OracleConnection
                        ' The description mirrors the changed keywords, with Pwd masked.
                        ConStr = "[OracleClient.OracleConnection]" & vbCrLf & vbCrLf & _
                                         "SERVER=(DESCRIPTION=" & _
                                         "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                         "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                         "Uid=" & Me.TxtOraUser.Text & ";Pwd=******;"

                        ora_conn_Microsoft_DAC.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                                  "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";"
                        OraExpPwdConObj = New Data.OracleClient.OracleConnection
                        OraExpPwdConObj.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SID=" & Me.TxtOraService.Text & ")));" & _
                                                                  "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";"
                        ora_conn_Microsoft_DAC.Open()

                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    End If
                Catch ex As Exception
                    If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                    Else
                        If ex.Message.ToLower.Contains("expire") Then
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                            Cursor = Cursors.Default
                            OpenConnectionOracle = False
                            Exit Function
                        ElseIf ex.Message.ToLower.Contains("denied") Or _
                               ex.Message.ToLower.Contains("lock") Or _
                               ex.Message.ToLower.Contains("expire") Or _
                               ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                               ex.Message.ToLower.Contains("target host or object does not exist") Or _
                               ex.Message.ToLower.Contains("archiver error") Then
                            Cursor = Cursors.Default
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            OpenConnectionOracle = False
                            Exit Function
                        End If
                    End If
                End Try

                ' Attempt 6: OracleClient, SERVER/Uid/Pwd keywords, SERVICE_NAME.
                Try
                    If OK = False Then
                        ora_conn_Microsoft_DAC = New Data.OracleClient.OracleConnection
                        ConStr = "[OracleClient.OracleConnection]" & vbCrLf & vbCrLf & _
                                         "SERVER=(DESCRIPTION=" & _
                                         "(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                         "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                         "Uid=" & Me.TxtOraUser.Text & ";Pwd=******;"

                        ora_conn_Microsoft_DAC.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                  "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";"

                        OraExpPwdConObj = New Data.OracleClient.OracleConnection
                        OraExpPwdConObj.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & TxtOraHost.Text & ")(PORT=" & TxtOraPort.Text & "))" & _
                                                                  "(CONNECT_DATA=(SERVER=DEDICATED)(SERVICE_NAME=" & Me.TxtOraService.Text & ")));" & _
                                                                  "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";"
                        ora_conn_Microsoft_DAC.Open()

                        If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                            OpenConnectionOracle = True
                            OK = True
                        Else
                            OpenConnectionOracle = False
                            OK = False
                        End If
                    End If
                Catch ex As Exception
                    If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                    Else
                        If ex.Message.ToLower.Contains("expire") Then
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Oracle_Expired_Password = ChangeOracleExpiredPassword(ora_conn_Microsoft_DAC.ConnectionString)
                            Cursor = Cursors.Default
                            OpenConnectionOracle = False
                            Exit Function
                        ElseIf ex.Message.ToLower.Contains("denied") Or _
                               ex.Message.ToLower.Contains("lock") Or _
                               ex.Message.ToLower.Contains("expire") Or _
                               ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Or _
                               ex.Message.ToLower.Contains("target host or object does not exist") Or _
                               ex.Message.ToLower.Contains("archiver error") Then
                            Cursor = Cursors.Default
                            MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                            ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            OpenConnectionOracle = False
                            Exit Function
                        End If
                    End If
                End Try

            End If

            ' Reached after the six address-based attempts, or directly when they were skipped. On
            ' failure the connection variable is cleared so no leftover object from those attempts
            ' is kept, and FullList is cleared too.
            If OK = False Then
                ora_conn_Microsoft_DAC = Nothing
                FullList = False
            End If

            ' Three ODBC attempts follow. Each passes only the service text as the server, so that
            ' text must be a name the driver can resolve on this machine; host and port are
            ' ignored. These attempts run whether or not the address fields were filled.
            Try
                If OK = False Then
                    ' The bracketed part records the ODBC driver name, so the stored description
                    ' shows which of the three drivers connected.
                    ConStr = "[Odbc.OdbcConnection] [Driver={Microsoft ODBC for Oracle}]" & _
                             vbCrLf & vbCrLf & _
                             "Driver={Microsoft ODBC for Oracle};" & _
                             "Server=" & Me.TxtOraService.Text & ";" & _
                             "Uid=" & Me.TxtOraUser.Text & ";Pwd=******;"
                    ' Here the connection string goes to the OdbcConnection constructor instead of
                    ' being assigned afterwards.
                    ora_conn_Microsoft_DAC = New Odbc.OdbcConnection("Driver={Microsoft ODBC for Oracle};" & _
                                                                        "Server=" & Me.TxtOraService.Text & ";" & _
                                                                        "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";")
                    OraExpPwdConObj = New Odbc.OdbcConnection("Driver={Microsoft ODBC for Oracle};" & _
                                                                    "Server=" & Me.TxtOraService.Text & ";" & _
                                                                    "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text & ";")

                    ' Same open-and-check step as the earlier attempts.
                    ora_conn_Microsoft_DAC.Open()

                    If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                        OpenConnectionOracle = True
                        OK = True
                    Else
                        OpenConnectionOracle = False
                        OK = False
                    End If
                End If
            Catch ex As Exception
                ' ODBC errors are matched on narrower words, such as "logon denied" rather than
                ' "denied". A fixed Oracle error line is shown instead of the driver's own text.
                ' An expired password here is only reported; ChangeOracleExpiredPassword is not
                ' called.
                If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                Else
                    If ex.Message.ToLower.Contains("logon denied") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-01017: invalid username/password; logon denied", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("lock") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-28000: the account is locked", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("expire") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-28001: the password has expired", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-12154: TNS:could not resolve the connect identifier specified", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("target host or object does not exist") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
    "ORA-12545: Connect failed because target host or object does not exist", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("archiver error") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
    "ORA-00257: archiver error. Connect internal only, until freed.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    End If
                End If
            End Try

            ' Second ODBC driver name, with the same Server keyword; here the password is the last
            ' item, with no trailing semicolon.
            Try
                If OK = False Then
                    ConStr = "[Odbc.OdbcConnection] [Driver={Microsoft ODBC Driver for Oracle}]" & _
                             vbCrLf & vbCrLf & _
                             "Driver={Microsoft ODBC Driver for Oracle};" & _
                             "Server=" & Me.TxtOraService.Text & ";" & _
                             "Uid=" & Me.TxtOraUser.Text & ";Pwd=******"
                    ora_conn_Microsoft_DAC = New Odbc.OdbcConnection("Driver={Microsoft ODBC Driver for Oracle};" & _
                                                                        "Server=" & Me.TxtOraService.Text & ";" & _
                                                                        "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text)
                    OraExpPwdConObj = New Odbc.OdbcConnection("Driver={Microsoft ODBC Driver for Oracle};" & _
                                                                    "Server=" & Me.TxtOraService.Text & ";" & _
                                                                    "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text)
                    ora_conn_Microsoft_DAC.Open()

                    If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                        OpenConnectionOracle = True
                        OK = True
                    Else
                        OpenConnectionOracle = False
                        OK = False
                    End If
                End If
            Catch ex As Exception
                ' This handler has no "lock" branch, so a locked-account message here falls
                ' through to the next driver.
                If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                Else
                    If ex.Message.ToLower.Contains("logon denied") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-01017: invalid username/password; logon denied", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("expire") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-28001: the password has expired", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-12154: TNS:could not resolve the connect identifier specified.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("target host or object does not exist") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
     "ORA-12545: Connect failed because target host or object does not exist", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("archiver error") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
     "ORA-00257: archiver error. Connect internal only, until freed.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    End If
                End If
            End Try

            ' Third driver, which takes the service text under Dbq instead of Server.
            Try
                If OK = False Then
                    ConStr = "[Odbc.OdbcConnection] [" & "Driver={Oracle 10g ODBC Driver}" & "]" & _
                              vbCrLf & vbCrLf & _
                              "Driver={Oracle 10g ODBC Driver};" & _
                              "Dbq=" & Me.TxtOraService.Text & ";" & _
                              "Uid=" & Me.TxtOraUser.Text & ";Pwd=******"
                    ora_conn_Microsoft_DAC = New Odbc.OdbcConnection("Driver={Oracle 10g ODBC Driver};" & _
                                                                        "Dbq=" & Me.TxtOraService.Text & ";" & _
                                                                        "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text)
                    OraExpPwdConObj = New Odbc.OdbcConnection("Driver={Oracle 10g ODBC Driver};" & _
                                                                        "Dbq=" & Me.TxtOraService.Text & ";" & _
                                                                        "Uid=" & Me.TxtOraUser.Text & ";Pwd=" & Me.TxtOraPass.Text)
                    ora_conn_Microsoft_DAC.Open()

                    If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                        OpenConnectionOracle = True
                        OK = True
                    Else
                        OpenConnectionOracle = False
                        OK = False
                    End If
                End If
            Catch ex As Exception
                ' Same five cases as the previous driver. Any other message leaves OK False for
                ' the check below.
                If ora_conn_Microsoft_DAC Is Nothing Or OraExpPwdConObj Is Nothing Then
                Else
                    If ex.Message.ToLower().Contains("logon denied") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-01017: invalid username/password; logon denied", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("expire") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-28001: the password has expired", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("could not resolve the connect identifier specified") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
                                        "ORA-12154: TNS:could not resolve the connect identifier specified.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("target host or object does not exist") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
     "ORA-12545: Connect failed because target host or object does not exist", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    ElseIf ex.Message.ToLower.Contains("archiver error") Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Login failed!" & vbCrLf & vbCrLf & _
     "ORA-00257: archiver error. Connect internal only, until freed.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OpenConnectionOracle = False
                        Exit Function
                    End If
                End If
            End Try

            ' Every attempt failed without a final message of its own. ConStr is blanked, one
            ' generic driver error is shown, and False is returned.
            If OK = False Then
                ConStr = ""
                Cursor = Cursors.Default
                MessageBox.Show("Oracle connection failed. Oracle Driver Error!" & vbCrLf & vbCrLf & _
                                "Unable to establish connection.", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                OpenConnectionOracle = False
                Exit Function
            End If

            ' Upper-casing means a lower-case service entry matches the same duplicate check,
            ' registry value and saved-login key as an upper-case one.
            strSID = Me.TxtOraService.Text.ToUpper.Trim


            ' If CheckDuplicateConnection reports this service and user as already connected, the
            ' new connection is closed and False returned before anything is registered. In that
            ' case mConnectionKey and the saved logins stay unchanged.
            If CheckDuplicateConnection(strSID, Me.TxtOraUser.Text.Trim) = True Then
                If ora_conn_Microsoft_DAC.State = ConnectionState.Open Then
                    OpenConnectionOracle = False
                    ora_conn_Microsoft_DAC.Close()
                    Exit Function
                End If
            End If


            ' The version is read over the open connection. It feeds item 6, GetSetServerVersion,
            ' and the saved-login record.
            OraVersion = GetServerVersion(ora_conn_Microsoft_DAC, "Oracle")

            ' Main registry entry, a positional Collection indexed from 1 by the numbers noted on
            ' each line. Adding, removing or reordering an item shifts every later index its
            ' readers rely on.
            colConnInfo = New Collection

            colConnInfo.Add("Oracle") '1
            colConnInfo.Add(strSID) '2
            colConnInfo.Add(Me.TxtOraUser.Text.Trim) '3
            ' Item 4 is the open connection itself, of whichever provider type succeeded, so code
            ' reading it must treat it as a late-bound object.
            colConnInfo.Add(ora_conn_Microsoft_DAC) '4
            colConnInfo.Add(mConnectionKey) '5
            ' Item 6 pads the user to exactly 40 characters and appends the version. For example,
            ' user APP becomes APP plus 37 spaces followed by the version text. A user longer than
            ' 40 characters is cut to 40.
            colConnInfo.Add(Mid(Me.TxtOraUser.Text.Trim + Space(40), 1, 40) & OraVersion) '6
            ' Item 7 holds the trimmed password, while every connection string used the untrimmed
            ' text box value.
            colConnInfo.Add(Me.TxtOraPass.Text.Trim) '7
            ' Items 8 and 9 are new empty collections belonging to this entry.
            colConnInfo.Add(colThreadMainCon) '8
            colThreadList = New Collection
            colConnInfo.Add(colThreadList) '9

            ' Item 10 is the server combo text, which none of the connection strings used.
            colConnInfo.Add(CmbOraServer.Text.Trim) '10
            colConnInfo.Add(ConStr) '11
            ' Val returns a Double from the leading numeric part of the timeout text. "30" gives
            ' 30, "30s" gives 30, and empty or non-numeric text gives 0.
            colConnInfo.Add(Val(TxtOraTimeout.Text)) '12
            ' Items 13 and 14 start as empty strings.
            colConnInfo.Add("") '13
            colConnInfo.Add("") '14

            ' Stored under mConnectionKey. Collection.Add throws if that key is already present,
            ' and the outer handler reports it.
            FrmDBGet.gMainConCol.Add(colConnInfo, mConnectionKey)

            ' Process registry entry, with the same layout as the main entry. The differences are
            ' that item 4 is the unopened twin connection and items 8 and 9 are its own empty
            ' collections.
            colMainCon = New Collection
            colMainCon.Add("Oracle") '1
            colMainCon.Add(strSID) '2
            colMainCon.Add(Me.TxtOraUser.Text.Trim) '3
            colMainCon.Add(OraExpPwdConObj) '4
            colMainCon.Add(mConnectionKey) '5
            colMainCon.Add(Mid(Me.TxtOraUser.Text.Trim + Space(40), 1, 40) & OraVersion) '6
            colMainCon.Add(Me.TxtOraPass.Text.Trim) '7
            colMainCon.Add(ExpCol) '8

            colFullList = New Collection
            colMainCon.Add(colFullList) '9

            ' Inserted with only 9 items. The stored Collection is the same object, so the items
            ' added below still appear in the stored entry and give it the same 14 positions.
            FrmDBGet.gProcessMainConCol.Add(colMainCon, mConnectionKey)

            colMainCon.Add(Me.CmbOraServer.Text.Trim) '10
            colMainCon.Add(ConStr) '11
            colMainCon.Add(Val(TxtOraTimeout.Text)) '12
            colMainCon.Add("") '13
            colMainCon.Add("") '14

            ' The version is recorded under a label built from the SID and the user, e.g. "ORCL
            ' (APP)".
            GetSetServerVersion(strSID & " (" & Me.TxtOraUser.Text.Trim & ")", OraVersion)
            Cursor = Cursors.Default
            ' Incremented only after both inserts succeed, so the next connection gets a fresh key
            ' in both registries.
            mConnectionKey = mConnectionKey + 1

            ' Scan counters start at zero for the saved-login update.
            intOraConnStart = 0
            intOraConnEnd = 0
            intOraConCount = 0

            ' Saved-login key: upper-cased SID and user, each followed by |~|, e.g.
            ' "ORCL|~|APP|~|".
            gSavedConnData = strSID.ToUpper.Trim & "|~|" & TxtOraUser.Text.ToUpper.Trim & "|~|"

            ' The saved-login list is touched only when the remember box is enabled. When checked,
            ' this login is added or refreshed; when unchecked, it is removed.
            If Me.ChkRemember.Enabled = True Then
                gSavedDetail = ""
                If gSavedDetail.Trim = "" Then
                    ' gSavedDetail was just blanked, so the list is always decoded from
                    ' My.Settings.OracleConn here. After a change it is written back through
                    ' GetCryptedStr with -1.
                    gSavedDetail = DecodedCryptStr(My.Settings.OracleConn, False)
                End If
                If ChkRemember.Checked = True Then
                    ' The presence test compares upper-cased text, while InStr and Replace below
                    ' compare exactly. Records written here already hold upper-case SID and user,
                    ' so both tests agree for them.
                    If gSavedDetail.ToUpper.Contains(gSavedConnData.ToUpper) = False Then
                        ' New record: the key, then the version, the trimmed password, and host
                        ' and port joined by a comma, each field ended by |~|.
                        gSavedDetail = gSavedDetail & gSavedConnData & OraVersion & "|~|" & _
                                       TxtOraPass.Text.Trim & "|~|" & _
                                       TxtOraHost.Text.Trim & "," & TxtOraPort.Text.ToUpper.Trim & "|~|"
                        gSavedDetail = GetCryptedStr(gSavedDetail, -1)
                        ' Save persists the setting and Reload rereads it, so later reads of
                        ' My.Settings see the stored value.
                        My.Settings.OracleConn = gSavedDetail
                        My.Settings.Save()
                        My.Settings.Reload()
                        ' FrmDBGet.gOraConnSaved is set True whenever a non-empty list was
                        ' written.
                        FrmDBGet.gOraConnSaved = True
                    Else
                        ' For an existing record, the value part begins right after the key. InStr
                        ' is 1-based, so for the list "ORCL|~|APP|~|V1|~|pw|~|h,1|~|" the
                        ' 13-character key is found at 1 and the start is 14.
                        intOraConnStart = InStr(gSavedDetail, gSavedConnData, CompareMethod.Binary) + gSavedConnData.Length
                        intOraConCount = 0

                        ' The scan counts '~' characters from the start; the third one ends the
                        ' host,port field. In the example the tildes sit at 17, 22 and 28.
                        For intOraConnEnd = intOraConnStart To gSavedDetail.Length
                            If Mid(gSavedDetail, intOraConnEnd, 1) = "~" Then
                                intOraConCount = intOraConCount + 1
                            End If
                            If intOraConCount = 3 Then
                                ' Adding 2 at the third tilde (28 in the example) gives an end of
                                ' 30, which makes the slice below include the final '|' so it ends
                                ' with |~|.
                                intOraConnEnd = intOraConnEnd + 2
                                Exit For
                            End If
                        Next

                        ' The key is extended with the slice of length end minus start, 30 - 14 =
                        ' 16 in the example, i.e. "V1|~|pw|~|h,1|~|". The key now covers the whole
                        ' old record.
                        gSavedConnData = gSavedConnData & Mid(gSavedDetail, intOraConnStart, intOraConnEnd - intOraConnStart)
                        ' Every exact occurrence of the old record is removed and a fresh one is
                        ' appended. A remembered login therefore moves to the end of the list,
                        ' carrying its current version, password, host and port.
                        gSavedDetail = Replace(gSavedDetail, gSavedConnData, "", 1, , CompareMethod.Binary).Trim
                        gSavedDetail = gSavedDetail & strSID.ToUpper.Trim & "|~|" & TxtOraUser.Text.ToUpper.Trim & "|~|" & _
                                        OraVersion & "|~|" & _
                                       TxtOraPass.Text.Trim & "|~|" & _
                                       TxtOraHost.Text.Trim & "," & TxtOraPort.Text.ToUpper.Trim & "|~|"
                        gSavedDetail = GetCryptedStr(gSavedDetail, -1)
                        My.Settings.OracleConn = gSavedDetail
                        My.Settings.Save()
                        My.Settings.Reload()
                        FrmDBGet.gOraConnSaved = True
                    End If
                ElseIf ChkRemember.Checked = False Then
                    ' Unchecked: if the login is in the list, the same scan finds and removes its
                    ' whole record; if it is absent, nothing is written.
                    If gSavedDetail.ToUpper.Contains(gSavedConnData.ToUpper) = True Then
                        intOraConnStart = InStr(gSavedDetail, gSavedConnData, CompareMethod.Binary) + gSavedConnData.Length
                        intOraConCount = 0

                        For intOraConnEnd = intOraConnStart To gSavedDetail.Length
                            If Mid(gSavedDetail, intOraConnEnd, 1) = "~" Then
                                intOraConCount = intOraConCount + 1
                            End If
                            If intOraConCount = 3 Then
                                intOraConnEnd = intOraConnEnd + 2
                                Exit For
                            End If
                        Next

                        ' Same slice arithmetic as the refresh case, so the removed text ends
                        ' exactly at the record's closing |~|.
                        gSavedConnData = gSavedConnData & Mid(gSavedDetail, intOraConnStart, intOraConnEnd - intOraConnStart)
                        gSavedDetail = Replace(gSavedDetail, gSavedConnData, "", 1, , CompareMethod.Binary).Trim
                        ' A list left empty is stored as the empty string without encryption;
                        ' otherwise it is re-encrypted.
                        If gSavedDetail = "" Then
                        Else
                            gSavedDetail = GetCryptedStr(gSavedDetail, -1)
                        End If

                        My.Settings.OracleConn = gSavedDetail
                        My.Settings.Save()
                        My.Settings.Reload()
                        ' The saved flag follows whether any records remain after the removal.
                        If gSavedDetail = "" Then
                            FrmDBGet.gOraConnSaved = False
                        Else
                            FrmDBGet.gOraConnSaved = True
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception not handled earlier resets the cursor, shows its message unchanged and
            ' returns False.
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message, pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
            OpenConnectionOracle = False
        End Try

    End Function

#End Region

End Class
End Namespace
