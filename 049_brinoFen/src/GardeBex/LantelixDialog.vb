Namespace GardeBex

    ''' <summary>
    ''' Message dialog with the caller's buttons (EmailSenden.NET: "forgot an attachment?"). After
    ''' ShowDialog, Result is the button clicked (Nothing when the window was closed without one).
    ''' </summary>
    Public Class LantelixDialog
        Inherits Window

        Public Property Result As DialogButton

        Public Sub New(ByVal owner As Window, ByVal type As DialogType, ByVal title As String, ByVal text As String,
                       ByVal buttons As List(Of DialogButton), ByVal textAlignment As TextAlignment, ByVal buttonAlignment As HorizontalAlignment)
            If owner IsNot Nothing AndAlso owner.IsLoaded Then Me.Owner = owner
            Me.Title = title
            SizeToContent = SizeToContent.WidthAndHeight
            WindowStartupLocation = If(Me.Owner Is Nothing, WindowStartupLocation.CenterScreen, WindowStartupLocation.CenterOwner)
            ResizeMode = ResizeMode.NoResize
            Dim panel As New StackPanel With {.Margin = New Thickness(12)}
            panel.Children.Add(New TextBlock With {.Text = text, .TextAlignment = textAlignment, .TextWrapping = TextWrapping.Wrap, .MaxWidth = 420, .Margin = New Thickness(0, 0, 0, 12)})
            Dim row As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = buttonAlignment}
            For Each b In buttons
                Dim button As New Button With {.Content = b.Text, .Margin = New Thickness(4), .Padding = New Thickness(8, 2, 8, 2), .Tag = b}
                AddHandler button.Click, Sub(sender, e)
                                             Result = CType(CType(sender, Button).Tag, DialogButton)
                                             DialogResult = True
                                         End Sub
                row.Children.Add(button)
            Next
            panel.Children.Add(row)
            Content = panel
        End Sub
    End Class

End Namespace

''' <summary>
''' A button of a LantelixDialog: its text and the code the dialog gives back when it is clicked.
''' </summary>
Public Class DialogButton
    Public Sub New(ByVal text As String, ByVal resultCode As Integer)
        Me.Text = text
        Me.ResultCode = resultCode
    End Sub

    Public ReadOnly Property Text As String
    Public ReadOnly Property ResultCode As Integer
End Class
