Namespace SydeNo
Partial Module modDBGet_SubMain
    Public gTransferScreenOwner As String
    Public Const gConstDB2Server = "IBM DB2"
    Public Const gConstTormeroQL = "TormeroQL"
    Public Sub TransOracleSQLFileLoad(ByRef MyForm As Form, ByVal pOraSQLDataFile As String, ByVal isTransferScr As Boolean, ByVal pHeaderSQL As String, ByVal pSelectSQL As String, ByVal pOraTNSName As String, ByVal pServer As String, ByVal pUserName As String, ByVal pPass As String, ByVal pBinPath As String)
        ' pBinPath is joined directly to the executable name, so it must be empty or end with a
        ' backslash. A lone backslash is treated as empty, and SQLPLUS.exe is then looked for
        ' relative to the current directory.
        If pBinPath.Trim = "\" Then pBinPath = ""
        If System.IO.File.Exists(pBinPath & "SQLPLUS.exe") = False Then
            MessageBox.Show("Please set a valid client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            Dim x As Integer, lvItem As ListViewItem
            Dim isSSO As Boolean
            isSSO = False
            Try
                ' The old spool file is removed first, so the existence test after the run
                ' reflects only this run. A delete failure is rethrown to the outer handler, which
                ' shows its message.
                If System.IO.File.Exists(pOraSQLDataFile) Then
                    System.IO.File.Delete(pOraSQLDataFile)
                End If
            Catch ex As Exception
                Throw
            End Try
            Dim pSQL As String
            pSQL = ""
            x = 0
            lvItem = Nothing
            pSQL = ""
            ' These settings strip prompts, headers, page breaks, feedback and trailing blanks, so
            ' the spool file holds only the rows the statements write.
            pSQL = pSQL & " set termout off " & vbCrLf
            pSQL = pSQL & " set wrap off " & vbCrLf
            pSQL = pSQL & " set trim on " & vbCrLf
            pSQL = pSQL & " set trimspool on " & vbCrLf
            ' 32767 is the largest line size SQL*Plus accepts, and with wrap off wide rows stay on
            ' one line.
            pSQL = pSQL & " set linesize 32767 " & vbCrLf
            pSQL = pSQL & " set space 0 " & vbCrLf
            pSQL = pSQL & " set echo off " & vbCrLf
            pSQL = pSQL & " set newpage 0 " & vbCrLf
            pSQL = pSQL & " set feed off " & vbCrLf
            pSQL = pSQL & " set verify off " & vbCrLf
            pSQL = pSQL & " set flush off " & vbCrLf
            pSQL = pSQL & " set pagesize 0 " & vbCrLf
            pSQL = pSQL & " set pages 0 " & vbCrLf
            pSQL = pSQL & "" & vbCrLf
            pSQL = pSQL & " set ressep off " & vbCrLf
            pSQL = pSQL & " set recsep off " & vbCrLf
            pSQL = pSQL & " set arraysize 100 " & vbCrLf
            pSQL = pSQL & "" & vbCrLf
            ' The spool path is double-quoted so paths containing spaces still work.
            pSQL = pSQL & " spool """ & pOraSQLDataFile & """ " & vbCrLf
            pSQL = pSQL & "" & vbCrLf
            ' Blank header or select text is skipped. A header statement, when given, runs first,
            ' so its output comes before the data rows.
            If pHeaderSQL.Trim <> "" Then
                pSQL = pSQL & pHeaderSQL & vbCrLf
            End If
            If pSelectSQL.Trim <> "" Then
                pSQL = pSQL & pSelectSQL & vbCrLf
            End If
            pSQL = pSQL & "" & vbCrLf
            pSQL = pSQL & " spool off" & vbCrLf
            pSQL = pSQL & "exit" & vbCrLf
            ' The script is saved to gOracleSQLLoadFilePath, which both the batch line and the
            ' real sqlplus arguments reference with the @ prefix.
            CreateOracleSQLFile(gOracleSQLLoadFilePath, pSQL)
            ' The batch copy connects as user@alias without the password, so SQL*Plus prompts for
            ' it when run by hand. A non-blank TNS alias is used in place of pServer.
            pSQL = pBinPath & "SQLPLUS " & pUserName & "@" & IIf(pOraTNSName.Trim = "", pServer, pOraTNSName.Trim) & " @""" & gOracleSQLLoadFilePath & """"
            CreateOracleSQLFile(gOracleSQLLoadFileBat, pSQL)
            ' Records which form started the extract, set before the process is launched.
            gTransferScreenOwner = MyForm.Name
            ' The arguments actually passed use user/password@alias, the same target as the batch
            ' line.
            pSQL = pUserName & "/" & pPass & "@" & IIf(pOraTNSName.Trim = "", pServer, pOraTNSName.Trim) & " @""" & gOracleSQLLoadFilePath & """"
            RunTransferProcess(MyForm, gConstOracleServer, "OUT", "sqlplus", pSQL, "")
            ' On the transfer screen no message boxes appear, and success or failure is left to
            ' the caller.
            If isTransferScr = False AndAlso isSSO = False Then
                Try
                    If System.IO.File.Exists(pOraSQLDataFile) Then
                        MessageBox.Show("Created file " & pOraSQLDataFile, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Unable to extract data." & vbCrLf & vbCrLf & "Please check TNSNames and Oracle PATH variable.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            If isTransferScr = False Then
                MessageBox.Show("Error occured while extracting data." & vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Windows versions with a major number below 6 return False at once. A zero from IsAppThemed
    ''' falls off the end and returns the Boolean default False, and any exception, such as a
    ''' missing uxtheme.dll, also gives False.
    ''' </summary>
    Public Function IsAeroEnabled() As Boolean
        Try
            If System.Environment.OSVersion.Version.Major < 6 Then Return False
            If Not IsAppThemed() = 0 Then Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Declare Function IsAppThemed Lib "uxtheme.dll" () As Integer
    ''' <summary>
    ''' Win32 lets only one window be locked at a time, and passing 0 unlocks it. ControlRedraw
    ''' wraps this call.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwndLock As Integer) As Integer
    ''' <summary>
    ''' Blank arguments leave the stored path unchanged, so a path cannot be cleared here. Non-blank
    ''' values are trimmed before saving.
    ''' </summary>
    Public Sub SaveBinPaths(pSybaseBin As String, pOraBin As String, pSQLBin As String, DB2Bin As String)
        If pSybaseBin.Trim <> "" Then My.Settings.SybaseBINPath = pSybaseBin.Trim
        If pOraBin.Trim <> "" Then My.Settings.OracleBINPath = pOraBin.Trim
        If pSQLBin.Trim <> "" Then My.Settings.SQLServerBINPath = pSQLBin.Trim
        If DB2Bin.Trim <> "" Then My.Settings.DB2BINPath = DB2Bin.Trim
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Any server type other than the four constants returns "". Stored values may still be blank
    ''' until SetBinPaths has filled them.
    ''' </summary>
    Public Function GetBinPath(pServerType As String) As String
        GetBinPath = ""
        Select Case pServerType
            Case gConstSybaseServer
                GetBinPath = My.Settings.SybaseBINPath
            Case gConstSQLServer
                GetBinPath = My.Settings.SQLServerBINPath
            Case gConstOracleServer
                GetBinPath = My.Settings.OracleBINPath
            Case gConstDB2Server
                GetBinPath = My.Settings.DB2BINPath
        End Select
    End Function
    ''' <summary>
    ''' Only empty settings get defaults from BINPath, so paths already set by the user are kept.
    ''' </summary>
    Public Sub SetBinPaths()
        If My.Settings.SybaseBINPath.Trim = "" Then My.Settings.SybaseBINPath = BINPath(gConstSybaseServer)
        If My.Settings.OracleBINPath.Trim = "" Then My.Settings.OracleBINPath = BINPath(gConstOracleServer)
        If My.Settings.SQLServerBINPath.Trim = "" Then My.Settings.SQLServerBINPath = BINPath(gConstSQLServer)
        If My.Settings.DB2BINPath.Trim = "" Then My.Settings.DB2BINPath = BINPath(gConstDB2Server)
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Returns a default client bin folder with no trailing backslash. An unknown type leaves the
    ''' path empty, and Mid with start 0 in the trimming loop then throws, so the Catch returns
    ''' "C:\" plus the type plus "\Bin".
    ''' </summary>
    Public Function BINPath(ByVal pServerType As String) As String
        Dim pBinPath As String
        Try
            pBinPath = ""
            Select Case pServerType
                Case gConstSybaseServer
                    pBinPath = "C:\Program Files\Sybase\OCS-12_5"
                    ' GetEnvironmentVariable returns Nothing for an unset variable, and Trim then
                    ' throws. If SYBASE is unset, the default install path stays. If only
                    ' SYBASE_OCS is unset, the SYBASE value is kept without the subfolder. In both
                    ' cases "\bin" is still appended.
                    Try
                        pBinPath = System.Environment.GetEnvironmentVariable("SYBASE").Trim
                        pBinPath = pBinPath & "\" & System.Environment.GetEnvironmentVariable("SYBASE_OCS").Trim
                    Catch ex As Exception
                    End Try
                    pBinPath = pBinPath & "\bin"
                Case gConstSQLServer
                    pBinPath = "C:\Program Files\Microsoft SQL Server\90\Tools\Binn"
                Case gConstOracleServer
                    pBinPath = "C:\oracle\product\10.2.0\client_1\BIN"
                Case gConstDB2Server
                    pBinPath = "C:\Program Files\IBM\SQLLIB\BIN"
            End Select
            ' Collapses doubled separators left by joining. For example, SYBASE "C:\Syb\" and
            ' SYBASE_OCS "OCS" give "C:\Syb\\OCS\bin", which becomes "C:\Syb\OCS\bin".
            pBinPath = pBinPath.Replace("\\", "\")
            pBinPath = pBinPath.Trim
            ' Mid with start equal to Length yields the last character, so trailing backslashes
            ' are stripped one at a time.
            Do Until Mid(pBinPath, pBinPath.Length) <> "\"
                pBinPath = Mid(pBinPath, 1, pBinPath.Length - 1)
                pBinPath = pBinPath.Trim
            Loop
            Return (pBinPath)
        Catch ex As Exception
            Return ("C:\" & pServerType & "\Bin")
        End Try
    End Function
    ''' <summary>
    ''' Compares cells by numeric value. Val reads leading digits, so "255" sorts before "16777215",
    ''' while a text comparison would put "16777215" first. Text without leading digits counts as 0.
    ''' </summary>
    Public Sub grdSort_SortCompare(ByVal sender As Object, ByVal e As DataGridViewSortCompareEventArgs)
        Try

            Dim cellValue1 = Val(e.CellValue1)
            Dim cellValue2 = Val(e.CellValue2)

            If cellValue1 = cellValue2 Then
                e.SortResult = 0
            Else
                If cellValue2 > cellValue1 Then
                    e.SortResult = -1
                Else
                    e.SortResult = 1
                End If
            End If

            ' Handled = True makes the grid use SortResult instead of its own comparison.
            e.Handled = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Makes the eight scheme colors distinct. They are loaded into a hidden grid as Win32 color
    ''' numbers with their names and sorted numerically. Any value equal to its neighbour is nudged
    ''' and the sort repeated until no adjacent pair matches, and results go back through the ByRef
    ''' parameters by name.
    ''' </summary>
    Public Sub AdjustSingleColor(ByRef iMyAppSchemeKeywordsColor As System.Drawing.Color, ByRef iMyAppSchemeSingleQuoteColor As System.Drawing.Color, ByRef iMyAppSchemeDoubleQuoteColor As System.Drawing.Color, ByRef iMyAppSchemeSingleLineColor As System.Drawing.Color, ByRef iMyAppSchemeMultiLineColor As System.Drawing.Color, ByRef iMyAppSchemeSearchTextColor As System.Drawing.Color, ByRef iMyAppSchemeTextColor As System.Drawing.Color, ByRef iMyAppSchemeSQLBackColor As System.Drawing.Color)
        Dim pColor As Color = Nothing
        Dim i As Integer = 0
        Dim x As Integer = 0
        Dim ySort As Boolean = False
        ' The grid is never shown and only provides sorting. It is disposed in Finally even when
        ' an error is swallowed.
        Dim pGrd As DataGridView = New DataGridView
        Try
            With pGrd
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .Rows.Clear()
                .Columns.Clear()
                .ColumnCount = 2
                .Columns.Item(0).SortMode = DataGridViewColumnSortMode.Automatic

                .Rows.Add()
                ' ToWin32 encodes only red, green and blue, so alpha is dropped and colors come
                ' back opaque through FromWin32.
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeKeywordsColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeKeywordsColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSingleQuoteColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSingleQuoteColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeDoubleQuoteColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeDoubleQuoteColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSingleLineColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSingleLineColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeMultiLineColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeMultiLineColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSearchTextColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSearchTextColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeTextColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeTextColor"

                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSQLBackColor).ToString
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSQLBackColor"

                AddHandler .SortCompare, AddressOf grdSort_SortCompare
                'Sort the value of the custom column, instead of the
                'formatted value. 
                Do
                    .Sort(.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                    ySort = False
                    ' After sorting, equal values sit next to each other, so comparing each row
                    ' with the previous one finds them. Only the first duplicate is changed per
                    ' pass before the grid is resorted.
                    For i = 1 To .Rows.Count - 1
                        If .Rows(i).Cells(0).Value = .Rows(i - 1).Cells(0).Value Then
                            pColor = System.Drawing.ColorTranslator.FromWin32(.Rows(i).Cells(0).Value)
                            ' Each channel moves by the row index i, downward when adding would
                            ' pass 255. For example, two white entries at rows 0 and 1 leave row 0
                            ' at 255,255,255 and make row 1 254,254,254. A nudged value may match
                            ' another row, and the next pass handles that.
                            .Rows(i).Cells(0).Value = ColorTranslator.ToWin32(System.Drawing.Color.FromArgb(IIf(pColor.R + i > 255, pColor.R - i, pColor.R + i), IIf(pColor.G + i > 255, pColor.G - i, pColor.G + i), IIf(pColor.B + i > 255, pColor.B - i, pColor.B + i)))
                            ySort = True
                            Exit For
                        End If
                    Next
                Loop Until ySort = False
                ' Column 1 carries the parameter name, so values map back correctly even though
                ' sorting reordered the rows.
                For i = 0 To .Rows.Count - 1
                    pColor = System.Drawing.ColorTranslator.FromWin32(CInt(.Rows(i).Cells(0).Value))
                    Select Case .Rows(i).Cells(1).Value
                        Case "iMyAppSchemeKeywordsColor" : iMyAppSchemeKeywordsColor = pColor
                        Case "iMyAppSchemeSingleQuoteColor" : iMyAppSchemeSingleQuoteColor = pColor
                        Case "iMyAppSchemeDoubleQuoteColor" : iMyAppSchemeDoubleQuoteColor = pColor
                        Case "iMyAppSchemeSingleLineColor" : iMyAppSchemeSingleLineColor = pColor
                        Case "iMyAppSchemeMultiLineColor" : iMyAppSchemeMultiLineColor = pColor
                        Case "iMyAppSchemeSearchTextColor" : iMyAppSchemeSearchTextColor = pColor
                        Case "iMyAppSchemeTextColor" : iMyAppSchemeTextColor = pColor
                        Case "iMyAppSchemeSQLBackColor" : iMyAppSchemeSQLBackColor = pColor
                    End Select
                Next
            End With
        Catch ex As Exception
        Finally
            pGrd.Dispose()
            pGrd = Nothing
        End Try
    End Sub
    Private Sub ResetAutoUpdatePath()
        Dim pDev As Boolean
        Dim pX As Boolean
        pDev = False
        pX = False
        Dim pV As String
        pV = ""
        ' pV becomes the other of the two product constants. Any other product name leaves the
        ' settings untouched.
        If gAppProdName.ToUpper = gConstTormeroQL.ToUpper Then
            pV = gConstDBGet.ToUpper
        ElseIf gAppProdName.ToUpper = gConstDBGet.ToUpper Then
            pV = gConstTormeroQL.ToUpper
        Else
            Exit Sub
        End If
        ' The setting is compared upper-cased and trimmed, with or without a trailing backslash.
        ' Each of the development and exchange locations has a drive-letter form and a
        ' network-share form. A match repoints the path to the same kind of location under the
        ' current product name.
        Select Case My.Settings.AutUpdPath.ToUpper.Trim
            Case "P:\DEVELOPMENT\" & pV : pDev = True
            Case "P:\DEVELOPMENT\" & pV & "\" : pDev = True
            Case "\\fileserver.example\Share$\Apps\Development\".ToUpper & pV : pDev = True
            Case "\\fileserver.example\Share$\Apps\Development\".ToUpper & pV & "\" : pDev = True
            Case "X:\" & pV : pX = True
            Case "X:\" & pV & "\" : pX = True
            Case "\\fileserver.example\Share$\Tech\Shared\Exchange\".ToUpper & pV : pX = True
            Case "\\fileserver.example\Share$\Tech\Shared\Exchange\".ToUpper & pV & "\" : pX = True
        End Select
        If pDev = True Then
            My.Settings.AutUpdPath = "P:\Development\" & gAppProdName
        ElseIf pX = True Then
            My.Settings.AutUpdPath = "X:\" & gAppProdName
        End If
        ' A working folder containing the other product's "_Export" name is reset to C:\ plus the
        ' current product name and "_Export". Settings are saved even when nothing changed.
        If My.Settings.WorkingFolder.ToUpper.Contains((pV & "_Export").ToUpper) Then
            My.Settings.WorkingFolder = "C:\" & gAppProdName & "_Export"
        End If
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' True locks drawing of the given window. False calls LockWindowUpdate(0), which unlocks
    ''' whichever window is locked, so hWnd is ignored in that case.
    ''' </summary>
    Public Sub ControlRedraw(StopRedraw As Boolean, hWnd As Integer)    '(handle.ToInt32)
        If StopRedraw = True Then
            LockWindowUpdate(hWnd)
        Else
            LockWindowUpdate(0)
        End If
    End Sub
End Module
End Namespace
