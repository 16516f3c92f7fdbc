' Shows a dialog announcing a newer release and records in gUpgradeLinkClick how it closed: True
' when the homepage label is clicked, False from the OK button.
Namespace DBGet
Public Class FrmUpgrade

    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        gUpgradeLinkClick = False
        Me.Close()
    End Sub

    Private Sub FrmUpgrade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without changing gUpgradeLinkClick, so the flag keeps its earlier value.
        If e.KeyCode = Keys.Escape Then me.Close()
    End Sub

    Private Sub FrmUpgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblText.Text = "A newer version, 'DBGet " & gNewVersion & "' is available for download. " & _
            "Please visit the Homepage."
        Me.LblHomepage.Text = gHomePage

        ' Pinned at 2 and sized 4 narrower than GrpControls, each label gets a 2-pixel margin per
        ' side; a 300-wide group gives 296-wide labels.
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
