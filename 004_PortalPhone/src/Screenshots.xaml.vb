' Runs a looping slideshow of eight screenshots across two image elements. Two storyboards take
' turns: when one completes, its handler puts the next picture into its own image and starts the
' other storyboard. Both handlers advance the shared nextImageIndex, so pictures alternate between
' the elements in list order.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Collections.Generic

Partial Public Class Screenshots

    ''' <summary>
    ''' Index of the image last shown; each completion handler increments it before use.
    ''' </summary>
    Dim nextImageIndex As Integer
    Dim images As New List(Of BitmapImage)

    Private Sub Screenshots_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' List order is display order; the handlers assume exactly eight entries, indexes 0 to 7.
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen1.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen2.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen3.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen4.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen5.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen6.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen7.png", UriKind.Relative)))
        Me.images.Add(New BitmapImage(New Uri("Screenshots/Screen8.png", UriKind.Relative)))

        Me.nextImageIndex = 0

    End Sub

    Private Sub Storyboard1_Completed(sender As Object, e As EventArgs)
        ' Increment returns the new value and the second argument reads the field after it, so
        ' Math.Max yields the new value. Starting from 0 the first image shown is index 1, and at
        ' 7 the reset to -1 makes the next one index 0, giving 1 to 7, then 0, repeating.
        If Me.nextImageIndex = 7 Then

            ' wrap around
            Me.nextImageIndex = -1
        End If

        ' change image source
        Me.myImage1.Source = Me.images(Math.Max(System.Threading.Interlocked.Increment(Me.nextImageIndex), Me.nextImageIndex - 1))

        ' start storyboard again
        Dim sb As Animation.Storyboard = TryCast(Me.FindResource("Storyboard2"), System.Windows.Media.Animation.Storyboard)
        ' Starting the opposite storyboard keeps the two handlers alternating.
        sb.Begin(Me)
    End Sub

    Private Sub Storyboard2_Completed(sender As Object, e As EventArgs)
        ' Same wrap and advance as Storyboard1_Completed, but for myImage2.
        If Me.nextImageIndex = 7 Then

            ' wrap around
            Me.nextImageIndex = -1
        End If

        ' change image source
        Me.myImage2.Source = Me.images(Math.Max(System.Threading.Interlocked.Increment(Me.nextImageIndex), Me.nextImageIndex - 1))

        ' start storyboard again
        Dim sb As Animation.Storyboard = TryCast(Me.FindResource("Storyboard1"), System.Windows.Media.Animation.Storyboard)
        sb.Begin(Me)
    End Sub

End Class
