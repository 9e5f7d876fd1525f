''' <summary> 
''' Start types of a Windows service with their display descriptions
''' </summary> 
Public Enum Starttypen

    ''' <summary>
    ''' Values 0–3 differ from ServiceStartMode numbering, so convert by explicit mapping rather
    ''' than casting.
    ''' </summary>
    <System.ComponentModel.Description("Automatisch (Verzögert)")>
    Automatisch_verzoegert = 0

    <System.ComponentModel.Description("Automatisch")>
    Automatisch = 1

    <System.ComponentModel.Description("Manuell")>
    Manuell = 2

    <System.ComponentModel.Description("Deaktiviert")>
    Deaktiviert = 3

End Enum
