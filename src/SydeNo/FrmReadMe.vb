' Shows a read-me form with two RichTextBoxes on a tab control: RtxtReadMe lists software
' requirements and RTxtLicense holds the licence text. Both texts are built up as plain strings,
' assigned in one step, and then styled by searching for known heading strings and changing the
' font and colour of each match. Load picks between a read-only viewer and a licence-agreement
' mode from My.Settings.ShowLiceAgr, builds the requirements text, then calls one of the licence
' builders according to gAppProdName. Shown runs after Load, sizes the tab control to the form,
' and selects the tab given by the 1-based global gReadMeTab; in viewer mode it also removes one
' of the other tabs. In agreement mode the form has no control box, Agree stays disabled until
' ChkAgr is ticked, and Close ends the whole application.
Imports System.Data.OleDb
Imports System.IO.Path
Imports System.Drawing
Imports System.Windows.Forms.Cursors
Imports System.Windows.Forms.DialogResult
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO

Namespace SydeNo
Public Class FrmReadMe

    ''' <summary>
    ''' Requirements text assembled in Load and then copied into RtxtReadMe in one assignment; Load
    ''' clears it first so the text is rebuilt rather than appended to.
    ''' </summary>
    Dim pReadMeStr As String = ""
    Dim iPos As Integer = 0
    Dim iSel As Integer = 0

    ''' <summary>
    ''' Disposes the form once it has closed, whichever way it was closed: Escape, Agree, or the
    ''' control box in viewer mode.
    ''' </summary>
    Private Sub FrmReadMe_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Escape closes the form only in viewer mode; while the agreement is shown the key is ignored,
    ''' so the user has to answer through Agree or Close.
    ''' </summary>
    Private Sub FrmReadMe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If My.Settings.ShowLiceAgr = False AndAlso e.KeyCode = Keys.Escape Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the display mode, builds and styles the requirements text, fills the licence box and
    ''' selects the first tab. Widths and the final tab choice are left to Shown, which runs after
    ''' the form has its final size.
    ''' </summary>
    Private Sub FrmReadMe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Viewer mode: the licence is only for reading, so the agreement controls are hidden and
        ' the window closes like any other.
        If My.Settings.ShowLiceAgr = False Then
            ' Cutting the form off at ButClose.Top drops the whole button row out of view, so the
            ' hidden controls also take up no space.
            Me.Height = ButClose.Top
            Me.ControlBox = True

            ChkAgr.Visible = False
            ButAgree.Visible = False
            ButClose.Visible = False
            Me.Text = gAppName
        Else
            ' Agreement mode: the form is tall enough to show the button row plus two more button
            ' heights below it. For example, with ButClose at Top 400 and 23 high, Height becomes
            ' 400 + 23 * 3 = 469.
            Me.Height = ButClose.Top + (ButClose.Height * 3)
            ' With no control box there is no title-bar close button, so the only ways out are
            ' Agree (after ticking ChkAgr) and Close.
            Me.ControlBox = False
            ' The box starts unticked and Agree disabled on every load; only ChkAgr_CheckedChanged
            ' turns Agree on.
            ChkAgr.Checked = False
            ButAgree.Enabled = False

            ChkAgr.Visible = True
            ButAgree.Visible = True
            ButClose.Visible = True
            Me.Text = gAppName
            ' Makes Shown select index gReadMeTab - 1 = 0, the first tab, whenever the agreement
            ' is being shown, whatever value the global held before.
            gReadMeTab = 1
        End If

        ' Cleared before rebuilding so that running Load again does not leave the text twice.
        pReadMeStr = ""
        ''======================== Rich Text Box ========================
        Dim iPosStart As Integer = 0
        Dim iPosEnd As Integer = 0

        Dim sStr1 As String = ""
        Dim sStr2 As String = ""
        Dim sStr3 As String = ""
        Dim sStr4 As String = ""
        Dim sStr5 As String = ""
        Dim sStr6 As String = ""
        Dim sStr7 As String = ""
        ' Title string: a leading space, the product name, Major and Minor joined by a dot, then
        ' the full four-part version from Version.ToString() inside the "Version {0}" format,
        ' followed by a run of spaces and the author line. It is used only as a search key against
        ' the finished text.
        sStr1 = " " & gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & "" & "                  Author: Raltalio N Jalronex"

        ' The heading strings sStr2 to sStr7 are both appended to the text and used as search keys
        ' below, so each heading must be changed in its variable alone, never as a separate copy
        ' in the text, or its search stops matching.
        sStr2 = " Software Requirements"
        sStr3 = " Ø Microsoft .NET Framework 2.0 or higher"
        sStr4 = " Ø Sybase ODBC Drivers (any of the below):"
        sStr5 = " Ø Oracle Drivers (any of the below):"
        sStr6 = " Ø SQL Server Driver:"
        sStr7 = " Ø IBM DB2 Driver:"

        ' The text opens with vbCrLf, so every heading lies past index 0; this matters because the
        ' styling code below treats only a position greater than 0 as a match.
        pReadMeStr = pReadMeStr & vbCrLf & "==============================================================="
        pReadMeStr = pReadMeStr & vbCrLf & sStr2
        pReadMeStr = pReadMeStr & vbCrLf & "==============================================================="
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & sStr3
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & sStr4
        ' Each driver entry is indented four spaces, then a bullet and a tab before the name;
        ' these lines are never searched for and keep the box's default font.
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Standard Sybase System 12.5 Enterprise Open Client"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Standard Sybase System 12 Enterprise Open Client"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "TDS based ODBC driver (from Sybase OCS 12.5)"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Sybase System 11 ODBC Driver"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Adaptive Server Enterprise 15.0"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Intersolv 3.10 Sybase ODBC Driver"
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & sStr5
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Oracle 10g Client/ODBC Driver"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Microsoft ODBC Driver for Oracle"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "Microsoft ODBC for Oracle"
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & ".NET Framework Data Provider for Oracle"
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & sStr6
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & ".NET Framework SQLClient"
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & sStr7
        pReadMeStr = pReadMeStr & vbCrLf & "    •" & vbTab & "IBM DB2 ODBC DRIVER"
        pReadMeStr = pReadMeStr & vbCrLf
        pReadMeStr = pReadMeStr & vbCrLf & "==============================================================="

        ' Styling pass: each heading is located with RichTextBox.Find, selected, and given bold
        ' 8-point Tahoma and a colour. Each search starts at the previous match, so the headings
        ' must stay in the text in the same order as the searches; moving one earlier would make
        ' its search begin after it and miss it.
        With RtxtReadMe
            ' Assigning Text replaces all content and any earlier formatting, so every styling
            ' step has to come after this line.
            .Text = pReadMeStr
            iPosStart = 0
            ' Find returns the character index of the first match at or after the start position,
            ' or -1 when there is none.
            iPosEnd = .Find(sStr1, iPosStart, RichTextBoxFinds.None)
            ' The test is greater than 0, not 0 or more, so a match at index 0 would be left
            ' unstyled; the leading vbCrLf keeps the headings away from index 0.
            If iPosEnd > 0 Then
                ' Selecting the match and then setting SelectionFont and SelectionColor applies
                ' the style to that range only, leaving the rest of the text unchanged.
                .SelectionStart = iPosEnd
                .SelectionLength = sStr1.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' A failed search leaves -1 here; resetting it to 0 keeps the next start position
            ' non-negative, since Find does not accept a negative start index.
            If iPosEnd = -1 Then iPosEnd = 0
            ' Example: if the earlier position is 0 and "Software Requirements" is found at 70,
            ' iPosEnd becomes 70 and the search for the .NET line below starts at 70.
            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' The section header above is Purple; this and the following requirement headings are
            ' all DarkGreen.
            iPosEnd = .Find(sStr3, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr3.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr4, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr4.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr5, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr5.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr6, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr6.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr7, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr7.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            ' Collapses the selection to the start so the last styled heading is not shown
            ' highlighted and the caret sits at the top of the text.
            .SelectionStart = 0
            .SelectionLength = 0
        End With

        ' The licence text is chosen by product name, and both methods fill RTxtLicense. Any name
        ' other than "TormeroQL" gets the DBGet text.
        If gAppProdName = "TormeroQL" Then
            LicenseText_TormeroQL()
        Else
            LicenseText_DBGet()
        End If

        ' Selects the first tab during Load; Shown reselects from gReadMeTab once the form is on
        ' screen.
        TabControl1.SelectTab(0)
    End Sub

    Private Sub LicenseText_DBGet()
        Dim pLicenseStr As String = ""

        ' The leading vbCrLf keeps the title away from index 0, which the greater-than-0 checks
        ' below require.
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        ' Title line built from the same parts as sStr1 below; the two must produce identical
        ' text, including the " License" suffix, or the title search finds nothing and stays
        ' unstyled.
        pLicenseStr = pLicenseStr & gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & _
                    String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License" & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        ' gAppProdName is written into the definitions, so the licence names whichever product the
        ' global holds at load time.
        pLicenseStr = pLicenseStr & "'Author' herein refers to Raltalio Jalronex (the creator of " & gAppProdName & ")." & vbCrLf
        ' This literal ends without vbCrLf, so the next literal continues on the same line of the
        ' licence.
        pLicenseStr = pLicenseStr & "'Software' refers to all files included with " & gAppProdName & " (typically installed by the installer or "
        pLicenseStr = pLicenseStr & "extracted from a .zip archive)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "Except where otherwise noted, all the documentation and Software is copyrighted by " & vbCrLf
        pLicenseStr = pLicenseStr & "Raltalio Jalronex (the Author)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved." & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "License and costs:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "The Software is being distributed as Shareware." & vbCrLf
        pLicenseStr = pLicenseStr & "Use and distribution of the Software is permitted provided that all of the following " & vbCrLf
        pLicenseStr = pLicenseStr & "terms are accepted:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "1. The Author grants you a non-exclusive license to use the Software subject to your " & vbCrLf
        pLicenseStr = pLicenseStr & "    compliance with all the terms and conditions of this Shareware License." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "2. You are only granted a license for the machine-readable, object code portion of " & vbCrLf
        pLicenseStr = pLicenseStr & "    the Software. You will not modify, enhance, reverse engineer or otherwise alter " & vbCrLf
        pLicenseStr = pLicenseStr & "    the Software from its current state." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "3. You will not have any proprietary rights of the Software. You acknowledge and " & vbCrLf
        pLicenseStr = pLicenseStr & "    agree that the Author retains all copyrights and other proprietary rights of the " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "4. The Software is provided 'as-is,' without any express or implied warranty. Without " & vbCrLf
        pLicenseStr = pLicenseStr & "    even the implied warranty of merchantability and fitness for a particular purpose. " & vbCrLf
        pLicenseStr = pLicenseStr & "    In no event shall the Author be held liable for any, direct or indirect, damages " & vbCrLf
        pLicenseStr = pLicenseStr & "    arising from the use of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "5. All redistributions of the Software's files must be in their original, unmodified form. " & vbCrLf
        pLicenseStr = pLicenseStr & "    Distributions of modified versions of the files is not permitted without express written " & vbCrLf
        pLicenseStr = pLicenseStr & "    permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "6. All redistributions of the Software's files must retain all copyright notices, email and " & vbCrLf
        pLicenseStr = pLicenseStr & "    web site addresses that are currently in place, and must include this list of " & vbCrLf
        pLicenseStr = pLicenseStr & "    conditions without modification." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "7. None of the Software's files may be redistributed for profit or as part of another " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software package without express written permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "8. Use of the Software within the scope of this license is free of charge  and no " & vbCrLf
        pLicenseStr = pLicenseStr & "    royalty or licensing fees shall be payable by you at this time. Use beyond the scope " & vbCrLf
        pLicenseStr = pLicenseStr & "    of this license shall constitute copyright infringement." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "9. This license shall be effective and bind you upon your downloading of the " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "10. The Author reserves his rights to modify this agreement in the future." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        ' The line continuation joins two literals into a single licence line.
        pLicenseStr = pLicenseStr & "If you do not agree to all of the above terms, you are not permitted to use the Software " & _
                                "in any way, and all copies of it must be deleted from your system(s)." & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        ' The closing signature is the last occurrence of the author name in the text and is what
        ' the final search below lands on.
        pLicenseStr = pLicenseStr & "Raltalio Jalronex" & vbCrLf

        ''======================== Rich Text Box ========================
        Dim iPosStart As Integer = 0
        Dim iPosEnd As Integer = 0

        Dim sStr1 As String = ""
        Dim sStr2 As String = ""
        Dim sStr3 As String = ""
        Dim sStr4 As String = ""
        Dim sStr5 As String = ""
        Dim sStr6 As String = ""
        Dim sStr7 As String = ""
        Dim sStr8 As String = ""

        ' Search key for the title; it must match the title line assembled above character for
        ' character.
        sStr1 = gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License"
        sStr2 = "Raltalio Jalronex"
        sStr3 = "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved."
        sStr4 = "License and costs:"
        sStr5 = "<MailTo:  " & gAuthorEmail & ">"

        sStr6 = "Ø SQL Server Driver:"
        sStr7 = gAuthorEmail
        sStr8 = gHomePage

        With RTxtLicense
            .Text = pLicenseStr

            iPosStart = 0
            ' Title in Blue; its position becomes the start for the first name search.
            iPosEnd = .Find(sStr1, iPosStart, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr1.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' Finds the first occurrence of the author name after the title, which is in the
            ' definition of Author, and colours it Purple.
            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPosEnd = .Find(sStr2, iPosEnd + 1, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPosEnd = .Find(sStr3, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr3.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            ' The costs heading is bold but stays Black.
            iPosEnd = .Find(sStr4, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr4.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Black
            End If

            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' Clears the selection so the licence opens with nothing highlighted and the caret at
            ' the top.
            .SelectionStart = 0
            .SelectionLength = 0
        End With

    End Sub

    ''' <summary>
    ''' Builds the same licence text with the same styling as LicenseText_DBGet; Load calls this
    ''' builder when gAppProdName equals the name it tests for, so a change to the licence wording
    ''' has to be made in both builders.
    ''' </summary>
    Private Sub LicenseText_TormeroQL()
        Dim pLicenseStr As String = ""

        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & _
                    String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License" & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "'Author' herein refers to Raltalio Jalronex (the creator of " & gAppProdName & ")." & vbCrLf
        pLicenseStr = pLicenseStr & "'Software' refers to all files included with " & gAppProdName & " (typically installed by the installer or "
        pLicenseStr = pLicenseStr & "extracted from a .zip archive)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "Except where otherwise noted, all the documentation and Software is copyrighted by " & vbCrLf
        pLicenseStr = pLicenseStr & "Raltalio Jalronex (the Author)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved." & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "License and costs:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "The Software is being distributed as Shareware." & vbCrLf
        pLicenseStr = pLicenseStr & "Use and distribution of the Software is permitted provided that all of the following " & vbCrLf
        pLicenseStr = pLicenseStr & "terms are accepted:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "1. The Author grants you a non-exclusive license to use the Software subject to your " & vbCrLf
        pLicenseStr = pLicenseStr & "    compliance with all the terms and conditions of this Shareware License." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "2. You are only granted a license for the machine-readable, object code portion of " & vbCrLf
        pLicenseStr = pLicenseStr & "    the Software. You will not modify, enhance, reverse engineer or otherwise alter " & vbCrLf
        pLicenseStr = pLicenseStr & "    the Software from its current state." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "3. You will not have any proprietary rights of the Software. You acknowledge and " & vbCrLf
        pLicenseStr = pLicenseStr & "    agree that the Author retains all copyrights and other proprietary rights of the " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "4. The Software is provided 'as-is,' without any express or implied warranty. Without " & vbCrLf
        pLicenseStr = pLicenseStr & "    even the implied warranty of merchantability and fitness for a particular purpose. " & vbCrLf
        pLicenseStr = pLicenseStr & "    In no event shall the Author be held liable for any, direct or indirect, damages " & vbCrLf
        pLicenseStr = pLicenseStr & "    arising from the use of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "5. All redistributions of the Software's files must be in their original, unmodified form. " & vbCrLf
        pLicenseStr = pLicenseStr & "    Distributions of modified versions of the files is not permitted without express written " & vbCrLf
        pLicenseStr = pLicenseStr & "    permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "6. All redistributions of the Software's files must retain all copyright notices, email and " & vbCrLf
        pLicenseStr = pLicenseStr & "    web site addresses that are currently in place, and must include this list of " & vbCrLf
        pLicenseStr = pLicenseStr & "    conditions without modification." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "7. None of the Software's files may be redistributed for profit or as part of another " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software package without express written permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "8. Use of the Software within the scope of this license is free of charge  and no " & vbCrLf
        pLicenseStr = pLicenseStr & "    royalty or licensing fees shall be payable by you at this time. Use beyond the scope " & vbCrLf
        pLicenseStr = pLicenseStr & "    of this license shall constitute copyright infringement." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "9. This license shall be effective and bind you upon your downloading of the " & vbCrLf
        pLicenseStr = pLicenseStr & "    Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "10. The Author reserves his rights to modify this agreement in the future." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "If you do not agree to all of the above terms, you are not permitted to use the Software " & _
                                "in any way, and all copies of it must be deleted from your system(s)." & vbCrLf
        pLicenseStr = pLicenseStr & "=================================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "Raltalio Jalronex" & vbCrLf

        ''======================== Rich Text Box ========================
        Dim iPosStart As Integer = 0
        Dim iPosEnd As Integer = 0

        Dim sStr1 As String = ""
        Dim sStr2 As String = ""
        Dim sStr3 As String = ""
        Dim sStr4 As String = ""
        Dim sStr5 As String = ""
        Dim sStr6 As String = ""
        Dim sStr7 As String = ""
        Dim sStr8 As String = ""

        ' Same title key as in the other builder; it has to change together with the title line
        ' above.
        sStr1 = gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License"
        sStr2 = "Raltalio Jalronex"
        sStr3 = "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved."
        sStr4 = "License and costs:"
        sStr5 = "<MailTo:  " & gAuthorEmail & ">"

        sStr6 = "Ø SQL Server Driver:"
        sStr7 = gAuthorEmail
        sStr8 = gHomePage

        With RTxtLicense
            .Text = pLicenseStr

            iPosStart = 0
            iPosEnd = .Find(sStr1, iPosStart, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr1.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' Finds the author name in the definition of Author, the first occurrence after the
            ' title.
            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' The + 1 steps past the occurrence just styled, as in the other builder; without it
            ' the search returns the same position.
            iPosEnd = .Find(sStr2, iPosEnd + 1, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPosEnd = .Find(sStr3, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr3.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr4, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr4.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Black
            End If

            ' Searching on from the costs heading lands on the signature, the last occurrence of
            ' the author name.
            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            .SelectionStart = 0
            .SelectionLength = 0
        End With

    End Sub

    ''' <summary>
    ''' Builds the licence with narrower wrapping, breaking each sentence over several shorter
    ''' lines, and ends the text with the author e-mail in a MailTo form. It fills RTxtLicense and
    ''' styles it like the other builders, plus that e-mail line.
    ''' </summary>
    Private Sub LicenseText_Old()
        Dim pLicenseStr As String = ""

        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "===============================================================" & vbCrLf
        pLicenseStr = pLicenseStr & gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & _
                    String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License" & vbCrLf
        pLicenseStr = pLicenseStr & "===============================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "'Author' herein refers to Raltalio Jalronex (the creator of " & gAppProdName & ")." & vbCrLf
        pLicenseStr = pLicenseStr & "'Software' refers to all files included with " & gAppProdName & " (typically " & vbCrLf
        pLicenseStr = pLicenseStr & "installed by the installer or extracted from a .zip archive)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "Except where otherwise noted, all of the documentation and " & vbCrLf
        pLicenseStr = pLicenseStr & "Software is copyrighted by Raltalio Jalronex (the Author)." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "===============================================================" & vbCrLf
        pLicenseStr = pLicenseStr & "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved." & vbCrLf
        pLicenseStr = pLicenseStr & "===============================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "License and costs:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "The Software is being distributed as Shareware." & vbCrLf
        pLicenseStr = pLicenseStr & "Use and distribution of the Software is permitted provided " & vbCrLf
        pLicenseStr = pLicenseStr & "that all of the following terms are accepted:" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "1. The Author grants you a non-exclusive license to use the" & vbCrLf
        pLicenseStr = pLicenseStr & "    Software subject to your compliance with all of the terms" & vbCrLf
        pLicenseStr = pLicenseStr & "    and conditions of this Shareware License." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "2. You are only granted a license for the machine-readable," & vbCrLf
        pLicenseStr = pLicenseStr & "    object code portion of the Software. You will not modify," & vbCrLf
        pLicenseStr = pLicenseStr & "    enhance, reverse engineer or otherwise alter the Software" & vbCrLf
        pLicenseStr = pLicenseStr & "    from its current state." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "3. You will not have any proprietary rights of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & "    You acknowledge and agree that the Author retains all" & vbCrLf
        pLicenseStr = pLicenseStr & "    copyrights and other proprietary rights of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "4. The Software is provided 'as-is,' without any express or" & vbCrLf
        pLicenseStr = pLicenseStr & "    implied warranty. Without even the implied warranty of" & vbCrLf
        pLicenseStr = pLicenseStr & "    merchantability and fitness for a particular purpose. In" & vbCrLf
        pLicenseStr = pLicenseStr & "    no event shall the Author be held liable for any, direct or" & vbCrLf
        pLicenseStr = pLicenseStr & "    indirect, damages arising from the use of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "5. All redistributions of the Software's files must be in their" & vbCrLf
        pLicenseStr = pLicenseStr & "    original, unmodified form. Distributions of modified" & vbCrLf
        pLicenseStr = pLicenseStr & "    versions of the files is not permitted without express" & vbCrLf
        pLicenseStr = pLicenseStr & "    written permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "6. All redistributions of the Software's files must retain all" & vbCrLf
        pLicenseStr = pLicenseStr & "    copyright notices, email and web site addresses that are" & vbCrLf
        pLicenseStr = pLicenseStr & "    currently in place, and must include this list of" & vbCrLf
        pLicenseStr = pLicenseStr & "    conditions without modification." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "7. None of the Software's files may be redistributed for" & vbCrLf
        pLicenseStr = pLicenseStr & "    profit or as part of another Software package without" & vbCrLf
        pLicenseStr = pLicenseStr & "    express written permission of the Author." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "8. Use of the Software within the scope of this license is" & vbCrLf
        pLicenseStr = pLicenseStr & "    free of charge  and no royalty or licensing fees shall be" & vbCrLf
        pLicenseStr = pLicenseStr & "    payable by you at this time. Use beyond the scope of this" & vbCrLf
        pLicenseStr = pLicenseStr & "    license shall constitute copyright infringement." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "9. This license shall be effective and bind you upon your" & vbCrLf
        pLicenseStr = pLicenseStr & "    downloading of the Software." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "10. The Author reserves his rights to modify this agreement" & vbCrLf
        pLicenseStr = pLicenseStr & "      in the future." & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "If you do not agree to all of the above terms, you are not" & vbCrLf
        pLicenseStr = pLicenseStr & "permitted to use the Software in any way, and all copies of" & vbCrLf
        pLicenseStr = pLicenseStr & "it must be deleted from your system(s)." & vbCrLf
        pLicenseStr = pLicenseStr & "===============================================================" & vbCrLf
        pLicenseStr = pLicenseStr & vbCrLf
        pLicenseStr = pLicenseStr & "Raltalio Jalronex" & vbCrLf
        ' The e-mail line is written in exactly the same form as sStr5, so the final search below
        ' can find it and colour it.
        pLicenseStr = pLicenseStr & "<MailTo:  " & gAuthorEmail & ">" & vbCrLf


        ''======================== Rich Text Box ========================
        Dim iPosStart As Integer = 0
        Dim iPosEnd As Integer = 0

        Dim sStr1 As String = ""
        Dim sStr2 As String = ""
        Dim sStr3 As String = ""
        Dim sStr4 As String = ""
        Dim sStr5 As String = ""
        Dim sStr6 As String = ""
        Dim sStr7 As String = ""

        sStr1 = gAppProdName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " License"
        sStr2 = "Raltalio Jalronex"
        sStr3 = "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved."
        sStr4 = "License and costs:"
        sStr5 = "<MailTo:  " & gAuthorEmail & ">"

        sStr6 = "Ø SQL Server Driver:"
        sStr7 = gAuthorEmail

        With RTxtLicense
            .Text = pLicenseStr

            iPosStart = 0
            ' Title search from the start of the text, as in the other builders.
            iPosEnd = .Find(sStr1, iPosStart, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr1.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' The + 1 again steps past the first occurrence of the name so the next one is found.
            iPosEnd = .Find(sStr2, iPosEnd + 1, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPosEnd = .Find(sStr3, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr3.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPosEnd = .Find(sStr4, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr4.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Black
            End If

            ' Finds the signature; the MailTo line comes right after it, so the next search starts
            ' from here.
            iPosEnd = .Find(sStr2, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr2.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' The e-mail line is the last entry in the text and is coloured DarkGreen.
            iPosEnd = .Find(sStr5, iPosEnd, RichTextBoxFinds.None)
            If iPosEnd > 0 Then
                .SelectionStart = iPosEnd
                .SelectionLength = sStr5.Length
                .SelectionFont = New Font("Tahoma", 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            .SelectionStart = 0
            .SelectionLength = 0
        End With

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, so declining the agreement exits the program
    ''' instead of only closing this form.
    ''' </summary>
    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        End
    End Sub

    ''' <summary>
    ''' Agree closes just this form, unlike Close, which ends the application.
    ''' </summary>
    Private Sub ButAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAgree.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Agree is enabled exactly while ChkAgr is ticked, so it cannot be clicked until the box is
    ''' checked, and unticking disables it again.
    ''' </summary>
    Private Sub ChkAgr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAgr.CheckedChanged
        If ChkAgr.Checked = True Then
            ButAgree.Enabled = True
        Else
            ButAgree.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Compares the clicked link text first with "MailTo:  " followed by gAuthorEmail, without the
    ''' angle brackets that surround it in the text, and then with gHomePage.
    ''' </summary>
    Private Sub RTxtLicense_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTxtLicense.LinkClicked
        If e.LinkText = "MailTo:  " & gAuthorEmail Then
        Else
            ' Only link text equal to gHomePage reaches this block; any other link text falls
            ' through both tests.
            If e.LinkText = gHomePage Then
                ' Evaluates gOpenHomePage when the home-page link is clicked; any effect comes
                ' from evaluating gOpenHomePage itself.
                Dim sOpenHomePage = gOpenHomePage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs after Load, once the form is visible, so the widths here use the form's final Width.
    ''' </summary>
    Private Sub FrmReadMe_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Keeps the tab control 12 pixels narrower than the form and the boxes slightly narrower
        ' than the tab control: a form 600 wide gives a tab control of 588, a licence box of 582
        ' and a read-me box of 583.
        TabControl1.Width = Me.Width - 12
        RTxtLicense.Width = TabControl1.Width - 6
        RtxtReadMe.Width = TabControl1.Width - 5
        ' gReadMeTab is 1-based: 1 selects index 0 and 2 selects index 1. A value whose index has
        ' no tab makes SelectTab throw ArgumentOutOfRangeException.
        TabControl1.SelectTab(gReadMeTab - 1)
        TabControl1.SelectedIndex = gReadMeTab - 1
        ' First tab chosen: TabPage1 is shown and, in viewer mode, the tab at index 1 is removed,
        ' so the second page is not offered.
        If gReadMeTab - 1 = 0 Then
            TabPage1.Show()
            If My.Settings.ShowLiceAgr = False Then
                TabControl1.TabPages.RemoveAt(1)
            End If
        Else
            ' Any other value: TabPage2 is shown and, in viewer mode, the tab at index 0 is
            ' removed, so the first page is not offered.
            TabPage2.Show()
            If My.Settings.ShowLiceAgr = False Then
                TabControl1.TabPages.RemoveAt(0)
            End If
        End If
    End Sub
End Class
End Namespace
