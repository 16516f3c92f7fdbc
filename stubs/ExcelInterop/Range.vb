' Stand-in for the Excel host program: a range (an area of one worksheet) with its font, fill and
' borders. Built from what the program calls. Values are read from and written to the sheet's
' cells; formatting is recorded on the sheet as steps (Worksheet.Ops) and written on save.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ' How Item counts inside the area: cells, whole rows or whole columns.
    Friend Enum RangeMode
        Cells
        Rows
        Columns
    End Enum

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Friend ReadOnly Mode As RangeMode

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, mode As RangeMode)
            Me.Sheet = sheet : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2 : Me.Mode = mode
        End Sub

        Private Shared Function Omitted(o As Object) As Boolean
            Return o Is Nothing OrElse TypeOf o Is System.Reflection.Missing
        End Function

        ' A column index may be a number or letters ("B").
        Private Shared Function ColumnOf(o As Object) As Integer
            If TypeOf o Is String AndAlso Not IsNumeric(o) Then Return Worksheet.ColumnNumber(CStr(o))
            Return CInt(o)
        End Function

        Private Function Sub_(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, mode As RangeMode) As Range
            If r1 < 1 OrElse c1 < 1 OrElse r2 > Worksheet.MaxRow OrElse c2 > Worksheet.MaxCol Then
                Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            End If
            Return New Range(Sheet, r1, c1, r2, c2, mode)
        End Function

        ' Cells(r, c) counts from the area's top left; Cells(i) counts along the rows of the area;
        ' Rows(i) and Columns(i) give whole rows or columns, Columns("C") and Columns("A:L") too.
        ' Setting it sets the value of that cell, as `sheet.Cells(r, c) = v` does in Excel.
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String AndAlso Not IsNumeric(RowIndex) Then
                    Dim a = Worksheet.ParseAddress(If(Mode = RangeMode.Columns AndAlso Not CStr(RowIndex).Contains(":") AndAlso
                                                      Not System.Text.RegularExpressions.Regex.IsMatch(CStr(RowIndex), "[0-9]"),
                                                      CStr(RowIndex) & ":" & CStr(RowIndex), CStr(RowIndex)))
                    If Mode = RangeMode.Columns Then Return Sub_(R1, a(1), R2, a(3), RangeMode.Columns)
                    If Mode = RangeMode.Rows Then Return Sub_(a(0), C1, a(2), C2, RangeMode.Rows)
                    Return Sub_(R1 + a(0) - 1, C1 + a(1) - 1, R1 + a(2) - 1, C1 + a(3) - 1, RangeMode.Cells)
                End If
                Dim i = CInt(RowIndex)
                If Not Omitted(ColumnIndex) Then
                    Dim r = R1 + i - 1, c = C1 + ColumnOf(ColumnIndex) - 1
                    Return Sub_(r, c, r, c, RangeMode.Cells)
                End If
                Select Case Mode
                    Case RangeMode.Rows : Return Sub_(R1 + i - 1, C1, R1 + i - 1, C2, RangeMode.Rows)
                    Case RangeMode.Columns : Return Sub_(R1, C1 + i - 1, R2, C1 + i - 1, RangeMode.Columns)
                    Case Else
                        Dim width = C2 - C1 + 1
                        Dim r = R1 + (i - 1) \ width, c = C1 + (i - 1) Mod width
                        Return Sub_(r, c, r, c, RangeMode.Cells)
                End Select
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ' One cell gives its value (Nothing when empty); a larger area gives a 1-based 2-D array.
        ' Setting an area sets each cell, from a 2-D array when one is given.
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return Sheet.GetValue(R1, C1)
                CheckBounded()
                Dim arr = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2
                        arr.SetValue(Sheet.GetValue(r, c), r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return arr
            End Get
            Set(value As Object)
                If R1 = R2 AndAlso C1 = C2 Then Sheet.SetValue(R1, C1, value) : Return
                CheckBounded()
                Dim arr = TryCast(value, Array)
                For r = R1 To R2
                    For c = C1 To C2
                        If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                            Dim i = arr.GetLowerBound(0) + r - R1, j = arr.GetLowerBound(1) + c - C1
                            Sheet.SetValue(r, c, If(i <= arr.GetUpperBound(0) AndAlso j <= arr.GetUpperBound(1), arr.GetValue(i, j), Nothing))
                        Else
                            Sheet.SetValue(r, c, value)
                        End If
                    Next
                Next
            End Set
        End Property

        Private Sub CheckBounded()
            If CLng(R2 - R1 + 1) * (C2 - C1 + 1) > 1000000 Then Throw New COMException("Not enough memory.", &H8007000E)
        End Sub

        ' As Value, with dates as serial numbers.
        Public Property Value2 As Object
            Get
                Dim v = Value
                If TypeOf v Is Date Then Return CDate(v).ToOADate()
                Return v
            End Get
            Set(v As Object)
                Value = v
            End Set
        End Property

        ' The first cell's value as text.
        Public ReadOnly Property Text As Object
            Get
                Dim v = Sheet.GetValue(R1, C1)
                If v Is Nothing Then Return ""
                If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
                If TypeOf v Is Double Then Return CDbl(v).ToString("G15")
                Return v.ToString()
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeMode.Cells)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, C1, Worksheet.MaxRow, C2, RangeMode.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, R1, 1, R2, Worksheet.MaxCol, RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        ' Cells, rows or columns in the area, as Item counts them.
        Public ReadOnly Property Count As Integer
            Get
                Select Case Mode
                    Case RangeMode.Rows : Return R2 - R1 + 1
                    Case RangeMode.Columns : Return C2 - C1 + 1
                    Case Else : Return CInt(CLng(R2 - R1 + 1) * (C2 - C1 + 1))
                End Select
            End Get
        End Property

        ' "$C$5", "$A$1:$L$9", "$C:$C", "$3:$3"; without "$" where RowAbsolute/ColumnAbsolute are False.
        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                         Optional ReferenceStyle As Object = 1, Optional External As Object = False,
                                         Optional RelativeTo As Object = Nothing) As String
            Get
                Dim rd = If(Omitted(RowAbsolute) OrElse CBool(RowAbsolute), "$", "")
                Dim cd = If(Omitted(ColumnAbsolute) OrElse CBool(ColumnAbsolute), "$", "")
                If R1 = 1 AndAlso R2 = Worksheet.MaxRow AndAlso Not (C1 = 1 AndAlso C2 = Worksheet.MaxCol) Then
                    Return cd & Worksheet.ColumnLetters(C1) & ":" & cd & Worksheet.ColumnLetters(C2)
                End If
                If C1 = 1 AndAlso C2 = Worksheet.MaxCol Then Return rd & R1 & ":" & rd & R2
                Dim a = cd & Worksheet.ColumnLetters(C1) & rd & R1
                If R1 = R2 AndAlso C1 = C2 Then Return a
                Return a & ":" & cd & Worksheet.ColumnLetters(C2) & rd & R2
            End Get
        End Property

        ' Merging keeps the top left value and empties the other cells, as Excel does.
        Public Sub Merge(Optional Across As Object = Nothing)
            CheckBounded()
            For r = R1 To R2
                For c = C1 To C2
                    If (r <> R1 OrElse c <> C1) AndAlso Sheet.GetValue(r, c) IsNot Nothing Then Sheet.SetValue(r, c, Nothing)
                Next
            Next
            Sheet.AddOp(Me, "Merge", True)
        End Sub

        ' The merged area holding the first cell, or that cell when it is not merged.
        Public ReadOnly Property MergeArea As Range
            Get
                Dim o = Sheet.GetOp(R1, C1, "Merge", Nothing)
                If o.Value Is Nothing Then Return New Range(Sheet, R1, C1, R1, C1, RangeMode.Cells)
                Return New Range(Sheet, o.R1, o.C1, o.R2, o.C2, RangeMode.Cells)
            End Get
        End Property

        ' What the program set, else what the file had, else Excel's default.
        Friend Function GetFormat(kind As String, dflt As Object) As Object
            Dim v = Sheet.GetOp(R1, C1, kind, Nothing).Value
            If v Is Nothing Then v = WorkbookFile.StoredFormat(Sheet, R1, C1, kind)
            Return If(v, dflt)
        End Function

        Public Property HorizontalAlignment As Object
            Get
                Return GetFormat("HorizontalAlignment", 1)
            End Get
            Set(value As Object)
                Sheet.AddOp(Me, "HorizontalAlignment", value)
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return GetFormat("VerticalAlignment", -4107)
            End Get
            Set(value As Object)
                Sheet.AddOp(Me, "VerticalAlignment", value)
            End Set
        End Property

        Public Property RowHeight As Object
            Get
                Return GetFormat("RowHeight", 15.0)
            End Get
            Set(value As Object)
                Sheet.AddOp(Me, "RowHeight", value)
            End Set
        End Property

        Public Property ColumnWidth As Object
            Get
                Return GetFormat("ColumnWidth", 8.43)
            End Get
            Set(value As Object)
                Sheet.AddOp(Me, "ColumnWidth", value)
            End Set
        End Property

        ' Whole columns fit their widths, whole rows their heights, when the file is written.
        Public Function AutoFit() As Object
            Sheet.AddOp(Me, If(Mode = RangeMode.Rows, "AutoFit.Rows", "AutoFit.Columns"), True)
            Return True
        End Function

        ' Makes the sheet active and this its selection (used by Window.FreezePanes).
        Public Function [Select](Optional Replace As Object = Nothing) As Object
            Sheet.Book.ActiveSheetValue = Sheet
            Sheet.SelRow = R1
            Sheet.SelCol = C1
            Return True
        End Function

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ' A line round the area's edge, of the given weight.
        Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing,
                                     Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing) As Object
            Sheet.AddOp(Me, "BorderAround", If(Omitted(Weight), CInt(XlBorderWeight.xlThin), CInt(Weight)))
            Return True
        End Function
    End Class

    Public Class Font
        Private ReadOnly mRange As Range

        Friend Sub New(rg As Range)
            mRange = rg
        End Sub

        Public Property Size As Object
            Get
                Return mRange.GetFormat("Font.Size", 11.0)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Font.Size", value)
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return mRange.GetFormat("Font.Bold", False)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Font.Bold", value)
            End Set
        End Property

        ' True or Excel's xlUnderlineStyleSingle (2) underlines; False or xlUnderlineStyleNone (-4142) does not.
        Public Property Underline As Object
            Get
                Return mRange.GetFormat("Font.Underline", -4142)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Font.Underline", value)
            End Set
        End Property

        ' An index into Excel's 56-colour palette (1 black, 2 white, 3 red, 5 blue, ...).
        Public Property ColorIndex As Object
            Get
                Return mRange.GetFormat("Font.ColorIndex", -4105)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Font.ColorIndex", value)
            End Set
        End Property

        Public Property Name As Object
            Get
                Return mRange.GetFormat("Font.Name", "Calibri")
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Font.Name", value)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly mRange As Range

        Friend Sub New(rg As Range)
            mRange = rg
        End Sub

        ' An index into Excel's 56-colour palette; xlColorIndexNone (-4142) for no fill.
        Public Property ColorIndex As Object
            Get
                Return mRange.GetFormat("Interior.ColorIndex", -4142)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Interior.ColorIndex", value)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly mRange As Range

        Friend Sub New(rg As Range)
            mRange = rg
        End Sub

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(mRange, CInt(Index))
            End Get
        End Property
    End Class

    ' One edge or the inside lines of a range: 7 left, 8 top, 9 bottom, 10 right,
    ' 11 inside vertical, 12 inside horizontal (Excel's XlBordersIndex values).
    Public Class Border
        Private ReadOnly mRange As Range
        Private ReadOnly mIndex As Integer

        Friend Sub New(rg As Range, index As Integer)
            mRange = rg
            mIndex = index
        End Sub

        Public Property LineStyle As Object
            Get
                Return mRange.GetFormat("Border.LineStyle." & mIndex, -4142)
            End Get
            Set(value As Object)
                mRange.Sheet.AddOp(mRange, "Border.LineStyle." & mIndex, value)
            End Set
        End Property
    End Class

End Namespace
