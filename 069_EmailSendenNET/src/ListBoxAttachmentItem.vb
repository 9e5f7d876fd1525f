' Holds one attachment for a bound list. The constructor reads the file on disk and fills the
' name, full path, byte length and formatted size through the property setters. Each setter raises
' PropertyChanged with its property's name so bound views refresh, except FileLength's setter,
' which raises none. FileNameDisplay and FileSize are getters that pad or trim their text to a
' fixed width so the rows line up.
Imports System.ComponentModel
Imports System.Windows.Media

''' <summary>
''' Entity that will be bound to the view
''' </summary>
Public Class ListBoxAttachmentItem
    Implements INotifyPropertyChanged

    Private _Image As ImageSource
    Public Property Image() As ImageSource

        Get
            Return _Image
        End Get

        Set(ByVal value As ImageSource)
            _Image = value
            NotifyPropertyChanged("Image")
        End Set
    End Property

    Private _FileName As String
    Public Property FileName() As String

        Get
            Return _FileName
        End Get

        Set(ByVal value As String)
            _FileName = value
            NotifyPropertyChanged("FileName")
        End Set
    End Property

#Region "Properties"
    Private _FileNameDisplay As String
    Public Property FileNameDisplay() As String
        Get
            Dim tmp As String = ""
            ' With no file name the display is 32 spaces, which keeps the column width.
            If FileName Is Nothing Then Return String.Format("{0,-32}", "")
            Dim l As Integer = FileName.Length
            ' Longer names are cut to their first 29 characters plus "..." so they stay at 32; a
            ' 40-character name keeps its first 29. Names of 32 characters or fewer are
            ' left-aligned and padded with spaces to 32.
            If l > 32 Then
                tmp = FileName.Substring(0, 29) + "..."
            Else
                tmp = String.Format("{0,-32}", FileName.Substring(0, l))
            End If

            Return tmp
        End Get

        Set(ByVal value As String)
            _FileNameDisplay = value
            NotifyPropertyChanged("FileNameDisplay")
        End Set
    End Property
#End Region

    Private _CompleteFilePath As String
    Public Property CompleteFilePath() As String

        Get
            Return _CompleteFilePath
        End Get

        Set(ByVal value As String)
            _CompleteFilePath = value
            NotifyPropertyChanged("CompleteFilePath")
        End Set
    End Property

    Private _FileLength As Long
    Public Property FileLength() As Long

        Get
            Return _FileLength
        End Get

        Set(ByVal value As Long)
            _FileLength = value
        End Set
    End Property

    Private _FileSize As String
    Public Property FileSize() As String
        Get
            ' Left-aligns the stored size text in 20 characters, so a 6-character size gets 14
            ' trailing spaces.
            Return String.Format("{0,-20}", _FileSize)
        End Get

        Set(ByVal value As String)
            _FileSize = value
            NotifyPropertyChanged("FileSize")
        End Set
    End Property

    Public Sub New(ByVal image As ImageSource, ByVal completeFilePath As String)
        ' For a path that does not exist, every property keeps its default: Nothing, or 0 for
        ' FileLength.
        If System.IO.File.Exists(completeFilePath) Then
            Me.Image = image
            Me.FileName = System.IO.Path.GetFileName(completeFilePath)
            Me.CompleteFilePath = completeFilePath
            Dim fi = New IO.FileInfo(completeFilePath)
            Me.FileLength = fi.Length
            Me.FileSize = FileSizeConverter.ToString(fi.Length)
        End If
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


End Class
