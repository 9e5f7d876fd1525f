' Loads rows of the MySQL table tempstrukturliste into observable entity objects and writes them
' back. Gettempstrukturliste builds a SELECT from a column list and an optional WHERE text, then
' fills only the requested properties of each row. Update decides between INSERT and UPDATE by
' checking whether a row with the current Nummer exists, and Delete removes that row. Nummer is
' the key used by all three methods, with -1 meaning no key has been assigned yet.
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports MySql.Data.MySqlClient

Public Class tempstrukturliste
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks an unsaved object; Update draws a real number from ZählerID before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Stufe As Long
    Private _ArtikelnummerIntern As Long
    Private _ArtikelnummerKunde As String
    Private _Artikelbezeichnung As String
    Private _Menge As Double
    Private _TStamp As DateTime
    Private _EK As Double
    Private _StammArtNo As Long

#Region "Konstruktoren"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the fields without raising NotifyPropertyChanged, unlike the property setters used
    ''' during loading.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal stufe As Long, ByVal artikelnummerintern As Long, ByVal artikelnummerkunde As String, ByVal artikelbezeichnung As String, ByVal menge As Double, ByVal tstamp As DateTime, ByVal ek As Double, ByVal stammartno As Long)

        _Nummer = nummer
        _Stufe = stufe
        _ArtikelnummerIntern = artikelnummerintern
        _ArtikelnummerKunde = artikelnummerkunde
        _Artikelbezeichnung = artikelbezeichnung
        _Menge = menge
        _TStamp = tstamp
        _EK = ek
        _StammArtNo = stammartno

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every setter in this class stores the value and raises NotifyPropertyChanged with its own
    ''' property name.
    ''' </summary>
    Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Property Stufe As Long
        Get
            Return _Stufe
        End Get
        Set(value As Long)
            _Stufe = value
            NotifyPropertyChanged("Stufe")
        End Set
    End Property


    Property ArtikelnummerIntern As Long
        Get
            Return _ArtikelnummerIntern
        End Get
        Set(value As Long)
            _ArtikelnummerIntern = value
            NotifyPropertyChanged("ArtikelnummerIntern")
        End Set
    End Property


    Property ArtikelnummerKunde As String
        Get
            Return _ArtikelnummerKunde
        End Get
        Set(value As String)
            _ArtikelnummerKunde = value
            NotifyPropertyChanged("ArtikelnummerKunde")
        End Set
    End Property


    Property Artikelbezeichnung As String
        Get
            Return _Artikelbezeichnung
        End Get
        Set(value As String)
            _Artikelbezeichnung = value
            NotifyPropertyChanged("Artikelbezeichnung")
        End Set
    End Property


    Property Menge As Double
        Get
            Return _Menge
        End Get
        Set(value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property


    Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    Property EK As Double
        Get
            Return _EK
        End Get
        Set(value As Double)
            _EK = value
            NotifyPropertyChanged("EK")
        End Set
    End Property


    Property StammArtNo As Long
        Get
            Return _StammArtNo
        End Get
        Set(value As Long)
            _StammArtNo = value
            NotifyPropertyChanged("StammArtNo")
        End Set
    End Property


#End Region


#Region "Functions"
    ''' <summary>
    ''' Returns one tempstrukturliste per row, or an empty collection when nothing matches. sFelder
    ''' must not be Nothing, because it is upper-cased. A WHERE text of Nothing or "" means no
    ''' filter, because VB treats Nothing as equal to String.Empty.
    ''' </summary>
    Public Function Gettempstrukturliste(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of tempstrukturliste)
        Dim liste As New ObservableCollection(Of tempstrukturliste)
        altatecClient.Init(Nothing)
        Dim strSQL As String = String.Empty

        ' For example, "tempstrukturliste.Menge, EK" becomes {"MENGE", " EK"}; the Select Case
        ' trims each entry.
        Dim ArrFelder As String() = Split(sFelder.ToUpper.Replace("TEMPSTRUKTURLISTE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                strSQL = "SELECT * FROM tempstrukturliste;"
            Else
                strSQL = String.Format("SELECT * FROM tempstrukturliste WHERE {0}; ", WhereBediengung)
            End If

        Else
            If WhereBediengung = String.Empty Then
                strSQL = String.Format("SELECT {0} FROM tempstrukturliste;", sFelder)
            Else
                strSQL = String.Format("SELECT {0} FROM tempstrukturliste WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If     'wenn sFelder = *

        ' This is the statement that is executed; with "*" it produces the same text as the branch
        ' above.
        If WhereBediengung = String.Empty Then
            strSQL = String.Format("SELECT {0} FROM tempstrukturliste;", sFelder)
        Else
            strSQL = String.Format("SELECT {0} FROM tempstrukturliste WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Disposing the container on every exit also closes the reader after the early Return.
        Using Cont As DisposableContainer = altatec.Database.MySql.GetContainer(strSQL, Datenbank)
            If Not Cont.Reader.HasRows Then Return liste

            While Cont.Reader.Read
                Dim t As New tempstrukturliste
                ' The "*" path checks for NULL by position 0 to 8 and reads by name, so it depends
                ' on the table keeping this column order.
                If sFelder = "*" Then
                    If Not Cont.Reader.IsDBNull(0) Then t.Nummer = Cont.Reader.Item("Nummer")
                    If Not Cont.Reader.IsDBNull(1) Then t.Stufe = Cont.Reader.Item("Stufe")
                    If Not Cont.Reader.IsDBNull(2) Then t.ArtikelnummerIntern = Cont.Reader.Item("ArtikelnummerIntern")
                    If Not Cont.Reader.IsDBNull(3) Then t.ArtikelnummerKunde = Cont.Reader.Item("ArtikelnummerKunde").ToString
                    If Not Cont.Reader.IsDBNull(4) Then t.Artikelbezeichnung = Cont.Reader.Item("Artikelbezeichnung").ToString
                    ' The Object from Item is converted implicitly to Double; a NULL leaves Menge
                    ' at 0.
                    If Not Cont.Reader.IsDBNull(5) Then t.Menge = Cont.Reader.Item("Menge")
                    If Not Cont.Reader.IsDBNull(6) Then t.TStamp = Cont.Reader.GetDateTime("TStamp")
                    If Not Cont.Reader.IsDBNull(7) Then t.EK = Cont.Reader.Item("EK")
                    If Not Cont.Reader.IsDBNull(8) Then t.StammArtNo = Cont.Reader.Item("StammArtNo")
                Else
                    ' Unknown names are skipped. A recognised name absent from the result set
                    ' makes GetOrdinal throw.
                    For Each sFeld As String In ArrFelder
                        Select Case sFeld.Trim
                            Case "NUMMER"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then t.Nummer = Cont.Reader.Item("Nummer")
                            Case "STUFE"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Stufe")) Then t.Stufe = Cont.Reader.Item("Stufe")
                            Case "ARTIKELNUMMERINTERN"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelnummerIntern")) Then t.ArtikelnummerIntern = Cont.Reader.Item("ArtikelnummerIntern")
                            Case "ARTIKELNUMMERKUNDE"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ArtikelnummerKunde")) Then t.ArtikelnummerKunde = Cont.Reader.Item("ArtikelnummerKunde").ToString
                            Case "ARTIKELBEZEICHNUNG"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Artikelbezeichnung")) Then t.Artikelbezeichnung = Cont.Reader.Item("Artikelbezeichnung").ToString
                            Case "MENGE"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Menge")) Then t.Menge = Cont.Reader.Item("Menge")
                            Case "TSTAMP"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then t.TStamp = Cont.Reader.GetDateTime("TStamp")
                            Case "EK"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("EK")) Then t.EK = Cont.Reader.Item("EK")
                            Case "STAMMARTNO"
                                If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("StammArtNo")) Then t.StammArtNo = Cont.Reader.Item("StammArtNo")
                        End Select
                    Next
                End If
                ' Each loaded object keeps the Datenbank it was read from.
                t.Database = Datenbank
                liste.Add(t)
            End While
        End Using   'DisposableContainer

        Return liste
    End Function

    ''' <summary>
    ''' INSERT happens only when the Nummer is not found and AnlegenWennNeu is True; otherwise an
    ''' UPDATE on that Nummer is sent. The Boolean is Convert.ToBoolean of ExecuteNonQuery's result,
    ''' so zero gives False.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim Bestehend As Boolean = altatec.Database.MySql.existsRecord("tempstrukturliste", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        If Not Bestehend And AnlegenWennNeu Then
            If Nummer = -1 Then
                ' A Nothing Datenbank is replaced by a new Database instance just for drawing the
                ' counter value.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("tempstrukturliste")
            End If     'wenn nummer = -1

            ' Menge and EK are formatted with InvariantCulture so SQL always gets a dot as the
            ' decimal separator; 2.5 becomes "2.5", not "2,5" as under German culture. Strings are
            ' escaped and quoted, with Nothing written as ''. TStamp is not among the written
            ' columns.
            SQL = "INSERT INTO tempstrukturliste(Nummer, Stufe, ArtikelnummerIntern, ArtikelnummerKunde, Artikelbezeichnung, Menge, EK, StammArtNo) " & _
                "VALUES (" & Nummer & ", " & Stufe & ", " & ArtikelnummerIntern & ", '" & MySqlHelper.EscapeString(If(ArtikelnummerKunde, "")) & "', '" & MySqlHelper.EscapeString(If(Artikelbezeichnung, "")) & "', " & Menge.ToString(CultureInfo.InvariantCulture) & ", " & EK.ToString(CultureInfo.InvariantCulture) & ", " & StammArtNo & ");"
        Else
            ' Nummer is written back with the same value the WHERE clause matches, so the key is
            ' unchanged.
            SQL = "UPDATE tempstrukturliste SET " & _
                "Nummer = " & Nummer & ", " & _
                "Stufe = " & Stufe & ", " & _
                "ArtikelnummerIntern = " & ArtikelnummerIntern & ", " & _
                "ArtikelnummerKunde = '" & MySqlHelper.EscapeString(If(ArtikelnummerKunde, "")) & "', " & _
                "Artikelbezeichnung = '" & MySqlHelper.EscapeString(If(Artikelbezeichnung, "")) & "', " & _
                "Menge = " & Menge.ToString(CultureInfo.InvariantCulture) & ", " & _
                "EK = " & EK.ToString(CultureInfo.InvariantCulture) & ", " & _
                "StammArtNo = " & StammArtNo & " " & _
                "WHERE Nummer = " & Nummer & ";"
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Deletes by this object's Nummer; an unsaved object still at -1 produces "WHERE Nummer =
        ' -1".
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempstrukturliste WHERE Nummer = " & Me.Nummer, Datenbank))
    End Function
#End Region


End Class
