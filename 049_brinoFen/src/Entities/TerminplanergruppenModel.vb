' Maps a row of the terminplanergruppen table. Every property reads and writes its column through
' GetValue and SetValue, and each setter then raises a property change under the same name as the
' column, so bound views refresh after assignment.
Option Explicit On
Option Strict On

Imports brinoFen.Database.Attributes

Namespace Entities
    <Table("terminplanergruppen")>
    Public Class TerminplanergruppenModel
        Inherits EntityBase


        ''' <summary>
        ''' Flagged with True in its Column attribute, as Dateianhang.ID is for the same column
        ''' name.
        ''' </summary>
        <Column("Nummer", True)>
        Public Property Nummer As Long
            Get
                Return GetValue(Of Long)("Nummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Nummer", value)
                OnPropertyChanged("Nummer")
            End Set
        End Property

        ''' <summary>
        ''' Column values pass through unchanged; the setters apply no checks before storing.
        ''' </summary>
        <Column("GNummer")>
        Public Property GNummer As Long
            Get
                Return GetValue(Of Long)("GNummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("GNummer", value)
                OnPropertyChanged("GNummer")
            End Set
        End Property

        <Column("Kategorie")>
        Public Property Kategorie As String
            Get
                Return GetValue(Of String)("Kategorie")
            End Get
            Set(value As String)
                SetValue(Of String)("Kategorie", value)
                OnPropertyChanged("Kategorie")
            End Set
        End Property

        ''' <summary>
        ''' Kept as DateTime both ways, with no conversion in this class.
        ''' </summary>
        <Column("TStamp")>
        Public Property TStamp As DateTime
            Get
                Return GetValue(Of DateTime)("TStamp")
            End Get
            Set(value As DateTime)
                SetValue(Of DateTime)("TStamp", value)
                OnPropertyChanged("TStamp")
            End Set
        End Property

    End Class

End Namespace
