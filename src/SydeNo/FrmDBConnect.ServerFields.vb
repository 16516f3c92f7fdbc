' Lets a connection form fill Oracle and Sybase server lists, map a chosen alias to its host, port
' and service fields, and start a connect. Oracle aliases come from gOracleServerListArr, copied
' into the combo by LoadOracleServers, or from entry text parsed by GetOraConStr; both work with
' "alias|host|port|service" strings. OraTNSNames and SybServers keep those full strings, and their
' index i is treated as item i of the matching combo by SetConFields, SetSybConFields and
' SetOraServerDropDown. Pressing Enter in any control that has a KeyPress handler here calls
' ConnectClick, which runs OpenConnection and closes the form on success. The tab Enter handlers
' share gFormLoading to ignore the Enter events raised by their own tab switching.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' mOpeningConnection is True only while OpenConnection runs. The Boolean result is stored in
    ''' FrmDBGet.gConnected, and the form closes only when it is True, so a failed attempt leaves
    ''' the form open with the user's input intact.
    ''' </summary>
    Private Sub ConnectClick()
        mOpeningConnection = True
        Me.Text = " Connecting... Please wait"
        FrmDBGet.gConnected = OpenConnection()
        Me.Text = " Connection"
        mOpeningConnection = False
        If FrmDBGet.gConnected Then Me.Close()
    End Sub

    Private Sub TxtUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtUser.KeyPress
        ' KeyChar is compared with the carriage-return character that Keys.Enter converts to;
        ' every KeyPress handler below uses the same test to start a connect.
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub CmbOraServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbOraServer.SelectedIndexChanged
        ' Sends a Home keystroke to the focused control without waiting for it to be handled, so
        ' the caret moves to the start of the newly selected text.
        My.Computer.Keyboard.SendKeys("{home}", False)
        SetConFields()
    End Sub

    Private Sub CmbOraServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbOraServer.TextChanged
        ' Runs on every edit, so the host, port and service fields are cleared and refilled on
        ' each keystroke and stay blank while the text matches no alias.
        SetConFields()
    End Sub

    Private Sub CmbOraServer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbOraServer.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub cmbServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbServer.SelectedIndexChanged
        My.Computer.Keyboard.SendKeys("{home}", False)
        SetSybConFields()
    End Sub

    Private Sub CmbServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbServer.TextChanged
        ' Each edit reruns the prefix match, which can itself change SelectedIndex and raise the
        ' handler above.
        SetSybConFields()
    End Sub

    Private Sub cmbServer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbServer.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtDatabase_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDatabase.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtPass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPass.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtOraUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtOraUser.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtOraPass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtOraPass.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub


    Private Sub TxtOraHost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtOraHost.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub


    ''' <summary>
    ''' An empty file path returns at once, and a missing or zero-length file does nothing. A
    ''' Nothing path is not checked and makes the Equals call throw a NullReferenceException back to
    ''' the caller.
    ''' </summary>
    Public Sub LoadTNSNames(ByVal strTNSNAMESORAFilePath As String)
        ' A match needs a line break, optional blanks, one character that is not "(", then
        ' letters, digits, "_" or ".", then "=" and "(" with optional blanks between them. For
        ' "\nMYDB = (DESCRIPTION" the match is "\nMYDB = (". Because of the leading \n, an alias
        ' on the first line of the text is not matched.
        Dim FUT As String = "[\n][\s]*[^\(][a-zA-Z0-9_.]+[\s]*=[\s]*\("
        Dim strServer As String = ""
        If strTNSNAMESORAFilePath.Equals("") Then Exit Sub
        Dim fiR As FileInfo
        Try
            fiR = New FileInfo(strTNSNAMESORAFilePath)
            If fiR.Exists AndAlso fiR.Length > 0 Then
                Try
                    ' Every match contains "=", so the IndexOfAny cut below always finds a
                    ' position. Each Regex.Matches call reads the whole file again.
                    For i As Integer = 0 To Regex.Matches(My.Computer.FileSystem.ReadAllText(fiR.FullName), FUT).Count - 1
                        ' The alias is cut at the first space or "=", so "MYDB=(" also gives
                        ' "MYDB".
                        strServer = Regex.Matches(My.Computer.FileSystem.ReadAllText(fiR.FullName), FUT).Item(i).Value.Trim.Substring(0, Regex.Matches(My.Computer.FileSystem.ReadAllText(fiR.FullName), FUT).Item(i).Value.Trim.IndexOfAny(New Char() {" "c, "="c}))
                    Next
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
            End If
        Catch ex As Exception
            ' The outer handler also catches the inner rethrow and wraps it again, so the caller
            ' gets a plain Exception carrying only the first error's message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Waits for the shared server list, copies it into CmbOraServer, sorts it, and records the
    ''' full strings in OraTNSNames while showing only the alias in the combo.
    ''' </summary>
    Private Sub LoadOracleServers()
        Dim i As Integer
        Me.Text = " Loading Connections. Please wait..."
        Me.Cursor = Cursors.WaitCursor
        FrmDBGet.Cursor = Cursors.WaitCursor
        pStartTime = Now
        ' Spins on the UI thread without sleeping or pumping messages, so only a change made on
        ' another thread can end the loop early. It gives up once dTS.Seconds, the seconds part
        ' (0–59) of the elapsed span, reaches pLoadConnChkSeconds, and then copies whatever the
        ' array holds.
        While Not gOracleServersLoaded
            dTS = Now - pStartTime
            If dTS.Seconds >= pLoadConnChkSeconds Then
                Exit While
            End If
        End While
        ' Copying starts at index 1, so element 0 of gOracleServerListArr is not shown.
        For i = 1 To gOracleServerListArr.GetUpperBound(0)
            CmbOraServer.Items.Add(gOracleServerListArr(i))
        Next
        ' Sorting is switched on after all items are added, so the next loop fills OraTNSNames in
        ' sorted combo order.
        CmbOraServer.Sorted = True
        For i = 0 To CmbOraServer.Items.Count - 1
            ' Each full string is written into the array's last slot before the combo text is
            ' shortened, and the array then grows by one. This leaves an empty slot at the end,
            ' which later loops skip by stopping at GetUpperBound(0) - 1.
            OraTNSNames(OraTNSNames.GetUpperBound(0)) = CType(CmbOraServer.Items(i), String)
            ReDim Preserve OraTNSNames(OraTNSNames.GetUpperBound(0) + 1)
            ' The combo keeps only the text before the first "|". For "PROD|dbhost|1521|ORCL",
            ' InStr gives 5, Mid takes 4 characters and the item shows "PROD".
            If InStr(CmbOraServer.Items(i), "|") > 0 Then CmbOraServer.Items(i) = Mid(CmbOraServer.Items(i), 1, InStr(CmbOraServer.Items(i), "|") - 1).Trim
        Next
        Me.Cursor = Cursors.Default
        FrmDBGet.Cursor = Cursors.Default
        Me.Text = " Connection"
    End Sub


    Private Sub TabPage1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Enter
        ' Selecting or showing a tab page can raise its Enter event again. The guard makes that
        ' nested call return at once while gFormLoading is True.
        If gFormLoading Then Exit Sub
        mCurrTab = 0
        ' The Sybase list is loaded only while the combo is still empty.
        If CmbServer.Items.Count = 0 Then LoadServers()
        gFormLoading = True
        TabCon.SelectedIndex = 0
        TabPage1.Show()
        CmbServer.Focus()
        ' Leaves the caret at the start with no text selected, so the first keystroke does not
        ' replace the selected text.
        CmbServer.SelectionStart = 0
        CmbServer.SelectionLength = 0
        gFormLoading = False
    End Sub

    Private Sub TabPage2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Enter
        If gFormLoading Then Exit Sub
        Dim bReloadLocalCon As Boolean = False
        Dim bReloadLocalConClick As Boolean = False
        If mCurrTab = 0 Then bReloadLocalConClick = True
        mCurrTab = 1
        ' The Oracle list is loaded only on the first entry with an empty combo. That call can
        ' block for up to pLoadConnChkSeconds seconds.
        If CmbOraServer.Items.Count = 0 Then
            LoadOracleServers()
            bReloadLocalCon = True
        End If
        gFormLoading = True
        TabCon.SelectedIndex = 1
        TabPage2.Show()
        TxtOraUser.Focus()
        gFormLoading = False
    End Sub

    Private Sub TabPage3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Enter
        If gFormLoading Then Exit Sub
        mCurrTab = 2
        ' Defaults are applied only when all six fields are blank, so values typed earlier are
        ' never overwritten.
        If TxtSQLHost.Text.Trim = "" And TxtSQLDataSource.Text.Trim = "" And TxtSQLPort.Text.Trim = "" And TxtSQLDB.Text.Trim = "" And TxtSQLUser.Text.Trim = "" And TxtSQLPass.Text.Trim = "" Then
            TxtSQLHost.Text = "Local"
            ' 1433 is SQL Server's default TCP port.
            TxtSQLPort.Text = "1433"
        End If
        gFormLoading = True
        TabCon.SelectedIndex = 2
        TabPage3.Show()
        TxtSQLHost.Focus()
        gFormLoading = False
    End Sub

    Private Sub TabPage4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage4.Enter
        If gFormLoading Then Exit Sub
        ' Same guarded tab switch as the other pages, with no list loading or defaults.
        mCurrTab = 3
        gFormLoading = True
        TabCon.SelectedIndex = 3
        TabPage4.Show()
        TxtDB2Host.Focus()
        gFormLoading = False
    End Sub

    Private Sub TxtOraPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtOraPort.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtOraService_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtOraService.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    ''' <summary>
    ''' Each item in FrmDBGet.gMainConCol is a Collection whose 1-based items 2 and 3 are compared,
    ''' case-insensitively, with pServer and pUser. Only the stored values are trimmed, so a padded
    ''' argument does not match. On a match the method shows an error and returns True.
    ''' </summary>
    Private Function CheckDuplicateConnection(ByVal pServer As String, ByVal pUser As String) As Boolean
        Dim pCollecter As Collection
        Try
            For Each pCollecter In FrmDBGet.gMainConCol
                If pCollecter(2).ToUpper.Trim.Equals(pServer.ToUpper) And _
                   pCollecter(3).ToUpper.Trim.Equals(pUser.ToUpper) Then
                    ' Resets the cursor before the modal message so the dialog is not shown under
                    ' a wait cursor.
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("User: '" & pUser & "' is already connected to '" & pServer & "'   ", pAppText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ' Any exception, such as a missing item, also returns True but shows no message, so a
            ' failed check blocks a connect just as a duplicate does.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Compares pServer, trimmed and case-insensitively, with every item of the combo chosen by
    ''' pType. Any other pType, and any exception, return True, so only "Sybase" or "Oracle" can
    ''' report False.
    ''' </summary>
    Private Function CheckServerExists(ByVal pServer As String, ByVal pType As String) As Boolean
        Try
            Dim i As Integer
            CheckServerExists = False
            Select Case pType
                Case "Sybase"
                    For i = 0 To CmbServer.Items.Count - 1
                        If pServer.ToLower.Trim.Equals(CmbServer.Items(i).ToString.ToLower.Trim) Then
                            CheckServerExists = True
                            Exit For
                        End If
                    Next
                Case "Oracle"
                    For i = 0 To CmbOraServer.Items.Count - 1
                        If pServer.ToLower.Trim.Equals(CmbOraServer.Items(i).ToString.ToLower.Trim) Then
                            CheckServerExists = True
                            Exit For
                        End If
                    Next
                Case Else
                    CheckServerExists = True
            End Select
        Catch ex As Exception
            CheckServerExists = True
        End Try
    End Function
    ''' <summary>
    ''' Parses one TNS-style entry and adds it to CmbOraServer. For "MYDB = (DESCRIPTION = (ADDRESS
    ''' = (PROTOCOL = TCP)(HOST = dbsrv1)(PORT = 1521))(CONNECT_DATA = (SERVICE_NAME = orcl)))" it
    ''' adds "MYDB|dbsrv1|1521|orcl". The method returns without adding when DESCRIPTION, the "= ("
    ''' before it, HOST or PORT is missing, or when HOST or PORT is not followed by "=".
    ''' </summary>
    Private Sub GetOraConStr(ByVal pStr As String)
        Dim pName As String = ""
        Dim pStr1 As String = ""
        Dim pStr2 As String = ""
        Dim pHost As String = ""
        Dim pPort As String = ""
        Dim pSvr As String = ""
        Dim Str(0) As String
        Try
            ' Without DESCRIPTION, InStr returns 0 and Mid gets a length of -1, which throws, so
            ' the catch below exits without adding anything.
            pStr1 = Mid(pStr, 1, InStr(pStr.ToUpper, "DESCRIPTION") - 1).Trim
            ' Adding 11 skips the word DESCRIPTION itself, so the HOST, PORT and service searches
            ' only see the text after it.
            pStr = Mid(pStr, (InStr(pStr.ToUpper, "DESCRIPTION") + 11)).Trim
            If Mid(pStr1, pStr1.Length, 1) = "(" Then
                pStr1 = Mid(pStr1, 1, pStr1.Length - 1).Trim
                If Mid(pStr1, pStr1.Length, 1) = "=" Then
                    pStr1 = Mid(pStr1, 1, pStr1.Length - 1).Trim
                    ' Only the last space-separated token before "= (" is kept. Characters other
                    ' than letters, digits, "-", "_" and "." are dropped from it rather than
                    ' ending the name.
                    Str = pStr1.Split(" ")
                    pStr1 = Str(Str.GetUpperBound(0))
                    While Not pStr1.Trim.Equals("")
                        If Mid(pStr1, 1, 1) = " " Then
                            Exit While
                        ElseIf pStr1.Substring(0, 1) = "-" Or _
                        pStr1.Substring(0, 1) = "_" Or _
                        pStr1.Substring(0, 1) = "." Or _
                        (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                        (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57) Then
                            pName &= pStr1.Substring(0, 1)
                        End If
                        pStr1 = Mid(pStr1, 2)
                    End While
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' InStr finds the first HOST after DESCRIPTION. The value starts after "=" and stops
            ' at a blank or at any character other than letters, digits, "-", "_" and ".", so
            ' "dbsrv1)(PORT" gives "dbsrv1".
            If pStr.ToUpper.Contains("HOST") Then
                pStr1 = Mid(pStr, InStr(pStr.ToUpper, "HOST") + 4).Trim
                If Mid(pStr1, 1, 1) = "=" Then
                    pStr1 = Mid(pStr1, 2, pStr1.Length).Trim
                    If Not pStr1.Equals("") Then
                        While Not pStr1.Trim.Equals("")
                            If Mid(pStr1, 1, 1) = " " Then
                                Exit While
                            ElseIf Not (pStr1.Substring(0, 1) = "-" Or _
                            pStr1.Substring(0, 1) = "_" Or _
                            pStr1.Substring(0, 1) = "." Or _
                            (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                            (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57)) Then
                                Exit While
                            End If
                            pHost &= pStr1.Substring(0, 1)
                            pStr1 = Mid(pStr1, 2)
                        End While
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' PORT is read with the same scan and is also required; "1521))" gives "1521". The
            ' value is not checked to be numeric, and it is empty when a disallowed character
            ' follows "=".
            If pStr.ToUpper.Contains("PORT") Then
                pStr1 = Mid(pStr, InStr(pStr.ToUpper, "PORT") + 4).Trim
                If Mid(pStr1, 1, 1) = "=" Then
                    pStr1 = Mid(pStr1, 2, pStr1.Length).Trim
                    If Not pStr1.Equals("") Then
                        While Not pStr1.Trim.Equals("")
                            If Mid(pStr1, 1, 1) = " " Then
                                Exit While
                            ElseIf Not (pStr1.Substring(0, 1) = "-" Or _
                            pStr1.Substring(0, 1) = "_" Or _
                            pStr1.Substring(0, 1) = "." Or _
                            (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                            (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57)) Then
                                Exit While
                            End If
                            pPort &= pStr1.Substring(0, 1)
                            pStr1 = Mid(pStr1, 2)
                        End While
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' SERVICE_NAME is used first. SID is tried when SERVICE_NAME is absent or not followed
            ' by "=". Neither is required, so pSvr can stay empty.
            If pStr.ToUpper.Contains("SERVICE_NAME") Then
                pStr1 = Mid(pStr, InStr(pStr.ToUpper, "SERVICE_NAME") + 12).Trim
                If Mid(pStr1, 1, 1) = "=" Then
                    pStr1 = Mid(pStr1, 2, pStr1.Length).Trim
                    If Not pStr1.Equals("") Then
                        While Not pStr1.Trim.Equals("")
                            If Mid(pStr1, 1, 1) = " " Then
                                Exit While
                            ElseIf Not (pStr1.Substring(0, 1) = "-" Or _
                            pStr1.Substring(0, 1) = "_" Or _
                            pStr1.Substring(0, 1) = "." Or _
                            (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                            (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57)) Then
                                Exit While
                            End If
                            pSvr &= pStr1.Substring(0, 1)
                            pStr1 = Mid(pStr1, 2)
                        End While
                    End If
                ElseIf pStr.ToUpper.Contains("SID") Then
                    pStr1 = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                    If Mid(pStr1, 1, 1) = "=" Then
                        pStr1 = Mid(pStr1, 2, pStr1.Length).Trim
                        If Not pStr1.Equals("") Then
                            While Not pStr1.Trim.Equals("")
                                If Mid(pStr1, 1, 1) = " " Then
                                    Exit While
                                ElseIf Not (pStr1.Substring(0, 1) = "-" Or _
                                pStr1.Substring(0, 1) = "_" Or _
                                pStr1.Substring(0, 1) = "." Or _
                                (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                                (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57)) Then
                                    Exit While
                                End If
                                pSvr &= pStr1.Substring(0, 1)
                                pStr1 = Mid(pStr1, 2)
                            End While
                        End If
                    End If
                End If
            ElseIf pStr.ToUpper.Contains("SID") Then
                pStr1 = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                If Mid(pStr1, 1, 1) = "=" Then
                    pStr1 = Mid(pStr1, 2, pStr1.Length).Trim
                    If Not pStr1.Equals("") Then
                        While Not pStr1.Trim.Equals("")
                            If Mid(pStr1, 1, 1) = " " Then
                                Exit While
                            ElseIf Not (pStr1.Substring(0, 1) = "-" Or _
                            pStr1.Substring(0, 1) = "_" Or _
                            pStr1.Substring(0, 1) = "." Or _
                            (Asc(pStr1.Substring(0, 1).ToUpper) >= 65 And Asc(pStr1.Substring(0, 1).ToUpper) <= 90) Or _
                            (Asc(pStr1.Substring(0, 1)) >= 48 And Asc(pStr1.Substring(0, 1)) <= 57)) Then
                                Exit While
                            End If
                            pSvr &= pStr1.Substring(0, 1)
                            pStr1 = Mid(pStr1, 2)
                        End While
                    End If
                End If
            End If
            ' Only the alias and host must be non-empty here; the stored string can have an empty
            ' port or service part.
            If Not pName = "" And Not pHost = "" Then
                ' FindStringExact ignores case, so an entry that differs from an existing item
                ' only in letter case is not added.
                If CmbOraServer.FindStringExact(pName & "|" & pHost & "|" & pPort & "|" & pSvr) = -1 Then CmbOraServer.Items.Add(pName & "|" & pHost & "|" & pPort & "|" & pSvr)
            End If
        Catch ex As Exception
            ' Any parse error resets the cursor and drops the entry without a message.
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Does the reverse of SetConFields: it selects the first combo item whose OraTNSNames entry
    ''' has host, port and service equal to the text boxes, trimmed and case-insensitive. A changed
    ''' index raises SelectedIndexChanged and therefore SetConFields. A blank host selects nothing,
    ''' and an entry with fewer than four "|" parts makes the indexing throw, with no handler here.
    ''' </summary>
    Private Sub SetOraServerDropDown()
        Dim i As Integer
        Dim strArr(0) As String
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear, and also lets other queued UI events run at this
        ' point.
        Application.DoEvents()
        If Not TxtOraHost.Text.Trim = "" Then
            For i = 0 To OraTNSNames.GetUpperBound(0) - 1
                strArr = OraTNSNames(i).Split("|")
                If strArr(1).ToUpper.Trim.Equals(TxtOraHost.Text.ToUpper.Trim) And strArr(2).ToUpper.Trim.Equals(TxtOraPort.Text.ToUpper.Trim) And strArr(3).ToUpper.Trim.Equals(TxtOraService.Text.ToUpper.Trim) Then
                    CmbOraServer.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the three fields, then fills them from the first OraTNSNames entry whose alias equals
    ''' the combo text, ignoring case. With an item selected, only that index is compared; with
    ''' SelectedIndex -1 (free text), every entry is tried. Typing "prod" fills dbhost, 1521 and
    ''' ORCL from "PROD|dbhost|1521|ORCL". An entry with too few parts throws, and the swallowed
    ''' error leaves the fields blank or partly filled.
    ''' </summary>
    Private Sub SetConFields()
        Try
            Dim i As Integer = 0
            Dim strArr(0) As String
            TxtOraHost.Text = ""
            TxtOraPort.Text = ""
            TxtOraService.Text = ""
            For i = 0 To OraTNSNames.GetUpperBound(0) - 1
                If i = CmbOraServer.SelectedIndex Or CmbOraServer.SelectedIndex = -1 Then
                    strArr = OraTNSNames(i).Split("|")
                    If strArr(0).ToUpper.Trim.Equals(CmbOraServer.Text.ToUpper.Trim) Then
                        TxtOraHost.Text = strArr(1)
                        TxtOraPort.Text = strArr(2)
                        TxtOraService.Text = strArr(3)
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears TxtServer and looks for the first SybServers entry whose alias starts the combo text.
    ''' On a match it copies the second "|" part into TxtServer and selects the same index in
    ''' CmbServer. With an item selected, only that index is checked, and errors are swallowed.
    ''' </summary>
    Private Sub SetSybConFields()
        Try
            Dim i As Integer = 0
            Dim strArr(0) As String
            TxtServer.Text = ""
            ' The loop stops one short of the upper bound, so the last SybServers slot is not
            ' read.
            For i = 0 To SybServers.GetUpperBound(0) - 1
                If i = CmbServer.SelectedIndex Or CmbServer.SelectedIndex = -1 Then
                    strArr = SybServers(i).Split("|")
                    ' The alias is compared with the same number of leading characters of the
                    ' typed text, which must end there or go on with a blank. So entry
                    ' "SYB1|x" matches "syb1 abc" but not "syb10".
                    If strArr(0).ToUpper.Trim.Equals(Mid(CmbServer.Text.ToUpper, 1, strArr(0).Length).Trim) AndAlso Mid(CmbServer.Text, strArr(0).Length + 1, 1).Trim = "" Then
                        TxtServer.Text = strArr(1).Trim
                        ' Setting a new index raises SelectedIndexChanged, which sends Home and
                        ' calls this method again before the outer call returns. The nested call
                        ' then checks only entry i.
                        CmbServer.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The SQL tab's host, data source, port, database and user fields connect on Enter through the
    ''' same ConnectClick path as the other tabs.
    ''' </summary>
    Private Sub TxtSQLHost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLHost.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtSQLDataSource_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLDataSource.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtSQLPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLPort.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtSQLDB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLDB.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

    Private Sub TxtSQLUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSQLUser.KeyPress
        If e.KeyChar.Equals(ChrW(Keys.Enter)) Then Call ConnectClick()
    End Sub

End Class
End Namespace
