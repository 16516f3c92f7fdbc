' Finds a stored connection entry by a five-character index and copies its fields into the form's
' shared fields (mCon, mServer, mTransaction and the rest), which later code reads. It also
' manages the transaction kept per connection. Each entry in gMainConCol is a Collection: item 4
' is the connection, item 5 is the index, and item 8 is a nested Collection whose first item is
' the pending transaction. SaveTransObj fills that slot. CommitCheck (all connections) and
' RemoveTransObj (one node's connection) commit or roll back that transaction and empty the slot,
' then call CloseOpenTran after a commit.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' All shared fields are cleared first, so an index with no matching entry returns Nothing and
    ''' leaves the fields blank, with a timeout of 180. When a node is given, its tag overrides
    ''' pConnectionIndex.
    ''' </summary>
    Public Function GetConnection(Optional ByRef pNodeX As System.Windows.Forms.TreeNode = Nothing, _
                                    Optional ByVal pConnectionIndex As String = "") As Object

        Try
            Dim t_aryConnection As Collection
            Dim sTempTransaction As Collection

            GetConnection = Nothing
            mCon = Nothing
            mServType = ""
            mServer = ""
            mLoginUser = ""
            mDefaultDB = ""
            mConnectionServerType = ""
            mUserName = ""
            mPass = ""

            sTempTransaction = Nothing
            mTransaction = Nothing
            mOraTNSName = ""
            mPort = ""

            mConnectionTimeOut = 180
            mServerTempDBs = ""

            gConnectionString = ""

            If Not pNodeX Is Nothing Then
                ' The index is the first five characters of the tag, trimmed; for example, tag
                ' "00003Orders" gives "00003".
                pConnectionIndex = Mid(CStr(pNodeX.Tag), 1, 5).Trim
            End If

            For Each t_aryConnection In gMainConCol
                If pConnectionIndex.Trim = t_aryConnection.Item(5).ToString Then
                    GetConnection = t_aryConnection.Item(4)
                    mCon = t_aryConnection.Item(4)
                    mServType = t_aryConnection.Item(1).ToString.Trim
                    mServer = t_aryConnection.Item(2).ToString.Trim
                    mLoginUser = t_aryConnection.Item(3)
                    ' Item 6 packs two values: characters 1 to 40 hold the default database and
                    ' everything from position 41 on holds the server type. For example, "master"
                    ' padded to 40 characters followed by "SQL Server" yields "master" and "SQL
                    ' Server".
                    mDefaultDB = Mid(t_aryConnection.Item(6), 1, 40).Trim
                    mConnectionServerType = Mid(t_aryConnection.Item(6), 41).Trim
                    StsBarPnl2.Text = mConnectionServerType

                    Try
                        ' Panel 1 takes the form width left after the other panels, minus 50. A
                        ' layout exception is swallowed so it cannot abort the lookup.
                        StsBarPnl1.Width = Me.Width - StsBarPnl2.Width - StsBarPnl3.Width - StsBarPnl4.Width - StsBarPnl5.Width - StsBarPnl7.Width - StsBarPnl8.Width - 50
                    Catch ex As Exception

                    End Try

                    mUserName = t_aryConnection.Item(3)
                    mPass = t_aryConnection.Item(7)
                    sTempTransaction = t_aryConnection.Item(8)
                    mOraTNSName = t_aryConnection.Item(10)
                    gConnectionString = t_aryConnection.Item(11)

                    ' Val turns empty or non-numeric text into 0, so such an entry gets a timeout
                    ' of 0, not 180.
                    mConnectionTimeOut = Val(t_aryConnection.Item(12))
                    mServerTempDBs = t_aryConnection.Item(13)
                    mPort = t_aryConnection.Item(14)

                    ' Only the first item of the transaction slot is used; an empty slot means no
                    ' open transaction.
                    If sTempTransaction.Count > 0 Then
                        mTransaction = sTempTransaction.Item(1)
                    Else
                        mTransaction = Nothing
                    End If

                    ' Runs only after all fields are filled, because SetOraObjAccess follows them
                    ' for Oracle in server extract mode.
                    If mServType = "Oracle" Then
                        If ExtractMode = enumExtractModes.Server Then
                            SetOraObjAccess()
                        End If
                    End If
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' Fields assigned before the exception keep their new values; only the return value is
            ' reset.
            GetConnection = Nothing
            MessageBox.Show("Error occured while getting Connection object." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Searches gProcessMainConCol, not gMainConCol, and returns the whole entry Collection rather
    ''' than its connection. Only the first five characters of pColPos, trimmed, are compared with
    ''' item 5.
    ''' </summary>
    Private Function GetConnectionCol(ByVal pColPos As String) As Object

        Dim t_aryConnection As Collection

        Try
            GetConnectionCol = Nothing

            For Each t_aryConnection In gProcessMainConCol
                If Mid(pColPos, 1, 5).Trim = t_aryConnection.Item(5).ToString Then
                    GetConnectionCol = t_aryConnection
                    Exit For
                End If
            Next

        Catch ex As Exception
            GetConnectionCol = Nothing
            MessageBox.Show("Error getting Connection Object." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' A transaction is stored only when the slot is empty, so a second call keeps the first
    ''' object. A node matching no entry changes nothing.
    ''' </summary>
    Private Sub SaveTransObj(ByRef pNodeX As System.Windows.Forms.TreeNode, ByVal pTranObj As Object)

        Dim t_aryConnection As Collection
        Dim sTempTransaction As Collection

        Try
            For Each t_aryConnection In gMainConCol
                If Mid(CStr(pNodeX.Tag), 1, 5).Trim = t_aryConnection.Item(5).ToString Then
                    sTempTransaction = t_aryConnection.Item(8)
                    If sTempTransaction.Count = 0 Then
                        sTempTransaction.Add(pTranObj)
                    End If

                    Exit For
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Error occured while setting Transaction Object." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False only on Cancel or an exception. Cancel stops the loop at that connection:
    ''' earlier connections stay committed or rolled back, later ones are left open, and CmbCommit
    ''' goes back to its first item.
    ''' </summary>
    Private Function CommitCheck(Optional ByVal pMode As Byte = 0) As Boolean
        Try
            'pMode = 0 then Do not question for commit, simply RollBack all open transactions
            '          1 Then Question for Commit / Rollback / Abort
            Dim mConCount As Collection
            Dim mDefaultCon As Collection
            Dim mTransStatus As Byte
            Dim mCon As Object

            Me.Cursor = Cursors.WaitCursor
            CommitCheck = True

            For Each mDefaultCon In gMainConCol
                mConCount = mDefaultCon.Item(8)
                mCon = mDefaultCon.Item(4)
                If mConCount.Count > 0 Then
                    ' A slot holding Nothing is skipped and stays in the collection.
                    If Not mConCount(1) Is Nothing Then
                        If pMode = 1 Then
                            mTransStatus = MessageBox.Show("Would you like to commit any open transactions in " & mDefaultCon.Item(2) & " (" & mDefaultCon.Item(3) & ")" & " ? " & vbCrLf & vbCrLf & "Transactions that are not committed will be rolled back.", gAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                            ' The DialogResult is stored in a Byte and compared with vbCancel,
                            ' vbNo and vbYes, whose numeric values match the DialogResult members
                            ' (2, 7 and 6).
                            If mTransStatus = vbCancel Then
                                CmbCommit.SelectedIndex = 0
                                CommitCheck = False
                                Exit Function
                            ElseIf mTransStatus = vbNo Then
                                mConCount(1).Rollback()
                                mConCount.Remove(1)
                                CommitCheck = True
                            ElseIf mTransStatus = vbYes Then
                                ' The commit comes before CloseOpenTran, which uses the form-level
                                ' mTransaction from the last GetConnection, not this entry's
                                ' transaction.
                                mConCount(1).Commit()
                                CloseOpenTran(mCon)
                                mConCount.Remove(1)
                                CommitCheck = True
                            End If
                        Else
                            ' Any pMode other than 1 rolls back without asking.
                            mConCount(1).Rollback()
                            mConCount.Remove(1)
                            CommitCheck = True
                        End If
                    End If
                End If
            Next


        Catch ex As Exception
            CommitCheck = False
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including the Exit Function on Cancel, so the wait cursor is
            ' always cleared.
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Same prompt as CommitCheck, but only for the connection whose index is the node tag's first
    ''' five characters. The loop ends at that entry whether or not it holds a transaction.
    ''' </summary>
    Private Function RemoveTransObj(ByRef pNodeX As System.Windows.Forms.TreeNode) As Boolean
        'Checks the current open transactions of the node's connection.
        Try
            Dim mConCount As Collection
            Dim mDefaultCon As Collection
            Dim mCon As Object
            Dim mTransStatus As Byte
            RemoveTransObj = True

            For Each mDefaultCon In gMainConCol
                If Mid(CStr(pNodeX.Tag), 1, 5).Trim = mDefaultCon.Item(5).ToString Then
                    mConCount = mDefaultCon.Item(8)
                    mCon = mDefaultCon.Item(4)
                    If mConCount.Count > 0 Then
                        If Not mConCount(1) Is Nothing Then
                            mTransStatus = MessageBox.Show("Would you like to commit any open transactions in " & mDefaultCon.Item(2) & " (" & mDefaultCon.Item(3) & ")" & " ? " & vbCrLf & vbCrLf & "Transactions that are not committed will be rolled back.", gAppName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                            ' Cancel returns False and leaves the transaction open in its slot for
                            ' a later decision.
                            If mTransStatus = vbCancel Then
                                RemoveTransObj = False
                            ElseIf mTransStatus = vbNo Then
                                mConCount(1).Rollback()
                                mConCount.Remove(1)
                                RemoveTransObj = True
                            ElseIf mTransStatus = vbYes Then
                                mConCount(1).Commit()
                                CloseOpenTran(mCon)
                                mConCount.Remove(1)
                                RemoveTransObj = True
                            End If

                        End If
                    End If
                    Exit For
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Sends the literal statement ROLLBACK through DB_ExecuteReader on pCon with the form's
    ''' mTransaction, then closes the returned reader. It overwrites the shared sSql field, and any
    ''' error is ignored.
    ''' </summary>
    Private Sub CloseOpenTran(ByRef pCon As Object)
        Try
            Dim mRs As Object
            Dim mRst As Object = Nothing
            mRs = Nothing

            sSql = "ROLLBACK"
            If sSql <> "" Then
                DB_ExecuteReader(pCon, mRs, mTransaction, sSql, mRst)
                CloseDBReader(mRst)
            End If


        Catch ex As Exception

        Finally
        End Try
    End Sub
End Class
End Namespace
