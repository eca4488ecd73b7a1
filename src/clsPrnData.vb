' Plain data holder describing a named character range with an associated variable.
Imports System.Data.SqlServerCe

Public Class clsPrnData
    Public sName As String
    Public nStartCharacter As Integer
    Public nLength As Integer
    Public sVariable As String

End Class
