' Holds the designer-side part of a Windows Forms dialog: the DB2 host, port, database, user,
' password and timeout text boxes with their labels, a SQL Windows-authentication check box, and
' private fields for paths, server lists and loading state. The constructor calls
' InitializeComponent, and Dispose releases the component container before the base form.
Option Strict Off
Option Explicit On

Namespace SydeNo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmDBConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' When disposing is False, managed objects are not touched, and components may be
            ' Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents TxtDB2Timeout As System.Windows.Forms.TextBox
    Friend WithEvents LblDB2Timeout As System.Windows.Forms.Label
    Friend WithEvents TxtDB2Pass As System.Windows.Forms.TextBox
    Friend WithEvents TxtDB2User As System.Windows.Forms.TextBox
    Friend WithEvents LblDB2Pass As System.Windows.Forms.Label
    Friend WithEvents LblDB2User As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtDB2Host As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtDB2Database As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtDB2Port As System.Windows.Forms.TextBox
    Friend WithEvents ChkSQLWinAuth As System.Windows.Forms.CheckBox

#Region "Form Locals"
    Private mSybaseIniPath As String
    Private mOracleIniPath As String
    Private mDB2IniPath As String
    Private mCurrTab As Integer
    Private mOpeningConnection As Boolean = False
    Private mConnectionKey As Integer = 1

    ''' <summary>
    ''' Each array is declared with upper bound 0, so it starts with exactly one element that is
    ''' Nothing.
    ''' </summary>
    Private OraTNSNames(0) As String
    Private SybServers(0) As String
    Private DB2Servers(0) As String
    Private gFormLoading As Boolean = False
    Private pAppText As String = "Connection"
#End Region

#Region "New function"
    Dim pStartTime As DateTime
    Dim dTS As TimeSpan
    ''' <summary>
    ''' Because this is a Byte, it can only hold 0 to 255.
    ''' </summary>
    Private pLoadConnChkSeconds As Byte = 20

    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

End Class
End Namespace
