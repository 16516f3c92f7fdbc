Imports System.Threading

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    '****************************************************************
    'Type: Form Windows
    'Name: DBGet
    '
    'Description: Frame for the DBGet Application
    '****************************************************************

    Public gAppSchemeKeywordsColor As System.Drawing.Color

    Private RunCheckDBGetUpdates As System.Threading.Thread


    Private Sub AddSelectedColumn()
        Dim selectedControl As MyRichTextBox, wColType As String, ss As Integer, sCol As String

        Try

            selectedControl = GetActiveControl("RICH", -1)
            wColType = ""

            ' Pasting into the hidden RTxtExport copies the user's current clipboard text into
            ' Clipboard_Str, so it can be put back at the end once the clipboard has been used to
            ' insert the column.
            RTxtExport.Clear()
            RTxtExport.Paste()

            Clipboard_Str = RTxtExport.Text

            sCol = LstColumns.Text.Trim
            ' If the Column is : 
            '      a. <tableNickname.Column>
            '      b. <tableNickname>.<Column>
            '      c. <tableNickname> <columnName>
            ' Then I remove any <tableNickname> on the beginning of the Column
            If sCol.Contains(".") Then sCol = Mid$(sCol, sCol.LastIndexOf(".") + 2)
            ' Any prefix up to the last dot is gone by here, since Mid$ is 1-based and LastIndexOf
            ' is 0-based. For example, "t.Col" has its last dot at 1, and Mid$ from 3 gives "Col".
            Clipboard.SetText(sCol)

            ' In autocomplete mode the partial word before the caret is selected, so the paste
            ' below replaces it instead of appending to it.
            If mAutoCompleteSelection Then
                ss = 0

                Try

                    Dim selectStart As Integer = selectedControl.SelectionStart
                    Dim ssCount As Integer = selectStart
                    Dim ssTest As String = ""
                    ' Tracking is suspended and the box disabled while the selection is moved
                    ' character by character. Both are restored in the Finally blocks, including
                    ' on the early Exit Sub.
                    gDoingUndoRedo = True
                    selectedControl.Enabled = False

                    ' Suspend Tracking events in Rich Text box
                    ss = selectStart - 1
                    ' This scans backwards from the caret until it reaches the start of the text
                    ' or a delimiter. Mid$ takes ss + 1 because ss is a 0-based index.
                    Do While ss >= 0
                        ssTest = Mid$(selectedControl.Text, ss + 1, 1)
                        If ss = 0 Or ssTest = " " Or ssTest = Chr(10) Or ssTest = Chr(9) Or
                           ssTest = "*" Or ssTest = "+" Or ssTest = "-" Or ssTest = "\" Or
                           ssTest = "/" Or ssTest = "(" Or ssTest = ")" Then
                            ' ssTest runs from the delimiter up to the caret. For example, with
                            ' "SELECT ab" and the caret at 9, the scan stops at the space at 6 and
                            ' ssTest is " ab", length 3.
                            ssTest = Mid$(selectedControl.Text, ss + 1, selectStart - ss)
                            Exit Do
                        End If
                        selectedControl.SelectionStart = ss
                        selectedControl.SelectionLength = 1
                        ' If any character of the word has a colour other than plain text or
                        ' keyword, the sub leaves without inserting anything.
                        If selectedControl.SelectionColor <> gAppSchemeTextColor And
                           selectedControl.SelectionColor <> gAppSchemeKeywordsColor Then
                            gDoingUndoRedo = False
                            Exit Sub
                        End If
                        ss = ss - 1
                    Loop

                    ' The delimiter itself is kept. In the example above, the selection becomes
                    ' start 7, length 3 - 1 = 2, which is "ab". At ss = 0 the selection starts at 0
                    ' unless the character there is itself a delimiter.
                    Dim vSkipDelimiter As Boolean = ss > 0 Or (ss = 0 AndAlso ssTest <> "" AndAlso InStr(" " & Chr(10) & Chr(9) & "*+-\/()", Mid$(ssTest, 1, 1)) > 0)
                    If vSkipDelimiter Then
                        selectedControl.SelectionStart = ss + 1
                    Else
                        selectedControl.SelectionStart = ss
                    End If
                    If vSkipDelimiter Then
                        selectedControl.SelectionLength = ssTest.Length - 1
                    Else
                        selectedControl.SelectionLength = ssTest.Length
                    End If

                Catch ex As Exception
                Finally
                    ' Errors in the scan are swallowed, and the paste below still goes to whatever
                    ' selection is current.
                    selectedControl.Enabled = True
                End Try

                gSQLLastSelectionStart = selectedControl.SelectionStart
                gLastCharCount = selectedControl.GetFirstCharIndexFromLine_RTxt(gSQLLastSelectionStart)
                gShowListColumns = False
                LstColumns.Visible = False
                LblTableName.Visible = False
                ' This paste inserts the column name placed on the clipboard above.
                selectedControl.Paste()


            Else

                ' Selection was made thru the Columns Listbox
                gSQLLastSelectionStart = selectedControl.SelectionStart
                gLastCharCount = selectedControl.GetFirstCharIndexFromLine_RTxt(gSQLLastSelectionStart)
                gShowListColumns = False
                LstColumns.Visible = False
                LblTableName.Visible = False
                selectedControl.Paste()

            End If

            ' Send the Data into the Clipboard
            Clipboard.Clear()
            ' Only plain text is restored. When the previous clipboard had no text, it is left
            ' empty.
            If Clipboard_Str <> "" Then Clipboard.SetText(Clipboard_Str)
            LstColumns.Visible = False
            LblTableName.Visible = False
            selectedControl.Focus()


        Catch ex As Exception
        Finally
            ' This is reset on every exit, so the next call takes the listbox path unless the flag
            ' is set again.
            mAutoCompleteSelection = False
            gDoingUndoRedo = False
        End Try

    End Sub

    Private Sub DBGet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim SplitCtl As SplitContainer
        ' Shown comes once in .NET; Mono raises it again when Visible turns True below.
        Static sShownDone As Boolean
        If sShownDone Then Exit Sub
        sShownDone = True

        ' Avoid showing the Form before loading fully
        Me.Visible = False

        ' First Update the Components
        TVObjects.Visible = True
        CmbServerRef.Visible = True
        CmbDatabaseRef.Visible = True

        'Master Panes
        SCMain.Panel1.BackColor = gAppSchemeColor
        SCMain.Panel2.BackColor = gAppSchemeColor

        TabDisplayNew.Visible = True

        TVObjects.Focus() 'Do not move this

        ' Avoid DBGet from crashing when an unhandled error happens
        sSql = "DBGetLoading"
        Try
            ' wPosition is fixed width: Top, Left, Width and Height as 5 digits each at offsets 0,
            ' 6, 12 and 18, then a maximized flag at 24. An example is "00010 00020 01024 00768
            ' 1". A shorter or non-numeric value throws and lands in the Catch.
            If My.Settings.wPosition.Trim = "" Then
                WindowState = FormWindowState.Maximized
            Else
                Top = CInt(My.Settings.wPosition.Substring(0, 5))
                Left = CInt(My.Settings.wPosition.Substring(6, 5))
                Width = CInt(My.Settings.wPosition.Substring(12, 5))
                Height = CInt(My.Settings.wPosition.Substring(18, 5))
                WindowState = IIf(My.Settings.wPosition.Substring(24, 1) = "1", FormWindowState.Maximized, FormWindowState.Normal)
            End If
        Catch ex As Exception
            ' Something happened with the configuration file... canceling
            My.Settings.wPosition = ""
            ' The bad value is cleared and saved, so the next start maximizes instead of failing
            ' again.
            My.Settings.Save()
            My.Settings.Reload()
            WindowState = FormWindowState.Maximized
        Finally
            sSql = ""
        End Try
        'End of Code

        TabDisplayNew.TabPages.Remove(TabDisplayNew.TabPages(0))
        ' Mono does not show the page that takes the removed one's place until it is selected anew.
        TabDisplayNew.SelectedIndex = -1
        TabDisplayNew.SelectedIndex = 0

        ButCloseSQL.Enabled = False
        MnuCloseSQL.Enabled = False

        Try
            TVObjects.Nodes(0).EnsureVisible()
            TVObjects.Focus()
        Catch ex As Exception
        End Try

        If MnuProcAuto3Sec.Checked = True Then ' To control Periodic Refresh Timer 
            SetAutoRefreshTime(3)
            ProcessMon.Interval = 3000 ' 3 Secs
            ProcessMon.Enabled = True
        End If

        If My.Settings.HeadFoot = True Then
            gAddDDLHeaderInScript = True
            MnuAddHeaderFooter.Checked = True
            MnuHeaderFooter.Enabled = True
        Else
            gAddDDLHeaderInScript = False
            MnuAddHeaderFooter.Checked = False
            MnuHeaderFooter.Enabled = False
        End If

        sSql = ""
        gDDLHeaderSybaseStrInScript = ""
        gDDLFooterSybaseStrInScript = ""
        gDDLHeaderOracleStrInScript = My.Settings.OraHeader
        gDDLFooterOracleStrInScript = My.Settings.OraFooter

        ' Default Header/Footer when no preference has been saved
        If gDDLHeaderOracleStrInScript = "" Then
            ' The default uses gHeadFoot_DDL_NAME and gHeadFoot_SCHEMA_NAME as they are at this
            ' moment. After it is saved, later changes to those names do not alter the stored
            ' header.
            gDDLHeaderOracleStrInScript = "COLUMN CUR_TS NEW_VALUE CUR_TS2" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "SELECT TO_CHAR(SYSDATE,'YYYY-MM-DD-HH24.MI.SS') AS CUR_TS FROM DUAL;" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & Chr(13) & Chr(10)
            ' SPOOL must come before SET SCAN OFF. Otherwise &CUR_TS2, filled by COLUMN ...
            ' NEW_VALUE, would not be substituted into the file name.
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "SPOOL " & gHeadFoot_DDL_NAME & ".&CUR_TS2" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "SET ECHO ON" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "SET SCAN OFF" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "SELECT * FROM GLOBAL_NAME;" & Chr(13) & Chr(10)
            gDDLHeaderOracleStrInScript = gDDLHeaderOracleStrInScript & "ALTER SESSION SET CURRENT_SCHEMA = " & gHeadFoot_SCHEMA_NAME & ";"
            My.Settings.OraHeader = gDDLHeaderOracleStrInScript
        End If
        If gDDLFooterOracleStrInScript = "" Then
            ' SPOOL OFF closes the file opened by the header, and SET SCAN ON re-enables the
            ' substitution the header turned off.
            gDDLFooterOracleStrInScript = "SPOOL OFF" & Chr(13) & Chr(10)
            gDDLFooterOracleStrInScript = gDDLFooterOracleStrInScript & "SET SCAN ON" & Chr(13) & Chr(10)
            gDDLFooterOracleStrInScript = gDDLFooterOracleStrInScript & "SET ECHO OFF"
            My.Settings.OraFooter = gDDLFooterOracleStrInScript
        End If

        gDDLHeaderSQLServStrInScript = "" ' Initialize in case they are called from code
        gDDLFooterSQLServStrInScript = "" ' Initialize in case they are called from code

        gLogSQL = My.Settings.LogFile
        If gLogSQL = True Then
            MnuLogSQL.Checked = True
            MnuLogFilePath.Enabled = True
        Else
            MnuLogSQL.Checked = False
            MnuLogFilePath.Enabled = False
        End If

        ' DropTempTables variable to be use to display this variable
        If My.Settings.DropTemp = False Then
            gDropTempTables = False
            MnuDropTempTables.Checked = False
        Else
            gDropTempTables = True
            MnuDropTempTables.Checked = True
        End If

        If My.Settings.SQLWordWrap = True Then
            gSQLWordWrap = True
            MnuWordWrap.Checked = True
        Else
            gSQLWordWrap = False
            MnuWordWrap.Checked = False
        End If

        Try
            ' If the settings cannot be read, the Catch leaves the menu and gAutomaticUpdates at
            ' their prior state.
            Select Case My.Settings.AutoUpdate
                Case False
                    gAutomaticUpdateServerExePath = My.Settings.AutUpdPath
                    MnuAutomaticUpdate.Checked = False
                    MnuAutomaticUpdate.Text = "Automatic Updates - Off"
                    MnuAutomaticUpdateLocation.Enabled = False
                    gAutomaticUpdates = False
                Case True
                    gAutomaticUpdateServerExePath = My.Settings.AutUpdPath
                    MnuAutomaticUpdate.Checked = True
                    MnuAutomaticUpdate.Text = "Automatic Updates - On"
                    MnuAutomaticUpdateLocation.Enabled = True
                    gAutomaticUpdates = True
            End Select
        Catch ex As Exception
        End Try

        ' This turns updates off only in memory and in the menu. The saved AutoUpdate setting is
        ' left as it was.
        If gIsCognizant Then
            MnuAutomaticUpdate.Checked = False
            MnuAutomaticUpdate.Text = "Automatic Updates - Off"
            MnuAutomaticUpdateLocation.Enabled = False
            gAutomaticUpdates = False
        End If

        ' Saving here persists the default Oracle header and footer built above.
        My.Settings.Save()
        My.Settings.Reload()

        ' The server list is read from the same location as the automatic update path.
        gConnDBServersIniPath = gAutomaticUpdateServerExePath
        CloseAccess()

        StsBarPnl1.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl7.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl2.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl3.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl8.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl4.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl5.Style = StatusBarPanelStyle.OwnerDraw
        StsBarPnl6.Style = StatusBarPanelStyle.OwnerDraw


        ' Configurations Checking Updageds - Server
        RunCheckServerIniUpdates = New System.Threading.Thread(AddressOf CheckDBGetConnServerIni)
        ' These are foreground threads, since IsBackground is not set. The process stays alive
        ' until they finish even after the form closes. They also run off the UI thread.
        RunCheckServerIniUpdates.Start()
        ' End of Code

        ' DBGet Updates Script Running on its own Thread 
        RunCheckDBGetUpdates = New System.Threading.Thread(AddressOf CheckDBGetUpdates)
        RunCheckDBGetUpdates.Start()
        ' End of Code

        LoadToolStripContainer()

        gFormResize = False
        DBGetResize()
        ' gFormResize is false afterwards, whatever DBGetResize leaves in it.
        gFormResize = False
        ' Avoid showing the Form before loading fully
        Me.Visible = True
        ' Mono lays out the panes of a hidden form only once it shows, so the tabs are sized again.
        DBGetResize()

        ' TabPages(0) is now the page that followed the one removed earlier. Its first control
        ' must be a SplitContainer, or CType throws, and there is no Try here.
        SplitCtl = CType(TabDisplayNew.TabPages(0).Controls(0), SplitContainer)
        SplitCtl.Height = TabDisplayNew.DisplayRectangle.Height
        ' The top pane gets about 56% of the height. For example, 600 - 600 / 2.27 = 335.7, which
        ' becomes 336.
        SplitCtl.SplitterDistance = CInt(SplitCtl.Height - (SplitCtl.Height / 2.27))

        LoadToolStripContainer()

        IsMdiContainer = False
        BackColor = gAppSchemeColor

        LblOrganizer.BorderStyle = BorderStyle.None
        LblSizeOrganizer.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' This returns True when another copy already holds one of the names "_1" to "_10", or when
    ''' checking fails.
    ''' </summary>
    Private Function CheckMultipleAppInstance() As Boolean
        Dim bMultipleInstance As Boolean = False, iCount As Integer, AppMutex As Mutex = Nothing
        Try
            CheckMultipleAppInstance = False

            ' Check all the Instance, and Create a Mutex based on the Name
            'Ej. DBGet_1, DBGet_2, DBGet_3..
            For iCount = 1 To 10

                ' When Updater Process is running we get confused (the file already exists)
                If gAppCurMutexName = gAppProdName & "_" & iCount Then Continue For

                ' This copy's own name is skipped above. createdNew = False means another process
                ' owns this name. Names without a Global\ prefix only see copies in the same
                ' session.
                AppMutex = New Mutex(False, gAppProdName & "_" & iCount, bMultipleInstance)

                ' The mutex is closed at once, so this check never keeps a name reserved.
                AppMutex.Close()
                AppMutex = Nothing

                If Not bMultipleInstance Then
                    CheckMultipleAppInstance = True
                    Exit For
                End If
            Next iCount

        Catch ex As Exception
            CheckMultipleAppInstance = True
        End Try

    End Function

End Class

End Namespace
