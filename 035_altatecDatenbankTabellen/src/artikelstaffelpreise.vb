Option Explicit On
Imports System.Collections.ObjectModel
Imports altatec.Datenbank
Imports altatec.MVVM

''' <summary>
''' One row of the artikelstaffelpreise table held as bindable fields. Every property setter stores
''' the value and then raises NotifyPropertyChanged with the property's own name.
''' Getartikelstaffelpreise builds instances from a query, and Update and Delete write back or
''' remove the row selected by Nummer.
''' </summary>
Public Class artikelstaffelpreise
    Inherits EntitieBase

    ''' <summary>
    ''' -1 marks a record that has no key yet. Update replaces it with a value from ZählerID before
    ''' inserting, and both the UPDATE and the DELETE statements locate the row by this value.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _InterneArtikelnummer As Long
    Private _Kundenart As Long
    ''' <summary>
    ''' MengeVon and MengeBis are read and written as whole numbers and stored exactly as set; no
    ''' ordering between them is enforced in this class.
    ''' </summary>
    Private _MengeVon As Long
    Private _MengeBis As Long
    ''' <summary>
    ''' The amount fields are kept as text. Reading takes the column's ToString, and Update writes
    ''' them as quoted string literals after escaping, so whatever formatting the string carries
    ''' goes into the database unchanged.
    ''' </summary>
    Private _BetragDM As String
    Private _BetragEuro As String
    Private _Betrag2DM As String
    Private _Betrag2Euro As String
    Private _Betrag3DM As String
    Private _Betrag3Euro As String
    Private _Betrag4Euro As String
    Private _Betrag5Euro As String
    Private _Betrag6Euro As String
    ''' <summary>
    ''' The NeuerVK values are Doubles. Reading converts the column with CType, and Update formats
    ''' them with SqlZahl instead of plain concatenation.
    ''' </summary>
    Private _NeuerVK1 As Double
    Private _NeuerVK2 As Double
    Private _NeuerVK3 As Double
    Private _NeuerVK4 As Double
    Private _NeuerVK5 As Double
    Private _NeuerVK6 As Double
    ''' <summary>
    ''' TStamp is only filled when reading; neither statement built in Update includes the TStamp
    ''' column.
    ''' </summary>
    Private _TStamp As DateTime

    ' Standardkonstruktor um mehrere Kontruktoren zu ermöglichen
    Public Sub New()
    End Sub

    ' Konstruktor 
    Public Sub New(ByVal nummer As Long, ByVal interneartikelnummer As Long, ByVal kundenart As Long, ByVal mengevon As Long, ByVal mengebis As Long, ByVal betragdm As String, ByVal betrageuro As String, ByVal betrag2dm As String, ByVal betrag2euro As String, ByVal betrag3dm As String, ByVal betrag3euro As String, ByVal betrag4euro As String, ByVal betrag5euro As String, ByVal betrag6euro As String, ByVal neuervk1 As Double, ByVal neuervk2 As Double, ByVal neuervk3 As Double, ByVal neuervk4 As Double, ByVal neuervk5 As Double, ByVal neuervk6 As Double, ByVal tstamp As DateTime)
    
        ' The fields are assigned directly instead of through the properties, so constructing an
        ' object this way raises no NotifyPropertyChanged events. A Nummer passed in replaces the
        ' -1 default, which makes Update skip the ZählerID lookup.
        _Nummer = nummer
        _InterneArtikelnummer = interneartikelnummer
        _Kundenart = kundenart
        _MengeVon = mengevon
        _MengeBis = mengebis
        _BetragDM = betragdm
        _BetragEuro = betrageuro
        _Betrag2DM = betrag2dm
        _Betrag2Euro = betrag2euro
        _Betrag3DM = betrag3dm
        _Betrag3Euro = betrag3euro
        _Betrag4Euro = betrag4euro
        _Betrag5Euro = betrag5euro
        _Betrag6Euro = betrag6euro
        _NeuerVK1 = neuervk1
        _NeuerVK2 = neuervk2
        _NeuerVK3 = neuervk3
        _NeuerVK4 = neuervk4
        _NeuerVK5 = neuervk5
        _NeuerVK6 = neuervk6
        _TStamp = tstamp
    
    End Sub

    ''' <summary>
    ''' Nummer is the key for every write: Update checks existence with it and uses it in its WHERE
    ''' clause, and Delete removes by it.
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Long)
            _Nummer = Value
            ' The notification is raised after the field is written, so a handler that reads
            ' Nummer sees the new value. It is raised even when the value did not change; the
            ' other properties follow the same pattern.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Public Property InterneArtikelnummer As Long
        Get
            Return _InterneArtikelnummer
        End Get
        Set(ByVal Value As Long)
            _InterneArtikelnummer = Value
            NotifyPropertyChanged("InterneArtikelnummer")
        End Set
    End Property

    Public Property Kundenart As Long
        Get
            Return _Kundenart
        End Get
        Set(ByVal Value As Long)
            _Kundenart = Value
            NotifyPropertyChanged("Kundenart")
        End Set
    End Property

    Public Property MengeVon As Long
        Get
            Return _MengeVon
        End Get
        Set(ByVal Value As Long)
            _MengeVon = Value
            NotifyPropertyChanged("MengeVon")
        End Set
    End Property

    Public Property MengeBis As Long
        Get
            Return _MengeBis
        End Get
        Set(ByVal Value As Long)
            _MengeBis = Value
            NotifyPropertyChanged("MengeBis")
        End Set
    End Property

    Public Property BetragDM As String
        Get
            Return _BetragDM
        End Get
        Set(ByVal Value As String)
            _BetragDM = Value
            NotifyPropertyChanged("BetragDM")
        End Set
    End Property

    Public Property BetragEuro As String
        Get
            Return _BetragEuro
        End Get
        Set(ByVal Value As String)
            _BetragEuro = Value
            NotifyPropertyChanged("BetragEuro")
        End Set
    End Property

    Public Property Betrag2DM As String
        Get
            Return _Betrag2DM
        End Get
        Set(ByVal Value As String)
            _Betrag2DM = Value
            NotifyPropertyChanged("Betrag2DM")
        End Set
    End Property

    Public Property Betrag2Euro As String
        Get
            Return _Betrag2Euro
        End Get
        Set(ByVal Value As String)
            _Betrag2Euro = Value
            NotifyPropertyChanged("Betrag2Euro")
        End Set
    End Property

    Public Property Betrag3DM As String
        Get
            Return _Betrag3DM
        End Get
        Set(ByVal Value As String)
            _Betrag3DM = Value
            NotifyPropertyChanged("Betrag3DM")
        End Set
    End Property

    Public Property Betrag3Euro As String
        Get
            Return _Betrag3Euro
        End Get
        Set(ByVal Value As String)
            _Betrag3Euro = Value
            NotifyPropertyChanged("Betrag3Euro")
        End Set
    End Property

    Public Property Betrag4Euro As String
        Get
            Return _Betrag4Euro
        End Get
        Set(ByVal Value As String)
            _Betrag4Euro = Value
            NotifyPropertyChanged("Betrag4Euro")
        End Set
    End Property

    Public Property Betrag5Euro As String
        Get
            Return _Betrag5Euro
        End Get
        Set(ByVal Value As String)
            _Betrag5Euro = Value
            NotifyPropertyChanged("Betrag5Euro")
        End Set
    End Property

    Public Property Betrag6Euro As String
        Get
            Return _Betrag6Euro
        End Get
        Set(ByVal Value As String)
            _Betrag6Euro = Value
            NotifyPropertyChanged("Betrag6Euro")
        End Set
    End Property

    Public Property NeuerVK1 As Double
        Get
            Return _NeuerVK1
        End Get
        Set(ByVal Value As Double)
            _NeuerVK1 = Value
            NotifyPropertyChanged("NeuerVK1")
        End Set
    End Property

    Public Property NeuerVK2 As Double
        Get
            Return _NeuerVK2
        End Get
        Set(ByVal Value As Double)
            _NeuerVK2 = Value
            NotifyPropertyChanged("NeuerVK2")
        End Set
    End Property

    Public Property NeuerVK3 As Double
        Get
            Return _NeuerVK3
        End Get
        Set(ByVal Value As Double)
            _NeuerVK3 = Value
            NotifyPropertyChanged("NeuerVK3")
        End Set
    End Property

    Public Property NeuerVK4 As Double
        Get
            Return _NeuerVK4
        End Get
        Set(ByVal Value As Double)
            _NeuerVK4 = Value
            NotifyPropertyChanged("NeuerVK4")
        End Set
    End Property

    Public Property NeuerVK5 As Double
        Get
            Return _NeuerVK5
        End Get
        Set(ByVal Value As Double)
            _NeuerVK5 = Value
            NotifyPropertyChanged("NeuerVK5")
        End Set
    End Property

    Public Property NeuerVK6 As Double
        Get
            Return _NeuerVK6
        End Get
        Set(ByVal Value As Double)
            _NeuerVK6 = Value
            NotifyPropertyChanged("NeuerVK6")
        End Set
    End Property

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#Region "Methoden"


    ''' <summary>
    ''' Liefert das Ergebnis einer Abfrage als Liste zurück
    ''' </summary>
    ''' <param name="sFelder">Die Spalten der Abfrage</param>
    ''' <param name="WhereBediengung">Die Bedingungen der Abfrage</param>
    ''' <returns>Eine Liste von artikelstaffelpreiseen</returns>
    Public Function Getartikelstaffelpreise(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelstaffelpreise)

        ' RetVal is always returned, so a query without rows yields an empty collection, never
        ' Nothing.
        Dim RetVal As New ObservableCollection(Of artikelstaffelpreise)
        altatec.altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Spalten normalises the requested column list for the Select Case below. For example,
        ' "artikelstaffelpreise.Nummer, MengeVon" is upper-cased to "ARTIKELSTAFFELPREISE.NUMMER,
        ' MENGEVON", the prefix is removed, and splitting on commas gives "NUMMER" and "
        ' MENGEVON", whose leading space is trimmed later. Upper-casing first is what lets the
        ' case-sensitive Replace find the prefix in any spelling. A sFelder of Nothing fails here
        ' on ToUpper.
        Dim Spalten As String() = Split(sFelder.ToUpper.Replace("ARTIKELSTAFFELPREISE.", ""), ",")

        If (sFelder = "*") Then
            If (WhereBediengung = String.Empty) Then
                SQL = "SELECT * FROM artikelstaffelpreise;"
            Else
                SQL = String.Format("SELECT * FROM artikelstaffelpreise WHERE {0}; ", WhereBediengung)
            End If
        Else
            If (WhereBediengung = String.Empty) Then
                SQL = String.Format("SELECT {0} FROM artikelstaffelpreise;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM artikelstaffelpreise WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that is executed. With sFelder "Nummer,MengeVon" and
        ' WhereBediengung "Kundenart = 2" it becomes "SELECT Nummer,MengeVon FROM
        ' artikelstaffelpreise WHERE Kundenart = 2; ". With "*" and an empty condition it becomes
        ' "SELECT * FROM artikelstaffelpreise;". A WhereBediengung of Nothing compares equal to
        ' String.Empty in Visual Basic and also gives no WHERE. The condition is inserted
        ' verbatim, so it must already be valid SQL with its own quoting.
        If (WhereBediengung = String.Empty) Then
            SQL = String.Format("SELECT {0} FROM artikelstaffelpreise;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM artikelstaffelpreise WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the loop ends or an exception escapes, so a
        ' failing conversion in the loop still releases it.
        Using Datencontainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            If (Datencontainer.Reader.HasRows) Then

                While (Datencontainer.Reader.Read())

                    ' A new object is created for every row, and rows are added in the order the
                    ' reader delivers them.
                    Dim Datensatz As New artikelstaffelpreise
                    ' With "*", columns are tested for NULL by position 0 to 20 but read by name.
                    ' This path therefore relies on the table having exactly these columns in this
                    ' order; a reordered table would test one column and read another. A NULL
                    ' leaves the property at its default, so Nummer stays -1 and NeuerVK1 stays 0.
                    If (sFelder = "*") Then

                        If Not Datencontainer.Reader.IsDBNull(0) Then Datensatz.Nummer = CType(Datencontainer.Reader.Item("Nummer"), Long)
                        If Not Datencontainer.Reader.IsDBNull(1) Then Datensatz.InterneArtikelnummer = CType(Datencontainer.Reader.Item("InterneArtikelnummer"), Long)
                        If Not Datencontainer.Reader.IsDBNull(2) Then Datensatz.Kundenart = CType(Datencontainer.Reader.Item("Kundenart"), Long)
                        If Not Datencontainer.Reader.IsDBNull(3) Then Datensatz.MengeVon = CType(Datencontainer.Reader.Item("MengeVon"), Long)
                        If Not Datencontainer.Reader.IsDBNull(4) Then Datensatz.MengeBis = CType(Datencontainer.Reader.Item("MengeBis"), Long)
                        ' If the column is numeric rather than text, ToString formats it with the
                        ' current culture, so the same stored value can come back as "9.9" or
                        ' "9,9".
                        If Not Datencontainer.Reader.IsDBNull(5) Then Datensatz.BetragDM = Datencontainer.Reader.Item("BetragDM").ToString
                        If Not Datencontainer.Reader.IsDBNull(6) Then Datensatz.BetragEuro = Datencontainer.Reader.Item("BetragEuro").ToString
                        If Not Datencontainer.Reader.IsDBNull(7) Then Datensatz.Betrag2DM = Datencontainer.Reader.Item("Betrag2DM").ToString
                        If Not Datencontainer.Reader.IsDBNull(8) Then Datensatz.Betrag2Euro = Datencontainer.Reader.Item("Betrag2Euro").ToString
                        If Not Datencontainer.Reader.IsDBNull(9) Then Datensatz.Betrag3DM = Datencontainer.Reader.Item("Betrag3DM").ToString
                        If Not Datencontainer.Reader.IsDBNull(10) Then Datensatz.Betrag3Euro = Datencontainer.Reader.Item("Betrag3Euro").ToString
                        If Not Datencontainer.Reader.IsDBNull(11) Then Datensatz.Betrag4Euro = Datencontainer.Reader.Item("Betrag4Euro").ToString
                        If Not Datencontainer.Reader.IsDBNull(12) Then Datensatz.Betrag5Euro = Datencontainer.Reader.Item("Betrag5Euro").ToString
                        If Not Datencontainer.Reader.IsDBNull(13) Then Datensatz.Betrag6Euro = Datencontainer.Reader.Item("Betrag6Euro").ToString
                        If Not Datencontainer.Reader.IsDBNull(14) Then Datensatz.NeuerVK1 = CType(Datencontainer.Reader.Item("NeuerVK1"), Double)
                        If Not Datencontainer.Reader.IsDBNull(15) Then Datensatz.NeuerVK2 = CType(Datencontainer.Reader.Item("NeuerVK2"), Double)
                        If Not Datencontainer.Reader.IsDBNull(16) Then Datensatz.NeuerVK3 = CType(Datencontainer.Reader.Item("NeuerVK3"), Double)
                        If Not Datencontainer.Reader.IsDBNull(17) Then Datensatz.NeuerVK4 = CType(Datencontainer.Reader.Item("NeuerVK4"), Double)
                        If Not Datencontainer.Reader.IsDBNull(18) Then Datensatz.NeuerVK5 = CType(Datencontainer.Reader.Item("NeuerVK5"), Double)
                        If Not Datencontainer.Reader.IsDBNull(19) Then Datensatz.NeuerVK6 = CType(Datencontainer.Reader.Item("NeuerVK6"), Double)
                        If Not Datencontainer.Reader.IsDBNull(20) Then Datensatz.TStamp = Datencontainer.Reader.GetDateTime("TStamp")

                    Else

                        ' Only the listed columns are copied; the others keep their defaults, so a
                        ' record loaded with "Nummer, MengeVon" has Nothing in its amount strings
                        ' and 0 in NeuerVK1 to NeuerVK6. Update always sets every column except
                        ' TStamp, so calling it on such a partial record writes these defaults
                        ' over the stored values.
                        For Each sSpalte As String In Spalten
                            ' Entries that match no Case are skipped without error. For example,
                            ' "Nummer AS N" trims to "NUMMER AS N" and is ignored, as is a column
                            ' from another table.
                            Select Case sSpalte.Trim

                                Case "NUMMER"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Nummer")) Then Datensatz.Nummer = CType(Datencontainer.Reader.Item("Nummer"), Long)

                                Case "INTERNEARTIKELNUMMER"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("InterneArtikelnummer")) Then Datensatz.InterneArtikelnummer = CType(Datencontainer.Reader.Item("InterneArtikelnummer"), Long)

                                Case "KUNDENART"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Kundenart")) Then Datensatz.Kundenart = CType(Datencontainer.Reader.Item("Kundenart"), Long)

                                Case "MENGEVON"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("MengeVon")) Then Datensatz.MengeVon = CType(Datencontainer.Reader.Item("MengeVon"), Long)

                                Case "MENGEBIS"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("MengeBis")) Then Datensatz.MengeBis = CType(Datencontainer.Reader.Item("MengeBis"), Long)

                                Case "BETRAGDM"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("BetragDM")) Then Datensatz.BetragDM = Datencontainer.Reader.Item("BetragDM").ToString

                                Case "BETRAGEURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("BetragEuro")) Then Datensatz.BetragEuro = Datencontainer.Reader.Item("BetragEuro").ToString

                                Case "BETRAG2DM"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag2DM")) Then Datensatz.Betrag2DM = Datencontainer.Reader.Item("Betrag2DM").ToString

                                Case "BETRAG2EURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag2Euro")) Then Datensatz.Betrag2Euro = Datencontainer.Reader.Item("Betrag2Euro").ToString

                                Case "BETRAG3DM"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag3DM")) Then Datensatz.Betrag3DM = Datencontainer.Reader.Item("Betrag3DM").ToString

                                Case "BETRAG3EURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag3Euro")) Then Datensatz.Betrag3Euro = Datencontainer.Reader.Item("Betrag3Euro").ToString

                                Case "BETRAG4EURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag4Euro")) Then Datensatz.Betrag4Euro = Datencontainer.Reader.Item("Betrag4Euro").ToString

                                Case "BETRAG5EURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag5Euro")) Then Datensatz.Betrag5Euro = Datencontainer.Reader.Item("Betrag5Euro").ToString

                                Case "BETRAG6EURO"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("Betrag6Euro")) Then Datensatz.Betrag6Euro = Datencontainer.Reader.Item("Betrag6Euro").ToString

                                Case "NEUERVK1"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK1")) Then Datensatz.NeuerVK1 = CType(Datencontainer.Reader.Item("NeuerVK1"), Double)

                                Case "NEUERVK2"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK2")) Then Datensatz.NeuerVK2 = CType(Datencontainer.Reader.Item("NeuerVK2"), Double)

                                Case "NEUERVK3"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK3")) Then Datensatz.NeuerVK3 = CType(Datencontainer.Reader.Item("NeuerVK3"), Double)

                                Case "NEUERVK4"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK4")) Then Datensatz.NeuerVK4 = CType(Datencontainer.Reader.Item("NeuerVK4"), Double)

                                Case "NEUERVK5"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK5")) Then Datensatz.NeuerVK5 = CType(Datencontainer.Reader.Item("NeuerVK5"), Double)

                                Case "NEUERVK6"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("NeuerVK6")) Then Datensatz.NeuerVK6 = CType(Datencontainer.Reader.Item("NeuerVK6"), Double)

                                Case "TSTAMP"
                                    If Not Datencontainer.Reader.IsDBNull(Datencontainer.Reader.GetOrdinal("TStamp")) Then Datensatz.TStamp = Datencontainer.Reader.GetDateTime("TStamp")

                            End Select
                        Next

                    End If

                    ' Every returned record is given the Datenbank that was passed in, including
                    ' Nothing if Nothing was passed.
                    Datensatz.Database = Datenbank
                    RetVal.Add(Datensatz)
                End While
            End If

        End Using

        Return RetVal

    End Function

    ''' <summary> 
    ''' Legt das Objekt artikelstaffelpreise neu an, wenn es nicht existiert
    ''' und AnlegenWennNeu true ist. Ansonsten wird es upgedated
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn true und Objekt nicht existiert, wird es angelegt.</param>
    ''' <returns>Wenn true ist Aktion erfolgreich</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean


        ' bExists selects the statement built below. The check uses the current Nummer, so for an
        ' object that has not yet been saved it looks for -1.
        Dim bExists As Boolean = altatec.Database.MySql.existsRecord("artikelstaffelpreise", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty

        ' There are three outcomes. A missing row with AnlegenWennNeu True is inserted, and an
        ' existing row is updated. A missing row with AnlegenWennNeu False still gets the UPDATE,
        ' which matches no row, so nothing is created. Visual Basic And evaluates both operands
        ' here.
        If (Not bExists And AnlegenWennNeu) Then

            ' A Nummer other than -1 is kept as given, so callers may insert under their own key.
            ' Only -1 triggers ZählerID, which is called on a newly created Database when
            ' Datenbank is Nothing. The new key is assigned through the property, so Nummer is
            ' raised as changed before the INSERT runs. If the INSERT then fails, the object keeps
            ' that key, and a second Update(True, ...) inserts under it without fetching another.
            If (Nummer = -1) Then
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelstaffelpreise")
            End If

            ' Long values are concatenated as plain digits, strings are single-quoted after
            ' SqlText, and the doubles go through SqlZahl. With Kundenart 2 and BetragEuro "9,90",
            ' the VALUES part contains ", 2, " and "'9,90'". The column list and the value list
            ' must stay in the same order when a column is added.
            SQL = "INSERT INTO artikelstaffelpreise(Nummer, InterneArtikelnummer, Kundenart, MengeVon, MengeBis, BetragDM, BetragEuro, Betrag2DM, Betrag2Euro, Betrag3DM, Betrag3Euro, Betrag4Euro, Betrag5Euro, Betrag6Euro, NeuerVK1, NeuerVK2, NeuerVK3, NeuerVK4, NeuerVK5, NeuerVK6) VALUES (" & Nummer & ", " & InterneArtikelnummer & ", " & Kundenart & ", " & MengeVon & ", " & MengeBis & ", '" & SqlText(BetragDM) & "', '" & SqlText(BetragEuro) & "', '" & SqlText(Betrag2DM) & "', '" & SqlText(Betrag2Euro) & "', '" & SqlText(Betrag3DM) & "', '" & SqlText(Betrag3Euro) & "', '" & SqlText(Betrag4Euro) & "', '" & SqlText(Betrag5Euro) & "', '" & SqlText(Betrag6Euro) & "', " & SqlZahl(NeuerVK1) & ", " & SqlZahl(NeuerVK2) & ", " & SqlZahl(NeuerVK3) & ", " & SqlZahl(NeuerVK4) & ", " & SqlZahl(NeuerVK5) & ", " & SqlZahl(NeuerVK6) & ");"
        Else
            ' The UPDATE writes Nummer back to itself and uses the same Nummer in WHERE. Changing
            ' Nummer on a loaded object and then calling Update therefore targets the row with the
            ' new key, not the row it was read from.
            SQL = "UPDATE artikelstaffelpreise SET Nummer = " & Nummer & ", InterneArtikelnummer = " & InterneArtikelnummer & ", Kundenart = " & Kundenart & ", MengeVon = " & MengeVon & ", MengeBis = " & MengeBis & ", BetragDM = '" & SqlText(BetragDM) & "', BetragEuro = '" & SqlText(BetragEuro) & "', Betrag2DM = '" & SqlText(Betrag2DM) & "', Betrag2Euro = '" & SqlText(Betrag2Euro) & "', Betrag3DM = '" & SqlText(Betrag3DM) & "', Betrag3Euro = '" & SqlText(Betrag3Euro) & "', Betrag4Euro = '" & SqlText(Betrag4Euro) & "', Betrag5Euro = '" & SqlText(Betrag5Euro) & "', Betrag6Euro = '" & SqlText(Betrag6Euro) & "', NeuerVK1 = " & SqlZahl(NeuerVK1) & ", NeuerVK2 = " & SqlZahl(NeuerVK2) & ", NeuerVK3 = " & SqlZahl(NeuerVK3) & ", NeuerVK4 = " & SqlZahl(NeuerVK4) & ", NeuerVK5 = " & SqlZahl(NeuerVK5) & ", NeuerVK6 = " & SqlZahl(NeuerVK6) & " WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank)

    End Function

    ''' <summary>
    '''  Löscht das Objekt artikelstaffelpreise aus der Datenbank
    ''' </summary>
    ''' <returns></returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Only the row with the current Nummer is removed, and the object's fields are left as
        ' they are. A later Update(True, ...) finds no row for that Nummer and inserts the object
        ' again under the same key.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelstaffelpreise WHERE Nummer = " & Nummer, Datenbank)

    End Function

    ''' <summary>
    ''' Nothing is turned into an empty string before escaping, so an unset amount is stored as ''
    ''' instead of failing. MySqlHelper.EscapeString puts a backslash before quotes and backslashes,
    ''' so 12'5 becomes 12\'5, which keeps the value inside the surrounding single quotes of the
    ''' INSERT and UPDATE statements.
    ''' </summary>
    Private Shared Function SqlText(ByVal Wert As String) As String
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Wert, String.Empty))
    End Function

#End Region

End Class
