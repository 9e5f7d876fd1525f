' Wraps one TeamViewer session recording (.tvs) on disk for display in a bindable list. The
' constructor validates the path, Name and Image are derived for display, and PlayVideoCommand
' opens the file with its registered program. FilePath and CreationTime raise change notifications
' when set, so bound views update.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports System.Windows.Media.Imaging

Namespace Entities
    Public Class TeamViewerVideo
        Inherits brinoFen.Common.BindableBase

        ''' <summary>
        ''' Built anew on each read; the command parameter is ignored.
        ''' </summary>
        Public ReadOnly Property PlayVideoCommand As ICommand
            Get
                Return New DelegateCommand(Sub(o) Me.PlayVideo())
            End Get
        End Property

#Region "Felder"
        Dim _filePath As String
        Dim _creationTime As DateTime
#End Region

#Region "Property"

        Public Property FilePath As String
            Get
                Return _filePath
            End Get
            Set(value As String)
                _filePath = value
                OnPropertyChanged("FilePath")
            End Set
        End Property

        Public Property CreationTime As DateTime
            Get
                Return _creationTime
            End Get
            Set(value As DateTime)
                _creationTime = value
                OnPropertyChanged("CreationTime")
            End Set
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FilePath)
            End Get
        End Property

        ''' <summary>
        ''' A new BitmapImage is converted from the same resource name on every read.
        ''' </summary>
        Public ReadOnly Property Image As BitmapImage
            Get
                Return DirectCast(New ImageConverter().Convert("teamviewer.png"), BitmapImage)
            End Get
        End Property
#End Region

#Region "Konstruktoren"
        ''' <summary>
        ''' Accepts the path only when its extension is .tvs, in any case, and the file exists.
        ''' Otherwise FilePath stays Nothing, CreationTime keeps the DateTime default and Name
        ''' returns Nothing.
        ''' </summary>
        Public Sub New(newfilePath As String)

            If Path.GetExtension(newfilePath).ToLower() = ".tvs" AndAlso FileExists(newfilePath) Then
                FilePath = newfilePath
                CreationTime = File.GetCreationTime(newfilePath)
            End If

        End Sub
#End Region
        Private Sub PlayVideo()

            ' Any exception from Process.Start is shown to the user as an information message
            ' instead of propagating.
            Try
                Process.Start(FilePath)
            Catch ex As Exception
                MsgBox2(ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End Try

        End Sub
    End Class

End Namespace
