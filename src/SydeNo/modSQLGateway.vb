' Picks the SQL-building routine for a database engine from the server type name and forwards
' every query option to it unchanged. The chosen routine's text is returned as is. An unrecognised
' server type, or any exception raised while building the query, yields an empty string.
Option Strict On
Option Explicit On
Imports System.Data.OracleClient

Namespace SydeNo
Partial Module modSQLGateway
    ' Function to get SQL query for the database and object type like Table, Database Index etc...
    Public Function GetDBSQLQuery(ByVal _ServerType As String, ByVal _ServerVersion As String, ByVal _ObjectType As String, ByVal _SQLType As String, Optional ByVal _DBName As String = "", Optional ByVal _ObjectName As String = "", Optional ByVal _FileName As String = "", Optional ByVal _OwnerName As String = "", Optional ByVal _UserName As String = "", Optional ByVal _OraObjAccess As String = "", Optional ByVal _MaxColumnLength As Byte = 0, Optional ByVal _MaxColumnTypeLength As Byte = 0, Optional ByVal _ObjectDelimiter As String = "", Optional ByVal _OraUnwantedUsers As String = "", Optional ByVal _ObjViewCount As String = "") As String
        ' Any exception from a builder is caught below, so callers get an empty string and cannot
        ' tell a failure apart from an unsupported server type.
        Try
            GetDBSQLQuery = ""
            Dim SqlQuery As String = ""

            ' Surrounding spaces are trimmed, so " Oracle " selects Oracle; any name not listed
            ' leaves SqlQuery empty.
            Select Case _ServerType.Trim
                Case "Sybase"
                    ' Only the Sybase builder takes _ServerVersion; the other three get the same
                    ' arguments without it.
                    SqlQuery = _
                        GetDB_Sybase_SQLQuery(_ServerType, _ServerVersion, _ObjectType, _SQLType, _DBName, _ObjectName, _FileName, _OwnerName, _UserName, _OraObjAccess, _MaxColumnLength, _MaxColumnTypeLength, _ObjectDelimiter, _OraUnwantedUsers, _ObjViewCount)
                Case "Oracle"
                    SqlQuery = _
                        GetDB_Oracle_SQLQuery(_ServerType, _ObjectType, _SQLType, _DBName, _ObjectName, _FileName, _OwnerName, _UserName, _OraObjAccess, _MaxColumnLength, _MaxColumnTypeLength, _ObjectDelimiter, _OraUnwantedUsers, _ObjViewCount)
                Case "SQLServer"
                    SqlQuery = _
                        GetDB_SQLServer_SQLQuery(_ServerType, _ObjectType, _SQLType, _DBName, _ObjectName, _FileName, _OwnerName, _UserName, _OraObjAccess, _MaxColumnLength, _MaxColumnTypeLength, _ObjectDelimiter, _OraUnwantedUsers, _ObjViewCount)
                Case "IBM DB2"
                    SqlQuery = _
                        GetDB_DB2_SQLQuery(_ServerType, _ObjectType, _SQLType, _DBName, _ObjectName, _FileName, _OwnerName, _UserName, _OraObjAccess, _MaxColumnLength, _MaxColumnTypeLength, _ObjectDelimiter, _OraUnwantedUsers, _ObjViewCount)
            End Select
            GetDBSQLQuery = SqlQuery
        Catch ex As Exception
            GetDBSQLQuery = ""
        End Try
    End Function

End Module
End Namespace
