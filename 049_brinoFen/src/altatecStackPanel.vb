' A StackPanel with a transparent background, so its empty area still receives mouse input.
Imports System.Windows.Controls

Public Class altatecStackPanel
    Inherits StackPanel

    Public Sub New()

        Me.Background = Windows.Media.Brushes.Transparent

    End Sub

End Class
