' Keeps the form's in-memory list of foreign key relationships and turns it into an ALTER TABLE
' script. Each entry in mMainRelationCol is a five-item Collection read by 1-based index: child
' table, key name, parent table, child key columns and parent key columns. The add, find and
' delete helpers keep that list in step with the sheet, and the DDL button walks it to build the
' script. The script is written to a .sql file and opened in Notepad. Every helper loops through
' the shared field mSubRelationCol, so it holds whatever entry was visited last.
#Region " Imports "

Imports System
Imports System.IO
Imports Microsoft.VisualBasic

#End Region

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

#Region " Generate DDL "

    'Generate Foreign KEY DDLs .. 
    Private Sub ButGenerateDDL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButGenerateDDL.Click
        ' An empty relationship panel means there is nothing to script, so the handler stops
        ' before validating or asking the user.
        If PanelER.Controls.Count = 0 Then
            MessageBox.Show("No Relationships found in the sheet to geenrate DDL!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim ChildTable As String = ""
        Dim FKeyName As String = ""
        Dim ParentTable As String = ""
        Dim ChildKeys As String = ""
        Dim ParentKeys As String = ""
        Dim ChildTblIdx As Integer = 0
        Dim ParentTblIdx As Integer = 0
        Dim ChildFound As Boolean = False
        Dim ParentFound As Boolean = False
        Dim ForeignKeyDDL As String = ""

        ' Passing True to ValidateAllRelationships must succeed before the confirmation prompt is
        ' shown. A failed check ends the handler with no file written.
        If ValidateAllRelationships(True) = False Then
            Exit Sub
        End If

        Dim ans As New DialogResult
        ans = MessageBox.Show("Are you sure you want to generate DDL for all the Foreignkey Relationships in the sheet ?", gAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The Finally block resets this status text to "Ready", even when the Exit Sub inside the
        ' Try is reached.
        StsBarPnl1.Text = "Generating DDLs... Please wait."

        Try
            ' The five items of each entry come from AddNewRelationInCol, in the order that method
            ' adds them.
            For Each mSubRelationCol In mMainRelationCol
                ChildTable = mSubRelationCol(1).ToString.Trim
                FKeyName = mSubRelationCol(2).ToString.Trim
                ParentTable = mSubRelationCol(3).ToString.Trim
                ChildKeys = mSubRelationCol(4).ToString.Trim
                ParentKeys = mSubRelationCol(5).ToString.Trim

                'Check Table Name is exists in the Table Combo lookup..
                ChildFound = False
                ParentFound = False
                ' Between them, the two lookups require both the parent and the child table to be
                ' items of CmbTableLookup. An entry whose table is missing from either list is
                ' skipped silently rather than reported.
                For ChildTblIdx = 0 To CmbTableLookup.Items.Count - 1
                    If CmbTableLookup.Items(ChildTblIdx) = ParentTable Then
                        ChildFound = True
                        Exit For
                    End If
                Next

                For ParentTblIdx = 0 To CmbTableLookup.Items.Count - 1
                    If CmbTableLookup.Items(ParentTblIdx) = ChildTable Then
                        ParentFound = True
                        Exit For
                    End If
                Next

                If Not ChildFound Or Not ParentFound Then
                    Continue For
                End If

                ' Wrapping both key lists in parentheses gives the column lists SQL expects. For
                ' example, "ORDER_ID,LINE_NO" becomes "(ORDER_ID,LINE_NO)".
                ChildKeys = "(" & ChildKeys & ")"

                ParentKeys = "(" & ParentKeys & ")"


                ' Each entry adds a blank line, then the ALTER TABLE, ADD CONSTRAINT, FOREIGN KEY
                ' and REFERENCES lines, with the clauses indented four spaces.
                ForeignKeyDDL &= vbCrLf & "ALTER TABLE " & ChildTable & vbCrLf & Space(4) & "ADD CONSTRAINT "
                ForeignKeyDDL &= FKeyName & vbCrLf & Space(4) & "FOREIGN KEY " & ChildKeys & vbCrLf & Space(4) & "REFERENCES " & ParentTable & " " & ParentKeys & vbCrLf

                ' The batch terminator appended after each statement depends on mServType. Any
                ' server type other than the four listed gets no terminator at all.
                If mServType.Equals("Sybase") Then
                    ForeignKeyDDL += "GO"
                ElseIf mServType.Equals("Oracle") Then
                    ForeignKeyDDL += "/"
                ElseIf mServType.Equals("SQLServer") Then
                    ForeignKeyDDL += "GO"
                ElseIf mServType.Equals("IBM DB2") Then
                    ForeignKeyDDL += ";"
                End If
            Next

            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' An empty result here means every entry was skipped by the table lookup check.
            If ForeignKeyDDL.Trim <> "" Then
                MessageBox.Show("Successfully generated DDLs for the Relationships!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Else
                MessageBox.Show("Unable to generate DDLs for the Relationships!", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Write relationshis DDLs to file
            Dim fileName As String = ""
            ' The script is written whether or not any DDL was produced, so an empty run still
            ' writes a line to the file.
            fileName = WriteDDL2File(ForeignKeyDDL)

            If fileName <> "" AndAlso File.Exists(fileName) = True Then
                'Invoke DDL file
                Try
                    ' The path is quoted so that a folder name containing spaces reaches Notepad
                    ' as a single argument. A failure to start Notepad is ignored, because the
                    ' file has already been written.
                    Dim Args As ProcessStartInfo = New ProcessStartInfo("Notepad")
                    Args.Arguments = """" & fileName & """"
                    Args.WindowStyle = ProcessWindowStyle.Normal
                    System.Diagnostics.Process.Start(Args)
                Catch ex As Exception
                End Try
            End If

            Exit Sub

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("Error occured while generating DDLs for the Relationships!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
            StsBarPnl1.Text = "Ready"
        End Try
    End Sub

    '----------- Write all DDLs into a file -----------
    Private Function WriteDDL2File(ByVal pDDL As String) As String
        Dim retValue As String = ""
        ' The file name is built from GetCurrentDateYMD. Because the stream opens in Append mode,
        ' a later run that yields the same name adds its script after the earlier one instead of
        ' replacing it.
        gERD_DDLFileName = GetCurrentDateYMD() & ".sql"

        ' The folder and the file name are joined by plain concatenation, so gERD_DDLFilePath must
        ' already end with a path separator.
        Dim DDLFileName As String = gERD_DDLFilePath & gERD_DDLFileName
        Dim sw As StreamWriter = Nothing
        Try
            Dim fs As New FileStream(DDLFileName, FileMode.Append, FileAccess.Write)
            sw = New StreamWriter(fs)
            sw.WriteLine(pDDL)
            sw.Close()
            ' The path is returned only after the write and close succeed. The caller takes an
            ' empty string as failure and skips opening Notepad.
            retValue = DDLFileName
        Catch ex As Exception
            retValue = ""
            MessageBox.Show("Error occured while writing DDLs to file!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Try
                ' This second close also covers the case where the write threw before the first
                ' close ran. If the FileStream could not be opened, sw is still Nothing, and the
                ' resulting exception is swallowed.
                sw.Close()
            Catch ex As Exception
            End Try
        End Try

        Return retValue
    End Function

#End Region

#Region " Utils "

    ''' <summary>
    ''' Returns True when ColumnName is one of the child key columns of any relation whose child
    ''' table is ChildTblName.
    ''' </summary>
    Private Function iSColumnFKeyInCol(ByVal ChildTblName As String, ByVal ColumnName As String) As Boolean
        Dim ColFound As Boolean = False
        Dim rowIdx As Integer = 0
        Dim ChildTable As String = ""
        Dim FKeyName As String = ""
        Dim ParentTable As String = ""
        Dim ChildKeys As String = ""
        Dim ParentKeys As String = ""

        Try
            For Each mSubRelationCol In mMainRelationCol
                ChildTable = mSubRelationCol(1).ToString.Trim
                FKeyName = mSubRelationCol(2).ToString.Trim
                ParentTable = mSubRelationCol(3).ToString.Trim
                ChildKeys = mSubRelationCol(4).ToString.Trim
                ParentKeys = mSubRelationCol(5).ToString.Trim
                rowIdx += 1

                ChildKeys = "(" & ChildKeys & ")"

                If ChildTblName = ChildTable Then
                    ' With the list wrapped in parentheses, these four patterns match only a whole
                    ' column name, whether it is first, middle, last or alone. For "(A,B)", column
                    ' "B" matches ",B)" but "AB" matches nothing. A list with spaces after its
                    ' commas, such as "A, B", will not match "B".
                    If ChildKeys.Contains("(" & ColumnName & ",") Or _
                        ChildKeys.Contains("," & ColumnName & ",") Or _
                        ChildKeys.Contains("," & ColumnName & ")") Or _
                        ChildKeys.Contains("(" & ColumnName & ")") Then

                        ColFound = True
                        Exit For
                    End If
                End If

            Next

        Catch ex As Exception
            ' Any exception while reading an entry is reported as "not found" rather than raised
            ' to the caller.
            ColFound = False
            Exit Function
        End Try

        Return ColFound
    End Function
    Private Function iSRelationExistsInCol(ByVal ChildTblName As String, ByVal ForeignKeyName As String, ByVal ParentTblName As String) As Boolean
        Dim RelnFound As Boolean = False
        Dim rowIdx As Integer = 0
        Dim ChildTable As String = ""
        Dim FKeyName As String = ""
        Dim ParentTable As String = ""
        Dim ChildKeys As String = ""
        Dim ParentKeys As String = ""

        Try
            For Each mSubRelationCol In mMainRelationCol
                ChildTable = mSubRelationCol(1).ToString.Trim
                FKeyName = mSubRelationCol(2).ToString.Trim
                ParentTable = mSubRelationCol(3).ToString.Trim
                ChildKeys = mSubRelationCol(4).ToString.Trim
                ParentKeys = mSubRelationCol(5).ToString.Trim
                rowIdx += 1

                ' An empty ForeignKeyName acts as a wildcard, so any relation between the same
                ' child and parent tables counts as existing, whatever its key name.
                If (ChildTblName = ChildTable And ParentTblName = ParentTable And ForeignKeyName = "") Or _
                    (ChildTblName = ChildTable And ParentTblName = ParentTable And ForeignKeyName = FKeyName) Then

                    RelnFound = True
                    Exit For
                End If

            Next

        Catch ex As Exception
            RelnFound = False
            Exit Function
        End Try

        Return RelnFound
    End Function

    ''' <summary>
    ''' The order of these Add calls fixes the 1-to-5 indexes that every other method reads. No
    ''' duplicate check is made here, so callers that need one use iSRelationExistsInCol first.
    ''' </summary>
    Private Function AddNewRelationInCol(ByVal ChildTblName As String, ByVal ForeignKeyName As String, ByVal ParentTblName As String, ByVal ChildKeys As String, ByVal ParentKeys As String) As Boolean
        Dim insOK As Boolean = False
        Try
            ' A new Collection is created for each call, so entries added earlier keep their own
            ' lists even though the field is reassigned.
            mSubRelationCol = New Collection

            mSubRelationCol.Add(ChildTblName)
            mSubRelationCol.Add(ForeignKeyName)
            mSubRelationCol.Add(ParentTblName)
            mSubRelationCol.Add(ChildKeys)
            mSubRelationCol.Add(ParentKeys)

            mMainRelationCol.Add(mSubRelationCol)

            insOK = True
        Catch ex As Exception
            insOK = False
            Exit Function
        End Try
        Return insOK
    End Function

    Private Sub DeleteAllRelationsInCol()
        ' A new empty Collection replaces the whole list rather than removing entries one by one.
        mMainRelationCol = New Collection
    End Sub

    Private Function DeleteRelationInCol(ByVal ChildTblName As String, ByVal ForeignKeyName As String, ByVal ParentTblName As String, ByVal DeleteAll As Boolean) As Boolean
        Dim delOK As Boolean = False
        Dim ChildTable As String = ""
        Dim FKeyName As String = ""
        Dim ParentTable As String = ""
        Dim ChildKeys As String = ""
        Dim ParentKeys As String = ""
        Dim rowIdx As Integer = 0

        Try
            ' Walks from the end so Remove does not shift the positions still to be visited.
            ' Without DeleteAll, only the last matching relation is removed per call. With
            ' DeleteAll, every match is removed. DeleteAll matches on the child table alone.
            For rowIdx = mMainRelationCol.Count To 1 Step -1
                ' Reading by index also reassigns the shared field mSubRelationCol to the entry
                ' being examined.
                mSubRelationCol = mMainRelationCol.Item(rowIdx)

                ChildTable = mSubRelationCol(1).ToString.Trim
                FKeyName = mSubRelationCol(2).ToString.Trim
                ParentTable = mSubRelationCol(3).ToString.Trim
                ChildKeys = mSubRelationCol(4).ToString.Trim
                ParentKeys = mSubRelationCol(5).ToString.Trim

                ' As in iSRelationExistsInCol, an empty ForeignKeyName matches a relation with any
                ' key name between the given tables.
                If (DeleteAll = True And ChildTblName = ChildTable) Or _
                    (DeleteAll = False And ChildTblName = ChildTable And ForeignKeyName = "" And ParentTblName = ParentTable) Or _
                    (DeleteAll = False And ChildTblName = ChildTable And ForeignKeyName = FKeyName And ParentTblName = ParentTable) Then

                    mMainRelationCol.Remove(rowIdx)
                    delOK = True

                    If DeleteAll = False Then Exit For
                End If
            Next
        Catch ex As Exception
            delOK = False
        End Try
        ' False means either nothing matched or an exception stopped the loop. Entries removed
        ' before the exception stay removed.
        Return delOK
    End Function

#End Region

End Class
End Namespace
