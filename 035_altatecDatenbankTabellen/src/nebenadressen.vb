Option Strict On
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatec.MVVM


''' <summary>
''' A row of the nebenadressen table held as seven properties, each raising a change notification
''' when set, together with methods that load rows, write this row and delete it by Nummer.
''' </summary>
Public Class nebenadressen
    Inherits EntitieBase

#Region "Konstrukor"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The emisnummer and emisnummernadr arguments fill ALTATECNummer and ALTATECNummerNAdr. Fields
    ''' are set directly, so no change notifications are raised.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, _
                   ByVal emisnummer As Int64, _
                   ByVal emisnummernadr As Int64, _
                   ByVal bezeichnung As String, _
                   ByVal bezeichnunghoch As String, _
                   ByVal bemerkung As String, _
                   ByVal tstamp As Date)

        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _ALTATECNummerNAdr = emisnummernadr
        _Bezeichnung = bezeichnung
        _BezeichnungHoch = bezeichnunghoch
        _Bemerkung = bemerkung
        _TStamp = tstamp

    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' -1 marks a record without a number; Update fetches one from ZählerID only while this value
    ''' remains.
    ''' </summary>
    Dim _Nummer As Int64 = -1
    Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Dim _ALTATECNummer As Int64
    Property ALTATECNummer As Int64
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Dim _ALTATECNummerNAdr As Int64
    Property ALTATECNummerNAdr As Int64
        Get
            Return _ALTATECNummerNAdr
        End Get
        Set(value As Int64)
            _ALTATECNummerNAdr = value
            NotifyPropertyChanged("ALTATECNummerNAdr")
        End Set
    End Property

    Dim _Bezeichnung As String
    Property Bezeichnung As String
        Get
            Return _Bezeichnung
        End Get
        Set(value As String)
            _Bezeichnung = value
            NotifyPropertyChanged("Bezeichnung")
        End Set
    End Property

    Dim _BezeichnungHoch As String
    Property BezeichnungHoch As String
        Get
            Return _BezeichnungHoch
        End Get
        Set(value As String)
            _BezeichnungHoch = value
            NotifyPropertyChanged("BezeichnungHoch")
        End Set
    End Property

    Dim _Bemerkung As String
    Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property

    Dim _TStamp As Date
    Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Runs a SELECT on nebenadressen and returns one new object per row, each tied to the given
    ''' database. sFelder is "*" or a comma-separated column list, optionally prefixed with
    ''' "nebenadressen."; WhereBediengung is inserted after WHERE as given, and an empty string
    ''' omits the clause.
    ''' </summary>
    Function Getnebenadressen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of nebenadressen)

        Dim OCResult As New ObservableCollection(Of nebenadressen)()
        altatecClient.Init(Nothing)

        Dim Abfrage As String = String.Empty

        ' For example, "nebenadressen.Bezeichnung, Bemerkung" becomes "BEZEICHNUNG" and "
        ' BEMERKUNG", which Trim below matches to the Case labels; the SQL keeps sFelder as
        ' passed.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("NEBENADRESSEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Abfrage = "SELECT * FROM nebenadressen;"
            Else
                Abfrage = String.Format("SELECT * FROM nebenadressen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Abfrage = String.Format("SELECT {0} FROM nebenadressen;", sFelder)
            Else
                Abfrage = String.Format("SELECT {0} FROM nebenadressen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This replaces the text built above in every case; for "*", it produces the same SELECT *
        ' statement.
        If WhereBediengung = String.Empty Then
            Abfrage = String.Format("SELECT {0} FROM nebenadressen;", sFelder)
        Else
            Abfrage = String.Format("SELECT {0} FROM nebenadressen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Rec = altatec.Database.MySql.GetContainer(Abfrage, Datenbank)
            If Rec.Reader.HasRows Then
                Do While Rec.Reader.Read
                    Dim Classnebenadressen As New nebenadressen()

                    ' Null checks use positions 0 to 6 while values are read by name, so this
                    ' relies on the column order Nummer, ALTATECNummer, ALTATECNummerNAdr,
                    ' Bezeichnung, BezeichnungHoch, Bemerkung, TStamp.
                    If sFelder = "*" Then

                        If Not Rec.Reader.IsDBNull(0) Then Classnebenadressen.Nummer = CType(Rec.Reader("Nummer"), Int64)

                        If Not Rec.Reader.IsDBNull(1) Then Classnebenadressen.ALTATECNummer = CType(Rec.Reader("ALTATECNummer"), Int64)

                        If Not Rec.Reader.IsDBNull(2) Then Classnebenadressen.ALTATECNummerNAdr = CType(Rec.Reader("ALTATECNummerNAdr"), Int64)

                        ' Text columns are taken with ToString: an empty string stays empty, while
                        ' a null leaves the property Nothing.
                        If Not Rec.Reader.IsDBNull(3) Then Classnebenadressen.Bezeichnung = Rec.Reader("Bezeichnung").ToString

                        If Not Rec.Reader.IsDBNull(4) Then Classnebenadressen.BezeichnungHoch = Rec.Reader("BezeichnungHoch").ToString

                        If Not Rec.Reader.IsDBNull(5) Then Classnebenadressen.Bemerkung = Rec.Reader("Bemerkung").ToString

                        If Not Rec.Reader.IsDBNull(6) Then Classnebenadressen.TStamp = Rec.Reader.GetDateTime("TStamp")

                    Else
                        For Each sFeld As String In Felder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Nummer")) Then Classnebenadressen.Nummer = CType(Rec.Reader("Nummer"), Int64)
                                ' Either spelling sets ALTATECNummer, but in both cases the value
                                ' is read from the column named ALTATECNummer, so that column must
                                ' be in the result.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("ALTATECNummer")) Then Classnebenadressen.ALTATECNummer = CType(Rec.Reader("ALTATECNummer"), Int64)
                                Case "EMISNUMMERNADR", "ALTATECNUMMERNADR"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("ALTATECNummerNAdr")) Then Classnebenadressen.ALTATECNummerNAdr = CType(Rec.Reader("ALTATECNummerNAdr"), Int64)
                                Case "BEZEICHNUNG"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Bezeichnung")) Then Classnebenadressen.Bezeichnung = Rec.Reader("Bezeichnung").ToString
                                Case "BEZEICHNUNGHOCH"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("BezeichnungHoch")) Then Classnebenadressen.BezeichnungHoch = Rec.Reader("BezeichnungHoch").ToString
                                Case "BEMERKUNG"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("Bemerkung")) Then Classnebenadressen.Bemerkung = Rec.Reader("Bemerkung").ToString
                                Case "TSTAMP"
                                    If Not Rec.Reader.IsDBNull(Rec.Reader.GetOrdinal("TStamp")) Then Classnebenadressen.TStamp = Rec.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded object keeps the database it was read from.
                    Classnebenadressen.Database = Datenbank
                    OCResult.Add(Classnebenadressen)
                Loop
            End If
        End Using

        Return OCResult
    End Function

    ''' <summary>
    ''' Funktion zum Anlegen oder Updaten
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn True wird bei fehlendem Datensatz ein neuer Datensatz angelegt</param>
    ''' <returns>Funktionsrückgabewert zeigt die erfolgreiche Ausführung an</returns>

    Function Update(ByVal AnlegenWennNeu As Boolean, _
                              ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Whether to INSERT or UPDATE depends on whether a row with the current Nummer exists.
        Dim ThisExist As Boolean = altatec.Database.MySql.existsRecord("nebenadressen", "Nummer", Nummer, Datenbank)

        Dim szSQL As String = String.Empty

        ' Inserts only when the row is missing and AnlegenWennNeu is True. Otherwise an UPDATE is
        ' built, and for a missing row it affects nothing.
        If Not ThisExist And AnlegenWennNeu Then
            'Das Datenobjekt wurde in der Datenbank nicht gefunden (anhand der ID) und soll angelegt werden
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("nebenadressen")

            ' Nummer is final here: a -1 has already been replaced through ZählerID. Each of the
            ' three text values is escaped and wrapped in single quotes, with Nothing becoming an
            ' empty string.
            szSQL = "INSERT INTO nebenadressen(Nummer, ALTATECNummer, ALTATECNummerNAdr, Bezeichnung, BezeichnungHoch, Bemerkung) VALUES (" & _
                         Nummer & ", " & _
                         ALTATECNummer & ", " & _
                         ALTATECNummerNAdr & ", " & _
                         "'" & MySqlHelper.EscapeString(If(Bezeichnung, String.Empty)) & "', " & _
                         "'" & MySqlHelper.EscapeString(If(BezeichnungHoch, String.Empty)) & "', " & _
                         "'" & MySqlHelper.EscapeString(If(Bemerkung, String.Empty)) & "');"
        Else
            'Der Datensatz wurde gefunden oder es soll kein Datensatz neu angelegt werden
            szSQL = "UPDATE nebenadressen SET " & _
                         "Nummer = " & Nummer & ", " & _
                         "ALTATECNummer = " & ALTATECNummer & ", " & _
                         "ALTATECNummerNAdr = " & ALTATECNummerNAdr & ", " & _
                         "Bezeichnung = " & "'" & MySqlHelper.EscapeString(If(Bezeichnung, String.Empty)) & "', " & _
                         "BezeichnungHoch = " & "'" & MySqlHelper.EscapeString(If(BezeichnungHoch, String.Empty)) & "', " & _
                         "Bemerkung = " & "'" & MySqlHelper.EscapeString(If(Bemerkung, String.Empty)) & "'" & _
                         " WHERE Nummer = " & _
                         Nummer & ";"
        End If

        ' CType turns the result into a Boolean; a numeric zero gives False and any other number
        ' True.
        Return CType(altatec.Database.MySql.ExecuteNonQuery(szSQL, Datenbank), Boolean)

    End Function

    ''' <summary>
    ''' Funktion zum Löschen
    ''' </summary>
    ''' <returns>Funktionsrückgabewert zeigt die erfolgreiche Ausführung an</returns>

    Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Deletes by this object's Nummer; an unsaved object still holding -1 targets Nummer = -1.
        Return CType(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM nebenadressen WHERE Nummer = " & Nummer, Datenbank), Boolean)

    End Function

#End Region

End Class
