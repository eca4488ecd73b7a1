' Holds shared helpers. LoadImage builds a Bitmap from an embedded resource of the executing
' assembly, whose name is a fixed prefix followed by imageName. Settings exposes one shared table,
' filled from SettingDefaults.Values when xGlobal is first used.
Option Strict On
Option Explicit On

Public Class xGlobal
    Private Sub New()
    End Sub

    Public Shared Function LoadImage(ByVal imageName As String) As Bitmap
        Return New Bitmap(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("PocketSignature." & imageName))
    End Function

    Public Class ConstValues
        Public Const EmptyAddress As String = "0.0.0.0"
    End Class

    ''' <summary>
    ''' The Hashtable constructor that takes an IDictionary copies the entries, so later changes to
    ''' SettingDefaults.Values do not reach this table.
    ''' </summary>
    Private Shared _settings As Settings = New Settings(SettingDefaults.Values)
    Public Shared ReadOnly Property Settings() As Settings
        Get
            Return _settings
        End Get
    End Property
End Class

''' <summary>
''' The settings xGlobal keeps (xGlobal is referenced nowhere): a copy of SettingDefaults.Values.
''' </summary>
Public Class Settings
    Inherits Hashtable
    ''' <summary>
    ''' CType requires defaults to implement IDictionary; any other object throws
    ''' InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal defaults As Object)
        MyBase.New(CType(defaults, IDictionary))
    End Sub
End Class

Public Class SettingDefaults
    Public Shared ReadOnly Values As New Hashtable
End Class
