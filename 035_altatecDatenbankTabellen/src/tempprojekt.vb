' Maps rows of the MySQL table tempprojekt to change-notifying entity objects and writes them
' back, using the same read, save and delete scheme as the other table classes. Gettempprojekt
' turns a caller-supplied column list and WHERE text into a SELECT, then creates one object per
' row and copies either every column or only the listed ones. Update first asks existsRecord
' whether the current Nummer is present and, depending on that and AnlegenWennNeu, sends an INSERT
' or an UPDATE. Delete removes by the same key. All string columns are escaped by SqlWert and
' Datum is formatted by SqlDatum before being quoted into the statement text.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class tempprojekt
    Inherits altatec.MVVM.EntitieBase
    ''' <summary>
    ''' -1 is the "no key yet" marker that Update tests before inserting; any other value is written
    ''' as the key unchanged.
    ''' </summary>
    Dim _Nummer As Long = -1
    Dim _ALTATECNummer As Long
    Dim _DSNummer As Long
    Dim _Firma As String
    Dim _Projektnr As String
    Dim _KZ As String
    Dim _KZLang As String
    Dim _Betreff As String
    Dim _Computer As String
    Dim _Anwender As String
    Dim _Datum As DateTime
    Dim _TStamp As DateTime
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so the object is built without raising property-change
    ''' notifications.
    ''' </summary>
    Public Sub New(nummer As Long, emisnummer As Long, dsnummer As Long, firma As String, projektnr As String, kz As String, kzlang As String, betreff As String, computer As String, anwender As String, datum As DateTime, tstamp As DateTime)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _DSNummer = dsnummer
        _Firma = firma
        _Projektnr = projektnr
        _KZ = kz
        _KZLang = kzlang
        _Betreff = betreff
        _Computer = computer
        _Anwender = anwender
        _Datum = datum
        _TStamp = tstamp
    End Sub
    ''' <summary>
    ''' Every setter in this class stores the value first and then raises NotifyPropertyChanged with
    ''' the property's own name, so bound views see each column assignment made by Gettempprojekt.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set
            _ALTATECNummer = Value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Public Property DSNummer() As Long
        Get
            Return _DSNummer
        End Get
        Set
            _DSNummer = Value
            NotifyPropertyChanged("DSNummer")
        End Set
    End Property
    Public Property Firma() As String
        Get
            Return _Firma
        End Get
        Set
            _Firma = Value
            NotifyPropertyChanged("Firma")
        End Set
    End Property
    Public Property Projektnr() As String
        Get
            Return _Projektnr
        End Get
        Set
            _Projektnr = Value
            NotifyPropertyChanged("Projektnr")
        End Set
    End Property
    Public Property KZ() As String
        Get
            Return _KZ
        End Get
        Set
            _KZ = Value
            NotifyPropertyChanged("KZ")
        End Set
    End Property
    Public Property KZLang() As String
        Get
            Return _KZLang
        End Get
        Set
            _KZLang = Value
            NotifyPropertyChanged("KZLang")
        End Set
    End Property
    Public Property Betreff() As String
        Get
            Return _Betreff
        End Get
        Set
            _Betreff = Value
            NotifyPropertyChanged("Betreff")
        End Set
    End Property
    Public Property Computer() As String
        Get
            Return _Computer
        End Get
        Set
            _Computer = Value
            NotifyPropertyChanged("Computer")
        End Set
    End Property
    Public Property Anwender() As String
        Get
            Return _Anwender
        End Get
        Set
            _Anwender = Value
            NotifyPropertyChanged("Anwender")
        End Set
    End Property
    Public Property Datum() As DateTime
        Get
            Return _Datum
        End Get
        Set
            _Datum = Value
            NotifyPropertyChanged("Datum")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Function Gettempprojekt(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tempprojekt)
        Dim returnList As New ObservableCollection(Of tempprojekt)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' This normalised list only decides which properties get filled; the SELECT uses sFelder
        ' unchanged. Example: "tempprojekt.Firma, KZ,Datum" is upper-cased to "TEMPPROJEKT.FIRMA,
        ' KZ,DATUM", the prefix is removed, and the split gives "FIRMA", " KZ" and "DATUM". Trim
        ' lets all three match below.
        Dim felder As String() = Split(sFelder.ToUpper.Replace("TEMPPROJEKT" & ".", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM tempprojekt;"
            Else
                sSQL = String.Format("SELECT * FROM tempprojekt WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM tempprojekt;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM tempprojekt WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' A WHERE text of Nothing compares equal to String.Empty in Visual Basic, so it produces a
        ' statement without a WHERE clause; any other text is inserted verbatim after WHERE.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM tempprojekt;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM tempprojekt WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using conti = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            Dim reader = conti.Reader
            ' An empty result skips the loop and returns an empty collection; Using disposes the
            ' container after reading.
            If reader.HasRows Then
                While reader.Read()
                    Dim neu As New tempprojekt
                    ' The check compares the original text, so only exactly "*" takes this branch.
                    ' Here the null tests use column positions 0 to 11 and assume the order
                    ' Nummer, ALTATECNummer, DSNummer, Firma, Projektnr, KZ, KZLang, Betreff,
                    ' Computer, Anwender, Datum, TStamp, while the values themselves are read by
                    ' name.
                    If sFelder = "*" Then
                        If Not reader.IsDBNull(0) Then neu.Nummer = CType(reader.Item("Nummer"), Long)
                        If Not reader.IsDBNull(1) Then neu.ALTATECNummer = CType(reader.Item("ALTATECNummer"), Long)
                        If Not reader.IsDBNull(2) Then neu.DSNummer = CType(reader.Item("DSNummer"), Long)
                        If Not reader.IsDBNull(3) Then neu.Firma = reader.Item("Firma").ToString
                        If Not reader.IsDBNull(4) Then neu.Projektnr = reader.Item("Projektnr").ToString
                        If Not reader.IsDBNull(5) Then neu.KZ = reader.Item("KZ").ToString
                        If Not reader.IsDBNull(6) Then neu.KZLang = reader.Item("KZLang").ToString
                        If Not reader.IsDBNull(7) Then neu.Betreff = reader.Item("Betreff").ToString
                        If Not reader.IsDBNull(8) Then neu.Computer = reader.Item("Computer").ToString
                        If Not reader.IsDBNull(9) Then neu.Anwender = reader.Item("Anwender").ToString
                        If Not reader.IsDBNull(10) Then neu.Datum = reader.GetDateTime("Datum")
                        If Not reader.IsDBNull(11) Then neu.TStamp = reader.GetDateTime("TStamp")

                    Else
                        ' Each listed name that matches a case fills one property after a null
                        ' check by column name. Unknown names are ignored, and properties not
                        ' listed keep their defaults: Nummer stays -1, strings stay Nothing and
                        ' dates stay DateTime.MinValue.
                        For Each Feld In felder
                            Select Case Feld.Trim

                                Case "NUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Nummer")) Then neu.Nummer = CType(reader.Item("Nummer"), Long)
                                ' Both spellings read the ALTATECNummer column.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("ALTATECNummer")) Then neu.ALTATECNummer = CType(reader.Item("ALTATECNummer"), Long)
                                Case "DSNUMMER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("DSNummer")) Then neu.DSNummer = CType(reader.Item("DSNummer"), Long)
                                Case "FIRMA"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Firma")) Then neu.Firma = reader.Item("Firma").ToString
                                Case "PROJEKTNR"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Projektnr")) Then neu.Projektnr = reader.Item("Projektnr").ToString
                                Case "KZ"
                                    If Not reader.IsDBNull(reader.GetOrdinal("KZ")) Then neu.KZ = reader.Item("KZ").ToString
                                Case "KZLANG"
                                    If Not reader.IsDBNull(reader.GetOrdinal("KZLang")) Then neu.KZLang = reader.Item("KZLang").ToString
                                Case "BETREFF"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Betreff")) Then neu.Betreff = reader.Item("Betreff").ToString
                                Case "COMPUTER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Computer")) Then neu.Computer = reader.Item("Computer").ToString
                                Case "ANWENDER"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Anwender")) Then neu.Anwender = reader.Item("Anwender").ToString
                                Case "DATUM"
                                    If Not reader.IsDBNull(reader.GetOrdinal("Datum")) Then neu.Datum = reader.GetDateTime("Datum")
                                Case "TSTAMP"
                                    If Not reader.IsDBNull(reader.GetOrdinal("TStamp")) Then neu.TStamp = reader.GetDateTime("TStamp")

                            End Select
                        Next
                    End If
                    ' Gives each object the database it came from.
                    neu.Database = Datenbank
                    returnList.Add(neu)
                End While
            End If
        End Using
        Return returnList
    End Function
    ''' <summary>
    ''' The INSERT branch runs only when existsRecord finds no row with this Nummer and
    ''' AnlegenWennNeu is True. Example: Nummer 42 missing and AnlegenWennNeu False sends "UPDATE …
    ''' WHERE Nummer = 42", which changes nothing. Nummer 42 present always sends the UPDATE,
    ''' whatever the flag. A non-zero result from ExecuteNonQuery becomes True through
    ''' Convert.ToBoolean.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        Dim vorhandeneDatensatz As Boolean = altatec.Database.MySql.existsRecord("tempprojekt", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If Not vorhandeneDatensatz And AnlegenWennNeu Then
            ' A new key is requested from ZählerID only when Nummer still holds -1, and the
            ' property setter stores it on the object. If Datenbank is Nothing, a fresh Database
            ' instance serves this call.
            If Nummer = -1 Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempprojekt")

            End If

            ' Numeric columns are concatenated bare, while strings and Datum are wrapped in single
            ' quotes. A string that SqlWert returns as Nothing concatenates as empty, so it is
            ' stored as ''. TStamp is not written.
            sSQL = "INSERT INTO tempprojekt(Nummer, ALTATECNummer, DSNummer, Firma, Projektnr, KZ, KZLang, Betreff, Computer, Anwender, Datum) VALUES (" & _
                Nummer & ", " & _
                ALTATECNummer & ", " & _
                DSNummer & ", '" & _
                SqlWert(Firma) & "', '" & _
                SqlWert(Projektnr) & "', '" & _
                SqlWert(KZ) & "', '" & _
                SqlWert(KZLang) & "', '" & _
                SqlWert(Betreff) & "', '" & _
                SqlWert(Computer) & "', '" & _
                SqlWert(Anwender) & "', '" & _
                SqlDatum(Datum) & "');"
        Else

            ' The SET list writes Nummer back to itself because the WHERE clause matches on that
            ' same value.
            sSQL = "UPDATE tempprojekt SET Nummer = " & Nummer & _
                ", ALTATECNummer = " & ALTATECNummer & _
                ", DSNummer = " & DSNummer & _
                ", Firma = '" & SqlWert(Firma) & _
                "', Projektnr = '" & SqlWert(Projektnr) & _
                "', KZ = '" & SqlWert(KZ) & _
                "', KZLang = '" & SqlWert(KZLang) & _
                "', Betreff = '" & SqlWert(Betreff) & _
                "', Computer = '" & SqlWert(Computer) & _
                "', Anwender = '" & SqlWert(Anwender) & _
                "', Datum = '" & SqlDatum(Datum) & _
                "' WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function
    ''' <summary>
    ''' Removes the row whose Nummer equals the object's current key; with -1 it targets a row keyed
    ''' -1.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempprojekt WHERE Nummer = " & Nummer, Datenbank))
    End Function
    ''' <summary>
    ''' MySqlHelper.EscapeString escapes quotes and backslashes so that the value stays inside the
    ''' single quotes that Update puts around it.
    ''' </summary>
    Private Shared Function SqlWert(wert As String) As String
        If wert Is Nothing Then Return Nothing
        Return MySqlHelper.EscapeString(wert)
    End Function
End Class
