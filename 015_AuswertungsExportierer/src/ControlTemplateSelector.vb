' Picks the editor template for a field from a type string held in the Tag of the ContentPresenter
' that hosts the item. The item itself is ignored. The prefix of the Tag decides the template:
' text, number, float, date, combo or checkbox. Each template is set from outside, usually in
' XAML, and an unset one comes back as Nothing.
Imports System.Windows.Controls
Imports System.Windows

Public Class ControlTemplateSelector
    Inherits DataTemplateSelector


    Public Property TextTemplate() As DataTemplate
        Get
            Return _TextTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _TextTemplate = Value
        End Set
    End Property
    Private _TextTemplate As DataTemplate

    Public Property NumberTemplate() As DataTemplate
        Get
            Return _NumberTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _NumberTemplate = Value
        End Set
    End Property
    Private _NumberTemplate As DataTemplate

    Public Property FloatTemplate() As DataTemplate
        Get
            Return _FloatTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _FloatTemplate = Value
        End Set
    End Property
    Private _FloatTemplate As DataTemplate

    Public Property DateTemplate() As DataTemplate
        Get
            Return _DateTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _DateTemplate = Value
        End Set
    End Property
    Private _DateTemplate As DataTemplate

    Public Property ComboTemplate() As DataTemplate
        Get
            Return _ComboTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _ComboTemplate = Value
        End Set
    End Property
    Private _ComboTemplate As DataTemplate

    Public Property CheckboxTemplate() As DataTemplate
        Get
            Return _CheckboxTemplate
        End Get
        Set(ByVal value As DataTemplate)
            _CheckboxTemplate = Value
        End Set
    End Property
    Private _CheckboxTemplate As DataTemplate

    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate
        ' The container must be a ContentPresenter whose Tag holds a string such as "varchar|255";
        ' any other container makes the cast fail.
        Dim Type As String = CType(container, System.Windows.Controls.ContentPresenter).Tag
        If (Type.StartsWith("varchar") Or Type.StartsWith("longtext")) Then
            ' For varchar and longtext, the Tag must contain "|" followed by a number, because the
            ' second part of the split is read as the length.
            Dim Laenge As Long = Type.Split("|")(1)
            ' A short text such as "varchar|255" gets the combo editor, while a length of 2000 or
            ' more, such as "longtext|65535", gets the plain text editor.
            If (Laenge < 2000) Then
                Return ComboTemplate
            Else
                Return TextTemplate
            End If
        ElseIf (Type.StartsWith("int") Or Type.StartsWith("decimal") Or Type.StartsWith("smallint")) Then
            Return NumberTemplate
        ElseIf (Type.StartsWith("datetime")) Then
            Return DateTemplate
        ElseIf (Type.StartsWith("real") Or Type.StartsWith("float") Or Type.StartsWith("double")) Then
            Return FloatTemplate
        ElseIf (Type.StartsWith("tinyint")) Then
            Return CheckboxTemplate
        Else
            ' Any type not matched above, for example "text" or "blob", falls back to the plain
            ' text editor.
            Return TextTemplate
        End If
    End Function

End Class
