Imports Telerik.Windows.Controls.RibbonView
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Media
#Region "Helper"
Public Class FocusedTreeItemColorConverter
    Implements IValueConverter

    ''' <summary>
    ''' Each read builds a new brush running top to bottom, from (0,0) to (0,1), between
    ''' GradientStart and GradientStop of LantelixThemeManager at half opacity, so every binding
    ''' gets its own instance.
    ''' </summary>
    Private ReadOnly Property BackgroundGradientBrush() As GradientBrush
        Get
            Return New LinearGradientBrush(Global.brinoFen.GardeBex.LantelixThemeManager.GradientStart, Global.brinoFen.GardeBex.LantelixThemeManager.GradientStop, New Point(0D, 0D), New Point(0D, 1D)) _
                With {.Opacity = 0.5}
        End Get
    End Property

#Region "IValueConverter Members"
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        ' The bound value is ignored, and only the parameter picks the result: "BorderBrush" gives
        ' a transparent brush, and any other parameter, including Nothing, gives the gradient.
        If "BorderBrush".Equals(parameter) Then
            Return Brushes.Transparent
        Else
            Return BackgroundGradientBrush
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
#End Region
End Class
#End Region
