' Handles the main form's help and tools menu commands. It finds a source server's tree node and
' gets a transfer connection for it, and it opens the help, registration and support dialogs. It
' also shows shell property sheets, and runs page setup, preview and printing of the active rich
' text box. Most help handlers do nothing while the shared flags gSQLFileLoading, gSQLExecuting or
' gDoingUndoRedo are set. Printing keeps its place in checkPrint: BeginPrint resets it and each
' PrintPage moves it forward. Recent-file items open a file in a new SQL window through
' OpenSQLFileFromFile, which sets gSQLFileLoading while it loads.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the Win32 SHELLEXECUTEINFO fields in their native order, so the order must not
    ''' change; OpenFileProperties fills only size, verb, file, show and mask and leaves the rest at
    ''' zero.
    ''' </summary>
    Public Structure SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As UInt32
        Public hwnd As IntPtr
        Public lpVerb As String
        Public lpFile As String
        Public lpParameters As String
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As UInt32
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure


#Region "OTHER BUTTONS AND MENU ITEMS"

    ''' <summary>
    ''' All transfer source fields are cleared first, so when no node matches they stay empty. The
    ''' first four top-level nodes of TVObjects are then searched in order, and the first child
    ''' whose trimmed text equals the trimmed name wins.
    ''' </summary>
    Public Sub GetTransferConnectionObject(ByVal pSourceServerName As String)
        Me.Cursor = Cursors.WaitCursor

        'INITIALIZE THE VARIABLES WHICH STORE THE CONNECTION OBJECT AND THE PASSWORD
        gTransSourceOraObjAccess = ""
        ' The old command is disposed before its reference is dropped.
        If mTransSourceCommand IsNot Nothing Then
            mTransSourceCommand.Dispose()
        End If

        mTransSourceCommand = Nothing
        CloseDBReader(mTransSourceReader)
        mTransSourceTransaction = Nothing
        mTransSourceCon = Nothing

        Try
            'GET THE CONNECTION OBJECT BASED ON THE SOURCE SERVER
            Dim vFound As Boolean = False
            Dim vTempNode As TreeNode = Nothing
            If vFound = False Then
                ' If an earlier group holds no match but TVObjects has fewer top-level nodes than
                ' the index needs, Nodes(n) throws, and the Catch below ends the call with the
                ' fields still cleared.
                For Each subnode In Me.TVObjects.Nodes(0).Nodes
                    vTempNode = CType(subnode, System.Windows.Forms.TreeNode)
                    ' Both sides are trimmed, so a name passed as " ORCL " matches a node whose
                    ' text is "ORCL".
                    If pSourceServerName.Trim = vTempNode.Text.Trim Then
                        vFound = True
                        Exit For
                    End If
                Next
            End If
            If vFound = False Then
                For Each subnode In Me.TVObjects.Nodes(1).Nodes
                    vTempNode = CType(subnode, System.Windows.Forms.TreeNode)
                    If pSourceServerName.Trim = vTempNode.Text.Trim Then
                        vFound = True
                        Exit For
                    End If
                Next
            End If
            If vFound = False Then
                For Each subnode In Me.TVObjects.Nodes(2).Nodes
                    vTempNode = CType(subnode, System.Windows.Forms.TreeNode)
                    If pSourceServerName.Trim = vTempNode.Text.Trim Then
                        vFound = True
                        Exit For
                    End If
                Next
            End If
            If vFound = False Then
                For Each subnode In Me.TVObjects.Nodes(3).Nodes
                    vTempNode = CType(subnode, System.Windows.Forms.TreeNode)
                    If pSourceServerName.Trim = vTempNode.Text.Trim Then
                        vFound = True
                        Exit For
                    End If
                Next
            End If

            ' vTempNode still holds the last node visited even when nothing matched, so vFound is
            ' what decides whether GetTransferConnection is called.
            If vTempNode IsNot Nothing And vFound = True Then
                GetTransferConnection(vTempNode, mTransSourceCon, mTransSourceTransaction, gTransSourceOraObjAccess)
            End If

        Catch ex As Exception
            ' Errors are dropped without a message; the Finally block still puts back the default
            ' cursor.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub MnuServerBINPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuServerBINPath.Click
        ShowClientBinSetup()
    End Sub

    Private Sub ShowClientBinSetup()
        FrmBinFolders.ShowDialog()
    End Sub

