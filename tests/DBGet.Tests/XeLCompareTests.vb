''' <summary>
''' XeL Compare (Tools > XeL Compare): two workbooks made with the Excel stand-in are compared
''' through the form's own Compare button, then the rules it rests on: column letters, key
''' columns, rows to skip, the terminate string, the saved data map and list mode.
''' </summary>
Public Class XeLCompareTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test gets its own folder, because xUnit builds a new instance of the class for every
    ''' test and the GUID makes the name unique. The trailing separator lets later code join file
    ''' names with a plain `&amp;`.
    ''' </summary>
    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "xel" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar

    ''' <summary>
    ''' Finds only non-public instance methods by name. A public, shared or overloaded method would
    ''' give Nothing or an ambiguous match, and the call would then throw. The return value is the
    ''' method's own, boxed.
    ''' </summary>
    Private Shared Function CallPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>The form as the menu opens it, its data map file and log in a folder of its own.</summary>
    Private Function OpenForm() As FrmXeLCompare
        ' The globals must be set before the form is built and loaded. The Load handler reads the
        ' data map from gEXEPath and writes its log to gEXELogPath, so every form opened by one
        ' test shares this folder's map.
        Directory.CreateDirectory(mDir)
        gEXEPath = mDir
        gEXELogPath = mDir
        Dim f As New FrmXeLCompare()
        ' The form is never shown, so its Load handler is called directly to fill the tree and the
        ' combo boxes as opening it would.
        CallPrivate(f, "FrmXeLCompare_Load", f, EventArgs.Empty)
        Return f
    End Function

    ''' <summary>Selects the section "40 LARGEST POSITIVE BETS" (B to H, key B, 3 rows to skip).</summary>
    Private Shared Sub SelectSection(f As FrmXeLCompare)
        ' Four levels down from the tree's first root is the section node. SetSectionParameters
        ' then copies that node's settings into the text boxes the later asserts read.
        f.TVDataMap.SelectedNode = f.TVDataMap.Nodes(0).Nodes(0).Nodes(0).Nodes(0)
        CallPrivate(f, "SetSectionParameters")
    End Sub

    ''' <summary>Runs the action while a timer closes each message box it opens; gives their texts.</summary>
    Private Shared Function ClosingDialogs(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' Every 300 ms, on a thread-pool thread, it looks through a snapshot of the open forms.
        ' ToArray keeps the loop working while dialogs open or close.
        Dim closer As New Threading.Timer(
            Sub()
                For Each frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
                    If frm.GetType.Name = "MessageBoxForm" AndAlso frm.IsHandleCreated Then
                        ' BeginInvoke moves the read and the Close onto the dialog's own thread.
                        ' The modal loop of the dialog pumps messages, so the queued call runs
                        ' while action is still blocked.
                        frm.BeginInvoke(Sub()
                                            ' Two ticks can queue the same dialog. The Visible
                                            ' check keeps a dialog that is already closed from
                                            ' being recorded twice.
                                            If frm.Visible Then
                                                SyncLock texts
                                                    ' The text comes from the private field msgbox_text
                                                    ' of the dialog type. The SyncLock guards the list
                                                    ' against callbacks that run at the same time.
                                                    texts.Add(CStr(frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                                                End SyncLock
                                                frm.Close()
                                            End If
                                        End Sub)
                    End If
                Next
            End Sub, Nothing, 300, 300)
        Try
            action()
        Finally
            ' Finally stops the timer even when the action throws, so a test that fails leaves no
            ' closer running.
            closer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>A sheet "40 Largest Bets" with the section title in B1, headers to row 4, data from row 5.</summary>
    Private Shared Sub MakeBook(path As String, sheet As String, rows As Object()())
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim book = app.Workbooks.Add()
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = book.Sheets(1)
        ws.Name = sheet
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                ' Row r of the array goes to sheet row r + 1, and its items go to the columns from
                ' B onward. An empty inner array leaves that row blank.
                ws.Cells(r + 1, c + 2) = rows(r)(c)
            Next
        Next
        book.SaveAs(path)
        ' Closing without saving again releases the file, so the form can open it later.
        book.Close(False)
    End Sub

    Private Sub MakeTwoBooks()
        ' Four header rows: the title in B1, a line in B2, a blank row 3 and the column heads in
        ' row 4. The data therefore starts at row 5, with Ticker in B, Name in C, Weight in D and
        ' Sector in E.
        Dim head = {New Object() {"40 LARGEST POSITIVE BETS"}, New Object() {"Report"}, New Object() {}, New Object() {"Ticker", "Name", "Weight", "Sector"}}
        ' Book 1 holds AAA, BBB, CCC and DDD in rows 5 to 8.
        MakeBook(mDir & "book1.xlsx", "40 Largest Bets", head.Concat({New Object() {"AAA", "Alpha", 5.25, "Tech"}, New Object() {"BBB", "Beta", 3.5, "Energy"},
                                                                       New Object() {"CCC", "Gamma", 2.75, "Health"}, New Object() {"DDD", "Delta", 2.0, "Retail"}}).ToArray())
        ' Book 2 changes the weight of AAA, drops CCC and gives DDD a new sector. DDD moves up to
        ' row 7, so rows have to be matched by key and not by position.
        MakeBook(mDir & "book2.xlsx", "40 Largest Bets", head.Concat({New Object() {"AAA", "Alpha", 5.75, "Tech"}, New Object() {"BBB", "Beta", 3.5, "Energy"},
                                                                       New Object() {"DDD", "Delta", 2.0, "Food"}}).ToArray())
    End Sub

    Private Sub SetExcelAvailable()
        ' As DBGet_Load does, on the main window's default instance that ButCompare_Click reads.
        Dim forms = GetType(FrmXeLCompare).Assembly.GetType("My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim main As FrmDBGet = forms.GetType.GetProperty("FrmDBGet").GetValue(forms)
        main.gIsExcelAvailable = isAppInstalled(MSApplications.EXCEL)
        ' The compare tests depend on Excel, so they fail here at once if it is not installed.
        Assert.True(main.gIsExcelAvailable)
    End Sub

    Private Function ReadLog() As String
        ' The MissingSections log is left out. Single then throws unless exactly one compare log
        ' remains.
        Return File.ReadAllText(Directory.GetFiles(mDir, "XeLCompare_*.log").Single(Function(p) Not p.Contains("MissingSections")))
    End Function

    Private Shared Function Fill(path As String, r As Integer, c As Integer) As Object
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim book = app.Workbooks.Open(path)
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = book.Sheets(1)
        ' Assigning to the function name sets the value returned: the fill color index of the
        ' cell, read before the workbook is closed unsaved.
        Fill = ws.Cells(r, c).Interior.ColorIndex
        book.Close(False)
    End Function

    <Fact>
    Public Sub CompareReportsTheTwoDifferingCellsAndTheMissingRow()
        Dim f = OpenForm()
        MakeTwoBooks()
        SetExcelAvailable()
        f.TxtXLFile1.Text = mDir & "book1.xlsx"
        f.TxtXLFile2.Text = mDir & "book2.xlsx"
        f.CmbDataMap.SelectedItem = "Portval Reports"
        f.CmbSheet.SelectedItem = "40 Largest Bets"
        f.ChkLogDiff.Checked = True

        Dim shown = ClosingDialogs(Sub() CallPrivate(f, "ButCompare_Click", f.ButCompare, EventArgs.Empty))

        ' Every dialog is recorded, so this also proves that no error box appeared.
        Assert.Equal({"XeL Comparison ended."}, shown)
        Dim log = ReadLog()
        ' Weight is column D. AAA is in row 5 of both books and differs: 5.25 against 5.75.
        Assert.Contains("[40 Largest Bets].[40 LARGEST POSITIVE BETS] Workbook 1 D5 = '5.25', Workbook 2 D5 = '5.75'", log)
        ' DDD is matched by key B even though it sits in row 8 of book 1 and row 7 of book 2. Its
        ' sector in column E differs.
        Assert.Contains("[40 Largest Bets].[40 LARGEST POSITIVE BETS] Workbook 1 E8 = 'Retail', Workbook 2 E7 = 'Food'", log)
        Assert.Contains("[40 Largest Bets].[40 LARGEST POSITIVE BETS] Workbook 1 row 7, Key 'CCC', not found in Workbook 2", log)
        ' Splitting on the marker gives one more piece than it has occurrences. Two differences
        ' remain, because BBB is the same in both books.
        Assert.Equal(2, log.Split({"Difference - "}, StringSplitOptions.None).Length - 1)
        Assert.Equal(1, log.Split({"Missing Row - "}, StringSplitOptions.None).Length - 1)
        ' Marks: differing cells yellow (6) in both books, the missing row turquoise (8).
        Assert.Equal(6, CInt(Fill(mDir & "book1.xlsx", 5, 4)))
        Assert.Equal(6, CInt(Fill(mDir & "book2.xlsx", 7, 5)))
        Assert.Equal(8, CInt(Fill(mDir & "book1.xlsx", 7, 2)))
        ' D6 holds the equal BBB weight, so it keeps -4142, the index Excel reports for a cell
        ' with no fill.
        Assert.Equal(-4142, CInt(Fill(mDir & "book1.xlsx", 6, 4)))
    End Sub

    <Fact>
    Public Sub ColumnLettersAndNumbersGoBothWays()
        ' These conversions need no loaded form state.
        Dim f As New FrmXeLCompare()
        ' Letters count in base 26 with A = 1. AA = 1×26 + 1 = 27, and IV = 9×26 + 22 = 256.
        For Each p In {Tuple.Create("A", 1), Tuple.Create("Z", 26), Tuple.Create("AA", 27), Tuple.Create("AZ", 52), Tuple.Create("IV", 256)}
            Assert.Equal(p.Item2, CallPrivate(f, "GetPosFromAlpha", p.Item1))
            Assert.Equal(p.Item1, CallPrivate(f, "GetAlphaFromPos", p.Item2))
        Next
        ' An empty string and zero map to each other.
        Assert.Equal(0, CallPrivate(f, "GetPosFromAlpha", ""))
        Assert.Equal("", CallPrivate(f, "GetAlphaFromPos", 0))
    End Sub

    <Fact>
    Public Sub KeyColumnsMustLieFromStartToEndColumn()
        Dim f = OpenForm()
        SelectSection(f)

        ' Spaces are trimmed and letters raised to upper case, giving "B,D". Both B and D lie in
        ' the section's range B to H.
        f.TxtKeyColumn1.Text = " b , d "
        Dim shown = ClosingDialogs(Sub() CallPrivate(f, "TxtKeyColumn1_Validated", f.TxtKeyColumn1, EventArgs.Empty))
        Assert.Empty(shown)
        Assert.Equal("B,D", f.TxtKeyColumn1.Text)
        Assert.Equal("B,D", f.TxtKeyColumn2.Text)   ' Copy from Compare Section is ticked

        f.TxtKeyColumn1.Text = "B,J"
        shown = ClosingDialogs(Sub() CallPrivate(f, "TxtKeyColumn1_Validated", f.TxtKeyColumn1, EventArgs.Empty))
        Assert.Equal({"Key Col. 'J' is not a column from B to H (Start Col. to End Col.)."}, shown)
        ' After the message the box falls back to B, the selected section's own key column.
        Assert.Equal("B", f.TxtKeyColumn1.Text)
    End Sub

    <Fact>
    Public Sub RowsToSkipTakesANumberAndEditsEnableApply()
        Dim f = OpenForm()
        SelectSection(f)
        ' Apply is off until a value is edited.
        Assert.False(f.ButSave.Enabled)

        ' Setting the text alone turns Apply on, before any validation runs.
        f.TxtRowsToSkip1.Text = " 2 "
        Assert.True(f.ButSave.Enabled)
        Dim shown = ClosingDialogs(Sub() CallPrivate(f, "TxtRowsToSkip1_Validated", f.TxtRowsToSkip1, EventArgs.Empty))
        Assert.Empty(shown)
        ' " 2 " is trimmed to "2" and copied to the box for the second workbook.
        Assert.Equal("2", f.TxtRowsToSkip2.Text)

        f.TxtRowsToSkip1.Text = "abc"
        shown = ClosingDialogs(Sub() CallPrivate(f, "TxtRowsToSkip1_Validated", f.TxtRowsToSkip1, EventArgs.Empty))
        Assert.Equal({"# Rows to Skip must be a number of 0 or more."}, shown)
        ' Text that is not a number is replaced by 0 after the message.
        Assert.Equal("0", f.TxtRowsToSkip1.Text)

        ' Reset drops the edits: the section's own value comes back and Apply is off again.
        CallPrivate(f, "ButReset_Click", f.ButReset, EventArgs.Empty)
        Assert.Equal("3", f.TxtRowsToSkip1.Text)
        Assert.False(f.ButSave.Enabled)
    End Sub

    <Fact>
    Public Sub KeyColumnsRowsToSkipAndTerminateStringRuleTheSectionCompare()
        Dim f = OpenForm()
        ' A header row to skip, rows keyed on B and C in another order, then TOTAL ends the section.
        Dim a = {New Object() {"SEC"}, New Object() {"Key"}, New Object() {"AAA", 1, 10}, New Object() {"AAA", 2, 20}, New Object() {"TOTAL"}, New Object() {"CCC", 1, 99}}
        ' The same two keys come in the other order. (AAA, 2) carries 21 in place of 20, and DDD
        ' follows TOTAL.
        Dim b = {New Object() {"SEC"}, New Object() {"Key"}, New Object() {"AAA", 2, 21}, New Object() {"AAA", 1, 10}, New Object() {"TOTAL"}, New Object() {"DDD", 1, 1}}
        MakeBook(mDir & "a.xlsx", "S", a)
        MakeBook(mDir & "b.xlsx", "S", b)
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim wsA As Microsoft.Office.Interop.Excel.Worksheet = app.Workbooks.Open(mDir & "a.xlsx").Sheets(1)
        Dim wsB As Microsoft.Office.Interop.Excel.Worksheet = app.Workbooks.Open(mDir & "b.xlsx").Sheets(1)
        Dim log As New MemoryStream()
        Dim t = GetType(FrmXeLCompare)
        ' The log writer is swapped for one over a memory stream, so the test reads the output
        ' without a log file.
        t.GetField("mLogWriter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, New StreamWriter(log))
        t.GetField("mLogDiff", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)

        ' Each workbook gets the same settings: keys B and C, terminate string TOTAL. The two
        ' argument lists sit side by side, followed by one last False.
        CallPrivate(f, "CompareXLSheetSections", False, False, False, wsA, "S", "SEC", 2, 4, "B,C", 1, 1, "TOTAL", 50,
                    wsB, "S", "SEC", 2, 4, "B,C", 1, 1, "TOTAL", 50, False)

        ' StreamWriter buffers its output, so Flush must come before the bytes are read.
        CType(t.GetField("mLogWriter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), StreamWriter).Flush()
        Dim written = System.Text.Encoding.UTF8.GetString(log.ToArray())
        ' Pairing on both key columns matches (AAA, 2) from row 4 with row 3. Only its value in D
        ' differs.
        Assert.Contains("Workbook 1 D4 = '20', Workbook 2 D3 = '21'", written)
        Assert.Equal(1, written.Split({"Difference - "}, StringSplitOptions.None).Length - 1)
        ' CCC and DDD come after TOTAL, so they are never compared and no missing row is reported.
        Assert.DoesNotContain("Missing Row", written)
        ' D3 holds (AAA, 1), equal in both books, so it stays unfilled.
        Assert.Equal(-4142, CInt(wsA.Cells(3, 4).Interior.ColorIndex))
    End Sub

    <Fact>
    Public Sub TerminateStringLosesTheMapDelimiters()
        Dim f = OpenForm()
        SelectSection(f)
        ' ^ and ~|\@# separate the fields of a node's saved Tag. Both are removed along with the
        ' outer spaces, leaving TOTAL, which is copied to the second box.
        f.TxtTerminateString1.Text = " TOTAL^~|\@# "
        CallPrivate(f, "TxtTerminateString1_Validated", f.TxtTerminateString1, EventArgs.Empty)
        Assert.Equal("TOTAL", f.TxtTerminateString1.Text)
        Assert.Equal("TOTAL", f.TxtTerminateString2.Text)
    End Sub

    <Fact>
    Public Sub AppliedSectionIsSavedAndLoadedAgain()
        Dim f = OpenForm()
        SelectSection(f)
        f.ChkIgnoreSectionCompare.Checked = True
        CallPrivate(f, "ButSave_Click", f.ButSave, EventArgs.Empty)
        CallPrivate(f, "ButSaveTree_Click", f.ButSaveTree, EventArgs.Empty)
        Dim saved = CStr(f.TVDataMap.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Tag)
        ' The Tag joins a first group of fields to the section's fields with ~|\@#, and the
        ' section's fields are split by ^. StartsWith checks the front only.
        Assert.StartsWith("0^0^1~|\@#40 Largest Bets^40 LARGEST POSITIVE BETS^B^H^B^1^3^^1250", saved)

        ' A new form in the same folder loads the saved map, which shows that the applied section
        ' was written to the file.
        Dim g = OpenForm()
        Assert.Equal(saved, CStr(g.TVDataMap.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Tag))
        Assert.Equal({"Portval Reports", "Data_Map_2"}, g.CmbDataMap.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub ListModeComparesEachPairOfTheTemplateFilledIn()
        Dim f = OpenForm()
        MakeTwoBooks()
        SetExcelAvailable()
        ' The template as its link writes it (Excel, started after, is not to be had), two rows filled in.
        CallPrivate(f, "LblOpenTemplateFile_Click", f.LblOpenTemplateFile, EventArgs.Empty)
        Dim template = CStr(GetType(FrmXeLCompare).GetField("gXeLTemplateFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
        Dim app As New Microsoft.Office.Interop.Excel.Application
        Dim book = app.Workbooks.Open(template)
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = book.Sheets("XeLCompare List")
        ' Rows 3 and 4 of the list each give a data map, workbook 1, workbook 2 and a sheet, in
        ' columns B to E. The second row swaps the books.
        For Each r In {New Object() {3, "book1", "book2"}, New Object() {4, "book2", "book1"}}
            ws.Cells(r(0), 2) = "Portval Reports"
            ws.Cells(r(0), 3) = mDir & r(1) & ".xlsx"
            ws.Cells(r(0), 4) = mDir & r(2) & ".xlsx"
            ws.Cells(r(0), 5) = "40 Largest Bets"
        Next
        book.SaveAs(mDir & "list.xlsx")
        book.Close(False)
        ' Ticking list mode turns off the inputs for a single pair and turns on the list path.
        f.ChkCompareList.Checked = True
        Assert.False(f.TxtXLFile1.Enabled)
        Assert.False(f.CmbDataMap.Enabled)
        Assert.True(f.TxtCompareList.Enabled)
        f.TxtCompareList.Text = mDir & "list.xlsx"
        f.ChkLogDiff.Checked = True

        Dim shown = ClosingDialogs(Sub() CallPrivate(f, "ButCompare_Click", f.ButCompare, EventArgs.Empty))

        Assert.Equal({"XeL Comparison ended."}, shown)
        Dim log = ReadLog()
        Assert.Contains("Read 2 lines from '" & mDir & "list.xlsx'", log)
        Assert.Contains("Workbook 1 - '" & mDir & "book1.xlsx'", log)
        ' Each book is workbook 1 for one of the two pairs, so both lines appear.
        Assert.Contains("Workbook 1 - '" & mDir & "book2.xlsx'", log)
        ' The first pair gives the same missing CCC row as the single compare.
        Assert.Contains("Workbook 1 row 7, Key 'CCC', not found in Workbook 2", log)
    End Sub

End Class
