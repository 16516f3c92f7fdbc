' Find-and-replace dialog that runs searches on the tabs of FrmDBGet. It lists every tab with
' non-blank text in a look-in combo, each item prefixed by its one-based tab number. Later steps
' recover the tab index from that prefix with Val. Find and replace first copy the search text and
' match options into shared fields on FrmDBGet. They then select the chosen tab and call
' FrmDBGet.SearchString or FindAndReplaceString to do the work. SetControls keeps the replace
' buttons disabled unless the target tab allows editing.
Namespace DBGet
Public Class FrmFind
    Private Sub FrmFind_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Idx As Integer = 0
        For Idx = 0 To CmbLookIn.Items.Count - 1
            ' Val reads only the leading number of an item such as "3  :  Name", so this item is
            ' selected when the main form's SelectedIndex is 2.
            If Val(CmbLookIn.Items.Item(Idx).ToString) = FrmDBGet.TabDisplayNew.SelectedIndex + 1 Then
                CmbLookIn.SelectedIndex = Idx
                Exit For
            End If
        Next


        CmbFindWhat.Focus()
    End Sub

    Private Sub FrmFind_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Only closes started by the user are turned into a hide; other close reasons let the
            ' form close normally.
            If e.CloseReason <> System.Windows.Forms.CloseReason.UserClosing Then Exit Sub
            ' When the user closes it, cancels the close and hides instead, so the same instance and
            ' its remembered search terms are reused next time.
            e.Cancel = True
            ' Focus goes back to the main form before hiding, so the user lands where the search
            ' results appear.
            FrmDBGet.Activate()
            FrmDBGet.Focus()

            Hide()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try
            ' Escape hides the dialog the same way a user close does.
            If e.KeyCode = Keys.Escape Then
                FrmDBGet.Activate()
                FrmDBGet.Focus()

                Hide()
            End If
            ' Enter takes the same validated path as the Find Next button.
            If e.KeyCode = Keys.Enter Then
                FindNextClick()
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub FrmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadLookIn()

        ' Restores the last search text kept in FrmDBGet, so a new instance starts with the
        ' previous term.
        If FrmDBGet.gSearchString.Length > 0 Then CmbFindWhat.Text = FrmDBGet.gSearchString
        CmbFindWhat.Focus()

    End Sub
    Public Sub LoadLookIn()
        Try
            Dim Idx As Integer
            Dim LookIn As String


            LookIn = CmbLookIn.Text

            Cursor = Cursors.WaitCursor
            Application.DoEvents()


            ' The list is rebuilt each load because the main form's tabs and their captions can
            ' change.
            CmbLookIn.Items.Clear()


            For Idx = 0 To FrmDBGet.TabDisplayNew.TabCount - 1
                ' Blank-titled tabs are skipped, so combo positions can differ from tab indices;
                ' later code therefore reads the number from the text instead.
                If FrmDBGet.TabDisplayNew.TabPages.Item(Idx).Text.Trim <> "" Then
                    ' The number is padded with spaces and cut to three characters, so tab 5
                    ' becomes "5  :  Orders" and tab 12 becomes "12 :  Orders".
                    CmbLookIn.Items.Add(Mid((Idx + 1).ToString & Space(3), 1, 3) & ":  " & FrmDBGet.TabDisplayNew.TabPages.Item(Idx).Text)
                End If
            Next Idx


            Idx = CmbLookIn.FindStringExact(LookIn)


            ' Always shows the main form's current tab, whatever was shown before.
            CmbLookIn.Text = Mid((FrmDBGet.TabDisplayNew.SelectedIndex + 1).ToString & Space(3), 1, 3) & ":  " & FrmDBGet.TabDisplayNew.SelectedTab.Text


        Catch ex As Exception

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub ButFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFindNext.Click
        FindNextClick()
    End Sub

    Private Sub FindNextClick()
        Dim ListIdx As Integer


        ' Nothing runs until a look-in entry is selected.
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        ' Make sure string is not empty
        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.CmbFindWhat.Focus()
            Exit Sub
        Else
            ' Adds a new search term to the dropdown history only if the exact text is not already
            ' there.
            ListIdx = CmbFindWhat.FindStringExact(CmbFindWhat.Text)
            If ListIdx = -1 Then CmbFindWhat.Items.Add(CmbFindWhat.Text)
        End If


        FindString()

    End Sub

    Private Sub FindString()
        Dim TabNo As Integer

        ' For "12 :  Orders", Val gives 12, so tab index 11 is searched.
        TabNo = Val(CmbLookIn.Text) - 1

        FrmDBGet.gSearchString = CmbFindWhat.Text
        FrmDBGet.gMatchCase = ChkMatchCase.Checked
        FrmDBGet.gMatchWholeWord = ChkWholeWord.Checked


        If TabNo >= 0 Then
            FrmDBGet.TabDisplayNew.SelectTab(TabNo)
        End If


        ' OptResults.Checked is passed through to decide where FrmDBGet searches.
        FrmDBGet.SearchString(Nothing, OptResults.Checked, True)

    End Sub

    Private Sub ButReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReplace.Click

        ' Match First
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        ' Make sure string is not empty
        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.CmbFindWhat.Focus()
            Exit Sub
        End If

        FindAndReplace(False)

        Exit Sub

    End Sub

    Private Sub FindAndReplace(ByVal All As Boolean)
        Dim TabNo As Integer

        If CmbLookIn.SelectedIndex = -1 Then Exit Sub


        TabNo = Val(CmbLookIn.Text) - 1

        FrmDBGet.gSearchString = CmbFindWhat.Text
        FrmDBGet.gMatchCase = ChkMatchCase.Checked
        FrmDBGet.gMatchWholeWord = ChkWholeWord.Checked

        ' The replacement text joins its own history list, without duplicates.
        If CmbReplaceWith.FindStringExact(CmbReplaceWith.Text) = -1 Then CmbReplaceWith.Items.Add(CmbReplaceWith.Text)

        If TabNo >= 0 Then
            FrmDBGet.TabDisplayNew.SelectTab(TabNo)
        End If

        If All = True Then
            Me.Hide()
        End If


        ' Lets the hide and the tab switch repaint before the replace runs.
        Application.DoEvents()

        FrmDBGet.FindAndReplaceString(CmbReplaceWith.Text, All)

        Me.Show()
        Exit Sub

    End Sub


    Private Sub ButReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReplaceAll.Click

        ' Match First
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        ' Make sure string is not empty
        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.CmbFindWhat.Focus()
            Exit Sub
        End If

        FindAndReplace(True)

        Exit Sub

    End Sub

    Private Sub OptResults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptResults.CheckedChanged
        SetControls()
    End Sub

    Private Sub OptSQLEditor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSQLEditor.CheckedChanged
        SetControls()
    End Sub
    Private Sub CmbLookIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLookIn.SelectedIndexChanged
        SetControls()
    End Sub

    Private Sub SetControls()
        Dim TabNo As Integer

        ButReplace.Enabled = False
        ButReplaceAll.Enabled = False



        If CmbLookIn.SelectedIndex = -1 Then Exit Sub


        TabNo = Val(CmbLookIn.Text) - 1

        ' Tabs whose Name starts with "TabDBSearch" keep replace disabled, as does the results
        ' option being checked.
        If Mid(FrmDBGet.TabDisplayNew.TabPages(TabNo).Name, 1, 11) <> "TabDBSearch" And OptResults.Checked = False Then
            ButReplace.Enabled = True
            ButReplaceAll.Enabled = True
        End If

    End Sub



End Class
End Namespace
