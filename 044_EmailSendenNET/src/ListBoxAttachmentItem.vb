Imports System.ComponentModel
Imports System.Windows.Media

''' <summary>
''' List entry for one attachment file; a path that does not exist leaves every property unset.
''' </summary>
Public Class ListBoxAttachmentItem
    Implements INotifyPropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private _Image As ImageSource
    Public Property Image As ImageSource
        Get
            Return _Image
        End Get
        Set(value As ImageSource)
            _Image = value
            NotifyPropertyChanged("Image")
        End Set
    End Property

    Private _FileName As String
    Public Property FileName As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
            NotifyPropertyChanged("FileName")
        End Set
    End Property

    Private _FileNameDisplay As String
    Public Property FileNameDisplay As String
        Get
            ' Always 32 characters wide: a 40-character name becomes its first 29 plus "...", and
            ' a 10-character name gets 22 trailing spaces.
            Dim s As String = ""
            If FileName Is Nothing Then Return String.Format("{0,-32}", "")
            Dim len As Integer = FileName.Length
            If len > 32 Then
                s = FileName.Substring(0, 29) & "..."
            Else
                s = String.Format("{0,-32}", FileName.Substring(0, len))
            End If

            Return s
        End Get
        Set(value As String)
            _FileNameDisplay = value
            NotifyPropertyChanged("FileNameDisplay")
        End Set
    End Property

    Private _CompleteFilePath As String
    Public Property CompleteFilePath As String
        Get
            Return _CompleteFilePath
        End Get
        Set(value As String)
            _CompleteFilePath = value
            NotifyPropertyChanged("CompleteFilePath")
        End Set
    End Property

    ''' <summary>
    ''' Raw size in bytes, kept beside the formatted FileSize text.
    ''' </summary>
    Private _FileLength As Long
    Public Property FileLength As Long
        Get
            Return _FileLength
        End Get
        Set(value As Long)
            _FileLength = value
        End Set
    End Property

    Private _FileSize As String
    Public Property FileSize As String
        Get
            ' Left-aligned in 20 characters; a longer value is returned whole, not cut.
            Return String.Format("{0,-20}", _FileSize)
        End Get
        Set(value As String)
            _FileSize = value
            NotifyPropertyChanged("FileSize")
        End Set
    End Property

    Public Sub New(ByVal img As ImageSource, ByVal filePath As String)
        If Not IO.File.Exists(filePath) Then
            Exit Sub
        End If

        Me.Image = img
        Me.FileName = IO.Path.GetFileName(filePath)
        Me.CompleteFilePath = filePath
        ' The file is read here for its length, so it must still exist after the check above.
        Dim info As New IO.FileInfo(filePath)
        Me.FileLength = info.Length
        Me.FileSize = FileSizeConverter.ToString(info.Length)
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
