' Shows the support contacts and lets the user start an e-mail or open a home page from them. Load
' copies the global addresses and home pages into the labels, with the display text in Text and
' the value to act on in Tag. The click handlers read only Tag, so a label with a blank Tag does
' nothing when clicked. Escape or the OK button closes the form.
Namespace SydeNo
Public Class FrmSupport

    Private Sub LblHomePageLbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblHomePageLbl.Click

    End Sub

    Private Sub FrmSupport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.Close()
    End Sub

    Private Sub LblEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblEmail.Click
        ' The clicked address goes to SendDBGetEmail first and the other label's address second,
        ' so either label can start the message.
        If sender.Tag.Trim <> "" Then
            SendDBGetEmail(Me.LblEmail.Tag, Me.LblEmail1.Tag)
        End If
    End Sub

    Private Sub LblEmail1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblEmail1.Click
        If sender.Tag.Trim <> "" Then
            SendDBGetEmail(Me.LblEmail1.Tag, Me.LblEmail.Tag)
        End If
    End Sub

    Private Sub LblHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblHomePage.Click, LblHomePage1.Click
        ' Both home page labels ignore clicks unless gOpenHomePage is set.
        If gOpenHomePage Then
            If sender.Tag.Trim <> "" Then
                Try
                    System.Diagnostics.Process.Start(sender.Tag)
                Catch ex As Exception
                    ' under Mono with no browser, starting a URL throws and would end the program
                End Try
            End If
        End If
    End Sub

    Private Sub FrmSupport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblEmail.Text = gAuthorEmail
        Me.LblEmail.Tag = gAuthorEmail
        ' When gAuthorEmail1 is empty, the second label is hidden and its Tag cleared, so its
        ' click handler finds nothing to send.
        If gAuthorEmail1 <> "" Then
            Me.LblEmail1.Visible = True
            Me.LblEmail1.Text = gAuthorEmail1
            Me.LblEmail1.Tag = gAuthorEmail1
        Else
            Me.LblEmail1.Text = ""
            Me.LblEmail1.Visible = False
            Me.LblEmail1.Tag = ""
        End If

        Me.LblHomePage.Text = gHomePage
        Me.LblHomePage.Tag = gHomePage

        Me.LblHomePage1.Text = gHomePage1
        ' This label shows gHomePage1 but opens gHomePageURL1, so its caption and target can
        ' differ; its visibility depends only on the caption.
        Me.LblHomePage1.Tag = gHomePageURL1

        If Me.LblHomePage1.Text().Trim = "" Then
            Me.LblHomePage1.Visible = False
        Else
            Me.LblHomePage1.Visible = True
        End If

    End Sub
End Class
End Namespace
