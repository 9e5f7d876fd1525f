Option Compare Text

Imports brinoFen.BrendanGrant.Helpers.FileAssociation

Public Class FileAssociation
    Private Shared Function getLinkFromInk(ink As String) As String
        ' Late-bound COM creation; CreateShortcut on an existing path loads that shortcut, so
        ' TargetPath reports where it points.
        Dim shell = CreateObject("WScript.Shell")
        Dim lnk = shell.CreateShortcut(ink)
        Return lnk.TargetPath
    End Function

    Public Shared Function GetImageFromFile(ByVal application As Windows.Application, file As String, Optional getSmallIcon As Boolean = True, Optional useLnkIcon As Boolean = False) As Windows.Media.ImageSource
        ' The extension is compared in lowercase, so ".LNK" is resolved the same way as ".lnk".
        If Not useLnkIcon AndAlso New System.IO.FileInfo(file).Extension.ToLower() = ".lnk" Then
            file = getLinkFromInk(file)
        End If
        Dim extensionInfo As New FileAssociationInfo(System.IO.Path.GetExtension(file))
        Dim programInfo As New ProgramAssociationInfo(extensionInfo.ProgID)

        Dim largeIcon As System.Drawing.Icon = Nothing
        Try
            ' Despite its name, the variable holds the small icon when getSmallIcon is True, which
            ' is the default.
            largeIcon = If(getSmallIcon, ShellIcon.GetSmallIcon(file), ShellIcon.GetLargeIcon(file))
        Catch ex As Exception
            Dim fallbackImageStream = altatecClass.getResourceImageStream("document.png")
            If fallbackImageStream IsNot Nothing Then
                Dim bmpImage = New Windows.Media.Imaging.BitmapImage
                bmpImage.BeginInit()
                ' The resource is copied into a memory stream that the BitmapImage owns, because
                ' the resource stream is closed just below. The copy is rewound to 0 because
                ' CopyTo leaves the position at the end.
                Dim memoryStream = New System.IO.MemoryStream()
                fallbackImageStream.CopyTo(memoryStream)
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                bmpImage.StreamSource = memoryStream
                bmpImage.EndInit()

                fallbackImageStream.Close()
                fallbackImageStream.Dispose()

                Return bmpImage

            End If
            ' With neither an icon nor the fallback resource, the caller gets Nothing.
            Return Nothing
        End Try
        ' Both the icon and its GDI bitmap are disposed once the WPF copy has been made.
        Using largeIcon
            Using bitmap = largeIcon.ToBitmap()
                Return Imaging.CreateBitmapSourceFromBitmap(application, bitmap)
            End Using
        End Using
    End Function
End Class

Public NotInheritable Class Imaging
    Private Shared _Application As Windows.Application
    Private Sub New()
    End Sub

    Public Shared Function CreateBitmapSourceFromBitmap(application As Windows.Application, bitmap As Drawing.Bitmap) As Windows.Media.Imaging.BitmapSource
        If bitmap Is Nothing Then
            ' This check is outside the Try, so a null bitmap reaches the caller as an exception
            ' instead of Nothing.
            Throw New ArgumentNullException("bitmap")
        End If
        _Application = application
        If _Application.Dispatcher Is Nothing Then
            Return Nothing
        End If

        Try
            Using memoryStream As New System.IO.MemoryStream()
                ' A PNG round-trip moves the pixels into a stream that WPF can decode. The stream
                ' is rewound so the decoder starts at the first byte.
                bitmap.Save(memoryStream, Drawing.Imaging.ImageFormat.Png)
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                If Imaging.InvokeRequired Then
                    ' Dispatcher.Invoke runs the stream overload synchronously on the
                    ' application's thread and returns its result. Because the call waits, the
                    ' stream is still open during decoding.
                    Return DirectCast(_Application.Dispatcher.Invoke(DirectCast(AddressOf Imaging.CreateBitmapSourceFromBitmap, Func(Of System.IO.Stream, Windows.Media.Imaging.BitmapSource)), System.Windows.Threading.DispatcherPriority.Normal, New Object() {memoryStream}), Windows.Media.Imaging.BitmapSource)
                Else
                    Return Imaging.CreateBitmapSourceFromBitmap(memoryStream)
                End If
            End Using
        Catch ex As Exception

            ' Any failure during encoding or decoding becomes Nothing instead of an exception.
            Return Nothing
        End Try
    End Function

    Private Shared ReadOnly Property InvokeRequired() As Boolean
        Get
            ' Compares the calling thread's dispatcher with the application's. CurrentDispatcher
            ' creates one for the thread if it has none.
            Return Not System.Windows.Threading.Dispatcher.CurrentDispatcher.Equals(_Application.Dispatcher)
        End Get
    End Property

    Private Shared Function CreateBitmapSourceFromBitmap(stream As System.IO.Stream) As Windows.Media.Imaging.BitmapSource
        ' OnLoad reads the whole stream immediately, so the caller can dispose it afterwards.
        ' Single requires the PNG to have exactly one frame.
        Dim bitmapDecoder As Windows.Media.Imaging.BitmapDecoder = Windows.Media.Imaging.BitmapDecoder.Create(stream, Windows.Media.Imaging.BitmapCreateOptions.PreservePixelFormat, Windows.Media.Imaging.BitmapCacheOption.OnLoad)
        Dim writeableBitmap As New Windows.Media.Imaging.WriteableBitmap(bitmapDecoder.Frames.Single)
        ' Freezing makes the bitmap read-only, so threads other than the one that created it can
        ' use it.
        writeableBitmap.Freeze()
        Return writeableBitmap
    End Function
End Class
