' A form that issues license keys for a MACHINE\USER ID. It loads that ID's stored license record,
' shows its current key, and on confirmation builds a new encrypted key. The key is written to a
' .Lic file in a desktop folder, the new code entry is recorded, and Explorer opens that folder.
' ShowData fills shared globals such as gGenKeyCode and gUserName and parses the newest code
' entry, and generation proceeds only if it returns True. Database access is bracketed by
' CloseAccess calls, and the Sybase fields are copied to and from shared globals on load and
' before generating.
Namespace SydeNo
Public Class FrmKeyGen

   Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

   End Sub

   Private Sub ButShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButShow.Click

      ' Clearing the new-key boxes keeps an earlier result from showing beside another ID's
      ' reloaded data.
      TxtNewKeyCry.Text = ""
      TxtNewCode.Text = ""

      ShowData()
   End Sub

   Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
      Dim RndIndx As Integer
      Dim EncodedStr As String
      Dim DecodedStr As String
      Dim OrgInputStr As String
      Dim dInfo As IO.DirectoryInfo

      Try

         If MessageBox.Show("Are you sure you want to generate a new key for this ID ? ", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            GoTo ExitSub
         End If

         EncodedStr = ""
         OrgInputStr = ""
         DecodedStr = ""
         RndIndx = 0

         CloseAccess()

         gKeySybaseServer = TxtSybaseServer.Text
         gKeySybaseUser = TxtSybaseUser.Text
         gkeySybasePass = TxtSybasePass.Text

         '---Display data
         If ShowData() = True Then
            ' The index is the clock's current second, resampled until it is above 1 and absent
            ' from the code history; if the history holds ";17," then second 17 is refused and the
            ' loop waits for another second.
            Do
               RndIndx = Second(Now())
            Loop While RndIndx <= 1 OrElse InStr(TxtCurrentCodeAll.Text, ";" & RndIndx.ToString & ",") <> 0

            ' The plain text is the ID, a backslash, the one-letter type, then the three-digit
            ' days, e.g. "PC1\BOB" with "T" and "030" gives "PC1\BOBT030".
            OrgInputStr = TxtID.Text & "\" & TxtLicenseType.Text & TxtNewDays.Text
            ' Encoding repeats until decoding with the same index gives back the exact input.
            Do
               EncodedStr = AlphaCodeCrypt(OrgInputStr, CStr(RndIndx))
               DecodedStr = AlphaCodeDeCrypt(EncodedStr, CStr(RndIndx))
            Loop Until OrgInputStr = DecodedStr

            ' The encoded text is wrapped between two gCryKeyArr entries chosen by the same index,
            ' then encrypted again and prefixed with "SysGen:".
            EncodedStr = gCryKeyArr(Val(RndIndx), 10) & "|" & EncodedStr & "|" & gCryKeyArr(Val(RndIndx), 2)
            EncodedStr = "SysGen:" & GetCryptedStr(EncodedStr, RndIndx)
            TxtNewKeyCry.Text = EncodedStr


            '---Attempt create keys folder.
            dInfo = New IO.DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & gAppProdName & "_Keys")
            ' A folder that cannot be created ends the method before any key file or license
            ' record is written.
            If dInfo.Exists = False Then
               Try
                  dInfo.Create()
               Catch ex As Exception
                  MessageBox.Show("Error occured while attempting to create folder" & vbCrLf & vbCrLf & Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & gAppProdName & "_Keys" & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                  Exit Sub
               End Try
            End If

            ' The file name is gAppAssemName, an underscore, the ID after its first backslash,
            ' then ".Lic", so "PC1\BOB" gives "_BOB.Lic" after that prefix; with no backslash
            ' InStr is 0 and the whole ID is used.
            StoreKey(EncodedStr, Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & gAppProdName & "_Keys\" & gAppAssemName & "_" & Mid(TxtID.Text, InStr(TxtID.Text, "\") + 1) & ".Lic")

            '---Stores new key data
            TxtNewCode.Text = ";" & CStr(RndIndx) & "," & TxtNewDays.Text & "," & _
                              TxtLicenseType.Text

            ' The new entry has the form ";index,days,type", e.g. ";17,030,T", which ShowData
            ' parses later; types X and U pass True as the fourth argument, T and R pass False.
            If TxtLicenseType.Text = "X" Or TxtLicenseType.Text = "U" Then
               SaveNewLicenseData(TxtID.Text, TxtNewCode.Text, TxtName.Text.Trim(), True, DateTime.MinValue, "")
            Else
               SaveNewLicenseData(TxtID.Text, TxtNewCode.Text, TxtName.Text.Trim(), False, DateTime.MinValue, "")
            End If

            '---Display data
            ShowData()

            ' Said only when the key store answered; a refused store has shown its own message.
            MessageBox.Show("License file generated successufully.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
         End If

         '---To open keys folder
         Try
            ' Explorer opens whenever the folder exists, even if ShowData failed, and any error
            ' from starting it is ignored.
            If IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & gAppProdName & "_Keys") = True Then
               Dim pInfo As ProcessStartInfo
               pInfo = New ProcessStartInfo("Explorer")
               pInfo.Arguments = """" & Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & gAppProdName & "_Keys" & """"
               pInfo.WindowStyle = ProcessWindowStyle.Normal
               Application.DoEvents()
               Process.Start(pInfo)
            End If
         Catch ex As Exception

         End Try

' A declined confirmation jumps here, as does normal completion, so both paths release access.
ExitSub:
         CloseAccess()

      Catch ex As Exception
         CloseAccess()
         MessageBox.Show("Error occured while generating key file." & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
   End Sub

   ''' <summary>
   ''' Any exception makes this return False; an empty code history also leads here, because InStr
   ''' finds no comma and Mid is then given a length of -1.
   ''' </summary>
   Private Function ShowData() As Boolean
      Dim LinArr() As String
      Dim ChkIndx As String
      Dim ChkDays As String
      Dim ChkCode As String

      Try
         TxtID.Text = TxtID.Text.ToUpper.Trim
         CloseAccess()
         gUserName = TxtName.Text.Trim
         ShowLicenseData(TxtID.Text)
         CloseAccess()

         TxtCurrentCodeAll.Text = gGenKeyCode

         ' Only the text after the last ';' is kept, e.g. ";5,030,T;17,999,U" becomes "17,999,U".
         gGenKeyCode = Mid(gGenKeyCode, (gGenKeyCode.LastIndexOf(";") + 2))

         ' From "17,999,U", ChkIndx gets "17", ChkCode the three characters "999" and ChkDays "U",
         ' so ChkDays & ChkCode rebuilds the type-then-days order that generation uses.
         ChkIndx = Mid(gGenKeyCode, 1, InStr(gGenKeyCode, ",") - 1)
         ChkCode = Mid(gGenKeyCode, InStr(gGenKeyCode, ",") + 1, 3)
         ChkDays = Mid(gGenKeyCode, (gGenKeyCode.LastIndexOf(",") + 2))

         '---Current active key decoder
         TxtCurrentKeyCry.Text = "SysGen:" & GetCryptedStr(TxtID.Text & "\" & ChkDays & ChkCode, CInt(ChkIndx))

         ' The current key is rebuilt from the ID and the newest entry with GetCryptedStr alone,
         ' not read from a file, and then decoded for display.
         If TxtCurrentKeyCry.Text.Trim <> "" Then
            TxtCurrentKey.Text = DecodedCryptStr(TxtCurrentKeyCry.Text, True)
         End If

         ' A name that is non-empty after loading replaces the typed one; otherwise the typed name
         ' stays, and gUserName is then synced to the box.
         If gUserName.Trim <> "" Then
            TxtName.Text = gUserName.Trim
         End If

         gUserName = TxtName.Text.Trim
         ShowData = True
      Catch ex As Exception
         ShowData = False
      End Try
   End Function

   Private Sub KeyGen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      ' The default ID is the upper-cased machine and user names joined by a backslash, the same
      ' split the key file name relies on.
      TxtID.Text = Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim

      CloseAccess()

      If IsAccDBKeyGenValid() = False Then
         RecreateAccDBKeyGenTable()
      End If

      CloseAccess()
      TxtSybaseServer.Text = gKeySybaseServer
      TxtSybaseUser.Text = gKeySybaseUser
      TxtSybasePass.Text = gkeySybasePass
   End Sub

   Private Sub TxtNewDays_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNewDays.Leave
      ' Days are forced into 1..999, with non-numeric or non-positive input becoming 10, and then
      ' padded to three digits: "7" becomes "0007", and Mid from position 2 gives "007".
      If Val(TxtNewDays.Text) <= 0 Then
         TxtNewDays.Text = "010"
      End If
      If Val(TxtNewDays.Text) > 999 Then
         TxtNewDays.Text = "999"
      End If
      TxtNewDays.Text = Mid("000" & CStr(Val(TxtNewDays.Text)), ("000" & CStr(Val(TxtNewDays.Text))).Length - 2) & ""

      ' Type U always carries 999 days.
      If TxtLicenseType.Text = "U" Then
         TxtNewDays.Text = "999"
      End If
   End Sub

   Private Sub TxtLicenseType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLicenseType.Leave
      ' Only the first character is kept, upper-cased; any other letter is reset to T and focus
      ' returns to the box.
      TxtLicenseType.Text = Mid(TxtLicenseType.Text.ToUpper.Trim, 1, 1).Trim
      If TxtLicenseType.Text <> "T" And TxtLicenseType.Text <> "R" And TxtLicenseType.Text <> "X" And TxtLicenseType.Text <> "U" Then
         MessageBox.Show("License Type should be 'T' or 'R' or 'X' or 'U'", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
         TxtLicenseType.Text = "T"
         TxtLicenseType.Focus()
         Exit Sub
      End If

      If TxtLicenseType.Text = "U" Then
         TxtNewDays.Text = "999"
      End If
   End Sub

   Private Sub TxtNewDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNewDays.TextChanged

   End Sub
End Class
End Namespace
