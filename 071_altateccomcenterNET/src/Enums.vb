' Enumerations for mail filters, mail status, display mode and read-receipt state. The filter and
' status members carry German Description attributes, which System.ComponentModel readers can use
' as display text.
Imports System.ComponentModel

''' <summary>
''' Values are explicit and consecutive from zero, so numeric casts map one-to-one to these members.
''' </summary>
Public Enum FilterOptionen
    <Description("Alle")>
    alle = 0
    <Description("Gelesene")>
    gelesenen = 1
    <Description("Ungelesene")>
    ungelesenen = 2
    <Description("Mit Anhang")>
    mit_Anhang = 3
    <Description("Ohne Anhang")>
    ohne_Anhang = 4
    <Description("Hohe Priorität")>
    prio_hoch = 5
    <Description("Normale Priorität")>
    prio_normal = 6
    <Description("Niedrige Priorität")>
    prio_niedrig = 7
End Enum
Public Enum Status
    <Description("")>
    alle = 0
    <Description("Backup")>
    backup = 1
    <Description("Empfangen")>
    empfangen = 2
    <Description("Entwurf")>
    entwurf = 3
    <Description("Fehler")>
    fehler = 4
    <Description("Gedruckt")>
    gedruckt = 5
    <Description("Gesendet")>
    gesendet = 6
    <Description("Versendet")>
    versendet = 7
    <Description("Noch nicht gedruckt")>
    nicht_gedruckt = 8
    <Description("Noch zu senden")>
    zu_senden = 9
    <Description("Terminversand")>
    terminversand = 10
    <Description("Versand")>
    versand = 11
    <Description("Noch nicht gesendet")>
    nichtGesendet = 12
End Enum
''' <summary>
''' Unlike the two enums above, this enum has no Description attributes.
''' </summary>
Public Enum AnzeigeModus
    liste = 0
    tabelle = 1
End Enum

Public Enum LeseBestaetigungsStatus
    Keine = 0
    Abgefragt = 1
    NichtAbgefragt = 2
End Enum
