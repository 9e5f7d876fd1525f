'''<summary>
''' Das temptelefonbuch ist Teil von altatec.
''' Basisklasse für temporäre Tabelle temptelefonbuch
''' </summary>
Public Class temptelefonbuch
Inherits altatec.MVVM.EntitieBase

#Region " Membervariablen "

    ''' <summary>
    ''' Holds -1 until a key exists. Update replaces -1 with a number from ZählerID before
    ''' inserting, so objects built with the empty constructor can be saved as new rows directly.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _Name1 As String
    Private _Name2 As String
    Private _Strasse As String
    ''' <summary>
    ''' Kept as text and written quoted, so leading zeros in a value such as "01234" reach the
    ''' statement unchanged.
    ''' </summary>
    Private _PLZ As String
    Private _Ort As String
    Private _Telefon As String
    Private _Telefax As String
    Private _Kat As String
    Private _CompName As String
    ''' <summary>
    ''' Plain text like the other string fields. This class neither fills nor checks it beyond
    ''' reading and writing the column.
    ''' </summary>
    Private _Duplikate As String
    Private _Internet As String
    Private _EMail As String
    ''' <summary>
    ''' Only set when reading. Neither the INSERT nor the UPDATE in Update contains this column, so
    ''' an assigned value is never saved by this class.
    ''' </summary>
    Private _TStamp As Date
#End Region

#Region " Konstruktor "
    ''' <summary>
    ''' Leaves every field at its default: Nummer at -1, the text fields at Nothing, TStamp at the
    ''' default Date. Gettemptelefonbuch creates each row object this way.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly rather than the properties, so construction raises no
    ''' change notifications. Passing -1 for nummer lets Update draw a new key on the first save.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, _
                     ByVal name1 As String, _
                     ByVal name2 As String, _
                     ByVal strasse As String, _
                     ByVal plz As String, _
                     ByVal ort As String, _
                     ByVal telefon As String, _
                     ByVal telefax As String, _
                     ByVal kat As String, _
                     ByVal compname As String, _
                     ByVal duplikate As String, _
                     ByVal internet As String, _
                     ByVal email As String, _
                     ByVal tstamp As Date)
        _Nummer = nummer
        _Name1 = name1
        _Name2 = name2
        _Strasse = strasse
        _PLZ = plz
        _Ort = ort
        _Telefon = telefon
        _Telefax = telefax
        _Kat = kat
        _CompName = compname
        _Duplikate = duplikate
        _Internet = internet
        _EMail = email
        _TStamp = tstamp
    End Sub
#End Region

#Region " Eigenschaften "
    ''' <summary>
    ''' Each setter in this class stores the value and then notifies under a name that must match
    ''' the property exactly. There is no equality check, so an unchanged value still notifies.
    ''' Update sets Nummer through this setter when it assigns a new key.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Name1() As String
        Get
            Return _Name1
        End Get
        Set(value As String)
            _Name1 = value
            NotifyPropertyChanged("Name1") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Name2() As String
        Get
            Return _Name2
        End Get
        Set(value As String)
            _Name2 = value
            NotifyPropertyChanged("Name2") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Strasse() As String
        Get
            Return _Strasse
        End Get
        Set(value As String)
            _Strasse = value
            NotifyPropertyChanged("Strasse") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return _PLZ
        End Get
        Set(value As String)
            _PLZ = value
            NotifyPropertyChanged("PLZ") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            NotifyPropertyChanged("Ort") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Telefon() As String
        Get
            Return _Telefon
        End Get
        Set(value As String)
            _Telefon = value
            NotifyPropertyChanged("Telefon") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Telefax() As String
        Get
            Return _Telefax
        End Get
        Set(value As String)
            _Telefax = value
            NotifyPropertyChanged("Telefax") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Kat() As String
        Get
            Return _Kat
        End Get
        Set(value As String)
            _Kat = value
            NotifyPropertyChanged("Kat") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property CompName() As String
        Get
            Return _CompName
        End Get
        Set(value As String)
            _CompName = value
            NotifyPropertyChanged("CompName") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Duplikate() As String
        Get
            Return _Duplikate
        End Get
        Set(value As String)
            _Duplikate = value
            NotifyPropertyChanged("Duplikate") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property Internet() As String
        Get
            Return _Internet
        End Get
        Set(value As String)
            _Internet = value
            NotifyPropertyChanged("Internet") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property EMail() As String
        Get
            Return _EMail
        End Get
        Set(value As String)
            _EMail = value
            NotifyPropertyChanged("EMail") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp") 'Benachrichtigung an Change-Tracking, XAML-Binding 
        End Set
    End Property
#End Region

#Region " Klassenspezifische Methoden "

#Region " Gettemptelefonbuch "

    '''<summary>
    '''Holt einzelne or alle Datensätze aus der Tabelle temptelefonbuch
    '''und zeigt diese als ObjectColelction an.
    '''</summary>
    ''' <param name="sFelder">Liste der gewünschten Felder; * für SELECT *</param>
    ''' <param name="WhereBediengung">Mit WHERE einzugrenzende Felder; "" für kein WHERE</param>
    ''' <param name="Datenbank">Datenbank, aus welcher geholt werden soll.</param>
    Public Function Gettemptelefonbuch(ByVal sFelder As String, _
                                   ByVal WhereBediengung As String, _
                                   ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of temptelefonbuch)

        ' Returned empty rather than as Nothing when no row comes back.
        Dim ret As New System.Collections.ObjectModel.ObservableCollection(Of temptelefonbuch)

        altatecClient.Init(Nothing)
        Dim m_strSQL As String = String.Empty

        ' Only this matching copy is upper-cased; the SQL receives sFelder as given. So
        ' "temptelefonbuch.Name1,plz" selects those columns and yields "NAME1" and "PLZ" for the
        ' cases below. An entry with an alias such as "Name1 AS N" becomes "NAME1 AS N", which
        ' matches no Case, so that value is not mapped.
        Dim tmpFelderliste() As String = Split(sFelder.ToUpper.Replace("TEMPTELEFONBUCH.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                m_strSQL = "SELECT * FROM temptelefonbuch;"
            Else
                m_strSQL = String.Format("SELECT * FROM temptelefonbuch WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                m_strSQL = String.Format("SELECT {0} FROM temptelefonbuch;", sFelder)
            Else
                m_strSQL = String.Format("SELECT {0} FROM temptelefonbuch WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Sets the statement that is actually executed. sFelder goes in verbatim, and
        ' WhereBediengung is appended after WHERE unchanged. An empty or Nothing condition omits
        ' WHERE, because VB treats Nothing as equal to String.Empty here.
        If WhereBediengung = String.Empty Then
            m_strSQL = String.Format("SELECT {0} FROM temptelefonbuch;", sFelder)
        Else
            m_strSQL = String.Format("SELECT {0} FROM temptelefonbuch WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' Disposing the container at End Using ends the reader even when a conversion inside the
        ' loop throws. The rows are copied into new objects before that happens.
        Using dc As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(m_strSQL, Datenbank)
            If dc.Reader.HasRows Then
                While dc.Reader.Read
                    Dim iteminstance As New temptelefonbuch
                    ' Only the exact string "*" selects this mapping. Any other form, such as "*
                    ' ", takes the field-list path, where "*" matches no Case and every property
                    ' keeps its default.
                    If sFelder = "*" Then
                        ' NULL is tested by ordinal 0 to 13 while values are fetched by name, so
                        ' this branch relies on the table's columns being in exactly this order. A
                        ' NULL column leaves the property at its default, for example Nummer at
                        ' -1.
                        If Not dc.Reader.IsDBNull(0) Then iteminstance.Nummer = CLng(dc.Reader.Item("Nummer"))
                        If Not dc.Reader.IsDBNull(1) Then iteminstance.Name1 = dc.Reader.Item("Name1").ToString
                        If Not dc.Reader.IsDBNull(2) Then iteminstance.Name2 = dc.Reader.Item("Name2").ToString
                        If Not dc.Reader.IsDBNull(3) Then iteminstance.Strasse = dc.Reader.Item("Strasse").ToString
                        If Not dc.Reader.IsDBNull(4) Then iteminstance.PLZ = dc.Reader.Item("PLZ").ToString
                        If Not dc.Reader.IsDBNull(5) Then iteminstance.Ort = dc.Reader.Item("Ort").ToString
                        If Not dc.Reader.IsDBNull(6) Then iteminstance.Telefon = dc.Reader.Item("Telefon").ToString
                        If Not dc.Reader.IsDBNull(7) Then iteminstance.Telefax = dc.Reader.Item("Telefax").ToString
                        If Not dc.Reader.IsDBNull(8) Then iteminstance.Kat = dc.Reader.Item("Kat").ToString
                        If Not dc.Reader.IsDBNull(9) Then iteminstance.CompName = dc.Reader.Item("CompName").ToString
                        If Not dc.Reader.IsDBNull(10) Then iteminstance.Duplikate = dc.Reader.Item("Duplikate").ToString
                        If Not dc.Reader.IsDBNull(11) Then iteminstance.Internet = dc.Reader.Item("Internet").ToString
                        If Not dc.Reader.IsDBNull(12) Then iteminstance.EMail = dc.Reader.Item("EMail").ToString
                        ' GetDateTime requires the column to hold a value the reader can return as
                        ' a date. A NULL is skipped by the test before it.
                        If Not dc.Reader.IsDBNull(13) Then iteminstance.TStamp = dc.Reader.GetDateTime("TStamp")
                    Else
                        ' Walks the requested columns in the caller's order. A listed column that
                        ' is NULL is skipped with Continue For, and a column not listed is never
                        ' touched. Either way the new instance's default stays.
                        For Each _Feld As String In tmpFelderliste
                            Select Case _Feld.Trim
                                Case "NUMMER"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Nummer")) Then Continue For
                                    iteminstance.Nummer = CLng(dc.Reader.Item("Nummer"))
                                Case "NAME1"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Name1")) Then Continue For
                                    iteminstance.Name1 = dc.Reader.Item("Name1").ToString
                                Case "NAME2"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Name2")) Then Continue For
                                    iteminstance.Name2 = dc.Reader.Item("Name2").ToString
                                Case "STRASSE"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Strasse")) Then Continue For
                                    iteminstance.Strasse = dc.Reader.Item("Strasse").ToString
                                Case "PLZ"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("PLZ")) Then Continue For
                                    iteminstance.PLZ = dc.Reader.Item("PLZ").ToString
                                Case "ORT"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Ort")) Then Continue For
                                    iteminstance.Ort = dc.Reader.Item("Ort").ToString
                                Case "TELEFON"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Telefon")) Then Continue For
                                    iteminstance.Telefon = dc.Reader.Item("Telefon").ToString
                                Case "TELEFAX"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Telefax")) Then Continue For
                                    iteminstance.Telefax = dc.Reader.Item("Telefax").ToString
                                Case "KAT"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Kat")) Then Continue For
                                    iteminstance.Kat = dc.Reader.Item("Kat").ToString
                                Case "COMPNAME"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("CompName")) Then Continue For
                                    iteminstance.CompName = dc.Reader.Item("CompName").ToString
                                Case "DUPLIKATE"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Duplikate")) Then Continue For
                                    iteminstance.Duplikate = dc.Reader.Item("Duplikate").ToString
                                Case "INTERNET"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("Internet")) Then Continue For
                                    iteminstance.Internet = dc.Reader.Item("Internet").ToString
                                Case "EMAIL"
                                    If dc.Reader.IsDBNull(dc.Reader.GetOrdinal("EMail")) Then Continue For
                                    iteminstance.EMail = dc.Reader.Item("EMail").ToString
                                Case "TSTAMP"
                                    ' Uses the same NULL rule as the other cases, folded into one
                                    ' If because nothing follows it in this Case.
                                    If Not dc.Reader.IsDBNull(dc.Reader.GetOrdinal("TStamp")) Then iteminstance.TStamp = dc.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Stores on each item the database the row came from.
                    iteminstance.Database = Datenbank
                    ret.Add(iteminstance)
                End While
            End If
        End Using

        Return ret

    End Function

#End Region

#Region " Update "
    '''<summary>
    ''' Speichert Daten in der Datenbank und hängt ggf. an.
    '''</summary>
    ''' <param name="AnlegenWennNeu">True wenn ein Datensatz angelegt werden soll, falls er noch nicht vorhanden ist.</param>
    ''' <param name="Datenbank">Datenbankname aus dem utils-Objekt.([utils].datenbanken.ConnectionString)</param>
    Public Overloads Function Update(ByVal AnlegenWennNeu As Boolean, _
                                     ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Checks whether a row with the current Nummer exists before deciding between INSERT and
        ' UPDATE. With Nummer still -1, this usually finds no row.
        Dim bExistiertBereits As Boolean = altatec.Database.MySql.existsRecord("temptelefonbuch", "Nummer", Me.Nummer, Datenbank)
        Dim m_strSQL As String = String.Empty
        ' Inserts only when no row exists and AnlegenWennNeu is True. A missing row with
        ' AnlegenWennNeu False still takes the UPDATE branch, which then affects no row.
        If Not bExistiertBereits And AnlegenWennNeu Then
            'Einfügen mit AutoIncrement-ID
            If Nummer = -1 Then
                ' Fetches the next key for this table. If Datenbank is Nothing, a fresh default
                ' Database instance provides it, but existsRecord and ExecuteNonQuery still
                ' receive the original Datenbank.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("temptelefonbuch")
            End If
            ' Lists every column except TStamp. Each text value passes through SqlText and is
            ' wrapped in quotes, so a Nothing property is written as '' (VB concatenation treats
            ' Nothing as empty), not as NULL. Only Nummer is written unquoted.
            m_strSQL = "INSERT INTO temptelefonbuch(" _
                     & "Nummer, " _
                     & "Name1, " _
                     & "Name2, " _
                     & "Strasse, " _
                     & "PLZ, " _
                     & "Ort, " _
                     & "Telefon, " _
                     & "Telefax, " _
                     & "Kat, " _
                     & "CompName, " _
                     & "Duplikate, " _
                     & "Internet, " _
                     & "EMail" _
                     & ") VALUES (" _
                     & CStr(Nummer) & ", " _
                     & "'" & SqlText(Name1) & "', " _
                     & "'" & SqlText(Name2) & "', " _
                     & "'" & SqlText(Strasse) & "', " _
                     & "'" & SqlText(PLZ) & "', " _
                     & "'" & SqlText(Ort) & "', " _
                     & "'" & SqlText(Telefon) & "', " _
                     & "'" & SqlText(Telefax) & "', " _
                     & "'" & SqlText(Kat) & "', " _
                     & "'" & SqlText(CompName) & "', " _
                     & "'" & SqlText(Duplikate) & "', " _
                     & "'" & SqlText(Internet) & "', " _
                     & "'" & SqlText(EMail) & "');"
        Else
            ' Writes all columns except TStamp to the row matching the current Nummer. Nummer is
            ' assigned its own value, so a key cannot change through this path.
            m_strSQL = "UPDATE temptelefonbuch SET " _
                     & "Nummer = " & CStr(Nummer) & ", " _
                     & "Name1 = '" & SqlText(Name1) & "', " _
                     & "Name2 = '" & SqlText(Name2) & "', " _
                     & "Strasse = '" & SqlText(Strasse) & "', " _
                     & "PLZ = '" & SqlText(PLZ) & "', " _
                     & "Ort = '" & SqlText(Ort) & "', " _
                     & "Telefon = '" & SqlText(Telefon) & "', " _
                     & "Telefax = '" & SqlText(Telefax) & "', " _
                     & "Kat = '" & SqlText(Kat) & "', " _
                     & "CompName = '" & SqlText(CompName) & "', " _
                     & "Duplikate = '" & SqlText(Duplikate) & "', " _
                     & "Internet = '" & SqlText(Internet) & "', " _
                     & "EMail = '" & SqlText(EMail) & "' WHERE " _
                     & "Nummer = " & CStr(Nummer) & ";"
        End If
        ' Convert.ToBoolean turns a numeric 0 into False and any other number into True. A zero
        ' result from ExecuteNonQuery therefore makes Update return False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(m_strSQL, Datenbank))

    End Function

    ''' <summary>
    ''' Escapes text so it can sit between single quotes in a MySQL statement without an embedded
    ''' quote or backslash ending the literal. Nothing passes through unchanged and becomes '' in
    ''' the concatenation.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        If wert Is Nothing Then Return wert
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

#End Region

#Region " Delete "
    '''<summary>
    '''Löscht den aktuell geladenen Datensatz
    '''</summary>
    ''' <param name="Datenbank">Datenbankname aus dem BerechtigungsObjekt.([utils].datenbanken.ConnectionString)</param>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer alone, without checking first that the row exists. An
        ' object never saved still carries -1 here. The return is converted to Boolean the same
        ' way as in Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM temptelefonbuch WHERE " _
                      & "Nummer = " & CStr(Nummer), Datenbank))
    End Function
#End Region

#End Region


End Class
