Option Strict On
Imports System.Data
Imports altatec.Database


''' <summary>
''' Entity for one row of the abgleichloeschen table: every property setter raises
''' NotifyPropertyChanged from EntitieBase. Getabgleichloeschen turns query rows into new instances.
''' Update and Delete write the current instance back, keyed by Nummer.
''' </summary>
Public Class abgleichloeschen
    Inherits altatec.MVVM.EntitieBase
'------------------------------------------------------ Eigenschaften
#Region "Feldbeteiligte Eigenschaften"

    ''' <summary>
    ''' Nummer -1 marks a record that has no number yet; Update sees -1 and fetches a new ID from
    ''' ZählerID before inserting.
    ''' </summary>
    Public Sub New()
		_Nummer = -1
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than the properties, so building an instance this
    ''' way raises no change notifications.
    ''' </summary>
    Public Sub New(nummer As Long, lnummer As Long, ltabelle As String, lnrfeld As String, datum As String, user As String, computer As String, tstamp As Date)
        _Nummer = nummer
        _LNummer = lnummer
        _LTabelle = ltabelle
        _LNrFeld = lnrfeld
        _Datum = datum
        _User = user
        _Computer = computer
        _TStamp = tstamp
	End Sub
    
#Region"Nummer"
    '-- Deklaration des Properties Variable
    Private _Nummer As Long = -1
    '-- Property von Nummer
    Property Nummer As Long
      Get
        Return _Nummer
      End Get
      Set(ByVal Wert As Long)
        _Nummer = Wert
        ' The name passed must match the property name exactly, otherwise bound views are not
        ' refreshed; the same pattern repeats for every property below.
        NotifyPropertyChanged("Nummer") 
      End Set
    End Property
#End Region
    
#Region"LNummer"
    '-- Deklaration des Properties Variable
    Private _LNummer As Long
    '-- Property von LNummer
    Property LNummer As Long
      Get
        Return _LNummer
      End Get
      Set(ByVal Wert As Long)
        _LNummer = Wert
        NotifyPropertyChanged("LNummer") 
      End Set
    End Property
#End Region
    
#Region"LTabelle"
    '-- Deklaration des Properties Variable
    Private _LTabelle As String
    '-- Property von LTabelle
    Property LTabelle As String
      Get
        Return _LTabelle
      End Get
      Set(ByVal Wert As String)
        _LTabelle = Wert
        NotifyPropertyChanged("LTabelle") 
      End Set
    End Property
#End Region
    
#Region"LNrFeld"
    '-- Deklaration des Properties Variable
    Private _LNrFeld As String
    '-- Property von LNrFeld
    Property LNrFeld As String
      Get
        Return _LNrFeld
      End Get
      Set(ByVal Wert As String)
        _LNrFeld = Wert
        NotifyPropertyChanged("LNrFeld") 
      End Set
    End Property
#End Region
    
#Region"Datum"
    '-- Deklaration des Properties Variable
    Private _Datum As String
    '-- Property von Datum
    Property Datum As String
      Get
        ' Datum is kept as text: reading converts the column with ToString, and Update writes it
        ' back as a quoted, escaped string.
        Return _Datum
      End Get
      Set(ByVal Wert As String)
        _Datum = Wert
        NotifyPropertyChanged("Datum") 
      End Set
    End Property
#End Region
    
#Region"User"
    '-- Deklaration des Properties Variable
    Private _User As String
    '-- Property von User
    Property User As String
      Get
        Return _User
      End Get
      Set(ByVal Wert As String)
        _User = Wert
        NotifyPropertyChanged("User") 
      End Set
    End Property
#End Region
    
#Region"Computer"
    '-- Deklaration des Properties Variable
    Private _Computer As String
    '-- Property von Computer
    Property Computer As String
      Get
        Return _Computer
      End Get
      Set(ByVal Wert As String)
        _Computer = Wert
        NotifyPropertyChanged("Computer") 
      End Set
    End Property
#End Region
    
#Region"TStamp"
    '-- Deklaration des Properties Variable
    Private _TStamp As System.DateTime
    '-- Property von TStamp
    Property TStamp As System.DateTime
      Get
        ' TStamp is filled when reading rows, but neither the INSERT nor the UPDATE statement in
        ' Update includes it.
        Return _TStamp
      End Get
      Set(ByVal Wert As System.DateTime)
        _TStamp = Wert
        NotifyPropertyChanged("TStamp") 
      End Set
    End Property
#End Region
    
#End Region    'Ende Region Eigenschaften

#Region "Funktionen der Datenbankverbindung"
    ''' <summary>
    ''' sFelder is either "*" or a comma-separated column list, and WhereBediengung is inserted
    ''' after WHERE as given, with an empty string meaning no filter. The method does not use the
    ''' instance's own fields. It returns a fresh collection with one entity per row, or an empty
    ''' collection when the query yields no rows.
    ''' </summary>
    Public Function Getabgleichloeschen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of abgleichloeschen)
        '---- Datei Dimensionieren und dieser Funktion zuweisen
        Dim abgleichloeschenDaten As New ObjectModel.ObservableCollection(Of abgleichloeschen)
        altatecClient.Init(Nothing)

        Dim sAbfrage As String = String.Empty ' Formulierte Abfrage

        '---- Eventuellen Tabellenamen entfernen
        Dim sTemp() As String = Split(sFelder.ToUpper.Replace("ABGLEICHLOESCHEN.", ""), ",")

        '---- Aufbereiten des SQL Strings für SELECT(Erstelle Query)
        If sFelder = "*" Then
            '---- Wenn * als Rückgabe verwendet, dann alle Dateien aufrufen
            If WhereBediengung = String.Empty Then
                sAbfrage = "SELECT * FROM abgleichloeschen;"
            Else
                sAbfrage = String.Format("SELECT * FROM abgleichloeschen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                '---- Daten in Datei einlesen
                sAbfrage = String.Format("SELECT {0} FROM abgleichloeschen;", sFelder)
            Else
                sAbfrage = String.Format("SELECT {0} FROM abgleichloeschen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            '---- Daten in Datei einlesen
            sAbfrage = String.Format("SELECT {0} FROM abgleichloeschen;", sFelder)
        Else
            sAbfrage = String.Format("SELECT {0} FROM abgleichloeschen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even if reading a row
        ' throws.
        Using mySQLContainer As DisposableContainer = altatec.Database.MySql.GetContainer(sAbfrage, Datenbank)
            '---- Auswertung des Queryergebnisses
            If mySQLContainer.Reader.HasRows = True Then
                ' Each row gets a new entity, so columns that were not selected keep their
                ' defaults: Nummer -1, LNummer 0 and Nothing for the strings.
                While mySQLContainer.Reader.Read
                    '---- Datenzeile in Datei aufnehmen
                    Dim AbgleichloeschenDatei As New abgleichloeschen

                    '---- Feldinhalt der Datenbank in Datei einlesen, wenn alle Felder
                    If sFelder = "*" Then
                        ' In the "*" case the null checks use ordinals 0 to 7 while the values are
                        ' read by name. This relies on the table's columns being in the order
                        ' Nummer, LNummer, LTabelle, LNrFeld, Datum, User, Computer, TStamp.
                        If Not mySQLContainer.Reader.IsDBNull(0) Then AbgleichloeschenDatei.Nummer = CType(mySQLContainer.Reader("Nummer"), Long)
                        If Not mySQLContainer.Reader.IsDBNull(1) Then AbgleichloeschenDatei.LNummer = CType(mySQLContainer.Reader("LNummer"), Long)
                        If Not mySQLContainer.Reader.IsDBNull(2) Then AbgleichloeschenDatei.LTabelle = mySQLContainer.Reader("LTabelle").ToString
                        If Not mySQLContainer.Reader.IsDBNull(3) Then AbgleichloeschenDatei.LNrFeld = mySQLContainer.Reader("LNrFeld").ToString
                        If Not mySQLContainer.Reader.IsDBNull(4) Then AbgleichloeschenDatei.Datum = mySQLContainer.Reader("Datum").ToString
                        If Not mySQLContainer.Reader.IsDBNull(5) Then AbgleichloeschenDatei.User = mySQLContainer.Reader("User").ToString
                        If Not mySQLContainer.Reader.IsDBNull(6) Then AbgleichloeschenDatei.Computer = mySQLContainer.Reader("Computer").ToString
                        If Not mySQLContainer.Reader.IsDBNull(7) Then AbgleichloeschenDatei.TStamp = mySQLContainer.Reader.GetDateTime("TStamp")
                    Else
                        '---- Feldinhalt der Datenbank in Datei einlesen, nur angegeben Feldinhalte
                        For Each sFeld As String In sTemp
                            ' The entries come from sFelder uppercased, with any
                            ' "ABGLEICHLOESCHEN." prefix removed, then trimmed here. For example,
                            ' "abgleichloeschen.Nummer, Datum" becomes "NUMMER" and "DATUM", and
                            ' both are matched. Names not listed in the cases are silently
                            ' ignored.
                            Select Case sFeld.Trim
								Case "NUMMER"
									' GetOrdinal resolves the column position by name, so the
									' check works in whatever order the columns were selected.
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("Nummer")) Then AbgleichloeschenDatei.Nummer = CType(mySQLContainer.Reader("Nummer"), Long)
								Case "LNUMMER"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("LNummer")) Then AbgleichloeschenDatei.LNummer = CType(mySQLContainer.Reader("LNummer"), Long)
								Case "LTABELLE"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("LTabelle")) Then AbgleichloeschenDatei.LTabelle = mySQLContainer.Reader("LTabelle").ToString
								Case "LNRFELD"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("LNrFeld")) Then AbgleichloeschenDatei.LNrFeld = mySQLContainer.Reader("LNrFeld").ToString
								Case "DATUM"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("Datum")) Then AbgleichloeschenDatei.Datum = mySQLContainer.Reader("Datum").ToString
								Case "USER"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("User")) Then AbgleichloeschenDatei.User = mySQLContainer.Reader("User").ToString
								Case "COMPUTER"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("Computer")) Then AbgleichloeschenDatei.Computer = mySQLContainer.Reader("Computer").ToString
								Case "TSTAMP"
									If Not mySQLContainer.Reader.IsDBNull(mySQLContainer.Reader.GetOrdinal("TStamp")) Then AbgleichloeschenDatei.TStamp = mySQLContainer.Reader.GetDateTime("TStamp")
							End Select
                        Next
                    End If

                    '---------------------------------------------------- Kann man später entfernen, wenn gesichert ist, daß es anwendungsübergreifend funktioniert
                    AbgleichloeschenDatei.Database = Datenbank

                    '---- Datei der Rückgabe übergeben
                    abgleichloeschenDaten.Add(AbgleichloeschenDatei)
                End While
            End If
        End Using

        '---- Übergabe der Datei
        getAbgleichloeschen = abgleichloeschenDaten
    End Function
#End Region    'Ende Region Datenbankzugriffsfunktionen

#Region "Funktionen für Datenbankzugriffe Update/Delete"

    ''' <summary>
    ''' Checks by Nummer whether the row exists. An INSERT is built only when the row is missing and
    ''' AnlegenWennNeu is True; every other case builds an UPDATE keyed by the current Nummer. When
    ''' AnlegenWennNeu is False and no row exists, that UPDATE targets a Nummer with no matching
    ''' row.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim bNameVorhanden As Boolean ' Merker ob der Datensatz vorhanden ist
        Dim sSQLSatz As String = String.Empty
        bNameVorhanden = altatec.Database.MySql.existsRecord("abgleichloeschen", "Nummer", Nummer, Datenbank)
        If bNameVorhanden = False And AnlegenWennNeu = True Then
            ' Only an unnumbered record (-1) draws a new counter value. Any other Nummer that is
            ' not yet in the table is inserted as it stands.
            If Nummer = -1 Then
                '----- ID von der Hauptdatenbank holen
                Dim Zaehler As Database.Database = If(Datenbank, New Database.Database)
                ' Uses the passed database for the counter, or a new Database instance when
                ' Datenbank is Nothing. Setting Nummer here also raises its change notification.
                Nummer = Zaehler.ZählerID("abgleichloeschen")
            End If
			'---- Datensatz nicht vorhanden, neu Anlegen
            sSQLSatz = "INSERT INTO abgleichloeschen(Nummer, LNummer, LTabelle, LNrFeld, Datum, User, Computer) VALUES (" & Nummer & ", " & LNummer & ", '" & SqlText(LTabelle) & "', '" & SqlText(LNrFeld) & "', '" & SqlText(Datum) & "', '" & SqlText(User) & "', '" & SqlText(Computer) & "');"
        Else
            '---- Datensatz vorhanden, updaten
            sSQLSatz = "UPDATE abgleichloeschen SET Nummer = " & Nummer & ", LNummer = " & LNummer & ", LTabelle = '" & SqlText(LTabelle) & "', LNrFeld = '" & SqlText(LNrFeld) & "', Datum = '" & SqlText(Datum) & "', User = '" & SqlText(User) & "', Computer = '" & SqlText(Computer) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' The return value is whatever ExecuteNonQuery returns, converted with CBool.
        Update = CBool(altatec.Database.MySql.ExecuteNonQuery(sSQLSatz, Datenbank))
    End Function

    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Removes every row whose Nummer equals the current value; the instance itself keeps its
        ' data and its Nummer.
        Delete = CBool(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM abgleichloeschen WHERE Nummer = " & Nummer, Datenbank))
    
    End Function

    ''' <summary>
    ''' Prepares string properties for single-quoted SQL literals. Nothing becomes an empty string,
    ''' so a missing value is stored as '' rather than NULL. Other values go through
    ''' MySqlHelper.EscapeString, which escapes quotes and backslashes.
    ''' </summary>
    Private Shared Function SqlText(Wert As String) As String
        If Wert Is Nothing Then Return String.Empty
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

#End Region    'Ende Region Datenbankupdate/Deletefunktionen

End Class
