' Defines a structure whose fields follow the Win32 rich edit CHARFORMAT2 layout in declared
' order, for passing character formatting to native code, and an enumeration naming three Office
' applications.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices
Imports My


Namespace SydeNo
Partial Module modDBGet_SubMain

    ' To insert text as diffrent fonts inside  a Rich Text Box   
    Public Structure CHARFORMAT2
        ''' <summary>
        ''' Native rich edit code reads cbSize to tell which format version it got, so it must hold
        ''' this structure's marshaled size.
        ''' </summary>
        Public cbSize As UInteger
        Public dwMask As UInteger
        Public dwEffects As UInteger
        Public yHeight As Integer
        Public yOffset As Integer
        Public crTextColor As Integer
        Public bCharSet As Byte
        Public bPitchAndFamily As Byte
        ''' <summary>
        ''' Marshaled as a fixed inline block of 32 characters, not as a pointer to a string.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public szFaceName() As Char
        Public wWeight As UInt16
        Public sSpacing As UInt16
        Public crBackColor As Integer
        Public lcid As Integer
        Public dwReserved As Integer
        Public sStyle As Int16
        Public wKerning As Int16
        Public bUnderlineType As Byte
        Public bAnimation As Byte
        Public bRevAuthor As Byte
        Public bReserved1 As Byte
    End Structure

    ''' <summary>
    ''' Members get the default values 0, 1 and 2 in order, so reordering them changes their
    ''' numbers.
    ''' </summary>
    Public Enum MSApplications
        WORD
        ACCESS
        EXCEL
    End Enum

End Module
End Namespace
