''' <summary>
''' Holds FieldName, FieldNo, Alingment, FieldFunction and OutputFormat as public values with no
''' behaviour.
''' </summary>
Public Class clsField
    Public FieldName As String
    Public FieldNo As Long
    Public Alingment As String
    Public FieldFunction As String
    Public OutputFormat As String
End Class
