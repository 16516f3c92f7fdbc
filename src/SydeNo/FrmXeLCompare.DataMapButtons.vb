#Region "Imports"
Imports System.IO 'Import System.IO namespace to make all of the file objects available.
Imports Microsoft.Office.Interop
#End Region

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'Note the Windows Form Designer is used to construct the form

    ''' <summary>
    ''' Hides the saved data maps and shrinks the form back to its compact size.
    ''' </summary>
    Private Sub ButHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButHide.Click
        Me.GrpDataMap.Visible = False
        ' The height follows the controls (under Mono the form is scaled to its font), so the
        ' status bar sits just below the file group.
        Me.Height = Me.Height - Me.ClientSize.Height + GrpBox.Bottom + StsBar.Height
        ' Re-enabling this button lets the user show the data maps again after hiding them here.
        Me.ButDataMaps.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' The work lives in ButDataMapClick; this handler only passes the click on to it.
    ''' </summary>
    Private Sub ButDataMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDataMaps.Click
        ButDataMapClick()
    End Sub


End Class
End Namespace
