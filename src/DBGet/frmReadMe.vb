' Shows the program's software requirements and license terms on two tabs, and acts as a
' click-through license agreement when the ShowLiceAgr setting is on. Load sets the form's mode,
' builds the requirements text into RtxtReadMe, calls LicenseText to fill RTxtLicense, then
' selects the first tab. Both text builders work the same way: they concatenate plain text, assign
' it to a rich text box, and then step forward with Find from the last match to restyle chosen
' phrases in bold Tahoma with a colour. In agreement mode the exits offered are ButAgree, which
' ChkAgr enables and which closes the form, and ButClose, which ends the application; otherwise
' Escape closes the form. Shown sizes the tab control and both text boxes to the form's width.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Object
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult

Namespace DBGet
Public Class FrmReadMe
    ''' <summary>
    ''' Requirements text assembled by Load and assigned to RtxtReadMe; it is reset to empty at the
    ''' start of each Load so a reload does not append a second copy.
    ''' </summary>
    Dim pReadMeStr As String = ""
    ''' <summary>
    ''' Load and LicenseText each declare their own local iPos, which hides this field inside those
    ''' methods.
    ''' </summary>
    Dim iPos As Integer = 0
    Dim iSel As Integer = 0

    ''' <summary>
    ''' Escape closes the form only in view mode; in agreement mode the key is ignored so the user
    ''' has to answer through the checkbox and buttons.
    ''' </summary>
    Private Sub FrmReadMe_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If My.Settings.ShowLiceAgr = False Then
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses between view mode and agreement mode from the ShowLiceAgr setting, builds and styles
    ''' the requirements text, fills the license tab through LicenseText, and opens on the first
    ''' tab.
    ''' </summary>
    Private Sub FrmReadMe_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        If My.Settings.ShowLiceAgr = False Then
            ' View mode: cutting the form off at the top of ButClose drops the strip where the
            ' agreement controls sit, and the control box is turned back on as the normal way to
            ' close.
            Me.Height = ButClose.Top
            Me.ControlBox = True
            ChkAgr.Visible = False
            ButAgree.Visible = False
            ButClose.Visible = False
            Me.Text = gAppProdName & " Software License Terms"
        Else
            ' Agreement mode: the form is tall enough to show the button row plus margin, e.g.
            ' ButClose.Top 400 and Height 23 give 400 + 69 = 469.
            Me.Height = ButClose.Top + ButClose.Height * 3
            ' Without a control box the title bar has no close button, leaving the Agree and Close
            ' buttons as the exits offered.
            Me.ControlBox = False
            ' Agree starts unchecked and disabled each time the form loads; ChkAgr_CheckedChanged
            ' enables it once the box is ticked.
            ChkAgr.Checked = False
            ButAgree.Enabled = False
            ChkAgr.Visible = True
            ButAgree.Visible = True
            ButClose.Visible = True
            Me.Text = gAppProdName & " Software License Agreement"
        End If

        ' Start from empty so text from an earlier Load is not kept.
        pReadMeStr = ""

        Dim iPos As Integer = 0
        Dim sFontName As String = "Tahoma"
        Dim sTitle As String = ""
        Dim sSummary As String = ""

        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim s4 As String = ""
        Dim s5 As String = ""
        Dim s6 As String = ""

        'Title and Summary
        sTitle = " " & gAppProdName & " " & _
                            My.Application.Info.Version.Major & "." & _
                            My.Application.Info.Version.Minor & " - " & _
                            String.Format("Version {0}", My.Application.Info.Version.ToString) & _
                            "                  Author: Raltalio N Jalronex"

        ' These headings are kept in variables because the same strings are both written into the
        ' text and searched for later; changing one copy without the other would stop its
        ' highlight.
        s1 = " Software Requirements"
        s2 = " Ø Microsoft .NET Framework 2.0 or higher"
        s3 = " Ø Sybase ODBC Drivers (any of the below):"
        s4 = " Ø Oracle Drivers (any of the below):"
        s5 = " Ø SQL Server Driver:"
        s6 = " Ø IBM DB2 Driver:"

        ' Heading block: separator, the s1 heading, separator, blank line.
        pReadMeStr &= vbNewLine & "==============================================================="
        pReadMeStr &= vbNewLine & s1
        pReadMeStr &= vbNewLine & "==============================================================="
        pReadMeStr &= vbNewLine & ""

        pReadMeStr &= vbNewLine & s2
        pReadMeStr &= vbNewLine & ""

        ' Each driver group is its heading string followed by bullet lines indented with spaces, a
        ' bullet and a tab, and a blank line to separate groups.
        pReadMeStr &= vbNewLine & s3
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Standard Sybase System 12.5 Enterprise Open Client"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Standard Sybase System 12 Enterprise Open Client"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "TDS based ODBC driver (from Sybase OCS 12.5)"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Sybase System 11 ODBC Driver"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Adaptive Server Enterprise 15.0"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Intersolv 3.10 Sybase ODBC Driver"
        pReadMeStr &= vbNewLine & ""

        pReadMeStr &= vbNewLine & s4
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Oracle 10g Client/ODBC Driver"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Microsoft ODBC Driver for Oracle"
        pReadMeStr &= vbNewLine & "    •" & vbTab & "Microsoft ODBC for Oracle"
        pReadMeStr &= vbNewLine & "    •" & vbTab & ".NET Framework Data Provider for Oracle"
        pReadMeStr &= vbNewLine & ""

        pReadMeStr &= vbNewLine & s5
        pReadMeStr &= vbNewLine & "    •" & vbTab & ".NET Framework SQLClient"
        pReadMeStr &= vbNewLine & ""

        pReadMeStr &= vbNewLine & s6
        pReadMeStr &= vbNewLine & "    •" & vbTab & "IBM DB2 ODBC DRIVER"
        pReadMeStr &= vbNewLine & ""

        ' Closing separator under the last driver group.
        pReadMeStr &= vbNewLine & "==============================================================="


        With RtxtReadMe
            ' Styling is done after the whole text is assigned, because replacing Text would
            ' discard any formatting applied earlier.
            .Text = pReadMeStr

            ' sTitle is built above but is not written into pReadMeStr, so this search returns -1
            ' and no title styling is applied.
            iPos = .Find(sTitle, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sTitle.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' A failed Find returns -1; resetting to 0 lets the next search start from the
            ' beginning of the text.
            If iPos = -1 Then
                iPos = 0
            End If

            ' Each search starts at the previous match, so the headings are found in the order
            ' they were written; e.g. s3 is sought from the position of s2 onward. A match at
            ' position 0 is not styled because of the > 0 test.
            iPos = .Find(s1, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s1.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' s2 through s6 all share the dark green bold style; if any one is not found, iPos
            ' becomes -1 and is passed unchanged to the next Find.
            iPos = .Find(s2, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s2.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPos = .Find(s3, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s3.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPos = .Find(s4, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s4.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPos = .Find(s5, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s5.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPos = .Find(s6, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = s6.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If


            ' Clearing the selection leaves the caret at the top with nothing highlighted once
            ' styling is done.
            .SelectionStart = 0
            .SelectionLength = 0
        End With
        ' The license tab is filled on every Load, in both view mode and agreement mode.
        LicenseText()
        TabControl1.SelectTab(0)

    End Sub

    Private Sub LicenseText()
        Dim pLicenseText As String = ""
        Dim sHelperStr As String = "================================================================="

        pLicenseText &= vbNewLine
        pLicenseText &= sHelperStr & vbNewLine

        pLicenseText &= gAppProdName & " " & _
                    My.Application.Info.Version.Major & "." & _
                    My.Application.Info.Version.Minor & " - " & _
                    String.Format("Version {0}", My.Application.Info.Version.ToString) & _
                    " License" & vbNewLine
        pLicenseText &= sHelperStr & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "'Author' herein refers to Raltalio Jalronex (the creator of " & gAppProdName & ")." & vbNewLine
        ' This sentence has no line break after the first part, so the two pieces join into one
        ' line of text.
        pLicenseText &= "'Software' refers to all files included with " & gAppProdName & " (typically installed by the installer or "
        pLicenseText &= "extracted from a .zip archive)." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "Except where otherwise noted, all the documentation and Software is copyrighted by " & vbNewLine
        pLicenseText &= "Raltalio Jalronex (the Author)." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= sHelperStr & vbNewLine
        pLicenseText &= "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved." & vbNewLine
        pLicenseText &= sHelperStr & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "License and costs:" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "The Software is being distributed as Shareware." & vbNewLine
        pLicenseText &= "Use and distribution of the Software is permitted provided that all of the following " & vbNewLine
        pLicenseText &= "terms are accepted:" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "1. The Author grants you a non-exclusive license to use the Software subject to your " & vbNewLine
        pLicenseText &= "    compliance with all the terms and conditions of this Shareware License." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "2. You are only granted a license for the machine-readable, object code portion of " & vbNewLine
        pLicenseText &= "    the Software. You will not modify, enhance, reverse engineer or otherwise alter " & vbNewLine
        pLicenseText &= "    the Software from its current state." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "3. You will not have any proprietary rights of the Software. You acknowledge and " & vbNewLine
        pLicenseText &= "    agree that the Author retains all copyrights and other proprietary rights of the " & vbNewLine
        pLicenseText &= "    Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "4. The Software is provided 'as-is,' without any express or implied warranty. Without " & vbNewLine
        pLicenseText &= "    even the implied warranty of merchantability and fitness for a particular purpose. " & vbNewLine
        pLicenseText &= "    In no event shall the Author be held liable for any, direct or indirect, damages " & vbNewLine
        pLicenseText &= "    arising from the use of the Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "5. All redistributions of the Software's files must be in their original, unmodified form. " & vbNewLine
        pLicenseText &= "    Distributions of modified versions of the files is not permitted without express written " & vbNewLine
        pLicenseText &= "    permission of the Author." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "6. All redistributions of the Software's files must retain all copyright notices, email and " & vbNewLine
        pLicenseText &= "    web site addresses that are currently in place, and must include this list of " & vbNewLine
        pLicenseText &= "    conditions without modification." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "7. None of the Software's files may be redistributed for profit or as part of another " & vbNewLine
        pLicenseText &= "    Software package without express written permission of the Author." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "8. Use of the Software within the scope of this license is free of charge  and no " & vbNewLine
        pLicenseText &= "    royalty or licensing fees shall be payable by you at this time. Use beyond the scope " & vbNewLine
        pLicenseText &= "    of this license shall constitute copyright infringement." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "9. This license shall be effective and bind you upon your downloading of the " & vbNewLine
        pLicenseText &= "    Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "10. The Author reserves his rights to modify this agreement in the future." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "If you do not agree to all of the above terms, you are not permitted to use the Software "
        pLicenseText &= "in any way, and all copies of it must be deleted from your system(s)." & vbNewLine
        pLicenseText &= sHelperStr & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "Raltalio Jalronex" & vbNewLine
        ' The mail-to line is written with the same text as sMailTo so it can be found and styled;
        ' RTxtLicense_LinkClicked compares a link against this text without the angle brackets.
        pLicenseText &= "<MailTo:  " & gAuthorEmail & ">" & vbNewLine & vbNewLine
        ' The home page address here is the same string as sHmePg and is what
        ' RTxtLicense_LinkClicked compares against.
        pLicenseText &= "Homepage : " & gHomePage & vbNewLine

        ' These locals repeat the literal phrases in the license text; each must match the written
        ' text exactly or its Find returns -1.
        Dim iPos As Integer = 0
        Dim sFontName As String = "Tahoma"
        Dim sTitle As String = ""
        Dim sAuthor As String = ""
        Dim sCopyright As String = ""
        Dim sLicCost As String = ""
        Dim sMailTo As String = ""
        Dim sSQLServer As String = ""
        Dim sEmail As String = ""
        Dim sHmePg As String = ""

        'Title and Summary
        sTitle = gAppProdName & " " & _
                            My.Application.Info.Version.Major & "." & _
                            My.Application.Info.Version.Minor & _
                            " - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & _
                            " License"

        sAuthor = "Raltalio Jalronex"
        sCopyright = "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved."
        sLicCost = "License and costs:"
        sMailTo = "<MailTo:  " & gAuthorEmail & ">"
        sSQLServer = "Ø SQL Server Driver:"
        sEmail = gAuthorEmail
        sHmePg = gHomePage
        With RTxtLicense
            ' As with the readme, the text is assigned before any formatting, since setting Text
            ' resets styling.
            .Text = pLicenseText

            ' The title is the first styled phrase, so the search starts at 0.
            iPos = .Find(sTitle, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sTitle.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' Searching from the title position finds the first occurrence of the author name, in
            ' the sentence defining 'Author'.
            iPos = .Find(sAuthor, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPos = .Find(sAuthor, iPos + 1, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPos = .Find(sCopyright, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sCopyright.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            ' The "License and costs:" heading is bolded in black so it stands out from the plain
            ' body text that follows.
            iPos = .Find(sLicCost, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sLicCost.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Black
            End If

            ' Searching from the heading skips the earlier occurrences and lands on the signature
            ' name after the numbered terms.
            iPos = .Find(sAuthor, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' The mail-to line follows the signature, so searching from the signature position
            ' finds it next.
            iPos = .Find(sMailTo, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sMailTo.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            ' The home page line is last in the text and is styled blue.
            iPos = .Find(sHmePg, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sHmePg.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            ' Leave the license view with no selection and the caret at the start.
            .SelectionStart = 0
            .SelectionLength = 0
        End With

    End Sub

    ''' <summary>
    ''' Builds a narrower-wrapped version of the same license text and applies the same styling
    ''' sequence as LicenseText, without the home page line or its highlight.
    ''' </summary>
    Private Sub LicenseText_Old()
        Dim pLicenseText As String = ""
        pLicenseText &= vbNewLine
        ' Here the separators are written inline rather than through a shared variable.
        pLicenseText &= "===============================================================" & vbNewLine
        pLicenseText &= gAppProdName & " " & _
                    My.Application.Info.Version.Major & "." & _
                    My.Application.Info.Version.Minor & " - " & _
                    String.Format("Version {0}", My.Application.Info.Version.ToString) & _
                    " License" & vbNewLine
        pLicenseText &= "===============================================================" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "'Author' herein refers to Raltalio Jalronex (the creator of " & gAppProdName & ")." & vbNewLine
        pLicenseText &= "'Software' refers to all files included with " & gAppProdName & " (typically " & vbNewLine
        pLicenseText &= "installed by the installer or extracted from a .zip archive)." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "Except where otherwise noted, all of the documentation and " & vbNewLine
        pLicenseText &= "Software is copyrighted by Raltalio Jalronex (the Author)." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "===============================================================" & vbNewLine
        pLicenseText &= "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved." & vbNewLine
        pLicenseText &= "===============================================================" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "License and costs:" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "The Software is being distributed as Shareware." & vbNewLine
        pLicenseText &= "Use and distribution of the Software is permitted provided " & vbNewLine
        pLicenseText &= "that all of the following terms are accepted:" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "1. The Author grants you a non-exclusive license to use the" & vbNewLine
        pLicenseText &= "    Software subject to your compliance with all of the terms" & vbNewLine
        pLicenseText &= "    and conditions of this Shareware License." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "2. You are only granted a license for the machine-readable," & vbNewLine
        pLicenseText &= "    object code portion of the Software. You will not modify," & vbNewLine
        pLicenseText &= "    enhance, reverse engineer or otherwise alter the Software" & vbNewLine
        pLicenseText &= "    from its current state." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "3. You will not have any proprietary rights of the Software." & vbNewLine
        pLicenseText &= "    You acknowledge and agree that the Author retains all" & vbNewLine
        pLicenseText &= "    copyrights and other proprietary rights of the Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "4. The Software is provided 'as-is,' without any express or" & vbNewLine
        pLicenseText &= "    implied warranty. Without even the implied warranty of" & vbNewLine
        pLicenseText &= "    merchantability and fitness for a particular purpose. In" & vbNewLine
        pLicenseText &= "    no event shall the Author be held liable for any, direct or" & vbNewLine
        pLicenseText &= "    indirect, damages arising from the use of the Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "5. All redistributions of the Software's files must be in their" & vbNewLine
        pLicenseText &= "    original, unmodified form. Distributions of modified" & vbNewLine
        pLicenseText &= "    versions of the files is not permitted without express" & vbNewLine
        pLicenseText &= "    written permission of the Author." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "6. All redistributions of the Software's files must retain all" & vbNewLine
        pLicenseText &= "    copyright notices, email and web site addresses that are" & vbNewLine
        pLicenseText &= "    currently in place, and must include this list of" & vbNewLine
        pLicenseText &= "    conditions without modification." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "7. None of the Software's files may be redistributed for" & vbNewLine
        pLicenseText &= "    profit or as part of another Software package without" & vbNewLine
        pLicenseText &= "    express written permission of the Author." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "8. Use of the Software within the scope of this license is" & vbNewLine
        pLicenseText &= "    free of charge  and no royalty or licensing fees shall be" & vbNewLine
        pLicenseText &= "    payable by you at this time. Use beyond the scope of this" & vbNewLine
        pLicenseText &= "    license shall constitute copyright infringement." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "9. This license shall be effective and bind you upon your" & vbNewLine
        pLicenseText &= "    downloading of the Software." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "10. The Author reserves his rights to modify this agreement" & vbNewLine
        pLicenseText &= "      in the future." & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "If you do not agree to all of the above terms, you are not" & vbNewLine
        pLicenseText &= "permitted to use the Software in any way, and all copies of" & vbNewLine
        pLicenseText &= "it must be deleted from your system(s)." & vbNewLine
        pLicenseText &= "===============================================================" & vbNewLine
        pLicenseText &= vbNewLine
        pLicenseText &= "Raltalio Jalronex" & vbNewLine
        ' The text ends at the mail-to line, so the search chain below stops there.
        pLicenseText &= "<MailTo:  " & gAuthorEmail & ">" & vbNewLine


        ' Same search strings as LicenseText; each must match the written text exactly.
        Dim iPos As Integer = 0
        Dim sFontName As String = "Tahoma"
        Dim sTitle As String = ""
        Dim sAuthor As String = ""
        Dim sCopyright As String = ""
        Dim sLicCost As String = ""
        Dim sMailTo As String = ""
        Dim sSQLServer As String = ""
        Dim sEmail As String = ""


        'Title and Summary
        sTitle = gAppProdName & " " & _
                            My.Application.Info.Version.Major & "." & _
                            My.Application.Info.Version.Minor & _
                            " - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & _
                            " License"

        sAuthor = "Raltalio Jalronex"
        sCopyright = "Copyright (C) 2012 Raltalio Jalronex.   All rights reserved."
        sLicCost = "License and costs:"
        sMailTo = "<MailTo:  " & gAuthorEmail & ">"
        sSQLServer = "Ø SQL Server Driver:"
        sEmail = gAuthorEmail

        With RTxtLicense
            .Text = pLicenseText

            iPos = .Find(sTitle, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sTitle.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Blue
            End If

            iPos = .Find(sAuthor, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            ' One past the previous match moves on to the second occurrence of the author name.
            iPos = .Find(sAuthor, iPos + 1, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPos = .Find(sCopyright, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sCopyright.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            iPos = .Find(sLicCost, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sLicCost.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Black
            End If

            ' Searching from the "License and costs:" heading lands on the signature name.
            iPos = .Find(sAuthor, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sAuthor.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.Purple
            End If

            iPos = .Find(sMailTo, iPos, RichTextBoxFinds.None)
            If iPos > 0 Then
                .SelectionStart = iPos
                .SelectionLength = sMailTo.Length
                .SelectionFont = New Font(sFontName, 8, FontStyle.Bold)
                .SelectionColor = Color.DarkGreen
            End If

            ' Clear the selection once styling is finished.
            .SelectionStart = 0
            .SelectionLength = 0
        End With
    End Sub

    ''' <summary>
    ''' End terminates the whole application at once rather than closing this form, so declining the
    ''' agreement also quits the program.
    ''' </summary>
    Private Sub ButClose_Click(sender As System.Object, e As System.EventArgs) Handles ButClose.Click
        End
    End Sub

    ''' <summary>
    ''' Closing the form lets the caller continue; this button is reachable only after ChkAgr has
    ''' been ticked.
    ''' </summary>
    Private Sub ButAgree_Click(sender As System.Object, e As System.EventArgs) Handles ButAgree.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps ButAgree enabled exactly while the agreement box is ticked, so unticking it disables
    ''' the button again.
    ''' </summary>
    Private Sub ChkAgr_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkAgr.CheckedChanged
        If ChkAgr.Checked Then
            ButAgree.Enabled = True
        Else
            ButAgree.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles clicks on links detected in the license text: the mail-to link starts an email
    ''' through SendDBGetEmail, and the home page link opens the address.
    ''' </summary>
    Private Sub RTxtLicense_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RTxtLicense.LinkClicked
        ' LinkText comes without the surrounding angle brackets, so it is compared against the
        ' mail-to text without them.
        If e.LinkText = "MailTo:  " & gAuthorEmail Then
            SendDBGetEmail()
        ElseIf e.LinkText = gHomePage Then
            ' Opening the home page depends on the gOpenHomePage flag; when it is off, the click
            ' does nothing.
            If gOpenHomePage Then
                ' Process.Start with a web address opens it with the system's default handler.
                System.Diagnostics.Process.Start(gHomePage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sizes are set on Shown, after the form has its final width, so the controls follow whatever
    ''' height and mode Load chose.
    ''' </summary>
    Private Sub FrmReadMe_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Example: a form 600 wide gives a tab control 588 wide, a license box 582 wide and a
        ' readme box 583 wide, keeping both boxes inside the tab's border.
        TabControl1.Width = Me.Width - 12
        RTxtLicense.Width = TabControl1.Width - 6
        RtxtReadMe.Width = TabControl1.Width - 5
    End Sub


End Class
End Namespace
