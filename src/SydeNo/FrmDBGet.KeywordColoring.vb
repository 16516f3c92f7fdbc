Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills LstKeywords with a mixed Oracle and SQL Server word list (nvl, to_char and sysdate
    ''' next to getdate, isnull and raiserror). Every entry is lowercase apart from Xml. Items.Add
    ''' appends without checking, so calling this a second time puts every word in the list twice.
    ''' </summary>
    Private Sub LoadKeywordList()
        Dim i As Integer
        i = 0

        With LstKeywords
            .Items.Add("global")
            .Items.Add("next")
            .Items.Add("datediff")
            .Items.Add("dateadd")
            .Items.Add("image")
            .Items.Add("character")
            .Items.Add("control")
            .Items.Add("limited")
            .Items.Add("unlimited")
            .Items.Add("library")
            .Items.Add("columns")
            .Items.Add("unused")
            .Items.Add("used")
            .Items.Add("decode")
            .Items.Add("sys_refcursor")
            .Items.Add("binary_integer")

            .Items.Add("rename")
            .Items.Add("call")
            .Items.Add("admin")
            .Items.Add("option")
            .Items.Add("scan")
            .Items.Add("def")
            .Items.Add("define")
            .Items.Add("real")
            .Items.Add("getdate")
            .Items.Add("instr")
            .Items.Add("dictionary")
            .Items.Add("password")
            .Items.Add("user")
            .Items.Add("temporary")
            .Items.Add("temp")
            .Items.Add("account")
            .Items.Add("unlock")
            .Items.Add("lock")
            .Items.Add("expire")
            .Items.Add("all")
            .Items.Add("identified")
            .Items.Add("role")
            .Items.Add("debug")
            .Items.Add("any")
            .Items.Add("role_id")
            .Items.Add("user_id")
            .Items.Add("spool")
            .Items.Add("echo")
            .Items.Add("session")
            .Items.Add("forall")
            .Items.Add("showplan")
            .Items.Add("showplan_all")
            .Items.Add("showplan_text")
            .Items.Add("statistics")
            .Items.Add("io")
            .Items.Add("profile")
            .Items.Add("Xml")
            .Items.Add("time")
            .Items.Add("noexec")
            .Items.Add("connect")
            .Items.Add("lpad")
            .Items.Add("rpad")
            .Items.Add("start")
            .Items.Add("explain")
            .Items.Add("plan")
            .Items.Add("cast")
            .Items.Add("between")
            .Items.Add("chr")
            .Items.Add("column")
            .Items.Add("type")
            .Items.Add("count")
            .Items.Add("binary")
            .Items.Add("byte")
            .Items.Add("guest")

            .Items.Add("sysdate")
            .Items.Add("returns")
            .Items.Add("ansi_nulls")
            .Items.Add("quoted_identifier")
            .Items.Add("replication")
            .Items.Add("nocheck")
            .Items.Add("fillfactor")
            .Items.Add("decimal")
            .Items.Add("identity")
            .Items.Add("setuser")
            .Items.Add("rule")
            .Items.Add("asc")
            .Items.Add("desc")


            .Items.Add("table")
            .Items.Add("procedure")
            .Items.Add("proc")
            .Items.Add("constraint")
            .Items.Add("package")
            .Items.Add("body")
            .Items.Add("function")
            .Items.Add("trigger")
            .Items.Add("select")
            .Items.Add("view")
            .Items.Add("into")
            .Items.Add("join")
            .Items.Add("distinct")
            .Items.Add("from")
            .Items.Add("where")
            .Items.Add("group")
            .Items.Add("having")
            .Items.Add("like")
            .Items.Add("order")
            .Items.Add("else")
            .Items.Add("create")
            .Items.Add("drop")
            .Items.Add("index")
            .Items.Add("replace")
            .Items.Add("on")
            .Items.Add("off")
            .Items.Add("by")
            .Items.Add("is")
            .Items.Add("cursor")
            .Items.Add("deallocate")
            .Items.Add("to")
            .Items.Add("or")
            .Items.Add("as")
            .Items.Add("in")
            .Items.Add("out")
            .Items.Add("go")
            .Items.Add("use")
            .Items.Add("grant")
            .Items.Add("deny")
            .Items.Add("revoke")
            .Items.Add("delete")
            .Items.Add("insert")
            .Items.Add("update")
            .Items.Add("fetch")
            .Items.Add("begin")
            .Items.Add("others")
            .Items.Add("end")
            .Items.Add("not")
            .Items.Add("tablespace")
            .Items.Add("space")
            .Items.Add("collate")
            .Items.Add("before")
            .Items.Add("for")
            .Items.Add("each")
            .Items.Add("row")
            .Items.Add("check")
            .Items.Add("referencing")
            .Items.Add("sequence")
            .Items.Add("synonym")
            .Items.Add("alias")
            .Items.Add("declare")
            .Items.Add("new")
            .Items.Add("old")
            .Items.Add("return")
            .Items.Add("after")
            .Items.Add("ref")
            .Items.Add("exception")
            .Items.Add("loop")
            .Items.Add("immediate")
            .Items.Add("rollback")
            .Items.Add("commit")
            .Items.Add("tran")
            .Items.Add("transaction")
            .Items.Add("public")
            .Items.Add("when")
            .Items.Add("alter")
            .Items.Add("add")
            .Items.Add("primary")
            .Items.Add("key")
            .Items.Add("modify")
            .Items.Add("using")
            .Items.Add("foreign")
            .Items.Add("references")
            .Items.Add("outer")
            .Items.Add("inner")
            .Items.Add("left")
            .Items.Add("right")
            .Items.Add("upper")
            .Items.Add("lower")
            .Items.Add("values")
            .Items.Add("exists")
            .Items.Add("then")
            .Items.Add("close")
            .Items.Add("if")
            .Items.Add("and")
            .Items.Add("open")
            .Items.Add("sum")
            .Items.Add("rowid")
            .Items.Add("set")
            .Items.Add("max")
            .Items.Add("min")
            .Items.Add("avg")
            .Items.Add("exit")
            .Items.Add("null")
            .Items.Add("default")
            .Items.Add("rowcount")
            .Items.Add("with")
            .Items.Add("varchar")
            .Items.Add("char")
            .Items.Add("nchar")
            .Items.Add("int")
            .Items.Add("smallint")
            .Items.Add("integer")
            .Items.Add("money")
            .Items.Add("sysname")
            .Items.Add("varbinary")
            .Items.Add("nvarchar")
            .Items.Add("bit")
            .Items.Add("tinyint")
            .Items.Add("bigint")
            .Items.Add("datetime")
            .Items.Add("date")
            .Items.Add("float")
            .Items.Add("smalldatetime")
            .Items.Add("numeric")
            .Items.Add("number")
            .Items.Add("long")
            .Items.Add("binary_double")
            .Items.Add("double")
            .Items.Add("binary_float")
            .Items.Add("blob")
            .Items.Add("clob")
            .Items.Add("nonclustered")
            .Items.Add("clustered")
            .Items.Add("trunc")
            .Items.Add("truncate")
            .Items.Add("while")
            .Items.Add("substr")
            .Items.Add("charindex")
            .Items.Add("substring")
            .Items.Add("length")
            .Items.Add("len")
            .Items.Add("goto")
            .Items.Add("raiserror")
            .Items.Add("elsif")
            .Items.Add("union")
            .Items.Add("unique")
            .Items.Add("ltrim")
            .Items.Add("rtrim")
            .Items.Add("to_char")
            .Items.Add("to_date")
            .Items.Add("rawtohex")
            .Items.Add("to_number")
            .Items.Add("trim")
            .Items.Add("convert")
            .Items.Add("isnull")
            .Items.Add("nvl")
            .Items.Add("input")
            .Items.Add("output")
            .Items.Add("execute")
            .Items.Add("exec")
            .Items.Add("case")
            .Items.Add("abs")

            .Items.Add("print")

            .Items.Add("text")
            .Items.Add("timestamp")
            .Items.Add("object_id")

            ' Setting Sorted after all the Adds sorts the whole list at once, so the order written
            ' above has no effect on the result; items added later are also placed in sorted
            ' position.
            .Sorted = True
        End With
    End Sub
    ''' <summary>
    ''' Builds one rich-edit character-format record per category (search background, keywords,
    ''' single-line comment, multi-line comment, single- and double-quoted text) from the gAppScheme
    ''' colors. Each record is copied into its own block of COM task memory, and the pointer is kept
    ''' in the matching Ptr field. The pointers hold a snapshot: a later change to a gAppScheme
    ''' color or to the managed structure reaches them only if this runs again.
    ''' </summary>
    Private Sub SetSQLTextColorScheme()
        ' cbSize must equal the marshalled size of the record so the rich edit control can tell
        ' which format structure it receives.
        mRTXTStructYellow.cbSize = Marshal.SizeOf(mRTXTStructYellow)
        ' &H4000000 is the CFM_BACKCOLOR mask bit, so only crBackColor is taken from this record
        ' and the text color is left alone.
        mRTXTStructYellow.dwMask = &H4000000
        mRTXTStructYellow.crBackColor = ColorTranslator.ToOle(gAppSchemeSearchTextColor)
        ' AllocCoTaskMem memory is unmanaged and is not reclaimed by the garbage collector;
        ' StructureToPtr copies the field values as they are at this moment into it.
        mRTXTStructYellowPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructYellow))
        Marshal.StructureToPtr(mRTXTStructYellow, mRTXTStructYellowPtr, True)

        mRTXTStructBlue.cbSize = Marshal.SizeOf(mRTXTStructBlue)
        ' &H40000000 is CFM_COLOR, so only crTextColor takes effect; dwEffects 0 keeps
        ' CFE_AUTOCOLOR clear so the given color is used rather than the system text color.
        mRTXTStructBlue.dwMask = &H40000000
        mRTXTStructBlue.dwEffects = 0
        mRTXTStructBlue.crTextColor = ColorTranslator.ToOle(gAppSchemeKeywordsColor)
        mRTXTStructBluePtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructBlue))
        Marshal.StructureToPtr(mRTXTStructBlue, mRTXTStructBluePtr, True)

        ' The records from here on repeat the keyword setup and differ only in the scheme color
        ' they carry and the pointer they fill.
        mRTXTStructLCGreen.cbSize = Marshal.SizeOf(mRTXTStructLCGreen)
        mRTXTStructLCGreen.dwMask = &H40000000
        mRTXTStructLCGreen.dwEffects = 0
        mRTXTStructLCGreen.crTextColor = ColorTranslator.ToOle(gAppSchemeSingleLineColor)
        mRTXTStructLCGreenPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructLCGreen))
        Marshal.StructureToPtr(mRTXTStructLCGreen, mRTXTStructLCGreenPtr, True)

        mRTXTStructMCGreen.cbSize = Marshal.SizeOf(mRTXTStructMCGreen)
        mRTXTStructMCGreen.dwMask = &H40000000
        mRTXTStructMCGreen.dwEffects = 0
        mRTXTStructMCGreen.crTextColor = ColorTranslator.ToOle(gAppSchemeMultiLineColor)
        mRTXTStructMCGreenPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructMCGreen))
        Marshal.StructureToPtr(mRTXTStructMCGreen, mRTXTStructMCGreenPtr, True)

        mRTXTStructSQRed.cbSize = Marshal.SizeOf(mRTXTStructSQRed)
        mRTXTStructSQRed.dwMask = &H40000000
        mRTXTStructSQRed.dwEffects = 0
        mRTXTStructSQRed.crTextColor = ColorTranslator.ToOle(gAppSchemeSingleQuoteColor)
        mRTXTStructSQRedPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructSQRed))
        Marshal.StructureToPtr(mRTXTStructSQRed, mRTXTStructSQRedPtr, True)

        mRTXTStructDQRed.cbSize = Marshal.SizeOf(mRTXTStructDQRed)
        mRTXTStructDQRed.dwMask = &H40000000
        mRTXTStructDQRed.dwEffects = 0
        mRTXTStructDQRed.crTextColor = ColorTranslator.ToOle(gAppSchemeDoubleQuoteColor)
        mRTXTStructDQRedPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mRTXTStructDQRed))
        Marshal.StructureToPtr(mRTXTStructDQRed, mRTXTStructDQRedPtr, True)

    End Sub
    ''' <summary>
    ''' pSel False repaints the entire text; pSel True hands off to HighlightSectionsWrapper, which
    ''' repaints only the region touched by the last edit or paste.
    ''' </summary>
    Public Sub ColorCodeKeywords(ByRef RTxt As MyRichTextBox, Optional ByVal pSel As Boolean = False)
        If Not pSel Then
            RTxt.Enabled = False 'Improve the performance for 1500 lines of avg.

            ' Every character is first reset to gAppSchemeTextColor so colors left from earlier
            ' text cannot survive, then HighlightSections paints from offset 0 starting in DEFAULT
            ' state.
            RTxt.SelectAll()
            RTxt.SelectionColor = gAppSchemeTextColor

            HighlightSections(RTxt, RTxt.Text, 0, RTxt.Text.Length, CHARACTERTYPE.DEFAULT)

            RTxt.Enabled = True 'Improve the performance for 1500 lines of avg.

            ' SelectAll left the whole text selected, so the caret is put back: at
            ' gSQLLastSelectionStart after a paste, otherwise at the top, with an empty selection
            ' either way.
            If gRTxtPaste Then
                RTxt.SelectionStart = gSQLLastSelectionStart
                RTxt.SelectionLength = 0
            Else
                RTxt.SelectionStart = 0
                RTxt.SelectionLength = 0
            End If

            RTxt.Focus()
        Else
            HighlightSectionsWrapper(RTxt, pSel)
        End If
    End Sub
    ''' <summary>
    ''' Recolors only what the last edit affects: the caret's line, or for a paste the lines
    ''' covering the pasted text. It reads the state carried in from earlier text off the colors
    ''' already on screen and repaints the region. It then checks the next line's colors to decide
    ''' whether everything after must be repainted too, as when an edit opens a quote or a
    ''' multi-line comment.
    ''' </summary>
    Private Sub HighlightSectionsWrapper(ByRef RTxt As MyRichTextBox, Optional ByVal pSel As Boolean = False)
        Dim lSelStart As Integer
        With RTxt
            ' From here on a runtime error jumps to err_Renamed, so errors also run the cleanup
            ' that re-enables the control, restores the caret and clears gDoingUndoRedo.
            On Error GoTo err_Renamed
            ' gDoingUndoRedo stays True while selections and colors are changed below and is
            ' cleared only in the exit block.
            modDBGet_SubMain.gDoingUndoRedo = True
            lSelStart = .SelectionStart

            ' These state fields live on the form, so they are reset on every call to keep values
            ' from an earlier edit out of the comparisons below.
            mRTXTNextCharType = CHARACTERTYPE.DEFAULT
            mRTXTPrevCharType = CHARACTERTYPE.DEFAULT
            mRTXTCurCharType = CHARACTERTYPE.DEFAULT

            mRTxtEnterKeyWithMultiComment = False
            If Not gRTxtPaste Then

                ' For typed edits the region is one line: mRTxtCurLine is the caret's line and
                ' mRTxtCurLineResetLength its length, so only that line is cleared and repainted.
                mRTxtCurSelStart = RTxt.GetFirstCharIndexFromLine_RTxt(lSelStart)
                mRTxtCurLine = .Lines(.GetLineFromCharIndex_RTxT(lSelStart)).ToString
                mRTxtCurLineResetLength = mRTxtCurLine.Length
            Else
                ' Errors in the paste-range lookups below are skipped instead of jumping to
                ' err_Renamed; the jump handler is restored once the range is known.
                On Error Resume Next
                mRTxtCurLineResetLength = gSQLLastSelectionStart + (gRTxtPasteText.Length - 1)
                mRTxtCurSelStart = .GetFirstCharIndexFromLine_RTxt(gSQLLastSelectionStart)

                ' The region ends at the end of the line holding the last pasted character, index
                ' gSQLLastSelectionStart + length - 1. For 5 characters pasted at 10 that is index
                ' 14; if its line starts at 12 and is 8 long, the end is 20, and with
                ' mRTxtCurSelStart at 8 the length becomes 20 - 8 = 12.
                mRTxtCurLineResetLength = (RTxt.GetFirstCharIndexFromLine_RTxt(gSQLLastSelectionStart + (gRTxtPasteText.Length - 1)) + .Lines(.GetLineFromCharIndex_RTxT(gSQLLastSelectionStart + (gRTxtPasteText.Length - 1))).Length)
                mRTxtCurLineResetLength = mRTxtCurLineResetLength - mRTxtCurSelStart
                On Error GoTo err_Renamed
                ' Mid is 1-based, hence the +1 when reading from the 0-based mRTxtCurSelStart.
                mRTxtCurLine = Mid(.Text, mRTxtCurSelStart + 1, mRTxtCurLineResetLength)
            End If

            .Enabled = False 'Improve the performance for 1500 lines of avg.

            If gEnterKey Then
                If Mid(mRTxtCurLine, 1, 1) = "*" Then
                    If mRTxtCurSelStart > 1 Then
                        mRTxtCurSelStartTmp = .GetFirstCharIndexFromLine_RTxt(.GetFirstCharIndexFromLine_RTxt(lSelStart) - 1)

                        mRTxtCurLineTmp = RTxt.Lines(.GetLineFromCharIndex_RTxT(mRTxtCurSelStartTmp)).ToString
                        If mRTxtCurLineTmp.Length > 0 AndAlso Mid(mRTxtCurLineTmp, mRTxtCurLineTmp.Length, 1) = "/" Then
                            mRTxtCurSelStart = mRTxtCurSelStartTmp
                            mRTxtCurLine = mRTxtCurLineTmp
                            mRTxtEnterKeyWithMultiComment = True
                        End If
                    End If
                End If
            End If

            ' At position 0 nothing precedes the region and the state stays DEFAULT; otherwise it
            ' is read back from the colors already painted before it.
            If mRTxtCurSelStart > 0 Then
                mRTXTPrevCharType = GetHighlightSectionPrevLineCharFromColor(RTxt, mRTxtCurSelStart - 1)
            End If

            ' mRTXTCurCharType is what GetHighlightSectionsNextCharType derives from
            ' mRTxtCurLineKeyPreview and the incoming state; it is compared below with
            ' mRTXTNextCharType to see whether the state leaving the region changed.
            mRTXTCurCharType = GetHighlightSectionsNextCharType(mRTxtCurLineKeyPreview, mRTXTPrevCharType)

            ' The region is reset to the plain color first, so HighlightSections has only the
            ' highlighted parts to paint.
            .Select(mRTxtCurSelStart, mRTxtCurLineResetLength)
            .SelectionColor = gAppSchemeTextColor
            ' A state value of 1 is folded into DEFAULT before it is handed to HighlightSections.
            If mRTXTPrevCharType = 1 Then
                mRTXTPrevCharType = CHARACTERTYPE.DEFAULT
            End If
            'Paste not perform proper coloring
            HighlightSections(RTxt, mRTxtCurLine, mRTxtCurSelStart, mRTxtCurLineResetLength, mRTXTPrevCharType)

            ' The state left after the repaint gets the same folding, so the comparisons below
            ' treat 1 and DEFAULT alike.
            If mRTXTNextCharType = 1 Then
                mRTXTNextCharType = CHARACTERTYPE.DEFAULT
            End If

            ' DEFAULT + 99 marks the next line as not examined; it stays so unless a selection or
            ' the Enter key triggers the lookup below.
            mRTXTNextLineCharType = CHARACTERTYPE.DEFAULT + 99
            If (mRTxtSelection = True) Or (gEnterKey = True) Then
                If mRTxtEnterKeyWithMultiComment Then
                    mRTxtCurSelStart = .GetFirstCharIndexFromLine_RTxt(lSelStart)
                Else
                    ' The next line starts just after the first line feed at or after the caret;
                    ' with no line feed there is no next line and the method goes straight to
                    ' cleanup.
                    mRTxtCurSelStart = .Text.IndexOf(vbLf, lSelStart)
                    If mRTxtCurSelStart > -1 Then
                        mRTxtCurSelStart = mRTxtCurSelStart + 1
                    End If
                End If
                If mRTxtCurSelStart > -1 Then
                    mRTXTNextLineCharType = GetHighlightSectionNextLineCharFromColor(RTxt, mRTxtCurSelStart)
                Else
                    GoTo ExitSub
                End If
            End If

            'Color not changing properly while editing the text in RichText
            If Not (mRTXTCurCharType = mRTXTNextCharType) Or Not (mRTXTNextCharType = mRTXTNextLineCharType) And Not (mRTXTNextLineCharType = CHARACTERTYPE.DEFAULT + 99) Then
                ' Reached when the state leaving the region differs from mRTXTCurCharType, or
                ' differs from the next line's painted state when that was examined (And binds
                ' tighter than Or). Everything from the next line on must then be repainted. With
                ' a selection, mRTxtCurSelStart was already set above.
                If mRTxtSelection = False Then
                    If mRTxtEnterKeyWithMultiComment Then
                        mRTxtCurSelStart = .GetFirstCharIndexFromLine_RTxt(lSelStart)
                    Else
                        mRTxtCurSelStart = .Text.IndexOf(vbLf, lSelStart)
                        If mRTxtCurSelStart > -1 Then
                            mRTxtCurSelStart = mRTxtCurSelStart + 1
                        End If
                    End If
                End If
                ' Mid's 1-based start makes this slice begin at 0-based index mRTxtCurSelStart -
                ' 1, which is why HighlightSections gets that offset. It repaints to the end of
                ' the text, starting from the state that left the edited region.
                mRTxtCurLine = Mid(.Text, mRTxtCurSelStart, .Text.Length)
                .Select(mRTxtCurSelStart, mRTxtCurLine.Length)
                .SelectionColor = gAppSchemeTextColor
                HighlightSections(RTxt, mRTxtCurLine, mRTxtCurSelStart - 1, mRTxtCurLine.Length, mRTXTNextCharType)
            End If

' The normal exit and the error path share this block, so the control is re-enabled and focused
' again even when the repaint fails.
ExitSub:
err_Renamed:
            .Enabled = True

            mRTxtCurLine = ""
            ' Puts back the caret the edit left, with an empty selection and the plain color so
            ' the next typed characters are not shown in a highlight color.
            .SelectionStart = lSelStart
            .SelectionLength = 0
            .SelectionColor = gAppSchemeTextColor
            .Focus()
            modDBGet_SubMain.gDoingUndoRedo = False
        End With
    End Sub

    ''' <summary>
    ''' Returns the state at the end of the text before a region by scanning backwards from the
    ''' 1-based pCharStartPos and reading each non-blank character's color. Plain, keyword or
    ''' single-line-comment color ends the scan as DEFAULT, and multi-line color gives
    ''' PREVCONSTANTMULTI. For quotes: with 'ab before the region, b is quote-colored but not a
    ''' quote mark, giving PREVCONSTANTSINGLE. With 'ab' the closing ' sets the flag, then b clears
    ''' it, giving DEFAULT.
    ''' </summary>
    Private Function GetHighlightSectionPrevLineCharFromColor(ByRef RTXT As MyRichTextBox, ByVal pCharStartPos As Integer) As Byte

        With RTXT

            ' The quote flags and loop index are form fields shared with
            ' GetHighlightSectionNextLineCharFromColor, so each call starts by clearing the flags.
            gColorSConstant = False
            gColorDConstant = False
            For mRTXTNextCharFromColorJ = pCharStartPos To 1 Step -1
                mRTxtOrigCurChar = Mid$(.Text, mRTXTNextCharFromColorJ, 1).Trim
                If mRTxtOrigCurChar <> "" Then
                    ' Select turns the 1-based position into a 0-based index so SelectionColor
                    ' reports that single character's color; the selection is left moved and the
                    ' caller restores it.
                    .Select(mRTXTNextCharFromColorJ - 1, 1)
                    mRTXTSelectionColortmp = .SelectionColor
                    If mRTXTSelectionColortmp = gAppSchemeTextColor Or mRTXTSelectionColortmp = gAppSchemeKeywordsColor Or mRTXTSelectionColortmp = gAppSchemeSingleLineColor Then
                        ' With a quote flag set, reaching a plain character means the quote just
                        ' passed opened a string, so the result already set is kept.
                        If (gColorSConstant Or gColorDConstant) Then
                            Exit For
                        Else
                            GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.DEFAULT
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeMultiLineColor Then
                        If mRTXTNextCharFromColorJ > 1 Then
                            If (Mid$(.Text, mRTXTNextCharFromColorJ - 1, 1) & mRTxtOrigCurChar) <> "*/" Then
                                GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.PREVCONSTANTMULTI
                            End If
                        End If
                        Exit For
                    ElseIf mRTXTSelectionColortmp = gAppSchemeSingleQuoteColor And gColorDConstant Then
                        Exit For
                    ElseIf mRTXTSelectionColortmp = gAppSchemeDoubleQuoteColor And gColorSConstant Then
                        Exit For
                    ElseIf mRTXTSelectionColortmp = gAppSchemeSingleQuoteColor And Not gColorSConstant Then
                        gColorSConstant = True
                        GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.PREVCONSTANTSINGLE

                        ' A quote-colored character other than the quote mark lies inside a
                        ' string, so the scan stops; the quote mark itself may open or close one,
                        ' so the scan goes on to the character before it.
                        If mRTxtOrigCurChar <> "'" Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeSingleQuoteColor And gColorSConstant Then
                        gColorSConstant = False
                        GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.DEFAULT
                        If mRTxtOrigCurChar <> "'" Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeDoubleQuoteColor And Not gColorDConstant Then
                        gColorDConstant = True
                        GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.PREVCONSTANTDOUBLE
                        If mRTxtOrigCurChar <> Chr(34) Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeDoubleQuoteColor And gColorDConstant Then
                        gColorDConstant = False
                        GetHighlightSectionPrevLineCharFromColor = CHARACTERTYPE.DEFAULT
                        If mRTxtOrigCurChar <> Chr(34) Then
                            Exit For
                        End If
                    End If
                End If
            Next mRTXTNextCharFromColorJ

        End With

    End Function
    ''' <summary>
    ''' Mirrors GetHighlightSectionPrevLineCharFromColor, scanning forward from pCharStartPos to the
    ''' end of the text to report the state the next line's existing colors imply at its start.
    ''' Plain, keyword or single-line-comment color gives DEFAULT. For quotes, a line beginning 'x'
    ''' gives DEFAULT because ' sets the flag and x clears it. A line beginning ab' that is colored
    ''' as a string gives PREVCONSTANTSINGLE.
    ''' </summary>
    Private Function GetHighlightSectionNextLineCharFromColor(ByRef RTXT As MyRichTextBox, ByVal pCharStartPos As Integer) As Byte

        With RTXT
            gColorSConstant = False
            gColorDConstant = False
            ' When called with the 0-based index just past a line feed, this 1-based loop starts
            ' on that line feed itself, which the Trim test skips as blank.
            For mRTXTNextCharFromColorJ = pCharStartPos To .Text.Length
                mRTxtOrigCurChar = Mid$(.Text, mRTXTNextCharFromColorJ, 1).Trim
                If mRTxtOrigCurChar <> "" Then
                    .Select(mRTXTNextCharFromColorJ - 1, 1)
                    mRTXTSelectionColortmp = .SelectionColor
                    If mRTXTSelectionColortmp = gAppSchemeTextColor Or mRTXTSelectionColortmp = gAppSchemeKeywordsColor Or mRTXTSelectionColortmp = gAppSchemeSingleLineColor Then
                        GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.DEFAULT
                        Exit For
                    ElseIf mRTXTSelectionColortmp = gAppSchemeMultiLineColor Then
                        If (mRTxtOrigCurChar & Mid$(.Text, mRTXTNextCharFromColorJ + 1, 1)) = "/*" Then
                            Exit For
                        Else
                            GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.PREVCONSTANTMULTI
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeSingleQuoteColor And (Not gColorSConstant) Then
                        gColorSConstant = True
                        GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.PREVCONSTANTSINGLE

                        ' As in the backward scan, a quote-colored non-quote character settles the
                        ' state at once, while a quote mark needs the following character to tell
                        ' opening from closing.
                        If mRTxtOrigCurChar <> "'" Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeSingleQuoteColor And gColorSConstant Then
                        gColorSConstant = False
                        GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.DEFAULT

                        If mRTxtOrigCurChar <> "'" Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeDoubleQuoteColor And (Not gColorDConstant) Then
                        gColorDConstant = True
                        GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.PREVCONSTANTDOUBLE
                        If mRTxtOrigCurChar <> Chr(34) Then
                            Exit For
                        End If
                    ElseIf mRTXTSelectionColortmp = gAppSchemeDoubleQuoteColor And gColorDConstant Then
                        gColorDConstant = False
                        GetHighlightSectionNextLineCharFromColor = CHARACTERTYPE.DEFAULT
                        If mRTxtOrigCurChar <> Chr(34) Then
                            Exit For
                        End If
                    End If
                End If
            Next mRTXTNextCharFromColorJ
        End With

    End Function

End Class
End Namespace
