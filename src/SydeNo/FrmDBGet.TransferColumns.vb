' Loads the column list of one table on a transfer source or target server into the shared array
' gTransferTableColumns. GetTransTableColumns first finds the server's node under the four
' top-level branches of TVObjects. It then calls GetTransferConnection, which matches the node's
' tag against gMainConCol and fills the shared connection, transaction and login fields. It builds
' a column query with GetDBSQLQuery for the server family named at the start of the node path,
' then reads name, data type and nullability rows into the array. For Oracle, when ExtractMode is
' -1, SetTransOraObjAccess runs a probe query and chooses the "DBA_" or "ALL_" dictionary prefix.
' Failures empty the array and are reported in a message box or in FrmDataTransfer's status bar,
' and shared readers and commands are closed afterwards.
Imports Microsoft.Win32
Imports Oracle.DataAccess.Client
Imports Microsoft.Office.Interop
Imports SydeNo.frmInformationBox
Imports SydeNo.modSQLGateway

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Locally Used Classes"

    ''' <summary>
    ''' pSourceServer selects the source or the target set of connection, transaction, command and
    ''' reader fields, and a target call also records the server family in
    ''' FrmDataTransfer.mTargetServerType. pStartUp selects how errors are reported: True writes to
    ''' the status bar instead of showing a message box.
    ''' </summary>
    Public Sub GetTransTableColumns(ByVal pStartUp As Boolean, ByVal pSourceServer As Boolean, _
                                    ByVal pServerName As String, ByVal pDBName As String, _
                                    ByVal pTableName As String)
        'Columns Listing remains uniform for Migration and Transfer
        'Columns Description will be done for the Transfer Tables with respect to Column Graphics
        Me.Cursor = Cursors.WaitCursor
        Dim iCnt As Integer
        Dim iFound As Boolean
        Dim iNodeX As TreeNode
        Dim iOwner As String
        Dim iTable As String
        Dim iServerNode As TreeNode
        Dim iObjOwner As String
        Try
            iObjOwner = ""
            iFound = False
            iCnt = 0
            iNodeX = Nothing
            iServerNode = Nothing
            iTable = ""
            iOwner = ""

            ' The array is laid out as (field, row) and restarts with a single empty row 0. Rows
            ' are appended from index 1, so after reading 3 columns the bounds are (3, 3), rows 1
            ' to 3 hold data and row 0 stays empty.
            ReDim gTransferTableColumns(3, 0)
            'Sybase
            For Each iServerNode In Me.TVObjects.Nodes(0).Nodes
                If pServerName.Trim = iServerNode.Text.Trim Then
                    iFound = True
                    Exit For
                End If
            Next iServerNode
            'OraObjects
            If iFound = False Then
                For Each iServerNode In Me.TVObjects.Nodes(1).Nodes
                    If pServerName.Trim = iServerNode.Text.Trim Then
                        iFound = True
                        Exit For
                    End If
                Next iServerNode
            End If
            'SQLServer
            If iFound = False Then
                For Each iServerNode In Me.TVObjects.Nodes(2).Nodes
                    If pServerName.Trim = iServerNode.Text.Trim Then
                        iFound = True
                        Exit For
                    End If
                Next iServerNode
            End If
            'IBM DB2
            If iFound = False Then
                For Each iServerNode In Me.TVObjects.Nodes(3).Nodes
                    If pServerName.Trim = iServerNode.Text.Trim Then
                        iFound = True
                        Exit For
                    End If
                Next iServerNode
            End If

            ' iFound is what confirms a match, because the loop variable is not reset to Nothing
            ' when a loop runs to its end without Exit For. When no server matches, the array
            ' stays empty and no query is run.
            If Not iServerNode Is Nothing And iFound = True Then
                ' The access prefix is cleared before the connection lookup. If no Oracle probe
                ' runs, it stays empty, and the Oracle branch below then falls back to
                ' gOraObjAccess.
                If pSourceServer = False Then
                    'Get Target Connection
                    gTransTargetOraObjAccess = ""
                    GetTransferConnection(iServerNode, mTransTargetCon, _
                                          mTransTargetTransaction, gTransTargetOraObjAccess)
                Else
                    'Get Source Connection
                    gTransSourceOraObjAccess = ""
                    GetTransferConnection(iServerNode, mTransSourceCon, _
                    mTransSourceTransaction, gTransSourceOraObjAccess)
                End If

                ' Only names containing a dot are split, at the first dot. For example,
                ' "dbo.Orders" gives iOwner "dbo" and iTable "Orders".
                If pTableName.Contains(".") = True Then
                    iTable = Mid(pTableName, InStr(pTableName, ".") + 1)
                    iOwner = Mid(pTableName, 1, InStr(pTableName, ".") - 1)
                End If

                ' The server family comes from the start of FullPath, which begins with the text
                ' of the top-level branch the node sits under.
                If Mid(iServerNode.FullPath, 1, Len("Sybase")) = "Sybase" Then

                    If pSourceServer = False Then
                        CType(FrmDataTransfer, FrmDataTransfer).mTargetServerType = "Sybase"
                    Else
                    End If

                    ' Sybase and SQL Server default the owner to "dbo" when the table name carried
                    ' none.
                    If iOwner = "" Then iOwner = "dbo"

                    sSql = GetDBSQLQuery("Sybase", mConnectionServerType, "", "LIST_COLUMNS_GENERATE", _
                                        pDBName.Trim, iTable.Trim, "", iOwner.Trim, "", gOraObjAccess, 0, 0, "", "", "")

                ElseIf Mid(iServerNode.FullPath, 1, Len("Oracle")) = "Oracle" Then
                    If pSourceServer = False Then
                        CType(FrmDataTransfer, FrmDataTransfer).mTargetServerType = "Oracle"
                    Else
                    End If

                    ' For Oracle, pDBName is used as the schema owner and the whole pTableName as
                    ' the table. Both are upper-cased because the Oracle dictionary stores
                    ' unquoted names in upper case.
                    iOwner = pDBName
                    iTable = pTableName
                    If pSourceServer = False Then
                        ' The prefix set by GetTransferConnection is kept when present; otherwise
                        ' the global gOraObjAccess is used.
                        If gTransTargetOraObjAccess = "" Then gTransTargetOraObjAccess = gOraObjAccess
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "LIST_COLUMNS_GENERATE", _
                            "", iTable.ToUpper.Trim, "", iOwner.ToUpper.Trim, "", gTransTargetOraObjAccess, 0, 0, "", "", "")
                    Else
                        If gTransSourceOraObjAccess = "" Then gTransSourceOraObjAccess = gOraObjAccess
                        sSql = GetDBSQLQuery("Oracle", mConnectionServerType, "", "LIST_COLUMNS_GENERATE", _
                           "", iTable.ToUpper.Trim, "", iOwner.ToUpper.Trim, "", gTransSourceOraObjAccess, 0, 0, "", "", "")

                    End If

                ElseIf Mid(iServerNode.FullPath, 1, Len("SQLServer")) = "SQLServer" Then

                    If pSourceServer = False Then
                        CType(FrmDataTransfer, FrmDataTransfer).mTargetServerType = "SQLServer"
                    Else
                    End If

                    If iOwner = "" Then iOwner = "dbo"

                    sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "LIST_COLUMNS_GENERATE", _
                    pDBName.Trim, iTable.Trim, "", iOwner.Trim, "", gOraObjAccess, 0, 0, "", "", "")

                ElseIf Mid(iServerNode.FullPath, 1, Len("IBM DB2")) = "IBM DB2" Then
                    If pSourceServer = False Then
                        CType(FrmDataTransfer, FrmDataTransfer).mTargetServerType = "IBM DB2"
                    Else
                    End If

                    ' DB2 follows the Oracle pattern, with pDBName as owner and the upper-cased
                    ' full table name.
                    iOwner = pDBName
                    iTable = pTableName
                    If pSourceServer = False Then
                        If gTransTargetDB2ObjAccess = "" Then gTransTargetDB2ObjAccess = gOraObjAccess
                    Else
                        If gTransSourceDB2ObjAccess = "" Then gTransSourceDB2ObjAccess = gOraObjAccess
                    End If

                    sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "LIST_COLUMNS_GENERATE", _
                    "", iTable.ToUpper.Trim, "", iOwner.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", "", "")

                End If

                ' Only the reader for the chosen side is used. The query must return columns named
                ' "name", "data_type" and "IsNull", or Item throws and the Catch empties the
                ' array.
                If pSourceServer = True Then
                    DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, sSql, mTransSourceReader)
                    Do While mTransSourceReader.Read()
                        ' ReDim Preserve can only grow the last dimension, which is why rows form
                        ' the second index. Each read adds one row, and GetUpperBound(1) then
                        ' points at that new row.
                        ReDim Preserve gTransferTableColumns(3, gTransferTableColumns.GetUpperBound(1) + 1)
                        gTransferTableColumns(0, gTransferTableColumns.GetUpperBound(1)) = mTransSourceReader.Item("name").ToString
                        gTransferTableColumns(1, gTransferTableColumns.GetUpperBound(1)) = mTransSourceReader.Item("data_type").ToString
                        gTransferTableColumns(2, gTransferTableColumns.GetUpperBound(1)) = mTransSourceReader.Item("IsNull").ToString
                        ' Slot 3 is filled with the column name again, so a new row begins with
                        ' slots 0 and 3 equal.
                        gTransferTableColumns(3, gTransferTableColumns.GetUpperBound(1)) = mTransSourceReader.Item("name").ToString
                    Loop
                Else
                    DB_ExecuteReader(mTransTargetCon, mTransTargetCommand, mTransTargetTransaction, sSql, mTransTargetReader)
                    Do While mTransTargetReader.Read()
                        ReDim Preserve gTransferTableColumns(3, gTransferTableColumns.GetUpperBound(1) + 1)
                        gTransferTableColumns(0, gTransferTableColumns.GetUpperBound(1)) = mTransTargetReader.Item("name").ToString
                        gTransferTableColumns(1, gTransferTableColumns.GetUpperBound(1)) = mTransTargetReader.Item("data_type").ToString
                        gTransferTableColumns(2, gTransferTableColumns.GetUpperBound(1)) = mTransTargetReader.Item("IsNull").ToString
                        gTransferTableColumns(3, gTransferTableColumns.GetUpperBound(1)) = mTransTargetReader.Item("name").ToString
                    Loop
                End If

            End If

        Catch ex As Exception
            ' Any failure leaves the array with no data rows, so callers never see a partly filled
            ' column list.
            ReDim gTransferTableColumns(3, 0)
            ' Messages are matched case-insensitively. Access-related texts become a "not a valid
            ' user" message, a closed connection gets its own message, and anything else is shown
            ' with the raw exception text.
            If ex.Message.ToLower.Contains("not a valid user") = True Or _
               ex.Message.ToLower.Contains("not allowed") = True Or _
                ex.Message.ToLower.Contains("not able to access") = True Then
                If pStartUp = False Then
                    MessageBox.Show("Not a valid user in '" & pDBName & "' Schema  ", _
                    gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    CType(FrmDataTransfer, FrmDataTransfer).StsBarPnl1.Text = _
                    "Not a valid user in '" & pDBName & "' Schema"
                End If

            ElseIf ex.Message.ToUpper.Contains("CONNECTION IS CLOSED") = True Then
                If pStartUp = False Then
                    MessageBox.Show("Error occured while loading Schema Tables." & ControlChars.CrLf & _
                                    ControlChars.CrLf & "The Connection is closed.", _
                    gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    CType(FrmDataTransfer, FrmDataTransfer).StsBarPnl1.Text = _
                    "Error occured while loading Schema Tables. The Connection is closed."
                End If

            Else
                If pStartUp = False Then
                    MessageBox.Show("Error occured while loading Schema Tables" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, _
                    gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    CType(FrmDataTransfer, FrmDataTransfer).StsBarPnl1.Text = _
                    "Error occured while loading Schema Tables. " & ex.Message
                End If
            End If
        Finally
            ' Both readers are closed whichever one was used, and all three commands are disposed
            ' and set to Nothing. The inner Try swallows cleanup errors, so the cursor reset below
            ' always runs.
            Try
                If Not mTransSourceReader Is Nothing Then
                    If mTransSourceReader.IsClosed = False Then
                        mTransSourceReader.Close()
                    End If
                End If
                If Not mTransTargetReader Is Nothing Then
                    If mTransTargetReader.IsClosed = False Then
                        mTransTargetReader.Close()
                    End If
                End If
                If Not mLocalCommand Is Nothing Then
                    mLocalCommand.Dispose()
                End If
                mLocalCommand = Nothing
                If Not mTransSourceCommand Is Nothing Then
                    mTransSourceCommand.Dispose()
                End If
                mTransSourceCommand = Nothing
                If Not mTransTargetCommand Is Nothing Then
                    mTransTargetCommand.Dispose()
                End If
                mTransTargetCommand = Nothing
            Catch ex As Exception
            End Try
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the connection object of the gMainConCol entry whose key (item 5) equals the first
    ''' five characters of the node's trimmed Tag. It also returns the connection, transaction and
    ''' Oracle access prefix through ByRef arguments and fills the shared mTransCon* fields. With no
    ''' match it returns Nothing and every field stays empty.
    ''' </summary>
    Private Function GetTransferConnection(ByRef pNodeX As TreeNode, ByRef mTransConObject As Object, _
                                            ByRef mTransTransactionObject As Object, _
                                           ByRef mTransOraObjAccess As String) As Object
        'ServerName Constants Usage only for SQLServer
        Dim iConReference As Collection
        Dim iNodeServerCon As Collection

        Try
            ' All outputs are reset first, so values from an earlier server cannot survive a
            ' lookup that finds no entry.
            GetTransferConnection = Nothing
            iNodeServerCon = Nothing
            mTransConObject = Nothing
            mTransConPass = ""
            mTransConDefaultDB = ""
            mTransConLoginUser = ""
            mTransConUserName = ""
            mTransConPort = ""
            mTransConServType = ""
            mTransConServerType = ""
            mTransConServer = ""
            mTransOraTNSName = ""
            mTransTransactionObject = Nothing

            For Each iConReference In gMainConCol
                If Mid(pNodeX.Tag, 1, 5).Trim = iConReference.Item(5).ToString Then
                    'iConReference.Item(1)= Server Type Eg Sybase/Oracle/SQLServer
                    'iConReference.Item(2)= Server Name
                    'iConReference.Item(3)= Server Login User
                    'iConReference.Item(4)= Server Connection String Object
                    'iConReference.Item(5)= Generated Connection Key for Tag Information
                    'iConReference.Item(6)= Server Connection Databases Default Name
                    'iConReference.Item(7)= Server Connection Password
                    'iConReference.Item(10)= Server Oracle TNS Name
                    GetTransferConnection = iConReference(4)
                    mTransConObject = iConReference(4)
                    mTransConServType = iConReference.Item(1)
                    mTransConServer = iConReference.Item(2)
                    mTransConLoginUser = iConReference.Item(3)
                    ' Item 6 holds two fixed-width parts: characters 1 to 40 give the default
                    ' database, which is also stored as the user name, and everything from
                    ' character 41 on gives the server type. Both parts are trimmed.
                    mTransConDefaultDB = Mid(iConReference.Item(6), 1, 40).Trim
                    mTransConServerType = Mid(iConReference.Item(6), 41).Trim
                    mTransConUserName = Mid(iConReference.Item(6), 1, 40).Trim
                    mTransConPass = iConReference.Item(7)

                    iNodeServerCon = iConReference.Item(8)
                    mTransOraTNSName = iConReference.Item(10)
                    mTransServerTempDBs = iConReference.Item(13)
                    ' The first element of the item 8 collection is used as the transaction. An
                    ' empty collection gives Nothing.
                    If iNodeServerCon.Count > 0 Then
                        mTransTransactionObject = CType(iNodeServerCon.Item(1), Object)
                    Else
                        mTransTransactionObject = Nothing
                    End If

                    ' The probe runs only for Oracle entries with a connection and only when
                    ' ExtractMode is -1. In every other case the prefix argument is left as the
                    ' caller set it.
                    If iConReference.Item(1) = "Oracle" And Not mTransConObject Is Nothing Then
                        'Check for ALL_ or DBA_ in Oracle ObjAccess
                        If ExtractMode = -1 Then mTransOraObjAccess = SetTransOraObjAccess(mTransConObject, mTransTransactionObject)
                    End If

                    Exit For
                End If
            Next
        Catch ex As Exception
            ' This error is always shown in a message box, whatever pStartUp the caller was given,
            ' and the function returns Nothing.
            GetTransferConnection = Nothing
            MessageBox.Show("Error occured when getting Connection object." _
                            & ControlChars.CrLf & ControlChars.CrLf & ex.Message, _
                            gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Decides the Oracle dictionary prefix by running the GET_ORA_OBJ_ACCESS query on the given
    ''' connection. If the query executes without an exception, it returns "DBA_", and any exception
    ''' returns "ALL_". The reader is never read, only opened. This uses the shared mLocalCommand,
    ''' which GetTransTableColumns disposes in its Finally.
    ''' </summary>
    Private Function SetTransOraObjAccess(ByRef pTransConnection As Object, ByRef pTransTransaction As Object) As String
        Dim pTransOraObjAccess As String = ""
        pTransOraObjAccess = GetDBSQLQuery("Oracle", mConnectionServerType, "", "GET_ORA_OBJ_ACCESS", _
                                            "", "", "", "", "", "", 0, 0, "", "", "")
        Try
            'Checking for Table Need To Check
            DB_ExecuteReader(pTransConnection, mLocalCommand, pTransTransaction, pTransOraObjAccess, mLocalReader)
            ' Have got the records set
            Return "DBA_"
        Catch ex As Exception
            Return "ALL_"
        Finally
            ' The shared reader is closed on both outcomes, so the connection is not left with an
            ' open reader when the next query runs.
            If Not mLocalReader Is Nothing Then
                If mLocalReader.IsClosed = False Then mLocalReader.Close()
            End If
        End Try
    End Function
#End Region

End Class
End Namespace