#Region "HELP MENU"
    'SOFTWARE REQUIREMENTS
    Private Sub MnuSoftReq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSoftReq.Click
        Try
            ' The load and execute checks come first and then the undo/redo check; any of them
            ' makes the click do nothing.
            If gSQLFileLoading Or gSQLExecuting Then
                Exit Sub
            End If

            If gDoingUndoRedo Then
                Exit Sub
            End If

            ' gReadMeTab is set before ShowReadMe is called; this handler uses 2 and the licence
            ' handler uses 1, so both reach different content through the same call.
            gReadMeTab = 2
            ShowReadMe()
        Catch ex As Exception

        End Try
    End Sub

    'LICENSE AGREEMENT
    Private Sub MnuLicenseAgreement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuLicenseAgreement.Click
        Try
            If gSQLFileLoading Or gSQLExecuting Then
                Exit Sub
            End If

            If gDoingUndoRedo Then
                Exit Sub
            End If

            gReadMeTab = 1
            ShowReadMe()
        Catch ex As Exception

        End Try
    End Sub

    'ABOUT THIS TOOL
    Private Sub MnuAboutTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAboutTool.Click
        Try
            If gSQLFileLoading Or gSQLExecuting Then
                Exit Sub
            End If

            If gDoingUndoRedo Then
                Exit Sub
            End If

            FrmAboutDBGet.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    'REGISTER
    Private Sub MnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRegister.Click
        Try
            If gSQLFileLoading Or gSQLExecuting Then
                Exit Sub
            End If

            If gDoingUndoRedo Then
                Exit Sub
            End If

            FrmRegister.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    'TECHNICAL SUPPORT
    Private Sub MnuTechSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTechSupport.Click
        ' Unlike the other help handlers, this one has no Try block, so an exception from the
        ' support dialog is not caught here.
        If gSQLFileLoading Or gSQLExecuting Then
            Exit Sub
        End If

        If gDoingUndoRedo Then
            Exit Sub
        End If

        FrmSupport.ShowDialog()
    End Sub
#End Region

