' Fills a combo box with the table names of one database on a named connection, for either the
' source or the target side of a data transfer. GetTransTables finds the connection node by
' matching the server name against the children of the first four top-level nodes of TVObjects. It
' opens that side's transfer connection through GetTransferConnection, then picks a catalog query
' by the node's path prefix and records the server type on FrmDataTransfer. Rows are read through
' that side's command and reader into the combo box by their "name" column. Errors clear the list
' and are shown in a message box or, at startup, in the status bar; the Finally block closes open
' readers and disposes both commands.
Option Strict Off
Option Explicit On
Imports System.Drawing.SystemIcons
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace SydeNo
Partial Public Class FrmDBGet

    Inherits System.Windows.Forms.Form

#Region "[ Transfer objects/Data to Target Server/Database/Schema ]"
    ''' <summary>
    ''' pSourceServer selects the source set of connection, transaction, command and reader fields
    ''' when True, and the target set when False. pStartUp True sends error text to the status bar
    ''' instead of a dialog.
    ''' </summary>
    Public Sub GetTransTables(ByVal pStartUp As Boolean, ByRef CmbTables As System.Windows.Forms.ComboBox, ByVal pSourceServer As Boolean, ByVal pServerName As String, ByVal pDBName As String)
        Me.Cursor = Cursors.WaitCursor
        Dim vCount As Integer
        Dim vObjServer As TreeNode
        Dim vCONNFOUND As Boolean
        Dim vObjConn As TreeNode
        Dim vServerName As String
        Dim vDBName As String
        ' Holds any exception raised while cleaning up in the Finally block; it is only stored,
        ' never reported.
        Dim Err As Exception

        Try
            vServerName = ""

            vCONNFOUND = False
            ' initialize status for Connection - not found
            vCount = 0
            ' initialize counter to 0
            vObjConn = Nothing
            vObjServer = Nothing
            ' The list is cleared before the search, so an unknown server name leaves it empty
            ' with no message.
            CmbTables.Items.Clear()
            ' The top-level groups are searched in order 0 to 3, and the first child whose trimmed
            ' text equals the trimmed server name wins. For example, " ProdSrv " matches a node
            ' labelled "ProdSrv".
            For Each vObjConn In TVObjects.Nodes.Item(0).Nodes
                If pServerName.Trim = vObjConn.Text.Trim Then
                    vCONNFOUND = True
                    Exit For
                End If
            Next vObjConn
            ' Each later group is searched only while no match has been found.
            If vCONNFOUND = False Then
                For Each vObjConn In TVObjects.Nodes.Item(1).Nodes()
                    If pServerName.Trim = vObjConn.Text.Trim Then
                        vCONNFOUND = True
                        Exit For
                    End If
                Next vObjConn
            End If
            If vCONNFOUND = False Then
                For Each vObjConn In TVObjects.Nodes.Item(2).Nodes()
                    If pServerName.Trim = vObjConn.Text.Trim Then
                        vCONNFOUND = True
                        Exit For
                    End If
                Next vObjConn
            End If
            If vCONNFOUND = False Then
                For Each vObjConn In TVObjects.Nodes.Item(3).Nodes()
                    If pServerName.Trim = vObjConn.Text.Trim Then
                        vCONNFOUND = True
                        Exit For
                    End If
                Next vObjConn
            End If

            ' Both tests are needed: after a loop ends without a match, the loop variable still
            ' refers to the last node visited.
            If Not vObjConn Is Nothing And vCONNFOUND = True Then
                ' Only the target's access string is reset here; the source's keeps whatever value
                ' it already had.
                gTransTargetOraObjAccess = ""

                If pSourceServer = False Then
                    ' The side's connection, transaction and access string are handed over, so the
                    ' query below runs on the same side's objects.
                    Call GetTransferConnection(vObjConn, mTransTargetCon, mTransTargetTransaction, gTransTargetOraObjAccess)
                Else
                    Call GetTransferConnection(vObjConn, mTransSourceCon, mTransSourceTransaction, gTransSourceOraObjAccess)
                End If

                ' ** Sybase
                If Mid(vObjConn.FullPath, 1, "Sybase".Length) = "Sybase" Then

                    ' The shared readers are closed before the active database is switched.
                    CloseDBReader(mReader)
                    CloseDBReader(mLocalReader)

                    vDBName = pDBName
                    ' Brackets are stripped only for ChangeDatabase, so "[Sales]" becomes "Sales".
                    ' The query builder below still receives the original pDBName.
                    If vDBName.Contains("[") Then
                        vDBName = vDBName.Replace("[", "")
                    End If
                    If vDBName.Contains("]") Then
                        vDBName = vDBName.Replace("]", "")
                    End If

                    If pSourceServer = True Then
                        mTransSourceCon.ChangeDatabase(vDBName)
                    Else
                        mTransTargetCon.ChangeDatabase(vDBName)
                    End If

                    ' The server type is chosen only by the start of the node's FullPath, so the
                    ' node must sit under a branch whose text starts with "Sybase".
                    sSql = GetSybaseTablesSQL4DBDict(True, pDBName)
                    If pSourceServer = False Then
                        FrmDataTransfer.mTargetServerType = "Sybase"
                    Else
                        FrmDataTransfer.mSourceServerType = "Sybase"
                    End If

                Else
                    ' ** Oracle
                    If Mid(vObjConn.FullPath, 1, "Oracle".Length) = "Oracle" Then

                        ' Oracle makes no database switch; the schema name and the side's access
                        ' string go to the query builder instead.
                        If pSourceServer = True Then
                            sSql = GetOracleTablesSQL4DBDict(gTransSourceOraObjAccess, pDBName)
                        Else
                            sSql = GetOracleTablesSQL4DBDict(gTransTargetOraObjAccess, pDBName)
                        End If

                        If pSourceServer = False Then
                            FrmDataTransfer.mTargetServerType = "Oracle"
                        Else
                            FrmDataTransfer.mSourceServerType = "Oracle"
                        End If

                    Else
                        ' ** "SQL Server"
                        If Mid(vObjConn.FullPath, 1, "SQLServer".Length) = "SQLServer" Then

                            ' As in the Sybase branch, the readers are closed and a bracket-free
                            ' name is used for the database switch.
                            CloseDBReader(mReader)
                            CloseDBReader(mLocalReader)

                            vDBName = pDBName
                            If vDBName.Contains("[") Then
                                vDBName = vDBName.Replace("[", "")
                            End If
                            If vDBName.Contains("]") Then
                                vDBName = vDBName.Replace("]", "")
                            End If

                            If pSourceServer = True Then
                                mTransSourceCon.ChangeDatabase(vDBName)
                            Else
                                mTransTargetCon.ChangeDatabase(vDBName)
                            End If

                            ' The unmodified pDBName is passed to the query builder.
                            sSql = GetSQLServTablesSQL4DBDict(True, pDBName)

                            If pSourceServer = False Then
                                FrmDataTransfer.mTargetServerType = "SQLServer"
                            Else
                                FrmDataTransfer.mSourceServerType = "SQLServer"
                            End If

                        Else
                            'IBM DB2
                            If Mid(vObjConn.FullPath, 1, "IBM DB2".Length) = "IBM DB2" Then

                                If pSourceServer = True Then
                                    ' DB2 reuses the same access-string fields that the Oracle
                                    ' branch uses.
                                    sSql = GetDB2TablesSQL4DBDict(gTransSourceOraObjAccess, pDBName)
                                Else
                                    sSql = GetDB2TablesSQL4DBDict(gTransTargetOraObjAccess, pDBName)
                                End If

                                If pSourceServer = False Then
                                    FrmDataTransfer.mTargetServerType = "IBM DB2"
                                Else
                                    FrmDataTransfer.mSourceServerType = "IBM DB2"
                                End If
                            End If
                        End If
                    End If

                End If

                ' The chosen query must return a column called "name"; each row's value is added
                ' in the order the reader returns it.
                If pSourceServer = True Then
                    Call DB_ExecuteReader(mTransSourceCon, mTransSourceCommand, mTransSourceTransaction, sSql, mTransSourceReader)
                    Do While mTransSourceReader.Read()
                        CmbTables.Items.Add(mTransSourceReader("name").ToString)
                    Loop
                Else
                    Call DB_ExecuteReader(mTransTargetCon, mTransTargetCommand, mTransTargetTransaction, sSql, mTransTargetReader)

                    Do While mTransTargetReader.Read()
                        CmbTables.Items.Add(mTransTargetReader("name").ToString)
                    Loop
                End If

            End If

        Catch ex As Exception
            ' Any partly filled list is discarded, so the caller sees either all tables or none.
            CmbTables.Items.Clear()
            ' The error is classified by case-insensitive message text. Access-denied wording is
            ' tested first, then a closed connection; anything else falls to the generic message
            ' with the original text.
            If ex.Message.ToLower.Contains("not a valid user") = True Or ex.Message.ToLower.Contains("not allowed") = True Or ex.Message.ToLower.Contains("not able to access") = True Then
                ' At startup the message goes to the status bar, so loading does not stop on a
                ' dialog.
                If pStartUp = False Then
                    MessageBox.Show("Not a valid user in '" & pDBName & "' Schema  ", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    FrmDataTransfer.StsBarPnl1.Text = "Not a valid user in '" & pDBName & "' Schema"
                End If
            ElseIf ex.Message.ToUpper.Contains("CONNECTION IS CLOSED") = True Then
                If pStartUp = False Then
                    MessageBox.Show("Error occured while loading Schema Tables." & vbCrLf & vbCrLf & "The Connection is closed.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    FrmDataTransfer.StsBarPnl1.Text = "Error occured while loading Schema Tables. The Connection is closed."
                End If
            Else
                If pStartUp = False Then
                    MessageBox.Show("Error occured while loading Schema Tables" & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    FrmDataTransfer.StsBarPnl1.Text = "Error occured while loading Schema Tables. " & ex.Message.Trim
                End If
            End If
        Finally
            Try

                ' This runs after success and after error alike; the IsClosed test skips readers
                ' that are already closed.
                If mTransSourceReader IsNot Nothing AndAlso mTransSourceReader.IsClosed = False Then
                    mTransSourceReader.Close()
                End If
                If mTransTargetReader IsNot Nothing AndAlso mTransTargetReader.IsClosed = False Then
                    mTransTargetReader.Close()
                End If
                If mTransSourceCommand IsNot Nothing Then
                    mTransSourceCommand.Dispose()
                End If
                ' The fields are set to Nothing after disposal, so no later code reuses a disposed
                ' command.
                mTransSourceCommand = Nothing
                If mTransTargetCommand IsNot Nothing Then
                    mTransTargetCommand.Dispose()
                End If
                mTransTargetCommand = Nothing
            Catch ex As Exception
                ' A failure here skips the remaining cleanup steps, but the cursor is still
                ' restored below.
                Err = ex
            End Try
            ' This restores the wait cursor set at the start of the method, whatever the outcome.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
End Namespace
