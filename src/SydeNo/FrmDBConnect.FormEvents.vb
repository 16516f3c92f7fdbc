' Connection dialog event handlers for four database types: Sybase, Oracle, SQL Server and DB2.
' FrmDBGet.gConType picks the tab. Load clears every field and fills the chosen tab from the
' values saved on FrmDBGet. Shown then loads the server lists if needed and sets the final focus.
' Cancel and Escape both close through CloseMe, which marks FrmDBGet as not connected. Connect
' hands off to ConnectClick. gFormLoading stays True from the start of Load until the end of
' Shown.
Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        CloseMe()

    End Sub

    ''' <summary>
    ''' Does nothing while mOpeningConnection is set, so Cancel or Escape cannot close the form
    ''' during a connection attempt; otherwise it clears FrmDBGet.gConnected before closing.
    ''' </summary>
    Private Sub CloseMe()
        If mOpeningConnection Then Exit Sub
        FrmDBGet.gConnected = False

        Close()
    End Sub

    Private Sub CmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnect.Click

        Call ConnectClick()

    End Sub


    Private Sub DBConnect_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then

            CloseMe()

            Exit Sub
        End If
    End Sub


    Private Sub DBConnect_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Showing the form and pumping messages lets the window paint before a possibly slow
        ' server list load below.
        Me.Visible = True

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Select Case FrmDBGet.gConType

            Case "SYBASEROOT"

                ' Loading only when the list is empty keeps the entries from being added twice if
                ' the form is shown again.
                If CmbServer.Items.Count = 0 Then
                    Call LoadServers()
                End If
                ' This focus is set after Load's, so on the Sybase tab the server combo gets focus
                ' even when Load chose TxtUser.
                CmbServer.Focus()
                CmbServer.SelectionLength = 0

            Case "ORACLEROOT"

                If CmbOraServer.Items.Count = 0 Then
                    Call LoadOracleServers()
                End If
                Call SetOraServerDropDown()

                TxtOraUser.Focus()
                TxtOraUser.DeselectAll()

            Case "SQLROOT"

                TxtSQLHost.Focus()
                TxtSQLHost.DeselectAll()

            Case "DB2ROOT"

                TxtDB2Host.Focus()
                TxtDB2Host.DeselectAll()

        End Select

        gFormLoading = False

        Me.Cursor = Cursors.Default


        ' Replaces the loading caption set in Load.
        Me.Text = " Connection"

    End Sub

    Private Sub DBConnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gFormLoading = True

        ' Windows authentication starts off with the SQL user and password enabled; the SQLROOT
        ' branch below may turn it back on.
        ChkSQLWinAuth.Checked = False
        TxtSQLUser.Enabled = True
        TxtSQLPass.Enabled = True

        ChkRemember.Checked = True
        ChkMaskPass.Checked = True

        Me.Text = " Loading Connections. Please wait..."

        TabCon.DrawMode = TabDrawMode.OwnerDrawFixed
        TabCon.TabPages.Item(0).Text = "Sybase" & Space(3) 'render overlapping text & space on tabs
        TabCon.TabPages.Item(1).Text = "Oracle" & Space(3)
        TabCon.TabPages.Item(2).Text = "SQL Server" & Space(3)
        TabCon.TabPages.Item(3).Text = "IBM DB2" & Space(3)

        CmbServer.Text = ""
        TxtServer.Text = ""

        CmbServer.SelectedIndex = -1
        TxtUser.Text = ""
        TxtPass.Text = ""
        TxtDatabase.Text = ""
        ' Each timeout box defaults to the text "0180".
        TxtTimeout.Text = "0180"

        CmbOraServer.Text = ""

        CmbOraServer.SelectedIndex = -1
        TxtOraUser.Text = ""
        TxtOraHost.Text = ""
        TxtOraService.Text = ""
        TxtOraPort.Text = ""
        TxtOraPass.Text = ""
        TxtOraTimeout.Text = "0180"

        TxtSQLHost.Text = ""
        TxtSQLDataSource.Text = ""
        TxtSQLPort.Text = ""
        TxtSQLDB.Text = ""
        TxtSQLUser.Text = ""
        TxtSQLPass.Text = ""
        TxtSQLTimeout.Text = "0180"

        TxtDB2Host.Text = ""
        TxtDB2Database.Text = ""
        TxtDB2Port.Text = ""
        TxtDB2User.Text = ""
        TxtDB2Pass.Text = ""
        TxtDB2Timeout.Text = "0180"


        Select Case FrmDBGet.gConType

            Case "SYBASEROOT"
                ' A saved entry is restored only when both server and user are non-empty; And
                ' evaluates both sides.
                If FrmDBGet.gSybaseServer <> "" And FrmDBGet.gSybaseUser <> "" Then

                    ' A saved value such as "ABC | xyz" splits at the first '|', so the combo gets
                    ' "ABC" and TxtServer gets "xyz"; without a '|' the whole value goes to the
                    ' combo.
                    If InStr(FrmDBGet.gSybaseServer, "|", CompareMethod.Binary) > 0 Then
                        CmbServer.Text = Mid(FrmDBGet.gSybaseServer, 1, InStr(FrmDBGet.gSybaseServer, "|", CompareMethod.Binary) - 1).Trim
                        TxtServer.Text = Mid(FrmDBGet.gSybaseServer, InStr(FrmDBGet.gSybaseServer, "|", CompareMethod.Binary) + 1).Trim
                    Else
                        CmbServer.Text = FrmDBGet.gSybaseServer
                    End If

                    TxtUser.Text = FrmDBGet.gSybaseUser
                    TxtPass.Text = FrmDBGet.gSybasePass
                    TxtDatabase.Text = FrmDBGet.gSybaseDB
                End If
                ChkRemember.Enabled = True

                mCurrTab = 0
                TabCon.SelectTab(0)

                If CmbServer.Text = "" Then
                    CmbServer.Focus()
                Else
                    TxtUser.Focus()
                End If

            Case "ORACLEROOT"

                ' All three of display name, server and user must be set before any Oracle field
                ' is restored.
                If FrmDBGet.gOracleServerDisp <> "" And FrmDBGet.gOracleServer <> "" And FrmDBGet.gOracleUser <> "" Then
                    TxtOraUser.Text = FrmDBGet.gOracleUser
                    TxtOraPass.Text = FrmDBGet.gOraclePass

                    TxtOraService.Text = FrmDBGet.gOracleServerDisp

                    ' The server is held as "host,port"; "dbhost, 1521" gives host "dbhost" and
                    ' port "1521". Without a comma the port is left blank.
                    If InStr(FrmDBGet.gOracleServer, ",", CompareMethod.Binary) > 0 Then
                        TxtOraHost.Text = Mid(FrmDBGet.gOracleServer, 1, InStr(FrmDBGet.gOracleServer, ",", CompareMethod.Binary) - 1).Trim
                        TxtOraPort.Text = Mid(FrmDBGet.gOracleServer, InStr(FrmDBGet.gOracleServer, ",", CompareMethod.Binary) + 1).Trim
                    Else
                        TxtOraHost.Text = FrmDBGet.gOracleServer
                        TxtOraPort.Text = ""
                    End If

                End If

                ChkRemember.Enabled = True

                mCurrTab = 1
                TabCon.SelectTab(1)

            Case "SQLROOT"

                If FrmDBGet.gSQLHost <> "" And FrmDBGet.gSQLUser <> "" Then
                    TxtSQLHost.Text = FrmDBGet.gSQLHost
                    TxtSQLDataSource.Text = FrmDBGet.gSQLDatasource
                    TxtSQLPort.Text = FrmDBGet.gSQLPort
                    TxtSQLDB.Text = FrmDBGet.gSQLDB
                    TxtSQLUser.Text = FrmDBGet.gSQLUser
                    TxtSQLPass.Text = FrmDBGet.gSQLPass
                End If

                ' If the restored user equals the uppercased Windows user name and no password is
                ' stored, Windows authentication is assumed and the credential boxes are disabled.
                ' The comparison is case-sensitive, so a lowercase saved name does not match.
                If TxtSQLUser.Text = UCase(System.Environment.UserName.Trim) And TxtSQLPass.Text = "" Then
                    ChkSQLWinAuth.Checked = True
                    TxtSQLUser.Enabled = False
                    TxtSQLPass.Enabled = False
                End If

                ' Blank host and port fall back to "Local" and 1433.
                If TxtSQLHost.Text.Trim = "" Then TxtSQLHost.Text = "Local"
                If TxtSQLPort.Text.Trim = "" Then TxtSQLPort.Text = "1433"

                ChkRemember.Enabled = True

                mCurrTab = 2
                TabCon.SelectTab(2)

            Case "DB2ROOT"

                If FrmDBGet.gDB2Host <> "" And FrmDBGet.gDB2User <> "" Then
                    TxtDB2Host.Text = FrmDBGet.gDB2Host
                    TxtDB2Database.Text = FrmDBGet.gDB2Database
                    TxtDB2Port.Text = FrmDBGet.gDB2Port
                    TxtDB2User.Text = FrmDBGet.gDB2User
                    TxtDB2Pass.Text = FrmDBGet.gDB2Pass
                End If

                ChkRemember.Enabled = True

                mCurrTab = 3
                TabCon.SelectTab(3)

        End Select

    End Sub


    Private Sub LoadServers()

        ' populate list box with sybase servers

        Dim i As Integer

        Me.Text = " Loading Connections. Please wait..."

        Me.Cursor = Cursors.WaitCursor
        FrmDBGet.Cursor = Cursors.WaitCursor

        ' Waits until gSybaseServersLoaded becomes True or about pLoadConnChkSeconds have passed.
        ' The UI is blocked meanwhile; the list is read either way.
        pStartTime = Now
        Do Until gSybaseServersLoaded

            dTS = Now - pStartTime

            If dTS.Seconds >= pLoadConnChkSeconds Then
                Exit Do
            End If

        Loop

        ' Starts at index 1, so element 0 of gSybaseServerListArr is never added.
        For i = 1 To gSybaseServerListArr.GetUpperBound(0)
            CmbServer.Items.Add(gSybaseServerListArr(i))
        Next
        ' Sorting after the adds reorders the items, so SybServers receives the entries in sorted
        ' combo order.
        CmbServer.Sorted = True

        For i = 0 To CmbServer.Items.Count - 1
            ' Each full entry, including any text after '|', is written to the current last slot.
            ' The array then grows by one, leaving a fresh empty slot at the end after each pass.
            SybServers(SybServers.GetUpperBound(0)) = CmbServer.Items.Item(i)
            ReDim Preserve SybServers(SybServers.GetUpperBound(0) + 1) 'redim the array, retaining content

            ' Only after the full text is saved is the combo item cut down to the part before '|',
            ' e.g. "ABC | xyz" shows as "ABC".
            If InStr(CmbServer.Items.Item(i), "|", CompareMethod.Binary) > 0 Then
                CmbServer.Items.Item(i) = Mid(CmbServer.Items.Item(i), 1, InStr(CmbServer.Items.Item(i), "|", CompareMethod.Binary) - 1).Trim
            End If
        Next

        Me.Cursor = Cursors.Default
        FrmDBGet.Cursor = Cursors.Default

        Me.Text = " Connection"

    End Sub

    ''' <summary>
    ''' Shows the loading caption and wait cursor on this form and FrmDBGet, then restores both at
    ''' once.
    ''' </summary>
    Private Sub LoadDB2Servers()

        Me.Text = " Loading Connections. Please wait..."

        Me.Cursor = Cursors.WaitCursor
        FrmDBGet.Cursor = Cursors.WaitCursor


        Me.Cursor = Cursors.Default
        FrmDBGet.Cursor = Cursors.Default

        Me.Text = " Connection"

    End Sub


End Class
End Namespace
