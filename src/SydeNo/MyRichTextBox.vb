' A RichTextBox that can print a range of its text page by page, paint line numbers onto a
' Graphics handed in by the caller, and select the matches that Find returns. Print renders one
' page through EM_FORMATRANGE, or with MeasureString and DrawString when that message draws
' nothing, and returns where the next page starts. RePaintLineNumbers needs LineNumberFont (or
' LineNumberFontSize) set first, because it uses the font, brush and line height that setter
' makes. With word wrap on, only the first visual line of each LF-separated line gets a number.
' Scrolling and changes in the line count refresh the parent, except while SearchWordHighlighting
' is on.
#Region " Namespaces"
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
#End Region

Namespace SydeNo
#Region " Code"
Public Class MyRichTextBox
    Inherits RichTextBox

    'for printing
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    ''' <summary>
    ''' Twips per hundredth of an inch: 1440 twips to the inch divided by 100, so a margin of 100
    ''' (one inch) becomes 1440 twips.
    ''' </summary>
    Private Const AnInch As Double = 14.4    ' = 2.54 cm
    Private Const WM_USER As Integer = 1024
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57
    Private Const WM_SCROLL As Integer = &H114
    ''' <summary>
    ''' RECT, CHARRANGE and FORMATRANGE mirror the Win32 layouts that EM_FORMATRANGE reads, so their
    ''' field order must not change: StructureToPtr copies the fields in declared order.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    Private Structure CHARRANGE
        Dim cpMin As Integer      ' First character of range (0 for start of doc)
        Dim cpMax As Integer      ' Last character of range (-1 for end of doc)
    End Structure

    Private Structure FORMATRANGE
        Dim hdc As IntPtr          ' HDC (Hardware Device Context) Actual Graphics area of Printer
        Dim hdcTarget As IntPtr    ' HDC of Paper to Render to (Graphics area of Paper)
        Dim rc As RECT             ' Area of Page to render to
        Dim rcPage As RECT         ' Entire Area of Page to render to
        Dim chrg As CHARRANGE      ' Range of text to render Top to bottom. 
    End Structure
    Private zRePaint As Boolean
    ''' <summary>
    ''' Graphics received by RePaintLineNumbers. PaintLineNumbers draws on it, so it must be set
    ''' before any painting.
    ''' </summary>
    Private gTab As Graphics
    Private mSearchWordHighlighting As Boolean
    Private pRTBText As String
    Private pStopRedraw As Boolean
    Private pLineNumberShown As Boolean
    Private pMainLastLine As Integer
    Private pTempCurPos As Integer
    Private pCurrentlyPaninting As Boolean
    Private g As Graphics
    Private I As Integer ' index for loop
    Private pLineNum As Integer
    ''' <summary>
    ''' Line count seen at the last TextChanged. The parent is refreshed only when the new count
    ''' differs from it.
    ''' </summary>
    Private pPrevLineCount As Integer
    Private pCurLineCount As Integer
    Private pGetFirstLine As Integer
    Private pGetCharIndexFirstLine As Integer
    ''' <summary>
    ''' Text from the first visible character on. GetLineFromCharIndexForPainting counts line feeds
    ''' in it to find logical line numbers without rescanning the whole text.
    ''' </summary>
    Private pGetSubText As String
    Private pNextLineNum As Integer
    Private Pos, CurLinePos, zPoint, zPoint2 As Point
    Private FirstIndex, FirstLine, LastLine, Delta As Integer
    Private MyBrush As Brush
    ''' <summary>
    ''' Height of one line-number row, used to size the painted range and as the row spacing when no
    ''' second line exists.
    ''' </summary>
    Private LineHeight As Decimal
    Private MyFont As Font
    Private MyFontSize As Integer
    Private bSyncLineNumFont As Boolean
    Private strTextFromStart As String
    Private intLineNumber As Integer
    Private StrFmt As StringFormat
    Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As Integer) As Int32
    Private Declare Function SendMessageByNum Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const EM_LINEFROMCHAR As Long = &HC9
    Private Const EM_LINEINDEX As Long = &HBB
    Private Const EM_GETLINECOUNT As Long = &HBA
    Private Const EM_LINESCROLL As Long = &HB6
    Private Enum EditMessages As Int32
        LineIndex = &HBB
        LineFromChar = &HC9
        GetFirstVisibleLine = (&HB0 + 30)
        CharFromPos = (&HC0 + 23)
        PosFromChar = (WM_USER + 38)
    End Enum


    ''' <summary>
    ''' Example: 50 hundredths of an inch gives 50 * 14.4 = 720 twips.
    ''' </summary>
    Private Function HundredthInchToTwips(ByVal n As Integer) As Integer
        Return CType(n * AnInch, Integer)
    End Function


    ''' <summary>
    ''' Renders the characters from charFrom to charTo that fit in the page's margins and returns
    ''' the index of the first character not printed, so a caller can pass it back as charFrom for
    ''' the next page.
    ''' </summary>
    Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, _
                              ByVal e As PrintPageEventArgs) As Integer
        Dim cRange As CHARRANGE
        cRange.cpMin = charFrom                           'Indicate character from to character to 
        cRange.cpMax = charTo
        Dim fRange As FORMATRANGE
        Dim hdc, lpar_ As IntPtr
        Dim rectPage As RECT

        Dim margin As RECT
        ' PrintPageEventArgs bounds are in hundredths of an inch, while FORMATRANGE wants twips,
        ' hence the factor on every edge.
        margin.Top = CType(e.MarginBounds.Top * AnInch, Integer)
        margin.Bottom = CType(e.MarginBounds.Bottom * AnInch, Integer)
        margin.Left = CType(e.MarginBounds.Left * AnInch, Integer)
        margin.Right = CType(e.MarginBounds.Right * AnInch, Integer)
        rectPage.Top = CType(e.PageBounds.Top * AnInch, Integer)
        rectPage.Bottom = CType(e.PageBounds.Bottom * AnInch, Integer)
        rectPage.Left = CType(e.PageBounds.Left * AnInch, Integer)
        rectPage.Right = CType(e.PageBounds.Right * AnInch, Integer)
        ' GetHdc locks e.Graphics until ReleaseHdc, so the handle is released before the fallback
        ' below draws through e.Graphics again.
        hdc = e.Graphics.GetHdc()
        fRange.chrg = cRange
        fRange.hdc = hdc
        fRange.hdcTarget = hdc
        fRange.rc = margin
        fRange.rcPage = rectPage
        Dim nRes As IntPtr = IntPtr.Zero
        Dim wpar = IntPtr.Zero
        ' A wParam of 1 makes EM_FORMATRANGE render the text. A wParam of 0 would only measure it.
        wpar = New IntPtr(1)
        'allocate memory for the struct
        lpar_ = IntPtr.Zero
        ' The message reads the structure from unmanaged memory, so a copy is placed there and
        ' freed once SendMessage has returned.
        lpar_ = Marshal.AllocCoTaskMem(Marshal.SizeOf(fRange))
        Marshal.StructureToPtr(fRange, lpar_, False)
        nRes = SendMessage(Me.Handle, EM_FORMATRANGE, wpar, lpar_)
        Marshal.FreeCoTaskMem(lpar_)      ' Free the allocated memory
        e.Graphics.ReleaseHdc(hdc)        ' release
        If nRes = IntPtr.Zero And charFrom < charTo Then ' under Mono EM_FORMATRANGE draws nothing: the page is drawn here
            Dim vFit, vLines As Integer
            Dim vMargin As RectangleF = e.MarginBounds
            ' under Mono a printer's page (not the preview's picture) draws text in points whatever
            ' its page unit, which ran lines past the margin: there the page is laid out in points
            If e.Graphics.DpiX = e.PageSettings.PrinterResolution.X Then
                e.Graphics.PageUnit = GraphicsUnit.Point
                ' 0.72 turns hundredths of an inch into points (72 to the inch), e.g. a left
                ' margin of 100 becomes 72 points.
                vMargin = New RectangleF(vMargin.X * 0.72F, vMargin.Y * 0.72F, vMargin.Width * 0.72F, vMargin.Height * 0.72F)
            End If
            ' vFit receives how many characters fit in the margin box. Only those are drawn, and
            ' charFrom + vFit becomes the next page's start.
            e.Graphics.MeasureString(Me.Text.Substring(charFrom, charTo - charFrom), Me.Font, vMargin.Size, StringFormat.GenericDefault, vFit, vLines)
            e.Graphics.DrawString(Me.Text.Substring(charFrom, vFit), Me.Font, Brushes.Black, vMargin, StringFormat.GenericDefault)
            Return charFrom + vFit
        End If
        Return nRes.ToInt32
    End Function

    Public Function GetFirstCharIndexFromLine_RTxt(ByVal pLastSelStart As Integer) As Integer
        On Error GoTo L0
        ' Returns the index just after the last line feed before pLastSelStart, or 0 when there is
        ' none; any error also gives 0.
        ' ByVal here and in GetLineFromCharIndex_RTxT: callers pass SelectionStart, and under Mono
        ' the write-back of a ByRef argument to it dropped the selection before Cut and Paste.
        Return Me.Text.LastIndexOf(ControlChars.Lf, pLastSelStart - 1) + 1
L0:
        Return 0
    End Function
    ''' <summary>
    ''' With word wrap on, returns the zero-based LF-separated (logical) line of the index, so
    ''' wrapped continuation lines do not count. Without wrap it uses the control's own line index.
    ''' Any error, such as an index past the text, gives 0.
    ''' </summary>
    Public Function GetLineFromCharIndex_RTxT(ByVal mRTxtCurSelPos As Integer) As Integer
        On Error GoTo L0
        With Me
            If .WordWrap = True Then
                strTextFromStart = .Text.Substring(0, mRTxtCurSelPos)
                ' Example: index 4 in "a" & Lf & "b" & Lf & "c" takes "a" & Lf & "b" & Lf, which
                ' splits into 3 parts, so the line is 2.
                intLineNumber = strTextFromStart.Split(ControlChars.Lf).Length
                strTextFromStart = ""
                Return intLineNumber - 1
            Else
                Return .GetLineFromCharIndex(mRTxtCurSelPos)
            End If
        End With

