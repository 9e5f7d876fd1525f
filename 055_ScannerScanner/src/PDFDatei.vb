' Describes one file row for binding, turning raw date and size strings into display values.
' Datum, VisibleBlue and VisibleRed each parse the stored date with CDate and compare its day with
' today's, so exactly one of the two visibilities is Visible. A date string that CDate cannot
' parse makes these getters throw.
Imports System.Dynamic
Imports System.Windows

Public Class PDFDatei
    Inherits ViewModelBase
    Private _Groesse As String
    Private _Datum As String
    Private _VisibleBlue As Visibility
    Private _VisibleRed As Visibility
    Public Property Dateiname As String
    Public Property VisibleBlue As Visibility
        Get
            If CDate(_Datum).Date = Now.Date Then
                Return Visibility.Visible
            Else
                Return Visibility.Collapsed
            End If
        End Get
        Set(value As Visibility)
            _VisibleBlue = value
        End Set
    End Property
    Public Property VisibleRed As Visibility
        Get
            If CDate(_Datum).Date = Now.Date Then
                Return Visibility.Collapsed
            Else
                Return Visibility.Visible
            End If
        End Get
        Set(value As Visibility)
            _VisibleRed = value
        End Set
    End Property
    Public Property Datum As String
        Get
            If CDate(_Datum).Date = Now.Date Then
                ' For a date from today at 9:05 this gives "Heute 09:05"; other dates come back
                ' unchanged.
                Return "Heute " & Hour(_Datum).ToString("00") & ":" & Minute(_Datum).ToString("00")
            Else
                Return _Datum
            End If
        End Get
        Set(value As String)
            _Datum = value
        End Set
    End Property
    Public Property Groesse As String
        Get
            ' The stored size is divided by 1024 and cut to its first four characters, so "2560"
            ' becomes "2.5 MB" when the decimal separator is a period.
            Return String.Format("{0} MB", Left((CDbl(_Groesse) / 1024).ToString, 4))
        End Get
        Set(value As String)
            _Groesse = value
        End Set
    End Property
    Public Property Dateipfad As String
    Public Property Bild As String

End Class
