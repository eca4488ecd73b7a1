' Plain data holder for one named print field and its formatting settings.
Imports System.Data.SqlServerCe

Public Class clsPrnField
    Public FieldName As String
    Public FieldNo As Int64
    Public Alingment As String
    Public FieldFunction As String
    Public OutputFormat As String

End Class
