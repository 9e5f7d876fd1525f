' Caches each user's list of shared folders in a shared dictionary and supplies the account lists
' that ComcenterSQL.GibAnwender filters by. gibFreigegebeneOrdner answers a repeat request for the
' last queried user from the cache, and otherwise reloads through ComcenterSQL.GibFreigaben and
' replaces the entry. CleareKonten drops the cache, so the next request reloads. All state is
' Shared, including Gruppen, which the instance constructor replaces. The flag AusErledigtLoeschen
' controls whether LoescheEmail may delete from Posteingang\Erledigt.
Imports System.Collections.ObjectModel
Imports System.Data
Imports brinoFen

Public Class KontenVerwaltung
    ''' <summary>
    ''' Keyed by user name; gibFreigegebeneOrdner is the only method that fills it.
    ''' </summary>
    Private Shared Konten As New Dictionary(Of String, List(Of Konto))

    Public Shared Gruppen As ObservableCollection(Of Konto)

    Private Shared _AusErledigtLoeschen As Boolean?

    ''' <summary>
    ''' An unset flag reads as True, so deleting from Erledigt stays allowed until it is set to
    ''' False.
    ''' </summary>
    Public Shared Property AusErledigtLoeschen As Boolean
        Get
            Return If(_AusErledigtLoeschen, True)
        End Get
        Set(value As Boolean)
            _AusErledigtLoeschen = value
        End Set
    End Property

    Private Shared abgefrageterAnwender As String = String.Empty


    ''' <summary>
    ''' The cache answers only when the same user is asked twice in a row; the sequence A, B, A
    ''' reloads A. A fresh list is sorted with Konto's default ordering before it is stored.
    ''' </summary>
    Friend Shared Function gibFreigegebeneOrdner(anwender As String) As List(Of Konto)
        If anwender.Equals(abgefrageterAnwender) Then Return Konten.Item(anwender)
        abgefrageterAnwender = anwender
        Dim liste As List(Of Konto) = ComcenterSQL.GibFreigaben(anwender)
        liste.Sort()


        ' Replacing an existing key avoids the exception Dictionary.Add would raise for a
        ' duplicate key.
        If Konten.ContainsKey(anwender) Then
            Konten.Remove(anwender)
            Konten.Add(anwender, liste)
        Else
            Konten.Add(anwender, liste)
        End If

        Return Konten.Item(anwender)

    End Function

    Public Shared Function IstEigenesKonto(ordnerName As String) As Boolean
        Return ordnerName.Equals(MainWindow.SelectedUsername)
    End Function

    Public Shared Function IstPostfach(ordnerName As String) As Boolean
        Return ordnerName.StartsWith("Postfach")
    End Function

    Public Shared Function GibAnzuzeigendeAnwender() As List(Of Konto)
        Dim konten As List(Of Konto) = New List(Of Konto)()
        ' The second argument is the quoted pair "'kontensperren', '<Username>'", handed to
        ' SQL_ReadGruppen along with "Gruppenname1".
        Dim path As String = "'kontensperren', '" + Username + "'"
        Dim sperrkonten = SQL_ReadGruppen("Gruppenname1", path)

        Try
            konten.AddRange(sperrkonten)
            Return konten
        Catch
            altatecClass.WriteErrLog(Nothing, "GibAnzuzeigendeAnwender", String.Empty)
        End Try
        Return konten
    End Function

    ''' <summary>
    ''' Reads the KontenSperren rows of the current user with Gruppennummer3 = 1, the opposite of
    ''' the 0 used in ComcenterSQL. Only Name1 is filled on each Konto; quotes in the user name are
    ''' doubled.
    ''' </summary>
    Public Shared Function GibSperrendeAnwender() As List(Of Konto)
        Dim anwenderName As String = If(altatecClass.Username, String.Empty).Replace("'", "''")
        Dim sql As String = $"SELECT Gruppen.Name1 FROM Gruppen WHERE (((Gruppen.Gruppenname)='{anwenderName}') AND ((Gruppen.Gruppe)='KontenSperren') AND ((Gruppen.Gruppennummer3)=1));"
        Dim Result As String = String.Empty
        Dim table = altatecClass.getDataTable(sql, Result)
        Dim Konten As List(Of Konto) = New List(Of Konto)()
        Dim username As String

        Try
            If table Is Nothing Then Return Konten
            Dim Tmp As List(Of Konto) = New List(Of Konto)()

            For Each row As DataRow In table.Rows
                username = row(0).ToString()
                Tmp.Add(New Konto With {
                            .Name1 = username
                        })
            Next


            Return Tmp
        Catch
            altatecClass.WriteErrLog(Nothing, "GibSperrendeAnwender", String.Empty)
        End Try
        Return Konten
    End Function

    ''' <summary>
    ''' The constructor replaces the shared Gruppen collection, so creating an instance empties it
    ''' for every user of the class.
    ''' </summary>
    Public Sub New()
        Gruppen = New ObservableCollection(Of Konto)()
    End Sub

    ''' <summary>
    ''' Also resets the last queried user, so the next gibFreigegebeneOrdner call always reloads.
    ''' </summary>
    Public Shared Sub CleareKonten()
        Konten.Clear()
        abgefrageterAnwender = String.Empty
    End Sub

End Class
