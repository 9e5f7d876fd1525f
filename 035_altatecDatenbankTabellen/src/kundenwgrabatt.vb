Imports System.Windows.Media.Animation
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports altatec.MVVM
Imports altatec.Database

''' <summary>
''' Holds one row of the kundenwgrabatt table, a Rabatt for a customer number and up to five
''' Warengruppe values. Loading goes through Getkundenwgrabatt. Writing goes through Update and
''' Delete, which build MySQL statements as text and key every write on Nummer.
''' </summary>
Public Class kundenwgrabatt
    Inherits EntitieBase


    ''' <summary>
    ''' Copies every value straight into the backing fields, so no PropertyChanged events are raised
    ''' during construction. The emisnummer argument becomes ALTATECNummer.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal rabatt As Double, ByVal warengruppe As String, ByVal tstamp As DateTime, ByVal warengruppe2 As String, ByVal warengruppe3 As String, ByVal warengruppe4 As String, ByVal warengruppe5 As String)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Rabatt = rabatt
        _Warengruppe = warengruppe
        _TStamp = tstamp
        _Warengruppe2 = warengruppe2
        _Warengruppe3 = warengruppe3
        _Warengruppe4 = warengruppe4
        _Warengruppe5 = warengruppe5
    End Sub

    ''' <summary>
    ''' Leaves Nummer at -1, which Update reads as "no key assigned yet" when inserting.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' The value -1 marks a record without a key. Update replaces it with a new ID from ZählerID
    ''' before an INSERT.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Primärschlüssel
    ''' </summary>
    ''' <value>Long</value>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Each setter passes its own property name as a string, so a renamed property needs
            ' the matching string changed or bound views stop refreshing.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _ALTATECNummer As Long
    ''' <summary>
    ''' ALTATECNummer des Kunden
    ''' </summary>
    ''' <value>Long</value>
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    Private _Rabatt As Double
    ''' <value>Double</value>
    Public Property Rabatt() As Double
        Get
            Return _Rabatt
        End Get
        Set(ByVal value As Double)
            _Rabatt = value
            NotifyPropertyChanged("Rabatt")
        End Set
    End Property
    Private _Warengruppe As String
    ''' <value>String</value>
    Public Property Warengruppe() As String
        Get
            Return _Warengruppe
        End Get
        Set(ByVal value As String)
            _Warengruppe = value
            NotifyPropertyChanged("Warengruppe")
        End Set
    End Property
    Private _TStamp As DateTime
    ''' <value>DateTime</value>
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Private _Warengruppe2 As String
    ''' <summary>
    ''' Weitere Warengruppe für den Rabatt
    ''' </summary>
    ''' <value>String</value>
    Public Property Warengruppe2() As String
        Get
            Return _Warengruppe2
        End Get
        Set(ByVal value As String)
            _Warengruppe2 = value
            NotifyPropertyChanged("Warengruppe2")
        End Set
    End Property
    Private _Warengruppe3 As String
    ''' <summary>
    ''' Weitere Warengruppe für den Rabatt
    ''' </summary>
    ''' <value>String</value>
    Public Property Warengruppe3() As String
        Get
            Return _Warengruppe3
        End Get
        Set(ByVal value As String)
            _Warengruppe3 = value
            NotifyPropertyChanged("Warengruppe3")
        End Set
    End Property
    Private _Warengruppe4 As String
    ''' <summary>
    ''' Weitere Warengruppe für den Rabatt
    ''' </summary>
    ''' <value>String</value>
    Public Property Warengruppe4() As String
        Get
            Return _Warengruppe4
        End Get
        Set(ByVal value As String)
            _Warengruppe4 = value
            NotifyPropertyChanged("Warengruppe4")
        End Set
    End Property
    Private _Warengruppe5 As String
    ''' <summary>
    ''' Weitere Warengruppe für den Rabatt
    ''' </summary>
    ''' <value>String</value>
    Public Property Warengruppe5() As String
        Get
            Return _Warengruppe5
        End Get
        Set(ByVal value As String)
            _Warengruppe5 = value
            NotifyPropertyChanged("Warengruppe5")
        End Set
    End Property
    ''' <summary>
    ''' Runs a SELECT on kundenwgrabatt and returns one new kundenwgrabatt per result row, in reader
    ''' order. No rows gives an empty collection, not Nothing. The method uses no instance state, so
    ''' any instance, even a new empty one, can call it. Columns that are not read, or that are
    ''' NULL, keep their defaults: Nummer -1, numbers 0, strings Nothing and TStamp
    ''' DateTime.MinValue.
    ''' </summary>
    Public Function Getkundenwgrabatt(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of kundenwgrabatt)

        Dim tmpReturns As New ObservableCollection(Of kundenwgrabatt)
        altatecClient.Init(Nothing)
        Dim sql As String = String.Empty

        ' Normalises the requested field names for the per-field mapping below. For example,
        ' "kundenwgrabatt.Nummer, rabatt" becomes "NUMMER" and " RABATT", and the Select Case
        ' trims the leading space.
        Dim feldList() As String = Split(sFelder.ToUpper.Replace("KUNDENWGRABATT.", ""), ",")

        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                sql = "SELECT * FROM kundenwgrabatt;"
            Else
                sql = String.Format("SELECT * FROM kundenwgrabatt WHERE {0}; ", WhereBediengung)
            End If

        Else

            If WhereBediengung = String.Empty Then
                sql = String.Format("SELECT {0} FROM kundenwgrabatt;", sFelder)
            Else
                sql = String.Format("SELECT {0} FROM kundenwgrabatt WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If

        ' Inserts sFelder as the column list and WhereBediengung after WHERE, both unchanged. For
        ' example, sFelder "Nummer, Rabatt" with WhereBediengung "ALTATECNummer = 5" yields SELECT
        ' Nummer, Rabatt FROM kundenwgrabatt WHERE ALTATECNummer = 5; and an empty condition drops
        ' the WHERE clause.
        If WhereBediengung = String.Empty Then
            sql = String.Format("SELECT {0} FROM kundenwgrabatt;", sFelder)
        Else
            sql = String.Format("SELECT {0} FROM kundenwgrabatt WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, once all rows are copied
        ' or an exception leaves the block.
        Using AktuellerContainer As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If AktuellerContainer.Reader.HasRows = True Then

                While AktuellerContainer.Reader.Read()
                    Dim AktuellerDatensatz As New kundenwgrabatt
                    ' For "*", the NULL checks go by position 0 to 8 while the values are read by
                    ' name. This is only consistent while the table's column order is Nummer,
                    ' ALTATECNummer, Rabatt, Warengruppe, TStamp, Warengruppe2 to Warengruppe5.
                    If sFelder = "*" Then
                        If Not AktuellerContainer.Reader.IsDBNull(0) Then AktuellerDatensatz.Nummer = CLng(AktuellerContainer.Reader("Nummer"))
                        If Not AktuellerContainer.Reader.IsDBNull(1) Then AktuellerDatensatz.ALTATECNummer = CLng(AktuellerContainer.Reader("ALTATECNummer"))
                        If Not AktuellerContainer.Reader.IsDBNull(2) Then AktuellerDatensatz.Rabatt = CDbl(AktuellerContainer.Reader("Rabatt"))
                        If Not AktuellerContainer.Reader.IsDBNull(3) Then AktuellerDatensatz.Warengruppe = (AktuellerContainer.Reader("Warengruppe")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(4) Then AktuellerDatensatz.TStamp = AktuellerContainer.Reader.GetDateTime("TStamp")
                        If Not AktuellerContainer.Reader.IsDBNull(5) Then AktuellerDatensatz.Warengruppe2 = (AktuellerContainer.Reader("Warengruppe2")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(6) Then AktuellerDatensatz.Warengruppe3 = (AktuellerContainer.Reader("Warengruppe3")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(7) Then AktuellerDatensatz.Warengruppe4 = (AktuellerContainer.Reader("Warengruppe4")).ToString()
                        If Not AktuellerContainer.Reader.IsDBNull(8) Then AktuellerDatensatz.Warengruppe5 = (AktuellerContainer.Reader("Warengruppe5")).ToString()
                    Else
                        ' Only the requested fields are mapped. A name with no matching Case, such
                        ' as an expression or an unknown column, is skipped and leaves that
                        ' property at its default.
                        For Each sFeld As String In feldList
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Nummer")) Then AktuellerDatensatz.Nummer = CLng(AktuellerContainer.Reader("Nummer"))
                                ' Accepts either field name, and in both cases reads the result
                                ' column named ALTATECNummer.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("ALTATECNummer")) Then AktuellerDatensatz.ALTATECNummer = CLng(AktuellerContainer.Reader("ALTATECNummer"))
                                Case "RABATT"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Rabatt")) Then AktuellerDatensatz.Rabatt = CDbl(AktuellerContainer.Reader("Rabatt"))
                                Case "WARENGRUPPE"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Warengruppe")) Then AktuellerDatensatz.Warengruppe = (AktuellerContainer.Reader("Warengruppe")).ToString()
                                Case "TSTAMP"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("TStamp")) Then AktuellerDatensatz.TStamp = AktuellerContainer.Reader.GetDateTime("TStamp")
                                Case "WARENGRUPPE2"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Warengruppe2")) Then AktuellerDatensatz.Warengruppe2 = (AktuellerContainer.Reader("Warengruppe2")).ToString()
                                Case "WARENGRUPPE3"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Warengruppe3")) Then AktuellerDatensatz.Warengruppe3 = (AktuellerContainer.Reader("Warengruppe3")).ToString()
                                Case "WARENGRUPPE4"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Warengruppe4")) Then AktuellerDatensatz.Warengruppe4 = (AktuellerContainer.Reader("Warengruppe4")).ToString()
                                Case "WARENGRUPPE5"
                                    If Not AktuellerContainer.Reader.IsDBNull(AktuellerContainer.Reader.GetOrdinal("Warengruppe5")) Then AktuellerDatensatz.Warengruppe5 = (AktuellerContainer.Reader("Warengruppe5")).ToString()
                            End Select
                        Next
                    End If
                    ' Each loaded record keeps the Datenbank it was read from.
                    AktuellerDatensatz.Database = Datenbank
                    tmpReturns.Add(AktuellerDatensatz)

                End While

            End If
        End Using
        Return tmpReturns
    End Function
    ''' <summary>
    ''' Fügt den Datensatz in die Datenbank ein, bzw. aktualisiert die Daten, sofern die PrimärKey Eigenschaft(en) belegt sind.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn True, wird ein neuer Datensatz angelegt, sofern keiner existiert; sonst wird der bestehende Datensatz aktualisiert</param>
    ''' <returns>True wenn Update erfolgreich</returns>
    ''' <remarks>Erfordert einen Primärschlüssel</remarks>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean


        ' Checks whether a row with the current Nummer already exists. This decision picks between
        ' INSERT and UPDATE.
        Dim Zaehler As Long = Nummer
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("kundenwgrabatt", "Nummer", Zaehler, Datenbank)
        Dim sSql As String = String.Empty

        ' INSERT only when the row is missing and the caller allows creation. In every other case
        ' an UPDATE keyed on Nummer is built, which matches no row if the record does not exist.
        If exists = False And AnlegenWennNeu = True Then
            ' A key of -1 is replaced by a new ID from ZählerID. When Datenbank is Nothing, a new
            ' Database instance supplies it. The new value goes through the setter, so listeners
            ' see the changed Nummer.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("kundenwgrabatt")
            ' Rabatt is formatted with the invariant culture so the decimal separator is a point.
            ' For example, 12.5 is written as 12.5 rather than 12,5, and a comma would split the
            ' VALUES list under a German culture. TStamp is not among the written columns.
            sSql = "INSERT INTO kundenwgrabatt(Nummer, ALTATECNummer, Rabatt, Warengruppe, Warengruppe2, Warengruppe3, Warengruppe4, Warengruppe5) VALUES (" & Nummer & ", " & ALTATECNummer & ", " & Rabatt.ToString(Globalization.CultureInfo.InvariantCulture) & ", '" & SqlText(Warengruppe) & "', '" & SqlText(Warengruppe2) & "', '" & SqlText(Warengruppe3) & "', '" & SqlText(Warengruppe4) & "', '" & SqlText(Warengruppe5) & "');"
        Else
            ' Writes every column except TStamp back, including Nummer itself, for the row whose
            ' Nummer equals the current key.
            sSql = "UPDATE kundenwgrabatt" & _
            " SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Rabatt = " & Rabatt.ToString(Globalization.CultureInfo.InvariantCulture) & ", Warengruppe = '" & SqlText(Warengruppe) & "', Warengruppe2 = '" & SqlText(Warengruppe2) & "', Warengruppe3 = '" & SqlText(Warengruppe3) & "', Warengruppe4 = '" & SqlText(Warengruppe4) & "', Warengruppe5 = '" & SqlText(Warengruppe5) & "'" &
            " WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        ' If the call reports affected rows, a statement that touches no row returns False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))


    End Function

    ''' <summary>
    ''' Prepares a string for a single-quoted SQL literal. Nothing becomes an empty string, so unset
    ''' properties are stored as '' rather than NULL. Other values go through
    ''' MySqlHelper.EscapeString so an embedded quote stays inside the literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(wert)
    End Function


    ''' <summary>
    ''' Löscht den Datensatz in der Datenbank, sofern die Kriterien erfüllt werden
    ''' </summary>
    ''' <remarks>Ausgeführt wird: DELETE FROM kundenwgrabatt WHERE Nummer = Nummer</remarks>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean

        ' Deletes by the current Nummer and returns True for a nonzero command result, by the same
        ' conversion as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM kundenwgrabatt WHERE Nummer = " & Nummer, Datenbank))

    End Function

End Class
