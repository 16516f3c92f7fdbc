' Stand-in for the Excel host program: a worksheet held in memory as cell values plus the list of
' formatting steps the program applied, in order. Built from what the program calls.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ' One formatting step on an area: Kind names what was set (e.g. "Font.Bold", "Merge").
    Friend Class FormatOp
        Public R1, C1, R2, C2 As Integer
        Public Kind As String
        Public Value As Object
    End Class

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576
        Friend Const MaxCol As Integer = 16384

        Friend ReadOnly Book As Workbook
        Private mName As String
        Friend ReadOnly Values As New Dictionary(Of Long, Object)
        Friend ReadOnly Dirty As New HashSet(Of Long)      ' cells set since the last save
        Friend ReadOnly Ops As New List(Of FormatOp)
        Friend OpsSaved As Integer                         ' Ops before this index are in the file
        Friend SelRow As Integer = 1, SelCol As Integer = 1
        Friend FreezeRows, FreezeCols As Integer
        Friend FreezeChanged As Boolean
        Friend FileSheet As Object                         ' the sheet WorkbookFile wrote or read

        Friend Sub New(book As Workbook, name As String)
            Me.Book = book
            mName = name
        End Sub

        Friend Shared Function Key(r As Integer, c As Integer) As Long
            Return CLng(r - 1) * MaxCol + (c - 1)
        End Function

        Friend Function GetValue(r As Integer, c As Integer) As Object
            Dim v As Object = Nothing
            Values.TryGetValue(Key(r, c), v)
            Return v
        End Function

        ' A string that reads as a plain number is kept as a number, as Excel turns typed
        ' digits into numbers (left as text: leading zeros and more than 15 digits).
        Friend Sub SetValue(r As Integer, c As Integer, v As Object)
            If TypeOf v Is Range Then v = DirectCast(v, Range).Value
            If TypeOf v Is String Then
                Dim s = CStr(v)
                If s = "" Then
                    v = Nothing
                ElseIf Text.RegularExpressions.Regex.IsMatch(s, "^-?(0|[1-9][0-9]{0,14})(\.[0-9]+)?$") Then
                    v = Double.Parse(s, Globalization.CultureInfo.InvariantCulture)
                End If
            ElseIf v IsNot Nothing AndAlso (TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse
                                            TypeOf v Is Single OrElse TypeOf v Is Decimal OrElse TypeOf v Is Byte) Then
                v = Convert.ToDouble(v)
            End If
            Dim k = Key(r, c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Values.Remove(k) Else Values(k) = v
            Dirty.Add(k)
        End Sub

        Friend Sub AddOp(rg As Range, kind As String, value As Object)
            Ops.Add(New FormatOp With {.R1 = rg.R1, .C1 = rg.C1, .R2 = rg.R2, .C2 = rg.C2, .Kind = kind, .Value = value})
        End Sub

        ' The last value set for Kind on an area holding cell (r, c), else the default.
        Friend Function GetOp(r As Integer, c As Integer, kind As String, dflt As Object) As FormatOp
            For i = Ops.Count - 1 To 0 Step -1
                Dim o = Ops(i)
                If o.Kind = kind AndAlso r >= o.R1 AndAlso r <= o.R2 AndAlso c >= o.C1 AndAlso c <= o.C2 Then Return o
            Next
            Return New FormatOp With {.R1 = r, .C1 = c, .R2 = r, .C2 = c, .Kind = kind, .Value = dflt}
        End Function

        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                If value Is Nothing OrElse value.Length = 0 OrElse value.Length > 31 OrElse value.IndexOfAny("\/?*[]:".ToCharArray()) >= 0 Then
                    Throw New COMException("You typed an invalid name for a sheet.", &H800A03EC)
                End If
                For Each s In Book.SheetList
                    If s IsNot Me AndAlso String.Equals(s.Name, value, StringComparison.OrdinalIgnoreCase) Then
                        Throw New COMException("That name is already taken.", &H800A03EC)
                    End If
                Next
                mName = value
            End Set
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Book.App
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, RangeMode.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, RangeMode.Columns)
            End Get
        End Property

        ' The area spanning Cell1 and Cell2: addresses such as "A1", "$C$5", "A1:L9", "A:L", "3:3",
        ' or Range objects.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = Area(Cell1)
                If Cell2 IsNot Nothing AndAlso Not TypeOf Cell2 Is System.Reflection.Missing Then
                    Dim b = Area(Cell2)
                    a = {Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3))}
                End If
                Return New Range(Me, a(0), a(1), a(2), a(3), RangeMode.Cells)
            End Get
        End Property

        ' The smallest area holding every cell that has a value (A1 when there is none).
        Public ReadOnly Property UsedRange As Range
            Get
                If Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1, RangeMode.Cells)
                Dim r1 = MaxRow, c1 = MaxCol, r2 = 1, c2 = 1
                For Each k In Values.Keys
                    Dim r = CInt(k \ MaxCol) + 1, c = CInt(k Mod MaxCol) + 1
                    r1 = Math.Min(r1, r) : r2 = Math.Max(r2, r) : c1 = Math.Min(c1, c) : c2 = Math.Max(c2, c)
                Next
                Return New Range(Me, r1, c1, r2, c2, RangeMode.Cells)
            End Get
        End Property

        Private Function Area(cell As Object) As Integer()
            If TypeOf cell Is Range Then
                Dim g = DirectCast(cell, Range)
                Return {g.R1, g.C1, g.R2, g.C2}
            End If
            Return ParseAddress(CStr(cell))
        End Function

        ' "A1", "$A$1", "A1:B2", "A:C", "3:5", optionally after "Sheet!", to {r1, c1, r2, c2}.
        Friend Shared Function ParseAddress(address As String) As Integer()
            Dim s = address.Replace("$", "").Trim().ToUpperInvariant()
            If s.Contains("!") Then s = s.Substring(s.LastIndexOf("!"c) + 1)
            Dim parts = s.Split(":"c)
            Dim a = ParsePart(parts(0))
            Dim b = If(parts.Length > 1, ParsePart(parts(1)), a)
            If a Is Nothing OrElse b Is Nothing OrElse parts.Length > 2 Then
                Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            End If
            Return {Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3))}
        End Function

        Private Shared Function ParsePart(p As String) As Integer()
            Dim m = Text.RegularExpressions.Regex.Match(p, "^([A-Z]{0,3})([0-9]{0,7})$")
            If Not m.Success OrElse p = "" Then Return Nothing
            Dim letters = m.Groups(1).Value, digits = m.Groups(2).Value
            Dim col = If(letters = "", 0, ColumnNumber(letters))
            Dim row = If(digits = "", 0, CInt(digits))
            If col > MaxCol OrElse row > MaxRow OrElse (letters <> "" AndAlso digits <> "" AndAlso row = 0) Then Return Nothing
            If letters = "" Then Return {row, 1, row, MaxCol}       ' a whole row
            If digits = "" Then Return {1, col, MaxRow, col}        ' a whole column
            Return {row, col, row, col}
        End Function

        Friend Shared Function ColumnNumber(letters As String) As Integer
            Dim n = 0
            For Each ch In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n
        End Function

        Friend Shared Function ColumnLetters(col As Integer) As String
            Dim s = ""
            Do While col > 0
                Dim m = (col - 1) Mod 26
                s = ChrW(65 + m) & s
                col = (col - 1) \ 26
            Loop
            Return s
        End Function
    End Class

End Namespace
