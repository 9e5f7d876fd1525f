Imports System.Globalization
Imports Microsoft.Exchange.WebServices.Data

''' <summary>
''' Enables Start, Stop and Uninstall (parameter False) for an installed service and Install
''' (parameter True) for one that is not installed. Inputs: the window and the selected service.
''' </summary>
Public Class RibbonButtonEnabledConverter
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        Dim service As Service = TryCast(values(1), Service)
        If service Is Nothing Then Return False
        Return service.IsInstalled <> CBool(parameter)
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class

''' <summary>
''' Enables Start all and Stop all while any listed service is installed (MainWindow.IsAnyServiceInstalled).
''' </summary>
Public Class RibbonAllButtonEnabledConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim window As MainWindow = TryCast(value, MainWindow)
        Return window IsNot Nothing AndAlso window.IsAnyServiceInstalled
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class

''' <summary>
''' Exchange version number (as stored in s_exchange_sync.ExchangeVersion) and its name, e.g. 1 and "Exchange2010".
''' </summary>
Public Class ExchangeVersionConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return CType(CInt(value), ExchangeVersion).ToString()
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return CLng([Enum].Parse(GetType(ExchangeVersion), CStr(value)))
    End Function
End Class

''' <summary>
''' The status picture of a service in the list: green while it runs, red when installed and
''' stopped, grey when not installed.
''' </summary>
Public Class ServiceIsInstalledImageConverter
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        Dim service As Service = TryCast(values(0), Service)
        If service Is Nothing Then Return Nothing
        Dim brush As Brush = If(Not service.IsInstalled, Brushes.Gray, If(service.IsRunning, Brushes.Green, Brushes.Red))
        Return New DrawingImage(New GeometryDrawing(brush, Nothing, New EllipseGeometry(New Point(6, 6), 6, 6)))
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class

''' <summary>
''' Visible while the window has a record (its DataContext), collapsed otherwise.
''' </summary>
Public Class MultiVisibilityConverter
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        Return If(values(0) Is Nothing OrElse values(0) Is DependencyProperty.UnsetValue, Visibility.Collapsed, Visibility.Visible)
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class
