' Runs the start window: a looping background media track, a crossfading slideshow of seven
' bundled images, and buttons that open web pages or further windows. Four storyboards from the
' window resources form a chain. Storyboard3 ends by starting Storyboard4, which starts
' Storyboard1, and from then on Storyboard1 and Storyboard2 start each other while each loads the
' next picture into its own image. nextImageIndex is the shared cursor into images that both
' slideshow handlers advance.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports System.ComponentModel

Public Class MainWindow

    Dim nextImageIndex As Integer
    Dim images As New List(Of BitmapImage)()


    ''' <summary>
    ''' Runs on every activation, not only the first, so playback resumes once a modal video dialog
    ''' closes and focus returns here.
    ''' </summary>
    Private Sub MainWindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Media1.Play()
    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Media1.Stop()
    End Sub




    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded


        StackPanel2.Visibility = Windows.Visibility.Visible
        StackPanel3.Visibility = Windows.Visibility.Visible


        images.Add(New BitmapImage(New Uri("Images/IMG_01.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_02.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_03.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_04.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_05.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_06.jpg", UriKind.Relative)))
        images.Add(New BitmapImage(New Uri("Images/IMG_07.jpg", UriKind.Relative)))

        ' Starting at 2, the first storyboard completion shows images(3), and later ones show 4,
        ' 5, 6, 0, 1, 2 and so on.
        nextImageIndex = 2
    End Sub

    Private Sub Storyboard1_Completed(sender As Object, e As EventArgs)

        ' 6 is the last index of the seven-image list; resetting to -1 lets the increment below
        ' wrap to 0.
        If (nextImageIndex = 6) Then
            nextImageIndex = -1
        End If

        ' Increment runs before the second argument is read, so Max returns the new value: with
        ' the cursor at 3 the call raises it to 4 and shows images(4).
        myImage1.Source = images(Math.Max(System.Threading.Interlocked.Increment(nextImageIndex), nextImageIndex - 1))

        Dim std As Storyboard = TryCast(FindResource("Storyboard2"), Storyboard)
        std.Begin(Me)
    End Sub

    Private Sub Storyboard2_Completed(sender As Object, e As EventArgs)
        If (nextImageIndex = 6) Then
            nextImageIndex = -1
        End If

        ' Shares the cursor with Storyboard1_Completed, so the two images receive alternating
        ' slides rather than each stepping through all seven.
        myImage2.Source = images(Math.Max(System.Threading.Interlocked.Increment(nextImageIndex), nextImageIndex - 1))

        Dim std As Storyboard = TryCast(FindResource("Storyboard1"), Storyboard)
        std.Begin(Me)
    End Sub


    Private Sub Storyboard3_Completed(sender As Object, e As EventArgs)

        ' Runs after the intro storyboard. It hides StackPanel2, sets myImage2 fully opaque and
        ' myImage1 and StackPanel1 transparent, then makes all three visible, so Storyboard4
        ' starts from these values.
        StackPanel2.Visibility = Windows.Visibility.Collapsed

        myImage1.Opacity = 0
        myImage2.Opacity = 1
        StackPanel1.Opacity = 0

        myImage1.Visibility = Windows.Visibility.Visible
        myImage2.Visibility = Windows.Visibility.Visible
        StackPanel1.Visibility = Windows.Visibility.Visible

        Dim std As Storyboard = TryCast(FindResource("Storyboard4"), Storyboard)
        std.Begin(Me)

    End Sub

    Private Sub Storyboard4_Completed(sender As Object, e As EventArgs)
        Dim std As Storyboard = TryCast(FindResource("Storyboard1"), Storyboard)
        std.Begin(Me)
    End Sub

    Private Sub BtnWebsite_Click(sender As Object, e As RoutedEventArgs) Handles BtnWebsite.Click
        System.Diagnostics.Process.Start("http://www.product-site.example")
    End Sub

    Private Sub BtnWiki_Click(sender As Object, e As RoutedEventArgs) Handles BtnWiki.Click
        System.Diagnostics.Process.Start("http://wiki.product-site.example/index.php/Hauptseite")
    End Sub

    Private Sub BtnWindowsStore_Click(sender As Object, e As RoutedEventArgs) Handles BtnWindowsStore.Click
        System.Diagnostics.Process.Start("http://apps.microsoft.com/windows/de-de/app/altatec-to-go/6632a338-7289-4c67-84b0-83725e0e6d01")
    End Sub

    Private Sub BtnPresse_Click(sender As Object, e As RoutedEventArgs) Handles BtnPresse.Click
        System.Diagnostics.Process.Start("http://www.pcwelt.de/apps/altatec_to_go-7888387.html")
    End Sub

    Private Sub BtnScreenshots_Click(sender As Object, e As RoutedEventArgs) Handles BtnScreenshots.Click
        ' Shown modeless, so each click opens another Screenshots window while the background
        ' media keeps playing.
        Dim frm As New Screenshots
        frm.Show()
    End Sub

    Private Sub BtnVideo_Click(sender As Object, e As RoutedEventArgs) Handles BtnVideo.Click
        ' Stopped first because ShowDialog blocks until the video window closes; Activated
        ' restarts playback afterwards.
        Media1.Stop()
        Dim sc As New video


        sc.ShowDialog()

    End Sub

    Private Sub BtnVideo2_Click(sender As Object, e As RoutedEventArgs) Handles BtnVideo2.Click
        Media1.Stop()
        Dim sc As New Video2


        sc.ShowDialog()

    End Sub

End Class