L0:
        Return 0
    End Function
    ''' <summary>
    ''' Same count as GetLineFromCharIndex_RTxT with wrap on, but over pGetSubText. The result is
    ''' therefore the number of logical lines after the first visible one.
    ''' </summary>
    Private Function GetLineFromCharIndexForPainting(ByVal mRTxtCurSelPos As Integer) As Integer
        On Error GoTo L0
        strTextFromStart = pGetSubText.Substring(0, mRTxtCurSelPos)
        intLineNumber = strTextFromStart.Split(ControlChars.Lf).Length
        strTextFromStart = ""
        Return intLineNumber - 1
L0:
        Return 0
    End Function


    ''' <summary>
    ''' Keeps the caller's Graphics in gTab for PaintLineNumbers. Any error while painting, such as
    ''' no font set yet, leaves the numbers undrawn.
    ''' </summary>
    Public Sub RePaintLineNumbers(ByRef TabGraphics As Graphics)
        gTab = TabGraphics
        PaintLineNumbers()

    End Sub

    Public Property SearchWordHighlighting() As Boolean
        Get
            Return mSearchWordHighlighting
        End Get
        Set(ByVal Value As Boolean)
            mSearchWordHighlighting = Value
        End Set
    End Property

    Public Property LineNumberFont() As Font
        Get
            Return MyFont
        End Get
        Set(ByVal Value As Font)
            MyFont = Value
            ' The brush takes ForeColor as it is now, so later ForeColor changes reach the numbers
            ' only when the font is set again.
            MyBrush = New SolidBrush(Me.ForeColor)
            LineHeight = MyFont.GetHeight
        End Set
    End Property

    Public Property LineNumberFontSize() As Integer
        Get
            Return MyFontSize
        End Get
        Set(ByVal Value As Integer)
            MyFontSize = Value
            ' Goes through LineNumberFont so that the brush and LineHeight are refreshed too.
            LineNumberFont = New Font("Courier New", Me.MyFontSize, FontStyle.Regular)
        End Set
    End Property

    Public Property SyncLineNumberFont() As Boolean 'Vecchia definizione
        Get
            Return bSyncLineNumFont
        End Get
        Set(ByVal Value As Boolean)
            bSyncLineNumFont = Value
            ' Resume Next makes a missing parent harmless.
            On Error Resume Next
            Me.Parent.Invalidate()
        End Set
    End Property
    Protected Overrides Sub OnVScroll(ByVal e As System.EventArgs)
        ' While search highlighting is on, scroll handling is skipped entirely.
        If mSearchWordHighlighting = True Then
            Return
        End If
        On Error Resume Next
        Me.Parent.Refresh()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Returning before MyBase.OnTextChanged also suppresses the TextChanged event in these two
        ' cases.
        If mSearchWordHighlighting = True Or Me.Enabled = False Then
            Return
        End If

        MyBase.OnTextChanged(e)
        ' under Mono EM_GETLINECOUNT gives 0: the count is taken from the box itself.
        pCurLineCount = Me.GetLineFromCharIndex(Me.TextLength) + 1
        ' The parent is refreshed only when the number of lines changes, not on every keystroke.
        If (pPrevLineCount <> pCurLineCount) Then
            pPrevLineCount = pCurLineCount
            On Error Resume Next
            Me.Parent.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Draws five-character-wide numbers down the left edge of gTab, one row per visual line from
    ''' the first visible line to a few past the bottom. Rows are spaced by the distance between the
    ''' first two visible lines.
    ''' </summary>
    Private Sub PaintLineNumbers()
        On Error GoTo L1

        gTab.DrawString(String.Format("{0,5}", ""), MyFont, MyBrush, New PointF(0, 0))


        ' Pos gives the client point that is probed. At (0,0) that is the first visible character.
        FirstIndex = Me.GetCharIndexFromPosition(Pos)
        FirstLine = Me.GetLineFromCharIndex(FirstIndex)
        ' Example: a height of 300 with LineHeight 15 paints from FirstLine to FirstLine + 23. The
        ' extra 3 cover partly visible rows.
        LastLine = (FirstLine + (Me.ClientRectangle.Height / LineHeight)) + 3
        zPoint = Me.GetPositionFromCharIndex(FirstIndex)
        ' under Mono the position of index -1 (no next line) throws: the first line's own is taken.
        zPoint2 = Me.GetPositionFromCharIndex(Math.Max(FirstIndex, Me.GetFirstCharIndexFromLine(FirstLine + 1)))
        Delta = zPoint2.Y - zPoint.Y
        ' Delta is 0 when there is no next line, because the Max above then picks FirstIndex
        ' itself. The font height is used instead.
        If Delta = 0 Then Delta = CInt(LineHeight)

        If Me.WordWrap = True Then
            ' pLineNum holds the last logical number drawn. A visual line whose logical number is
            ' not greater is a wrapped continuation and gets a blank.
            pLineNum = -1
            For I = FirstLine To LastLine
                If I = FirstLine Then
                    pNextLineNum = Me.GetLineFromCharIndex_RTxT(Me.GetFirstCharIndexFromLine(I))
                    pGetFirstLine = pNextLineNum
                    pGetCharIndexFirstLine = Me.GetFirstCharIndexFromLine(LastLine)
                    If pGetCharIndexFirstLine > -1 Then
                        ' Mid is 1-based, hence FirstIndex + 1. GetFirstCharIndexFromLine returns
                        ' -1 for a line past the end, and then the rest of the text is taken.
                        pGetSubText = Mid(Me.Text, FirstIndex + 1, pGetCharIndexFirstLine)
                    Else
                        pGetSubText = Mid(Me.Text, FirstIndex + 1)
                    End If
                Else
                    pTempCurPos = Me.GetFirstCharIndexFromLine(I) - FirstIndex
                    ' A line past the end gives -1 minus FirstIndex, which is negative, so the
                    ' loop stops at the end of the text.
                    If pTempCurPos <= 0 Then Exit For
                    ' Example: if the first visible logical line is 4 and two line feeds lie
                    ' between the first visible character and this visual line, its number is 6,
                    ' drawn as 7.
                    pNextLineNum = CInt(pGetFirstLine) + GetLineFromCharIndexForPainting(pTempCurPos)
                End If


                If pNextLineNum > pLineNum Then
                    pLineNum = pNextLineNum
                Else
                    pNextLineNum = -1
                End If

                If pNextLineNum = -1 Then
                    gTab.DrawString(String.Format("{0,5}", ""), MyFont, MyBrush, New PointF(0, zPoint.Y + Delta * (I - FirstLine)))
                Else
                    gTab.DrawString(String.Format("{0,5}", pNextLineNum + 1), MyFont, MyBrush, New PointF(0, zPoint.Y + Delta * (I - FirstLine)))
                End If
            Next
        Else
            ' Without wrap, visual and logical lines match, so each row shows its own index plus
            ' one.
            For I = FirstLine To LastLine
                gTab.DrawString(String.Format("{0,5}", I + 1), MyFont, MyBrush, New PointF(0, zPoint.Y + Delta * (I - FirstLine)))
            Next
        End If
' Any error in painting ends it silently here.
L1:
    End Sub
    ' under Mono Find returns the match without selecting it: the match is selected here, as the
    ' find and replace code expects.
    Public Overloads Function Find(ByVal str As String, ByVal start As Integer, ByVal options As RichTextBoxFinds) As Integer
        Find = MyBase.Find(str, start, options)
        If Find >= 0 Then Me.Select(Find, str.Length)
    End Function

    Public Overloads Function Find(ByVal str As String, ByVal start As Integer, ByVal [end] As Integer, ByVal options As RichTextBoxFinds) As Integer
        ' As the overload above, with an end bound. Find is the return variable, so a miss (-1)
        ' leaves the selection unchanged.
        Find = MyBase.Find(str, start, [end], options)
        If Find >= 0 Then Me.Select(Find, str.Length)
    End Function

End Class
#End Region
End Namespace
