Imports vb = Microsoft.VisualBasic
Namespace SydeNo
''' <summary>
''' Declares no members, so instances hold no state or behavior.
''' </summary>
Public Class clsDBConnection
End Class
End Namespace
