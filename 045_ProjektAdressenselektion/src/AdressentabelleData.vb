''' <summary>
''' Holds one address record as a flat set of auto-implemented properties with no logic or
''' validation. Every value, including the Zahl-prefixed fields, is stored as a String, so callers
''' must parse any numbers themselves.
''' </summary>
Public Class AdressentabelleData
    Property ALTATECNummer As String
    Property FB1 As String
    Property FB2 As String
    Property FB3 As String
    Property Land As String
    Property PLZ As String
    Property Strasse As String
    Property Ort As String
    Property Adressgruppe As String
    Property Brachne As String
    Property Telefon As String
    Property Telefax As String
    Property EMail As String
    Property MatchCode As String

    Property Kundennummer As String
    Property Lieferantennummer As String
    Property FIBUKontonummer As String
    Property EigeneKundenNr As String
    Property DMOffen As String
    Property Vertreter As String
    Property Sonstiges2 As String
    Property UnterAdressgruppe As String
    Property Chance As String

    Property Adressart As String
    Property MwSt As String

    ''' <summary>
    ''' These five fields are independent strings; nothing here keeps ZahlWahrenumsatzGesamt
    ''' consistent with the other four.
    ''' </summary>
    Property ZahlWahrenumsatzVVVJ As String
    Property ZahlWahrenumsatzVVJ As String
    Property ZahlWahrenumsatzVJ As String
    Property ZahlWahrenumsatzLJ As String
    Property ZahlWahrenumsatzGesamt As String
    Property ZahlOffen As String
    Property Bemerkung As String
    Property Firmengroesse As String
    Property Kundenstatus As String
    Property Kontakt As String

End Class

''' <summary>
''' Wraps a single Beschreibung string, which stays Nothing until a caller sets it.
''' </summary>
Public Class BeschreibungClass
    Property Beschreibung As String


End Class
