' Rejects a new entry name that is blank or still equal to one of the placeholder names given to
' freshly created entries, so the user has to choose a real name.
Imports System.Globalization
Imports System.Windows.Controls

Public Class NewItemValidationRule
    Inherits ValidationRule

    Const NEW_ITEM_STANDARD_NAME_ERROR = "Der Standardname '{0}' wurde genommen"
    Const NEW_ITEM_EMPTY_NAME_ERROR = "Der Name oder Bezeichnung des Eintrags darf nicht leer sein"

    Public Overrides Function Validate(value As Object, cultureInfo As CultureInfo) As ValidationResult
        If value IsNot Nothing Then
            If value.GetType() Is GetType(String) Then
                If String.IsNullOrWhiteSpace(value.ToString) Then
                    ' Shows a message box as well as returning the error, so the dialog appears
                    ' every time a blank value is validated.
                    MsgBox(NEW_ITEM_EMPTY_NAME_ERROR, MsgBoxStyle.Exclamation)
                    Return New ValidationResult(False, NEW_ITEM_EMPTY_NAME_ERROR)
                End If
                ' Compares the trimmed text case-sensitively, so "neue information" or a name with
                ' extra inner spaces is accepted.
                If value.ToString.Trim = "Neue Information" Or _
                    value.ToString.Trim = "Neuer Programm Eintrag" Or _
                    value.ToString.Trim = "Neue Remote Desktop Verbindung" Or _
                    value.ToString.Trim = "Neuer TeamViewer Eintrag" Or _
                    value.ToString.Trim = "Neuer VPN Eintrag" Or _
                    value.ToString.Trim = "Neuer Wake On LAN Eintrag" Or _
                    value.ToString.Trim = "Neuer Web Eintrag" Then
                    ' Formats the untrimmed value into the message.
                    Return New ValidationResult(False, String.Format(NEW_ITEM_STANDARD_NAME_ERROR, value))
                End If
            End If
        Else
            ' A null value counts as empty, while non-string values fall through as valid.
            Return New ValidationResult(False, NEW_ITEM_EMPTY_NAME_ERROR)
        End If
        Return New ValidationResult(True, Nothing)
    End Function

End Class
