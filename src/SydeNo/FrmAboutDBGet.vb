Option Explicit On

Namespace SydeNo
Public NotInheritable Class FrmAboutDBGet
    Dim mUnIns As Boolean = False
    Dim iPos As Integer = 0

#Region "   Variable declarations"

    ''' <summary>
    ''' Builds a GDI region from the corner (X1,Y1) to (X2,Y2), with corners rounded by an ellipse
    ''' X3 wide and Y3 high, and returns the region handle.
    ''' </summary>
    Private Declare Function CreateRoundRectRgn Lib "gdi32" (ByVal X1 As IntPtr, ByVal Y1 As IntPtr, ByVal X2 As IntPtr, ByVal Y2 As IntPtr, ByVal X3 As IntPtr, ByVal Y3 As IntPtr) As IntPtr
    ''' <summary>
    ''' Gives the region to the window. Once the call succeeds, Windows owns the region handle, so
    ''' the caller must not delete it.
    ''' </summary>
    Private Declare Function SetWindowRgn Lib "user32" (ByVal hWnd As IntPtr, ByVal hRgn As IntPtr, ByVal bRedraw As Boolean) As IntPtr

#Region "   Support..."

#End Region
#End Region

#Region "   Methods"

#Region "  General"

    ''' <summary>
    ''' Draw Rounded rectangle object in graphics
    ''' </summary>
    Public Sub DrawRoundedRectangle( _
                ByVal objGraphics As System.Drawing.Graphics, _
                ByVal m_intxAxis As Integer, _
                ByVal m_intyAxis As Integer, _
                ByVal m_intWidth As Integer, _
                ByVal m_intHeight As Integer, _
                ByVal m_diameter As Integer, _
                ByVal m_Color As System.Drawing.Color, _
                Optional ByVal m_LineWidth As Single = 1.0F)

        ' The outline is four quarter arcs in a diameter-sized square, joined by straight lines
        ' inset by half the diameter. For x=10, y=20, w=100, h=50, d=20, the top line runs from
        ' x=20 to x=100. CInt rounds halves to even, so d=5 insets by 2 and d=7 by 4.
        Dim m_objPen As System.Drawing.Pen = Nothing
        Dim m_objRectangle As System.Drawing.RectangleF
        Dim m_objRectArc As System.Drawing.RectangleF

        m_objPen = New System.Drawing.Pen(m_Color, m_LineWidth)
        m_objRectangle = New System.Drawing.RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)

        m_objRectArc = New System.Drawing.RectangleF(m_objRectangle.Location, New System.Drawing.SizeF(m_diameter, m_diameter))

        'top left corner
        objGraphics.DrawArc(m_objPen, m_objRectArc, 180, 90)
        'top line
        objGraphics.DrawLine(m_objPen, m_intxAxis + CInt(m_diameter / 2), m_intyAxis, m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis)
        'top right corner
        m_objRectArc.X = m_objRectangle.Right - m_diameter
        ' The one arc rectangle is moved in place, clockwise from the top left. Each corner
        ' depends on the X or Y set for the one before, so the steps must keep this order.
        objGraphics.DrawArc(m_objPen, m_objRectArc, 270, 90)
        'right line
        objGraphics.DrawLine(m_objPen, m_intxAxis + m_intWidth, m_intyAxis + CInt(m_diameter / 2), m_intxAxis + m_intWidth, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
        'bottom right corner
        m_objRectArc.Y = m_objRectangle.Bottom - m_diameter
        ' The Y set here stays in place for the bottom-left corner, so only X is reset next.
        objGraphics.DrawArc(m_objPen, m_objRectArc, 0, 90)
        'bottom line
        objGraphics.DrawLine(m_objPen, m_intxAxis + CInt(m_diameter / 2), m_intyAxis + m_intHeight, m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis + m_intHeight)
        'bottom left corner
        m_objRectArc.X = m_objRectangle.Left
        objGraphics.DrawArc(m_objPen, m_objRectArc, 90, 90)
        'left line
        objGraphics.DrawLine(m_objPen, m_intxAxis, m_intyAxis + CInt(m_diameter / 2), m_intxAxis, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
        ' The pen is created per call and released after the last line is drawn.
        m_objPen.Dispose()

    End Sub

    ''' <summary>
    ''' Give Rounded corners for Windows shap
    ''' </summary>
    Public Sub CreateRoundRectFromWindow(ByRef oWindow As Object)
        ' oWindow is late-bound, so any object with Width, Height and Handle works, and a missing
        ' member fails at run time. For a 400x300 window the region runs from (1,4) to (399,298),
        ' with 40x40 corner ellipses.
        Dim hRgn As Long, lW As Long, lH As Long
        With oWindow  ' make code easier to read
            ' get the size
            lW = .Width / .width
            lH = .Height / .Height
            ' create the shape
            hRgn = CreateRoundRectRgn(1, 4, CInt(.Width) - 1, CInt(.Height) - 2, 40, 40)
            ' this statement applies the shape to the window
            SetWindowRgn(.Handle, hRgn, True)
        End With
    End Sub

    Private Sub AboutDBGet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Load sets KeyPreview only when a license message exists, so Escape closes the dialog
        ' form but is ignored in splash mode.
        If e.KeyCode = Keys.Escape And Me.KeyPreview = True Then
            Me.Close()
        End If
    End Sub

    Private Sub AboutDBGet_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If gLicenseMsg = "" Then
        End If
    End Sub

    Private Sub AboutDBGet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form stays hidden while its layout changes and is shown again by the Shown handler.
        Me.Visible = False

        Me.Text = " About " & gAppProdName
        LblCopyright.Text = "Copyright © 2012  John Sample. All rights reserved."
        If gAppProdName = "TormeroQL" Then
            LblCopyright.Top = PicLogo.Top + PicLogo.Height + 6
            LblCopyright.AutoSize = True
            LblCopyright.TextAlign = ContentAlignment.MiddleCenter
        Else
            LblCopyright.Top = PicLogo.Top + PicLogo.Height + 6
            LblCopyright.AutoSize = True
            LblCopyright.TextAlign = ContentAlignment.MiddleCenter
        End If

        ' With a license message, the form is not kept on top, offers a close label and Escape key
        ' handling, and stops Timer1 so it stays open until the user closes it.
        If gLicenseMsg <> "" Then
            Me.TopMost = False
            LblClose.Visible = True
            If gLicenseMsg.ToLower.Contains("license expires on") Or gLicenseMsg = "." Then
            End If
            If isLicenseWillExpire = True Then
            End If

            Me.KeyPreview = True
            Timer1.Enabled = False
            If gAppProdName = "TormeroQL" Then
                LblCopyright.Parent = Me
                LblCopyright.Top = Me.Height - 40
                LblCopyright.BackColor = Color.Transparent
                LblCopyright.AutoSize = False
                LblCopyright.Left = 0
                LblCopyright.Width = Me.Width
            Else
                Me.BackgroundImage = PicLogo.Image
                LblCopyright.Parent = Me
                LblCopyright.Top = Me.Height - 40
                LblCopyright.BackColor = Color.Transparent
                LblCopyright.AutoSize = False
                LblCopyright.Left = 0
                LblCopyright.Width = Me.Width
            End If
            
        Else
            ' Splash mode has no border or close label. Unlike the other branch, it leaves Timer1
            ' as it is, so the tick handler ends the splash.
            Me.FormBorderStyle = FormBorderStyle.None
            LblClose.Visible = False
            If gAppProdName = "TormeroQL" Then
                LblCopyright.Parent = Me
                LblCopyright.Top = Me.Height - 40
                LblCopyright.BackColor = Color.Transparent
                LblCopyright.AutoSize = False
                LblCopyright.Left = 0
                LblCopyright.Width = Me.Width
            Else
                Me.BackgroundImage = PicLogo.Image
                LblCopyright.Parent = Me
                LblCopyright.Top = Me.Height - 40
                LblCopyright.BackColor = Color.Transparent
                LblCopyright.AutoSize = False
                LblCopyright.Left = 0
                LblCopyright.Width = Me.Width
            End If

        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer makes it fire once. Hide keeps the instance alive, and CenterParent
        ' applies the next time it is shown.
        Timer1.Enabled = False
        Me.Hide()
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub LblSupportEmail_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is late-bound, so this works for any control with a Cursor property.
        sender.Cursor = Cursors.Hand
    End Sub
    Private Sub LblSupportEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Mail is sent only when the license message has non-blank text.
        If gLicenseMsg.Trim <> "" Then
            SendDBGetEmail("", "")
        End If
    End Sub
    Private Sub LblHomePage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If gOpenHomePage = True Then
        End If
    End Sub

    Private Sub Lblregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The cursor is a hand only while the pointer is over the right-hand part of the label
        ' (see LblRegister_Mousemove), so clicks further left do nothing. A gray label is treated
        ' as disabled. The register dialog is modal, and the About form closes after it returns.
        If sender.ForeColor <> Color.Gray And sender.Cursor = Cursors.Hand Then
            FrmRegister.ShowDialog()
            Me.Close()
        End If
    End Sub
    Private Sub LblLicenseTerms_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.ForeColor <> Color.Gray And sender.Cursor = Cursors.Hand Then
            ShowReadMe(1)
        End If
    End Sub
    Private Sub LblRegister_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub LblRegister_Mousemove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If sender.ForeColor <> Color.Gray Then
            ' Marks the right quarter of the label. For a width of 200 the threshold is 150, so
            ' e.X = 151 shows a hand and e.X = 150 does not.
            If e.X > (sender.Width / 4) * 3 Then
                sender.Cursor = Cursors.Hand
            Else
                sender.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub LblLicenseTerms_Mousemove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If sender.ForeColor <> Color.Gray Then
            ' Marks the right two fifths of the label. For a width of 200 the threshold is 120.
            If e.X > (sender.Width / 5) * 3 Then
                sender.Cursor = Cursors.Hand
            Else
                sender.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub FrmAboutDBGet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Visible = True
    End Sub

    Private Sub LblClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblClose.Click
        Me.Close()
    End Sub

    Private Sub LblClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblClose.MouseHover
        ' A new font is built on each hover, keeping the family but fixing the size at 10 pt; the
        ' leave handler restores the regular style at the same size.
        LblClose.Font = New Font(LblClose.Font.Name, 10, FontStyle.Bold)
    End Sub

    Private Sub LblClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblClose.MouseLeave
        LblClose.Font = New Font(LblClose.Font.Name, 10, FontStyle.Regular)
    End Sub
#End Region

#End Region

End Class
End Namespace
