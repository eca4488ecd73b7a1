''' <summary>
''' Plain data holder with four Integer and two Double public fields and no behavior.
''' </summary>
Public Class clsCarMiz
    Public yil As Integer
    Public ay As Integer
    Public raktip As Integer
    Public borc As Double
    Public alacak As Double
    Public isltip As Integer

End Class
