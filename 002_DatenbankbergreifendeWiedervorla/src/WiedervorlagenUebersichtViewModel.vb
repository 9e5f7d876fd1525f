' Collects follow-up entries whose von_mitarbeiter equals one fixed name from every cluster
' database. It exposes them as the raw collection and as a ListCollectionView grouped by
' VariableString01. All loading happens in the constructor, without exception handling.
Imports System.Windows.Data
Imports altatec
Imports altatec.Collections
Imports altatec.Datenbank.Tabellen
Imports altatec.Export
Imports altatec.GUI
Imports altatec.MVVM
Imports altatec.Search.LinqToSql

Public Class WiedervorlagenÜbersichtViewModel
    Inherits EntitieBase

    Dim _Wiedervorlagen1 As ListCollectionView
    Public Property Wiedervorlagen1() As ListCollectionView
        Set(ByVal Value As ListCollectionView)
            _Wiedervorlagen1 = Value
            NotifyPropertyChanged("Wiedervorlagen1")
        End Set
        Get
            Return _Wiedervorlagen1
        End Get
    End Property

    Dim _Wiedervorlagen As New ImprovedCollection(Of wiedervorlage)
    Public Property Wiedervorlagen() As ImprovedCollection(Of wiedervorlage)
        Set(ByVal Value As ImprovedCollection(Of wiedervorlage))
            _Wiedervorlagen = Value
            NotifyPropertyChanged("Wiedervorlagen")
        End Set
        Get
            Return _Wiedervorlagen
        End Get
    End Property

    Public Sub New()
        altatecClient.Init(Nothing)

        For Each DB As Database.Database In altatecClient.ClusterDatabases
            Wiedervorlagen.AddRange(New wiedervorlage().Getwiedervorlage("*", "von_mitarbeiter = 'Max Mustermann'", DB))
        Next

        ' The view wraps the collection filled above, so it must be created after the loop; later
        ' replacing Wiedervorlagen does not change it.
        Wiedervorlagen1 = New ListCollectionView(Wiedervorlagen)
        Wiedervorlagen1.GroupDescriptions.Add(New PropertyGroupDescription("VariableString01"))

    End Sub
End Class
