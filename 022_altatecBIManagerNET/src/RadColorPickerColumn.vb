' Defines a Telerik grid column for a colour-valued property: in view mode each cell is a small
' rounded border whose background is bound to the column's data member, and in edit mode a
' RadColorPicker edits that member. The picker's palette comes from the MainPalette dependency
' property, which CopyPropertiesFrom carries over when the grid copies the column. Both elements
' bind by the path string of DataMemberBinding, so that binding must be set before cells are
' built.
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Primitives
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data


Public Class RadColorPickerColumn
      Inherits GridViewBoundColumnBase
    Public Shared ReadOnly MainPaletteProperty As DependencyProperty = _
        DependencyProperty.Register("MainPalette", GetType(ColorPreset), GetType(RadColorPickerColumn), New PropertyMetadata(Nothing))


    Public Overrides Function CreateCellElement(cell As Telerik.Windows.Controls.GridView.GridViewCell, dataItem As Object) As System.Windows.FrameworkElement
        Dim cellBorder As New Border

        ' Background is a Brush, so the bound member must supply a Brush or a value WPF can
        ' convert to one.
        cellBorder.SetBinding(Border.BackgroundProperty, New Binding(DataMemberBinding.Path.Path))
        cellBorder.Width = 45
        cellBorder.Height = 20
        cellBorder.CornerRadius = New CornerRadius(5)

        Return cellBorder
    End Function

    Public Overrides Function CreateCellEditElement(cell As Telerik.Windows.Controls.GridView.GridViewCell, dataItem As Object) As System.Windows.FrameworkElement
        Dim colorPicker As Object = New RadColorPicker()
        ' BindingTarget tells the base column which picker property holds the edited value.
        Me.BindingTarget = RadColorPicker.SelectedColorProperty
        colorPicker.MainPalette = Me.MainPalette

        Dim valueBinding As Binding = Me.CreateValueBinding()
        colorPicker.SetBinding(RadColorPicker.SelectedColorProperty, valueBinding)

        Return TryCast(colorPicker, FrameworkElement)
    End Function
    Private Function CreateValueBinding() As Binding
        Dim valueBinding As New Binding()
        valueBinding.Mode = BindingMode.TwoWay
        valueBinding.NotifyOnValidationError = True
        valueBinding.ValidatesOnExceptions = True
        ' With an Explicit trigger the picked colour reaches the data item only when UpdateSource
        ' is called, not on each selection.
        valueBinding.UpdateSourceTrigger = UpdateSourceTrigger.Explicit
        valueBinding.Path = New PropertyPath(DataMemberBinding.Path.Path)
        Return valueBinding
    End Function

    Public Overrides Sub CopyPropertiesFrom(source As Telerik.Windows.Controls.GridViewColumn)
        Call MyBase.CopyPropertiesFrom(source)
        Dim src = TryCast(source, RadColorPickerColumn)
        If src IsNot Nothing Then
            Me.MainPalette = CInt(src.MainPalette)
        End If
    End Sub

    Public Property MainPalette() As ColorPreset
        Get
            Return GetValue(MainPaletteProperty)
        End Get
        Set(value As ColorPreset)
            SetValue(MainPaletteProperty, value)
        End Set
    End Property
End Class
