' Builds, on construction, two parallel lists for serialization: for each value of the Modules
' enum, Modul holds its name string and Keys, at the same index, the primary key name fetched
' through getPrimaryKeyName. GetKey reads that pairing back by index.
Imports System.Runtime.Serialization
<KnownType(GetType(PrimaryKeys))>
<DataContract>
Public Class PrimaryKeys

    Private _Keys As List(Of String)
    <DataMember>
    Public Property Keys As List(Of String)
        Get
            Return _Keys
        End Get
        Set(ByVal value As List(Of String))
            _Keys = value
        End Set
    End Property

    Private _Modul As List(Of String)
    <DataMember>
    Public Property Modul As List(Of String)
        Get
            Return _Modul
        End Get
        Set(ByVal value As List(Of String))
            _Modul = value
        End Set
    End Property

    Public Sub New()
        Keys = New List(Of String)
        Modul = New List(Of String)
        Keys.Clear()

        For Each mar As Modules In [Enum].GetValues(GetType(Modules))
            Modul.Add(GetEnumValueFromModulesAsString(mar))
            Keys.Add(altatecWebServiceHelper.getPrimaryKeyName(GetEnumValueFromModulesAsString(mar), GetConnectionString))
        Next
    End Sub

    Public Function GetKey(name As Modules) As String
        ' An unknown module gives IndexOf -1, and Keys(-1) throws ArgumentOutOfRangeException.
        Return Keys(Modul.IndexOf(GetEnumValueFromModulesAsString(name)))
    End Function

End Class
