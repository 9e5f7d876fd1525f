' Holds one contact-person row as plain auto-properties. Each property carries a Display attribute
' whose Name is a key in the AnsprechpartnerAuswahlFenster resource class. A consumer that reads
' DataAnnotations, such as an auto-generating grid, therefore shows localized column headers
' instead of property names.
Imports System.ComponentModel.DataAnnotations

Public Class ASPEintrag

    <Display(Name:="sqlAnrede", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Anrede As String

    <Display(Name:="sqlVorname", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Vorname As String

    <Display(Name:="sqlNachname", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Nachname As String

    <Display(Name:="sqlEmail", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property EMail As String

    <Display(Name:="sqlTelefon", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Telefon As String

    <Display(Name:="sqlFax", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Fax As String

    <Display(Name:="sqlMobilnummer", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Mobilnummer As String

    <Display(Name:="sqlAbteilung", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Abteilung As String

    <Display(Name:="sqlFunktion", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Funktion As String

    <Display(Name:="sqlOrt", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property Ort As String

    ''' <summary>
    ''' ASPNummer is the only non-string property, so it defaults to 0 when unset, while the string
    ''' properties default to Nothing.
    ''' </summary>
    <Display(Name:="sqlASPNr", ResourceType:=GetType(My.Resources.AnsprechpartnerAuswahlFenster))>
    Public Property ASPNummer As Long

End Class
