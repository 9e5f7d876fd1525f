' Anhangdatei turns one full file path into its folder, file name and file icon, working each of
' them out again on every read. Any error is logged through WriteErrLog and gives an empty string
' or Nothing. FavoritenAnhangdatei holds an index, a description and a file string, and raises
' PropertyChanged on every assignment so that bound views refresh.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media

Imports brinoFen.altatecClass

Public Class Anhangdatei

    Public Property Fullname As String
    ''' <summary>
    ''' Path depends on Filename, so both split the same string. A Fullname of Nothing makes both
    ''' getters throw, log the error and return String.Empty.
    ''' </summary>
    Public ReadOnly Property Path As String
        Get
            Try
                ' The file name is removed from the end of the full path. For example,
                ' "C:\Temp\a.txt" becomes "C:\Temp\", keeping the trailing backslash.
                Path = Fullname.Substring(0, Fullname.Length - Filename.Length)
                Return Path
            Catch ex As Exception
                Call WriteErrLog(ex, "Path", "")
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The last segment after the final backslash is returned, so "C:\Temp\a.txt" gives "a.txt". A
    ''' path ending in a backslash gives an empty name, and forward slashes are not treated as
    ''' separators.
    ''' </summary>
    Public ReadOnly Property Filename As String
        Get
            Try
                Dim PathList() As String = Fullname.Split("\"c)
                If PathList.Length > 0 Then
                    ' Assigning to the property name sets the getter's implicit return value,
                    ' which is returned when the Get block ends.
                    Filename = PathList(PathList.Length - 1)
                Else
                    Filename = String.Empty
                End If
            Catch ex As Exception
                Call WriteErrLog(ex, "Filename", "")
                Return String.Empty
            End Try
        End Get
    End Property
    Public ReadOnly Property Image As ImageSource
        Get
            Try
                ' The icon is looked up again on every read and is not cached, so a view that
                ' binds to Image repeats the lookup each time it reads the property.
                Image = brinoFen.FileAssociation.GetImageFromFile(System.Windows.Application.Current, Fullname, True, False)
                Return Image
            Catch ex As Exception
                Call WriteErrLog(ex, "Image", "")
                Return Nothing
            End Try
        End Get
    End Property

End Class

Public Class FavoritenAnhangdatei
    Implements INotifyPropertyChanged

    Private _index As Integer
    Private _beschreibung As String
    Private _datei As String

    Public Property Index As Integer
        Get
            Return _index
        End Get
        Set(value As Integer)
            _index = value
            ' Each event name string must match its property name exactly, or bindings to that
            ' property will not refresh.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Index"))
        End Set
    End Property
    Public Property Beschreibung As String
        Get
            Return _beschreibung
        End Get
        Set(value As String)
            _beschreibung = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Beschreibung"))
        End Set
    End Property
    Public Property Datei As String
        Get
            Return _datei
        End Get
        Set(value As String)
            _datei = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Datei"))
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler _
    Implements INotifyPropertyChanged.PropertyChanged

End Class
