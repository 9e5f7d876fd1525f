' Types of the calendar that its files use and that stood nowhere: the wizard pages' interface, the
' special days of the calendar and the enumerations named by the code.

''' <summary>
''' A page of the series wizard (SerienterminSwitcher) that takes over the state of the previous page.
''' </summary>
Public Interface ISwitchable
    Sub UtilizeState(ByVal state As Object)
End Interface

''' <summary>
''' Kind of a special day in the calendar.
''' </summary>
Public Enum Kategorie
    Normal
    Feiertag
    Ferien
    Privat
    Krankheit
    Urlaub
End Enum

Public Enum Wochentag
    Montag
    Dienstag
    Mittwoch
    Donnerstag
    Freitag
    Samstag
    Sonntag
End Enum

''' <summary>
''' Property names of an iCalendar event (written and searched by their names).
''' </summary>
Public Enum ICSCodes
    SUMMARY
    DTSTART
    DTEND
    LOCATION
    DESCRIPTION
    CATEGORIES
    UID
    DTSTAMP
End Enum

''' <summary>
''' Interval of a combined series, in the order of cboIntervall's items (days, weeks, months, years).
''' </summary>
Public Enum ENUM_Modus
    Alle_X_Tage
    Alle_X_Wochen
    Alle_X_Monate
    Alle_X_Jahre
End Enum

''' <summary>
''' The views of the planner, in the order of scheduleView.ViewDefinitions; stored by name in TP_ViewDefinition.
''' </summary>
Public Enum MyViewDefinitions
    Tag
    Woche
    Monat
    Timeline
End Enum

Namespace Serientermin
    ''' <summary>
    ''' The choice on the first page of the series wizard (mainmenu).
    ''' </summary>
    Public Enum MenuItem
        Weekly
        Monthly
        Yearly
        Xly
        Combined
    End Enum
End Namespace

''' <summary>
''' A marked day of the calendar (holiday, school holiday, private day, new appointment).
''' </summary>
Public Class PAppointment
    Public Property Title As String
    Public Property Day As Integer
    Public Property Month As Integer
    Public Property Year As Integer
    Public Property MyCategory As Kategorie
    Public Property Nummer As Long

    Public Sub New(ByVal title As String, ByVal day As Integer, ByVal month As Integer, ByVal year As Integer, ByVal kategorie As Kategorie)
        Me.Title = title
        Me.Day = day
        Me.Month = month
        Me.Year = year
        Me.MyCategory = kategorie
    End Sub

    ''' <summary>
    ''' The day at midnight.
    ''' </summary>
    Public ReadOnly Property [Date] As Date
        Get
            Return New Date(Year, Month, Day)
        End Get
    End Property
End Class
