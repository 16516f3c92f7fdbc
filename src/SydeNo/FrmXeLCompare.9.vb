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
    ''' This has no Handles clause and runs only when a start column is validated. It rewrites the
    ''' other section's end column even when ChkCopySection is unchecked.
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

#End Region

#End Region
#End Region
#End Region
End Class
End Namespace
