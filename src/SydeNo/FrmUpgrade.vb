' Tells the user that a newer version is available and records the choice in gUpgradeLinkClick.
' Clicking the home page label sets it True and the OK button sets it False. Escape closes the
' form and leaves the flag unchanged.
Namespace SydeNo
Public Class FrmUpgrade
    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        gUpgradeLinkClick = False
        Me.Close()
    End Sub

    Private Sub FrmUpgrade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FrmUpgrade_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblText.Text = "A newer version, 'DBGet " & gNewVersion & "' is available for download. Please visit the Homepage."
        Me.LblHomepage.Text = gHomePage
        ' Both labels sit 2 pixels in from the left and are 4 pixels narrower than GrpControls,
        ' leaving a 2-pixel margin on each side; with a 300-wide group they span 2 to 298.
        Me.LblText.Left = 2
        Me.LblHomepage.Left = 2
        Me.LblText.Width = Me.GrpControls.Width - 4
        Me.LblHomepage.Width = Me.GrpControls.Width - 4

        Me.Text = "Upgrade - DBGet " & gNewVersion
    End Sub

    Private Sub LblHomepage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblHomepage.Click
        gUpgradeLinkClick = True
        Me.Close()
    End Sub

    Private Sub LblHomepage_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblHomepage.MouseHover
        Me.LblHomepage.Cursor = Cursors.Hand
    End Sub
End Class
End Namespace
