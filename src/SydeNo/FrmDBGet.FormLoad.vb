' Sets up the main form on first load: it configures and wires the custom SQL tab control, reads
' color and font choices from My.Settings with fallbacks to defaults, rebuilds the two toolbars,
' and binds their buttons to the same handlers as the matching menu items. Colors flow from
' settings strings through Val and ColorTranslator.FromWin32 into the scheme globals. Any color
' still empty is then filled from its gDef counterpart, and each result is copied into its gNew
' counterpart around the call to SetSQLTextColorScheme. Next the object tree gets four fixed DBMS
' roots, saved connections are loaded into it, the first SQL windows are created and the server
' combo is set to its placeholder item. Order matters throughout: handlers on the server and
' database combos are attached before that selection is made, CmbCommit gets its initial index
' before its handler exists, and menu check marks are set only after the settings they mirror have
' been read.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OracleClient
Imports Oracle.DataAccess.Client
Imports System.ComponentModel.TypeConverter
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits Form

    '//This event is executed first time when the application is invoked 
    Private Sub DBGet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The FormIcon icon is used only when gAppProdName equals one exact, case-sensitive
        ' string; otherwise the designer icon stays, and the About menu item later takes its image
        ' from whichever icon is in place.
        If gAppProdName = "TormeroQL" Then
            Me.Icon = FormIcon.Icon '//Changing Icon
        End If

        '---------------------------------------------------------------------------

        ' Set the name and visibility for TabDisplayNew
        Dim iBlue As Integer
        Dim tNode As TreeNode
        Dim cBlue, cNone As Color
        Dim sFontStr, sConvFontStr As String
        Dim eFont As Font
        Dim Err1, Err2 As Exception

        ' TabDisplayNew is configured hidden and placed in the second panel of SCMain; several
        ' values set here are overwritten further down: Multiline by the MultiLineTab setting,
        ' ImageList by ImageList12, and the four TabSch colors by the loaded scheme colors.
        With TabDisplayNew
            .Name = "TabDisplayNew"
            .Visible = False
            SCMain.Panel2.Controls.Add(TabDisplayNew)
            .Alignment = TabAlignment.Top
            .ContextMenuStrip = SQLConMenu
            .ImageList = StsImage
            .IsMouseOnRect = False
            .ItemSize = New Size(0, 17)
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .ShowNewSQLTab = True
            .ShowToolTips = True
            .Multiline = True
            .TabSchBackColor = Color.LightBlue
            .TabSchGradActEndColor = Color.DarkTurquoise
            .TabSchGradBeginColor = Color.White
            .TabSchGradEndColor = Color.LightBlue
            .TabStop = False
            .TabPages.Add("TabPage1")

            '//Associating the events created for the tab
            AddHandler .Click, AddressOf Me.MyTabDisplayNew_Click
            AddHandler .DrawItem, AddressOf Me.MyTabDisplayNew_DrawItem
            AddHandler .Selecting, AddressOf Me.MyTabDisplayNew_Selecting
            ' Both mouse events go to the TabDispRes handlers, while Click, DrawItem and Selecting
            ' go to the MyTabDisplayNew handlers; they are attached with AddHandler, so each run
            ' of this Load handler on the same form adds another subscription.
            AddHandler .MouseUp, AddressOf Me.TabDispRes_MouseUp
            AddHandler .MouseClick, AddressOf Me.TabDispRes_MouseClick
        End With
        '---------------------------------------------------------------------------

        Me.Visible = False

        '//Settings for Key generation menu 
        MnuKeyGen.Visible = False

        ' The key-generation menu stays hidden unless the upper-cased Windows user name contains
        ' one of two fixed strings; the test is a substring match, so a longer user name that
        ' includes either string also reveals the menu.
        If (Environment.UserName.ToUpper.Contains("X000001")) Then
            MnuKeyGen.Visible = True
        End If

        If (Environment.UserName.ToUpper.Contains("JSMITH")) Then

            MnuKeyGen.Visible = True

        End If


        ' The title is gAppName with a leading space, and MeText keeps a copy of that exact text.
        Me.Text = " " + modDBGet_SubMain.gAppName
        MeText = Me.Text

        '----------------------------------------------------------------------------------------------------------
        cBlue = Nothing
        ' Both locals become Color.Empty; cNone is the sentinel that later decides whether a
        ' scheme color was set at all.
        cNone = Nothing

        '//Taking the user's scheme settings and applying 
        iBlue = 0

        ' Every color setting follows this path: the trimmed string goes through Val, so leading
        ' digits count and trailing text is ignored; CInt narrows it; and a non-negative result is
        ' read by FromWin32 as a Win32 color with red in the low byte. For example "255" gives
        ' pure red and "16711680" pure blue. Text with no leading number, such as "abc", gives 0,
        ' which is black, not the default. A negative value leaves the global untouched, and a
        ' number beyond Integer range makes CInt throw, with no handler in this method.
        If My.Settings.AppSchBeginClr.Trim() <> "" Then

            iBlue = CInt(Val(My.Settings.AppSchBeginClr.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                ' FromWin32 builds its color from ARGB values, and such a color never equals
                ' Color.Empty, so this comparison lets every non-negative input through.
                If (cBlue <> cNone) Then
                    gAppSchemeGradientBeginColor = cBlue
                End If
            End If

        End If


        ' Gradient end color, with the same parsing and the same negative-value rule as the begin
        ' color.
        If My.Settings.AppSchEndClr.Trim() <> "" Then

            iBlue = CInt(Val(My.Settings.AppSchEndClr.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeGradientEndColor = cBlue
                End If
            End If

        End If

        ' Main scheme color; further down it becomes the background of the split container, the
        ' menu strip, the toolbar container and the tab control.
        If My.Settings.AppSchClr.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchClr.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeColor = cBlue
                End If
            End If
        End If
        '----------------------------------------------------------

        If My.Settings.AppInfoClr.Trim() <> "" Then
            ' Info-view color; it becomes the background of the object tree, the commit combo and
            ' both the server and database combos.
            iBlue = CInt(Val(My.Settings.AppInfoClr.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppInfoViewColor = cBlue
                End If

            End If
        End If

        '-------------------------------------------------------------------------------------

        If My.Settings.AppSchKeyword.Trim() <> "" Then
            ' From here on the eight syntax-highlighting colors for SQL text follow the same
            ' pattern, each into its own global.
            iBlue = CInt(Val(My.Settings.AppSchKeyword.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeKeywordsColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchSingleQuote.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchSingleQuote.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeSingleQuoteColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchDoubleQuote.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchDoubleQuote.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeDoubleQuoteColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchSingleLine.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchSingleLine.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeSingleLineColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchMultiLine.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchMultiLine.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeMultiLineColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchSearchText.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchSearchText.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeSearchTextColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchText.Trim() <> "" Then
            iBlue = CInt(Val(My.Settings.AppSchText.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeTextColor = cBlue
                End If
            End If
        End If

        If My.Settings.AppSchSQLBack.Trim() <> "" Then
            ' The SQL background color is also used for the column list near the end of this
            ' handler.
            iBlue = CInt(Val(My.Settings.AppSchSQLBack.Trim))
            If iBlue >= 0 Then
                cBlue = ColorTranslator.FromWin32(iBlue)
                If (cBlue <> cNone) Then
                    gAppSchemeSQLBackColor = cBlue
                End If
            End If
        End If

        '--x- ---------------------------- ---- ----------------------------------------------
        '//Check for empty color

        If gAppSchemeGradientBeginColor = cNone Then
            ' Each fallback applies only when the global is still Color.Empty, which happens when
            ' its setting was blank or negative and the global held no color before; a setting
            ' that parsed to black counts as set and is kept.
            gAppSchemeGradientBeginColor = gDefAppSchemeGradientBeginColor
        End If

        If gAppSchemeGradientEndColor = cNone Then
            gAppSchemeGradientEndColor = gDefAppSchemeGradientEndColor
        End If

        If gAppSchemeColor = cNone Then
            gAppSchemeColor = gDefAppSchemeColor
        End If

        If gAppInfoViewColor = cNone Then
            gAppInfoViewColor = gDefAppInfoViewColor
        End If

        '//------------------------------------------------------------------------------

        If gAppSchemeKeywordsColor = cNone Then
            ' Same fallback for the syntax colors, each taken from its gDef counterpart.
            gAppSchemeKeywordsColor = gDefAppSchemeKeywordsColor
        End If

        If gAppSchemeSingleQuoteColor = cNone Then
            gAppSchemeSingleQuoteColor = gDefAppSchemeSingleQuoteColor
        End If

        If gAppSchemeDoubleQuoteColor = cNone Then
            gAppSchemeDoubleQuoteColor = gDefAppSchemeDoubleQuoteColor
        End If

        If gAppSchemeSingleLineColor = cNone Then
            gAppSchemeSingleLineColor = gDefAppSchemeSingleLineColor
        End If

        If gAppSchemeMultiLineColor = cNone Then
            gAppSchemeMultiLineColor = gDefAppSchemeMultiLineColor
        End If

        If gAppSchemeSearchTextColor = cNone Then
            gAppSchemeSearchTextColor = gDefAppSchemeSearchTextColor
        End If

        If gAppSchemeTextColor = cNone Then
            gAppSchemeTextColor = gDefAppSchemeTextColor
        End If

        If gAppSchemeSQLBackColor = cNone Then
            gAppSchemeSQLBackColor = gDefAppSchemeSQLBackColor
        End If

        ' AdjustSingleColor receives all eight syntax colors only after the fallbacks, so it gets
        ' either the stored or the default value for each.
        AdjustSingleColor(gAppSchemeKeywordsColor, gAppSchemeSingleQuoteColor, gAppSchemeDoubleQuoteColor, gAppSchemeSingleLineColor, gAppSchemeMultiLineColor, gAppSchemeSearchTextColor, gAppSchemeTextColor, gAppSchemeSQLBackColor)

        ' Each gNew global starts as an exact copy of the applied value, taken after the fallbacks
        ' and after AdjustSingleColor has run.
        gNewAppSchemeGradientBeginColor = gAppSchemeGradientBeginColor
        gNewAppSchemeGradientEndColor = gAppSchemeGradientEndColor
        gNewAppSchemeColor = gAppSchemeColor

        gNewAppInfoViewColor = gAppInfoViewColor

        '//-------------------------------------------------------

        mAppSizeOrganizerColor = gAppSchemeColor
        ' The organizer color takes the main scheme color, and the syntax colors are mirrored into
        ' their gNew counterparts in the same way as the four above.
        gNewAppSchemeKeywordsColor = gAppSchemeKeywordsColor
        gNewAppSchemeSingleQuoteColor = gAppSchemeSingleQuoteColor
        gNewAppSchemeDoubleQuoteColor = gAppSchemeDoubleQuoteColor
        gNewAppSchemeSingleLineColor = gAppSchemeSingleLineColor
        gNewAppSchemeMultiLineColor = gAppSchemeMultiLineColor
        gNewAppSchemeSearchTextColor = gAppSchemeSearchTextColor
        gNewAppSchemeTextColor = gAppSchemeTextColor
        gNewAppSchemeSQLBackColor = gAppSchemeSQLBackColor

        '//Applying color scheme to sql text boxes

        SetSQLTextColorScheme()

        ' The SQL font setting is parsed with FontTypeConvert's string conversions; an exception
        ' while converting, as for an unreadable font description, resets the font to
        ' gDefAppSchemeSQLFont.
        Try

            sFontStr = ""
            sConvFontStr = ""

            sFontStr = My.Settings.AppSchSQLFont.Trim

            If sFontStr <> "" Then

                ' Converting back to a string and comparing the two, ignoring case and outer
                ' spaces, is a round-trip check: only text the converter reproduces exactly is
                ' accepted. A mismatch, such as different spacing, or a blank setting raises no
                ' error and leaves gAppSchemeSQLFont with whatever value it held before.
                eFont = CType(FontTypeConvert.ConvertFromString(sFontStr), Font)
                sConvFontStr = FontTypeConvert.ConvertToString(eFont)
                If sFontStr.ToUpper.Trim = sConvFontStr.ToUpper.Trim Then
                    gAppSchemeSQLFont = eFont
                End If

            End If

        Catch Err1

            gAppSchemeSQLFont = gDefAppSchemeSQLFont

        End Try

        ' gNewAppSchemeSQLFont copies the result of whichever branch ran, so it matches the font
        ' actually in use.
        gNewAppSchemeSQLFont = gAppSchemeSQLFont

        '----------------------------------------------------------------------------------------------

        '//Remove the Server & Database combo boxes and then adding again which aligns them properly on the Tool bar,

        ToolStrip1.Items.Remove(CmbServer)
        ToolStrip1.Items.Remove(CmbDatabase)
        ToolStrip1.Items.Remove(ToolStripSeparator1)

        ' The tree takes the info-view color resolved above, so this assignment has to come after
        ' the fallback step.
        TVObjects.BackColor = gAppInfoViewColor

        '//Associating a custom icon with a button
        '//Server Run button

        With ButRun
            ' Toolbar buttons drop their text and reuse the image of the matching menu or
            ' context-menu item; each block disables the context-menu twin in the same step, so
            ' the button and the menu item start in agreement.
            .Text = ""
            .ToolTipText = "Execute (Ctrl+E)"
            .Image = ConMnuRun.Image
            .Enabled = False
            ConMnuRun.Enabled = False
        End With

        '//Server Cancel Run button
        With ButCanRun
            .Text = ""
            .ToolTipText = "Stop Execution"
            .Image = ConMnuCanRun.Image
            .Enabled = False
            ConMnuCanRun.Enabled = False
        End With

        '//Server Connect button
        With ButServerConnect
            .Image = ConMnuConnectAll.Image
            ' The image flows from the context menu to the button and then from the button to the
            ' main menu item, so all three show one image; ButServerConnect's Enabled state is not
            ' set anywhere in this handler.
            MnuConnectAll.Image = .Image
        End With

        '//Server Disconnect button
        With ButServerDisConnect
            .Image = ConMnuDisconnect.Image
            MnuDisconnect.Image = .Image
        End With

        '//Server Remove Connection button

        With ButServerRemove
            .Image = ConMnuRemoveCon.Image
            MnuRemoveCon.Image = .Image
        End With

        '//Server Connection String button

        With ButConnectionString
            .Image = ConMnuViewConnectionStr.Image
            .Enabled = False
            .ToolTipText = "View Connection String"
            ' The main menu and the context-menu item copy .Enabled after it was set to False, so
            ' all three begin disabled.
            MnuViewConnectionString.Enabled = .Enabled
            MnuViewConnectionString.ToolTipText = ""
            MnuViewConnectionString.Image = .Image
            ConMnuViewConnectionStr.Enabled = .Enabled
        End With

        '//ButExportImport

        With ButExportImport

            .Image = MnuExportConnections.Image
            ' The button copies the menu item's Enabled state and text once; later changes to
            ' MnuExportConnections are not carried over by this code.
            .Enabled = MnuExportConnections.Enabled
            .ToolTipText = MnuExportConnections.Text

        End With

        '//Export button
        With ButExport
            .Image = ConMnuExportSel.Image
            .Enabled = False
            .ToolTipText = "Get"

            ' "Get" becomes the context-menu text as well, and MnuExportSel gets the same text
            ' after the handler wiring below.
            ConMnuExportSel.Enabled = .Enabled
            ConMnuExportSel.Text = .ToolTipText

            MnuExportSel.Enabled = .Enabled
            MnuExportSel.ToolTipText = ""

        End With

        '//Data Dictionary
        With ButDBDictionary
            .Text = ""
            .Image = ConMnuDBDictionary.Image
            .ToolTipText = "Data Dictionary"
            .Enabled = False

            MnuDBDictionary.Enabled = .Enabled
            MnuDBDictionary.Image = ConMnuDBDictionary.Image
            ConMnuDBDictionary.Enabled = .Enabled
        End With

        '//Schema Compare
        With ButSchemaCompare
            .Text = ""
            .Image = MnuSchemaCompare.Image
            .ToolTipText = MnuSchemaCompare.Text
            .Enabled = False

            MnuSchemaCompare.Enabled = .Enabled
        End With

        ' XeL Compare, like Visual Diff and the SQL editing buttons below, starts enabled, unlike
        ' the database-dependent buttons before it.
        With ButXeLCompare
            .Text = ""
            .ToolTipText = "XeL Compare"
            .Image = MnuXeLCompare.Image
            .Enabled = True

            MnuXeLCompare.Enabled = .Enabled
        End With

        '//Data Transfer
        With ButTransfer
            .Text = ""
            .Image = ConMnuTransfer.Image
            .ToolTipText = "Data Transfer"
            .Enabled = False

            MnuTransfer.Enabled = .Enabled
            MnuTransfer.Image = ConMnuTransfer.Image
            ConMnuTransfer.Enabled = .Enabled
        End With

        '//ShowDDL
        With ButShowDDL
            .Text = ""
            .ToolTipText = "View Code"
            .Image = ConMnuShowDDL.Image
            .Enabled = False

            ConMnuShowDDL.Enabled = False
            ConMnuShowDDL.Text = .ToolTipText
        End With


        '//Create Insert Statements
        With ButCreateInsert
            .Text = ""
            .ToolTipText = "Create Insert Statements..."
            .Image = ConMnuCreateInsert.Image
            .Enabled = False

            ConMnuCreateInsert.Enabled = False
            ConMnuCreateInsert.Text = .ToolTipText
        End With


        '//Generate Insert Statement
        With ButGenerateInsert
            .Text = ""
            .ToolTipText = "Generate Insert Statement"
            .Image = ConMnuGenerateInsert.Image
            .Enabled = False

            ConMnuGenerateInsert.Enabled = False
            ConMnuGenerateInsert.Text = .ToolTipText
            ' Generate Insert is hidden together with its context-menu item, yet it is still
            ' inserted into ToolStrip2 and given a Click handler further down.
            .Visible = False
            ConMnuGenerateInsert.Visible = .Visible
        End With
        '//Select From 
        With ButSelectFrom
            .Text = ""
            .ToolTipText = "Select * From..."
            .Image = ConMnuSelectFrom.Image
            .Enabled = False

            ConMnuSelectFrom.Enabled = False
            ConMnuSelectFrom.Text = .ToolTipText
        End With

        '//Select COUNT * From 
        ConMnuSelectCountFrom.Enabled = False
        ' The COUNT(*) and Truncate context-menu items have no toolbar button; they are only
        ' disabled and labeled here.
        ConMnuSelectCountFrom.Text = "Select COUNT(*) From..."
        '//Truncate Table 
        ConMnuTruncateTable.Enabled = False
        ConMnuTruncateTable.Text = "Truncate Table"

        '//Compile
        With ButCompile
            .Text = ""
            .ToolTipText = "Compile..."
            .Image = ConMnuCompile.Image
            .Enabled = False

            ConMnuCompile.Enabled = False
            ConMnuCompile.Text = .ToolTipText
        End With

        '//Execute Procedure
        With ButExecProc
            .Text = ""
            .ToolTipText = "Execute Procedure"
            .Image = ConMnuExecuteProc.Image
            .Enabled = False

            ConMnuExecuteProc.Enabled = False
            ' The context-menu item shows the shorter text "Execute..." rather than copying the
            ' tooltip, unlike the neighboring blocks.
            ConMnuExecuteProc.Text = "Execute..."
        End With

        ConMnuGenAnonBlock.Enabled = False


        '//DB Search
        With ButDBSearch

            .Text = ""
            .ToolTipText = "Database Search"
            .Image = MnuDBSearch.Image
            .Enabled = False

            MnuDBSearch.Enabled = False
        End With

        '//Process Monitor
        With ButProcMon
            .Text = ""
            .ToolTipText = "Process Monitor"
            .Image = MnuProcessMonitor.Image
            .Enabled = False

            MnuProcessMonitor.Enabled = False
        End With

        With ButQueryPlan
            .Text = ""
            .Image = MnuQueryPlan.Image
            .Enabled = False
            ' CheckOnClick lets each click flip Checked; the button starts unchecked, which
            ' matches the "Off" wording set on both the tooltip and the menu text.
            .CheckOnClick = True
            .ToolTipText = "Query Plan - Off"
            MnuQueryPlan.Text = "Query Plan - Off"
            MnuQueryPlan.Enabled = False
        End With

        With ButSQLP
            .Text = ""
            .ToolTipText = "Oracle SQL*PLus"

            ' ButSQLP takes image 0 of ImageList12, so the list must hold at least one image; the
            ' Options menu setup further down reads indices up to 8.
            .Image = ImageList12.Images(0)

            .Enabled = False
        End With

        ''//Autocommit combo
        With CmbCommit

            ' Item order fixes the meaning of the index: 0 is off, 1 is on.
            .Items.Add("Auto Commit Off")
            .Items.Add("Auto Commit On")
            .Width = 120
            .Enabled = False
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' The index is set before CmbCommit_SelectedIndexChanged is attached further down, so
            ' this initial "Auto Commit Off" choice does not reach that handler.
            .SelectedIndex = 0
            .FlatStyle = FlatStyle.Popup
            .Font = New Font("Tahoma", 8.0!, FontStyle.Bold)
            .ForeColor = Color.IndianRed
            .Height = 18
            .BackColor = gAppInfoViewColor

        End With

        With ButVisualDiff

            .Text = ""
            .ToolTipText = "Visual Diff"
            .Image = MnuVisualDiff.Image
            .Enabled = True

            MnuVisualDiff.Enabled = .Enabled

        End With

        '//New SQL window
        With ButAddSQL

            .Text = ""
            .ToolTipText = "New SQL (Ctrl+N)"
            .Image = MnuNewSQL.Image
            .Enabled = True
        End With

        '//Open SQL window
        With ButOpenSQL
            .Text = ""
            .ToolTipText = "Open SQL file"
            .Image = MnuOpenSQL.Image
            .Enabled = True
        End With

        '//Save SQL window
        With ButSaveSQL
            .Text = ""
            .ToolTipText = "Save SQL"
            .Image = MnuSaveSQL.Image
            .Enabled = True
        End With

        '//Print SQL window
        With ButPrint
            .Text = ""
            .ToolTipText = "Print SQL"
            .Image = MnuPrint.Image
            .Enabled = True
        End With

        '//ER  

        With ButER

            .Text = ""
            .ToolTipText = MnuER.Text
            .Image = MnuER.Image
            .Enabled = False

        End With


        '//Color Scheme
        With ButColorScheme

            .Text = ""
            .ToolTipText = "Color Scheme"
            .Image = MnuColorScheme.Image
            .Enabled = True

        End With

        '//File Search

        With ButFileSearch

            .Text = ""
            .ToolTipText = "File Search (Ctrl+F)"
            .Image = MnuFileSearch.Image
            .Enabled = True
            MnuFileSearch.Enabled = True

        End With

        '//Close SQL window
        With ButCloseSQL
            .Text = ""
            .ToolTipText = "Close SQL"
            .Image = MnuCloseSQL.Image
            .Enabled = True
            MnuCloseSQL.Enabled = True
            ' This later assignment is the tooltip that remains, replacing "Close SQL".
            .ToolTipText = "Close Window"
        End With

        '//---------------------------------------------------------

        '//Create a new commbo used in place of the earlier combos on the toolstrip
        With CmbServerNew

            ' Both new combos draw icons from ComboImageList; the placeholder entries added
            ' further down use image indices 0 and 2 of that list.
            .ImageList = ComboImageList
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Width = 200
            .MaxDropDownItems = 25
            .FlatStyle = FlatStyle.Popup
            .BackColor = gAppInfoViewColor

        End With
        With CmbDatabaseNew

            .ImageList = ComboImageList
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Width = 170
            .MaxDropDownItems = 25
            .FlatStyle = FlatStyle.Popup
            .BackColor = gAppInfoViewColor
        End With

        ' ToolStrip1 positions trace as follows: the server host goes in at 8, the item at index 9
        ' is made disabled, bold and without an automatic tooltip, and the database host goes in
        ' at 10. The three fixed inserts at 6, 7 and 8 then push those three down by three places
        ' each, leaving the server host at 11 and the database host at 13, with the
        ' connection-string button, ToolSep10 and the export/import button ahead of them.
        iToolPos = 7

        With ToolStrip1
            '//Appending the Server combo after the Disconnect button 
            iToolPos += 1
            .Items.Insert(iToolPos, New ToolStripControlHost(CmbServerNew))


            '//Adding the Oracle Label for Server and Database Combo
            .Items.Add(gSeparator)
            iToolPos += 1
            ' Index 9 refers to whatever item sits there after gSeparator has been appended to the
            ' end; it is the separator only when the strip held exactly nine items before the Add.
            .Items(iToolPos).Enabled = False
            .Items(iToolPos).Font = New Font(.Items(iToolPos).Font, FontStyle.Bold)
            .Items(iToolPos).AutoToolTip = False


            '//Appending the Database combo after the Server Label
            iToolPos += 1
            .Items.Insert(iToolPos, New ToolStripControlHost(CmbDatabaseNew))


            '//Appending the View Connection String button after the Database combo 
            .Items.Insert(6, ButConnectionString)


            '//Appending a seperator after the Database combo 
            .Items.Insert(7, ToolSep10)

            .Items.Insert(8, ButExportImport)
            iToolPos += 1

        End With
        iToolPos = 0
        '//Clear the items in toolstrip 

        With ToolStrip2

            ' The strip is rebuilt from scratch: an empty placeholder lets ButAddSQL be inserted
            ' at index 1, the placeholder is then removed so ButAddSQL sits at 0, and iToolPos
            ' returns to 1. Each following insert lands at the next index, so the final order is
            ' exactly the order of the statements below, ending with the commit combo.
            .Items.Clear()
            .Items.Add("")
            iToolPos += 1

            '//Inserting the buttons

            .Items.Insert(iToolPos, ButAddSQL)
            .Items.RemoveAt(0)
            iToolPos -= 1
            iToolPos += 1
            .Items.Insert(iToolPos, ButOpenSQL)
            iToolPos += 1
            .Items.Insert(iToolPos, ButSaveSQL)
            iToolPos += 1
            .Items.Insert(iToolPos, ButFileSearch)
            iToolPos += 1
            .Items.Insert(iToolPos, ButColorScheme)
            iToolPos += 1
            .Items.Insert(iToolPos, ButPrint)
            iToolPos += 1
            .Items.Insert(iToolPos, ToolSep8)
            iToolPos += 1
            .Items.Insert(iToolPos, ButRun)
            iToolPos += 1
            .Items.Insert(iToolPos, ButCanRun)
            iToolPos += 1
            .Items.Insert(iToolPos, ToolSep6)
            iToolPos += 1
            .Items.Insert(iToolPos, ButDBSearch)
            iToolPos += 1
            .Items.Insert(iToolPos, ButTransfer)
            iToolPos += 1
            .Items.Insert(iToolPos, ButDBDictionary)
            iToolPos += 1
            .Items.Insert(iToolPos, ButSchemaCompare)
            iToolPos += 1
            .Items.Insert(iToolPos, ButER)
            iToolPos += 1
            .Items.Insert(iToolPos, ButXeLCompare)
            iToolPos += 1
            .Items.Insert(iToolPos, ButVisualDiff)
            iToolPos += 1
            .Items.Insert(iToolPos, ToolSep1)
            iToolPos += 1
            .Items.Insert(iToolPos, ButShowDDL)
            iToolPos += 1
            .Items.Insert(iToolPos, ButCreateInsert)
            iToolPos += 1
            .Items.Insert(iToolPos, ButGenerateInsert)
            iToolPos += 1
            .Items.Insert(iToolPos, ButSelectFrom)
            iToolPos += 1
            .Items.Insert(iToolPos, ButCompile)
            iToolPos += 1
            .Items.Insert(iToolPos, ButExecProc)
            iToolPos += 1
            ' A ToolStripItem has one owner at a time, so any item inserted here that still sat on
            ' another strip moves to ToolStrip2.
            .Items.Insert(iToolPos, ToolStripSeparator1)
            iToolPos += 1
            .Items.Insert(iToolPos, ButProcMon)
            iToolPos += 1
            .Items.Insert(iToolPos, ButQueryPlan)
            iToolPos += 1
            .Items.Insert(iToolPos, ButSQLP)
            iToolPos += 1
            .Items.Insert(iToolPos, ToolSep2)
            iToolPos += 1
            .Items.Insert(iToolPos, CmbCommit)

        End With

        ' The Ref fields are aliases of the new combos, and all later wiring and item setup go
        ' through them; their drop-down lists are wider than the combos themselves, 350 against
        ' 200 pixels for servers and 250 against 170 for databases.
        CmbServerRef = CmbServerNew
        CmbDatabaseRef = CmbDatabaseNew

        CmbServerRef.DropDownWidth = 350
        CmbDatabaseRef.DropDownWidth = 250

        ' Handlers are attached before the placeholder items are added and before index 0 is
        ' selected at the end of this method, so selection changes from then on reach
        ' CmbServerNew_SelectedIndexChanged; both combos and CmbCommit share one DropDownClosed
        ' handler.
        AddHandler CmbServerRef.SelectedIndexChanged, AddressOf CmbServerNew_SelectedIndexChanged
        AddHandler CmbServerRef.DropDownClosed, AddressOf CmbDropDown_DropDownClosed
        AddHandler CmbDatabaseRef.SelectedIndexChanged, AddressOf CmbDatabaseNew_SelectedIndexChanged
        AddHandler CmbDatabaseRef.DropDownClosed, AddressOf CmbDropDown_DropDownClosed

        ' Both combos are hidden here, and nothing later in this handler shows them again.
        CmbServerRef.Visible = False
        CmbDatabaseRef.Visible = False

        ' Each toolbar button is bound to its own click handler only after its position in
        ' ToolStrip2 has been fixed.
        AddHandler ButRun.Click, AddressOf ButRun_Click
        AddHandler ButCanRun.Click, AddressOf ButCanRun_Click

        AddHandler ButShowDDL.Click, AddressOf ButShowDDL_Click
        AddHandler ButTransfer.Click, AddressOf ButTransfer_Click

        AddHandler ButDBDictionary.Click, AddressOf ButDBDictionary_Click
        AddHandler ButSchemaCompare.Click, AddressOf ButSchemaCompare_Click

        AddHandler ButCreateInsert.Click, AddressOf ButCreateInsert_Click
        AddHandler ButGenerateInsert.Click, AddressOf ButGenerateInsert_Click
        AddHandler ButSelectFrom.Click, AddressOf ButSelectFrom_Click
        AddHandler ButCompile.Click, AddressOf ButCompile_Click
        AddHandler ButExecProc.Click, AddressOf ButExecProc_Click


        AddHandler ButDBSearch.Click, AddressOf ButDBSearch_Click
        AddHandler ButProcMon.Click, AddressOf ButProcessMonitor_Click


        AddHandler ButQueryPlan.Click, AddressOf ButQueryPlan_Click
        AddHandler ButSQLP.Click, AddressOf ButSQLP_Click


        AddHandler CmbCommit.SelectedIndexChanged, AddressOf CmbCommit_SelectedIndexChanged
        AddHandler CmbCommit.DropDownClosed, AddressOf CmbDropDown_DropDownClosed

        AddHandler ButXeLCompare.Click, AddressOf ButXeLCompare_Click

        AddHandler ButVisualDiff.Click, AddressOf ButVisualDiff_Click

        ' The editor buttons reuse the main menu handlers, so a toolbar click and the menu command
        ' run the same code; Save and Close go straight to SaveSQLWindow and CloseSQLWindow.
        AddHandler ButAddSQL.Click, AddressOf MnuNewSQL_Click
        AddHandler ButOpenSQL.Click, AddressOf MnuOpenSQL_Click
        AddHandler ButSaveSQL.Click, AddressOf SaveSQLWindow
        AddHandler ButPrint.Click, AddressOf MnuPrint_Click
        AddHandler ButER.Click, AddressOf MnuER_Click
        AddHandler ButColorScheme.Click, AddressOf MnuColorScheme_Click
        AddHandler ButFileSearch.Click, AddressOf ButFileSearch_Click
        AddHandler ButCloseSQL.Click, AddressOf CloseSQLWindow
        AddHandler ButConnectionString.Click, AddressOf MnuViewConnectionString_Click
        AddHandler ButExportImport.Click, AddressOf MnuExportConnections_Click

        ' Refresh, disconnect, drop-temp-tables and remove-connection commands start disabled
        ' wherever they appear, and this handler does not enable them again.
        ConMnuRefresh.Enabled = False
        ConMnuRefresh.Text = "Refresh"
        MnuStrip.ShowItemToolTips = True


        MnuExportSel.Text = "Get"

        MnuDisconnect.Enabled = False
        ButServerDisConnect.Enabled = False

        ConMnuDisconnect.Enabled = False
        MnuDropTempTables.Enabled = False

        ConMnuRemoveCon.Enabled = False
        ButServerRemove.Enabled = False
        MnuRemoveCon.Enabled = False

        '//Adding the DBMS nodes whose branches the user can add/save

        tNode = TVObjects.Nodes.Add("Sybase", "Sybase" + Space(4))
        ' Each DBMS root is added with its name as key and the name plus four spaces as text, in a
        ' bold 9-point font; the tag strings ending in ROOT tell the four roots apart. The root
        ' creation order sets node indices 0 to 3, which the Expand calls and the initial node
        ' selection below use.
        tNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
        tNode.Tag = "SYBASEROOT"
        tNode = TVObjects.Nodes.Add("Oracle", "Oracle" + Space(4))
        tNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
        tNode.Tag = "ORACLEROOT"
        tNode = TVObjects.Nodes.Add("SQLServer", "SQLServer" + Space(4))
        tNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
        tNode.Tag = "SQLROOT"
        tNode = TVObjects.Nodes.Add("IBM DB2", "IBM DB2" + Space(4))
        tNode.NodeFont = New Font("Arial", 9, FontStyle.Bold)
        tNode.Tag = "DB2ROOT"

        gShowNumLabel = False
        ' Line numbers, keyword highlighting, index inclusion, show-code-on-click and result reuse
        ' come from My.Settings, while constraint inclusion is always True at load and the number
        ' label is always off.
        gShowLineNumbers = My.Settings.ShowLineNumber
        mHighlightKeywords = My.Settings.HighlightKeywords

        mIncludeIndexes = My.Settings.IncludeIdx
        ' The single index setting feeds three flags: mIncludeIndexes, mIncludeIDXinTbl and
        ' mIncludeFncIndexes.
        mIncludeIDXinTbl = mIncludeIndexes

        mDDLOnClick = My.Settings.DLLOnClick
        mReuseResults = My.Settings.ReuseResults
        mIncludeConstraints = True
        mIncludeConstraintsinTbl = mIncludeConstraints

        mIncludeFncIndexes = mIncludeIndexes

        ' Both combos are cleared and seeded with one placeholder item each before LoadConnections
        ' runs.
        CmbServerRef.Items.Clear()
        CmbDatabaseRef.Items.Clear()
        CmbServerRef.Items.Add(New ComboBoxIconItem("[No Datasource Selected]", 0))
        CmbDatabaseRef.Items.Add(New ComboBoxIconItem("[No Schema Selected]", 2))
        CmbServerRef.Text = "[No Datasource Selected]"
        CmbDatabaseRef.Text = "[No Schema Selected]"
        StsBarPnl1.Text = "Ready"

        StsBarPnl1.Icon = Nothing


        ' Scrolling is off while LoadConnections fills the tree and is switched back on right
        ' after.
        TVObjects.Scrollable = False

        Call LoadConnections()

        TVObjects.Scrollable = True
        Try

            ' The four Expand calls share a Try with an empty Catch, so if the tree has fewer than
            ' four root nodes, the first missing index stops the remaining expansions silently.
            TVObjects.Nodes(0).Expand()
            TVObjects.Nodes(1).Expand()
            TVObjects.Nodes(2).Expand()
            TVObjects.Nodes(3).Expand()

        Catch Err2

        End Try

        ' Each Clear menu item follows its own saved-connection flag as it stands after
        ' LoadConnections, one flag per DBMS root.
        If gConnSaved = True Then
            MnuClearSybase.Enabled = True
        Else
            MnuClearSybase.Enabled = False
        End If
        If gOraConnSaved = True Then
            MnuClearOracle.Enabled = True
        Else
            MnuClearOracle.Enabled = False
        End If
        If gSQLConnSaved = True Then
            MnuClearSQL.Enabled = True
        Else
            MnuClearSQL.Enabled = False
        End If

        If gDB2ConnSaved = True Then
            MnuClearDB2.Enabled = True
        Else
            MnuClearDB2.Enabled = False
        End If

        ' The Options menu check marks mirror the flags read from settings above, so they have to
        ' be set after those reads.
        If mIncludeIndexes = True Then
            MnuIncludeIndexes.Checked = True
        Else
            MnuIncludeIndexes.Checked = False
        End If

        If mDDLOnClick = True Then

            MnuShowCodeOnClick.Checked = True
        Else

            MnuShowCodeOnClick.Checked = False
        End If


        If mReuseResults = True Then

            MnuReuseResultsWin.Checked = True
        Else

            MnuReuseResultsWin.Checked = False
        End If

        If mHighlightKeywords = True Then

            MnuHighlight.Checked = True
        Else
            MnuHighlight.Checked = False
        End If

        If gShowNumLabel Then

            RTxtExport.Font = gAppSchemeSQLFont
        Else

            RTxtExport.Font = gAppSchemeSQLFont
        End If

        ' Word wrap is off, so long SQL lines in RTxtExport stay on one line.
        RTxtExport.WordWrap = False


        If gShowLineNumbers Then

            MnuShowLineNumber.Checked = True
        Else
            MnuShowLineNumber.Checked = False
        End If

        ' Menu images come from ImageList12 by fixed indices 2 to 8, except the line-number item,
        ' which borrows the COUNT(*) context-menu image.
        MnuShowCodeOnClick.Image = ImageList12.Images(8)
        MnuAddHeaderFooter.Image = ImageList12.Images(7)
        MnuIncludeIndexes.Image = ImageList12.Images(6)
        MnuLogSQL.Image = ImageList12.Images(4)
        MnuReuseResultsWin.Image = ImageList12.Images(5)
        MnuAutomaticUpdate.Image = ImageList12.Images(3)
        MnuShowLineNumber.Image = ConMnuSelectCountFrom.Image
        MnuHighlight.Image = ImageList12.Images(2)

        SetConMnuProcColor()

        ' When gShowNewSQLTab is set, SQLTabCount is reset to -1 and one window is added with the
        ' last argument True before the ordinary window; otherwise only the ordinary window is
        ' added. SelectTab(0) then activates the first page in the control.
        If gShowNewSQLTab = True Then
            SQLTabCount = -1
            AddSQLWindow("", "", False, True)
        End If

        AddSQLWindow("", "", False, False)

        TabDisplayNew.SelectTab(0)

        Call LoadKeywordList() '//Load the Keywords here - only once when the app is launched.
        TVObjects.SelectedNode = TVObjects.Nodes(0) '//We set Sybase node. CmbServerNew.SelectedIndex = 0 will automatically change the selected node.
        ' Index 0 was filled with the no-datasource placeholder right after the Clear above.
        CmbServerRef.SelectedIndex = 0


        ' Every top-level menu, plus MnuExportSel, gets the same three handlers for mouse move,
        ' drop-down close and mouse leave, so those handlers must work out which menu is involved
        ' from the sender.
        AddHandler MnuFile.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuFile.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuFile.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuServer.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuServer.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuServer.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuExportSel.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuExportSel.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuExportSel.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuView.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuView.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuView.MouseLeave, AddressOf Menu_MouseLeave

        ' All twenty View items share MnuViewGeneric_Click, which therefore has to tell them apart
        ' through its sender argument.
        AddHandler MnuVwAllUsers.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwDatabases.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwTables.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwPrimaryKeys.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwForeignKeys.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwUniqueKeys.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwCheckConstraints.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwDefaults.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwRules.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwIndexes.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwTriggers.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwViews.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwProcedures.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwSequences.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwSynonyms.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwFunctions.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwPackages.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwPackageBodies.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwGroups.Click, AddressOf MnuViewGeneric_Click
        AddHandler MnuVwUsers.Click, AddressOf MnuViewGeneric_Click

        AddHandler MnuTools.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuTools.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuTools.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuOptions.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuOptions.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuOptions.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuWindow.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuWindow.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuWindow.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuAbout.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuAbout.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuAbout.MouseLeave, AddressOf Menu_MouseLeave

        AddHandler MnuHelp.MouseMove, AddressOf Menu_MouseMove
        AddHandler MnuHelp.DropDownClosed, AddressOf Menu_DropDownClosed
        AddHandler MnuHelp.MouseLeave, AddressOf Menu_MouseLeave

        If gIsCognizant Then
            MnuLicenseAgreement.Enabled = True
        Else
            MnuLicenseAgreement.Enabled = True
        End If

        ' The About and Properties menu texts are built from gAppProdName, so they change with the
        ' product name.
        MnuAboutTool.Text = "About " & gAppProdName
        MnuAppProperties.Text = gAppProdName & " Properties"


        ' isAppInstalled sets gIsExcelAvailable once at load, and MnuResSaveExcel is enabled only
        ' when it returned True.
        If isAppInstalled(MSApplications.EXCEL) = False Then
            gIsExcelAvailable = False
        Else
            gIsExcelAvailable = True
        End If

        If gIsExcelAvailable Then
            MnuResSaveExcel.Enabled = True
        Else
            MnuResSaveExcel.Enabled = False
        End If

        '//Normally Multiline is showing as Enabled. For DBGet I found this property like DISABLED. So, I'm declaring it's masked here.
        TxtTempBox.Visible = False
        TxtTempBox.Multiline = True

        ' Closing either toolbar's overflow drop-down calls ToolOverFlow_Click.
        AddHandler ToolStrip1.OverflowButton.DropDownClosed, AddressOf ToolOverFlow_Click
        AddHandler ToolStrip2.OverflowButton.DropDownClosed, AddressOf ToolOverFlow_Click
        AddHandler ToolStrip1.EndDrag, AddressOf ToolStrips_EndDrag '// Use this event to add back the group mouse drag features
        AddHandler ToolStrip2.EndDrag, AddressOf ToolStrips_EndDrag '// Use this event to add back the group mouse drag features
        ' Each strip gets its own clsToolStripOverride instance as its renderer.
        ToolStrip1.Renderer = New clsToolStripOverride
        ToolStrip2.Renderer = New clsToolStripOverride

        With MainToolStripContain

            .Width = Me.Width
            ' ToolStrip2 is placed into the top panel before ToolStrip1.
            .TopToolStripPanel.Controls.Add(ToolStrip2)
            .TopToolStripPanel.Controls.Add(ToolStrip1)
            ' The container height is ToolStrip1's height times the number of rows in the top
            ' panel; with a 25-pixel strip and the two strips on two rows this gives 50 pixels.
            .Size = New Size(Me.Width, ToolStrip1.Height * MainToolStripContain.TopToolStripPanel.Rows.Length)
            .Dock = DockStyle.Top
            .Location = New Point(0, 0)

            ' The main scheme color is applied here, after the fallbacks, so an empty setting
            ' shows the default color on these surfaces.
            SCMain.BackColor = gAppSchemeColor
            MnuStrip.BackColor = gAppSchemeColor
            .ContentPanel.BackColor = gAppSchemeColor
            .TopToolStripPanel.BackColor = gAppSchemeColor
            ' Only the top tool strip panel stays visible.
            .LeftToolStripPanelVisible = False
            .RightToolStripPanelVisible = False
            .BottomToolStripPanelVisible = False

        End With

        '//TVobjects border too

        TVObjects.BorderStyle = BorderStyle.None

        '//Left-Aligning the tabcontrol by 2 pixel
        TabDisplayNew.Top = 0
        TabDisplayNew.Left = -2


        ' The MultiLineTab setting overrides the Multiline value set when the tab control was
        ' first configured.
        If My.Settings.MultiLineTab = True Then
            MnuMultiLineTab.Checked = True
            TabDisplayNew.Multiline = True
        Else
            MnuMultiLineTab.Checked = False
            TabDisplayNew.Multiline = False
        End If


        TabDisplayNew.ImageList = ImageList12

        ' The row count is captured right after the multiline choice, so it reflects the current
        ' setting.
        mTabDisplayRowCount = TabDisplayNew.RowCount


        '//Removing the existing gradient scheme from tab and re-setting it
        TabDisplayNew.TabSchBackColor = gAppSchemeColor
        ' Inactive tabs fade from the gradient begin color to the main scheme color; only the
        ' active tab ends in the gradient end color.
        TabDisplayNew.TabSchGradBeginColor = gAppSchemeGradientBeginColor
        TabDisplayNew.TabSchGradEndColor = gAppSchemeColor
        TabDisplayNew.TabSchGradActEndColor = gAppSchemeGradientEndColor

        ' The older TabDisplay control is hidden, while TabDisplayNew is the one placed in the
        ' split container.
        TabDisplay.Visible = False

        ' The column list uses the SQL background and text colors, and its label shares the same
        ' Font object, with the main scheme color as background; the label starts hidden.
        LstColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LstColumns.BackColor = gAppSchemeSQLBackColor
        LstColumns.ForeColor = gAppSchemeTextColor
        LblTableName.Font = LstColumns.Font
        LblTableName.BackColor = gAppSchemeColor
        LblTableName.ForeColor = gAppSchemeTextColor
        LblTableName.Visible = False


        LblOrganizer.Height = 20
        ' The size organizer label is one pixel shorter than the organizer label, 19 against 20,
        ' and shows "<<".
        LblSizeOrganizer.Height = LblOrganizer.Height - 1
        LblSizeOrganizer.Text = "<<"

        With OrganizerSF

            ' OrganizerSF centers text both ways without wrapping; this handler only configures
            ' it.
            .Alignment = System.Drawing.StringAlignment.Center
            .LineAlignment = System.Drawing.StringAlignment.Center

            .FormatFlags = StringFormatFlags.NoWrap

        End With

        ' The About item's image is a bitmap of the form's icon as it stands now, which is the
        ' FormIcon icon when the product-name check at the top matched.
        MnuAboutTool.Image = Icon.ToBitmap

        ' The recent-files list is loaded last, with an empty string as argument.
        LoadRecentFilesListFromConfig("")

    End Sub

End Class
End Namespace
