Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

''' <summary>
''' Die Klasse Bezugsadressen beinhaltet Information zur Beziehung von Adressen, wie z.B. eine Bezugsceemail
''' </summary>
Public Class bezugsadressen
    Inherits MVVM.EntitieBase

#Region "Felder"
	''' <summary>
	''' -1 marks an entry that has no number yet; Update asks ZählerID for a new number when it
	''' still sees -1 here.
	''' </summary>
	Private _Nummer As Long = -1
	Private _ALTATECNummerQuelladresse As Long
	Private _ALTATECNummerBezugsadresse As Long
	''' <summary>
	''' Filled only when rows are read; neither the INSERT nor the UPDATE in Update writes TStamp
	''' back.
	''' </summary>
	Private _TStamp As DateTime

#End Region

#Region "Konstruktoren"
	''' <summary>
    ''' Stellt eine neue Initzialisierte Klasse Bezugsadressen zur Verfügung
    ''' </summary>
	Public Sub New()

    End Sub

    ''' <summary>
    ''' Stellt eine neue mit Werten initalisierte Klasse Bezugsadressen zur Verfügung
    ''' </summary>
	Public Sub New(ByVal nummer As Long, ByVal emisnummerquelladresse As Long, ByVal emisnummerbezugsadresse As Long, ByVal tstamp As DateTime)
		' Fields are set directly, so this constructor raises no NotifyPropertyChanged events.
		_Nummer = nummer
		_ALTATECNummerQuelladresse = emisnummerquelladresse
		_ALTATECNummerBezugsadresse = emisnummerbezugsadresse
		_TStamp = tstamp

    End Sub
#End Region

#Region "Eigenschaften"

	''' <summary>
	''' not null
	''' </summary>	
	Public Property Nummer() As Long
		Get
			Return _Nummer
		End Get
		Set(value As Long)
			_Nummer = value
			' The name passed must equal the property name exactly, or bound views will not
			' refresh.
			NotifyPropertyChanged("Nummer")
		End Set
	End Property


	''' <summary>
	''' null
	''' </summary>	
	Public Property ALTATECNummerQuelladresse() As Long
		Get
			Return _ALTATECNummerQuelladresse
		End Get
		Set(value As Long)
			_ALTATECNummerQuelladresse = value
			NotifyPropertyChanged("ALTATECNummerQuelladresse")
		End Set
	End Property


	''' <summary>
	''' null
	''' </summary>	
	Public Property ALTATECNummerBezugsadresse() As Long
		Get
			Return _ALTATECNummerBezugsadresse
		End Get
		Set(value As Long)
			_ALTATECNummerBezugsadresse = value
			NotifyPropertyChanged("ALTATECNummerBezugsadresse")
		End Set
	End Property


	''' <summary>
	''' keine_Info
	''' </summary>	
	Public Property TStamp() As DateTime
		Get
			Return _TStamp
		End Get
		Set(value As DateTime)
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

#End Region

    ''' <summary>
    ''' Gibt einen Satz mit Bezugsadressen zurück, als Liste von Bezugsadressen
    ''' </summary>
    ''' <param name="sFelder">anzuzeigendeFelder, mit "," -> z.B. (bezugsadressen.feld1, bezugsadressen.feld2), (*) = alle Felder</param>
    ''' <param name="WhereBediengung">einzuhaltende Bedingung von Daten, ohne -> where</param>
    Public Function Getbezugsadressen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of bezugsadressen)
        Dim BezugsadressenListe As New ObservableCollection(Of bezugsadressen)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty
        ' Uppercasing first lets the "BEZUGSADRESSEN." prefix be stripped whatever its case, e.g.
        ' "bezugsadressen.Nummer, bezugsadressen.TStamp" gives "NUMMER" and " TSTAMP"; the leading
        ' blank is removed by Trim below.
        Dim LeseFelder() As String = Split(sFelder.ToUpper.Replace("BEZUGSADRESSEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM bezugsadressen;"
            Else
                sql = $"SELECT * FROM bezugsadressen WHERE {WhereBediengung}; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = $"SELECT {sFelder} FROM bezugsadressen;"
            Else
                sql = $"SELECT {sFelder} FROM bezugsadressen WHERE {WhereBediengung}; "
            End If
        End If

        ' The condition is inserted verbatim after WHERE, e.g. sFelder "*" with "Nummer = 5" gives
        ' "SELECT * FROM bezugsadressen WHERE Nummer = 5; ".
        If WhereBediengung = String.Empty Then
            sql = $"SELECT {sFelder} FROM bezugsadressen;"
        Else
            sql = $"SELECT {sFelder} FROM bezugsadressen WHERE {WhereBediengung}; "
        End If

        ' The Using block disposes the container, and with it the reader, even if reading throws.
        Using SQLcontainer As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If SQLcontainer.Reader.HasRows Then
                While SQLcontainer.Reader.Read
                    Dim NeueBezugsadresse As New bezugsadressen
                    ' With "*" the null checks use positions 0 to 3 while the values are read by
                    ' name, so this branch relies on the table's column order being Nummer,
                    ' source, reference, TStamp.
                    If sFelder = "*" Then
                        If Not SQLcontainer.Reader.IsDBNull(0) Then NeueBezugsadresse.Nummer = CLng(SQLcontainer.Reader.Item("Nummer"))
                        If Not SQLcontainer.Reader.IsDBNull(1) Then NeueBezugsadresse.ALTATECNummerQuelladresse = CLng(SQLcontainer.Reader.Item("ALTATECNummerQuelladresse"))
                        If Not SQLcontainer.Reader.IsDBNull(2) Then NeueBezugsadresse.ALTATECNummerBezugsadresse = CLng(SQLcontainer.Reader.Item("ALTATECNummerBezugsadresse"))
                        If Not SQLcontainer.Reader.IsDBNull(3) Then NeueBezugsadresse.TStamp = SQLcontainer.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed fields are filled; the rest keep their defaults (Nummer
                        ' -1, the address numbers 0, TStamp DateTime.MinValue), and unknown names
                        ' are ignored.
                        For Each key As String In LeseFelder
                            Select Case key.Trim
                                Case "NUMMER"
                                    If Not SQLcontainer.Reader.IsDBNull(SQLcontainer.Reader.GetOrdinal("Nummer")) Then NeueBezugsadresse.Nummer = CLng(SQLcontainer.Reader.Item("Nummer"))
                                ' Both spellings are accepted, but the value is always read from
                                ' the column ALTATECNummerQuelladresse, so the query must return a
                                ' column of that name.
                                Case "EMISNUMMERQUELLADRESSE", "ALTATECNUMMERQUELLADRESSE"
                                    If Not SQLcontainer.Reader.IsDBNull(SQLcontainer.Reader.GetOrdinal("ALTATECNummerQuelladresse")) Then NeueBezugsadresse.ALTATECNummerQuelladresse = CLng(SQLcontainer.Reader.Item("ALTATECNummerQuelladresse"))
                                Case "EMISNUMMERBEZUGSADRESSE", "ALTATECNUMMERBEZUGSADRESSE"
                                    If Not SQLcontainer.Reader.IsDBNull(SQLcontainer.Reader.GetOrdinal("ALTATECNummerBezugsadresse")) Then NeueBezugsadresse.ALTATECNummerBezugsadresse = CLng(SQLcontainer.Reader.Item("ALTATECNummerBezugsadresse"))
                                Case "TSTAMP"
                                    If Not SQLcontainer.Reader.IsDBNull(SQLcontainer.Reader.GetOrdinal("TStamp")) Then NeueBezugsadresse.TStamp = SQLcontainer.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each entity carries the Datenbank it was read from.
                    NeueBezugsadresse.Database = Datenbank
                    BezugsadressenListe.Add(NeueBezugsadresse)
                End While
            End If
        End Using
        ' With no matching rows an empty collection is returned, never Nothing.
        Return BezugsadressenListe
    End Function

    ''' <summary>
    ''' Aktualisiert die Tabelle 'bezugsadressen'
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        ' IsNew holds the result of existsRecord for the current Nummer; only when that is False
        ' and AnlegenWennNeu is True is an INSERT built, otherwise an UPDATE keyed on Nummer.
        Dim IsNew As Boolean = altatec.Database.MySql.existsRecord("bezugsadressen", "Nummer", Nummer, Datenbank)
        Dim strSQL As String = String.Empty
        If Not IsNew And AnlegenWennNeu Then
			' With Datenbank Nothing the number comes from a freshly created Database; assigning
			' through the property also raises the change notification.
			If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("bezugsadressen")
            ' Values are concatenated as plain numbers; TStamp is not sent.
            strSQL = "INSERT INTO bezugsadressen(Nummer, ALTATECNummerQuelladresse, ALTATECNummerBezugsadresse) VALUES (" & Nummer & ", " & ALTATECNummerQuelladresse & ", " & ALTATECNummerBezugsadresse & ");"
        Else
            ' Nummer is set to its own value, so the row is matched and kept under the same key;
            ' if no such row exists the statement changes nothing.
            strSQL = "UPDATE bezugsadressen SET " _
                    + "Nummer = " & Nummer & ", " _
                    + "ALTATECNummerQuelladresse = " & ALTATECNummerQuelladresse & ", " _
                    + "ALTATECNummerBezugsadresse = " & ALTATECNummerBezugsadresse & " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric result of 0 into False and any other value into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Löscht einen Tabelleintrag aus der Tabelle 'bezugsadressen'
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        ' Deletes by the current Nummer, so an entity that still holds -1 only removes a row
        ' stored under -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM bezugsadressen WHERE Nummer = " & Nummer, Datenbank))
    End Function
End Class
