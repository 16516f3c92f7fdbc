Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports Ini
Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
End Class
End Namespace
