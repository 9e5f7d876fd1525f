' Cycles nine screenshots through two image controls by alternating two storyboards. When
' Storyboard1 finishes, myImage1 gets the next screenshot and Storyboard2 starts. When Storyboard2
' finishes, myImage2 is refilled and Storyboard1 starts again. Both handlers share nextImageIndex,
' which Loaded sets first.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Timers
Imports System.Windows.Media.Animation

Public Class Screenshots
    ' Hold our images
    Private images As New List(Of BitmapImage)
    ' Which image are we waiting for
    Private nextImageIndex As Integer

    ''' <summary>
    ''' List order is show order, and indices run 0 to 8 to match the wrap check at 8.
    ''' </summary>
    Private Sub Screenshots_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        ' Load the images
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_01.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_02.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_03.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_04.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_05.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_06.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_07.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_08.png", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Screenshots/screenshot_09.png", UriKind.Relative)))

        ' One before the image that is next
        nextImageIndex = 1
    End Sub

    Private Sub Storyboard1_Completed(ByVal sender As Object, ByVal e As EventArgs)
        ' Reset the photo index
        If nextImageIndex = 8 Then
            ' Setting -1 makes the increment below land on 0, the first screenshot.
            nextImageIndex = -1
        End If
        ' Increment returns the raised index, and nextImageIndex - 1 is read after it, so Max
        ' always picks the raised value. Starting from 1, the first image shown is images(2).
        myImage1.Source = images(System.Math.Max(System.Threading.Interlocked.Increment(nextImageIndex), nextImageIndex - 1))

        Dim storyboard As Storyboard = TryCast(FindResource("Storyboard2"), Storyboard)
        storyboard.Begin(Me)
    End Sub

    Private Sub Storyboard2_Completed(ByVal sender As Object, ByVal e As EventArgs)
        ' Reset the photo index
        If nextImageIndex = 8 Then
            nextImageIndex = -1
        End If
        myImage2.Source = images(System.Math.Max(System.Threading.Interlocked.Increment(nextImageIndex), nextImageIndex - 1))

        Dim storyboard As Storyboard = TryCast(FindResource("Storyboard1"), Storyboard)
        ' Each handler starts the other storyboard, so the two keep alternating.
        storyboard.Begin(Me)
    End Sub
End Class
