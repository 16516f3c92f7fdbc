' Queries a caller's open connection for server details, choosing the command class by the
' connection's runtime type name and reading through a late-bound reader that Finally closes.
' GetServerTempDBs gathers database names into a pipe-prefixed string and falls back to "|tempdb"
' when no query applies or anything throws. GetServerVersion keeps the first value of a per-server
' version query and reshapes Sybase and Oracle text into a short label, returning "" on any error.
Namespace SydeNo
Partial Public Class FrmDBConnect
    Inherits Form

#Region "  SERVER VERSION  "

    ''' <summary>
    ''' Only Sybase and IBM DB2 get a query from GetDBSQLQuery; Oracle, SQLServer and unlisted types
    ''' leave mCmd empty and return "|tempdb".
    ''' </summary>
    Private Function GetServerTempDBs(ByRef mCon As Object, ByVal pServerType As String, ByVal pServerVersion As String) As String
        Dim mDB As String = ""
        Dim mComm As Object = Nothing
        Dim mRdr As Object = Nothing
        Dim mCmd As String, mCmdW As String

        Try

            GetServerTempDBs = ""

            mCmdW = ""
            mCmd = ""
            mDB = ""

            Select Case pServerType.Trim

                Case "Sybase"
                    mCmd = GetDBSQLQuery("Sybase", pServerVersion, "", "GET#DBS", "master", "", "", "", "", "", 0, 0, "", "", "")

                Case "Oracle"

                Case "SQLServer"

                Case "IBM DB2"
                    mCmd = GetDBSQLQuery("IBM DB2", pServerVersion, "", "GET#DBS", "master", "", "", "", "", "", 0, 0, "", "", "")

            End Select


            If mCmd <> "" Then

                ' An unmatched connection type leaves mComm Nothing, so the late-bound
                ' ExecuteReader throws and the Catch returns "|tempdb".
                If mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                    mComm = New System.Data.Odbc.OdbcCommand(mCmd, mCon)
                ElseIf mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Then
                    mComm = New System.Data.OracleClient.OracleCommand(mCmd, mCon)
                ElseIf mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                    mComm = Get_Ora_DAC_Command(mCmd, mCon)
                ElseIf mCon.GetType.FullName = "System.Data.SqlClient.SqlConnection" Then
                    mComm = New System.Data.SqlClient.SqlCommand(mCmd, mCon)
                ElseIf mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                    mComm = New System.Data.Odbc.OdbcCommand(mCmd, mCon)
                End If

                mRdr = mComm.ExecuteReader

                If mRdr.HasRows Then

                    While mRdr.Read

                        ' Rows tempdb and tempdb2 give "|tempdb|tempdb2"; a query with no rows
                        ' yields "" rather than the fallback.
                        mDB = mDB & "|" & mRdr("name")

                    End While

                End If

                GetServerTempDBs = mDB

            Else

                GetServerTempDBs = "|tempdb"

            End If

        Catch ex As Exception

            GetServerTempDBs = "|tempdb"

        Finally

            ' Only the reader is closed; the connection stays open and belongs to the caller.
            If Not mRdr Is Nothing Then
                If mRdr.IsClosed = False Then
                    mRdr.Close()
                End If
            End If


        End Try

    End Function

    Private Function GetServerVersion(ByRef mCon As Object, ByVal pServerType As String) As String
        Dim mVer1() As String
        Dim mComm As Object = Nothing
        Dim mRdr As Object = Nothing
        Dim mCmd As String

        Try

            ReDim mVer1(0)
            GetServerVersion = ""
            mCmd = ""

            Select Case pServerType.Trim

                Case "Sybase"
                    mCmd = "select @@version"

                Case "Oracle"
                    mCmd = "select BANNER from v$version where upper(banner) like 'ORACLE%'"

                ' The first two characters of productversion pick the year, so 10.50.1600.1 at
                ' level RTM reads "SQL Server 2008 - 10.50.1600.1 - RTM"; other prefixes add no
                ' year.
                Case "SQLServer"
                    mCmd = "SELECT 'SQL Server ' "
                    mCmd = mCmd & " + CASE WHEN LEFT(CAST(SERVERPROPERTY('productversion') AS VARCHAR),2) = '8.' THEN '2000' "
                    mCmd = mCmd & "       WHEN LEFT(CAST(SERVERPROPERTY('productversion') AS VARCHAR),2) = '9.' THEN '2005' "
                    mCmd = mCmd & "       WHEN LEFT(CAST(SERVERPROPERTY('productversion') AS VARCHAR),2) = '10' THEN '2008' ELSE '' END"
                    mCmd = mCmd & " + ' - ' + CAST(SERVERPROPERTY('productversion') AS VARCHAR) "
                    mCmd = mCmd & " + ' - ' + CAST(SERVERPROPERTY('productlevel') AS VARCHAR) "

                Case "IBM DB2"
                    mCmd = "SELECT SERVICE_LEVEL,INST_NAME FROM TABLE (sysproc.env_get_inst_info()) as x"

            End Select

            If mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                mComm = New System.Data.Odbc.OdbcCommand(mCmd, mCon)
            ElseIf mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Then
                mComm = New System.Data.OracleClient.OracleCommand(mCmd, mCon)
            ElseIf mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                mComm = Get_Ora_DAC_Command(mCmd, mCon)
            ElseIf mCon.GetType.FullName = "System.Data.SqlClient.SqlConnection" Then
                mComm = New System.Data.SqlClient.SqlCommand(mCmd, mCon)
            ElseIf mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                mComm = New System.Data.Odbc.OdbcCommand(mCmd, mCon)
            End If

            mRdr = mComm.ExecuteReader

            If mRdr.HasRows Then

                ' Exit While keeps only the first column of the first row, which IBM DB2 returns
                ' unchanged.
                While mRdr.Read
                    mCmd = mRdr(0).ToString
                    Exit While
                End While

            End If

            If pServerType.Trim = "Sybase" Then
                ' "Adaptive Server Enterprise/15.7/..." becomes "Sybase Adaptive Server Enterprise
                ' - 15.7"; text without a slash makes mVer1(1) throw, giving "".
                mVer1 = Split(mCmd, "/")
                mCmd = "Sybase " & mVer1(0) & " - " & mVer1(1)
            ElseIf pServerType.Trim = "Oracle" Then
                ' "Oracle Database 11g Enterprise Edition Release 11.2.0.1.0 - 64bit Production"
                ' becomes "Oracle 11g Enterprise Edition 11.2.0.1.0 - 64bit Production" here.
                mCmd = mCmd.Replace("Database ", "")
                mCmd = mCmd.Replace("Release ", "")
                ' Cutting at the first " - " and trimming leaves "Oracle 11g Enterprise Edition
                ' 11.2.0.1.0"; a hyphen without surrounding spaces makes InStr return 0 and Mid
                ' return "".
                If mCmd.Contains("-") Then
                    mCmd = Mid(mCmd, 1, InStr(mCmd, " - ")).Trim
                End If
            ElseIf pServerType.Trim = "IBM DB2" Then
            End If

            GetServerVersion = mCmd

        Catch ex As Exception

            ' Any failure, including an unmatched connection type, reports an empty version.
            GetServerVersion = ""
            Exit Function

        Finally

            If Not mRdr Is Nothing Then
                If mRdr.IsClosed = False Then
                    mRdr.Close()
                End If
            End If


        End Try

    End Function


#End Region

End Class
End Namespace
