' A ListView that also carries an integer Index, stored and returned as given, with no range
' check; it is 0 until set.
Imports PrilaLio
Namespace Global.ProBAR_DorveNia
Public Class ListViewIndex
    Inherits ListView
    Private m_index As Integer
    Public Property Index() As Integer
        Get
            Return Me.m_index
        End Get
        Set(ByVal value As Integer)
            Me.m_index = value
        End Set
    End Property
End Class
End Namespace
