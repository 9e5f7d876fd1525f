Imports altatec.Database.MySql
Imports altatec.Database
Imports altatec.MVVM
Imports System.Collections.ObjectModel

''' <summary>
''' One row of the auftraglager table, with a change-notifying property per column and methods that
''' read rows into instances, write an instance back with INSERT or UPDATE, and delete it by Nummer.
''' </summary>
Public Class auftraglager
    Inherits EntitieBase

#Region "Eigenschaften"

    ''' <summary>
    ''' Used by Getauftraglager for each row read, so properties not filled from the row keep their
    ''' defaults, such as Nummer = -1.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than the properties, so building an instance this
    ''' way raises no PropertyChanged notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, mandant As Integer, auftragsnummer As Long, artikelnummer As Long, lagerort As String, menge As String, position As String, tempposition As Long, bemerkung As String, tstamp As DateTime)


        _Nummer = nummer
        _Mandant = mandant
        _AuftragsNummer = auftragsnummer
        _ArtikelNummer = artikelnummer
        _Lagerort = lagerort
        _Menge = menge
        _Position = position
        _TempPosition = tempposition
        _Bemerkung = bemerkung
        _TStamp = tstamp

    End Sub

    ''' <summary>
    ''' A value of -1 means no number has been assigned yet; Update then draws a new one from the
    ''' counter before inserting.
    ''' </summary>
    Private _Nummer As Long = -1

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' Each setter raises the notification on every assignment, even when the new value
            ' equals the old one.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Private _Mandant As Integer

    Public Property Mandant As Integer
        Get
            Return _Mandant
        End Get
        Set(ByVal value As Integer)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property
    Private _AuftragsNummer As Long

    Public Property AuftragsNummer As Long
        Get
            Return _AuftragsNummer
        End Get
        Set(ByVal value As Long)
            _AuftragsNummer = value
            NotifyPropertyChanged("AuftragsNummer")
        End Set
    End Property
    Private _ArtikelNummer As Long

    Public Property ArtikelNummer As Long
        Get
            Return _ArtikelNummer
        End Get
        Set(ByVal value As Long)
            _ArtikelNummer = value
            NotifyPropertyChanged("ArtikelNummer")
        End Set
    End Property
    Private _Lagerort As String

    Public Property Lagerort As String
        Get
            Return _Lagerort
        End Get
        Set(ByVal value As String)
            _Lagerort = value
            NotifyPropertyChanged("Lagerort")
        End Set
    End Property
    Private _Menge As String

    Public Property Menge As String
        Get
            Return _Menge
        End Get
        Set(ByVal value As String)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property
    Private _Position As String

    Public Property Position As String
        Get
            Return _Position
        End Get
        Set(ByVal value As String)
            _Position = value
            NotifyPropertyChanged("Position")
        End Set
    End Property
    Private _TempPosition As Long

    Public Property TempPosition As Long
        Get
            Return _TempPosition
        End Get
        Set(ByVal value As Long)
            _TempPosition = value
            NotifyPropertyChanged("TempPosition")
        End Set
    End Property
    Private _Bemerkung As String

    Public Property Bemerkung As String
        Get
            Return _Bemerkung
        End Get
        Set(ByVal value As String)
            _Bemerkung = value
            NotifyPropertyChanged("Bemerkung")
        End Set
    End Property
    Private _TStamp As DateTime

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs a SELECT on auftraglager and returns one instance per row; with "*" columns are checked
    ''' by position, otherwise only the listed fields are copied, each looked up by name.
    ''' </summary>
    Public Function Getauftraglager(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of auftraglager)
        Dim arr As ObservableCollection(Of auftraglager) = New ObservableCollection(Of auftraglager)
        altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Builds the upper-case field names used to match columns in the non-"*" branch, e.g.
        ' "auftraglager.Nummer, Menge" becomes "NUMMER" and " MENGE", the space being trimmed in
        ' the loop; sFelder must not be Nothing or ToUpper throws.
        Dim sFeldArr() As String = Split(sFelder.ToUpper.Replace("AUFTRAGLAGER" & ".", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM auftraglager;"
            Else
                sSQL = String.Format("SELECT * FROM auftraglager WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM auftraglager;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM auftraglager WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement actually sent is built here: sFelder goes in verbatim, so "*" gives SELECT
        ' *, and a non-empty WhereBediengung is pasted as-is after WHERE.
        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM auftraglager;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM auftraglager WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, even when reading a row
        ' throws.
        Using rs As DisposableContainer = GetContainer(sSQL, Datenbank)
            ' With no rows the loop is skipped and an empty collection is returned rather than
            ' Nothing.
            If rs.Reader.HasRows Then
                Do While rs.Reader.Read
                    Dim neu As New auftraglager
                    ' In the "*" branch the null checks use ordinals 0 to 9 while the values are
                    ' read by name, so the table's columns must be in the order Nummer, Mandant,
                    ' AuftragsNummer, ArtikelNummer, Lagerort, Menge, Position, TempPosition,
                    ' Bemerkung, TStamp.
                    If sFelder = "*" Then
                        If Not rs.Reader.IsDBNull(0) Then
                            neu.Nummer = CLng(rs.Reader("Nummer"))
                        End If
                        If Not rs.Reader.IsDBNull(1) Then
                            neu.Mandant = CInt(rs.Reader("Mandant"))
                        End If
                        If Not rs.Reader.IsDBNull(2) Then
                            neu.AuftragsNummer = CLng(rs.Reader("AuftragsNummer"))
                        End If
                        If Not rs.Reader.IsDBNull(3) Then
                            neu.ArtikelNummer = CLng(rs.Reader("ArtikelNummer"))
                        End If
                        If Not rs.Reader.IsDBNull(4) Then
                            neu.Lagerort = rs.Reader("Lagerort").ToString
                        End If
                        If Not rs.Reader.IsDBNull(5) Then
                            neu.Menge = rs.Reader("Menge").ToString
                        End If
                        If Not rs.Reader.IsDBNull(6) Then
                            neu.Position = rs.Reader("Position").ToString
                        End If
                        If Not rs.Reader.IsDBNull(7) Then
                            neu.TempPosition = CLng(rs.Reader("TempPosition"))
                        End If
                        If Not rs.Reader.IsDBNull(8) Then
                            neu.Bemerkung = rs.Reader("Bemerkung").ToString
                        End If
                        If Not rs.Reader.IsDBNull(9) Then
                            ' TStamp is read as a DateTime by column name; the other numeric
                            ' columns go through CLng or CInt, which throw if the stored value
                            ' does not fit.
                            neu.TStamp = rs.Reader.GetDateTime("TStamp")
                        End If
                    Else


                        ' Names that match none of the cases, such as an aliased expression, are
                        ' skipped silently; GetOrdinal throws if a listed column is absent from
                        ' the result.
                        For Each sFeld As String In sFeldArr
                            sFeld = sFeld.Trim
                            Select Case sFeld
                                Case "NUMMER"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Nummer")) Then
                                        neu.Nummer = CLng(rs.Reader("Nummer"))
                                    End If
                                Case "MANDANT"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Mandant")) Then
                                        neu.Mandant = CInt(rs.Reader("Mandant"))
                                    End If
                                Case "AUFTRAGSNUMMER"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("AuftragsNummer")) Then
                                        neu.AuftragsNummer = CLng(rs.Reader("AuftragsNummer"))
                                    End If
                                Case "ARTIKELNUMMER"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("ArtikelNummer")) Then
                                        neu.ArtikelNummer = CLng(rs.Reader("ArtikelNummer"))
                                    End If
                                Case "LAGERORT"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Lagerort")) Then
                                        neu.Lagerort = rs.Reader("Lagerort").ToString
                                    End If
                                Case "MENGE"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Menge")) Then
                                        neu.Menge = rs.Reader("Menge").ToString
                                    End If
                                Case "POSITION"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Position")) Then
                                        neu.Position = rs.Reader("Position").ToString
                                    End If
                                Case "TEMPPOSITION"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("TempPosition")) Then
                                        neu.TempPosition = CLng(rs.Reader("TempPosition"))
                                    End If
                                Case "BEMERKUNG"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("Bemerkung")) Then
                                        neu.Bemerkung = rs.Reader("Bemerkung").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not rs.Reader.IsDBNull(rs.Reader.GetOrdinal("TStamp")) Then
                                        neu.TStamp = rs.Reader.GetDateTime("TStamp")
                                    End If
                            End Select

                        Next

                    End If
                    ' Each instance keeps the database it was read from.
                    neu.Database = Datenbank

                    arr.Add(neu)
                Loop
            End If
        End Using
        Return arr
    End Function

    ''' <summary>
    ''' Returns True when the executed statement reports a non-zero result; with AnlegenWennNeu
    ''' False no INSERT is ever built.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Holds the result of existsRecord for this Nummer; the INSERT path is taken only when it
        ' is False and AnlegenWennNeu is True, otherwise the UPDATE path is used.
        Dim IstNeu As Boolean = existsRecord("auftraglager", "Nummer", Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        If IstNeu = False And AnlegenWennNeu = True Then
            ' Only a still-unassigned instance gets a number; the new value goes through the
            ' property setter, so listeners see the change before the INSERT runs.
            If Nummer = -1 Then
                ' Falls back to a new Database object when none is passed, so the counter can
                ' still be read.
                Dim db As altatec.Database.Database = If(Datenbank, New altatec.Database.Database)
                Nummer = db.ZählerID("auftraglager")
            End If
            ' Text columns are escaped and quoted through SqlText while numeric columns are
            ' concatenated as numbers; TStamp is not part of the column list.
            sSQL = "INSERT INTO auftraglager(Nummer, Mandant, AuftragsNummer, ArtikelNummer, Lagerort, Menge, Position, TempPosition, Bemerkung) VALUES (" & Nummer & ", " & Mandant & ", " & AuftragsNummer & ", " & ArtikelNummer & ", '" & SqlText(Lagerort) & "', '" & SqlText(Menge) & "', '" & SqlText(Position) & "', " & TempPosition & ", '" & SqlText(Bemerkung) & "');"
        Else
            ' Matches the row by Nummer, so when no row has that number the statement changes
            ' nothing and the result converts to False.
            sSQL = "UPDATE auftraglager SET Nummer = " & Nummer & ", Mandant = " & Mandant & ", AuftragsNummer = " & AuftragsNummer & ", ArtikelNummer = " & ArtikelNummer & ", Lagerort = '" & SqlText(Lagerort) & "', Menge = '" & SqlText(Menge) & "', Position = '" & SqlText(Position) & "', TempPosition = " & TempPosition & ", Bemerkung = '" & SqlText(Bemerkung) & "' WHERE Nummer = " & Nummer & ";"
        End If
        ' Convert.ToBoolean turns a numeric result into True for any non-zero value and False for
        ' zero, e.g. 1 affected row gives True.
        Return Convert.ToBoolean(ExecuteNonQuery(sSQL, Datenbank))

    End Function
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone; an instance still holding -1 is matched only against a row
        ' numbered -1.
        Dim sSQL As String = "DELETE FROM auftraglager WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, so an unset text property is stored as '' rather than
    ''' NULL; other values pass through the MySQL client's EscapeString, which escapes quotes and
    ''' backslashes for use inside single-quoted literals.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
End Class
