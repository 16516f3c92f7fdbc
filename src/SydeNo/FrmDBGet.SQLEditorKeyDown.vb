' Handles key presses in the SQL editor box before the box acts on them: a key is let through,
' turned into a command and suppressed, or only noted in shared fields. Fields such as gKeyCode,
' gEnterKey, gUndo and gSQLLastSelectionStart are reset or set on each keystroke. gDoingUndoRedo
' is raised whenever the handler moves the selection itself, so any key arriving meanwhile is
' swallowed at the top. A period scans back to the word before the caret, gathers the statement
' text around it and shows a column list, and Ctrl+Space runs a similar scan for an autocomplete
' list. Ctrl shortcuts cover running, tabs, find, go to line, plain-text paste, undo and redo.
Imports DataTable = System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports System.ComponentModel

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits Form

    'New Display

    Private Sub TxtSQLNew_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try

            ' While an undo, redo or one of the selection scans below is in progress, the key is
            ' suppressed so it cannot reach the box mid-change.
            If gDoingUndoRedo Then
                e.SuppressKeyPress = True
                Exit Sub
            End If

            ' During file loading or execution the handler steps aside without suppressing, so the
            ' box's default handling of the key still applies.
            If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

            ' Escape only hides the find window here; it does not exit, so the rest of the handler
            ' still runs for it.
            If e.KeyCode = Keys.Escape And gFindShown Then
                If FrmFind.Visible Then
                    FrmFind.Visible = False
                End If
            End If

            ' Per-keystroke flags are cleared first, so a flag set by an earlier key never carries
            ' over to this one.
            gUndo = False
            gEnterKey = False
            mRTxtSelection = False

            ' The caret position saved here is where both scans below put the caret back once they
            ' have finished moving the selection.
            gKeyCode = e.KeyCode
            gSQLLastSelectionStart = sender.SelectionStart
            ' With text selected in an editable box, the next key replaces that selection, so the
            ' stored key code is overridden and mRTxtSelection records the case.
            If sender.SelectionLength > 0 AndAlso sender.ReadOnly = False Then
                gKeyCode = 222 'default to " to prevent case change of existing selected text
                mRTxtSelection = True
            End If

            ' Key codes 65 to 90 are A to Z; without Ctrl they leave before SetLineCol, and Shift
            ' or Alt with a letter takes this path too.
            If (e.KeyCode >= 65 And e.KeyCode <= 90) And e.Control = False Then
                'Character...do nothing
                Exit Sub
            End If

            ' Every non-letter key that gets this far passes through SetLineCol before any branch
            ' below is chosen.
            SetLineCol(sender, -1)


            ' Up, Down and Alt leave unsuppressed so the box moves the caret or menu itself.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Menu Then
                Exit Sub
            ElseIf e.KeyCode = Keys.F5 Then
                If sender.ReadOnly = True Then
                    Exit Sub
                End If
                ' F5 runs the query and is suppressed so the box never sees it.
                ButRunClick()
                e.SuppressKeyPress = True
                Exit Sub
            ElseIf e.KeyCode = Keys.Enter And Not e.Control Then
                If sender.ReadOnly = True Then
                    Exit Sub
                End If
                gEnterKey = True
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 Then
                ' F3 and Shift+F3 call the same search with the last argument True and False
                ' respectively; with no stored search text both open the find dialog instead.
                If e.Shift Then
                    If gSearchString.Trim <> "" Then
                        SearchString(sender, False, False)
                    Else
                        ShowFind(False)
                    End If
                Else
                    If gSearchString.Trim <> "" Then
                        SearchString(sender, False, True)
                    Else
                        ShowFind(False)
                    End If
                End If
                e.SuppressKeyPress = True
                Exit Sub
            ElseIf e.KeyCode = Keys.F10 Then
                If sender.ReadOnly = True Then
                    Exit Sub
                End If
                ' F10 recolors the whole text: everything goes to the plain scheme color, keywords
                ' are recolored if highlighting is on, then the caret is put back with no
                ' selection.
                sender.Cursor = Cursors.WaitCursor
                ' The box stays disabled and gUndo stays raised only for the span of the recolor,
                ' and both are reset before the handler returns.
                sender.Enabled = False
                gUndo = True
                sender.SelectAll()
                sender.SelectionColor = gAppSchemeTextColor
                If mHighlightKeywords Then
                    ColorCodeKeywords(sender, False)
                End If
                sender.SelectionStart = gSQLLastSelectionStart
                sender.SelectionLength = 0
                e.SuppressKeyPress = True
                gUndo = False
                sender.Enabled = True
                sender.Focus()
                sender.Cursor = Cursors.Default
                Exit Sub
            ElseIf e.KeyCode = Keys.OemPeriod Then
                If sender.ReadOnly = True Then
                    Exit Sub
                End If
                ' Cleared first, so any text the label has by the time the popup shows was set
                ' during the lookup below.
                LblTableName.Text = ""
                'Check if previous word is a Table name
                Dim TCnt As Integer
                TCnt = 0
                Dim vTxtSQLNew As MyRichTextBox = sender
                ' The full text is captured once because the scan keeps changing the selection
                ' while it reads characters.
                mRTxtOrigCurLine = sender.Text
                Try
                    Dim vSelectionStart As Integer
                    Dim vSelectedText As String
                    vSelectionStart = gSQLLastSelectionStart
                    vSelectedText = ""
                    ' Raising gDoingUndoRedo and disabling the box make any key arriving during
                    ' the scan get suppressed at the top.
                    gDoingUndoRedo = True
                    vTxtSQLNew.Enabled = False
                    ' Walks left from the character before the caret, which is the text as it
                    ' stands before the period is inserted. For text "WHERE o" with the caret at
                    ' 7, index 6 is "o" and index 5 is a space, so the word is Mid(text, 7, 1) =
                    ' "o". Index 0 is never examined.
                    For TCnt = vSelectionStart - 1 To 1 Step -1
                        vSelectedText = Strings.Mid(mRTxtOrigCurLine, TCnt + 1, 1)
                        Select Case vSelectedText
                            ' A delimiter ends the word; the word is the characters strictly
                            ' between the delimiter and the caret.
                            Case " ", vbLf, vbTab, "*", "+", "-", "\", "/", "(", ")", ","
                                'space, etc...end of table
                                vSelectedText = Strings.Mid(mRTxtOrigCurLine, TCnt + 2, (vSelectionStart - TCnt - 1)).Trim
                                Exit For
                            Case Else

                                vTxtSQLNew.SelectionStart = TCnt
                                vTxtSQLNew.SelectionLength = 1

                                ' Each word character is selected so its color can be read; any
                                ' color other than plain text or keyword ends the handler without
                                ' a popup.
                                If vTxtSQLNew.SelectionColor <> gAppSchemeKeywordsColor And vTxtSQLNew.SelectionColor <> gAppSchemeTextColor Then
                                    'exit loop
                                    vTxtSQLNew.SelectionStart = vSelectionStart
                                    vTxtSQLNew.SelectionLength = 0
                                    vTxtSQLNew.Enabled = True
                                    gDoingUndoRedo = False
                                    gRTxtTyping = True
                                    sender.Focus()
                                    gRTxtTyping = False
                                    Exit Sub
                                End If


                                Continue For
                        End Select
                    Next
                    ' Caret, enabled state and the flag are restored before the lookup whichever
                    ' way the loop ended.
                    vTxtSQLNew.SelectionStart = vSelectionStart
                    vTxtSQLNew.SelectionLength = 0
                    vTxtSQLNew.Enabled = True
                    gDoingUndoRedo = False

                    ' Mid with the string's length as start yields its last character, so a word
                    ' ending in a period skips the lookup; an empty word gives start 0, which
                    ' Strings.Mid rejects, and that case ends in the Catch below.
                    If Strings.Mid(vSelectedText.Trim, vSelectedText.Trim.Length) <> "." Then
                        If vSelectedText.Trim <> "" Then

                            Try
                                Dim vSQL As String = ""
                                Dim vSQL2 As String = ""
                                Dim InPos As Integer = 0
                                Dim UpdtPos As Integer = 0
                                Dim DelPos As Integer = 0
                                Dim FrmPos As Integer = 0

                                'Beginning of full SQL
                                vSQL = Strings.Mid(vTxtSQLNew.Text, 1, vSelectionStart)
                                InPos = vSQL.ToLower.LastIndexOf("select")
                                If InPos > -1 Then
                                    InPos += "select".Length
                                End If
                                UpdtPos = vSQL.ToLower.LastIndexOf("update")
                                If UpdtPos > -1 Then

                                    UpdtPos += "update".Length
                                End If
                                DelPos = vSQL.ToLower.LastIndexOf("delete")
                                If DelPos > -1 Then
                                    DelPos += "delete".Length
                                End If
                                FrmPos = vSQL.ToLower.LastIndexOf("from")
                                If FrmPos > -1 Then
                                    FrmPos += "from".Length
                                End If
                                ' The largest end position wins, giving the keyword closest to the
                                ' caret; when none is found all stay -1 and vSQL becomes empty.
                                If UpdtPos > InPos Then
                                    InPos = UpdtPos
                                End If
                                If DelPos > InPos Then
                                    InPos = DelPos
                                End If
                                If FrmPos > InPos Then
                                    InPos = FrmPos
                                End If
                                If InPos > 0 Then
                                    vSQL = vSQL.Substring(InPos).Trim
                                Else
                                    vSQL = ""
                                End If
                                ' Text after the caret is searched forward for the same four words
                                ' instead, and the earliest end position is kept.
                                vSQL2 = Strings.Mid(vTxtSQLNew.Text, vSelectionStart + 1).Trim

                                InPos = vSQL2.ToLower.IndexOf("select")
                                If InPos > -1 Then
                                    InPos += "select".Length
                                End If
                                UpdtPos = vSQL2.ToLower.IndexOf("update")
                                If UpdtPos > -1 Then
                                    UpdtPos += "update".Length
                                End If
                                DelPos = vSQL2.ToLower.IndexOf("delete")
                                If DelPos > -1 Then
                                    DelPos += "delete".Length
                                End If
                                FrmPos = vSQL2.ToLower.IndexOf("from")
                                If FrmPos > -1 Then
                                    FrmPos += "from".Length
                                End If
                                ' The InPos < 0 arm lets the first keyword actually found replace
                                ' a missing one. For " Id FROM Orders o" after the caret, the
                                ' trimmed text has "from" ending at 7, so vSQL2 becomes "Orders
                                ' o".
                                If (UpdtPos < InPos And UpdtPos > -1) Or InPos < 0 Then
                                    InPos = UpdtPos
                                End If
                                If (DelPos < InPos And DelPos > -1) Or InPos < 0 Then
                                    InPos = DelPos
                                End If
                                If (FrmPos < InPos And FrmPos > -1) Or InPos < 0 Then
                                    InPos = FrmPos
                                End If
                                If InPos > 0 Then
                                    vSQL2 = vSQL2.Substring(InPos).Trim
                                Else
                                    vSQL2 = ""
                                End If

                                ' The word is passed together with the statement text found before
                                ' and after the caret.
                                LoadListColumns(vSelectedText, False, vSQL, vSQL2)

                            Catch ex As Exception
                                'Moving... just..continue
                            End Try

                            ' The list is shown only if the lookup filled it, placed relative to
                            ' the caret's pixel position in the current tab.
                            If LstColumns.Items.Count > 0 Then
                                LstColumns.Parent = TabDisplayNew.SelectedTab
                                LblTableName.Parent = LstColumns.Parent
                                Dim vPt As Point = sender.GetPositionFromCharIndex(gSQLLastSelectionStart)
                                LstColumns.Top = vPt.Y + 19
                                LstColumns.Left = vPt.X + 56
                                LstColumns.Visible = True
                                LstColumns.BringToFront()
                                LstColumns.SelectedIndex = 0
                                gShowListColumns = True
                                ' The table label sits under the list at the same width, but only
                                ' when the lookup set its text.
                                If LblTableName.Text <> "" Then
                                    LblTableName.Visible = True
                                    LblTableName.Top = LstColumns.Top + LstColumns.Height - 1
                                    LblTableName.Left = LstColumns.Left
                                    LblTableName.Width = LstColumns.Width
                                    LblTableName.BringToFront()
                                End If
                            Else
                                ' Every path that hands focus back wraps Focus in gRTxtTyping True
                                ' and False.
                                gRTxtTyping = True
                                sender.Focus()
                                gRTxtTyping = False
                            End If
                            ' The period key is never suppressed, so the box still inserts it
                            ' after this handler returns.
                            Exit Sub
                        End If
                    Else
                        gRTxtTyping = True
                        sender.Focus()
                        gRTxtTyping = False
                    End If


                Catch ex As Exception
                    ' Failures restore the enabled state and the flag; without this the box would
                    ' stay disabled and every later key would be suppressed.
                    vTxtSQLNew.Enabled = True
                    gDoingUndoRedo = False
                    gRTxtTyping = True
                    sender.Focus()
                    gRTxtTyping = False
                Finally

                End Try
            ElseIf e.Control Then
                Select Case e.KeyCode
                    ' Ctrl+Enter and Ctrl+E both run the query, suppressed unless the box is
                    ' read-only.
                    Case Keys.Enter, Keys.E
                        If sender.ReadOnly = True Then
                            Exit Sub
                        End If


                        ButRunClick()
                        e.SuppressKeyPress = True

                    Case Keys.N
                        ' The tab, find and go-to-line shortcuts are left unsuppressed.
                        If gSQLFileLoading = False And gSQLExecuting = False Then
                            AddSQLWindow("", "", False, False)
                        End If
                    Case Keys.W
                        If gSQLFileLoading = False And gSQLExecuting = False Then
                            CloseSQLTab()
                        End If
                    Case Keys.F
                        If gSQLFileLoading = False And gSQLExecuting = False Then
                            ShowFind(False)
                        End If
                    Case Keys.G
                        If gSQLFileLoading = False And gSQLExecuting = False Then
                            GoToLineNumber(False)
                        End If
                    Case Keys.V
                        If sender.ReadOnly = True Then
                            Exit Sub
                        End If

                        ' The clipboard is pasted into the hidden RTxtExport box so rich, text or
                        ' HTML content is reduced to its plain text.
                        Dim TxtExport1 As DataObject = Clipboard.GetDataObject

                        If TxtExport1.GetDataPresent(DataFormats.Rtf) Or TxtExport1.GetDataPresent(DataFormats.Text) Or TxtExport1.GetDataPresent(DataFormats.Html) Then

                            RTxtExport.Clear()
                            RTxtExport.Paste()

                            Clipboard_Str = RTxtExport.Text
                            ' under Mono the RTF of the editor's own Copy or Cut ends with a paragraph mark the text did not have
                            If Clipboard_Str = Clipboard.GetText & vbLf Then Clipboard_Str = Clipboard.GetText

                            ' An empty result suppresses the key, so nothing is pasted.
                            If Clipboard_Str = "" Then
                                e.SuppressKeyPress = True
                                Exit Sub
                            End If

                            ' The clipboard is replaced with the plain text, and the key is left
                            ' unsuppressed so the box's own Ctrl+V handling follows with that
                            ' content.
                            Clipboard.SetData(DataFormats.Text, Clipboard_Str)

                            gRTxtPasteText = Clipboard_Str

                            gRTxtPaste = True
                            gUndo = True

                            ' The insertion color is set to plain text so pasted text does not
                            ' take on the color at the caret.
                            sender.SelectionColor = gAppSchemeTextColor
                            gRTxtPaste = True
                            gUndo = False
                            gLastCharCount = sender.GetFirstCharIndexFromLine_RTxt(sender.SelectionStart)
                        Else
                            ' Clipboard content in none of the three formats is not pasted.
                            e.SuppressKeyPress = True
                            Exit Sub
                        End If

                    Case Keys.Y
                        If sender.ReadOnly = True Then
                            Exit Sub
                        End If
                        ' Redo and Undo go through the form's own routines and the key is
                        ' suppressed, so the box's built-in Ctrl+Y or Ctrl+Z does not also act;
                        ' gDoingUndoRedo makes keys arriving meanwhile suppressed too.
                        e.SuppressKeyPress = True
                        gUndo = True
                        gDoingUndoRedo = True
                        RedoRTxt(sender)
                        sender.Parent.Refresh()
                        gDoingUndoRedo = False
                        gUndo = False
                    Case Keys.Z
                        If sender.ReadOnly = True Then
                            Exit Sub
                        End If
                        e.SuppressKeyPress = True
                        gUndo = True
                        gDoingUndoRedo = True

                        UndoRTxt(sender)
                        sender.Parent.Refresh()

                        gDoingUndoRedo = False
                        gUndo = False
                    Case Keys.Space
                        LblTableName.Text = ""
                        ' Ctrl+Space is suppressed before the read-only check, so a space is never
                        ' inserted by this shortcut.
                        e.SuppressKeyPress = True
                        If sender.ReadOnly = True Then
                            Exit Sub
                        End If
                        'Try short cut Autocomplete
                        Dim TCnt As Integer
                        TCnt = 0
                        Dim vTxtSQLNew As MyRichTextBox = sender
                        Try
                            Dim vSelectionStart As Integer
                            Dim vSelectedText As String
                            vSelectionStart = gSQLLastSelectionStart
                            vSelectedText = ""
                            gDoingUndoRedo = True
                            vTxtSQLNew.Enabled = False
                            ' Unlike the period scan, this walk reaches index 0, treats reaching
                            ' it as the end of the word, and does not stop at a comma.
                            For TCnt = vSelectionStart - 1 To 0 Step -1
                                vSelectedText = Strings.Mid(vTxtSQLNew.Text, TCnt + 1, 1)
                                If TCnt = 0 Or vSelectedText = " " Or vSelectedText = vbLf Or vSelectedText = vbTab Or vSelectedText = "*" Or vSelectedText = "+" Or vSelectedText = "-" Or vSelectedText = "\" Or vSelectedText = "/" Or vSelectedText = "(" Or vSelectedText = ")" Then
                                    ' The extracted word includes the delimiter itself: for
                                    ' "SELECT cu" with the caret at 9, the space at index 6 gives
                                    ' Mid(text, 7, 3) = " cu"; when the scan reaches index 0, the
                                    ' word runs from the first character of the text.
                                    vSelectedText = Strings.Mid(vTxtSQLNew.Text, TCnt + 1, (vSelectionStart - TCnt))
                                    Exit For
                                Else
                                    vTxtSQLNew.SelectionStart = TCnt
                                    vTxtSQLNew.SelectionLength = 1
                                    'Check for keywords color or normal color to end autocomplete word search, if found.
                                    If vTxtSQLNew.SelectionColor <> gAppSchemeTextColor And vTxtSQLNew.SelectionColor <> gAppSchemeKeywordsColor Then
                                        'exit loop
                                        vTxtSQLNew.SelectionStart = vSelectionStart
                                        vTxtSQLNew.SelectionLength = 0
                                        vTxtSQLNew.Enabled = True
                                        gDoingUndoRedo = False
                                        gRTxtTyping = True
                                        sender.Focus()
                                        gRTxtTyping = False
                                        Exit Sub
                                    End If
                                    Continue For
                                End If
                            Next
                            vTxtSQLNew.SelectionStart = vSelectionStart
                            vTxtSQLNew.SelectionLength = 0
                            vTxtSQLNew.Enabled = True
                            gDoingUndoRedo = False

                            ' The same last-character test as the period branch; an empty word
                            ' likewise ends in the Catch.
                            If Strings.Mid(vSelectedText.Trim, vSelectedText.Trim.Length) <> "." Then
                                If vSelectedText.Trim <> "" Then
                                    ' The word goes to LoadAutoCompleteList untrimmed, with any
                                    ' leading delimiter.
                                    LoadAutoCompleteList(vSelectedText)
                                    If LstColumns.Items.Count > 0 Then
                                        LstColumns.Parent = TabDisplayNew.SelectedTab
                                        Dim vPt As Point = sender.GetPositionFromCharIndex(gSQLLastSelectionStart)
                                        LstColumns.Top = vPt.Y + 20
                                        LstColumns.Left = vPt.X + 51
                                        LstColumns.Visible = True
                                        LstColumns.BringToFront()
                                        LstColumns.SelectedIndex = 0
                                        gShowListColumns = True
                                        ' The text-changed handler is invoked directly after the
                                        ' list is shown, and mAutoCompleteSelection is set only
                                        ' after it returns.
                                        TxtSQLNew_TextChanged(sender, Nothing)
                                        mAutoCompleteSelection = True
                                    Else
                                        gRTxtTyping = True
                                        sender.Focus()
                                        gRTxtTyping = False
                                    End If
                                End If

                            Else
                                gRTxtTyping = True
                                sender.Focus()
                                gRTxtTyping = False
                            End If
                        Catch ex As Exception
                            ' Same recovery as the period branch, so a failure never leaves the
                            ' box disabled or the flag raised.
                            vTxtSQLNew.Enabled = True
                            gDoingUndoRedo = False
                            gRTxtTyping = True
                            sender.Focus()
                            gRTxtTyping = False
                        Finally

                        End Try
                End Select
            End If


        Catch ex As Exception
            'my error
        End Try
    End Sub


End Class
End Namespace
