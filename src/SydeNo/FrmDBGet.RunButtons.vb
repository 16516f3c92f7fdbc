Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports System.io
Imports SydeNo.modMarkupSource
Imports System.reflection
Imports SydeNo.modRecordHandling

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    'query execution **************************************************************
    '******************************************************************************
    'rollback support**************************************************************
    '******************************************************************************

    Private Sub CmbCommit_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Commit-mode changes are ignored while commit mode is forced or while a SQL file is
        ' loading or executing, so programmatic updates to the combo do not trigger commit
        ' handling.
        If gForceCommitMode = True Then Exit Sub
        If gSQLFileLoading = True Or gSQLExecuting = True Then Exit Sub
        ' CommitCheck(1) runs before the auto-commit flag is updated below, so it still sees the
        ' previous commit mode.
        If CmbCommit.SelectedIndex = 1 Then
            CommitCheck(1)
        End If
        If CmbCommit.SelectedIndex = 1 Then
            gIsAutoCommitOn = True
        Else
            gIsAutoCommitOn = False
        End If
    End Sub

    Private Sub ButRun_Click(sender As Object, e As EventArgs)
        ButRunClick()
    End Sub

    Private Sub ButRunClick()
        ' The Run button always delegates to ButRunSQL with this fixed argument set.
        ButRunSQL(False, "", "", "", False, "", "", "", "Function", True)
    End Sub

    Private Sub ButCanRun_Click(sender As Object, e As EventArgs)
        If gDoingUndoRedo = True Then Exit Sub
        ButCanRunClick()
    End Sub

    Private Sub ButCanRunClick()
        ' Only raises the cancel flag; nothing here stops a running query.
        mCancelRun = True
    End Sub

    ''' <summary>
    ''' Runs mLocalCommand and never throws; failures are reported through pQryError and
    ''' pQryErrorMsg, which are reset first.
    ''' </summary>
    Private Sub ExecuteSQLQuery()

        Try
            pQryError = False
            pQryErrorMsg = ""
            ' Any open reader is closed before the command executes again.
            CloseDBReader(Nothing)
            ' Oracle is detected by the command's full type name, so other providers skip these
            ' settings.
            If mLocalCommand.GetType.FullName = "Oracle.DataAccess.Client.OracleCommand" Then
                mLocalCommand.InitialLONGFetchSize = 32767
            End If
            If gExecNonQuery = True Then
                mLocalReader = mLocalCommand.ExecuteNonQuery
            Else
                mLocalReader = mLocalCommand.ExecuteReader
            End If
            If mLocalCommand.GetType.FullName = "Oracle.DataAccess.Client.OracleCommand" Then
                ' Compares the first six characters case-insensitively, e.g. " select * from t"
                ' becomes "SELECT" and matches.
                If Mid(sSql.Trim, 1, "SELECT".Length).ToUpper.Trim = "SELECT" Then
                    '«START»
                    'change fetch size for improving performance for the default 100 fetch size for Oracle DB
                    Dim fld As FieldInfo
                    Dim lRowSize
                    Dim myType As Type = mLocalReader.GetType
                    ' The row size is read from a private reader field by reflection; a row size
                    ' of 200 makes FetchSize 200000.
                    fld = myType.GetField("m_rowSize", BindingFlags.NonPublic Or BindingFlags.Instance)
                    lRowSize = Val(fld.GetValue(mLocalReader))
                    mLocalReader.FetchSize = lRowSize * 1000
                    '«END»

                End If
            End If

        Catch ex As Exception
            ' The exception message goes to pQryErrorMsg for the caller.
            pQryErrorMsg += ex.Message
            pQryError = True
        End Try

    End Sub

End Class
End Namespace
