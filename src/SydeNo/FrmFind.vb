' A find-and-replace dialog that searches and edits the tab pages of FrmDBGet and delegates the
' actual search or replacement to that form. LoadLookIn lists each tab with non-blank text,
' prefixed by its one-based position, and every later step reads that number back with Val to find
' the target tab. A search copies the text and match options into FrmDBGet's shared fields,
' selects the tab, then calls SearchString or FindAndReplaceString. The form is hidden rather than
' closed, so one instance keeps its search and replace histories between uses.
Option Strict On
Option Explicit On 

Namespace SydeNo
Public Class FrmFind
    Private Sub FrmFind_Activated( ByVal sender As Object,  ByVal e As System.EventArgs)  Handles Me.Activated
        Dim intTabIndex As Int32

        For intTabIndex = 0 To CmbLookIn.Items.Count - 1
            ' Val reads only the leading number, so "3  :  Query" gives 3, which is compared with
            ' the one-based active tab. The Look In choice therefore follows whichever tab is
            ' active each time the dialog comes forward.
            If Val(CmbLookIn.Items.Item(intTabIndex).ToString) = FrmDBGet.TabDisplayNew.SelectedIndex + 1 Then
                CmbLookIn.SelectedIndex = intTabIndex
                Exit For
            End If
        Next

        CmbFindWhat.Focus()
    End Sub

    Private Sub FrmFind_FormClosing( ByVal sender As Object,  ByVal e As System.Windows.Forms.FormClosingEventArgs)  Handles Me.FormClosing
        Try
            ' A close by the user is cancelled and the form hidden, so the same instance is reused
            ' and its search history kept.
            If e.CloseReason <> System.Windows.Forms.CloseReason.UserClosing Then Exit Sub
            e.Cancel = True

            ' Focus goes back to the main form before hiding, so the user lands on the tabs rather
            ' than in another window.
            FrmDBGet.Activate()
            FrmDBGet.Focus()
            Me.Hide()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmFind_KeyDown( ByVal sender As Object,  ByVal e As System.Windows.Forms.KeyEventArgs)  Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                FrmDBGet.Activate()
                FrmDBGet.Focus()
                Me.Hide()
            End If

            ' Enter runs the same checks and search as the Find Next button.
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                FindNextClick()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmFind_Load( ByVal sender As Object,  ByVal e As System.EventArgs)  Handles MyBase.Load
        LoadLookIn()

        ' Load Default values
        If FrmDBGet.gSearchString.Length > 0 Then
            CmbFindWhat.Text = FrmDBGet.gSearchString
        End If

        CmbFindWhat.Focus()
    End Sub

    Public Sub LoadLookIn()
        Dim intTabIndex As Int32
        Dim strTab As String

        Try
            strTab = CmbLookIn.Text

            Me.Cursor = Cursors.WaitCursor

            System.Windows.Forms.Application.DoEvents()

            CmbLookIn.Items.Clear()

            For intTabIndex = 0 To FrmDBGet.TabDisplayNew.TabCount - 1
                If FrmDBGet.TabDisplayNew.TabPages(intTabIndex).Text.Trim <> "" Then
                    ' The number is padded and cut to three characters. Tab index 4 gives "5",
                    ' then "5   ", then "5  ", so the item reads "5  :  Name". Tabs with blank
                    ' text are skipped, so combo positions can differ from tab positions and only
                    ' this prefix identifies the tab.
                    CmbLookIn.Items.Add(Mid((intTabIndex + 1).ToString & Space(3), 1, 3) & ":  " & FrmDBGet.TabDisplayNew.TabPages(intTabIndex).Text)
                End If
            Next

            intTabIndex = CmbLookIn.FindStringExact(strTab)

            ' This shows the active tab's label in the same format, so it matches an item whenever
            ' that tab has non-blank text.
            CmbLookIn.Text = Mid((FrmDBGet.TabDisplayNew.SelectedIndex + 1).ToString & Space(3), 1, 3) & ":  " & FrmDBGet.TabDisplayNew.SelectedTab.Text
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub ButFindNext_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles ButFindNext.Click
        FindNextClick()
    End Sub

    Private Sub FindNextClick()
        ' With no Look In entry chosen there is no tab to search, so nothing happens.
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CmbFindWhat.Focus()
            Exit Sub
        End If

        '' Add the string to the list 
        If CmbFindWhat.FindStringExact(CmbFindWhat.Text) = -1 Then
            ' FindStringExact ignores case, so "abc" is not added when "ABC" is already listed.
            CmbFindWhat.Items.Add(CmbFindWhat.Text)
        End If

        FindString()
    End Sub

    Private Sub FindString()
        Dim intCurTab As Int32

        '' Get the current Tab
        intCurTab = CInt(Val(CmbLookIn.Text) - 1)


        '' Save the parameters
        FrmDBGet.gSearchString = CmbFindWhat.Text
        FrmDBGet.gMatchCase = ChkMatchCase.Checked
        FrmDBGet.gMatchWholeWord = ChkWholeWord.Checked

        If intCurTab >= 0 Then
            FrmDBGet.TabDisplayNew.SelectTab(intCurTab)
        End If

        ' The search runs inside FrmDBGet using the fields saved above. The Results option is
        ' passed through so FrmDBGet can choose where to look.
        Call FrmDBGet.SearchString(Nothing, OptResults.Checked, True)

    End Sub

    Private Sub ButReplace_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles ButReplace.Click
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CmbFindWhat.Focus()
            Exit Sub
        End If

        FindAndReplace(False)
    End Sub

    Private Sub FindAndReplace(ByVal All As Boolean)
        Dim intCurTab As Int32

        If CmbLookIn.SelectedIndex = -1 Then Exit Sub


        '' Get the current Tab
        intCurTab = CInt(Val(CmbLookIn.Text) - 1)

        '' Save the parameters
        FrmDBGet.gSearchString = CmbFindWhat.Text
        FrmDBGet.gMatchCase = ChkMatchCase.Checked
        FrmDBGet.gMatchWholeWord = ChkWholeWord.Checked

        '' Add the string to the list 
        If CmbReplaceWith.FindStringExact(CmbReplaceWith.Text) = -1 Then
            CmbReplaceWith.Items.Add(CmbReplaceWith.Text)
        End If

        If intCurTab >= 0 Then
            FrmDBGet.TabDisplayNew.SelectTab(intCurTab)
        End If

        ' Replace All hides the dialog while it runs. The Show at the end brings it back for both
        ' single and full replacement.
        If All Then
            Me.Hide()
        End If

        ' DoEvents lets the hide and tab change finish painting before the replacement starts.
        System.Windows.Forms.Application.DoEvents()

        Call FrmDBGet.FindAndReplaceString(CmbReplaceWith.Text, All)

        Me.Show()
    End Sub

    Private Sub ButReplaceAll_Click( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles ButReplaceAll.Click
        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        If CmbFindWhat.Text.Length = 0 Then
            MessageBox.Show("Enter the search string", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CmbFindWhat.Focus()
            Exit Sub
        End If

        FindAndReplace(True)
    End Sub

    Private Sub OptResults_CheckedChanged( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles OptResults.CheckedChanged
        SetControls()
    End Sub

    Private Sub OptSQLEditor_CheckedChanged( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles OptSQLEditor.CheckedChanged
        SetControls()
    End Sub

    Private Sub CmbLookIn_SelectedIndexChanged( ByVal sender As System.Object,  ByVal e As System.EventArgs)  Handles CmbLookIn.SelectedIndexChanged
        SetControls()
    End Sub

    Private Sub SetControls()
        Dim intCurTab As Int32

        '' Set the controls
        ButReplace.Enabled = False
        ' Both replace buttons start disabled, so any early exit below leaves replacement off.
        ButReplaceAll.Enabled = False

        If CmbLookIn.SelectedIndex = -1 Then Exit Sub

        '' Get the current Tab
        intCurTab = CInt(Val(CmbLookIn.Text) - 1)

        ' Replacement is allowed only when the chosen tab's control name does not begin with
        ' "TabDBSearch" and the Results option is not checked. The page is indexed by the number
        ' parsed from the Look In text.
        If Mid(FrmDBGet.TabDisplayNew.TabPages(intCurTab).Name, 1, 11) <> "TabDBSearch" And OptResults.Checked = False Then
            ButReplace.Enabled = True
            ButReplaceAll.Enabled = True
        End If

    End Sub

End Class
End Namespace
