' Stand-in for the Excel host program: the application object, its workbook list and its window.
' Built from what the program calls. No Excel runs: workbooks live in memory (Worksheet.vb) and
' files are read and written by WorkbookFile.vb.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly mWorkbooks As Workbooks
        Friend BookCounter As Integer

        Public Sub New()
            mWorkbooks = New Workbooks(Me)
        End Sub

        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        ' The window of the active workbook, as Excel shows one per workbook.
        Public ReadOnly Property ActiveWindow As Window
            Get
                If mWorkbooks.Active Is Nothing Then Return Nothing
                Return New Window(mWorkbooks.Active)
            End Get
        End Property

        ' Excel would close without saving when alerts are off; here the open workbooks are dropped.
        Public Sub Quit()
            mWorkbooks.List.Clear()
        End Sub
    End Class

    ' The class the program creates with New.
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend ReadOnly App As Application
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        Friend ReadOnly Property Active As Workbook
            Get
                If List.Count = 0 Then Return Nothing
                Return List(List.Count - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' By 1-based position or by workbook name.
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    For Each b In List
                        If String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return b
                    Next
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= List.Count Then
                    Return List(CInt(Index) - 1)
                End If
                Throw New COMException("Invalid index.", &H8002000B)
            End Get
        End Property

        ' A new workbook named BookN with one sheet, Sheet1.
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            App.BookCounter += 1
            Dim b As New Workbook(App, "Book" & App.BookCounter)
            b.AddSheet("Sheet1", 0)
            List.Add(b)
            Return b
        End Function

        ' Excel's parameters; all but the file name are accepted and left unused.
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing,
                             Optional WriteResPassword As Object = Nothing, Optional IgnoreReadOnlyRecommended As Object = Nothing,
                             Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing,
                             Optional Editable As Object = Nothing, Optional Notify As Object = Nothing,
                             Optional Converter As Object = Nothing, Optional AddToMru As Object = Nothing,
                             Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
            Dim full = IO.Path.GetFullPath(Filename)
            Dim b As New Workbook(App, IO.Path.GetFileName(full))
            WorkbookFile.Load(b, full)
            b.FullNameValue = full
            List.Add(b)
            Return b
        End Function
    End Class

    Public Class Window
        Private ReadOnly mBook As Workbook

        Friend Sub New(book As Workbook)
            mBook = book
        End Sub

        ' Freezes the rows above and the columns left of the active sheet's selection.
        Public Property FreezePanes As Boolean
            Get
                Dim s = mBook.ActiveSheetValue
                Return s IsNot Nothing AndAlso (s.FreezeRows > 0 OrElse s.FreezeCols > 0)
            End Get
            Set(value As Boolean)
                Dim s = mBook.ActiveSheetValue
                If s Is Nothing Then Return
                s.FreezeRows = If(value, s.SelRow - 1, 0)
                s.FreezeCols = If(value, s.SelCol - 1, 0)
                s.FreezeChanged = True
            End Set
        End Property
    End Class

End Namespace
