Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Namespace SydeNo
Partial Public Class FrmXeLCompare
	Inherits System.Windows.Forms.Form
	
    Private Sub TxtSectionName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSectionName1.Validated, TxtSectionName2.Validated
		
		' With no tree node selected, the name is left exactly as typed.
		If TVDataMap.SelectedNode Is Nothing Then
			Exit Sub
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		If sender.Text.Trim = "" Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
			sender.Text = TVDataMap.SelectedNode.Text
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace("\", " ").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace("/", " ").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace(mSectionDelimit, " ").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace(mXLSectionDelimit, " ").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace(mXLFieldDelimit, " ").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace("|", " ")
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace(vbCrLf, " ")
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		If Mid(sender.Text, 1, 2) = "<[" Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
			sender.Text = Mid(sender.Text, 3).Trim
		End If
		
		' When copying is on, the second section name mirrors whichever box was edited.
		If ChkCopySection.Checked Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
			TxtSectionName2.Text = sender.Text
		End If
		
	End Sub
	
	''' <summary>
	''' Start rows are clamped to 1 to 1048576, and Val().ToString drops leading zeros, e.g. "007"
	''' becomes "7".
	''' </summary>
	Private Sub TxtStartRow1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartRow1.Validated, TxtStartRow2.Validated
		
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = sender.Text.Replace(mXLFieldDelimit, "").Trim
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		If Not IsNumeric(sender.Text) Or Val(sender.Text) < 1 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
			sender.Text = "1"
		End If
		
		' 1048576 is the last row of an Excel worksheet, so start rows stay within 1 to 1048576.
		If Val(sender.Text) > 1048576 Then
			sender.Text = "1048576"
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
		sender.Text = Val(sender.Text).ToString
		
		' When copying is on, the second start row mirrors whichever box was edited.
		If ChkCopySection.Checked Then
			'UPGRADE_WARNING: Couldn't resolve default property of object sender.Text.
			TxtStartRow2.Text = sender.Text
		End If
		
	End Sub
    
    ''' <summary>
    ''' Writes the embedded template workbook to gXeLTemplateFile. Returns False on any exception.
    ''' </summary>
    Private Function XeLExtractTemplateFile() As Boolean
		
		Dim lpStream As FileStream = Nothing
		Dim lCounter As Integer
		Dim lXeLFile As Reflection.Assembly
		Dim lStream As IO.Stream = Nothing
		
		Try
			
			lXeLFile = Reflection.Assembly.GetExecutingAssembly()
			
			' Try deleting prior versions just to be sure it's new.
			If File.Exists(gXeLTemplateFile) Then File.Delete(gXeLTemplateFile)
			' If the old file could not be deleted, the existing copy is kept and reported as
			' success.
			If File.Exists(gXeLTemplateFile) Then Return True
			
			Application.DoEvents()
			' Write the template to the template file.
			lStream = lXeLFile.GetManifestResourceStream("SydeNo.XeLCompare_List.xlsx")
			lpStream = New FileStream(gXeLTemplateFile, FileMode.OpenOrCreate)
			
			' Copies exactly Length bytes of the embedded workbook, one byte at a time.
			For lCounter = 1 To lStream.Length
				lpStream.WriteByte(CByte(lStream.ReadByte))
			Next
			
			Application.DoEvents()
			
			Return True
			
		Catch ex As Exception
			Return False
		Finally
			' lpStream is still Nothing if an exception comes before the file is opened. This
			' inner Try absorbs that.
			Try
				lpStream.Close()
			Catch ex As Exception
			End Try
			Try
				lStream.Close()
			Catch ex As Exception
			End Try
		End Try
		
	End Function
	
	Private Sub ChkLogDiff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkLogDiff.CheckedChanged
		If Not ChkLogDiff.Checked Then
			mLogDiff = False
		Else
			mLogDiff = True
		End If
	End Sub
    
	
	Private Sub TxtPrecision_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrecision.Validated
		If Not IsNumeric(sender.Text) Or Val(sender.Text) < 0 Then
			sender.Text = 3
		End If
		
		' Only a plain whole number of digits is kept. Decimals and explicit signs fall back to 3.
		If sender.Text.contains(".") Or sender.Text.contains("-") Or sender.Text.contains("+") Then
			sender.Text = 3
		End If
		
		If Val(sender.Text) > 9 Then
			sender.Text = 3
		End If
		
		' The digit count becomes a rounding step. For example, "3" gives 10 ^ -3 = 0.001.
		mPrecision = CDbl(10 ^ (-1 * Val(sender.Text)))
	End Sub
	
	Private Sub TxtTolerance_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTolerance.Validated, TxtDifference.Validated
		' Non-numeric or negative input becomes 0.
		If Not IsNumeric(sender.Text) Or Val(sender.Text) < 0 Then
			sender.Text = 0
		End If
		
		' One handler serves both boxes, told apart by control name. Tolerance is a percentage
		' capped at 100; Difference has no upper limit.
		If sender.name.ToString.ToUpper = "TXTTOLERANCE" Then
			If Val(sender.Text) > 100 Then
				sender.Text = 100
			End If
			mTolerance = CDbl(Val(sender.Text))
		ElseIf sender.name.ToString.ToUpper = "TXTDIFFERENCE" Then
			mDifference = CDbl(Val(sender.Text))
		End If
	End Sub
	
	''' <summary>
	''' Tolerance, Difference and Round are mutually exclusive. Unchecking the others fires their
	''' handlers, which disable their text boxes.
	''' </summary>
	Private Sub ChkTolerance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTolerance.CheckedChanged
		If ChkTolerance.Checked Then
			TxtTolerance.Enabled = True
			ChkDifference.Checked = False
			ChkRound.Checked = False
		Else
			TxtTolerance.Enabled = False
		End If
	End Sub
	
	Private Sub ChkDifference_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkDifference.CheckedChanged
		If ChkDifference.Checked Then
			TxtDifference.Enabled = True
			ChkTolerance.Checked = False
			ChkRound.Checked = False
		Else
			TxtDifference.Enabled = False
		End If
	End Sub
	
	Private Sub ChkRound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRound.CheckedChanged
		If ChkRound.Checked Then
			ChkTolerance.Checked = False
			ChkDifference.Checked = False
			TxtDifference.Enabled = False
		End If
	End Sub	
End Class
End Namespace
