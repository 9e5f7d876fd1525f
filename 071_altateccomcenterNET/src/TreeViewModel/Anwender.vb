' Represents a user node at the top of the folder tree. It holds the user's subfolders, keeps its
' own expanded state, and works out an icon and an icon width from the user's name. Fax
' pseudo-users, and users whose picture is missing or is a generic placeholder, get an icon two
' thirds of BildbreiteSingleton.Breite wide. All other users get the full width.
' BreiteAktualisieren and the Bild getter both compute that width, so reading Bild also updates
' Bildbreite and notifies listeners.
Imports brinoFen.IOHelper
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.ComponentModel
Namespace TreeViewModel
Public Class Anwender
    Inherits Basis
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Re-implements INotifyPropertyChanged for this class, so the notifications raised here for
    ''' Expanded and Bildbreite go out through this event rather than through the one declared in
    ''' Basis.
    ''' </summary>
    Private Event PropertyChanged2 As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private imgHelper As New brinoFen.ImageHelper


    Public Sub New(_name As String)
        Name = _name
        Unterordner = New List(Of Ordner)
    End Sub


    Private _Unterordner As List(Of Ordner)
    Property Unterordner() As List(Of Ordner)
        Get
            Return Me._Unterordner
        End Get
        Set(value As List(Of Ordner))
            Me._Unterordner = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows Basis.Expanded with a default of True, so user nodes start opened while other nodes
    ''' start closed.
    ''' </summary>
    Private _expanded As Boolean = True
    Public Overloads Property Expanded() As Boolean
        Get
            Return Me._expanded
        End Get
        Set(value As Boolean)
            Me._expanded = value
            RaiseEvent PropertyChanged2(Me, New System.ComponentModel.PropertyChangedEventArgs("Expanded"))
        End Set
    End Property

    Private _IsInMemory As Boolean = False
    Public Property IsInMemory() As Boolean
        Get
            Return Me._IsInMemory
        End Get
        Set(value As Boolean)
            Me._IsInMemory = value
        End Set
    End Property

    Private _breite As Integer

    Public Property Bildbreite() As Integer
        Get
            Return Me._breite
        End Get
        Set(ByVal value As Integer)
            Me._breite = value
            RaiseEvent PropertyChanged2(Me, New System.ComponentModel.PropertyChangedEventArgs("Bildbreite"))
        End Set
    End Property
    ''' <summary>
    ''' Two thirds: a base width of 48 gives 48 * 0.666… = 32, which is stored as an Integer.
    ''' </summary>
    Private iconSmallerFactor As Double = 0.6666666666666666
    Public Sub BreiteAktualisieren()
        Select Case Name
            Case "Faxeingang"
                Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                Exit Sub
            Case "Faxausgang"
                Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                Exit Sub
        End Select
        If Not String.IsNullOrEmpty(Name) Then

            ' If getUserPic returns Nothing, reading UriSource throws, the empty Catch swallows
            ' the exception, and Bildbreite keeps its previous value.
            Dim img As BitmapImage = imgHelper.getUserPic(Name)
            Try
                If img.UriSource IsNot Nothing Then
                    ' Compares only the lower-cased file name at the end of the image path,
                    ' whichever slash separates it. The three gif names count as placeholders and
                    ' get the reduced width.
                    Select Case img.UriSource.AbsolutePath.Split("/"c, "\"c).Last.ToLower
                        Case "male.gif", "female.gif", "male_female.gif"
                            Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                        Case Else
                            Bildbreite = BildbreiteSingleton.Breite
                    End Select
                Else
                    ' An image without a source URI is sized like a placeholder.
                    Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                End If
            Catch ex As Exception

            End Try

        End If
    End Sub

    Public ReadOnly Property Bild() As BitmapImage
        Get
            Try
                ' Fax names return the bundled fax icon before any user picture is looked up.
                Select Case Name
                    Case "Faxeingang"
                        Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                        Return New BitmapImage(New Uri("pack://application:,,,/altatec.comcenter.NET;component/Resources/Images/fax.png"))
                    Case "Faxausgang"
                        Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                        Return New BitmapImage(New Uri("pack://application:,,,/altatec.comcenter.NET;component/Resources/Images/fax.png"))
                End Select
                If Not String.IsNullOrEmpty(Name) Then

                    Dim img As BitmapImage = imgHelper.getUserPic(Name)
                    Try
                        If img.UriSource IsNot Nothing Then
                            Select Case img.UriSource.AbsolutePath.Split("/"c, "\"c).Last.ToLower
                                Case "male.gif", "female.gif", "male_female.gif"
                                    Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                                Case Else
                                    Bildbreite = BildbreiteSingleton.Breite
                            End Select
                        Else
                            Bildbreite = BildbreiteSingleton.Breite * iconSmallerFactor
                        End If
                    Catch ex As Exception

                    End Try
                    ' The picture is returned even if sizing it failed, and an empty Name yields
                    ' Nothing.
                    Return img
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                brinoFen.altatecClass.WriteErrLog(ex, "Bild", "")
            End Try
            Return Nothing
        End Get
    End Property

End Class
End Namespace
