' Holds the day markers shown by the calendar as two appointment lists. The observable
' EventsCollection stores normal-category markers and notifies bindings when it is replaced.
' FerienEventCollection stores holiday days and is filled by LadeFerien during construction, using
' an ICS file chosen by the registry Bundesland value. Both Add methods skip a date that is
' already present. With Option Compare Text, all string comparisons on titles here are
' case-insensitive.
Option Compare Text
Imports Telerik.Windows.Controls
Imports System.Collections.ObjectModel


Public Class SpecialDaysModel
    Inherits ViewModelBase

    Private m_eventsCollection As New ObservableCollection(Of PAppointment)()
    Private _ferienEventsCollection As New List(Of PAppointment)


    Public Property EventsCollection() As ObservableCollection(Of PAppointment)
        Get
            Return m_eventsCollection
        End Get
        Set(value As ObservableCollection(Of PAppointment))
            m_eventsCollection = value
            OnPropertyChanged(Function() EventsCollection)
        End Set
    End Property
    Public Property FerienEventCollection() As List(Of PAppointment)
        Get
            Return _ferienEventsCollection
        End Get
        Set(value As List(Of PAppointment))
            _ferienEventsCollection = value
            OnPropertyChanged("FerienEventCollection")
        End Set
    End Property
    Public Sub AddEvent(ByVal eve As PAppointment)
        Me.EventsCollection.Add(eve)
    End Sub
    Public Sub AddEvent(ByVal aDate As Date)
        If Me.EventsCollection.Where(Function(t) t.Date = aDate).Count = 0 Then
            ' Marker items are always titled "Tag", so a later RemoveEvent for that date must pass
            ' that title.
            m_eventsCollection.Add(New PAppointment("Tag", aDate.Day, aDate.Month, aDate.Year, Kategorie.Normal))
        End If
    End Sub
    Public Sub AddFerienEvent(ByVal aDate As Date)
        If Me.FerienEventCollection.Where(Function(t) t.Date = aDate).Count = 0 Then
            ' This is a plain List, so adding a day raises no change notification.
            FerienEventCollection.Add(New PAppointment("Tag", aDate.Day, aDate.Month, aDate.Year, Kategorie.Ferien))
        End If
    End Sub
    ''' <summary>
    ''' Only the day of the month is compared. A title on the 5th matches the 5th of any month.
    ''' </summary>
    Public Function ContainsEvent(ByVal day As Integer, ByVal title As String)
        For Each eve As PAppointment In Me.EventsCollection
            If eve.Title = title And eve.Day = day Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Sub New()
        LadeFerien()
    End Sub
    Private Sub NotifyCollectionChanged()
        OnPropertyChanged(Function() EventsCollection)
    End Sub
    Public Sub RemoveEvent(ByVal __date As Date, ByVal title As String)
        Dim indexList As New List(Of Integer)
        For i As Integer = 0 To Me.EventsCollection.Count - 1
            With Me.EventsCollection
                If .Item(i).Date = __date And .Item(i).Title = title Then
                    indexList.Add(i)

                End If
            End With
        Next
        ' Matches are removed from the highest index down, so earlier removals do not shift later
        ' ones. For matches at 2 and 5, index 5 is removed before index 2.
        indexList.Reverse()
        For Each i As Integer In indexList
            Me.EventsCollection.RemoveAt(i)
        Next
    End Sub
    ''' <summary>
    ''' Holidays are loaded only when the registry Bundesland value is non-empty. Otherwise the list
    ''' simply stays cleared.
    ''' </summary>
    Public Sub LadeFerien()
        Me.FerienEventCollection.Clear()
        Dim ics As New ICSParser(brinoFen.altatecClass.Username, brinoFen.altatecClass.gWAVPfad)
        Dim icsFile As String
        If brinoFen.altatecClass.getREG("Bundesland", "").Trim <> "" Then
            icsFile = ics.getFerienICSFile(Date.Now.Year, brinoFen.altatecClass.getREG("Bundesland", "Baden-Württemberg"), False, True)
            ' The file is fetched again with the other flag pair when the year recorded in the
            ' registry differs from the current year or the file is missing. The year is then
            ' stored so this happens once per year.
            If brinoFen.altatecClass.getREG("FerienJahrEingelesen", "1999") <> Date.Now.Year Or Not brinoFen.altatecClass.FileExists(icsFile) Then
                ics.getFerienICSFile(Date.Now.Year, brinoFen.altatecClass.getREG("Bundesland", "Baden-Württemberg"), True, False)
                brinoFen.altatecClass.WriteReg("FerienJahrEingelesen", Date.Now.Year)
            End If
            For Each ICST As ICSTermin In ics.ParseFromICS(icsFile)
                Dim aDate As Date = ICST.Start
                ' Ende is exclusive. A term from 1 Aug to 4 Aug adds 1, 2 and 3 Aug.
                While aDate < ICST.Ende
                    Me.AddFerienEvent(aDate)
                    aDate = aDate.AddDays(1)
                End While
            Next

        End If


    End Sub
End Class
