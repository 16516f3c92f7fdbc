' Applies a user-chosen color scheme to the form and runs bulk-copy (bcp) transfers.
' ApplyColorScheme compares three groups of pending "new" globals with the current ones: the SQL
' back color, the text colors and font, and the gradient and view colors. For each group that
' changed, it copies the new values into the current globals, recolors the affected controls on
' every tab of TabDisplayNew and saves the values to My.Settings. BCP uses the shared mTrans*
' connection fields for one server and builds a bcp command line for Sybase or SQL Server, which
' it passes to RunTransferProcess; Oracle goes to the Oracle file loader instead. Afterwards BCP
' drops any Sybase staging table and releases the shared command, reader and connection.
' CreateBCPFile writes one command followed by "exit" into a hidden batch file named from
' gBCPFileName.
Imports System.Net
Imports System.Data.Odbc
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form


    ' default gradient colors and application color

    ' default color scheme properties for SQL Text

    ' user selected color scheme properties for SQL Text

    ' BCP related variables

    Public Sub ApplyColorScheme()

        ' The wait cursor and gSQLExecuting = True stay in place until the end of the method, and
        ' while the flag is set, MnuColorScheme_Click and BCP return at once.
        Me.Cursor = Cursors.WaitCursor

        Dim mCnt As Integer = 0
        Dim mRichText As MyRichTextBox = Nothing

        gSQLExecuting = True

        Dim mGrid As DataGridView
        Dim mResCnt As Integer
        Dim mLightColor1, mLightColor2 As Color
        Dim mResTab As MyTabDisplay
        Dim mTree As TreeView

        ' Each of the three groups is compared separately, so only a group whose values changed is
        ' copied, repainted and written to settings.
        If gAppSchemeSQLBackColor <> gNewAppSchemeSQLBackColor Then

            gAppSchemeSQLBackColor = gNewAppSchemeSQLBackColor

            ' GetActiveControl returns Nothing for a tab that has no rich text box, so those tabs
            ' are skipped.
            For mCnt = 0 To TabDisplayNew.TabCount - 1
                mRichText = CType(GetActiveControl("RICH", mCnt), MyRichTextBox)
                If mRichText IsNot Nothing Then
                    mRichText.BackColor = gAppSchemeSQLBackColor
                End If
            Next

            ' ToWin32 gives the color as an integer COLORREF (0x00BBGGRR), stored as text; for
            ' example, pure red is saved as "255".
            My.Settings.AppSchSQLBack = CStr(ColorTranslator.ToWin32(gAppSchemeSQLBackColor))
            My.Settings.Save()

        End If

        ' The font test compares references with IsNot, so a different Font object with identical
        ' settings still counts as a change and triggers the re-highlight and save.
        If gNewAppSchemeTextColor <> gAppSchemeTextColor Or gNewAppSchemeSingleQuoteColor <> gAppSchemeSingleQuoteColor _
            Or gNewAppSchemeDoubleQuoteColor <> gAppSchemeDoubleQuoteColor Or gNewAppSchemeSingleLineColor <> gAppSchemeSingleLineColor _
            Or gNewAppSchemeMultiLineColor <> gAppSchemeMultiLineColor Or gNewAppSchemeSearchTextColor <> gAppSchemeSearchTextColor _
            Or gNewAppSchemeKeywordsColor <> gAppSchemeKeywordsColor Or gNewAppSchemeSQLFont IsNot gAppSchemeSQLFont Then

            gAppSchemeTextColor = gNewAppSchemeTextColor
            gAppSchemeSingleQuoteColor = gNewAppSchemeSingleQuoteColor
            gAppSchemeDoubleQuoteColor = gNewAppSchemeDoubleQuoteColor
            gAppSchemeSingleLineColor = gNewAppSchemeSingleLineColor
            gAppSchemeMultiLineColor = gNewAppSchemeMultiLineColor
            gAppSchemeSearchTextColor = gNewAppSchemeSearchTextColor
            gAppSchemeKeywordsColor = gNewAppSchemeKeywordsColor
            gAppSchemeSQLFont = gNewAppSchemeSQLFont

            LstColumns.BackColor = gAppSchemeSQLBackColor
            LstColumns.ForeColor = gAppSchemeTextColor
            LblTableName.BackColor = gAppSchemeColor
            LblTableName.ForeColor = gAppSchemeTextColor

            ' The new colors and font are assigned to the globals first, so these two calls work
            ' with the updated values.
            SetSQLTextColorScheme()
            ResetColorCoding(mHighlightKeywords)

            With My.Settings
                .AppSchText = CStr(ColorTranslator.ToWin32(gAppSchemeTextColor))
                .AppSchSingleQuote = CStr(ColorTranslator.ToWin32(gAppSchemeSingleQuoteColor))
                .AppSchDoubleQuote = CStr(ColorTranslator.ToWin32(gAppSchemeDoubleQuoteColor))
                .AppSchSingleLine = CStr(ColorTranslator.ToWin32(gAppSchemeSingleLineColor))
                .AppSchMultiLine = CStr(ColorTranslator.ToWin32(gAppSchemeMultiLineColor))
                .AppSchSearchText = CStr(ColorTranslator.ToWin32(gAppSchemeSearchTextColor))
                .AppSchKeyword = CStr(ColorTranslator.ToWin32(gAppSchemeKeywordsColor))
                ' The font is saved in the string form produced by FontTypeConvert, not as a
                ' number like the colors.
                .AppSchSQLFont = FontTypeConvert.ConvertToString(gAppSchemeSQLFont)
                .Save()
            End With

        End If

        ' The gradient, scheme and info-view colors form the third group and drive the form, tab
        ' strip and grid styling below.
        If gNewAppSchemeGradientBeginColor <> gAppSchemeGradientBeginColor Or gNewAppSchemeGradientEndColor <> gAppSchemeGradientEndColor _
            Or gNewAppSchemeColor <> gAppSchemeColor Or gNewAppInfoViewColor <> gAppInfoViewColor Then

            gAppSchemeGradientBeginColor = gNewAppSchemeGradientBeginColor
            gAppSchemeGradientEndColor = gNewAppSchemeGradientEndColor
            gAppSchemeColor = gNewAppSchemeColor
            gAppInfoViewColor = gNewAppInfoViewColor

            With My.Settings
                .AppSchBeginClr = CStr(ColorTranslator.ToWin32(gAppSchemeGradientBeginColor))
                .AppSchEndClr = CStr(ColorTranslator.ToWin32(gAppSchemeGradientEndColor))
                .AppSchClr = CStr(ColorTranslator.ToWin32(gAppSchemeColor))
                .AppInfoClr = CStr(ColorTranslator.ToWin32(gAppInfoViewColor))
                .Save()
            End With

            mResCnt = 0
            mGrid = Nothing

            ' Two derived shades of the scheme color are used: level 1 for grid column and row
            ' headers, level 2 for the parent panels behind grids and rich text boxes.
            mLightColor1 = GetLightColor(gAppSchemeColor, 1)
            mLightColor2 = GetLightColor(gAppSchemeColor, 2)

            Me.BackColor = gAppSchemeColor
            TVObjects.BackColor = gAppInfoViewColor
            CmbCommit.BackColor = gAppInfoViewColor
            CmbServerRef.BackColor = gAppInfoViewColor
            CmbDatabaseNew.BackColor = gAppInfoViewColor
            SCMain.BackColor = gAppSchemeColor
            SCMain.Panel1.BackColor = gAppSchemeColor
            SCMain.Panel2.BackColor = gAppSchemeColor
            MainToolStripContain.ContentPanel.BackColor = gAppSchemeColor
            MainToolStripContain.TopToolStripPanel.BackColor = gAppSchemeColor
            mAppSizeOrganizerColor = gAppSchemeColor

            ' These controls get no property set here, and Invalidate only queues a repaint so
            ' that they draw again after the scheme change.
            MnuStrip.Invalidate()
            ToolStrip1.Invalidate()
            ToolStrip2.Invalidate()
            LblOrganizer.Invalidate()
            LblSizeOrganizer.Invalidate()
            StsBar.Invalidate()

            TabDisplayNew.TabSchBackColor = gAppSchemeColor
            TabDisplayNew.TabSchGradBeginColor = gAppSchemeGradientBeginColor
            ' The inactive gradient end uses the plain scheme color, while the active end uses the
            ' gradient end color, so only the active tab shows the full gradient.
            TabDisplayNew.TabSchGradEndColor = gAppSchemeColor
            TabDisplayNew.TabSchGradActEndColor = gAppSchemeGradientEndColor
            TabDisplayNew.Invalidate()

            ' For each tab, the tree, grid, rich text box and result-tab lookups can each return
            ' Nothing, and each control is styled only when it is found.
            For mCnt = 0 To TabDisplayNew.TabCount - 1

                mTree = CType(GetActiveControl("TREE", mCnt), TreeView)
                If mTree IsNot Nothing Then
                    mTree.BackColor = gAppInfoViewColor
                End If

                mGrid = CType(GetActiveControl("GRID", mCnt), DataGridView)
                If mGrid IsNot Nothing Then
                    mGrid.ColumnHeadersDefaultCellStyle.BackColor = mLightColor1
                    mGrid.RowHeadersDefaultCellStyle.BackColor = mLightColor1
                    mGrid.Parent.BackColor = mLightColor2
                End If

                mRichText = CType(GetActiveControl("RICH", mCnt), MyRichTextBox)
                If mRichText IsNot Nothing Then
                    mRichText.Parent.BackColor = mLightColor2
                End If

                mResTab = CType(GetActiveControl("RESTAB", mCnt), MyTabDisplay)
                If mResTab IsNot Nothing Then
                    mResTab.TabSchBackColor = gAppSchemeColor
                    mResTab.TabSchGradBeginColor = gAppSchemeGradientBeginColor
                    mResTab.TabSchGradEndColor = gAppSchemeColor
                    mResTab.TabSchGradActEndColor = gAppSchemeGradientEndColor
                    mResTab.Invalidate()

                    ' Only the direct children of each result page are scanned, so every
                    ' DataGridView placed directly on a page gets the header shade, but a grid
                    ' nested inside another container does not.
                    For mResCnt = 0 To mResTab.TabCount - 1
                        For Each mChild As Control In mResTab.TabPages(mResCnt).Controls
                            If TypeOf mChild Is DataGridView Then
                                mGrid = CType(mChild, DataGridView)
                                mGrid.ColumnHeadersDefaultCellStyle.BackColor = mLightColor1
                                mGrid.RowHeadersDefaultCellStyle.BackColor = mLightColor1
                            End If
                        Next
                    Next
                End If

            Next

            ' Only the first ToolStripMenuItem in the Window menu that has an image is recolored,
            ' because the loop exits after it.
            For mCnt = 0 To MnuWindow.DropDown.Items.Count - 1
                If TypeOf MnuWindow.DropDown.Items(mCnt) Is ToolStripMenuItem AndAlso MnuWindow.DropDownItems(mCnt).Image IsNot Nothing Then
                    MnuWindow.DropDownItems(mCnt).BackColor = gAppSchemeColor
                    Exit For
                End If
            Next

        End If

        ' The flag and cursor are reset here, after all three groups have been handled.
        gSQLExecuting = False

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub MnuColorScheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuColorScheme.Click

        ' Opening the dialog is blocked while a file load, SQL execution or undo/redo is running.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        FrmColorScheme.ShowDialog()

    End Sub

    Private Sub MnuBCPIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBCPIn.Click

        Dim mFileName As String
        Dim mQYr As String = ""

        mFileName = ""

        ' SelectedNode must not be Nothing here; for example, database "pubs" with node "dbo.t1"
        ' gives "pubs.dbo.t1".
        mQYr = CmbDatabaseRef.Text & "." & TVObjects.SelectedNode.Text

        mFileName = "C:\BCPTest\Test.csv"

    End Sub

    Private Sub MnuBCPOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBCPOut.Click

        Dim mFileName As String
        Dim mQYr As String = ""

        mFileName = ""

        mQYr = CmbDatabaseRef.Text & "." & TVObjects.SelectedNode.Text
        ' The statement is wrapped in literal double quotes so that it forms a single command-line
        ' argument: "select * from pubs.dbo.t1", quotes included.
        mQYr = """select * from " & mQYr & """"

        mFileName = "C:\BCPTest\Test.csv"

    End Sub

    ''' <summary>
    ''' Returns False if the old batch file cannot be deleted or the new one cannot be written, and
    ''' True otherwise.
    ''' </summary>
    Private Function CreateBCPFile(ByVal pQryTxt As String) As Boolean

        Dim mStreamWriter As System.IO.StreamWriter = Nothing
        Dim mStremReader As System.IO.StreamWriter = Nothing

        CreateBCPFile = True

        Try
            ' The existing file is deleted first because it was left marked Hidden and System, and
            ' opening such a file with FileMode.Create is refused by Windows.
            If System.IO.File.Exists(gBCPFileName & ".bat") = True Then
                System.IO.File.Delete(gBCPFileName & ".bat")
            End If

        Catch ex As Exception
            CreateBCPFile = False
            Exit Function
        End Try

        Try

            Dim mFileStream As System.IO.FileStream
            Dim mQryTxt As String = ""

            mFileStream = New System.IO.FileStream(gBCPFileName & ".bat", IO.FileMode.Create, IO.FileAccess.Write)

            mStreamWriter = New System.IO.StreamWriter(mFileStream)

            mQryTxt = ""
            ' For pQryTxt "bcp x out y", the file gets the lines "bcp x out y" and "exit", and
            ' WriteLine then adds one more empty line.
            mQryTxt = mQryTxt & pQryTxt & vbCrLf
            mQryTxt = mQryTxt & "exit" & vbCrLf

            mStreamWriter.WriteLine(mQryTxt)

            mStreamWriter.Close()

            ' The attributes are set only after the writer is closed; they mark the file hidden
            ' and system for the next call to find and delete.
            System.IO.File.SetAttributes(gBCPFileName & ".bat", IO.FileAttributes.Hidden Or IO.FileAttributes.System)

        Catch ex As Exception
            CreateBCPFile = False
        Finally
            ' The writer may already be closed or may never have been created, so each close has
            ' its own Try that swallows the error.
            Try
                mStreamWriter.Close()
            Catch ex As Exception
            End Try
            Try
                mStremReader.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' pAction is IN, OUT or QUERYOUT; for QUERYOUT, pTable holds a SELECT statement instead of a
    ''' table name.
    ''' </summary>
    Sub BCP(ByVal pSourceServerName As String, ByVal pTable As String, ByVal pFieldDelimit As String, ByVal pFileName As String, ByVal pAction As String, _
            ByVal pMaxErrors As Int32, ByVal pBatchSize As Int32, ByVal pBinPath As String)

        ' BCP returns at once while a file load, SQL execution or undo/redo is in progress.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo Then Exit Sub

        Dim mExitLoop, mUseTempTables As Boolean
        Dim mCnt As Int32
        Dim mBinPath, mExport, mBCPCmd, mErrFile As String
        Dim mTempServer As String
        Dim mErrMsg As String = vbCrLf & vbCrLf & "Please check if PATH Variable is correctly set."
        Dim mTransfer() As String
        Dim mQuery As String = ""

        mBinPath = pBinPath
        ' A backslash is added only to a non-blank path, so "C:\sy\bin" becomes "C:\sy\bin\"
        ' before "bcp.exe" is appended.
        If mBinPath.Trim <> "" Then
            mBinPath = mBinPath & "\"
        End If

        ' The staging table name is "dbgtmp_" plus the GetCurrentDateT result, so each call gets
        ' its own name.
        mExport = "dbgtmp_" & GetCurrentDateT()
        ' The action is padded with spaces so it can be placed between the table and the file
        ' name; every test below trims it before comparing.
        pAction = " " & pAction & " "

        mBCPCmd = ""

        ' A delimiter of "," becomes "-t ,", while an empty delimiter stays empty and adds no -t
        ' option.
        If pFieldDelimit.Trim <> "" Then
            pFieldDelimit = "-t " & pFieldDelimit.Trim
        End If

        mExitLoop = False
        mUseTempTables = False
        mTempServer = ""

        mCnt = 0
        mErrFile = ""
        ' The error log sits next to the data file, so "C:\out.csv" logs to "C:\out.csv.err".
        mErrFile = pFileName & ".err"

        Try

            ' The mTrans* fields read below come from this call, and nothing is run when
            ' mTransSourceCon is Nothing.
            GetTransferConnectionObject(pSourceServerName)

            If mTransSourceCon Is Nothing = False Then

                ' This Exit Sub, like the other early exits further down, returns before the
                ' staging-table drop, the connection cleanup and the cursor reset at the end.
                If mTransConServType = "IBM DB2" Then Exit Sub

                If mTransConServType = "Sybase" Then

                    If mBinPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                    If System.IO.File.Exists(mBinPath & "bcp.exe") = False Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                    If pAction.Trim.ToUpper <> "IN" Then
                        ' These are standard bcp switches: -c for character mode, -t for the field
                        ' terminator, -m for the maximum errors and -b for the batch size. For
                        ' example, "," with 10 and 1000 gives " -c -t , -m 10 -b 1000 ".
                        mBCPCmd = " -c " & pFieldDelimit & " -m " & pMaxErrors.ToString & " -b " & pBatchSize.ToString & " "
                    Else
                        mBCPCmd = " -c " & pFieldDelimit & " -m " & pMaxErrors.ToString & " -b " & pBatchSize.ToString & " "
                    End If

                    ' mErrMsg is set before each risky step, so the Catch reports the step that
                    ' was running when the failure occurred.
                    mErrMsg = "Error occured while deleting existing error log." & vbCrLf & vbCrLf & mErrFile
                    If System.IO.File.Exists(mErrFile) = True Then
                        System.IO.File.Delete(mErrFile)
                    End If

                    If pAction.Trim.ToUpper = "OUT" Or pAction.Trim.ToUpper = "QUERYOUT" Then
                        mErrMsg = "Error occured while deleting existing output file." & vbCrLf & vbCrLf & pFileName
                        If System.IO.File.Exists(pFileName) = True Then
                            System.IO.File.Delete(pFileName)
                        End If
                    End If

                    If pAction.Trim.ToUpper <> "IN" Then
                        ' The loop takes only the second "|"-separated field and then exits, so
                        ' "srv|tmpdb2" gives "tmpdb2", and a value with no second field falls back
                        ' to "tempdb".
                        mTransfer = mTransServerTempDBs.Split("|"c)
                        For mCnt = 1 To mTransfer.GetUpperBound(0)
                            mTempServer = mTransfer(mCnt)
                            Exit For
                        Next
                        If mTempServer.Trim = "" Then
                            mTempServer = "tempdb"
                        End If

                        mErrMsg = "Error occured while setting up source data in " & mTempServer & " database."

                        Application.DoEvents()
                        Me.Cursor = Cursors.WaitCursor

                        ' For QUERYOUT, the query result is first copied with SELECT INTO into a
                        ' fresh staging table, then pTable becomes "tempdb..dbgtmp_…" and the
                        ' action becomes " out ", so bcp exports a table rather than a query.
                        If pAction.Trim.ToUpper = "QUERYOUT" Then

                            mQuery = "IF OBJECT_ID('" + mTempServer + ".." + mExport + "') IS NOT NULL BEGIN DROP TABLE " + mTempServer + ".." + mExport + " END"
                            DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, mQuery, mTransSourceReader)

                            mQuery = "SELECT * INTO " + mTempServer + ".." + mExport + " FROM (" + pTable + ") a"
                            DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, mQuery, mTransSourceReader)

                            pTable = mTempServer & ".." & mExport

                        End If

                        If pAction.Trim.ToUpper = "QUERYOUT" Then
                            pAction = " out "
                        End If
                    End If

                    mErrMsg = vbCrLf & vbCrLf & "Please check if PATH Variable is correctly set."
                    mErrMsg = "Error occured while opening Sybase BCP" & mErrMsg

                    ' The Sybase command has the form table, action, quoted file, -S, -U, -P, the
                    ' switches, then -e with the quoted log. Line breaks become spaces so the text
                    ' stays one command line.
                    mQuery = pTable & pAction & """" & pFileName & """ -S" & mTransConServer & " -U" & mTransConLoginUser & " -P" & mTransConPass & mBCPCmd & " -e """ & mErrFile & """"
                    mQuery = mQuery.Replace(vbCrLf, " ")
                    mQuery = mQuery.Replace(vbNewLine, " ")
                    mQuery = mQuery.Replace(vbLf, " ")

                ElseIf mTransConServType = "SQLServer" Then

                    If mBinPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                    If System.IO.File.Exists(mBinPath & "bcp.exe") = False Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                    If pAction.Trim.ToUpper <> "IN" Then
                        mBCPCmd = " -c " & pFieldDelimit & " -m " & pMaxErrors.ToString & " -b " & pBatchSize.ToString & " "
                    Else
                        mBCPCmd = " -c " & pFieldDelimit & " -m " & pMaxErrors.ToString & " -b " & pBatchSize.ToString & " "
                    End If

                    mErrMsg = "Error occured while deleting existing error log." & vbCrLf & vbCrLf & mErrFile
                    If System.IO.File.Exists(mErrFile) = True Then
                        System.IO.File.Delete(mErrFile)
                    End If

                    If pAction.Trim.ToUpper = "OUT" Or pAction.Trim.ToUpper = "QUERYOUT" Then
                        mErrMsg = "Error occured while deleting existing output file." & vbCrLf & vbCrLf & pFileName
                        If System.IO.File.Exists(pFileName) = True Then
                            System.IO.File.Delete(pFileName)
                        End If
                    End If

                    mErrMsg = vbCrLf & vbCrLf & "Please check if PATH Variable is correctly set."
                    mErrMsg = "Error occured while opening SQL BCP" & mErrMsg

                    Dim mSqlBCPServer, mSqlBCPInstName As String
                    mSqlBCPServer = ""
                    mSqlBCPInstName = ""
                    ' For example, "db01.example\SQL1" splits into host "db01.example" and
                    ' instance "SQL1". Only the host part goes into -S; it is cut to "db01" and
                    ' resolved through DNS, and any lookup failure leaves the short name
                    ' unchanged.
                    mSqlBCPServer = mTransConServer
                    If mTransConServer.Contains("\") Then
                        mSqlBCPServer = Mid(mTransConServer, 1, InStr(mTransConServer, "\", CompareMethod.Binary) - 1)
                        mSqlBCPInstName = Mid(mTransConServer, InStr(mTransConServer, "\", CompareMethod.Binary) + 1)
                    End If
                    Try
                        If mSqlBCPServer.Contains(".") Then mSqlBCPServer = Mid(mSqlBCPServer, 1, InStr(mSqlBCPServer, ".", CompareMethod.Binary) - 1)
                        mSqlBCPServer = Dns.GetHostEntry(mSqlBCPServer).HostName

                    Catch ex As Exception
                    End Try

                    ' Unlike the Sybase form, the SQL Server command puts double quotes around the
                    ' table name as well as the file name.
                    mQuery = """" & pTable & """" & pAction & """" & pFileName & """ -S" & mSqlBCPServer & " -U" & mTransConLoginUser & " -P" & mTransConPass & mBCPCmd & " -e """ & mErrFile & """"
                    mQuery = mQuery.Replace(vbCrLf, " ")
                    mQuery = mQuery.Replace(vbNewLine, " ")
                    mQuery = mQuery.Replace(vbLf, " ")

                ElseIf mTransConServType = "IBM DB2" Then

                    If mBinPath.Trim = "" Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                    If System.IO.File.Exists(mBinPath & "DB2CMD.exe") = False Then
                        MessageBox.Show("Please set a valid " & mTransConServType & " client Bin folder path under Options Menu.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If

                ElseIf mTransConServType = "Oracle" Then

                Else
                    Exit Sub
                End If

                ' gTransferScreenOwner is set before either transfer routine is called.
                gTransferScreenOwner = "FrmDataTransfer"

                If mTransConServType = "Sybase" Or mTransConServType = "SQLServer" Then
                    ' Sybase and SQL Server both launch mBinPath & "bcp" with mQuery as its
                    ' arguments, and mErrMsg is passed along with them.
                    RunTransferProcess(FrmDataTransfer, mTransConServType, pAction, mBinPath & "bcp", mQuery, mErrMsg)

                ElseIf mTransConServType = "Oracle" Then

                    Me.Cursor = Cursors.AppStarting
                    Application.DoEvents()

                    ' Oracle builds no bcp line; the file, table, TNS name and credentials go
                    ' straight to TransOracleSQLFileLoad.
                    TransOracleSQLFileLoad(FrmDataTransfer, pFileName, True, "", pTable, mTransOraTNSName.Trim, mTransConServer, mTransConUserName, mTransConPass, mBinPath)

                End If

            End If

        Catch ex As Exception
            ' The exception text is shown only when mErrMsg mentions standard output or a
            ' download; otherwise only the step message appears.
            If mErrMsg.Contains("standard output") Or mErrMsg.Contains("starting download") Then
                MessageBox.Show(mErrMsg & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Else
                MessageBox.Show(mErrMsg, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
        Finally
        End Try

        Try

            ' The drop runs for every Sybase non-IN action. The IF OBJECT_ID guard turns it into a
            ' no-op when no staging table was created, as with plain OUT; failures are ignored.
            If mTransConServType = "Sybase" And pAction.Trim.ToUpper <> "IN" Then
                mQuery = "IF OBJECT_ID('" + mTempServer + ".." + mExport + "') IS NOT NULL BEGIN DROP TABLE " + mTempServer + ".." + mExport + " END"
                DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, mQuery, mTransSourceReader)

            End If

        Catch ex As Exception
        End Try

        Try

            ' The shared transfer objects are released and set to Nothing, with errors swallowed,
            ' so the cursor is reset even if cleanup fails.
            gTransSourceOraObjAccess = ""

            If mTransSourceCommand Is Nothing = False Then
                mTransSourceCommand.Dispose()
            End If
            mTransSourceCommand = Nothing

            Call CloseDBReader(mTransSourceReader)
            Call CloseDBReader()

            mTransSourceTransaction = Nothing
            mTransSourceCon = Nothing

        Catch ex As Exception
        End Try

        Me.Cursor = Cursors.Default

    End Sub

End Class
End Namespace
