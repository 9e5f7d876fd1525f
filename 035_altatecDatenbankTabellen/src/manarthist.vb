Imports altatec.Options
Imports altatec.Database
Imports MySql.Data.Types
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
Imports altatec.Versionierung
Imports altatec.MVVM

''' <summary>
''' Represents one row of the manarthist table as an observable entity that can be loaded, written
''' back and deleted through the altatec.Database.MySql helpers. Getmanarthist builds a SELECT from
''' a field list and a WHERE text, reads each result row into a new instance, and records on each
''' instance the database it came from. Update decides between INSERT and UPDATE by checking whether
''' a row with the current Nummer exists; Delete removes the row by Nummer. Text values pass through
''' SqlText and numbers through SqlZahl before they are put into SQL. Every property setter raises
''' NotifyPropertyChanged, so bound views follow both user edits and the values filled in while
''' reading.
''' </summary>
Public Class manarthist
    Inherits EntitieBase

#Region " Eigenschaften Member"
    ''' <summary>
    ''' -1 marks an instance that has no key yet; Update replaces it with a new counter value before
    ''' an INSERT, and the parameterless constructor leaves it at this value.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ALTATECNummer As Long
    Private _Artikelnr As String
    Private _Artikelbez As String
    Private _Mengeneinheit As String
    Private _RechnungsNr As String
    Private _EK As Double
    Private _VK As Double
    Private _Menge As Double
    ''' <summary>
    ''' Filled only when reading; the INSERT and UPDATE statements in Update do not include this
    ''' column.
    ''' </summary>
    Private _TStamp As Date
#End Region

#Region " Konstrutor"
    ' Kontruktoren
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The emisnummer argument is stored in ALTATECNummer, the same field that the column names
    ''' EMISNUMMER and ALTATECNUMMER fill when reading.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal artikelnr As String, ByVal artikelbez As String, ByVal mengeneinheit As String, ByVal rechnungsnr As String, ByVal ek As Double, ByVal vk As Double, ByVal menge As Double, ByVal tstamp As Date)
        MyBase.New()
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Artikelnr = artikelnr
        _Artikelbez = artikelbez
        _Mengeneinheit = mengeneinheit
        _RechnungsNr = rechnungsnr
        _EK = ek
        _VK = vk
        _Menge = menge
        _TStamp = tstamp
    End Sub
#End Region