#Region "TOOLS MENU ITEMS"


    'FILE PROPERTIES OPTION
    Private Sub MnuFileProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFileProperties.Click
        Dim vCCRich As MyRichTextBox
        ' The rich box's Tag holds the saved path set by OpenSQLFileFromFile. An empty Tag means
        ' the text was never saved. A Tag whose file no longer exists shows nothing at all.
        vCCRich = GetActiveControl("RICH", -1)

        If vCCRich.Tag <> "" Then
            If System.IO.File.Exists(CType(vCCRich.Tag, String)) Then
                OpenFileProperties(vCCRich.Tag)
            End If
        Else
            MessageBox.Show(gCurrentSQLFile & ControlChars.NewLine & ControlChars.NewLine & "has to be saved first to view its properties.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    'DBGET PROPERTIES OPTION
    Private Sub MnuAppProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAppProperties.Click
        OpenFileProperties(Application.ExecutablePath)
    End Sub

    Private Sub OpenFileProperties(ByVal pFileName As String)
        Try
            Dim vTempExecInfo As SHELLEXECUTEINFO
            vTempExecInfo = New SHELLEXECUTEINFO()
            ' cbSize must hold the marshalled size of the structure before the call.
            vTempExecInfo.cbSize = Marshal.SizeOf(vTempExecInfo)
            vTempExecInfo.lpVerb = "properties"
            vTempExecInfo.lpFile = pFileName
            vTempExecInfo.nShow = 5
            ' The properties verb needs SEE_MASK_INVOKEIDLIST to open the shell property sheet.
            vTempExecInfo.fMask = SEE_MASK_INVOKEIDLIST
            ' The result of ShellExecuteEx is not checked, so a failed call shows nothing.
            ShellExecuteEx(vTempExecInfo)
        Catch ex As Exception

        End Try
    End Sub

    'PAGE SETUP OPTION
    Private Sub MnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPageSetup.Click
        ' The dialog edits PrintDoc's page settings in place, so later preview and print jobs use
        ' the chosen paper and margins.
        Dim vPrintSetup As New PageSetupDialog

        'SET THE DOCUMENT PROPERTY, WHICH HOLDS THE PAGE SETUP
        vPrintSetup.Document = PrintDoc
        vPrintSetup.ShowDialog()
    End Sub

    'PRINT PREVIEW OPTION
    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        ' Preview raises BeginPrint and PrintPage on PrintDoc just like printing does, so both
        ' paginate the same way.
        ' under Mono a Print leaves its status-dialog controller on the document, which the preview keeps
        If Type.GetType("Mono.Runtime") IsNot Nothing Then PrintDoc.PrintController = New System.Drawing.Printing.StandardPrintController
        ' Preview and print share PrintDoc, so both go through the same BeginPrint and PrintPage
        ' handlers.
        PrintPrev.Document = PrintDoc


        PrintPrev.ShowDialog()
    End Sub

    'PRINT OPTION
    Private Sub MnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        Dim PrintDialog1 As New PrintDialog
        Dim ret As DialogResult

        'SET THE DOCUMENT PROPERTY, WHICH HOLDS THE PRINT ROUTINE
        ' under Mono a Preview leaves its preview controller on the document, and Print after it sent no job
        If Type.GetType("Mono.Runtime") IsNot Nothing Then PrintDoc.PrintController = New System.Drawing.Printing.StandardPrintController
        PrintDialog1.Document = PrintDoc
        ' PrintDoc.Print runs only when the dialog returns OK; Cancel leaves the job unstarted.
        ret = PrintDialog1.ShowDialog()

        If ret = Windows.Forms.DialogResult.OK Then
            PrintDoc.Print()
        End If
    End Sub

    'INITIALIZE THE PRINTING PROCESS
    Private Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint

        ' Each job starts again at the first character. Without this reset, a second print or
        ' preview would start at the old end position and give one blank page.
        checkPrint = 0
    End Sub

    'PRINT THE CONTENTS OF THE RICH TEXTBOX CONTROL
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Try
            Dim vCCRich As MyRichTextBox
            ' With no active editor the handler returns and HasMorePages stays false, which ends
            ' the job after one empty page.
            vCCRich = GetActiveControl("RICH", -1)
            If vCCRich Is Nothing Then
                Exit Sub
            End If

            'PRINT THE CONTENTS OF THE RICH TEXTBOX CONTROL
            checkPrint = vCCRich.Print(checkPrint, vCCRich.TextLength, e)

            ' The value Print returns is used as the index of the next character. For example,
            ' with 5000 characters, a first page that returns 2100 asks for another page, which
            ' starts at 2100. A page that returns 5000 ends the job.
            If (checkPrint < vCCRich.TextLength) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        Catch ex As Exception
            ' Any error during a page shows a general message, and HasMorePages is not set to
            ' true, so the job ends.
            MessageBox.Show("An unexpected error occured while performing the operation.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MnuER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuER.Click
        EntityRelationship()
    End Sub

    'OPEN THE RECENT FILES LIST
    Private Sub MnuRecentFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRecentFile6.Click, MnuRecentFile9.Click, MnuRecentFile8.Click, MnuRecentFile7.Click, MnuRecentFile5.Click, MnuRecentFile4.Click, MnuRecentFile3.Click, MnuRecentFile2.Click, MnuRecentFile10.Click, MnuRecentFile1.Click
        ' The menu item's text is the full file path, read late-bound from sender.
        If System.IO.File.Exists(sender.text) Then
            OpenSQLFileFromFile(sender.text)
        Else
            MessageBox.Show("This file does not exist in the specified location. It could have either been deleted or moved to a different location." & ControlChars.NewLine & ControlChars.NewLine & sender.text, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The stale entry's text is cleared before DeleteRecentFilesListinMenu is called.
            sender.text = ""
            DeleteRecentFilesListinMenu()
        End If
    End Sub

    Private Sub OpenSQLFileFromFile(ByVal pFileName As String)
        Try
            Dim vSplitDetails() As String

            Try
                ReDim vSplitDetails(0)
                Me.Cursor = Cursors.WaitCursor


                ' Only the last piece after splitting on the directory separator becomes the
                ' window title; with "\" as separator, "C:\sql\report.sql" gives "report.sql".
                vSplitDetails = Split(pFileName, IO.Path.DirectorySeparatorChar)

                ' The next line reads the active rich box, so it relies on AddSQLWindow having
                ' made the new window the active one.
                AddSQLWindow("", vSplitDetails(vSplitDetails.GetUpperBound(0)), False, False)

                Dim vCCRich As MyRichTextBox = GetActiveControl("RICH", -1)

                ' While this flag is set, the help handlers that check it do nothing. The outer
                ' Finally clears it again, even if loading fails.
                gSQLFileLoading = True
                vCCRich.LoadFile(pFileName, System.Windows.Forms.RichTextBoxStreamType.PlainText)
                ' The trimmed path kept in Tag is what File Properties later checks and opens.
                vCCRich.Tag = pFileName.Trim

                If gShowNumLabel Then
                    ' GrdNumActive is set to the new window's number grid before
                    ' UpdateSetRowNumber is called.
                    GrdNumActive = GetActiveControl("NUMGRD", -1)
                    UpdateSetRowNumber(vCCRich, False, Nothing, False)
                End If

                ' DoEvents lets pending messages run before keyword colouring starts.
                Application.DoEvents()

                If mHighlightKeywords Then
                    ColorCodeKeywords(vCCRich, False)
                End If

                ' The undo buffer is seeded with the loaded text, so undo goes back to the file as
                ' it was opened.
                PushUndoBufferItems(vCCRich, True)
            Catch ex As Exception
                MessageBox.Show("Error occured when opening file." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Finally
            ' This outer Finally runs after success and after an error shown by the inner Catch,
            ' so the flag, redraw state and cursor are always put back.
            gSQLFileLoading = False
            ControlRedraw(False)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#End Region

End Class

End Namespace
