''' <summary>
''' Same pairing as clsCombo but with a String ID; the constructor leaves sKod Nothing.
''' </summary>
Public Class clsComboSrting

    Public sID As String
    Public sAciklama As String
    Public sKod As String

    Public Sub New(ByVal sID_ As String, ByVal sAciklama_ As String)
        sID = sID_
        sAciklama = sAciklama_
    End Sub

    ''' <summary>
    ''' Text form is sAciklama alone, so items with the same description but different sID look
    ''' identical.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return sAciklama

    End Function

End Class
