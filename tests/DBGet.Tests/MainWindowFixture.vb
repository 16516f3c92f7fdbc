Imports System.Linq
Imports System.Windows.Forms

''' <summary>
''' For a test class that works on the program's main window: after its last test the
''' connections left in the window's lists are closed and the window is disposed, so that the next
''' class, in whatever order the runner takes them, starts from a new main window.
''' </summary>
Public Class MainWindowFixture
    Implements IDisposable
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dim vMain As FrmDBGet = My.MyProject.Forms.FrmDBGet
        For Each vEntry As Collection In vMain.gMainConCol.Cast(Of Collection).Concat(vMain.gProcessMainConCol.Cast(Of Collection))
            If TypeOf vEntry(4) Is Data.Common.DbConnection Then CType(vEntry(4), Data.Common.DbConnection).Close()
        Next
        vMain.Dispose()
        Application.DoEvents()
    End Sub
End Class
