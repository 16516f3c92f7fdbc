' When this output form closes, it re-enables whichever screen opened it, chosen by the form name
' held in gTransferScreenOwner.
Imports System
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlDbType
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Namespace SydeNo
Public Class FrmBCPOutput

    Private Sub FrmBCPOutput_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
	
    End Sub

    Private Sub FrmBCPOutput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The owner name is matched as an exact string, and any other value leaves every form's
        ' Enabled state unchanged.
        If gTransferScreenOwner = "FrmDataTransfer" Then

            FrmDataTransfer.Enabled = True

        Else

            If gTransferScreenOwner = "FrmCreateInsert" Then

                FrmCreateInsert.Enabled = True

            End If

        End If
    End Sub
End Class
End Namespace
