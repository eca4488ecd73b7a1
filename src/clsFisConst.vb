''' <summary>
''' Holds ten fields declared without a type, so each is an Object that starts as Nothing.
''' </summary>
Public Class clsFisConst
    Public FTKAYONC
    Public FTOZELFIS
    Public FTDEPO
    Public FTIADE
    Public FTTIP
    Public FTSTK
    Public FTCAR
    Public FTMUH
    Public FTKAS
    Public FTBAN
End Class
