''' <summary>
''' Pairs a Long ID with description text; the constructor does not set sKod, so it stays Nothing
''' until assigned.
''' </summary>
Public Class clsCombo

    Public nID As Long
    Public sAciklama As String
    Public sKod As String

    Public Sub New(ByVal nID_ As Long, ByVal sAciklama_ As String)
        nID = nID_
        sAciklama = sAciklama_
    End Sub

    ''' <summary>
    ''' Text form is sAciklama alone, so nID stays hidden.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return sAciklama

    End Function


End Class
