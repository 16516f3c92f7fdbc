' Draws a Windows Forms tab strip whose tabs have slanted left edges and gradient fills, plus two
' small paint variations: a tool strip renderer and a label. MyTabDisplay paints everything
' itself: it copies the parent's image behind the control, then for each tab builds an outline
' path, fills it, strokes it and draws the caption. The selected tab is painted last. Mouse
' handlers keep a hover flag and the cursor in step with a small square near the selected tab's
' right edge and with the last tab. Painting helpers share the path, rect and mRect fields, which
' each call overwrites per tab, so tabs must be drawn one after another.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Uri
Namespace SydeNo
Public Class MyTabDisplay
    Inherits TabControl

    Private mTabSchBackColor As Drawing.Color = Color.LightBlue
    Private mTabSchGradBeginColor As Drawing.Color = Color.White
    Private mTabSchGradEndColor As Drawing.Color = Color.DarkTurquoise
    Private mTabSchGradActEndColor As Drawing.Color = Color.LightBlue

    ''' <summary>
    ''' Only a few of these fields are written by the painting code below; GetPath and PaintTabImage
    ''' reuse them as scratch space for the tab being drawn.
    ''' </summary>
    Private MainRect, LastTabRect As Rectangle
    Private borderRect, selrect As Rectangle
    Private selrectRight As Integer
    Private SCMainGrap As Graphics
    Private SCMainPnl1 As SplitterPanel
    Private SCMainPnl1Handle As IntPtr
    Private FrameBorderColor As Pen
    Private tabImage As Image = Nothing
    ''' <summary>
    ''' Outline of the tab currently being painted; PaintTab replaces it before each tab's fill and
    ''' border.
    ''' </summary>
    Private path As GraphicsPath
    Private rect As Rectangle
    Private XCor As Integer
    ''' <summary>
    ''' Set by GetPath from the rectangle of the tab it last measured.
    ''' </summary>
    Private mRectHeight As Integer
    Private mRectBottom As Integer
    Private mRectTop As Integer
    Private GBrush As LinearGradientBrush
    Private BTNRec, TabRec As Rectangle
    Private sf As New StringFormat

    Private Const WM_SETFONT As Integer = 48
    Private Const WM_FONTCHANGE As Integer = 29

    ''' <summary>
    ''' When set, the last tab is treated as a placeholder: it gets an image and a flat fill, and it
    ''' is left out of the tab counts used for cursor and text alignment.
    ''' </summary>
    Private mShowNewSQLTab As Boolean = False
    ''' <summary>
    ''' Hover flag raised while the pointer is over the selected tab's square or the placeholder
    ''' tab; the mouse handlers use it to invalidate only on a change.
    ''' </summary>
    Private mMouseOnRect As Boolean = False

    ''' <summary>
    ''' Win32 SendMessage, used by OnFontChanged to hand the GDI font handle to the native tab
    ''' control.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' UserPaint hands all tab drawing to OnPaint, and transparent backcolor support lets
    ''' PaintTransparentBackground show the parent. Multiline makes extra tabs wrap into rows
    ''' instead of scrolling.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        ResizeRedraw = True
        SetStyle(ControlStyles.UserPaint, True)
        ' Width 0 leaves tab widths sized to their text; OnFontChanged later replaces the 20-pixel
        ' height with one derived from the font.
        ItemSize = New Size(0, 20)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = StringFormatFlags.NoWrap
        Multiline = True
    End Sub

    Public Property ShowNewSQLTab() As Boolean 'Used for the SQLEditor Tabcontrol
        Get
            Return mShowNewSQLTab
        End Get
        Set(ByVal value As Boolean)
            mShowNewSQLTab = value
        End Set
    End Property

    Public Property IsMouseOnRect() As Boolean
        Get
            Return mMouseOnRect
        End Get
        Set(ByVal value As Boolean)
            mMouseOnRect = value
        End Set
    End Property

    Public Property TabSchBackColor() As Drawing.Color
        Set(ByVal value As Drawing.Color)
            mTabSchBackColor = value
        End Set
        Get
            Return mTabSchBackColor
        End Get
    End Property

    Public Property TabSchGradBeginColor() As Drawing.Color
        Set(ByVal value As Drawing.Color)
            mTabSchGradBeginColor = value
        End Set
        Get
            Return mTabSchGradBeginColor
        End Get
    End Property

    Public Property TabSchGradEndColor() As Drawing.Color
        Set(ByVal value As Drawing.Color)
            mTabSchGradEndColor = value
        End Set
        Get
            Return mTabSchGradEndColor
        End Get
    End Property

    Public Property TabSchGradActEndColor() As Drawing.Color
        Set(ByVal value As Drawing.Color)
            mTabSchGradActEndColor = value
            ' Besides storing the colour, this rebuilds FrameBorderColor from the system
            ' inactive-caption gradient colour, whatever value is given.
            FrameBorderColor = New Pen(System.Drawing.SystemColors.GradientInactiveCaption)
        End Set
        Get
            Return mTabSchGradActEndColor
        End Get
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' The designer gets a plain vertical gradient; at run time the parent's painting is copied
        ' underneath instead.
        If DesignMode Then
            Dim lgb As LinearGradientBrush = New LinearGradientBrush(Bounds, SystemColors.ControlLightLight, SystemColors.ControlLight, LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(lgb, Bounds)
            lgb.Dispose()
        Else
            PaintTransparentBackground(pevent.Graphics, pevent.ClipRectangle)
        End If
    End Sub

    ''' <summary>
    ''' UserPaint leaves all drawing here: the parent shows through, then each tab is drawn, the
    ''' selected one last so that its slant overlaps its neighbours.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        PaintTransparentBackground(e.Graphics, ClientRectangle)
        For lIndex As Integer = 0 To TabCount - 1
            If lIndex <> SelectedIndex Then PaintTab(e, lIndex)
        Next
        If SelectedIndex >= 0 Then PaintTab(e, SelectedIndex)
    End Sub

    Private Sub PaintTab(ByVal e As PaintEventArgs, ByVal index As Integer)
        path = GetPath(index)
        PaintTabBackground(e.Graphics, index, path)
        PaintTabBorder(e.Graphics, index, path)
        PaintTabText(e.Graphics, index)
        ' The image marks the placeholder tab, so it is drawn only on the last tab and only when
        ' ShowNewSQLTab is on.
        If index = (TabCount - 1) And mShowNewSQLTab Then
            PaintTabImage(e.Graphics, index)
        End If
    End Sub
    Private Sub PaintTabImage(ByVal graph As Graphics, ByVal index As Integer)
        ' Takes a fixed entry of the control's ImageList.
        tabImage = ImageList.Images(10)
        If Not tabImage Is Nothing Then
            rect = GetTabRect(index)
            ' Example: Left 100 and Width 30 give XCor 115, so the image is drawn at x 110 and y
            ' Top+3 as a square of Height-4 pixels (16 for a 20-pixel tab).
            XCor = CInt(rect.Left + (rect.Width / 2))
            graph.DrawImage(tabImage, XCor - 5, rect.Top + 3, rect.Height - 4, rect.Height - 4)
        End If
    End Sub
    ''' <summary>
    ''' The path is left open; FillPath closes it with a straight line back to the first point.
    ''' Example, first tab at Left 0, Top 0, Width 80, Height 20: (1,21) up to (20,2), then (24,0)
    ''' to (77,0), then (79,2) down to (79,21).
    ''' </summary>
    Private Function GetPath(ByVal index As Integer) As GraphicsPath
        Dim tabPath As New GraphicsPath
        tabPath.Reset()
        Dim r As Rectangle = GetTabRect(index)
        mRectHeight = r.Height
        mRectBottom = r.Bottom
        mRectTop = r.Top
        If index = 0 Then
            tabPath.AddLine(r.Left + 1, mRectBottom + 1, r.Left + mRectHeight, mRectTop + 2)
            tabPath.AddLine(r.Left + mRectHeight + 4, mRectTop, r.Right - 3, mRectTop)
            tabPath.AddLine(r.Right - 1, mRectTop + 2, r.Right - 1, mRectBottom + 1)

        ElseIf index = SelectedIndex Then
            tabPath.AddLine(r.Left + 5 - mRectHeight, mRectBottom + 1, r.Left + 4, mRectTop + 2)
            tabPath.AddLine(r.Left + 8, mRectTop, r.Right - 3, mRectTop)
            tabPath.AddLine(r.Right - 1, mRectTop + 2, r.Right - 1, mRectBottom + 1)
            tabPath.AddLine(r.Right - 1, mRectBottom + 1, r.Left + 5 - mRectHeight, mRectBottom + 1)
        Else
            ' Unselected tabs after the first only have a small bevel at the top-left corner and
            ' stay inside their own rectangle.
            tabPath.AddLine(r.Left, mRectTop + 6, r.Left + 4, mRectTop + 2)
            tabPath.AddLine(r.Left + 8, mRectTop, r.Right - 3, mRectTop)
            tabPath.AddLine(r.Right - 1, mRectTop + 2, r.Right - 1, mRectBottom + 1)
            tabPath.AddLine(r.Right - 1, mRectBottom + 1, r.Left, mRectBottom + 1)

        End If
        Return tabPath
    End Function
    Private Sub PaintTabBackground(ByVal graph As Graphics, ByVal index As Integer, ByVal path As GraphicsPath)
        Dim TabRect As Rectangle = GetTabRect(index)
        ' A gradient brush cannot be built on an empty rectangle, so tabs with no size are not
        ' filled.
        If TabRect.Height > 1 AndAlso TabRect.Width > 1 Then
            If index = SelectedIndex Then
                ' The angle of 90 degrees runs each gradient from the top of the tab to its
                ' bottom.
                GBrush = New LinearGradientBrush(TabRect, mTabSchGradBeginColor, mTabSchGradActEndColor, 90.0F)
            ElseIf mShowNewSQLTab And index = (TabCount - 1) And (TabPages(index).Text.Trim = "") Then
                GBrush = New LinearGradientBrush(TabRect, mTabSchGradEndColor, mTabSchGradEndColor, 90.0F)
            Else
                GBrush = New LinearGradientBrush(TabRect, mTabSchGradBeginColor, mTabSchGradEndColor, 90.0F)
            End If
            graph.FillPath(GBrush, path)
            GBrush.Dispose()
        End If
    End Sub
    Private Sub PaintTabBorder(ByVal graph As Graphics, ByVal index As Integer, ByVal path As GraphicsPath)
        Dim borderPen As New Pen(SystemColors.ControlDark)
        If index = SelectedIndex Then
            borderPen = New Pen(ProfessionalColors.ToolStripBorder)
        End If
        graph.DrawPath(borderPen, path)
        borderPen.Dispose()
    End Sub
    Protected Sub PaintTransparentBackground(ByVal g As Graphics, ByVal clipRect As Rectangle)
        ' Without a parent there is nothing to copy, so the same gradient as in design mode is
        ' used.
        If Parent IsNot Nothing Then
            ' The clip rectangle is moved into parent coordinates, and the transform is moved back
            ' by Location, so the parent paints its own region onto this control's surface.
            clipRect.Offset(Location)
            Dim e As New PaintEventArgs(g, clipRect)
            Dim state As GraphicsState = g.Save()

            g.SmoothingMode = SmoothingMode.HighSpeed
            Try
                g.TranslateTransform(-Location.X, -Location.Y)
                InvokePaintBackground(Parent, e)
                InvokePaint(Parent, e)
            Finally
                ' Restoring in Finally keeps the transform from leaking into the tab drawing that
                ' follows, even if the parent's paint throws.
                g.Restore(state)
                clipRect.Offset(-Location.X, -Location.Y)
            End Try
        Else
            Dim lgb As LinearGradientBrush = New LinearGradientBrush(Bounds, SystemColors.ControlLightLight, SystemColors.ControlLight, LinearGradientMode.Vertical)
            g.FillRectangle(lgb, Bounds)
            lgb.Dispose()
        End If
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        With Me
            ' Nothing is reset when there is no selection or the selected tab has a blank caption.
            If .SelectedIndex < 0 Then Exit Sub
            Dim NewSQLRect As Rectangle = .GetTabRect(.SelectedIndex)
            If .SelectedTab.Text.Trim = "" Then Exit Sub
            If mMouseOnRect = True Then
                mMouseOnRect = False
                .Invalidate(NewSQLRect)
                .Cursor = Cursors.Default
            End If
        End With
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        With Me
            If .SelectedIndex < 0 Then Exit Sub
            Dim NewSQLRect As Rectangle = .GetTabRect(.SelectedIndex)
            Dim LastTabRect As Rectangle = .GetTabRect(.TabCount - 1) 'The plus/click mark
            If .SelectedTab.Text.Trim = "" Then Exit Sub
            ' A 15x15 square 19 pixels in from the right edge. Example: a selected tab at Left
            ' 100, Width 80, Top 0 gives x 161 to 175 and y 2 to 16.
            Dim borderRect As New Rectangle(NewSQLRect.Left + NewSQLRect.Width - 19, NewSQLRect.Top + 2, 15, 15)
            ' The flag test lets the invalidate and cursor change happen once on entry, not on
            ' every move inside the square.
            If borderRect.Contains(New Point(e.X, e.Y)) And Not mMouseOnRect Then
                mMouseOnRect = True
                .Invalidate(NewSQLRect)
                If .Name = "TabResultsTab" Then 'Respectively for the sqlspellbuilder, tableview
                    If .TabCount > 1 Then .Cursor = Cursors.Hand
                ElseIf mShowNewSQLTab Then
                    ' With a placeholder tab present, more than two tabs means more than one real
                    ' tab.
                    If .TabCount > 2 Then .Cursor = Cursors.Hand
                ElseIf .TabCount > 1 Then
                    .Cursor = Cursors.Hand
                End If
                Exit Sub
            ElseIf LastTabRect.Contains(New Point(e.X, e.Y)) And mShowNewSQLTab Then
                mMouseOnRect = True
                .Invalidate(LastTabRect)
                .Cursor = Cursors.Hand
            ElseIf Not borderRect.Contains(New Point(e.X, e.Y)) _
                And mMouseOnRect _
                And Not LastTabRect.Contains(New Point(e.X, e.Y)) Then
                mMouseOnRect = False

                .Invalidate(NewSQLRect)
                .Cursor = Cursors.Default
            End If
        End With
    End Sub
    Private Sub PaintTabText(ByVal graph As Graphics, ByVal index As Integer)
        Dim r As Rectangle = GetTabRect(index)
        'Shifting: Tab title.
        Dim r2 As New Rectangle(r.Left + 8, r.Top + 1, r.Width - 6, r.Height)
        If index = 0 Then
            ' The first tab's slant takes Height pixels, so its caption starts that far in rather
            ' than 8.
            r2 = New Rectangle(r.Left + r.Height, r.Top + 1, r.Width - r.Height, r.Height)
        End If

        Dim s As String = TabPages(index).Text
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter

        Dim b As Brush = Nothing
        If (Not TabPages(index).Enabled) Then
            b = SystemBrushes.ControlDark
        Else
            b = SystemBrushes.ControlText
        End If

        Dim f As Font = Font
        If index = SelectedIndex Then
            If index = 0 Then
                r2 = New Rectangle(r.Left + r.Height, r.Top + 1, r.Width - r.Height + 5, r.Height)
            End If
            ' VB evaluates And before Or, so the caption stays centred only when the selected tab
            ' is the sole real tab: two tabs with the placeholder, or one without it. Otherwise it
            ' is left-aligned.
            If Not (mShowNewSQLTab And TabCount = 2 Or Not mShowNewSQLTab And TabCount = 1) Then
                sf.Alignment = StringAlignment.Near
            End If
        End If
        graph.DrawString(s, f, b, r2, sf)
    End Sub

    Protected Overrides Sub OnSelected(ByVal e As TabControlEventArgs)
        ' A disabled page is stepped over by selecting its right neighbour, or its left one when
        ' it is the last page. Each reassignment raises Selected again, so a run of disabled pages
        ' is skipped one at a time.
        If e.Action = TabControlAction.Selected AndAlso e.TabPage IsNot Nothing AndAlso _
                Not e.TabPage.Enabled AndAlso Enabled Then ' under Mono every page reads disabled while a modal dialog disables the form: skipping them all recursed
            If TabPages.Count > e.TabPageIndex + 1 Then
                SelectedIndex = e.TabPageIndex + 1
            ElseIf e.TabPageIndex > 0 Then
                SelectedIndex = e.TabPageIndex - 1
            End If
        End If

        MyBase.OnSelected(e)
        ' The whole strip is repainted because the selected tab's shape reaches into its
        ' neighbour.
        Invalidate()

    End Sub


    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Replaying the font change once the control exists makes the native tab control receive
        ' the font at startup.
        OnFontChanged(EventArgs.Empty)
    End Sub
    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        ' ToHfont creates a GDI font handle for WM_SETFONT; the non-zero lParam asks the control
        ' to redraw.
        Dim hFont As IntPtr = Font.ToHfont()
        SendMessage(Me.Handle, WM_SETFONT, hFont, New IntPtr(-1))
        SendMessage(Me.Handle, WM_FONTCHANGE, IntPtr.Zero, IntPtr.Zero)
        UpdateStyles()
        ' Tab height follows the font; for example, a Font.Height of 15 gives 17-pixel tabs.
        ItemSize = New Size(0, Font.Height + 2)
    End Sub

End Class

''' <summary>
''' An empty override means the professional renderer draws no tool strip border, while the rest of
''' its rendering is kept.
''' </summary>
Public Class clsToolStripOverride
    Inherits ToolStripProfessionalRenderer
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
    End Sub
End Class

''' <summary>
''' A label that accepts a transparent backcolor, is not marked opaque, and is painted without
''' double buffering.
''' </summary>
Public Class ClsTransLabel
    Inherits Label
    Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.Opaque, False)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, False)


    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' The dotted 2-pixel red border follows e.ClipRectangle, so it outlines the whole label
        ' only when the whole label is repainted.
        ControlPaint.DrawBorder(e.Graphics, e.ClipRectangle, Color.Red, 2, ButtonBorderStyle.Dotted, _
Color.Red, 2, ButtonBorderStyle.Dotted, Color.Red, 2, ButtonBorderStyle.Dotted, Color.Red, 2, ButtonBorderStyle.Dotted)
    End Sub
End Class

End Namespace
