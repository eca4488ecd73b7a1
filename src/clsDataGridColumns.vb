' Plain settings holder for one grid column: field, header, width, type and flags.
Option Explicit On

Public Class clsDataGridColumns
    Public MappingName As String
    Public HeaderText As String
    Public Width As Integer
    Public Type As eType
    Public _ReadOnly As Boolean
    Public Visible As Integer
End Class
