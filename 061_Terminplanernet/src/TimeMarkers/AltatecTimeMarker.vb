' Supplies one shared highlight time marker for the scheduler. On first access it is built lazily
' with a vertical gradient from a light red at the top to OrangeRed at the bottom, and it is
' reused afterwards. Assignments to the property are ignored.
Imports System.Windows
Imports System.Windows.Media
Imports Telerik.Windows.Controls

Namespace TimeMarkers
Class AltatecTimeMarker

    Private Shared _hervorheben As TimeMarker
    Public Shared Property Hervorheben As TimeMarker
        Get
            If _hervorheben Is Nothing Then
                Dim fill As LinearGradientBrush = New LinearGradientBrush()
                fill.StartPoint = New Point(0, 0)
                ' The points are relative to the filled area, so (0,0) to (0,1) gives a
                ' top-to-bottom gradient.
                fill.EndPoint = New Point(0, 1)

                Dim gradientStop As GradientStop = New GradientStop()
                gradientStop.Color = CType(New ColorConverter().ConvertFrom("#FF8080"), Color)
                gradientStop.Offset = 0

                fill.GradientStops.Add(gradientStop)

                Dim gradientStop2 As GradientStop = New GradientStop()
                gradientStop2.Color = Colors.OrangeRed
                gradientStop2.Offset = 1

                fill.GradientStops.Add(gradientStop2)
                _hervorheben = New TimeMarker("Hervorheben", fill)
            End If


            Return _hervorheben
        End Get
        Set(value As TimeMarker)

        End Set
    End Property
End Class
End Namespace
