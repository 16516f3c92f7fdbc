' A DataGridView that raises BeforeScroll, with itself as sender, before the base scroll handling
' runs and raises the grid's own Scroll event.
Imports vb = Microsoft.VisualBasic
Imports System.Windows.Forms
Namespace SydeNo
Public Class ClsGrid : Inherits DataGridView

    Public Event BeforeScroll(ByVal sender As Object)
    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        RaiseEvent BeforeScroll(Me)
        MyBase.OnScroll(e)
    End Sub
End Class
End Namespace
