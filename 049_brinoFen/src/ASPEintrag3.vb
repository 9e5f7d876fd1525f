' Plain data holder for one contact entry: company ALTATEC number, two company name lines,
' salutation, name, match code and contact channels, plus department and function. Each Display
' attribute supplies the German label a UI shows for the field.
Imports System.ComponentModel.DataAnnotations

Public Class ASPEintrag3
    <Display(Name:="ALTATEC Nr.:")>
    Public Property ALTATECNummer As String
    <Display(Name:="Firmenbezeichnung 1:")>
    Public Property FB1 As String
    <Display(Name:="Anrede:")>
    Public Property Anrede As String
    ''' <summary>
    ''' Unlike the other labels, this one has no trailing colon.
    ''' </summary>
    <Display(Name:="E-Mail")>
    Public Property Email As String
    <Display(Name:="Nachname:")>
    Public Property Nachname As String
    <Display(Name:="Vorname:")>
    Public Property Vorname As String
    <Display(Name:="Match-Code:")>
    Public Property MatchCode As String
    <Display(Name:="Firmenbezeichnung 2:")>
    Public Property FB2 As String
    <Display(Name:="Telefon:")>
    Public Property Telefon As String
    <Display(Name:="Fax:")>
    Public Property Fax As String
    <Display(Name:="Mobil:")>
    Public Property Mobil As String
    <Display(Name:="Abteilung:")>
    Public Property Abteilung As String
    <Display(Name:="Funktion:")>
    Public Property Funktion As String
End Class
