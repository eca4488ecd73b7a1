''' <summary>
''' Holds nIndex with two Double values, mMiktar and mSiparisMiktar, as public fields only.
''' </summary>
Public Class clsFisSatirTemp
    Public nIndex As Integer
    Public mMiktar As Double
    Public mSiparisMiktar As Double
End Class
