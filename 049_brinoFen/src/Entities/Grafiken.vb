' Maps rows of the grafiken table, each holding a binary file (Datei) tied to another record by
' module name and number. FromEntity finds the graphic for any entity by matching LOWER(Modul)
' against the entity's TableName and ModulNummer against its primary key, returning the first
' match, or Nothing when there is none or the entity is Nothing.
Imports brinoFen.Database
Imports brinoFen.Database.Attributes

Namespace Entities
    <Table("grafiken")>
    Public Class Grafiken
        Inherits EntityBase

        <Column("ID", True)>
        Public Property ID As Long
            Get
                Return GetValue(Of Long)("ID")
            End Get
            Set(value As Long)
                SetValue(Of Long)("ID", value)
                OnPropertyChanged("ID")
            End Set
        End Property

        <Column("Modulnummer", False)>
        Public Property Modulnummer As Long
            Get
                Return GetValue(Of Long)("Modulnummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Modulnummer", value)
                OnPropertyChanged("Modulnummer")
            End Set
        End Property

        <Column("Modul", False)>
        Public Property Modul As String
            Get
                Return GetValue(Of String)("Modul")
            End Get
            Set(value As String)
                SetValue(Of String)("Modul", value)
                OnPropertyChanged("Modul")
            End Set
        End Property

        <Column("Datei", False)>
        Public Property Datei As Byte()
            Get
                Return GetValue(Of Byte())("Datei")
            End Get
            Set(value As Byte())
                SetValue(Of Byte())("Datei", value)
                OnPropertyChanged("Datei")
            End Set
        End Property

        Public Sub New()

        End Sub

        Public Shared Function FromEntity(Of T As {New, EntityBase})(entity As T) As Grafiken
            If entity Is Nothing Then
                Return Nothing
            End If

            Dim grafik As New Grafiken

            ' Lists this entity's own fields and compares LOWER(Modul) with TableName as given, so
            ' a mixed-case TableName finds no row; e.g. TableName 'fernwartung' with key 42
            ' matches Modul 'FERNWARTUNG' and ModulNummer 42.
            Dim selection As New EntitySelection(Of Grafiken)("SELECT " & String.Join(",", grafik.GetFields) & " FROM grafiken " &
                               " WHERE LOWER(Modul) = '" & entity.TableName & "' AND " &
                               " ModulNummer = " & entity.GetPrimaryKey.Value & ";")

            ' When several rows match, only the first is returned.
            If Not selection Is Nothing AndAlso selection.Count > 0 Then
                Return selection(0)
            End If

            Return Nothing
        End Function
    End Class
End Namespace
