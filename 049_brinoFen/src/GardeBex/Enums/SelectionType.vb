' Two selection kinds with implicit values, Text = 0 and Control = 1, so an unset SelectionType
' reads as Text.
Namespace GardeBex.Enums
Public Enum SelectionType
    Text
    Control

End Enum
End Namespace
