' Loads a schema's tables into a tree node and handles the layout's New/Open/Save buttons, the
' preview cursor drag and grid iconizing. The shared flag mWorking is set for the whole of
' LoadDBTables, and while it is set ButSave, ButOpen, ButNew and ExpandIconize return at once.
' PanelER.Tag holds the path of the current layout file, and an empty value makes Save ask for a
' file name. Dragging the preview label moves it inside its parent picture, and SetERVisiblePoint
' then scrolls MainPanel to the matching area. Expanding or iconizing resizes every table grid,
' moves the links, redraws PanelER and refreshes the preview.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Double

Namespace SydeNo
Partial Public Class FrmRelation
	Inherits System.Windows.Forms.Form
	
	Private Sub LoadDBTables(ByRef pDBNodeX As System.Windows.Forms.TreeNode)
		
		' A Nothing node returns before mWorking is set, so the flag is left as it was.
		If pDBNodeX Is Nothing Then Exit Sub
		' Cleared again in the outer Finally, which also runs on the early Exit Sub below.
		mWorking = True
		
		Dim mReader As Object = Nothing
		Dim mCntrRdr As Object = Nothing
		
		Try 
			
			Dim pNodeX As System.Windows.Forms.TreeNode
			Dim mSQL As String
			Dim ctr As Integer
			Dim ctr2 As Integer
			Dim DBname As String
			Dim CurrDBSchema As String
			
			pNodeX = pDBNodeX
			mSQL = ""
			ctr = 0
			ctr2 = 0
			DBname = ""
			CurrDBSchema = ""
			
			StsBarPnl1.Text = "Loading Tables... Please wait."
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			System.Windows.Forms.Application.DoEvents()
			
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			DBname = pNodeX.Text
			' Any count suffix added by an earlier load is removed, e.g. "SALES (12)" gives
			' "SALES".
			If InStr(DBname, "(") > 0 Then DBname = Mid(DBname, 1, InStr(DBname, "(") - 1).Trim
			
			' Sybase and SQLServer pass the name in the fifth argument. Oracle and IBM DB2 pass it
			' in the eighth, together with gOraObjAccess and their own unwanted-users value.
			If mServType.Equals("Sybase") Then
				mSQL = GetDBSQLQuery("Sybase", mERConnectionServerType, "Tables", "TREE", DBname, "", "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
			ElseIf mServType.Equals("Oracle") Then 
				mSQL = GetDBSQLQuery("Oracle", mERConnectionServerType, "Tables", "TREE", "", "", "", DBname, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mEROraUnwantedUsers, "")
				
			ElseIf mServType.Equals("SQLServer") Then 
				mSQL = GetDBSQLQuery("SQLServer", mERConnectionServerType, "Tables", "TREE", DBname, "", "", "", "", "", 0, 0, FrmDBGet.gObjectDelimiter, "", "")
			ElseIf mServType.Equals("IBM DB2") Then 
				mSQL = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "Tables", "TREE", "", "", "", DBname, "", gOraObjAccess, 0, 0, FrmDBGet.gObjectDelimiter, mERDB2UnwantedUsers, "")
			End If
			
			' An unmatched server type leaves mSQL empty, so no query runs and the node gets no
			' children.
			If mSQL = "" Then
				Me.Cursor = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
			
			System.Windows.Forms.Application.DoEvents()
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			Try 
				
				CloseDBReader(mReader)
				
				DB_ExecuteReader(FrmDBGet.mCon, mCntrRdr, FrmDBGet.mTransaction, mSQL, mReader)
				
				ctr = 0
				
				While mReader.Read
					
					' Each row becomes a child node named by its "name" column. The table count is
					' the number of rows read.
					Dim mTblNode As System.Windows.Forms.TreeNode = pNodeX.Nodes.Add(mReader.Item("name").ToString)
					' The tag is padded with spaces and then cut to five characters. "AB" becomes
					' "AB" plus three spaces, and "ABCDEFG" becomes "ABCDE".
					mTblNode.Tag = pNodeX.Tag.ToString
					'// Cut the table tag length to 5 so that when saving the tag portion in the flat file everything will be consistent in length "xxxxx"
					mTblNode.Tag = Mid(mTblNode.Tag.ToString & Space(5), 1, 5)
					
					' A result without a "tagname" or "status" column throws here, and the error
					' is swallowed. If "tagname" exists but "status" does not, the delimiter and
					' tag name are already appended but the node is not coloured.
					Try 
						mTblNode.Tag = mTblNode.Tag.ToString & FrmDBGet.gObjectDelimiter & mReader.Item("tagname").ToString
						' The test ignores case, so "Invalid" and "disabled" also turn the node
						' red.
						If mReader.Item("status").ToString.ToUpper = "INVALID" Or mReader.Item("status").ToString.ToUpper = "DISABLED" Then
							mTblNode.ForeColor = System.Drawing.Color.Red
						End If
					Catch ex As Exception
					End Try
					
					ctr = ctr + 1
					
					' Cancelling stops reading early. The count then covers only the rows read so
					' far, and the Finally closes the form.
					If mCancel = True Then Exit While
				End While
				
				' The old suffix is replaced, not added to. A node "SALES (12)" reloaded with 15
				' rows becomes "SALES (15)".
				If InStr(pNodeX.Text, "(") > 0 Then
					pNodeX.Text = Mid(pNodeX.Text, 1, InStr(pNodeX.Text, "(") - 1).Trim & " (" & ctr & ")"
				Else
					pNodeX.Text = pNodeX.Text & " (" & ctr & ")"
				End If
				
				If DBname = FrmDBGet.CmbDatabaseRef.Text Then CurrDBSchema = pNodeX.Text
				
			Catch ex As Exception
				' The schema name without any count suffix is compared, so it matches the plain
				' schema name held in the combo.
				pNodeX.ForeColor = System.Drawing.Color.Red
				
				'----------- remove from schema combo, so that user can't attempt entering into it with SPROC, USER, and ROLE tabs
				
				For ctr2 = 0 To CmbSchema.Items.Count - 1
					' Only the first matching entry is removed. Exit For stops the loop before the
					' removal can shift the indexes it walks.
					If CmbSchema.Items(ctr2) = DBname Then
						CmbSchema.Items.RemoveAt(ctr2)
						Exit For
					End If
				Next ctr2
				
			End Try 
			
			
			' This still runs after a failed query, because the inner Catch handles that error.
			pNodeX.Expand()
			
			CmbSchema.Text = DBname
			
		Catch ex As Exception
			Me.Cursor = System.Windows.Forms.Cursors.Default
			' This is reached only by errors outside the reader block, such as in reading the node
			' text or building the query.
			System.Windows.Forms.MessageBox.Show("Error occured while loading Schema Tables.", gAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
		Finally 
			Me.Cursor = System.Windows.Forms.Cursors.Default
			StsBarPnl1.Text = "Ready"
			CloseDBReader(mReader)
			mWorking = False
			' The form closes only after the cursor, status text, reader and mWorking have been
			' reset.
			If mCancel Then Me.Close()
		End Try 
		
	End Sub
	
	''' <summary>
	''' Late bound: any object with IsClosed and Close works. A Nothing reader, an already closed
	''' one or any error in closing does nothing, so it can be called more than once.
	''' </summary>
	Private Sub CloseDBReader(Optional ByRef pReader As Object = Nothing)
		
		Try 
			If Not (pReader Is Nothing) Then
				If pReader.IsClosed = False Then
					pReader.Close()
				End If
			End If
		Catch ex As Exception
		End Try 
	End Sub
	
	Private Sub ButSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSave.Click
		If mWorking Then Exit Sub
		
		If PanelER.Controls.Count = 0 Then
			System.Windows.Forms.MessageBox.Show("Cannot save empty layout file!", gAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
			Exit Sub
		End If
		
		Dim mTitleText As String = ""
		Dim mFileName As String = ""
		Dim mParts(0) As String
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		System.Windows.Forms.Application.DoEvents()
		
		
		' In VB, Nothing compares equal to "", so a Tag that was never set also opens the dialog.
		If PanelER.Tag = "" Then
			Dim FileDlg As New System.Windows.Forms.SaveFileDialog
			
			With FileDlg
				.DefaultExt = "erd"
				' The default name comes from the selected schema item, or from the typed text if
				' none is selected. Brackets are then removed, so "[dbo]" gives "dbo.erd".
				.FileName = If(CmbSchema.SelectedIndex >= 0, CmbSchema.Items(CmbSchema.SelectedIndex).ToString, CmbSchema.Text) & ".erd"
				If .FileName.Contains("[") Then .FileName = .FileName.Replace("[", "")
				If .FileName.Contains("]") Then .FileName = .FileName.Replace("]", "")
				.Filter = "Entity-Relationships File (*.erd)|*.erd|All Files (*.*)|*.*"
				.OverwritePrompt = True
				.Title = "Save Entity-Relationships File"
			End With
			
			If FileDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
				Try 
					mFileName = FileDlg.FileName
					' The path is stored before SaveERD runs, so later saves reuse it without
					' asking, even if this save threw. Exceptions here are swallowed.
					PanelER.Tag = mFileName
					FileDlg.Dispose()
					FileDlg = Nothing
					
					mParts = Split(mFileName, "\")
					' The title uses only the last part after "\": "folder\sales.erd" gives
					' "sales.erd".
					mTitleText = mParts(mParts.GetUpperBound(0)).Trim
					Me.Text = "Entity-Relationships - " & mTitleText
					
					SaveERD(mFileName)
				Catch ex As Exception
				End Try
			End If
			
		Else
			' With a known path, the layout is saved again to the same file without a dialog.
			mFileName = PanelER.Tag
			SaveERD(mFileName)
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub ButOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOpen.Click
		If mWorking Then Exit Sub
		
		' An empty panel opens without asking. A "No" answer leaves the layout untouched.
		If PanelER.Controls.Count > 0 Then
			If System.Windows.Forms.MessageBox.Show("Do you want to close the current layout and open another Entity-Relationships file ?" & vbNewLine & vbNewLine & "Please note that any unsaved changes in the screen will be lost." & vbNewLine & vbNewLine, gAppName, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
				Exit Sub
			End If
		End If
		
		Try 
			
			Dim FileDlg As New System.Windows.Forms.OpenFileDialog
			Dim mFileName As String = ""
			Dim mParts(0) As String
			
			FileDlg.Title = "Open Entity-Relationships File"
			FileDlg.FileName = ""
			FileDlg.Filter = "Entity-Relationships File (*.erd)|*.erd|All Files (*.*)|*.*"
			
			' Cancelling the dialog or giving a blank name does nothing. The Finally still
			' restores the cursor.
			If FileDlg.ShowDialog = System.Windows.Forms.DialogResult.OK AndAlso FileDlg.FileName.Trim <> "" Then
				mFileName = FileDlg.FileName.Trim
				Try 
					
					If File.Exists(mFileName) = False Then
						System.Windows.Forms.MessageBox.Show(mFileName & " does not exist.", gAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
						Exit Sub
					End If
					
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
					
					mParts = Split(mFileName, "\")
					
					' The title and stored path change only when OpenFileERD returns True, so a
					' failed open keeps the old path for Save.
					If OpenFileERD(mFileName) Then
						Me.Text = "Entity-Relationships - " & mParts(mParts.GetUpperBound(0))
						PanelER.Tag = mFileName
						ResetActiveFocus()
					End If
					
					System.Windows.Forms.Application.DoEvents()
					
				Catch ex As Exception
					System.Windows.Forms.MessageBox.Show("Error occured when opening Entity-Relationships file." & vbNewLine & vbNewLine & ex.Message, gAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
				End Try
			End If
		Catch ex As Exception
		Finally 
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End Try 
	End Sub
	
	Private Sub ButNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButNew.Click
		If mWorking Then Exit Sub
		
		' With an empty panel nothing happens, so the title and stored path stay unchanged.
		If PanelER.Controls.Count > 0 Then
			If System.Windows.Forms.MessageBox.Show("Do you want to close the current layout and open a new one ?" & vbNewLine & vbNewLine & "Please note that any unsaved changes in the screen will be lost." & vbNewLine & vbNewLine, gAppName, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
				RemoveAllTables(False)
				ResetActiveFocus()
				
				Me.Text = "Entity-Relationships"
				' Clearing the path makes the next Save ask for a file name.
				PanelER.Tag = ""
			End If
		End If
	End Sub
	
	''' <summary>
	''' Zeroed positions mark "no baseline yet", so the first move after a press only records the
	''' pointer without moving the label.
	''' </summary>
	Private Sub LblCursor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		mLblCursorMDown = True
		mPreviewCurPosX = 0
		mPreviewCurPosY = 0
	End Sub
	
	Private Sub LblCursor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		
		If mLblCursorMDown = True And e.Button = System.Windows.Forms.MouseButtons.Left Then
			Dim mPicPreview As System.Windows.Forms.Control = sender.Parent
			' The pointer is read in the parent picture's coordinates, so each delta is measured
			' against the previous move.
			Dim CurrentPos As System.Drawing.Point = mPicPreview.PointToClient(System.Windows.Forms.Cursor.Position())
			
			If mPreviewCurPosX > 0 And mPreviewCurPosY > 0 Then
				' Each axis moves only if the label stays strictly inside the picture. With Top
				' 10, Height 20, parent height 100 and a delta of 5, Top becomes 15 because 35 <
				' 100.
				If (((sender.Top + (CurrentPos.Y - mPreviewCurPosY)) > 0) And ((sender.Top + sender.Height + (CurrentPos.Y - mPreviewCurPosY)) < (mPicPreview.Height))) Then
					sender.Top = sender.Top + (CurrentPos.Y - mPreviewCurPosY)
				End If
				If (((sender.Left + (CurrentPos.X - mPreviewCurPosX)) > 0) And ((sender.Left + sender.Width + (CurrentPos.X - mPreviewCurPosX)) < (mPicPreview.Width))) Then
					sender.Left = sender.Left + (CurrentPos.X - mPreviewCurPosX)
				End If
			End If
			
			mPreviewCurPosX = CurrentPos.X
			mPreviewCurPosY = CurrentPos.Y
			
			System.Windows.Forms.Application.DoEvents()
			
			' Each step of the drag also scrolls the main diagram.
			SetERVisiblePoint(sender)
			
			System.Windows.Forms.Application.DoEvents()
			
		End If
		
	End Sub
	
	''' <summary>
	''' Maps the label's centre in the preview to a scroll position in MainPanel. Label X 40 and
	''' width 20 give centre 50. With a parent width of 200 and PanelERMaxWidth 2000 that is 500,
	''' and with a MainPanel width of 400 the left offset becomes 500 - 200 = 300.
	''' </summary>
	Private Sub SetERVisiblePoint(ByRef LblCursor As System.Windows.Forms.Control)
		Dim currx_center As Integer
		Dim currx_width_center As Integer
		Dim curry_center As Integer
		Dim curry_height_center As Integer
		
		Dim mCenterPoint As System.Drawing.Point
		Dim mStartPos As System.Drawing.Point = LblCursor.Location
		mCenterPoint = New System.Drawing.Point(mStartPos.X + (LblCursor.Width / 2), LblCursor.Location.Y + (LblCursor.Height / 2))
		
		currx_center = 0
		curry_center = 0
		
		currx_width_center = 0
		curry_height_center = 0
		
		currx_center = mCenterPoint.X
		curry_center = mCenterPoint.Y
		' this section on is to calculate the corresponding points in the Panel's Top and Left Scrolled Positions
		currx_width_center = Math.Round((currx_center / LblCursor.Parent.Width) * PanelERMaxWidth)
		curry_height_center = Math.Round((curry_center / LblCursor.Parent.Height) * PanelERMaxHeight)
		
		If (currx_width_center - (MainPanel.Width / 2)) <> 0 Then currx_width_center = currx_width_center - (MainPanel.Width / 2)
		If (curry_height_center - (MainPanel.Height / 2)) <> 0 Then curry_height_center = curry_height_center - (MainPanel.Height / 2)
		
		' Near the top-left the centring can go negative, so it is clamped to zero.
		If currx_width_center < 0 Then currx_width_center = 0
		If curry_height_center < 0 Then curry_height_center = 0
		
		MainPanel.AutoScrollPosition = New System.Drawing.Point(currx_width_center, curry_height_center)
	End Sub
	
	Private Sub PicPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPreview.Click
		' A label whose Left or Top is past the picture's width or height is moved back to the
		' top-left corner so it can be grabbed again.
		If LblPreviewCursor.Left > PicPreview.Width Or LblPreviewCursor.Top > PicPreview.Height Then
			LblPreviewCursor.Left = 0
			LblPreviewCursor.Top = 0
		End If
	End Sub
	
	Private Sub PicLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicLayout.Click
		If LblLayoutCursor.Left > PicLayout.Width Or LblLayoutCursor.Top > PicLayout.Height Then
			LblLayoutCursor.Left = 0
			LblLayoutCursor.Top = 0
		End If
	End Sub
	
	Private Sub LblCursor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		mLblCursorMDown = False
	End Sub
	
	Private Sub ButIconize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButIconize.Click
		ExpandIconize(True)
		ShowPreview()
	End Sub
	
	Private Sub ButExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButExpandAll.Click
		ExpandIconize(False)
		ShowPreview()
	End Sub
	
	Private Sub ExpandIconize(ByVal pIconize As Boolean)
		If mWorking Then Exit Sub
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		Dim mCurrControl As System.Windows.Forms.Control
		Dim mDataGrid As System.Windows.Forms.DataGridView
		
		' Only DataGridView children are resized. Other controls on PanelER are skipped.
		For Each mCurrControl In PanelER.Controls
			If TypeOf mCurrControl Is System.Windows.Forms.DataGridView Then
				mDataGrid = mCurrControl
				
				' The links are moved before the grid's height changes.
				MoveTableLinks(mDataGrid, True, False, False, 0, 0)
				
				With mDataGrid
					If pIconize = False Then
						.ColumnHeadersHeight = mDefaultTblGrdFullHeight
						' The full height is kept as text in the grid's Tag. Val turns text that
						' is not numeric into 0.
						.Height = Val(.Tag)
					Else
						.ColumnHeadersHeight = mDefaultTblGrdHeight
						.Height = .ColumnHeadersHeight
					End If
					' A grid that would now reach past the panel's bottom is moved up so that it
					' ends at the bottom edge.
					If (.Top + .Height) > .Parent.Height Then
						.Top = .Parent.Height - .Height
					End If
				End With
			End If
		Next 
		
		' After all grids are sized, the links are updated again. Then the panel is redrawn with a
		' Graphics object that Using disposes.
		MoveTableLinks(Nothing, False, True, False, 0, 0)
		Using mGraphics As System.Drawing.Graphics = PanelER.CreateGraphics()
			DrawForm(mGraphics)
		End Using
		
		ShowPreview()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Entering the preview or layout tab gives the focus to the diagram panel, and entering the
	''' tables tab gives it to the tree.
	''' </summary>
	Private Sub TabPreview_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPreview.Enter
		PanelER.Focus()
	End Sub
	
	Private Sub TabColumns_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabLayout.Enter
		PanelER.Focus()
	End Sub
	
	Private Sub TabTbls_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabTbls.Enter
		TreeTables.Focus()
	End Sub
End Class
End Namespace
