Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices
Imports My


Namespace SydeNo
Partial Module modDBGet_SubMain

    ' To insert text as diffrent fonts inside  a Rich Text Box   
    Public Structure CHARFORMAT2
        ''' <summary>
        ''' Field order and types must stay as they are, because the whole structure is laid out to
        ''' match a native rich edit structure.
        ''' </summary>
        Public cbSize As UInteger
        Public dwMask As UInteger
        Public dwEffects As UInteger
        Public yHeight As Integer
        Public yOffset As Integer
        Public crTextColor As Integer
        Public bCharSet As Byte
        Public bPitchAndFamily As Byte
        ''' <summary>
        ''' A fixed array of 32 characters is marshalled inline within the structure.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public szFaceName() As Char
        Public wWeight As UInt16
        Public sSpacing As UInt16
        Public crBackColor As Integer
        Public lcid As Integer
        Public dwReserved As Integer
        Public sStyle As Int16
        Public wKerning As Int16
        Public bUnderlineType As Byte
        Public bAnimation As Byte
        Public bRevAuthor As Byte
        Public bReserved1 As Byte
    End Structure

    ''' <summary>
    ''' The values are implicit: WORD = 0, ACCESS = 1, EXCEL = 2. Reordering the members changes
    ''' them.
    ''' </summary>
    Public Enum MSApplications
        WORD
        ACCESS
        EXCEL
    End Enum

    ''' <summary>
    ''' Closes one empty slot by moving every later entry up a position, hides empty slots, then
    ''' saves. Each call shifts by only one position, so a single gap is closed per call. Returns
    ''' True once the menu is updated, whatever the save does.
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
                ' Slot 10 has nothing below it, so it is blanked only when a shift happened.
                ' Otherwise its entry would appear twice.
                If bolFileUpdateRequired = True Then .MnuRecentFile10.Text = ""

                'Always do this in case files deleted after last use of Recent File
                If .MnuRecentFile1.Text <> "" Then .MnuFileListSep.Visible = True
                ' The separator is only ever switched on here, never off.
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

            ' The save's result is not checked, and its own errors are caught inside it.
            DeleteRecentFilesListinMenu = True

            'Makes no difference if no files to update but saves time
            SaveRecentFilesListinConfig()
            Exit Function
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Clears all ten slots, then fills them in order from a "?"-separated list. An empty pFiles
    ''' means the saved settings are used. Any error leaves the function returning False, possibly
    ''' with the menu already cleared.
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

            ' "?" cannot occur in a Windows file path, so it cannot split a file name in two.
            strSplitter = "?"
            'Split into an Array of files
            strFiles = pFiles.Split(strSplitter)

            'Disable Menu Items
            intPr = 0
            With FrmDBGet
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
                    ' An empty settings string splits into one blank element, so nothing is shown.
                    ' Entries after the first blank one are ignored. The check trims, but the text
                    ' stored in the menu is not trimmed.
                    If strFiles(intPr).Trim = "" Then Exit For
                    'Exit if > 10 entries.
                    If intPr >= 10 Then Exit For
                    .MnuFileListSep.Visible = True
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
    ''' Joins the slot texts in order with "?", the same format the load function splits. For
    ''' example, slots "a.sql", "b.sql", "" give "a.sql?b.sql". Returns False if the settings cannot
    ''' be written.
    ''' </summary>
    Public Function SaveRecentFilesListinConfig() As Boolean
        'Note Settings saves to a user & application specific file in Visual Studios 2005.
        Try
            Dim strSplitter As String, strFiles As String
            SaveRecentFilesListinConfig = False
            strSplitter = "?"
            strFiles = ""

            With FrmDBGet
                ' The nesting stops at the first empty slot, so entries after a gap are never
                ' saved. The delete function compacts the slots before calling this.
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

            ' An empty list is saved as an empty string. The next load then shows no entries.
            My.Settings.RecentFiles = strFiles

            My.Settings.Save()
            ' The settings are read back from storage after the save.
            My.Settings.Reload()

            SaveRecentFilesListinConfig = True
            Exit Function
        Catch ex As Exception
        Finally
        End Try
    End Function

End Module
End Namespace
