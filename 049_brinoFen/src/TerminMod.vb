' Holds one appointment record as bindable properties. Each setter stores the value in its backing
' field and then calls the inherited OnPropertyChanged with the property's name, so listeners are
' told of every assignment. The setters do not check or compare values, so assigning an unchanged
' value still raises the notification. The date values (Datum, StartDate, EndDate) and the time
' texts (Von, Bis) are independent fields, and nothing here keeps them in step.
Imports brinoFen.Entities

Public Class TerminMod
    Inherits EntityBase

    ''' <summary>
    ''' _datum, _startDt and _endDt hold Date.MinValue until they are assigned.
    ''' </summary>
    Private _datum As Date
    Private _userName As String = ""
    Private _kategorie As String = ""
    Private _bemerkung As String = ""
    ''' <summary>
    ''' _von, _bis, _betreff, _ort and _asp have no initializer, so their properties return Nothing
    ''' until set. The fields above start as empty strings instead.
    ''' </summary>
    Private _von As String
    Private _bis As String
    Private _betreff As String
    Private _ort As String
    Private _asp As String
    Private _privat As Boolean
    ''' <summary>
    ''' The integer 0 is converted to the text "0", so Nummer reads "0" rather than an empty string
    ''' before any assignment.
    ''' </summary>
    Private _nummer As String = 0
    ''' <summary>
    ''' Stored as a string but exposed as Long through ALTATECNummer. Before any assignment that
    ''' property reads 0.
    ''' </summary>
    Private _altatecNr As String = 0
    Private _startDt As Date
    Private _endDt As Date

    ''' <summary>
    ''' Datum is a separate value from StartDate and EndDate, and setting one does not change the
    ''' others.
    ''' </summary>
    Public Property Datum() As Date
        Get
            Return _datum
        End Get
        Set(ByVal value As Date)
            _datum = value
            ' The value is assigned before the notification, so a handler that reads Datum during
            ' the event sees the new value. The name string must match the property name exactly,
            ' so renaming the property means changing this literal as well.
            OnPropertyChanged("Datum")
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _userName
        End Get
        Set(ByVal value As String)
            _userName = value
            OnPropertyChanged("UserName")
        End Set
    End Property
    Public Property Kategorie() As String
        Get
            Return _kategorie
        End Get
        Set(ByVal value As String)
            _kategorie = value
            OnPropertyChanged("Kategorie")
        End Set
    End Property
    Public Property Bemerkung() As String
        Get
            Return _bemerkung
        End Get
        Set(ByVal value As String)
            _bemerkung = value
            OnPropertyChanged("Bemerkung")
        End Set
    End Property
    ''' <summary>
    ''' Von and Bis are free text, with no parsing and no link to StartDate or EndDate.
    ''' </summary>
    Public Property Von() As String
        Get
            Return _von
        End Get
        Set(ByVal value As String)
            _von = value
            OnPropertyChanged("Von")
        End Set
    End Property
    Public Property Bis() As String
        Get
            Return _bis
        End Get
        Set(ByVal value As String)
            _bis = value
            OnPropertyChanged("Bis")
        End Set
    End Property
    Public Property Betreff() As String
        Get
            Return _betreff
        End Get
        Set(ByVal value As String)
            _betreff = value
            OnPropertyChanged("Betreff")
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return _ort
        End Get
        Set(ByVal value As String)
            _ort = value
            OnPropertyChanged("Ort")
        End Set
    End Property
    Public Property Ansprechpartner() As String
        Get
            Return _asp
        End Get
        Set(ByVal value As String)
            _asp = value
            OnPropertyChanged("Ansprechpartner")
        End Set
    End Property
    ''' <summary>
    ''' Privat starts as False.
    ''' </summary>
    Public Property Privat() As Boolean
        Get
            Return _privat
        End Get
        Set(ByVal value As Boolean)
            _privat = value
            OnPropertyChanged("Privat")
        End Set
    End Property
    Public Property Nummer() As String
        Get
            Return _nummer
        End Get
        Set(ByVal value As String)
            _nummer = value
            OnPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Only this setter writes _altatecNr, so the stored text is always a whole number and the
    ''' getter's conversion cannot fail. For example, 4711 is kept as "4711".
    ''' </summary>
    Public Property ALTATECNummer() As Long
        Get
            Return _altatecNr
        End Get
        Set(ByVal value As Long)
            _altatecNr = value
            OnPropertyChanged("ALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' StartDate and EndDate are not checked against each other, so an end before the start is
    ''' stored as given.
    ''' </summary>
    Public Property StartDate() As Date
        Get
            Return _startDt
        End Get
        Set(ByVal value As Date)
            _startDt = value
            OnPropertyChanged("StartDate")
        End Set
    End Property
    Public Property EndDate() As Date
        Get
            Return _endDt
        End Get
        Set(ByVal value As Date)
            _endDt = value
            OnPropertyChanged("EndDate")
        End Set
    End Property
End Class
