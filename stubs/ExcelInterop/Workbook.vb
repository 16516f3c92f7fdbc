' Stand-in for the Excel host program: a workbook and its sheet list, kept in memory.
' Built from what the program calls. Files are read and written by WorkbookFile.vb.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend ActiveSheetValue As Worksheet
        Friend NameValue As String
        Friend FullNameValue As String   ' Nothing until the workbook has a file
        Friend SheetCounter As Integer
        Friend FileBase As Object        ' what WorkbookFile keeps between loads and saves
        Private mClosed As Boolean

        Friend Sub New(app As Application, name As String)
            Me.App = app
            NameValue = name
        End Sub

        Friend Function AddSheet(name As String, position As Integer) As Worksheet
            SheetCounter += 1
            Dim s As New Worksheet(Me, name)
            SheetList.Insert(position, s)
            ActiveSheetValue = s
            Return s
        End Function

        Public ReadOnly Property Name As String
            Get
                Return NameValue
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return If(FullNameValue, NameValue)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        ' Excel's parameters. Whatever FileFormat asks for, the file is written as an OpenXML
        ' workbook (xlsx content, also under an .xls name); Open reads it back by its content.
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing,
                          Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing,
                          Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange,
                          Optional ConflictResolution As Object = Nothing, Optional AddToMru As Object = Nothing,
                          Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            Dim target As String
            If Filename Is Nothing OrElse TypeOf Filename Is System.Reflection.Missing Then
                target = If(FullNameValue, IO.Path.GetFullPath(NameValue & ".xlsx"))
            Else
                target = IO.Path.GetFullPath(CStr(Filename))
            End If
            WorkbookFile.Save(Me, target)
            FullNameValue = target
            NameValue = IO.Path.GetFileName(target)
        End Sub

        Public Sub Save()
            SaveAs()
        End Sub

        ' SaveChanges True saves first (to Filename when given); otherwise changes are dropped.
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing,
                         Optional RouteWorkbook As Object = Nothing)
            If mClosed Then Return
            If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then
                SaveAs(Filename)
            End If
            mClosed = True
            App.Workbooks.List.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly mBook As Workbook

        Friend Sub New(book As Workbook)
            mBook = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mBook.SheetList.Count
            End Get
        End Property

        ' By 1-based position or by sheet name (case ignored, as Excel does).
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    For Each s In mBook.SheetList
                        If String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return s
                    Next
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= mBook.SheetList.Count Then
                    Return mBook.SheetList(CInt(Index) - 1)
                End If
                Throw New COMException("Invalid index.", &H8002000B)
            End Get
        End Property

        ' A new sheet SheetN, put before Before, after After, or else before the active sheet.
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing,
                            Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim pos As Integer
            If TypeOf After Is Worksheet Then
                pos = mBook.SheetList.IndexOf(DirectCast(After, Worksheet)) + 1
            ElseIf TypeOf Before Is Worksheet Then
                pos = mBook.SheetList.IndexOf(DirectCast(Before, Worksheet))
            Else
                pos = Math.Max(0, mBook.SheetList.IndexOf(mBook.ActiveSheetValue))
            End If
            Dim n = mBook.SheetCounter + 1
            Do While NameTaken("Sheet" & n)
                n += 1
            Loop
            Return mBook.AddSheet("Sheet" & n, pos)
        End Function

        Private Function NameTaken(name As String) As Boolean
            Return mBook.SheetList.Exists(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace
