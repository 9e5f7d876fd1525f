Namespace Common
''' <summary>
''' Enumeration, welche die unterschiedlichen Modi der Anwendung zur Verfügung stellt
''' </summary>
''' <remarks>Für weitere Hinweise s. Diagramm.cd, Cross-Cutting Concerns</remarks>
Public Enum ApplicationMode

    ''' <summary>
    ''' Internes Tool zur schnellen Verbindungsaufnahme mit Kunden via Fernwartungs-Software
    ''' </summary>
    ''' <remarks>Für weitere Hinweise s. Diagramm.cd, Cross-Cutting Concerns</remarks>
    Fernwartung = 0

    ''' <summary>
    ''' Lediglich Zugriff auf die Datenbank, welche Erreichbarkeitsstati der Kunden bereitstellt
    ''' </summary>
    ''' <remarks>Für weitere Hinweise s. Diagramm.cd, Cross-Cutting Concerns</remarks>
    InfoDb = 1

    ''' <summary>
    ''' Von der externen Datenbank, als auch von Fernwartung unterstützter Modus
    ''' </summary>
    ''' <remarks>Für weitere Hinweise s. Diagramm.cd, Cross-Cutting Concerns</remarks>
    Mix = 2

End Enum
End Namespace
