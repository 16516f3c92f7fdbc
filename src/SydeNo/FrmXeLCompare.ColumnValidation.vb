Imports DBGetUtil
Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

#Region "XL Files"
#Region "UI Events"

#Region "ValidationRules"
#Region "XL Files"

    Private Sub TxtMaxRowsToCheck1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMaxRowsToCheck1.Validated
        sender.Text = sender.Text.Trim
        sender.Text = sender.Text.Replace(mXLFieldDelimit, "").Trim
        '** If it’s not a number
        If Not IsNumeric(sender.Text) Or Val(sender.Text) <= 0 Then
            '** then set it to a default value
            sender.Text = mMaxCheckRowCount
        End If
        '** If it’s too high, set it to the highest row number allowed by xl.
        If Val(sender.Text) > 1048576 Then
            sender.Text = "1048576" '** highest row number allowed by xl.
        End If
        If ChkCopySection.Checked Then
            ' Section 2 follows section 1 only while ChkCopySection is checked.
            TxtMaxRowsToCheck2.Text = sender.Text
        End If
    End Sub
    Private Sub TxtStartColumn1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartColumn1.Validated, TxtStartColumn2.Validated

        '** Excel starts indexing columns with ‘A’.
        sender.Text = sender.Text.Trim.ToUpper
        sender.Text = sender.Text.Replace(mXLFieldDelimit, "").Trim
        '** If nothing is entered, default to column A.
        sender.Text = sender.text.replace(" ", "") 'remove spaces
        If sender.Text = "" Then
            sender.Text = "A"
        End If
        ' Only two letters are kept, so columns are limited to A to IV by the bound check below.
        sender.Text = Mid(sender.Text, 1, 2)
        '** If the leading character is not an alphabetic key, or the keyed
        '** string is too long or too short.
        Try
            If Asc(Mid(sender.Text, 1, 1)) < Asc("A") Or _
               Asc(Mid(sender.Text, 1, 1)) > Asc("Z") Then
                '** then set it to column A.
                sender.Text = "A"
                ' Tag holds the column position as text, for example "1" for A, and the end-column
                ' check compares against it.
                sender.Tag = "1"
                Exit Sub
            End If

            If sender.Text.Length > 1 Then
                '** If the second character is not an alphabetic key.
                If Asc(Mid(sender.Text, 2, 1)) < Asc("A") Or _
                    Asc(Mid(sender.Text, 2, 1)) > Asc("Z") Then
                    '** set it to column A.
                    sender.Text = "A"
                    sender.Tag = "1"
                    Exit Sub
                End If
                '** If the string keyed is too long for a worksheet column.
                If GetPosFromAlpha(sender.text) > _
                   ((Asc("I") - mAlphaAscii) * mAlphaCount) + _
                   (Asc("V") - mAlphaAscii) Then
                    '** set it to column IV
                    sender.Text = "IV"
                End If
            End If

            '** encode the alphabetic text into numeric data.
            sender.Tag = GetPosFromAlpha(sender.text).ToString
            ' Exit Sub inside Try still runs Finally. The copy to section 2 and the end-column
            ' recheck happen on every path, including the early exits and any swallowed exception.
            Exit Sub
        Catch ex As Exception
        Finally
            If ChkCopySection.Checked Then
                TxtStartColumn2.Text = sender.Text
                TxtStartColumn2.Tag = sender.Tag
            End If
            If sender.Name.ToUpper = "TXTSTARTCOLUMN1" Then
                ' The end Tag is measured from the start column, so every start change must
                ' recompute the end.
                TxtEndColumn_Validated(TxtEndColumn1)
            Else
                TxtEndColumn_Validated(TxtEndColumn2)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' This runs when a start column is validated, and through TxtEndColumn1_Validated when an end
    ''' column is. It rewrites the other section's end column even when ChkCopySection is unchecked.
    ''' </summary>
    Private Sub TxtEndColumn_Validated(ByRef Sender As Object)
        Dim EndCol, StartCol As Integer
        Dim EndRow, StartRow As Single
        Dim ColStr As String = ""

        '** Excel starts indexing columns with ‘A’.
        Sender.Text = Sender.Text.Trim.ToUpper
        Sender.Text = Sender.Text.Replace(mXLFieldDelimit, "").Trim
        '** If nothing is entered, default to column A.
        Sender.Text = Sender.text.replace(" ", "") 'remove spaces
        If Sender.Text = "" Then
            Sender.Text = "A"
        End If
        Sender.Text = Mid(Sender.Text, 1, 2)
        '** If the leading character is not an alphabetic key, or the keyed
        '** string is too long or too short.
        Try
            ' Text is never empty here because of the default above, so Asc always gets one
            ' character.
            If Asc(Mid(Sender.Text, 1, 1)) < Asc("A") Or _
               Asc(Mid(Sender.Text, 1, 1)) > Asc("Z") Then
                '** then set it to column A.
                Sender.Text = "A"
            End If

            If Sender.Text.Length > 1 Then
                '** If the second character is not an alphabetic key.
                If Asc(Mid(Sender.Text, 2, 1)) < Asc("A") Or _
                    Asc(Mid(Sender.Text, 2, 1)) > Asc("Z") Then
                    '** set it to column A.
                    Sender.Text = "A"
                End If
                '** If the string keyed is too long for a worksheet column.
                If GetPosFromAlpha(Sender.text) > _
                   ((Asc("I") - mAlphaAscii) * mAlphaCount) + _
                   (Asc("V") - mAlphaAscii) Then
                    '** set it to column IV
                    Sender.Text = "IV"
                End If
            End If

            '** encode the alphabetic text into numeric data.
            Sender.Tag = GetPosFromAlpha(Sender.text).ToString
            If Sender.Name.ToUpper = "TXTENDCOLUMN1" Then
                ' An end before the start collapses both sections to a single column. Tag "1" is a
                ' count here, not column A.
                If Val(Sender.Tag) < Val(TxtStartColumn1.Tag) Then
                    Sender.Text = TxtStartColumn1.Text
                    Sender.Tag = "1"
                    TxtEndColumn2.Text = TxtStartColumn2.Text
                    TxtEndColumn2.Tag = "1"
                    Exit Sub
                End If
            Else
                If Val(Sender.Tag) < Val(TxtStartColumn2.Tag) Then
                    Sender.Text = TxtStartColumn2.Text
                    Sender.Tag = "1"
                    TxtEndColumn1.Text = TxtStartColumn1.Text
                    TxtEndColumn1.Tag = "1"
                    Exit Sub
                End If
            End If
            If Sender.Name.ToUpper = "TXTENDCOLUMN1" Then
                ' Tag changes meaning here, from column position to offset from the start column.
                ' The same offset is applied to the other section so both sections stay the same
                ' width. For example, start C (3) and end F (6) give 3; if the other section
                ' starts at B (2), its end becomes E (5).
                Sender.Tag = (Val(Sender.Tag) - Val(TxtStartColumn1.Tag)).ToString
                TxtEndColumn2.Tag = Sender.tag
                EndCol = CInt(Val(TxtStartColumn2.Tag) + Val(TxtEndColumn2.Tag))
                '** encode the numeric text into alphabetic data.
                TxtEndColumn2.Text = GetAlphaFromPos(EndCol)
                ' The offset becomes an inclusive column count, so C to F is stored as 4. Both end
                ' Tags hold this count, not a position.
                Sender.Tag = (Val(Sender.Tag) + 1).ToString
                TxtEndColumn2.Tag = Sender.tag
            Else
                Sender.Tag = (Val(Sender.Tag) - Val(TxtStartColumn2.Tag)).ToString
                TxtEndColumn1.Tag = Sender.tag
                EndCol = CInt(Val(TxtStartColumn1.Tag) + Val(TxtEndColumn1.Tag))
                '** encode the numeric text into alphabetic data.
                TxtEndColumn1.Text = GetAlphaFromPos(EndCol)
                Sender.Tag = (Val(Sender.Tag) + 1).ToString
                TxtEndColumn1.Tag = Sender.tag
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Focus can leave a box after SetSectionParameters has cleared and disabled the panel; such a
    ''' box is left as it is here and in the key column and rows to skip checks below.
    ''' </summary>
    Private Sub TxtEndColumn1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEndColumn1.Validated, TxtEndColumn2.Validated
        If sender.Enabled Then TxtEndColumn_Validated(sender)
    End Sub
    ''' <summary>
    ''' Key columns are column letters split by commas, each from the section's start column to its
    ''' end column. Blank takes the start column; any other key gets a message and the start column.
    ''' </summary>
    Private Sub TxtKeyColumn1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyColumn1.Validated, TxtKeyColumn2.Validated
        Dim lStartColumn As TextBox = TxtStartColumn1
        Dim lEndColumn As TextBox = TxtEndColumn1
        Dim lKey As String

        If Not sender.Enabled Then Exit Sub
        If sender Is TxtKeyColumn2 Then
            lStartColumn = TxtStartColumn2
            lEndColumn = TxtEndColumn2
        End If
        sender.Text = sender.Text.Trim.ToUpper
        sender.Text = sender.Text.Replace(mXLFieldDelimit, "").Replace(" ", "")
        If sender.Text = "" Then
            sender.Text = lStartColumn.Text
        End If
        For Each lKey In CStr(sender.Text).Split(",")
            ' "*[!A-Z]*" matches any key holding a character other than a capital letter.
            If lKey = "" OrElse lKey Like "*[!A-Z]*" OrElse GetPosFromAlpha(lKey) < GetPosFromAlpha(lStartColumn.Text) OrElse _
               GetPosFromAlpha(lKey) > GetPosFromAlpha(lEndColumn.Text) Then
                MessageBox.Show("Key Col. '" & lKey & "' is not a column from " & lStartColumn.Text & " to " & lEndColumn.Text & _
                                " (Start Col. to End Col.).", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                sender.Text = lStartColumn.Text
                Exit For
            End If
        Next
        If ChkCopySection.Checked Then
            TxtKeyColumn2.Text = sender.Text
        End If
    End Sub
    ''' <summary>
    ''' Rows to skip is a number of 0 or more; blank means 0, and other text gets a message and 0.
    ''' </summary>
    Private Sub TxtRowsToSkip1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRowsToSkip1.Validated, TxtRowsToSkip2.Validated
        If Not sender.Enabled Then Exit Sub
        sender.Text = sender.Text.Trim
        If sender.Text = "" Then
            sender.Text = "0"
        End If
        If Not IsNumeric(sender.Text) Or Val(sender.Text) < 0 Then
            MessageBox.Show("# Rows to Skip must be a number of 0 or more.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            sender.Text = "0"
        End If
        sender.Text = Val(sender.Text).ToString
        If ChkCopySection.Checked Then
            TxtRowsToSkip2.Text = sender.Text
        End If
    End Sub
    ''' <summary>
    ''' The terminate string is stored in the section Tag, so the Tag delimiters are taken out.
    ''' </summary>
    Private Sub TxtTerminateString1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTerminateString1.Validated, TxtTerminateString2.Validated
        sender.Text = sender.Text.Replace(mSectionDelimit, "").Trim
        sender.Text = sender.Text.Replace(mXLSectionDelimit, "").Trim
        sender.Text = sender.Text.Replace(mXLFieldDelimit, "").Trim
        If ChkCopySection.Checked Then
            TxtTerminateString2.Text = sender.Text
        End If
    End Sub
    ''' <summary>
    ''' Column letters to a 1-based column number: each letter is one base-26 digit from A (1) to
    ''' Z (26), so "AA" is 1 * 26 + 1 = 27 and "IV" is 9 * 26 + 22 = 256. Blank gives 0.
    ''' </summary>
    Private Function GetPosFromAlpha(ByVal pAlpha As String) As Integer
        Dim lIndex As Integer
        GetPosFromAlpha = 0
        pAlpha = pAlpha.Trim.ToUpper
        For lIndex = 1 To pAlpha.Length
            GetPosFromAlpha = GetPosFromAlpha * mAlphaCount + (Asc(Mid(pAlpha, lIndex, 1)) - mAlphaAscii)
        Next
    End Function
    ''' <summary>
    ''' The inverse of GetPosFromAlpha: 27 gives "AA" and 256 gives "IV". Taking 1 off before each
    ''' division keeps Z (26) a single letter. 0 or less gives "".
    ''' </summary>
    Private Function GetAlphaFromPos(ByVal pPos As Integer) As String
        GetAlphaFromPos = ""
        Do While pPos > 0
            GetAlphaFromPos = Chr(mAlphaAscii + 1 + ((pPos - 1) Mod mAlphaCount)) & GetAlphaFromPos
            pPos = (pPos - 1) \ mAlphaCount
        Loop
    End Function

#End Region

#End Region
#End Region
#End Region
End Class
End Namespace
