' Runs a client-side data extraction through the SQLPLUS client, keeps the per-server client bin
' folder paths in user settings, spreads editor scheme colors apart so no two are equal, and keeps
' the ten-slot recent-files menu on FrmDBGet in step with one "?"-delimited setting. The
' recent-file routines share state through the menu items' Text and Visible properties:
' SetRecentFilesListinMenu and DeleteRecentFilesListinMenu edit the slots and then call
' SaveRecentFilesListinConfig, and LoadRecentFilesListFromConfig later splits that saved string
' back into the slots. SetBinPaths fills blank path settings from BINPath defaults, SaveBinPaths
' overwrites them with non-blank entries, and GetBinPath reads them back by server type. Most
' routines catch and swallow errors, so their Boolean results and message boxes are how failures
' show.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Data.OleDb

Namespace DBGet
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Builds a SQLPLUS script that spools the header and select SQL into pOraSQLDataFile, writes
    ''' that script and a matching batch file, then runs the client through RunTransferProcess.
    ''' pBinPath is joined directly to the executable name, so it must be blank or end with a path
    ''' separator. When isTransferScr is True, no message box is shown after the run or on error, so
    ''' the caller must judge the outcome itself.
    ''' </summary>
    Public Sub TransOracleSQLFileLoad(ByRef MyForm As System.Windows.Forms.Form, ByVal pOraSQLDataFile As String, ByVal isTransferScr As Boolean, _
                                      ByVal pHeaderSQL As String, ByVal pSelectSQL As String, ByVal pOraTNSName As String, _
                                      ByVal pServer As String, ByVal pUserName As String, _
                                      ByVal pPass As String, ByVal pBinPath As String)
        ' A lone backslash counts as no folder, so the executable is then looked up as a bare
        ' relative name, which resolves against the current directory.
        If pBinPath.Trim = "\" Then
            pBinPath = ""
        End If
        ' The run stops here with an error box when no client executable is found, before any file
        ' is deleted or written.
        If Not System.IO.File.Exists(pBinPath & "SQLPLUS.exe") Then
            MessageBox.Show("Please set a valid client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            Dim lToContinue As Boolean = False

            Try
                ' The old output is deleted first so the existence check after the run reflects
                ' only this extraction. If the delete fails, the run stops and the error is passed on.
                If System.IO.File.Exists(pOraSQLDataFile) Then
                    System.IO.File.Delete(pOraSQLDataFile)
                End If
            Catch ex As Exception
                Throw
            End Try
            Dim lSQLLine As String = ""
            Dim lRowCount As Integer = 0
            Dim lLvItem As ListViewItem = Nothing
            lSQLLine = ""
            ' These settings make the spool file hold only row data: no echo, feedback, verify
            ' output or page breaks, no column headers because pagesize is 0, and one line per row
            ' because linesize is 32767 and wrap is off. trimspool strips trailing blanks from
            ' each spooled line.
            lSQLLine &= " set termout off " & vbCrLf
            lSQLLine &= " set wrap off " & vbCrLf
            lSQLLine &= " set trim on " & vbCrLf
            lSQLLine &= " set trimspool on " & vbCrLf
            lSQLLine &= " set linesize 32767 " & vbCrLf
            lSQLLine &= " set space 0 " & vbCrLf
            lSQLLine &= " set echo off " & vbCrLf
            lSQLLine &= " set newpage 0 " & vbCrLf
            lSQLLine &= " set feed off " & vbCrLf
            lSQLLine &= " set verify off " & vbCrLf
            lSQLLine &= " set flush off " & vbCrLf
            lSQLLine &= " set pagesize 0 " & vbCrLf
            lSQLLine &= " set pages 0 " & vbCrLf
            lSQLLine &= "" & vbCrLf
            lSQLLine &= " set ressep off " & vbCrLf
            lSQLLine &= " set recsep off " & vbCrLf
            lSQLLine &= " set arraysize 100 " & vbCrLf
            lSQLLine &= "" & vbCrLf
            ' The data file path is quoted so folders with spaces still work. Everything printed
            ' between spool and spool off goes into that file.
            lSQLLine &= " spool """ & pOraSQLDataFile & """ " & vbCrLf
            lSQLLine &= "" & vbCrLf

            ' Header SQL is written before the select, so its output lands at the top of the
            ' spooled file. Blank or whitespace-only SQL is left out.
            If pHeaderSQL.Trim <> "" Then
                lSQLLine &= pHeaderSQL & vbCrLf
            End If

            If pSelectSQL.Trim <> "" Then
                lSQLLine &= pSelectSQL & vbCrLf
            End If

            lSQLLine &= "" & vbCrLf
            lSQLLine &= " spool off" & vbCrLf
            lSQLLine &= "exit" & vbCrLf

            ' The script is written to the shared path in gOracleSQLLoadFilePath, so each run
            ' overwrites the previous script.
            Call CreateOracleSQLFile(gOracleSQLLoadFilePath, lSQLLine)
            ' The batch line connects as user@target without the password, so SQLPLUS would prompt
            ' for it. The target is the trimmed TNS name when one is given, otherwise the server.
            ' For example, user "u", blank TNS name and server "S1" give "SQLPLUS u@S1 @" followed
            ' by the quoted script path.
            lSQLLine = pBinPath & "SQLPLUS " & pUserName & "@" & IIf(pOraTNSName.Trim = "", pServer, pOraTNSName.Trim) & " @""" & gOracleSQLLoadFilePath & """"
            Call CreateOracleSQLFile(gOracleSQLLoadFileBat, lSQLLine)

            ' The calling form's name is stored before the run so code that handles the transfer
            ' process can tell which screen started it.
            gTransferScreenOwner = MyForm.Name

            ' This argument string carries user/password@target followed by the quoted script
            ' path. The IIf picks the target as in the batch line above.
            lSQLLine = pUserName & "/" & pPass & "@" & IIf(pOraTNSName.Trim = "", pServer, pOraTNSName.Trim) & " @" & """" & gOracleSQLLoadFilePath & """"

            ' The output file's existence after this call is the only test of success below. That
            ' test is sound only because any older file was deleted at the start of the run.
            Call RunTransferProcess(MyForm, gConstOracleServer, "OUT", "sqlplus", lSQLLine, "")

            ' An existing output file is reported as created. A missing file means SQLPLUS
            ' produced no spool, usually because the connection failed.
            If Not isTransferScr Then
                If Not lToContinue Then
                    Try
                        If System.IO.File.Exists(pOraSQLDataFile) Then
                            MessageBox.Show("Created file " & pOraSQLDataFile, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Unable to extract data." & vbCrLf & vbCrLf & "Please check TNSNames and Oracle PATH variable.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            Exit Sub

        Catch ex As Exception
            ' Any error from the delete, the file writes or the run lands here and ends the
            ' extraction.
            If Not isTransferScr Then
                MessageBox.Show("Error occured while extracting data." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Reports whether desktop composition styling can be assumed: False before OS major version 6.
    ''' Otherwise the result follows IsAppThemed.
    ''' </summary>
    Public Function IsAeroEnabled() As Boolean
        Try
            If System.Environment.OSVersion.Version.Major < 6 Then
                Return False
            End If

            ' A zero result falls through to the end of the function, which returns the Boolean
            ' default, False.
            If IsAppThemed() = 0 Then
            Else
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each argument is trimmed and stored only when it is non-blank, so an empty entry keeps the
    ''' existing setting instead of clearing it. The settings are saved once, after all four are
    ''' handled.
    ''' </summary>
    Public Sub SaveBinPaths(ByVal pSybaseBin As String, ByVal pOraBin As String, pSQLBin As String, DB2Bin As String)
        If pSybaseBin.Trim <> "" Then
            My.Settings.SybaseBINPath = pSybaseBin.Trim
        End If
        If pOraBin.Trim <> "" Then
            My.Settings.OracleBINPath = pOraBin.Trim
        End If
        If pSQLBin.Trim <> "" Then
            My.Settings.SQLServerBINPath = pSQLBin.Trim
        End If
        If DB2Bin.Trim <> "" Then
            My.Settings.DB2BINPath = DB2Bin.Trim
        End If
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Returns the stored bin folder for a server-type constant. Any other value returns an empty
    ''' string. Call SetBinPaths first if the settings may still be blank.
    ''' </summary>
    Public Function GetBinPath(ByVal pServerType As String) As String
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
    ''' Fills only the blank path settings with BINPath defaults, so paths the user has chosen are
    ''' never replaced, then saves all settings.
    ''' </summary>
    Public Sub SetBinPaths()
        If My.Settings.SybaseBINPath.Trim = "" Then
            My.Settings.SybaseBINPath = BINPath(gConstSybaseServer)
        End If
        If My.Settings.OracleBINPath.Trim = "" Then
            My.Settings.OracleBINPath = BINPath(gConstOracleServer)
        End If
        If My.Settings.SQLServerBINPath.Trim = "" Then
            My.Settings.SQLServerBINPath = BINPath(gConstSQLServer)
        End If
        If My.Settings.DB2BINPath.Trim = "" Then
            My.Settings.DB2BINPath = BINPath(gConstDB2Server)
        End If
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Works out a default client bin folder for a server type, normalised to have no doubled or
    ''' trailing backslashes.
    ''' </summary>
    Public Function BINPath(ByVal pServerType As String) As String
        Try
            Dim lPath As String
            lPath = ""
            Select Case pServerType
                Case gConstSybaseServer
                    ' This literal is kept only if reading the SYBASE variable fails. If SYBASE is
                    ' set but SYBASE_OCS is not, the second line throws before it assigns, so the
                    ' path becomes SYBASE alone plus "\bin".
                    lPath = "C:\Program Files\Sybase\OCS-12_5"
                    Try
                        ' GetEnvironmentVariable returns Nothing for an unset variable, and
                        ' calling Trim on it throws. The empty Catch turns that into a fallback.
                        lPath = Environment.GetEnvironmentVariable("SYBASE").Trim
                        lPath &= "\" & Environment.GetEnvironmentVariable("SYBASE_OCS").Trim
                    Catch ex As Exception

                    End Try
                    lPath &= "\bin"

                Case gConstSQLServer
                    lPath = "C:\Program Files\Microsoft SQL Server\90\Tools\Binn"

                Case gConstOracleServer
                    lPath = "C:\oracle\product\10.2.0\client_1\BIN"

                Case gConstDB2Server
                    lPath = "C:\Program Files\IBM\SQLLIB\BIN"

            End Select

            ' Joining the pieces can double the separator. For example, SYBASE "C:\Syb\" and
            ' SYBASE_OCS "OCS" give "C:\Syb\\OCS\bin", which becomes "C:\Syb\OCS\bin".
            lPath = lPath.Replace("\\", "\")
            lPath = lPath.Trim
            ' Mid with the length as its start returns the last character, so this strips every
            ' trailing backslash. For an unknown server type the path is empty, Mid is called with
            ' start 0 and throws, and the Catch below supplies the result.
            While Mid(lPath, lPath.Length) = "\"
                lPath = Mid(lPath, 1, lPath.Length - 1)
                lPath = lPath.Trim
            End While
            Return lPath

        Catch ex As Exception
            ' This fallback puts the server-type value itself into the path. For example, type "X"
            ' gives "C:\X\Bin".
            Return "C:\" & pServerType & "\Bin"
        End Try
    End Function
    ''' <summary>
    ''' Sort comparer that orders cells by numeric value instead of text. Val turns the stored
    ''' strings into numbers, so "9" sorts before "100", whereas a text sort would put "100" first.
    ''' On any error, Handled stays False and the grid uses its own comparison.
    ''' </summary>
    Public Sub grdSort_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
        Try
            Dim iVal1 As Object
            Dim iVal2 As Object

            iVal1 = Val(e.CellValue1)
            iVal2 = Val(e.CellValue2)

            ' SortResult is -1 when the first value is smaller, 0 when they are equal and 1 when
            ' it is larger, which gives ascending order.
            If iVal1 = iVal2 Then
                e.SortResult = 0
            ElseIf iVal2 > iVal1 Then
                e.SortResult = -1
            Else
                e.SortResult = 1
            End If
            e.Handled = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Changes the eight ByRef scheme colors in place so that no two of them share the same Win32
    ''' color value. A hidden DataGridView is used as a sortable list of value and name pairs.
    ''' Errors are swallowed, and any colors not yet written back keep their incoming values.
    ''' </summary>
    Public Sub AdjustSingleColor(ByRef iMyAppSchemeKeywordsColor As System.Drawing.Color, ByRef iMyAppSchemeSingleQuoteColor As System.Drawing.Color, ByRef iMyAppSchemeDoubleQuoteColor As System.Drawing.Color, ByRef iMyAppSchemeSingleLineColor As System.Drawing.Color, ByRef iMyAppSchemeMultiLineColor As System.Drawing.Color, ByRef iMyAppSchemeSearchTextColor As System.Drawing.Color, ByRef iMyAppSchemeTextColor As System.Drawing.Color, ByRef iMyAppSchemeSQLBackColor As System.Drawing.Color)
        Dim iColor As System.Drawing.Color = Nothing
        Dim iRowCount As Integer = 0
        Dim i As Integer = 0
        Dim lIsFoundSameColor As Boolean = False
        ' The grid is never shown. It only lends its Sort method and is disposed in Finally.
        Dim lGrid As New System.Windows.Forms.DataGridView
        Try
            With lGrid
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .Rows.Clear()
                .Columns.Clear()
                .ColumnCount = 2
                .Columns(0).SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic

                'Keywords Properties
                .Rows.Add()
                ' Column 0 holds the color as a Win32 integer string for sorting, and column 1
                ' holds the parameter's name. The name is needed because sorting reorders the
                ' rows.
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeKeywordsColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeKeywordsColor"

                'Single Quote Strings
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSingleQuoteColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSingleQuoteColor"

                'Double Quote Strings
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeDoubleQuoteColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeDoubleQuoteColor"

                'Single Line Comments Properties
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSingleLineColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSingleLineColor"

                'Multi Line Comments Properties
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeMultiLineColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeMultiLineColor"

                'Search Properties
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSearchTextColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSearchTextColor"

                'Text Properties
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeTextColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeTextColor"

                'SQL Background Properties
                .Rows.Add()
                .Rows(.Rows.Count - 1).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32(iMyAppSchemeSQLBackColor).ToString()
                .Rows(.Rows.Count - 1).Cells(1).Value = "iMyAppSchemeSQLBackColor"


                ' The numeric comparer is attached before sorting, so Win32 values are ordered by
                ' number and equal colors end up next to each other.
                AddHandler .SortCompare, AddressOf grdSort_SortCompare

                ' Each pass re-sorts, changes the first duplicate it finds and starts over. The
                ' loop ends only when a full scan finds no adjacent equal values.
                Do
                    .Sort(.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                    lIsFoundSameColor = False

                    ' Rows are compared with the row before them, so the index starts at 1.
                    For i = 1 To .Rows.Count - 1
                        If .Rows(i).Cells(0).Value = .Rows(i - 1).Cells(0).Value Then
                            iColor = System.Drawing.ColorTranslator.FromWin32(CInt(.Rows(i).Cells(0).Value))
                            ' The duplicate at row i has each channel moved by i: up when that
                            ' stays within 255, down otherwise. For example, channels 10,10,10 at
                            ' i=3 become 13,13,13, and a channel of 250 at i=6 becomes 244. The
                            ' three-argument FromArgb drops any alpha value.
                            .Rows(i).Cells(0).Value = System.Drawing.ColorTranslator.ToWin32( _
                                                        System.Drawing.Color.FromArgb(CInt(IIf(iColor.R + i > 255, iColor.R - i, iColor.R + i)), _
                                                                                      CInt(IIf(iColor.G + i > 255, iColor.G - i, iColor.G + i)), _
                                                                                      CInt(IIf(iColor.B + i > 255, iColor.B - i, iColor.B + i))) _
                                                                    )
                            lIsFoundSameColor = True
                            Exit For
                        End If
                    Next
                Loop While lIsFoundSameColor

                ' Sorting has reordered the rows, so each adjusted color is sent back to its ByRef
                ' parameter by the name held in column 1.
                For i = 0 To .Rows.Count - 1
                    iColor = System.Drawing.ColorTranslator.FromWin32(CInt(.Rows(i).Cells(0).Value))
                    Select Case .Rows(i).Cells(1).Value

                        Case "iMyAppSchemeKeywordsColor"
                            iMyAppSchemeKeywordsColor = iColor

                        Case "iMyAppSchemeSingleQuoteColor"
                            iMyAppSchemeSingleQuoteColor = iColor

                        Case "iMyAppSchemeDoubleQuoteColor"
                            iMyAppSchemeDoubleQuoteColor = iColor

                            'Single Line Comments Properties
                        Case "iMyAppSchemeSingleLineColor"
                            iMyAppSchemeSingleLineColor = iColor

                            'Multi Line Comments Properties
                        Case "iMyAppSchemeMultiLineColor"
                            iMyAppSchemeMultiLineColor = iColor

                            'Search Properties
                        Case "iMyAppSchemeSearchTextColor"
                            iMyAppSchemeSearchTextColor = iColor

                            'Text Properties
                        Case "iMyAppSchemeTextColor"
                            iMyAppSchemeTextColor = iColor

                            'SQL Background Properties
                        Case "iMyAppSchemeSQLBackColor"
                            iMyAppSchemeSQLBackColor = iColor

                    End Select
                Next
            End With
        Catch ex As Exception

        Finally
            lGrid.Dispose()
            lGrid = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Only when the running product name is one of the two names tested here, the auto-update path
    ''' is redirected. If that path points at the other product's folder in one of the known
    ''' development or exchange locations, with or without a trailing backslash, it is rewritten to
    ''' this product's folder. For any other product name the method returns early and nothing is
    ''' saved.
    ''' </summary>
    Private Sub ResetAutoUpdatePath()
        Dim lIsProdValid As Boolean = False
        Dim lIsUnixPathValid As Boolean = False
        Dim lWordProd As String = ""

        ' lWordProd is set to the other product's name, which is the one the stored path is
        ' checked against.
        If gAppProdName.ToUpper = "TORMEROQL" Then
            lWordProd = "DBGET"
        ElseIf gAppProdName.ToUpper = "DBGET" Then
            lWordProd = "TORMEROQL"
        Else
            Exit Sub
        End If

        ' The stored path is uppercased and trimmed once, so the comparisons below ignore case and
        ' surrounding blanks. The network-share forms are uppercased to match.
        Dim lTrimmed As String = My.Settings.AutUpdPath.ToUpper.Trim()

        If lTrimmed = "P:\DEVELOPMENT\" & lWordProd Then
            lIsProdValid = True
        ElseIf lTrimmed = "P:\DEVELOPMENT\" & lWordProd & "\" Then
            lIsProdValid = True
        ElseIf lTrimmed = ("\\fileserver.example\Share$\Dept\Share20\Development\").ToUpper & lWordProd Then
            lIsProdValid = True
        ElseIf lTrimmed = ("\\fileserver.example\Share$\Dept\Share20\Development\").ToUpper & lWordProd & "\" Then
            lIsProdValid = True

        ElseIf lTrimmed = "X:\" & lWordProd Then
            lIsUnixPathValid = True
        ElseIf lTrimmed = "X:\" & lWordProd & "\" Then
            lIsUnixPathValid = True
        ElseIf lTrimmed = ("\\fileserver.example\Share$\Dept\Share21\Tech\Shared\Exchange\").ToUpper & lWordProd Then
            lIsUnixPathValid = True
        ElseIf lTrimmed = ("\\fileserver.example\Share$\Dept\Share21\Tech\Shared\Exchange\").ToUpper & lWordProd & "\" Then
            lIsUnixPathValid = True
        End If

        ' Both the drive-letter form and the network-share form of a location are rewritten to the
        ' drive-letter form, using this product's name in its own casing.
        If lIsProdValid Then
            My.Settings.AutUpdPath = "P:\Development\" & gAppProdName
        ElseIf lIsUnixPathValid Then
            My.Settings.AutUpdPath = "X:\" & gAppProdName
        End If
        ' A working folder that contains the other product's "_Export" name is reset to a folder
        ' at the root of drive C named after this product.
        If My.Settings.WorkingFolder.ToUpper.Contains((lWordProd & "_Export").ToUpper) Then
            My.Settings.WorkingFolder = "C:\" & gAppProdName & "_Export"
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Managed copy of the rich edit character-format structure used with interop calls. The field
    ''' order and sizes must match the native layout, so fields must not be reordered or retyped.
    ''' The control reads cbSize to tell which structure version it receives.
    ''' </summary>
    Public Structure CHARFORMAT2
        Public cbSize As UInteger
        Public dwMask As UInteger
        Public dwEffects As UInteger
        Public yHeight As Integer
        Public yOffset As Integer
        Public crTextColor As Integer
        Public bCharSet As Byte
        Public bPitchAndFamily As Byte
        ''' <summary>
        ''' The face name is marshalled inline as exactly 32 characters, so the array must have that
        ''' length when the structure is passed.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> _
        Public szFaceName() As Char
        Public wWeight As UShort
        Public sSpacing As UShort
        Public crBackColor As Integer
        Public lcid As Integer
        Public dwReserved As Integer
        Public sStyle As Short
        Public wKerning As Short
        Public bUnderlineType As Byte
        Public bAnimation As Byte
        Public bRevAuthor As Byte
        Public bReserved1 As Byte
    End Structure

    Public Enum MSApplications
        WORD
        ACCESS
        EXCEL
    End Enum
    ''' <summary>
    ''' Closes one gap in the ten recent-file menu slots and then saves the list. From the first
    ''' blank slot on, each slot takes the text of the next slot and slot 10 is cleared. For
    ''' example, A,"",C,D becomes A,C,D,"". Only one gap is removed per call. The result is False
    ''' only if an error occurs before the end.
    ''' </summary>
    Public Function DeleteRecentFilesListinMenu() As Boolean
        Try
            Dim bolFileUpdateRequired As Boolean
            DeleteRecentFilesListinMenu = False
            bolFileUpdateRequired = False
            With FrmDBGet
                'If required then update menu.
                If .MnuRecentFile1.Text = "" Then bolFileUpdateRequired = True : .MnuRecentFile1.Text = .MnuRecentFile2.Text
                If .MnuRecentFile2.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile2.Text = .MnuRecentFile3.Text
                If .MnuRecentFile3.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile3.Text = .MnuRecentFile4.Text
                If .MnuRecentFile4.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile4.Text = .MnuRecentFile5.Text
                If .MnuRecentFile5.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile5.Text = .MnuRecentFile6.Text
                If .MnuRecentFile6.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile6.Text = .MnuRecentFile7.Text
                If .MnuRecentFile7.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile7.Text = .MnuRecentFile8.Text
                If .MnuRecentFile8.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile8.Text = .MnuRecentFile9.Text
                If .MnuRecentFile9.Text = "" Or bolFileUpdateRequired = True Then bolFileUpdateRequired = True : .MnuRecentFile9.Text = .MnuRecentFile10.Text
                ' Slot 10 is cleared only when a shift took place; otherwise its text is left as
                ' it was.
                If bolFileUpdateRequired = True Then .MnuRecentFile10.Text = ""

                'Always do this in case files deleted after last use of Recent File
                If .MnuRecentFile1.Text <> "" Then .MnuFileListSep.Visible = True
                ' Visibility is then set from each slot's text, so shifted-away entries are
                ' hidden. The separator is only turned on here, never off.
                If .MnuRecentFile10.Text <> "" Then .MnuRecentFile10.Visible = True Else .MnuRecentFile10.Visible = False
                If .MnuRecentFile9.Text <> "" Then .MnuRecentFile9.Visible = True Else .MnuRecentFile9.Visible = False
                If .MnuRecentFile8.Text <> "" Then .MnuRecentFile8.Visible = True Else .MnuRecentFile8.Visible = False
                If .MnuRecentFile7.Text <> "" Then .MnuRecentFile7.Visible = True Else .MnuRecentFile7.Visible = False
                If .MnuRecentFile6.Text <> "" Then .MnuRecentFile6.Visible = True Else .MnuRecentFile6.Visible = False
                If .MnuRecentFile5.Text <> "" Then .MnuRecentFile5.Visible = True Else .MnuRecentFile5.Visible = False
                If .MnuRecentFile4.Text <> "" Then .MnuRecentFile4.Visible = True Else .MnuRecentFile4.Visible = False
                If .MnuRecentFile3.Text <> "" Then .MnuRecentFile3.Visible = True Else .MnuRecentFile3.Visible = False
                If .MnuRecentFile2.Text <> "" Then .MnuRecentFile2.Visible = True Else .MnuRecentFile2.Visible = False
                If .MnuRecentFile1.Text <> "" Then .MnuRecentFile1.Visible = True Else .MnuRecentFile1.Visible = False
            End With

            ' Success is set before saving, because SaveRecentFilesListinConfig handles its own
            ' errors and its result is not checked.
            DeleteRecentFilesListinMenu = True

            'Makes no difference if no files to update but saves time
            SaveRecentFilesListinConfig()
            Exit Function
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills the ten menu slots from a "?"-delimited list. The list comes from pFiles, or from the
    ''' RecentFiles setting when pFiles is empty. Returns False only if an error occurs.
    ''' </summary>
    Public Function LoadRecentFilesListFromConfig(Optional ByVal pFiles As String = "") As Boolean
        Try
            Dim strFiles() As String, strSplitter As String
            Dim intPr As Byte
            Dim strFile As String
            LoadRecentFilesListFromConfig = False
            ReDim strFiles(0)
            strFile = ""

            If pFiles = "" Then
                pFiles = My.Settings.RecentFiles
            End If

            ' "?" is not allowed in Windows file names, so it cannot clash with a path. It matches
            ' the delimiter used by SaveRecentFilesListinConfig.
            strSplitter = "?"
            'Split into an Array of files
            strFiles = pFiles.Split(strSplitter)

            'Disable Menu Items
            intPr = 0
            With FrmDBGet
                ' All slots and the separator are cleared and hidden first, so entries from an
                ' earlier load cannot remain.
                .MnuFileListSep.Visible = False
                .MnuRecentFile1.Visible = False : .MnuRecentFile1.Text = ""
                .MnuRecentFile2.Visible = False : .MnuRecentFile2.Text = ""
                .MnuRecentFile3.Visible = False : .MnuRecentFile3.Text = ""
                .MnuRecentFile4.Visible = False : .MnuRecentFile4.Text = ""
                .MnuRecentFile5.Visible = False : .MnuRecentFile5.Text = ""
                .MnuRecentFile6.Visible = False : .MnuRecentFile6.Text = ""
                .MnuRecentFile7.Visible = False : .MnuRecentFile7.Text = ""
                .MnuRecentFile8.Visible = False : .MnuRecentFile8.Text = ""
                .MnuRecentFile9.Visible = False : .MnuRecentFile9.Text = ""
                .MnuRecentFile10.Visible = False : .MnuRecentFile10.Text = ""

                'Load updates data
                For intPr = 0 To strFiles.GetUpperBound(0)
                    ' Loading stops at the first blank entry or after ten entries. For example,
                    ' "a?b??c" fills slots 1 and 2, and "c" is ignored.
                    If strFiles(intPr).Trim = "" Then Exit For
                    'Exit if > 10 entries.
                    If intPr >= 10 Then Exit For
                    .MnuFileListSep.Visible = True
                    ' The zero-based array index maps to the one-based slot number.
                    Select Case intPr + 1
                        Case 1
                            .MnuRecentFile1.Visible = True
                            .MnuRecentFile1.Text = strFiles(intPr)
                        Case 2
                            .MnuRecentFile2.Visible = True
                            .MnuRecentFile2.Text = strFiles(intPr)
                        Case 3
                            .MnuRecentFile3.Visible = True
                            .MnuRecentFile3.Text = strFiles(intPr)
                        Case 4
                            .MnuRecentFile4.Visible = True
                            .MnuRecentFile4.Text = strFiles(intPr)
                        Case 5
                            .MnuRecentFile5.Visible = True
                            .MnuRecentFile5.Text = strFiles(intPr)
                        Case 6
                            .MnuRecentFile6.Visible = True
                            .MnuRecentFile6.Text = strFiles(intPr)
                        Case 7
                            .MnuRecentFile7.Visible = True
                            .MnuRecentFile7.Text = strFiles(intPr)
                        Case 8
                            .MnuRecentFile8.Visible = True
                            .MnuRecentFile8.Text = strFiles(intPr)
                        Case 9
                            .MnuRecentFile9.Visible = True
                            .MnuRecentFile9.Text = strFiles(intPr)
                        Case 10
                            .MnuRecentFile10.Visible = True
                            .MnuRecentFile10.Text = strFiles(intPr)
                    End Select
                Next

            End With

            LoadRecentFilesListFromConfig = True

            Exit Function
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes the menu slots to the RecentFiles setting as one "?"-delimited string, then saves and
    ''' reloads the settings. Returns False only if an error occurs.
    ''' </summary>
    Public Function SaveRecentFilesListinConfig() As Boolean
        'Note Settings saves to a user & application specific file in Visual Studios 2005.
        Try
            Dim strSplitter As String, strFiles As String
            SaveRecentFilesListinConfig = False
            strSplitter = "?"
            strFiles = ""

            With FrmDBGet
                ' Entries are taken only from slot 1 down to the first blank slot, so anything
                ' after a gap is not saved. An empty slot 1 saves an empty list.
                If .MnuRecentFile1.Text <> "" Then
                    strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile1.Text
                    If .MnuRecentFile2.Text <> "" Then
                        strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile2.Text
                        If .MnuRecentFile3.Text <> "" Then
                            strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile3.Text
                            If .MnuRecentFile4.Text <> "" Then
                                strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile4.Text
                                If .MnuRecentFile5.Text <> "" Then
                                    strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile5.Text
                                    If .MnuRecentFile6.Text <> "" Then
                                        strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile6.Text
                                        If .MnuRecentFile7.Text <> "" Then
                                            strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile7.Text
                                            If .MnuRecentFile8.Text <> "" Then
                                                strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile8.Text
                                                If .MnuRecentFile9.Text <> "" Then
                                                    strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile9.Text
                                                    If .MnuRecentFile10.Text <> "" Then
                                                        strFiles = strFiles & IIf(strFiles <> "", strSplitter, "") & .MnuRecentFile10.Text
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With

            ' This string is what LoadRecentFilesListFromConfig splits on its next call.
            My.Settings.RecentFiles = strFiles

            ' Reload after Save makes My.Settings hold the values just written.
            My.Settings.Save()
            My.Settings.Reload()

            SaveRecentFilesListinConfig = True
            Exit Function
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Puts an existing file at the top of the recent-files list and saves the list. Paths that do
    ''' not exist are skipped but still saved, and the result is True.
    ''' </summary>
    Public Function SetRecentFilesListinMenu(ByVal pFile As String) As Boolean
        Try
            SetRecentFilesListinMenu = False
            ' Only files present on disk are added, so deleted or mistyped paths never enter the
            ' menu.
            If System.IO.File.Exists(pFile) = True Then
                With FrmDBGet
                    ' The path is compared with all ten slots, trimmed and uppercased. A file
                    ' already listed leaves the order unchanged and exits with False, before any
                    ' save.
                    If (.MnuRecentFile10.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile9.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile8.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile7.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile6.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile5.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile4.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile3.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile2.Text.ToUpper.Trim = pFile.ToUpper.Trim) Or (.MnuRecentFile1.Text.ToUpper.Trim = pFile.ToUpper.Trim) Then
                        Exit Function
                    Else
                        ' Every entry moves down one slot and slot 10's old entry is dropped, so
                        ' the list holds the ten most recently added files.
                        .MnuRecentFile10.Text = .MnuRecentFile9.Text
                        .MnuRecentFile9.Text = .MnuRecentFile8.Text
                        .MnuRecentFile8.Text = .MnuRecentFile7.Text
                        .MnuRecentFile7.Text = .MnuRecentFile6.Text
                        .MnuRecentFile6.Text = .MnuRecentFile5.Text
                        .MnuRecentFile5.Text = .MnuRecentFile4.Text
                        .MnuRecentFile4.Text = .MnuRecentFile3.Text
                        .MnuRecentFile3.Text = .MnuRecentFile2.Text
                        .MnuRecentFile2.Text = .MnuRecentFile1.Text
                        .MnuRecentFile1.Text = pFile
                        .MnuFileListSep.Visible = True
                        ' Slots with text are made visible. None are hidden here, since shifting
                        ' down never empties a slot that was filled before.
                        If .MnuRecentFile10.Text <> "" Then .MnuRecentFile10.Visible = True
                        If .MnuRecentFile9.Text <> "" Then .MnuRecentFile9.Visible = True
                        If .MnuRecentFile8.Text <> "" Then .MnuRecentFile8.Visible = True
                        If .MnuRecentFile7.Text <> "" Then .MnuRecentFile7.Visible = True
                        If .MnuRecentFile6.Text <> "" Then .MnuRecentFile6.Visible = True
                        If .MnuRecentFile5.Text <> "" Then .MnuRecentFile5.Visible = True
                        If .MnuRecentFile4.Text <> "" Then .MnuRecentFile4.Visible = True
                        If .MnuRecentFile3.Text <> "" Then .MnuRecentFile3.Visible = True
                        If .MnuRecentFile2.Text <> "" Then .MnuRecentFile2.Visible = True
                        If .MnuRecentFile1.Text <> "" Then .MnuRecentFile1.Visible = True
                    End If
                End With
            End If
            SetRecentFilesListinMenu = True
            SaveRecentFilesListinConfig()
        Catch ex As Exception
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Returns a lighter version of a color: ControlPaint.LightLight is applied once, or twice when
    ''' pLevel is 2. Any other level means one step. On an error, or when the result is the empty
    ''' color, the input color is returned.
    ''' </summary>
    Public Function GetLightColor(ByVal pSchemeColor As Color, pLevel As Byte) As Color
        Dim pMyColor As Color = pSchemeColor
        Try
            pMyColor = ControlPaint.LightLight(pMyColor)
            If pLevel = 2 Then
                pMyColor = ControlPaint.LightLight(pMyColor)
            End If
            ' Comparing a Color with Nothing tests for Color.Empty.
            If pMyColor = Nothing Then pMyColor = pSchemeColor
            GetLightColor = pMyColor
        Catch ex As Exception
            GetLightColor = pSchemeColor
        End Try
    End Function
#Region "GetERDLegalPaperSize"
    ''' <summary>
    ''' Searches the default printer's paper sizes for the first one whose trimmed name is "LEGAL"
    ''' in any case. It stores the match in gLegalPaperSize, or leaves Nothing when the printer has
    ''' none.
    ''' </summary>
    Private Sub GetERDLegalPaperSize()
        Dim pCtr As Integer
        Dim pPDocument As New Printing.PrintDocument

        gLegalPaperSize = Nothing
        For pCtr = 0 To pPDocument.PrinterSettings.PaperSizes.Count - 1
            ' An exception here, such as from printer settings that cannot be read, is passed to
            ' the caller, because this method has no handler.
            If pPDocument.PrinterSettings.PaperSizes.Item(pCtr).PaperName.ToUpper.Trim = "LEGAL" Then
                gLegalPaperSize = pPDocument.PrinterSettings.PaperSizes.Item(pCtr)
                Exit For
            End If
        Next pCtr
    End Sub
#End Region
    ''' <summary>
    ''' Set by GetERDLegalPaperSize. Nothing means no legal paper size was found.
    ''' </summary>
    Public gLegalPaperSize As Printing.PaperSize
    Public gIsCognizant As Boolean
    Public gReadMeTab As Byte
End Module
End Namespace
