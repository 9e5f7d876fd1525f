' Chooses the editor template for a field from the Tag of its ContentPresenter. The Tag holds a
' database column type, optionally followed by "|" and a number. A number from 1 to 499 on a type
' that is not datetime or tinyint selects the combo template. Otherwise the type prefix decides,
' with text as the fallback.
Imports System.Windows
Imports System.Windows.Controls

Public Class ControlTemplateSelector
    Inherits DataTemplateSelector

    Public Property TextTemplate As DataTemplate
    Public Property NumberTemplate As DataTemplate
    Public Property FloatTemplate As DataTemplate
    Public Property DateTemplate As DataTemplate
    Public Property ComboTemplate As DataTemplate
    Public Property CheckboxTemplate As DataTemplate

    Public Overrides Function SelectTemplate(ByVal item As Object, ByVal container As DependencyObject) As DataTemplate

        'att database import formats are not consistent with values in table personal
        'notes enum does not define datatype so String check must be used
        Dim tag As String = CType(container, ContentPresenter).Tag
        ' Examples: "varchar(50)|12" gives ComboFields 12 and the combo template. "int(11)" has no
        ' second part, so ComboFields stays 0 and the number template is used. "varchar|600" is
        ' out of range and gives text.
        Dim myArray = tag.Split("|")
        Dim ComboFields As Long
        If myArray.Length > 1 Then
            If IsNumeric(myArray.ElementAt(1)) Then ComboFields = myArray.ElementAt(1)
        End If

        If ComboFields < 500 And Not (tag.StartsWith("datetime") Or tag.StartsWith("tinyint")) And ComboFields > 0 Then
            Return ComboTemplate
        Else
            If tag.StartsWith("varchar") Or tag.StartsWith("longtext") Then
                ' Text
                Return TextTemplate
            ElseIf tag.StartsWith("int") Or tag.StartsWith("decimal") Or tag.StartsWith("smallint") Then
                ' Number
                Return NumberTemplate
            ElseIf tag.StartsWith("datetime") Then
                ' DateTime
                Return DateTemplate
            ElseIf tag.StartsWith("real") Or tag.StartsWith("float") Or tag.StartsWith("double") Then
                ' Number with 2 Comma
                Return FloatTemplate
            ElseIf tag.StartsWith("tinyint") Then
                ' tinyint fields always get a checkbox, even with a combo count, because the first
                ' test excludes them.
                Return CheckboxTemplate
            Else
                ' Unknown types such as "char" or "text" are edited as text.
                Return TextTemplate
            End If

        End If

    End Function
End Class
