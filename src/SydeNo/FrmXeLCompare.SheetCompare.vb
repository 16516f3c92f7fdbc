' Compares one tree node's worksheets across two open Excel workbooks, one section at a time, and
' reports progress to the status bar and to up to two optional log writers. CompareXLSheet walks
' the child nodes of mSheetNode and decodes each node's Tag into flags plus left and right section
' attributes. It opens the named sheet in each workbook through OpenXLSheet, then runs
' CompareXLSheetSections twice: first left against right, then with the sides swapped. Shared form
' state links these steps: iErrStatus flags failure of the current step, mLStartRow/mRStartRow are
' reset before the first pass and read back for the second, and mCancel/mCancelExited let a user
' cancellation stop the loop. Worksheet references held in XLWrkSheet1 and XLWrkSheet2 are
' released through NAR before each reopen and again in the Finally block, and Option Strict Off
' permits the late-bound Sheets lookup and implicit conversions used here.
Option Strict Off
Option Explicit On

Imports System.IO

Imports system.Data
Imports system.Data.OleDb
Imports Microsoft.Office.Interop


Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Class Level Variables/Constants Declaration"

    'Class Level Constants/Variables Declaration
#End Region

#Region " Function(s) CompareXLSheet, OpenXLSheet "

    ''' <summary>
    ''' Processes each section node under mSheetNode in tree order. A section whose attributes can't
    ''' be decoded, or whose sheets can't be opened, is logged and skipped, and the loop moves on.
    ''' After a normal run iErrStatus reflects only the last section, while a cancellation, an
    ''' unexpected exception or a release failure leaves it True.
    ''' </summary>
    Private Sub CompareXLSheet(ByVal isAllSheets As Boolean)
        Dim IsCreateInsert As Boolean, IsCreateRS As Boolean, IsIgnore As Boolean
        Dim sLeftSheet As String, sLeftSection As String, iLeftStartRow As Integer, iLeftEndRow As Integer
        Dim sLeftKeyFld As String, iLeftHeadRows As Integer, iLeftKeyFldCol As Integer
        Dim sLeftExtra As String, iLeftExtra As Integer
        Dim sRightSheet As String, sRightSection As String, iRightStartRow As Integer, iRightEndRow As Integer
        Dim sRightKeyFld As String, iRightHeadRows As Integer, iRightKeyFldCol As Integer
        Dim sRightExtra As String, iRightExtra As Integer
        Dim xStr As String, arrStr1() As String, arrStr2() As String, arrStr3() As String, arrStr4() As String

        ' Setting the cursor, pumping pending messages with DoEvents, then setting it again keeps
        ' the busy cursor shown. It also lets UI events such as a cancel click be handled while
        ' this long loop runs on the UI thread.
        Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting
        Try
            If mLogDiff = True Then
                ' Log writes sit in empty Try blocks so that a failing log writer does not
                ' interrupt the comparison.
                Try : mLogWriter.WriteLine("") : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & ": Comparing Sheet - '" & mSheetNode.Text & "'") : Catch ex As Exception : End Try
            End If
            iErrStatus = False : StsBarPnl1.Text = "Comparing Sheet - '" & mSheetNode.Text & "', please wait..."
            IsCreateInsert = False : IsCreateRS = False : IsIgnore = False
            ' Defaults are set once before the loop. The per-section Try overwrites them, and a
            ' section that fails part way is skipped by the iErrStatus check instead of running
            ' with half-updated values.
            sLeftSheet = "" : sLeftSection = "" : iLeftStartRow = 0 : iLeftEndRow = 0 : sLeftKeyFld = "" : iLeftHeadRows = 0 : iLeftKeyFldCol = 0 : sLeftExtra = "" : iLeftExtra = 0
            sRightSheet = "" : sRightSection = "" : iRightStartRow = 0 : iRightEndRow = 0 : sRightKeyFld = "" : iRightHeadRows = 0 : iRightKeyFldCol = 0 : sRightExtra = "" : iRightExtra = 0
            ReDim arrStr1(0) : ReDim arrStr2(0) : ReDim arrStr3(0) : ReDim arrStr4(0)
            xStr = ""
            For Each mSectionNode In mSheetNode.Nodes
                ' A tag without the section delimiter leaves arrStr1 with a single element, so it
                ' fails when index 1 is read and ends up in the Catch below.
                iErrStatus = False : xStr = CStr(mSectionNode.Tag) : If xStr Is Nothing Then xStr = ""

                Try
                    ' The Tag holds three parts separated by mXLSectionDelimit: flags, left
                    ' attributes and right attributes. Only the first two delimiters split, so
                    ' anything after the second, including further delimiters, stays in part
                    ' three; a tag "F<d>L<d>R" gives arrStr1 = {"F", "L", "R"}.
                    If xStr.Contains(mXLSectionDelimit) Then
                        ReDim arrStr1(2)
                        arrStr1(0) = Mid(xStr, 1, InStr(xStr, mXLSectionDelimit) - 1)
                        xStr = Mid(xStr, InStr(xStr, mXLSectionDelimit) + mXLSectionDelimit.Length)
                        ' If only one delimiter is present, InStr returns 0 here, Mid receives a
                        ' length of -1 and throws, which sends the section to the Catch.
                        arrStr1(1) = Mid(xStr, 1, InStr(xStr, mXLSectionDelimit) - 1)
                        xStr = Mid(xStr, InStr(xStr, mXLSectionDelimit) + mXLSectionDelimit.Length)
                        arrStr1(2) = xStr
                    Else
                        ReDim arrStr1(0)
                    End If
                    ' CChar takes only the first character of mXLFieldDelimit as the separator. A
                    ' part with too few fields makes a later index read throw, so the section is
                    ' treated as unreadable.
                    arrStr2 = arrStr1(0).Split(CChar(mXLFieldDelimit))
                    arrStr3 = arrStr1(1).Split(CChar(mXLFieldDelimit))
                    arrStr4 = arrStr1(2).Split(CChar(mXLFieldDelimit))
                    ' A flag is True only when Val of the trimmed text equals 1. For example "1",
                    ' " 1 " and "1.0" give True, while a blank, "0", "2" or plain text give False.
                    IsCreateInsert = CBool(IIf(Val(arrStr2(0).Trim) = 1, True, False))
                    IsCreateRS = CBool(IIf(Val(arrStr2(1).Trim) = 1, True, False))
                    IsIgnore = CBool(IIf(Val(arrStr2(2).Trim) = 1, True, False))
                    ' Both attribute parts use the same fixed order: sheet, section, start row,
                    ' end row, key field, header rows, key column, extra text and extra number.
                    sLeftSheet = arrStr3(0).Trim
                    sLeftSection = arrStr3(1).Trim
                    ' Start and end rows go through GetPosFromAlpha. Header rows, key column and
                    ' the extra number are read with Val, so non-numeric text there becomes 0
                    ' instead of raising an error.
                    iLeftStartRow = GetPosFromAlpha(arrStr3(2).Trim)
                    iLeftEndRow = GetPosFromAlpha(arrStr3(3).Trim)
                    sLeftKeyFld = arrStr3(4).Trim
                    iLeftHeadRows = CInt(Val(arrStr3(5).Trim))
                    iLeftKeyFldCol = CInt(Val(arrStr3(6).Trim))
                    sLeftExtra = arrStr3(7).Trim
                    iLeftExtra = CInt(Val(arrStr3(8).Trim))
                    sRightSheet = arrStr4(0).Trim
                    sRightSection = arrStr4(1).Trim
                    iRightStartRow = GetPosFromAlpha(arrStr4(2).Trim)
                    iRightEndRow = GetPosFromAlpha(arrStr4(3).Trim)
                    sRightKeyFld = arrStr4(4).Trim
                    iRightHeadRows = CInt(Val(arrStr4(5).Trim))
                    iRightKeyFldCol = CInt(Val(arrStr4(6).Trim))
                    sRightExtra = arrStr4(7).Trim
                    iRightExtra = CInt(Val(arrStr4(8).Trim))
                Catch err As Exception
                    If mLogDiffMissingSec = True Then
                        Try : mLogWriterMissingSec.WriteLine("") : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                    ": Error occurred while fetching Section attributes for [" & mSheetNode.Text & "].[" & mSectionNode.Text & "]") : Catch ex As Exception : End Try
                    End If
                    If mLogDiff = True Then
                        Try : mLogWriter.WriteLine("") : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                                    ": Error occurred while fetching Section attributes for [" & mSheetNode.Text & "].[" & mSectionNode.Text & "]") : Catch ex As Exception : End Try
                    End If
                    ' Setting iErrStatus here makes the block below skip this section, and the
                    ' loop continues with the next node.
                    iErrStatus = True : StsBarPnl1.Text = "Error occurred while fetching Section attributes for [" & mSheetNode.Text & "].[" & mSectionNode.Text & "], please wait..."
                End Try
                If iErrStatus = False Then
                    ' Sheets from the previous section are released before reopening, so only one
                    ' pair of worksheet references is held at a time.
                    If XLWrkSheet1 IsNot Nothing Then NAR(XLWrkSheet1) : XLWrkSheet1 = Nothing
                    If XLWrkSheet2 IsNot Nothing Then NAR(XLWrkSheet2) : XLWrkSheet2 = Nothing
                    ' OpenXLSheet returns True on failure, so its result goes straight into
                    ' iErrStatus. The right sheet is opened only if the left one succeeded.
                    iErrStatus = OpenXLSheet(XLWrkBook1, XLWrkSheet1, sLeftSheet)
                    If iErrStatus = False Then iErrStatus = OpenXLSheet(XLWrkBook2, XLWrkSheet2, sRightSheet)
                    If iErrStatus = False Then
                        If mLogDiffMissingSec = True Then
                            Try : mLogWriterMissingSec.WriteLine("") : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                    ": Comparing Sheets - '" & sLeftSheet & "' & '" & sRightSheet & "'") : Catch ex As Exception : End Try
                        End If
                        If mLogDiff = True Then
                            Try : mLogWriter.WriteLine("") : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                                    ": Comparing Sheets - '" & sLeftSheet & "' & '" & sRightSheet & "'") : Catch ex As Exception : End Try
                        End If
                        StsBarPnl1.Text = "Comparing Sheets - '" & sLeftSheet & "' & '" & sRightSheet & "', please wait..."
                        ' The section-level log lines have no per-writer Try blocks; this outer
                        ' Try swallows any write failure so the comparison still runs.
                        Try
                            If IsIgnore = False Then
                                If mLogDiffMissingSec = True Then
                                    mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": Comparing Sections - '" & sLeftSection & "' & '" & sRightSection & "'")
                                End If
                                If mLogDiff = True Then
                                    mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": Comparing Sections - '" & sLeftSection & "' & '" & sRightSection & "'")
                                End If
                            Else
                                If mLogDiffMissingSec = True Then
                                    mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": Ignoring Section - '" & mSectionNode.Text & "'")
                                End If
                                If mLogDiff = True Then
                                    mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & ": Ignoring Section - '" & mSectionNode.Text & "'")
                                End If
                            End If
                        Catch err As Exception
                        End Try
                        iErrStatus = False
                        If IsIgnore = False Then
                            StsBarPnl1.Text = "Comparing Sections - '" & sLeftSection & "' & '" & sRightSection & "', please wait..."
                        Else
                            StsBarPnl1.Text = "Ignoring Section - '" & mSectionNode.Text & "', please wait..."
                        End If
                        ' End-row fields are zeroed for every section, including ignored ones,
                        ' before any comparison pass.
                        mLeftEndRow = 0 : mRightEndRow = 0
                        If IsIgnore = False Then
                            ' mLStartRow and mRStartRow start at -1 for each section. Whatever
                            ' they hold after this first pass becomes the header-row counts for
                            ' the reversed pass.
                            mLStartRow = -1 : mRStartRow = -1
                            ' Forward pass: the left sheet and its attributes come first and the
                            ' right second. The last argument is False here and True in the
                            ' reversed call.
                            CompareXLSheetSections(IsCreateInsert, IsCreateRS, IsIgnore, XLWrkSheet1, sLeftSheet, sLeftSection, _
                                    iLeftStartRow, iLeftEndRow, sLeftKeyFld, iLeftHeadRows, iLeftKeyFldCol, sLeftExtra, iLeftExtra, _
                                    XLWrkSheet2, sRightSheet, sRightSection, iRightStartRow, iRightEndRow, sRightKeyFld, iRightHeadRows, iRightKeyFldCol, sRightExtra, iRightExtra, False)
                            ' Both workbooks are saved after the forward pass; a failed save is
                            ' ignored and the loop continues.
                            Try : XLWrkBook1.Save() : XLWrkBook2.Save() : Catch ex As Exception : End Try
                        End If
                        Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting
                        ' DoEvents above lets a cancel request set mCancel. On the first request
                        ' the user is asked to confirm: Yes logs, sets mCancelExited and leaves
                        ' the Sub (the Finally still releases the sheets), and No clears mCancel
                        ' and continues. Once mCancelExited is set, a later check exits without
                        ' asking again.
                        If mCancel = True And mCancelExited = False Then
                            If MessageBox.Show("Are you sure you want to cancel the operation ?", Me.Text, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                Try
                                    If mLogDiffMissingSec = True Then mLogWriterMissingSec.WriteLine("") : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": User cancelled the operation.")
                                    If mLogDiff = True Then mLogWriter.WriteLine("") : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": User cancelled the operation.")
                                Catch err As Exception
                                End Try
                                iErrStatus = True : StsBarPnl1.Text = "User cancelled the operation, please wait..." : mCancelExited = True : Exit Sub
                            Else
                                mCancel = False
                            End If
                        ElseIf mCancel = True And mCancelExited = True Then
                            Exit Sub
                        End If
                        If IsIgnore = False Then
                            ' Header-row counts for the reversed pass come from
                            ' mLStartRow/mRStartRow instead of the Tag values, so they stay -1
                            ' unless the forward pass changed them.
                            iLeftHeadRows = mLStartRow : iRightHeadRows = mRStartRow
                            ' Reversed pass: the right sheet and its attributes go first and the
                            ' left second, so rows are checked from the other side.
                            CompareXLSheetSections(IsCreateInsert, IsCreateRS, IsIgnore, XLWrkSheet2, sRightSheet, sRightSection, _
                                    iRightStartRow, iRightEndRow, sRightKeyFld, iRightHeadRows, iRightKeyFldCol, sRightExtra, iRightExtra, _
                                    XLWrkSheet1, sLeftSheet, sLeftSection, iLeftStartRow, iLeftEndRow, sLeftKeyFld, iLeftHeadRows, iLeftKeyFldCol, sLeftExtra, iLeftExtra, True)
                            ' Only the second workbook is saved after the reversed pass.
                            Try : XLWrkBook2.Save() : Catch ex As Exception : End Try
                        End If
                        Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting
                        ' The same cancellation handshake as after the forward pass, so a cancel
                        ' during the reversed pass stops before the next section.
                        If mCancel = True And mCancelExited = False Then
                            If MessageBox.Show("Are you sure you want to cancel the operation ?", Me.Text, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                Try
                                    If mLogDiffMissingSec = True Then mLogWriterMissingSec.WriteLine("") : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                                            ": User cancelled the operation.")
                                    If mLogDiff = True Then mLogWriter.WriteLine("") : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                                        ": User cancelled the operation.")
                                Catch err As Exception
                                End Try
                                iErrStatus = True : StsBarPnl1.Text = "User cancelled the operation, please wait..." : mCancelExited = True : Exit Sub
                            Else
                                mCancel = False
                            End If
                        ElseIf mCancel = True And mCancelExited = True Then
                            Exit Sub
                        End If
                    End If
                End If
            Next mSectionNode
        Catch ex As Exception
            ' Any unexpected exception here ends work on the whole sheet, not just the current
            ' section. Remaining section nodes are not processed, but Finally still runs.
            If mLogDiffMissingSec = True Then
                Try : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while comparing '" & mSheetNode.Text & "' s/sheet.") : Catch err As Exception : End Try
            End If
            If mLogDiff = True Then
                Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while comparing '" & mSheetNode.Text & "' s/sheet.") : Catch err As Exception : End Try
            End If
            iErrStatus = True : StsBarPnl1.Text = "Error occurred while comparing '" & mSheetNode.Text & "' s/sheet, please wait..." : iErrStatus = True : Exit Sub
        Finally
            ' Runs on every exit path, including the Exit Sub calls from cancellation and from the
            ' Catch. If releasing a sheet throws, the failure is logged and flagged in iErrStatus.
            Try : NAR(XLWrkSheet1) : XLWrkSheet1 = Nothing : NAR(XLWrkSheet2) : XLWrkSheet2 = Nothing
            Catch err As Exception
                Try
                    If mLogDiffMissingSec = True Then mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while disposing Excel Sheet objects.")
                    If mLogDiff = True Then mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                        ": Error occurred while disposing Excel Sheet objects.")
                Catch ex1 As Exception
                End Try
                iErrStatus = True : StsBarPnl1.Text = "Error occurred while disposing Excel Sheet objects, please wait..."
            End Try
            ' A final DoEvents lets the form repaint and handle pending input before control
            ' returns to the caller.
            Cursor = Cursors.AppStarting : Application.DoEvents() : Cursor = Cursors.AppStarting
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a worksheet by name in the given workbook and stores it in the caller's variable
    ''' through ByRef. Returns False on success and True on failure, and on failure also sets
    ''' iErrStatus and the status bar itself.
    ''' </summary>
    Private Function OpenXLSheet(ByRef pXLWrkBook As Excel.Workbook, ByRef pXLWrkSheet As Excel.Worksheet, ByVal pSheetName As String) As Boolean
        OpenXLSheet = False

        Try
            ' Sheets is indexed by name and returns an Object, which Option Strict Off lets it
            ' assign to a Worksheet without a cast. On failure pXLWrkSheet keeps whatever the
            ' caller passed in.
            pXLWrkSheet = pXLWrkBook.Sheets(pSheetName)
        Catch err As Exception
            ' A missing sheet is recognised when the trimmed exception message starts with
            ' "Invalid index", compared case-insensitively on its first 13 characters. That case
            ' is reported as not found; any other error is reported as a failure to open.
            If Mid(err.Message.Trim, 1, 13).ToUpper = "INVALID INDEX" Then
                Try
                    ' The blank separator line and the message are written under separate If
                    ' checks, and each log has its own Try so one failing writer does not stop the
                    ' other.
                    If mLogDiffMissingSec = True Then mLogWriterMissingSec.WriteLine("")
                    If mLogDiffMissingSec = True Then mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                            ": Error: '" & pSheetName & "' s/sheet not found in '" & pXLWrkBook.Name.Trim & "'")
                Catch ex As Exception
                End Try
                Try
                    If mLogDiff = True Then mLogWriter.WriteLine("")
                    If mLogDiff = True Then mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                            ": Error: '" & pSheetName & "' s/sheet not found in '" & pXLWrkBook.Name.Trim & "'")
                Catch ex As Exception
                End Try
                iErrStatus = True : StsBarPnl1.Text = "Error: '" & pSheetName & "' s/sheet not found in '" & pXLWrkBook.Name.Trim & "', please wait..."
            Else
                If mLogDiffMissingSec = True Then
                    Try : mLogWriterMissingSec.WriteLine(Now.ToString & Strings.Space(4) & _
                            ": Error occurred while opening '" & pSheetName & "' s/sheet in '" & pXLWrkBook.Name.Trim & "'") : Catch ex As Exception : End Try
                End If
                If mLogDiff = True Then
                    Try : mLogWriter.WriteLine(Now.ToString & Strings.Space(4) & _
                            ": Error occurred while opening '" & pSheetName & "' s/sheet in '" & pXLWrkBook.Name.Trim & "'") : Catch ex As Exception : End Try
                End If
                iErrStatus = True : StsBarPnl1.Text = "Error occurred while opening '" & pSheetName & "' s/sheet in '" & pXLWrkBook.Name.Trim & "', please wait..."
            End If
            ' This is reached only from the Catch, so a True result always means the sheet could
            ' not be obtained.
            OpenXLSheet = True
        Finally
        End Try

    End Function

#End Region

End Class
End Namespace
