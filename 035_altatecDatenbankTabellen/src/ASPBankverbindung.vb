Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports altatec.Database
Imports System.Windows
Imports MySql.Data.MySqlClient

''' <summary>
''' Row object for the aspbankverbindung table. Each property setter stores its value and raises a
''' change notification under the property's own name. The class also reads rows into new instances,
''' and it writes or deletes its own row by Nummer.
''' </summary>
Public Class aspbankverbindung
    Inherits MVVM.EntitieBase

    ''' <summary>
    ''' -1 marks an object whose key has not been assigned yet. Update replaces it with a counter
    ''' value before an INSERT. While it stays -1, Update checks for a row with Nummer -1 and Delete
    ''' targets that row.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _ASPNummer As Int64
    Private _KontoTyp As String
    Private _BLZ As String
    Private _Bank As String
    Private _KontoNr As String
    Private _KontoInhaber As String
    Private _Betreuer As String
    Private _Bemerkung As String
    ''' <summary>
    ''' Held as an integer and written into the SQL text without quotes; the same holds for _DEPOT.
    ''' </summary>
    Private _Verpfändet As Integer
    Private _DEPOT As Integer
    ''' <summary>
    ''' TStamp is filled when rows are read, but it is not part of the INSERT or UPDATE text built
    ''' in Update.
    ''' </summary>
    Private _TStamp As DateTime

    ''' <summary>
    ''' Leaves every field at its default, so Nummer starts at -1 and all string fields start as
    ''' Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so unlike the property setters it raises no change
    ''' notification. The nummer passed here replaces the -1 default.
    ''' </summary>
    Public Sub New(ByVal nummer As Int64, ByVal aspnummer As Int64, ByVal kontotyp As String, ByVal blz As String, ByVal bank As String, ByVal kontonr As String, ByVal kontoinhaber As String, _
                   ByVal betreuer As String, ByVal bemerkung As String, ByVal verpfändet As Integer, ByVal depot As Integer, ByVal tstamp As DateTime)
        _Nummer = nummer
        _ASPNummer = aspnummer
        _KontoTyp = kontotyp
        _BLZ = blz
        _Bank = bank
        _KontoNr = kontonr
        _KontoInhaber = kontoinhaber
        _Betreuer = betreuer
        _Bemerkung = bemerkung
        _Verpfändet = verpfändet
        _DEPOT = depot
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' The setters do no comparison or validation, so every assignment raises a notification, even
    ''' when the value is unchanged.
    ''' </summary>
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(Value As Int64)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property ASPNummer() As Int64
        Get
            Return _ASPNummer
        End Get
        Set(Value As Int64)
            _ASPNummer = Value
            NotifyPropertyChanged("ASPNummer")
        End Set
    End Property
    Public Property KontoTyp() As String
        Get
            Return _KontoTyp
        End Get
        Set(Value As String)
            _KontoTyp = Value
            NotifyPropertyChanged("KontoTyp")
        End Set
    End Property
    Public Property BLZ() As String
        Get
            Return _BLZ
        End Get
        Set(Value As String)
            _BLZ = Value
            NotifyPropertyChanged("BLZ")
        End Set
    End Property
    Public Property Bank() As String
        Get
            Return _Bank
        End Get
        Set(Value As String)
            _Bank = Value
            NotifyPropertyChanged("Bank")
        End Set
    End Property
    Public Property KontoNr() As String
        Get
            Return _KontoNr
        End Get
        Set(Value As String)
            _KontoNr = Value
            NotifyPropertyChanged("KontoNr")
        End Set
    End Property
    Public Property KontoInhaber() As String
        Get
            Return _KontoInhaber
        End Get
        Set(Value As String)
            _KontoInhaber = Value
            NotifyPropertyChanged("KontoInhaber")
        End Set
    End Property
    Public Property Betreuer() As String
        Get
            Return _Betreuer
        End Get
        Set(Value As String)
            _Betreuer = Value
            NotifyPropertyChanged("Betreuer")
        End Set
    End Property
    Public Property Bemerkung() As String
        Get
            Return _Bemerkung
        End Get
        Set(Value As String)
            _Bemerkung = Value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    Public Property Verpfändet() As Integer
        Get
            Return _Verpfändet
        End Get
        Set(Value As Integer)
            _Verpfändet = Value
            NotifyPropertyChanged("Verpfändet")
        End Set
    End Property
    Public Property DEPOT() As Integer
        Get
            Return _DEPOT
        End Get
        Set(Value As Integer)
            _DEPOT = Value
            NotifyPropertyChanged("DEPOT")
        End Set
    End Property
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Builds and runs a SELECT on aspbankverbindung and returns one new object per row, each with
    ''' Database set to Datenbank. sFelder is either exactly "*" or a comma-separated column list,
    ''' and it must not be Nothing because it is upper-cased before any check. WhereBediengung is
    ''' placed after WHERE as written. Nothing and an empty string both compare equal to
    ''' String.Empty in Visual Basic, so either gives a query without WHERE. A result with no rows
    ''' yields an empty collection.
    ''' </summary>
    Public Function Getaspbankverbindung(ByVal sFelder As String, WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of aspbankverbindung)

        Dim liste As New ObservableCollection(Of aspbankverbindung)
        Init(Nothing)
        Dim sSQL As String = String.Empty

        ' Normalises the requested names for the matching below. For example,
        ' "aspbankverbindung.Nummer, Bank" becomes "NUMMER" and " BANK", and the second is trimmed
        ' to "BANK" in the loop. The query text itself still uses sFelder as given.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("ASPBANKVERBINDUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM aspbankverbindung;"
            Else
                sSQL = String.Format("SELECT * FROM aspbankverbindung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM aspbankverbindung;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM aspbankverbindung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If


        ' These assignments set the text that is actually executed. sFelder goes in unchanged, so
        ' "*" yields SELECT * and a column list yields SELECT with that list.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM aspbankverbindung;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM aspbankverbindung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using Daten = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If Daten.Reader.HasRows = True Then
                While Daten.Reader.Read()
                    Dim _aspbankverbindung As New aspbankverbindung
                    ' In this branch, columns are tested for NULL by position 0 to 11 but read by
                    ' name. It therefore relies on the table's column order matching the order of
                    ' these checks. A NULL column leaves the property at its default, for example
                    ' Nummer at -1.
                    If sFelder = "*" Then
                        If Daten.Reader.IsDBNull(0) = False Then
                            ' Item returns Object, and the assignment converts it implicitly to
                            ' Int64 through Visual Basic's late conversion; the integer columns
                            ' below are handled the same way.
                            _aspbankverbindung.Nummer = Daten.Reader.Item("Nummer")
                        End If
                        If Daten.Reader.IsDBNull(1) = False Then
                            _aspbankverbindung.ASPNummer = Daten.Reader.Item("ASPNummer")
                        End If
                        If Daten.Reader.IsDBNull(2) = False Then
                            _aspbankverbindung.KontoTyp = Daten.Reader.Item("KontoTyp").ToString()
                        End If
                        If Daten.Reader.IsDBNull(3) = False Then
                            _aspbankverbindung.BLZ = Daten.Reader.Item("BLZ").ToString()
                        End If
                        If Daten.Reader.IsDBNull(4) = False Then
                            _aspbankverbindung.Bank = Daten.Reader.Item("Bank").ToString()
                        End If
                        If Daten.Reader.IsDBNull(5) = False Then
                            _aspbankverbindung.KontoNr = Daten.Reader.Item("KontoNr").ToString()
                        End If
                        If Daten.Reader.IsDBNull(6) = False Then
                            _aspbankverbindung.KontoInhaber = Daten.Reader.Item("KontoInhaber").ToString()
                        End If
                        If Daten.Reader.IsDBNull(7) = False Then
                            _aspbankverbindung.Betreuer = Daten.Reader.Item("Betreuer").ToString()
                        End If
                        If Daten.Reader.IsDBNull(8) = False Then
                            _aspbankverbindung.Bemerkung = Daten.Reader.Item("Bemerkung").ToString()
                        End If
                        If Daten.Reader.IsDBNull(9) = False Then
                            _aspbankverbindung.Verpfändet = Daten.Reader.Item("Verpfändet")
                        End If
                        If Daten.Reader.IsDBNull(10) = False Then
                            _aspbankverbindung.DEPOT = Daten.Reader.Item("DEPOT")
                        End If
                        If Daten.Reader.IsDBNull(11) = False Then
                            _aspbankverbindung.TStamp = Daten.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Each requested name is matched against the known columns. Names not
                        ' listed here, such as aliases or expressions, fall through without
                        ' effect. A matched name must exist in the result set for GetOrdinal to
                        ' find it.
                        For Each FeldName In Felder
                            FeldName = FeldName.Trim
                            Select Case FeldName
                                Case "NUMMER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Nummer")) = False Then
                                        _aspbankverbindung.Nummer = Daten.Reader.Item("Nummer")
                                    End If
                                Case "ASPNUMMER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("ASPNummer")) = False Then
                                        _aspbankverbindung.ASPNummer = Daten.Reader.Item("ASPNummer")
                                    End If
                                Case "KONTOTYP"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("KontoTyp")) = False Then
                                        _aspbankverbindung.KontoTyp = Daten.Reader.Item("KontoTyp").ToString()
                                    End If
                                Case "BLZ"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("BLZ")) = False Then
                                        _aspbankverbindung.BLZ = Daten.Reader.Item("BLZ").ToString()
                                    End If
                                Case "BANK"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Bank")) = False Then
                                        _aspbankverbindung.Bank = Daten.Reader.Item("Bank").ToString()
                                    End If
                                Case "KONTONR"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("KontoNr")) = False Then
                                        _aspbankverbindung.KontoNr = Daten.Reader.Item("KontoNr").ToString()
                                    End If
                                Case "KONTOINHABER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("KontoInhaber")) = False Then
                                        _aspbankverbindung.KontoInhaber = Daten.Reader.Item("KontoInhaber").ToString()
                                    End If
                                Case "BETREUER"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Betreuer")) = False Then
                                        _aspbankverbindung.Betreuer = Daten.Reader.Item("Betreuer").ToString()
                                    End If
                                Case "BEMERKUNG"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Bemerkung")) = False Then
                                        _aspbankverbindung.Bemerkung = Daten.Reader.Item("Bemerkung").ToString()
                                    End If
                                Case "VERPFÄNDET"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("Verpfändet")) = False Then
                                        _aspbankverbindung.Verpfändet = Daten.Reader.Item("Verpfändet")
                                    End If
                                Case "DEPOT"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("DEPOT")) = False Then
                                        _aspbankverbindung.DEPOT = Daten.Reader.Item("DEPOT")
                                    End If
                                Case "TSTAMP"
                                    If Daten.Reader.IsDBNull(Daten.Reader.GetOrdinal("TStamp")) = False Then
                                        _aspbankverbindung.TStamp = Daten.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each loaded object is tagged with the Datenbank it was read from.
                    _aspbankverbindung.Database = Datenbank

                    liste.Add(_aspbankverbindung)
                End While
            End If
        End Using

        Return liste
    End Function

    ''' <summary>
    ''' Escapes a string for use inside single quotes in MySQL text, so it's becomes it\'s. Nothing
    ''' becomes an empty string, so a property left as Nothing is stored as '' rather than NULL.
    ''' </summary>
    Private Shared Function SqlWert(ByVal Wert As String) As String
        Return MySqlHelper.EscapeString(If(Wert, String.Empty))
    End Function

    ''' <summary>
    ''' Writes this object. It runs an INSERT when no row with the current Nummer exists and
    ''' AnlegenWennNeu is True; otherwise it runs an UPDATE of the row with that Nummer.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        Dim result As Boolean = False
        ' The existence check uses Nummer as it is before any counter value is drawn, so a new
        ' object is checked under -1.
        Dim VorhandenBisher As Boolean = altatec.Database.MySql.existsRecord("aspbankverbindung", "Nummer", Nummer, Datenbank)
        Dim SQL As String = String.Empty
        ' If AnlegenWennNeu is False and the row is missing, the UPDATE branch still runs and
        ' matches no row.
        If VorhandenBisher = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' The fallback Database is used only to fetch the counter value; the statement
                ' later still runs against Datenbank. The new number is set through the property,
                ' so it stays on the object and raises a notification.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("aspbankverbindung")
            End If
            ' Integers go in unquoted, and strings are quoted and escaped through SqlWert.
            SQL = "INSERT INTO aspbankverbindung(Nummer, ASPNummer, KontoTyp, BLZ, Bank, KontoNr, KontoInhaber, Betreuer, Bemerkung, Verpfändet, DEPOT) VALUES (" & Nummer & ", " & ASPNummer & ", '" & SqlWert(KontoTyp) & "', '" & SqlWert(BLZ) & "', '" & SqlWert(Bank) & "', '" & SqlWert(KontoNr) & "', '" & SqlWert(KontoInhaber) & "', '" & SqlWert(Betreuer) & "', '" & SqlWert(Bemerkung) & "', " & Verpfändet & ", " & DEPOT & ");"
        Else
            ' Nummer appears in both SET and WHERE with the same value, so this statement never
            ' changes the key itself. TStamp is not set, so its stored value is untouched.
            SQL = "UPDATE aspbankverbindung SET Nummer = " & Nummer & ", ASPNummer = " & ASPNummer & ", KontoTyp = '" & SqlWert(KontoTyp) & "', BLZ = '" & SqlWert(BLZ) & "', Bank = '" & SqlWert(Bank) & "', KontoNr = '" & SqlWert(KontoNr) & "', KontoInhaber = '" & SqlWert(KontoInhaber) & "', Betreuer = '" & SqlWert(Betreuer) & "', Bemerkung = '" & SqlWert(Bemerkung) & "', Verpfändet = " & Verpfändet & ", DEPOT = " & DEPOT & " WHERE Nummer = " & Nummer & ";"
        End If

        ' The helper's result passes through Convert.ToBoolean. For a numeric result, 0 gives
        ' False and any other value gives True.
        result = Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

        Return result
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this object's Nummer. The object's own fields are left
    ''' as they are.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean

        Dim SQL As String = "DELETE FROM aspbankverbindung WHERE Nummer = " & Nummer

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function
End Class
