Imports System.Collections.ObjectModel
Imports altatecClient

Public Class belegwasserzeichen
    Inherits altatec.MVVM.EntitieBase

    'Tabelle belegwasserzeichen
    ' Primärschlüssel: Nummer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so building a record this way raises no property-change
    ''' notifications.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal mandantid As Long, ByVal dateiname As String, ByVal typ As String, ByVal beleg As String, ByVal tstamp As Date)
        _Nummer = nummer
        _MandantID = mandantid
        _DateiName = dateiname
        _Typ = typ
        _Beleg = beleg
        _TStamp = tstamp
    End Sub

#Region "--- Properties ---"
    ''' <summary>
    ''' -1 marks a record that has not yet been given a number; Update replaces it with a number
    ''' from ZählerID before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            ' Notifies on every assignment, even when the value has not changed.
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _MandantID As Long
    Public Property MandantID As Long
        Get
            Return _MandantID
        End Get
        Set(value As Long)
            _MandantID = value
            NotifyPropertyChanged("MandantID")
        End Set
    End Property

    Private _DateiName As String
    Public Property DateiName As String
        Get
            Return _DateiName
        End Get
        Set(value As String)
            _DateiName = value
            NotifyPropertyChanged("DateiName")
        End Set
    End Property

    Private _Typ As String
    Public Property Typ As String
        Get
            Return _Typ
        End Get
        Set(value As String)
            _Typ = value
            NotifyPropertyChanged("Typ")
        End Set
    End Property

    Private _Beleg As String
    Public Property Beleg As String
        Get
            Return _Beleg
        End Get
        Set(value As String)
            _Beleg = value
            NotifyPropertyChanged("Beleg")
        End Set
    End Property

    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs one SELECT and turns each row into a new belegwasserzeichen. With sFelder "*", columns
    ''' are read by position. Otherwise only the listed fields are read, and the other properties
    ''' keep their defaults. If no rows are returned, the collection is empty.
    ''' </summary>
    Public Function Getbelegwasserzeichen(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of belegwasserzeichen)
        Dim Ergebnis As New ObservableCollection(Of belegwasserzeichen)
        Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Upper-cases the field list and strips the table prefix so it can be matched against the
        ' Case labels. For example, "belegwasserzeichen.Nummer, Typ" becomes {"NUMMER", " TYP"};
        ' the leading space is removed by the Trim below.
        Dim Struktur As String() = Split(sFelder.ToUpper.Replace("BELEGWASSERZEICHEN.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM belegwasserzeichen;"
            Else
                sSQL = $"SELECT * FROM belegwasserzeichen WHERE {WhereBediengung}; "
            End If
        ElseIf WhereBediengung = String.Empty Then
            sSQL = $"SELECT {sFelder} FROM belegwasserzeichen;"
        Else
            sSQL = $"SELECT {sFelder} FROM belegwasserzeichen WHERE {WhereBediengung}; "
        End If
        ' Whatever the branches above produced, sSQL is rebuilt here from sFelder and
        ' WhereBediengung, and this is the text that is executed.
        If WhereBediengung = String.Empty Then
            sSQL = $"SELECT {sFelder} FROM belegwasserzeichen;"
        Else
            sSQL = $"SELECT {sFelder} FROM belegwasserzeichen WHERE {WhereBediengung}; "
        End If

        Using mycon As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            If mycon.Reader.HasRows Then
                While mycon.Reader.Read
                    Dim myNeu As New belegwasserzeichen
                    If sFelder = "*" Then
                        ' The null checks use ordinals 0 to 5, so SELECT * must return the columns
                        ' in the order Nummer, MandantID, DateiName, Typ, Beleg, TStamp.
                        If mycon.Reader.IsDBNull(0) = False Then myNeu.Nummer = CType(mycon.Reader.Item("Nummer"), Long)
                        If mycon.Reader.IsDBNull(1) = False Then myNeu.MandantID = CType(mycon.Reader.Item("MandantID"), Long)
                        If mycon.Reader.IsDBNull(2) = False Then myNeu.DateiName = mycon.Reader.Item("DateiName").ToString
                        If mycon.Reader.IsDBNull(3) = False Then myNeu.Typ = mycon.Reader.Item("Typ").ToString
                        If mycon.Reader.IsDBNull(4) = False Then myNeu.Beleg = mycon.Reader.Item("Beleg").ToString
                        If mycon.Reader.IsDBNull(5) = False Then myNeu.TStamp = mycon.Reader.GetDateTime("TStamp")
                    Else
                        ' Names that match none of the cases are skipped without error.
                        For Each Feldname As String In Struktur
                            Select Case Feldname.Trim
                                Case "NUMMER"
                                    ' GetOrdinal looks the column up by name, so each listed field
                                    ' must be present in the result under that name.
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("Nummer")) = False Then myNeu.Nummer = CType(mycon.Reader.Item("Nummer"), Long)
                                Case "MANDANTID"
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("MandantID")) = False Then myNeu.MandantID = CType(mycon.Reader.Item("MandantID"), Long)
                                Case "DATEINAME"
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("DateiName")) = False Then myNeu.DateiName = mycon.Reader.Item("DateiName").ToString
                                Case "TYP"
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("Typ")) = False Then myNeu.Typ = mycon.Reader.Item("Typ").ToString
                                Case "BELEG"
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("Beleg")) = False Then myNeu.Beleg = mycon.Reader.Item("Beleg").ToString
                                Case "TSTAMP"
                                    If mycon.Reader.IsDBNull(mycon.Reader.GetOrdinal("TStamp")) = False Then myNeu.TStamp = mycon.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each record keeps the database it was read from.
                    myNeu.Database = Datenbank
                    Ergebnis.Add(myNeu)
                End While
            End If
        End Using
        Return Ergebnis
    End Function

    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by the current number. A record still at -1 is looked up under -1.
        Dim bExistiert As Boolean = altatec.Database.MySql.existsRecord("belegwasserzeichen", "Nummer", _Nummer, Datenbank)
        Dim sSQL As String = String.Empty
        ' If the row is missing and AnlegenWennNeu is False, the UPDATE branch runs. It matches no
        ' row, so the method returns False.
        If bExistiert = False And AnlegenWennNeu Then
            ' If Datenbank is Nothing, a fresh Database instance is used only to obtain the next
            ' number. Because _Nummer is overwritten, this object now carries the new number.
            If _Nummer = -1 Then _Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("belegwasserzeichen")
            ' TStamp is not among the inserted columns.
            sSQL = $"INSERT INTO belegwasserzeichen(Nummer, MandantID, DateiName, Typ, Beleg) VALUES ({_Nummer}, {_MandantID}, '{SqlText(_DateiName)}', '{SqlText(_Typ)}', '{SqlText(_Beleg)}');"
        Else
            ' Nummer is written back with its own value, and the WHERE clause uses the same
            ' number. The row is therefore only changed, never moved to another key.
            sSQL = $"UPDATE belegwasserzeichen SET Nummer = {_Nummer}, MandantID = {_MandantID}, DateiName = '{SqlText(_DateiName)}', Typ = '{SqlText(_Typ)}', Beleg = '{SqlText(_Beleg)}' WHERE Nummer = {_Nummer};"
        End If
        ' Convert.ToBoolean turns the returned count into a result: 0 gives False, and any other
        ' number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current number. When no row has that number, the result is False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery($"DELETE FROM belegwasserzeichen WHERE Nummer = {_Nummer}", Datenbank))
    End Function

    Private Shared Function SqlText(ByVal Wert As String) As String
        ' Nothing is stored as an empty string, not as SQL NULL.
        If Wert Is Nothing Then Return String.Empty
        ' Escapes quotes and backslashes so the value can sit between the single quotes of the
        ' statements above.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Wert)
    End Function

End Class
