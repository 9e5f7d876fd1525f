Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.Database.MySql
Imports altatec.MVVM

Public Class artikellagerort
    Inherits EntitieBase

   ''' <summary>
   ''' -1 marks a record that has not been numbered yet. Update replaces it with a counter value
   ''' before inserting, and Delete uses whatever value is present.
   ''' </summary>
   Private _Nummer As Long = -1
   Private _Artikelnummer As Long
   Private _Stellplatznummer As Long
   Private _Stellplatz As String
   Private _Besand As Double
   Private _Bemerkung As String
   Private _FullPath As String
   Private _MinBestand As Double
   Private _Angelegt_Am As DateTime
   Private _Angelegt_Von As String
   Private _AltBestand As Double
   Private _TStamp As DateTime
   Private _Chargen As String


    ''' <summary>
    ''' Leaves every field at its default, with Nummer at -1. Getartikellagerort uses this
    ''' constructor for each row it reads.
    ''' </summary>
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no
    ''' NotifyPropertyChanged events.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal artikelnummer As Long, ByVal stellplatznummer As Long, ByVal stellplatz As String, ByVal besand As Double, ByVal bemerkung As String, ByVal fullpath As String, ByVal minbestand As Double, ByVal angelegt_am As DateTime, ByVal angelegt_von As String, ByVal altbestand As Double, ByVal tstamp As DateTime, ByVal chargen As String)
        MyBase.New()
       _Nummer = nummer
       _Artikelnummer = artikelnummer
       _Stellplatznummer = stellplatznummer
       _Stellplatz = stellplatz
       _Besand = besand
       _Bemerkung = bemerkung
       _FullPath = fullpath
       _MinBestand = minbestand
       _Angelegt_Am = angelegt_am
       _Angelegt_Von = angelegt_von
       _AltBestand = altbestand
       _TStamp = tstamp
       _Chargen = chargen

    End Sub

#Region "Eigenschaften"

    ''' <summary>
    ''' Each setter raises NotifyPropertyChanged with a string that must match the property name
    ''' exactly, so renaming a property means changing the string too. The event fires even when the
    ''' new value equals the old one.
    ''' </summary>
    Public Property Nummer As Long
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property


    Public Property Artikelnummer As Long
        Set(value As Long)
            _Artikelnummer = value
            NotifyPropertyChanged("Artikelnummer")
        End Set
        Get
            Return _Artikelnummer
        End Get
    End Property

    Public Property Stellplatznummer As Long
        Set(value As Long)
            _Stellplatznummer = value
            NotifyPropertyChanged("Stellplatznummer")
        End Set
        Get
            Return _Stellplatznummer
        End Get
    End Property

    Public Property Stellplatz As String
        Set(value As String)
            _Stellplatz = value
            NotifyPropertyChanged("Stellplatz")
        End Set
        Get
            Return _Stellplatz
        End Get
    End Property

    Public Property Besand As Double
        Set(value As Double)
            _Besand = value
            NotifyPropertyChanged("Besand")
        End Set
        Get
            Return _Besand
        End Get
    End Property

    Public Property Bemerkung As String
        Set(value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
        Get
            Return _Bemerkung
        End Get
    End Property

    Public Property FullPath As String
        Set(value As String)
            _FullPath = value
            NotifyPropertyChanged("FullPath")
        End Set
        Get
            Return _FullPath
        End Get
    End Property

    Public Property MinBestand As Double
        Set(value As Double)
            _MinBestand = value
            NotifyPropertyChanged("MinBestand")
        End Set
        Get
            Return _MinBestand
        End Get
    End Property

    ''' <summary>
    ''' Date and DateTime are the same type in Visual Basic, so the property and its field
    ''' _Angelegt_Am agree.
    ''' </summary>
    Public Property Angelegt_Am As Date
        Set(value As Date)
            _Angelegt_Am = value
            NotifyPropertyChanged("Angelegt_Am")
        End Set
        Get
            Return _Angelegt_Am
        End Get
    End Property

    Public Property Angelegt_Von As String
        Set(value As String)
            _Angelegt_Von = value
            NotifyPropertyChanged("Angelegt_Von")
        End Set
        Get
            Return _Angelegt_Von
        End Get
    End Property

    Public Property AltBestand As Double
        Set(value As Double)
            _AltBestand = value
            NotifyPropertyChanged("AltBestand")
        End Set
        Get
            Return _AltBestand
        End Get
    End Property

    Public Property TStamp As Date
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property

    Public Property Chargen As String
        Set(value As String)
            _Chargen = value
            NotifyPropertyChanged("Chargen")
        End Set
        Get
            Return _Chargen
        End Get
    End Property

#End Region
#Region "Funktionen"

   ''' <summary>
   ''' Erstellt eine Liste < artikellagerort >  auf Grundlage der angegebenen Where Bedingung und gibt diese zurück.
   ''' <example> Das nachfolgende Beispiel zeigt, wie mit der Funktion 'Getartikellagerort' eine gefilterte Liste erstellt werden kann.
   ''' <code>
   '''          'eine Observable Collection muss immer als "New" initialisiert werden!
   '''           Artikelliste = New ObservableCollection < artikellagerort > 
   '''             alternativ:
   '''           Artikelliste = new ObservableCollection < artikellagerort > ( New artikellagerort (). Getartikellagerort ("*", String.Empty, Datenbank)) 
   ''' </code>
   ''' </example>
   ''' </summary>
   ''' <param name="sFelder">Geben Sie die gewünschten Felder, als Komma-getrennte Liste an. Sie können ihrer Abfrage den Tabellennamen voranstellen.
   ''' Für alle Eigenschaften kann auch "*" verwendet werden. </param>
   ''' <param name="WhereBediengung">Geben Sie hier die WhereBedingung an, ohne das "where"  voranzustellen, dies geschieht automatisch.
   ''' Lassen sie die Where bedingung leer um alle verfügbaren Datensätze zu laden.</param>
   ''' <param name="Datenbank">Angabe der Datenbank um deren Wert beim Eintrag in die Eigenschaft "Database" zu übernehmen.</param>
   ''' <returns>ObservableCollection (of artikellagerort)</returns>
    Public Function Getartikellagerort(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection (Of artikellagerort)
        ' A fresh collection is built on every call, so callers get a new instance; when the query
        ' returns no rows it stays empty rather than being Nothing.
        Dim artikellagerortListe As New ObservableCollection (Of artikellagerort)()
        Call altatecClient.Init(Nothing)
        Dim Sql As String = String.Empty

        ' The field list is upper-cased before the table prefix is removed, so a prefix in any
        ' spelling is stripped. For example, "artikellagerort.Nummer, Chargen" becomes "NUMMER"
        ' and " CHARGEN"; the leading blank is removed later by Trim before the Select Case match.
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("ARTIKELLAGERORT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Sql = "SELECT * FROM artikellagerort;"
            Else
                Sql = String.Format("SELECT * FROM artikellagerort WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Sql = String.Format("SELECT {0} FROM artikellagerort;", sFelder)
            Else
                Sql = String.Format("SELECT {0} FROM artikellagerort WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This is the statement that reaches the database. For example, sFelder "*" with an empty
        ' condition gives SELECT * FROM artikellagerort;, and "Nummer,Chargen" with "Artikelnummer
        ' = 5" gives SELECT Nummer,Chargen FROM artikellagerort WHERE Artikelnummer = 5; . The
        ' condition text is inserted verbatim after WHERE.
        If WhereBediengung = String.Empty Then
            Sql = String.Format("SELECT {0} FROM artikellagerort;", sFelder)
        Else
            Sql = String.Format("SELECT {0} FROM artikellagerort WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, when reading ends or an
        ' exception leaves the loop.
        Using MyContainer As DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)

            If MyContainer.Reader.HasRows Then
                While MyContainer.Reader.Read
                    Dim newartikellagerortEntity As artikellagerort = New artikellagerort ()
                    ' Only the exact string "*" takes the positional branch. Any other text, such
                    ' as " *", goes to the per-field loop, where "*" matches no Case, so the
                    ' entity keeps its default values.
                    If sFelder = "*" Then

                    ' In this branch the NULL checks go by column position 0 to 12, while the
                    ' values are read by name. This relies on the table's columns being ordered
                    ' Nummer, Artikelnummer, Stellplatznummer, Stellplatz, Besand, Bemerkung,
                    ' FullPath, MinBestand, Angelegt_Am, Angelegt_Von, AltBestand, TStamp,
                    ' Chargen. A NULL column leaves the property at its default, for example
                    ' Nummer stays -1.
                    If Not MyContainer.Reader.IsDBNull(0) Then newartikellagerortEntity.Nummer = CLng(MyContainer.Reader("Nummer"))
                    If Not MyContainer.Reader.IsDBNull(1) Then newartikellagerortEntity.Artikelnummer = CLng(MyContainer.Reader("Artikelnummer"))
                    If Not MyContainer.Reader.IsDBNull(2) Then newartikellagerortEntity.Stellplatznummer = CLng(MyContainer.Reader("Stellplatznummer"))
                    If Not MyContainer.Reader.IsDBNull(3) Then newartikellagerortEntity.Stellplatz = (MyContainer.Reader("Stellplatz")).ToString()
                    If Not MyContainer.Reader.IsDBNull(4) Then newartikellagerortEntity.Besand = CDbl(MyContainer.Reader("Besand"))
                    If Not MyContainer.Reader.IsDBNull(5) Then newartikellagerortEntity.Bemerkung = (MyContainer.Reader("Bemerkung")).ToString()
                    If Not MyContainer.Reader.IsDBNull(6) Then newartikellagerortEntity.FullPath = (MyContainer.Reader("FullPath")).ToString()
                    If Not MyContainer.Reader.IsDBNull(7) Then newartikellagerortEntity.MinBestand = CDbl(MyContainer.Reader("MinBestand"))
                    If Not MyContainer.Reader.IsDBNull(8) Then newartikellagerortEntity.Angelegt_Am = MyContainer.Reader.GetDateTime("Angelegt_Am")
                    If Not MyContainer.Reader.IsDBNull(9) Then newartikellagerortEntity.Angelegt_Von = (MyContainer.Reader("Angelegt_Von")).ToString()
                    If Not MyContainer.Reader.IsDBNull(10) Then newartikellagerortEntity.AltBestand = CDbl(MyContainer.Reader("AltBestand"))
                    If Not MyContainer.Reader.IsDBNull(11) Then newartikellagerortEntity.TStamp = MyContainer.Reader.GetDateTime("TStamp")
                    If Not MyContainer.Reader.IsDBNull(12) Then newartikellagerortEntity.Chargen = (MyContainer.Reader("Chargen")).ToString()


                    Else   'Einzelfelder

                        ' Each requested name is looked up with GetOrdinal, so the order in
                        ' sFelder does not matter. Names that match no Case, such as aliases or
                        ' expressions, are skipped without error.
                        For Each Feld As String In aFelder
                            Select Case Feld.Trim
                                Case "NUMMER" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Nummer")) Then newartikellagerortEntity.Nummer = CLng(MyContainer.Reader("Nummer"))
                                Case "ARTIKELNUMMER" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Artikelnummer")) Then newartikellagerortEntity.Artikelnummer = CLng(MyContainer.Reader("Artikelnummer"))
                                Case "STELLPLATZNUMMER" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Stellplatznummer")) Then newartikellagerortEntity.Stellplatznummer = CLng(MyContainer.Reader("Stellplatznummer"))
                                Case "STELLPLATZ" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Stellplatz")) Then newartikellagerortEntity.Stellplatz = (MyContainer.Reader("Stellplatz")).ToString()
                                Case "BESAND" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Besand")) Then newartikellagerortEntity.Besand = CDbl(MyContainer.Reader("Besand"))
                                Case "BEMERKUNG" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Bemerkung")) Then newartikellagerortEntity.Bemerkung = (MyContainer.Reader("Bemerkung")).ToString()
                                Case "FULLPATH" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("FullPath")) Then newartikellagerortEntity.FullPath = (MyContainer.Reader("FullPath")).ToString()
                                Case "MINBESTAND" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("MinBestand")) Then newartikellagerortEntity.MinBestand = CDbl(MyContainer.Reader("MinBestand"))
                                Case "ANGELEGT_AM" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Angelegt_Am")) Then newartikellagerortEntity.Angelegt_Am = MyContainer.Reader.GetDateTime("Angelegt_Am")
                                Case "ANGELEGT_VON" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Angelegt_Von")) Then newartikellagerortEntity.Angelegt_Von = (MyContainer.Reader("Angelegt_Von")).ToString()
                                Case "ALTBESTAND" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("AltBestand")) Then newartikellagerortEntity.AltBestand = CDbl(MyContainer.Reader("AltBestand"))
                                Case "TSTAMP" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("TStamp")) Then newartikellagerortEntity.TStamp = MyContainer.Reader.GetDateTime("TStamp")
                                Case "CHARGEN" : If Not MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Chargen")) Then newartikellagerortEntity.Chargen = (MyContainer.Reader("Chargen")).ToString()

                            End Select
                        Next
                    End If

                    ' Every loaded entity remembers the database it came from. Datenbank is stored
                    ' as passed, including Nothing.
                    newartikellagerortEntity.Database = Datenbank
                    artikellagerortListe.Add(newartikellagerortEntity)
                End While

            End If
        End Using
        Return artikellagerortListe
    End Function

    ''' <summary>
    ''' Speichert den aktuellen Datensatz
    ''' </summary>
    ''' <param name="Datenbank">Datenbank</param>
    ''' <returns>True / False</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The existence check uses the current Nummer. A new entity therefore still carries -1
        ' when it is looked up, before any number is assigned.
        Dim existiert As Boolean = existsRecord("artikellagerort", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty
        ' INSERT is chosen only when the record is absent and AnlegenWennNeu is True. Every other
        ' case builds the UPDATE below, including an absent record with AnlegenWennNeu False.
        If Not existiert And AnlegenWennNeu Then
            ' When Datenbank is Nothing, the If operator substitutes a new Database object so that
            ' ZählerID can still be called. An explicitly set Nummer other than -1 is inserted
            ' unchanged.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikellagerort")


            ' Long values are concatenated as plain digits, while text goes through SqlText and is
            ' wrapped in single quotes. Numbers and dates go through SqlZahl and SqlDatum. TStamp
            ' is not part of the column list. For example, Nummer 17 with Stellplatz "A'1" yields
            ' VALUES (17, ..., 'A\'1', ...).
            sSql = "INSERT INTO artikellagerort(Nummer, Artikelnummer, Stellplatznummer, Stellplatz, Besand, Bemerkung, FullPath, MinBestand, Angelegt_Am, Angelegt_Von, AltBestand, Chargen) VALUES (" & _
                   Nummer & ", " & _
                   Artikelnummer & ", " & _
                   Stellplatznummer & ", '" & _
                   SqlText(Stellplatz) & "', " & _
                   SqlZahl(Besand) & ", '" & _
                   SqlText(Bemerkung) & "', '" & _
                   SqlText(FullPath) & "', " & _
                   SqlZahl(MinBestand) & ", '" & _
                   SqlDatum(Angelegt_Am) & "', '" & _
                   SqlText(Angelegt_Von) & "', " & _
                   SqlZahl(AltBestand) & ", '" & _
                   SqlText(Chargen) & "');"

        Else
            ' Nummer appears both in SET and in WHERE with the same value, so the row keeps its
            ' key. TStamp is not written here either.
            sSql = "UPDATE artikellagerort SET " & _
                    "Nummer = " & Nummer & ", " & _
                    "Artikelnummer = " & Artikelnummer & ", " & _
                    "Stellplatznummer = " & Stellplatznummer & ", " & _
                    "Stellplatz = '" & SqlText(Stellplatz) & "', " & _
                    "Besand = " & SqlZahl(Besand) & ", " & _
                    "Bemerkung = '" & SqlText(Bemerkung) & "', " & _
                    "FullPath = '" & SqlText(FullPath) & "', " & _
                    "MinBestand = " & SqlZahl(MinBestand) & ", " & _
                    "Angelegt_Am = '" & SqlDatum(Angelegt_Am) & "', " & _
                    "Angelegt_Von = '" & SqlText(Angelegt_Von) & "', " & _
                    "AltBestand = " & SqlZahl(AltBestand) & ", " & _
                    "Chargen = '" & SqlText(Chargen) & "' " & _
                    "WHERE Nummer = " & Nummer & ";"

        End If



        ' The Boolean from ExecuteNonQuery is passed straight back as the result of Update.
        Return ExecuteNonQuery(sSql, Datenbank)

    End Function

    ''' <summary>
    ''' Löscht einen Satz des aktuellen Datensatzes anhand seiner Nummer
    ''' </summary>
    ''' <param name="Datenbank">Datenbank</param>
    ''' <returns>True / False</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' The row is selected only by the current Nummer. An entity that was never stored still
        ' has -1 and targets Nummer = -1.
        Dim sSql As String = "DELETE FROM artikellagerort WHERE Nummer = " & Nummer

        Return ExecuteNonQuery(sSql, Datenbank)

    End Function

    ''' <summary>
    ''' Maskiert einen Textwert für die Verwendung in einer SQL-Anweisung
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing becomes an empty string, so a missing text is stored as '' instead of breaking
        ' the concatenated statement.
        If Wert Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString only escapes special characters such as quotes and backslashes.
        ' The caller must still wrap the result in single quotes, as Update does.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

#End Region

End Class
