' Runs an About window that fills its labels from shared globals and switches between two layouts
' depending on whether a license message is set. With a message, the form keeps its border, shows
' the license text and the clickable Register and License Terms labels, and Escape closes it. With
' no message, the form goes borderless and those labels stay blank. Load hides the form and the
' Shown handler reveals it. Timer1's single tick turns the form back into a bordered, centered
' dialog for later showings.
Namespace DBGet
Public NotInheritable Class FrmAboutDBGet
    Dim mUnIns As Boolean = False
    Dim iPos As Integer = 0
    ''' <summary>
    ''' Win32 GDI call that returns a region handle for a rectangle whose corners are rounded by
    ''' ellipses of the width and height given in the last two arguments.
    ''' </summary>
    Private Declare Function CreateRoundRectRgn Lib "gdi32" (ByVal X1 As IntPtr, ByVal Y1 As IntPtr, _
        ByVal X2 As IntPtr, ByVal Y2 As IntPtr, ByVal X3 _
        As IntPtr, ByVal Y3 As IntPtr) As IntPtr
    ''' <summary>
    ''' Win32 call that clips the window to the region; bRedraw requests an immediate repaint.
    ''' </summary>
    Private Declare Function SetWindowRgn Lib "user32" (ByVal hWnd As IntPtr, ByVal hRgn As IntPtr, _
                                            ByVal bRedraw As Boolean) As IntPtr

    ''' <summary>
    ''' Outlines a rounded rectangle as four quarter arcs joined by four straight edges, each arc
    ''' drawn in a diameter-sized square at one corner. Example: x=0, y=0, width=100, height=50,
    ''' diameter=20 gives a top edge from x=10 to x=90 and a right edge at x=100 from y=10 to y=40.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal objGraphics As System.Drawing.Graphics, ByVal m_intxAxis As Integer, ByVal m_intyAxis As Integer, _
                                         ByVal m_intWidth As Integer, ByVal m_intHeight As Integer, _
                                         ByVal m_diameter As Integer, ByVal m_Color As Color, _
                                         Optional ByVal m_LineWidth As Single = 1)

        Dim objPen As System.Drawing.Pen
        Dim rectF1 As RectangleF

        objPen = New System.Drawing.Pen(m_Color, m_LineWidth)
        Dim objRectangleF As RectangleF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)

        ' rectF1 starts on the top-left corner and is moved in place: X to the right, then Y to
        ' the bottom, then X back to the left. The order of these moves decides which corner each
        ' arc lands on.
        rectF1 = New RectangleF(objRectangleF.Location, New SizeF(m_diameter, m_diameter))
        objGraphics.DrawArc(objPen, rectF1, 180, 90)
        ' CInt rounds halves to even, so an odd diameter such as 15 gives a half of 8.
        objGraphics.DrawLine(objPen, m_intxAxis + CInt(m_diameter / 2), m_intyAxis, _
                             m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis)
        rectF1.X = objRectangleF.Right - m_diameter
        objGraphics.DrawArc(objPen, rectF1, 270, 90)
        objGraphics.DrawLine(objPen, m_intxAxis + m_intWidth, m_intyAxis + CInt(m_diameter / 2), _
                             m_intxAxis + m_intWidth, m_intyAxis + m_intHeight - CInt(m_diameter / 2))

        rectF1.Y = objRectangleF.Bottom - m_diameter
        objGraphics.DrawArc(objPen, rectF1, 0, 90)
        objGraphics.DrawLine(objPen, m_intxAxis + CInt(m_diameter / 2), m_intyAxis + m_intHeight, _
                             m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis + m_intHeight)
        rectF1.X = objRectangleF.Left
        objGraphics.DrawArc(objPen, rectF1, 90, 90)
        objGraphics.DrawLine(objPen, m_intxAxis, m_intyAxis + CInt(m_diameter / 2), _
                             m_intxAxis, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
        objPen.Dispose()
    End Sub
    ''' <summary>
    ''' oWindow is late-bound and must expose Width, Height and Handle. GroupBox1 on this form is
    ''' hidden as a side effect.
    ''' </summary>
    Public Sub CreateRoundRectFromWindow(ByRef oWindow As Object)
        Dim rgnround As Long

        Dim dx As Long
        Dim dy As Long
        dx = oWindow.Width / oWindow.width
        dy = oWindow.Height / oWindow.Height

        Me.GroupBox1.Visible = False

        ' Builds a region with 40-pixel corner ellipses, sized from oWindow's bounds.
        rgnround = CreateRoundRectRgn(1, 4, _
                CInt(oWindow.Width) - 1, CInt(oWindow.Height) - 2, 40, 40)
        ' Once SetWindowRgn succeeds, the system owns the region handle, so it is not freed here.
        SetWindowRgn(oWindow.Handle, rgnround, True)
    End Sub

    ''' <summary>
    ''' KeyPreview is turned on only in Load's license-message branch, so Escape closes the form
    ''' only in that layout.
    ''' </summary>
    Private Sub AboutDBGet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape And Me.KeyPreview = True Then
            Me.Close()
        End If
    End Sub

    Private Sub AboutDBGet_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If gLicenseMsg = "" Then
        End If
    End Sub
    Private Sub AboutDBGet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form stays hidden while the labels, logo and border are changed. The Shown handler
        ' makes it visible again.
        Me.Visible = False

        Me.Text = " About " & gAppProdName
        LblProductName.Text = gAppProdName
        LblProductName.AutoSize = True
        LblVersion.Text = String.Format("v {0}", My.Application.Info.Version.ToString)
        LblCopyright.Text = "Copyright © 2012 Jane Doe. All rights reserved."
        LblProductName.Left = LblCopyright.Left
        LblProductName.Text = gAppProdName
        ' The product name label is AutoSize, so its width is already known here, and the version
        ' label is placed 5 pixels past its right end.
        LblVersion.Left = LblProductName.Left + LblProductName.Width + 5
        If gAppProdName = "TormeroQL" Then
            LblDescription.Visible = False
            LblProductName.Visible = False
            LblVersion.Visible = False
            PicLogo.Visible = True
            LblCopyright.Top = PicLogo.Top + PicLogo.Height + 6
            LblCopyright.AutoSize = True
            LblCopyright.TextAlign = ContentAlignment.MiddleCenter
        Else
            LblDescription.Visible = True
            LblProductName.Visible = True
            LblVersion.Visible = True
            PicLogo.Visible = False
        End If
        LblSupportEmail.Text = gAuthorEmail
        LblHomePage.Text = gHomePage
        LblLicense.Text = gLicenseMsg
        LblLicense.ForeColor = Color.Black
        LblRegister.ForeColor = Color.DarkBlue
        LblLicenseTerms.ForeColor = Color.DarkBlue

        If Not gLicenseMsg = "" Then
            Me.TopMost = False
            LblLicense.Visible = True
            LblRegister.Text = "<  Register  >"
            LblLicenseTerms.Text = " <  License Terms  >"
            ' ToLower makes the phrase match case-insensitive. The Register click and mouse-move
            ' handlers ignore a gray label, so registration is off for this phrase or a message of
            ' "."; any other message is shown in red.
            If gLicenseMsg.ToLower.Contains("license expires on") Or gLicenseMsg = "." Then
                LblRegister.ForeColor = Color.Gray
            Else
                LblLicense.ForeColor = Color.Red
            End If
            Me.KeyPreview = True
        Else
            ' With no license message, the form goes borderless and GroupBox1 is shown. The link
            ' labels stay visible but have no text.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.GroupBox1.Visible = True
            LblRegister.Visible = True
            LblLicenseTerms.Visible = True
            LblRegister.Text = ""
            LblLicenseTerms.Text = ""
        End If
        LblDescription.Text = ""

        ' The doubled ampersand is displayed as a single one, because a label treats a lone
        ' ampersand as a mnemonic marker.
        LblDescription.Text = LblDescription.Text & gAppProdName & " is a Schema Browser and Database Tool Suite for Sybase, Oracle, SQL Server && IBM DB2 databases."
        LblDescription.Text = LblDescription.Text & vbNewLine & _
        ""
    End Sub
    ''' <summary>
    ''' A one-shot tick: the timer disables itself, hides the form and restores a bordered, centered
    ''' dialog with a control box.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Hide()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.ControlBox = True
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
    ''' <summary>
    ''' This handler serves both link labels; sender is late-bound, so the label that raised the
    ''' event gets the hand cursor.
    ''' </summary>
    Private Sub LblSupportEmail_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblSupportEmail.MouseHover, LblHomePage.MouseHover
        sender.Cursor = Cursors.Hand
    End Sub
    Private Sub LblSupportEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblSupportEmail.Click
        If gLicenseMsg.Trim <> "" Then
            SendDBGetEmail()
        End If
    End Sub

    Private Sub LblHomePage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblHomePage.Click
        ' The home page opens only when gOpenHomePage is set and the license message is not blank.
        If gOpenHomePage Then
            If gLicenseMsg.Trim <> "" Then
                Try
                    Process.Start(gHomePage)
                Catch ex As Exception
                    ' under Mono with no browser, starting a URL throws and would end the program
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click counts only when the label is not gray and the mouse-move handler has set the hand
    ''' cursor, which happens only over the right quarter of the label. The About form closes after
    ''' the modal register dialog returns.
    ''' </summary>
    Private Sub Lblregister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRegister.Click
        If sender.ForeColor <> Color.Gray And sender.Cursor = Cursors.Hand Then
            FrmRegister.ShowDialog()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Like Register, this label reacts only over its live zone, here the right two-fifths.
    ''' gReadMeTab is set before ShowReadMe is called.
    ''' </summary>
    Private Sub LblLicenseTerms_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblLicenseTerms.Click
        If sender.ForeColor <> Color.Gray And sender.Cursor = Cursors.Hand Then
            gReadMeTab = 1
            ShowReadMe()
        End If
    End Sub
    ''' <summary>
    ''' Removes the underline when the pointer leaves either label. Both labels get a font built
    ''' from LblRegister's font.
    ''' </summary>
    Private Sub LblRegister_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRegister.MouseLeave, LblLicenseTerms.MouseLeave
        sender.Font = New Font(LblRegister.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' The hand cursor and underline appear only past three-quarters of the width: a 120-pixel
    ''' label reacts when e.X is over 90. A new Font is created on each move.
    ''' </summary>
    Private Sub LblRegister_Mousemove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblRegister.MouseMove
        If sender.ForeColor <> Color.Gray Then
            If e.X > sender.Width / 4 * 3 Then
                sender.Cursor = Cursors.Hand
                LblRegister.Font = New Font(LblRegister.Font, FontStyle.Bold Or FontStyle.Underline)
            Else
                sender.Cursor = Cursors.Default
                LblRegister.Font = New Font(LblRegister.Font, FontStyle.Bold)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same as the Register handler, but the live zone starts at three-fifths of the width: a
    ''' 120-pixel label reacts when e.X is over 72.
    ''' </summary>
    Private Sub LblLicenseTerms_Mousemove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblLicenseTerms.MouseMove
        If sender.ForeColor <> Color.Gray Then
            If e.X > sender.Width / 5 * 3 Then
                sender.Cursor = Cursors.Hand
                LblLicenseTerms.Font = New Font(LblLicenseTerms.Font, FontStyle.Bold Or FontStyle.Underline)
            Else
                sender.Cursor = Cursors.Default
                LblLicenseTerms.Font = New Font(LblLicenseTerms.Font, FontStyle.Bold)
            End If
        End If
    End Sub

    Private Sub FrmAboutDBGet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Visible = True
    End Sub

End Class
End Namespace