#Region " Eigenschaften"
    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's name,
    ''' without comparing it to the old value. Every assignment therefore reaches bindings,
    ''' including those made row by row in Getmanarthist.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Public Property Artikelnr() As String
        Get
            Return _Artikelnr
        End Get
        Set(ByVal value As String)
            _Artikelnr = value
            NotifyPropertyChanged("Artikelnr")
        End Set
    End Property

    Public Property Artikelbez() As String
        Get
            Return _Artikelbez
        End Get
        Set(ByVal value As String)
            _Artikelbez = value
            NotifyPropertyChanged("Artikelbez")
        End Set
    End Property

    Public Property Mengeneinheit() As String
        Get
            Return _Mengeneinheit
        End Get
        Set(ByVal value As String)
            _Mengeneinheit = value
            NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property

    Public Property RechnungsNr() As String
        Get
            Return _RechnungsNr
        End Get
        Set(ByVal value As String)
            _RechnungsNr = value
            NotifyPropertyChanged("RechnungsNr")
        End Set
    End Property

    Public Property EK() As Double
        Get
            Return _EK
        End Get
        Set(ByVal value As Double)
            _EK = value
            NotifyPropertyChanged("EK")
        End Set
    End Property

    Public Property VK() As Double
        Get
            Return _VK
        End Get
        Set(ByVal value As Double)
            _VK = value
            NotifyPropertyChanged("VK")
        End Set
    End Property

    Public Property Menge() As Double
        Get
            Return _Menge
        End Get
        Set(ByVal value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

#Region " DatenbankContainer"
    ''' <summary>
    ''' Gibt einen Container für Datensätze aus Tabelle 'manarthist' zurück
    ''' </summary>
    ''' <param name="sFelder">"*" für alle Felder oder die mit Komma seperierten Spaltennamen</param>
    ''' <param name="WhereBediengung">die Where Bedingungen die erfüllt sein müssen, um berücksichtig zu werden</param>
    ''' <param name="Datenbank">Die Datenbakn die für den Lese Vorgang verwendet werden soll</param>
    ''' <returns>Container für ausgewählte Datensätze</returns>
    Public Function Getmanarthist(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of manarthist)
        ' Assigning to the function name sets up the return value; if the query has no rows, an
        ' empty collection is returned.
        Getmanarthist = New ObservableCollection(Of manarthist)

        Call altatecClient.Init(Nothing)

        Dim SQL As String = String.Empty

        ' Column names are upper-cased and stripped of the table prefix so that they match the
        ' Case labels below. For example, "manarthist.Nummer, EK" becomes "NUMMER" and " EK", and
        ' the space is removed by Trim.
        Dim SpaltenNamen() As String = Split(sFelder.ToUpper.Replace("MANARTHIST.", ""), ",")

        If sFelder = "*" Then ' alle Spalten lesen
            ' Wenn WhereBedingungen, dann diese ans SQL anhängen
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM manarthist;"
            Else
                SQL = String.Format("SELECT * FROM manarthist WHERE {0}; ", WhereBediengung)
            End If
        Else ' nur bestimmte Spalten lesen (alle anderen Werden mit Standardwerten ersetzt -> sollte NUR im Code verwendet werden!!!)
            ' Wenn WhereBedingungen, dann diese ans SQL anhängen (alle anderen Werden mit Standardwerten ersetzt -> sollte NUR im Code verwendet werden!!!) 
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM manarthist;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM manarthist WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that is executed. With sFelder "*" it reads "SELECT * FROM
        ' manarthist;" or adds the WHERE text unchanged.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM manarthist;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM manarthist WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, once all rows have been
        ' read or an exception ends the loop.
        Using Container As DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            If Container.Reader.HasRows Then
                While Container.Reader.Read
                    Dim Zeile As New manarthist

                    ' For "*" the null checks use positions 0 to 9 but the values are read by
                    ' name, so this depends on the table's column order matching the order of the
                    ' fields listed here.
                    If sFelder = "*" Then
                        If Not Container.Reader.IsDBNull(0) Then Zeile.Nummer = CLng(Container.Reader("Nummer"))
                        If Not Container.Reader.IsDBNull(1) Then Zeile.ALTATECNummer = CLng(Container.Reader("ALTATECNummer"))
                        If Not Container.Reader.IsDBNull(2) Then Zeile.Artikelnr = Container.Reader("Artikelnr").ToString()
                        If Not Container.Reader.IsDBNull(3) Then Zeile.Artikelbez = Container.Reader("Artikelbez").ToString()
                        If Not Container.Reader.IsDBNull(4) Then Zeile.Mengeneinheit = Container.Reader("Mengeneinheit").ToString()
                        If Not Container.Reader.IsDBNull(5) Then Zeile.RechnungsNr = Container.Reader("RechnungsNr").ToString()
                        If Not Container.Reader.IsDBNull(6) Then Zeile.EK = CDbl(Container.Reader("EK"))
                        If Not Container.Reader.IsDBNull(7) Then Zeile.VK = CDbl(Container.Reader("VK"))
                        If Not Container.Reader.IsDBNull(8) Then Zeile.Menge = CDbl(Container.Reader("Menge"))
                        If Not Container.Reader.IsDBNull(9) Then Zeile.TStamp = Container.Reader.GetDateTime("TStamp")
                    Else
                        ' Only the listed columns are copied. Names without a matching Case are
                        ' skipped, and any field not read keeps its default, for example Nummer
                        ' stays -1 and strings stay Nothing.
                        For Each Spaltenname As String In SpaltenNamen
                            Select Case Spaltenname.Trim
                                Case "NUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then Zeile.Nummer = CLng(Container.Reader("Nummer"))
                                ' Both spellings fill the same field, which is read from the
                                ' result column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ALTATECNummer")) Then Zeile.ALTATECNummer = CLng(Container.Reader("ALTATECNummer"))
                                Case "ARTIKELNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelnr")) Then Zeile.Artikelnr = Container.Reader("Artikelnr").ToString()
                                Case "ARTIKELBEZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Artikelbez")) Then Zeile.Artikelbez = Container.Reader("Artikelbez").ToString()
                                Case "MENGENEINHEIT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Mengeneinheit")) Then Zeile.Mengeneinheit = Container.Reader("Mengeneinheit").ToString()
                                Case "RECHNUNGSNR"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("RechnungsNr")) Then Zeile.RechnungsNr = Container.Reader("RechnungsNr").ToString()
                                Case "EK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EK")) Then Zeile.EK = CDbl(Container.Reader("EK"))
                                Case "VK"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("VK")) Then Zeile.VK = CDbl(Container.Reader("VK"))
                                Case "MENGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Menge")) Then Zeile.Menge = CDbl(Container.Reader("Menge"))
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then Zeile.TStamp = Container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If

                    ' Each row keeps the database it was read from in the inherited Database
                    ' property.
                    Zeile.Database = Datenbank

                    Getmanarthist.Add(Zeile)
                End While
            End If
        End Using

    End Function
#End Region

#Region " Schreib- und Löschvorgänge"
    ''' <summary>
    ''' Updatet einen Datensatz der Tabelle 'manarthist' in der Datenbank
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Prüft nicht und versucht einen Datensatz anzufügen. (ACHTUNG KEINE DUBLETTENPRÜFUNG, Verwendung nur in Ausnahmefällen)</param>
    ''' <param name="Datenbank">Die Datenbakn, in die geschrieben werden soll</param>
    ''' <returns>TRUE wenn der Vorgang erfolgreich war</returns>
    ''' <remarks>Bei einem neuen Datensatz wird der Schlüsselwert als ZählerID vergeben.</remarks>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by the current Nummer, so an instance still at -1 is normally
        ' treated as new.
        Dim ExistsRec As Boolean = altatec.Database.MySql.existsRecord("manarthist", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        ' A new row is only inserted when it is missing and AnlegenWennNeu is True. If the row is
        ' missing and the flag is False, the UPDATE below runs and matches no row.
        If Not ExistsRec And AnlegenWennNeu Then
            ' If(Datenbank, ...) uses the given database when it is not Nothing and otherwise a
            ' new Database instance to draw the next counter value for manarthist. The new value
            ' goes through the Nummer setter and raises a change notification.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("manarthist")
            ' Text fields are escaped and quoted. A Nothing string concatenates as empty in VB, so
            ' it is stored as '' and not as NULL.
            SQL = "INSERT INTO manarthist(Nummer, ALTATECNummer, Artikelnr, Artikelbez, Mengeneinheit, RechnungsNr, EK, VK, Menge) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & SqlText(Artikelnr) & "', '" & SqlText(Artikelbez) & "', '" & SqlText(Mengeneinheit) & "', '" & SqlText(RechnungsNr) & "', " & SqlZahl(EK) & ", " & SqlZahl(VK) & ", " & SqlZahl(Menge) & ");"

        Else

            ' Nummer appears both in SET and in WHERE, so this statement cannot change the key of
            ' an existing row.
            SQL = "UPDATE manarthist SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Artikelnr = '" & SqlText(Artikelnr) & "', Artikelbez = '" & SqlText(Artikelbez) & "', Mengeneinheit = '" & SqlText(Mengeneinheit) & "', RechnungsNr = '" & SqlText(RechnungsNr) & "', EK = " & SqlZahl(EK) & ", VK = " & SqlZahl(VK) & ", Menge = " & SqlZahl(Menge) & " WHERE Nummer = " & Nummer & ";"
        End If

        ' A nonzero result from ExecuteNonQuery converts to True and zero converts to False, so an
        ' UPDATE that matched no row returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function

    ''' <summary>
    ''' Löscht einen Datensatz der Tabelle 'manarthist' aus der Datenbank
    ''' </summary>
    ''' <param name="Datenbank">Aus welcher Datenbank der Datensatz entfernt werden soll</param>
    ''' <returns>TRUE wenn der Vorgang erfolgreich war</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes only the row whose key equals the current Nummer; an unsaved instance with -1
        ' normally matches nothing.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM manarthist WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Maskiert einen Text für die Verwendung in einem SQL-Literal
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Nothing is returned unchanged and left for the string concatenation in Update to turn
        ' into an empty literal. Any other value is escaped by MySqlHelper.EscapeString so that it
        ' can sit inside single quotes.
        If value Is Nothing Then Return value
        Return MySqlHelper.EscapeString(value)
    End Function

#End Region

End Class
