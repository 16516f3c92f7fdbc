' Stand-in for the Excel host program: reading and writing workbook files, handed to the ClosedXML
' package (OpenXML workbooks) and the ExcelDataReader package (reading 97-2003 binary workbooks).
' Built from what the program calls. Files are told apart by their content, not their name:
' a zip is an OpenXML workbook, an OLE compound file a 97-2003 workbook, anything else delimited
' text (CSV). Every save writes an OpenXML workbook, whatever the name or the FileFormat asked for.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Friend Module WorkbookFile

        Friend Sub Load(book As Workbook, path As String)
            Dim bytes = IO.File.ReadAllBytes(path)
            If bytes.Length >= 4 AndAlso bytes(0) = &H50 AndAlso bytes(1) = &H4B AndAlso bytes(2) = 3 AndAlso bytes(3) = 4 Then
                LoadOpenXml(book, bytes)
            ElseIf bytes.Length >= 8 AndAlso bytes(0) = &HD0 AndAlso bytes(1) = &HCF AndAlso bytes(2) = &H11 AndAlso bytes(3) = &HE0 Then
                LoadBinary(book, bytes)
            Else
                LoadText(book, path, bytes)
            End If
            For Each s In book.SheetList
                s.Dirty.Clear()
                s.OpsSaved = s.Ops.Count
            Next
            If book.SheetList.Count > 0 Then book.ActiveSheetValue = book.SheetList(0)
        End Sub

        Private Sub LoadOpenXml(book As Workbook, bytes As Byte())
            ' The workbook is kept, so that what the program does not touch is written back as it was.
            Dim xl As New XLWorkbook(New IO.MemoryStream(bytes))
            book.FileBase = xl
            For Each ws In xl.Worksheets
                Dim s = book.AddSheet(ws.Name, book.SheetList.Count)
                s.FileSheet = ws
                For Each cell In ws.CellsUsed()
                    Dim v = FromCell(cell)
                    If v IsNot Nothing Then s.Values(Worksheet.Key(cell.Address.RowNumber, cell.Address.ColumnNumber)) = v
                Next
                For Each m In ws.MergedRanges
                    AddMerge(s, m.RangeAddress.FirstAddress.RowNumber, m.RangeAddress.FirstAddress.ColumnNumber,
                             m.RangeAddress.LastAddress.RowNumber, m.RangeAddress.LastAddress.ColumnNumber)
                Next
            Next
        End Sub

        Private Function FromCell(cell As IXLCell) As Object
            Try
                ' A formula cell is read as its cached result only, unlike Excel, which keeps the
                ' formula with the cell.
                Dim v As XLCellValue = If(cell.HasFormula, cell.CachedValue, cell.Value)
                Select Case v.Type
                    Case XLDataType.Boolean : Return v.GetBoolean()
                    Case XLDataType.Number : Return v.GetNumber()
                    Case XLDataType.Text : Return If(v.GetText() = "", Nothing, v.GetText())
                    Case XLDataType.DateTime : Return v.GetDateTime()
                    Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
                    ' An error cell is read as its text, such as "#DIV/0!". Excel's Value gives an
                    ' Integer error code for it instead.
                    Case XLDataType.Error : Return v.ToString()
                End Select
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        Private Sub AddMerge(s As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            s.Ops.Add(New FormatOp With {.R1 = r1, .C1 = c1, .R2 = r2, .C2 = c2, .Kind = "Merge", .Value = True})
        End Sub

        ' A 97-2003 workbook: its values and merged areas are read; it is saved as OpenXML.
        Private Sub LoadBinary(book As Workbook, bytes As Byte())
            Using ms As New IO.MemoryStream(bytes), rd = ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(ms)
                Do
                    Dim s = book.AddSheet(rd.Name, book.SheetList.Count)
                    Dim r = 0
                    While rd.Read()
                        r += 1
                        For c = 0 To rd.FieldCount - 1
                            Dim v = rd.GetValue(c)
                            If v IsNot Nothing Then s.Values(Worksheet.Key(r, c + 1)) = If(TypeOf v Is String OrElse TypeOf v Is Boolean OrElse TypeOf v Is Date, v, Convert.ToDouble(v))
                        Next
                    End While
                    If rd.MergeCells IsNot Nothing Then
                        For Each m In rd.MergeCells
                            AddMerge(s, m.FromRow + 1, m.FromColumn + 1, m.ToRow + 1, m.ToColumn + 1)
                        Next
                    End If
                Loop While rd.NextResult()
            End Using
        End Sub

        ' Delimited text, as Excel opens a .csv: one sheet named after the file, comma-separated
        ' (tab-separated when the name is not .csv and the first line has a tab), quotes around
        ' fields, numbers kept as numbers.
        Private Sub LoadText(book As Workbook, path As String, bytes As Byte())
            ' Text with no byte order mark is read as UTF-8 here. Excel reads such a .csv in the
            ' system's ANSI code page.
            Dim content = New IO.StreamReader(New IO.MemoryStream(bytes), System.Text.Encoding.UTF8, True).ReadToEnd()
            Dim name = IO.Path.GetFileNameWithoutExtension(path)
            For Each ch In "\/?*[]:"
                name = name.Replace(ch, "_"c)
            Next
            If name.Length > 31 Then name = name.Substring(0, 31)
            Dim s = book.AddSheet(If(name = "", "Sheet1", name), 0)
            Dim firstLine = content.Split(ControlChars.Lf)(0)
            Dim delim = If(Not IO.Path.GetExtension(path).Equals(".csv", StringComparison.OrdinalIgnoreCase) AndAlso firstLine.Contains(vbTab), ControlChars.Tab, ","c)
            Dim r = 1, c = 1, i = 0
            Dim field As New System.Text.StringBuilder()
            Dim quoted = False, any = False
            Do While i < content.Length
                Dim ch = content(i)
                If quoted Then
                    If ch = """"c Then
                        If i + 1 < content.Length AndAlso content(i + 1) = """"c Then field.Append(""""c) : i += 1 Else quoted = False
                    Else
                        field.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True : any = True
                ElseIf ch = delim Then
                    ' Each field goes through SetValue, so only plain decimals become numbers.
                    ' Dates, percentages and exponent forms stay text here, whereas Excel converts
                    ' them when it opens a .csv.
                    s.SetValue(r, c, field.ToString()) : field.Clear() : c += 1 : any = True
                ElseIf ch = ControlChars.Lf OrElse ch = ControlChars.Cr Then
                    If ch = ControlChars.Cr AndAlso i + 1 < content.Length AndAlso content(i + 1) = ControlChars.Lf Then i += 1
                    If any OrElse field.Length > 0 Then s.SetValue(r, c, field.ToString())
                    field.Clear() : r += 1 : c = 1 : any = False
                Else
                    field.Append(ch) : any = True
                End If
                i += 1
            Loop
            If any OrElse field.Length > 0 Then s.SetValue(r, c, field.ToString())
        End Sub

        Friend Sub Save(book As Workbook, path As String)
            Dim xl = TryCast(book.FileBase, XLWorkbook)
            If xl Is Nothing Then
                xl = New XLWorkbook()
                book.FileBase = xl
            End If
            ' Sheets renamed since the last save first take a passing name, so no two names meet.
            For Each s In book.SheetList
                Dim ws = TryCast(s.FileSheet, IXLWorksheet)
                If ws IsNot Nothing AndAlso ws.Name <> s.Name Then ws.Name = "~" & Guid.NewGuid().ToString("N").Substring(0, 20)
            Next
            For i = 0 To book.SheetList.Count - 1
                Dim s = book.SheetList(i)
                Dim ws = TryCast(s.FileSheet, IXLWorksheet)
                Dim all = ws Is Nothing
                If all Then
                    ws = xl.Worksheets.Add(s.Name)
                    s.FileSheet = ws
                ElseIf ws.Name <> s.Name Then
                    ws.Name = s.Name
                End If
                ws.Position = i + 1
                For Each k In If(all, CType(s.Values.Keys, IEnumerable(Of Long)), s.Dirty)
                    Dim r = CInt(k \ Worksheet.MaxCol) + 1, c = CInt(k Mod Worksheet.MaxCol) + 1
                    Dim v = s.GetValue(r, c)
                    ws.Cell(r, c).Value = If(v Is Nothing, CType(Blank.Value, XLCellValue), XLCellValue.FromObject(v, Globalization.CultureInfo.InvariantCulture))
                Next
                s.Dirty.Clear()
                For j = If(all, 0, s.OpsSaved) To s.Ops.Count - 1
                    Apply(ws, s.Ops(j))
                Next
                s.OpsSaved = s.Ops.Count
                If s.FreezeChanged OrElse (all AndAlso (s.FreezeRows > 0 OrElse s.FreezeCols > 0)) Then
                    ws.SheetView.SplitRow = s.FreezeRows
                    ws.SheetView.SplitColumn = s.FreezeCols
                    s.FreezeChanged = False
                End If
            Next
            If book.ActiveSheetValue IsNot Nothing Then DirectCast(book.ActiveSheetValue.FileSheet, IXLWorksheet).SetTabActive()
            ' ClosedXML reads its last target again on the next save, so the target is a stream
            ' that stays open; its bytes then go to the file.
            Dim ms As New IO.MemoryStream()
            xl.SaveAs(ms)
            IO.File.WriteAllBytes(path, ms.ToArray())
        End Sub

        ' A cell's formatting as the opened or saved file holds it, Nothing where not known.
        Friend Function StoredFormat(s As Worksheet, r As Integer, c As Integer, kind As String) As Object
            Dim ws = TryCast(s.FileSheet, IXLWorksheet)
            If ws Is Nothing Then Return Nothing
            Dim st = ws.Cell(r, c).Style
            Select Case kind
                Case "Font.Size" : Return st.Font.FontSize
                Case "Font.Bold" : Return st.Font.Bold
                Case "Font.Name" : Return st.Font.FontName
                ' Any underline other than none is reported as 2 (single), including a double
                ' underline. Excel gives -4119 for a double underline.
                Case "Font.Underline" : Return If(st.Font.Underline = XLFontUnderlineValues.None, -4142, 2)
                Case "Font.ColorIndex" : Return PaletteIndex(st.Font.FontColor)
                Case "Interior.ColorIndex"
                    ' A cell with no fill yields Nothing here. Excel's Interior.ColorIndex gives
                    ' -4142 for it.
                    Return If(st.Fill.PatternType = XLFillPatternValues.None, Nothing, PaletteIndex(st.Fill.BackgroundColor))
                Case "RowHeight" : Return ws.Row(r).Height
                Case "ColumnWidth" : Return ws.Column(c).Width
            End Select
            Return Nothing
        End Function

        Private Function PaletteIndex(col As XLColor) As Object
            If col.ColorType = XLColorType.Indexed AndAlso col.Indexed >= 8 AndAlso col.Indexed <= 63 Then Return col.Indexed - 7
            Return Nothing
        End Function

        ' The style of the area: the whole sheet, whole columns, whole rows, or a block of cells.
        Private Function StyleOf(ws As IXLWorksheet, o As FormatOp) As IXLStyle
            Dim fullCols = o.R1 = 1 AndAlso o.R2 = Worksheet.MaxRow
            Dim fullRows = o.C1 = 1 AndAlso o.C2 = Worksheet.MaxCol
            If fullCols AndAlso fullRows Then Return ws.Style
            If fullCols Then Return ws.Columns(o.C1, o.C2).Style
            If fullRows Then Return ws.Rows(o.R1, o.R2).Style
            Return ws.Range(o.R1, o.C1, o.R2, o.C2).Style
        End Function

        ' Excel's ColorIndex n (1 to 56) is the file's indexed colour n + 7.
        Private Function PaletteColor(v As Object) As XLColor
            Dim n = CInt(v)
            If n >= 1 AndAlso n <= 56 Then Return XLColor.FromIndex(n + 7)
            Return Nothing
        End Function

        Private Function Line(kind As String, v As Object) As XLBorderStyleValues
            Dim n = CInt(v)
            If kind = "BorderAround" Then
                Select Case n
                    Case 1 : Return XLBorderStyleValues.Hair
                    Case -4138 : Return XLBorderStyleValues.Medium
                    Case 4 : Return XLBorderStyleValues.Thick
                    Case Else : Return XLBorderStyleValues.Thin
                End Select
            End If
            Select Case n
                Case -4142 : Return XLBorderStyleValues.None
                Case -4115 : Return XLBorderStyleValues.Dashed
                Case -4118 : Return XLBorderStyleValues.Dotted
                Case -4119 : Return XLBorderStyleValues.Double
                Case 4 : Return XLBorderStyleValues.DashDot
                Case 5 : Return XLBorderStyleValues.DashDotDot
                Case 13 : Return XLBorderStyleValues.SlantDashDot
                Case Else : Return XLBorderStyleValues.Thin
            End Select
        End Function

        Private Sub Apply(ws As IXLWorksheet, o As FormatOp)
            Dim v = o.Value
            Select Case o.Kind
                Case "Merge"
                    Try
                        ws.Range(o.R1, o.C1, o.R2, o.C2).Merge()
                    Catch ex As Exception
                    End Try
                Case "RowHeight" : ws.Rows(o.R1, o.R2).Height = CDbl(v)
                Case "ColumnWidth" : ws.Columns(o.C1, o.C2).Width = CDbl(v)
                Case "AutoFit.Columns" : ws.Columns(o.C1, o.C2).AdjustToContents()
                Case "AutoFit.Rows" : ws.Rows(o.R1, o.R2).AdjustToContents()
                Case "BorderAround" : ws.Range(o.R1, o.C1, o.R2, o.C2).Style.Border.OutsideBorder = Line(o.Kind, v)
                Case "Font.Size" : StyleOf(ws, o).Font.FontSize = CDbl(v)
                Case "Font.Bold" : StyleOf(ws, o).Font.Bold = CBool(v)
                Case "Font.Name" : StyleOf(ws, o).Font.FontName = CStr(v)
                Case "Font.Underline"
                    Dim n = If(TypeOf v Is Boolean, If(CBool(v), 2, -4142), CInt(v))
                    StyleOf(ws, o).Font.Underline = If(n = 2, XLFontUnderlineValues.Single, If(n = -4119, XLFontUnderlineValues.Double, XLFontUnderlineValues.None))
                Case "Font.ColorIndex"
                    StyleOf(ws, o).Font.FontColor = If(PaletteColor(v), XLColor.FromTheme(XLThemeColor.Text1))
                Case "Interior.ColorIndex"
                    Dim col = PaletteColor(v)
                    If col Is Nothing Then
                        StyleOf(ws, o).Fill.PatternType = XLFillPatternValues.None
                    Else
                        StyleOf(ws, o).Fill.SetPatternType(XLFillPatternValues.Solid).Fill.SetBackgroundColor(col)
                    End If
                Case "HorizontalAlignment"
                    Dim h = XLAlignmentHorizontalValues.General
                    ' -4117 (distributed) has no case here and falls back to General, though Excel
                    ' accepts it for horizontal alignment.
                    Select Case CInt(v)
                        Case -4108 : h = XLAlignmentHorizontalValues.Center
                        Case -4131 : h = XLAlignmentHorizontalValues.Left
                        Case -4152 : h = XLAlignmentHorizontalValues.Right
                        Case -4130 : h = XLAlignmentHorizontalValues.Justify
                        Case 7 : h = XLAlignmentHorizontalValues.CenterContinuous
                        Case 5 : h = XLAlignmentHorizontalValues.Fill
                    End Select
                    StyleOf(ws, o).Alignment.Horizontal = h
                Case "VerticalAlignment"
                    Dim t = XLAlignmentVerticalValues.Bottom
                    Select Case CInt(v)
                        Case -4108 : t = XLAlignmentVerticalValues.Center
                        Case -4160 : t = XLAlignmentVerticalValues.Top
                        Case -4130 : t = XLAlignmentVerticalValues.Justify
                        Case -4117 : t = XLAlignmentVerticalValues.Distributed
                    End Select
                    StyleOf(ws, o).Alignment.Vertical = t
                Case Else
                    If o.Kind.StartsWith("Border.") Then
                        Dim st = Line(o.Kind, v)
                        ' Indices 5 and 6 (the diagonal lines) match no case here and draw
                        ' nothing, unlike Excel's Borders, which draws them.
                        Select Case CInt(o.Kind.Substring(o.Kind.LastIndexOf("."c) + 1))
                            Case 7 : ws.Range(o.R1, o.C1, o.R2, o.C1).Style.Border.LeftBorder = st
                            Case 8 : ws.Range(o.R1, o.C1, o.R1, o.C2).Style.Border.TopBorder = st
                            Case 9 : ws.Range(o.R2, o.C1, o.R2, o.C2).Style.Border.BottomBorder = st
                            Case 10 : ws.Range(o.R1, o.C2, o.R2, o.C2).Style.Border.RightBorder = st
                            Case 11 : If o.C2 > o.C1 Then ws.Range(o.R1, o.C1, o.R2, o.C2 - 1).Style.Border.RightBorder = st
                            Case 12 : If o.R2 > o.R1 Then ws.Range(o.R1, o.C1, o.R2 - 1, o.C2).Style.Border.BottomBorder = st
                        End Select
                    End If
            End Select
        End Sub

    End Module

End Namespace
