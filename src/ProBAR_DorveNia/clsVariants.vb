' Holds two public string fields, Variant_ and Value, both Nothing until assigned.
Imports PrilaLio
Namespace Global.ProBAR_DorveNia
Public Class clsVariants
    Public Variant_, Value As String

End Class
End Namespace
