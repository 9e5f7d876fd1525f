Imports System.Collections.ObjectModel
Imports altatecClient = altatec.Client.Client
Imports altatec.Database


Partial Public Class s_user
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Deletes every s_user row whose Nummer equals this entity's Nummer. The number is
    ''' concatenated into the statement text, and the result of ExecuteNonQuery goes through
    ''' Convert.ToBoolean. If that result is a row count, one or more deleted rows gives True and
    ''' zero gives False.
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_user WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class

''' <summary>
''' Entity for one row of the s_usergruppen table, which holds Nummer, Gruppe, User and TStamp.
''' Gets_usergruppen builds instances from a query. Update and Delete write one instance back,
''' matched by Nummer. Every property setter raises change notification through the base class.
''' </summary>
Public Class s_usergruppen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1, which Update treats as "no number assigned yet" when it inserts a row.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Spezieller Constructor zum erstellen einer komplett gefüllten Klasse.
    ''' </summary>
    ''' <param name="nummer">Nummer</param>
    ''' <param name="gruppe">Gruppe</param>
    ''' <param name="user">User</param>
    Public Sub New(nummer As Int64, gruppe As String, user As String, tstamp As DateTime)
        ' The constructor writes the backing fields directly, so no NotifyPropertyChanged is
        ' raised while the object is being filled.
        _Nummer = nummer
        _Gruppe = gruppe
        _User = user
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' The -1 start value is the marker Update checks before it draws a new number from ZählerID,
    ''' so a default-constructed entity gets a fresh key on its first insert.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            ' The setter raises the notification on every assignment, even when the value does not
            ' change, because it does no equality check.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _Gruppe As String
    Public Property Gruppe() As String
        Get
            Return _Gruppe
        End Get
        Set(value As String)
            _Gruppe = value
            NotifyPropertyChanged("Gruppe")
        End Set
    End Property

    Private _User As String
    Public Property User() As String
        Get
            Return _User
        End Get
        Set(value As String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
    End Property

    Private _TStamp As DateTime
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    '''Gibt eine Liste mit item s_usergruppen zurück
    ''' </summary>
    Public Function Gets_usergruppen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of s_usergruppen)
        ' Returns a new collection on every call and never reads this instance's own fields, so
        ' any instance (even a blank one) can serve as the caller. The result is empty, not
        ' Nothing, when no row matches.
        Dim Listitem = New ObservableCollection(Of s_usergruppen)
        altatecClient.Init()
        ' sFelder is a comma-separated column list that must not be Nothing, since ToUpper runs on
        ' it. arr holds the upper-cased names with any S_USERGRUPPEN. prefix removed; for example
        ' "s_usergruppen.Nummer, Gruppe" becomes {"NUMMER", " GRUPPE"}, and the spaces are trimmed
        ' later in Select Case.
        Dim aSQL As String = String.Empty
        'arr(x) sollte ohne 's_usergruppen." sein
        Dim arr As String() = Split(sFelder.ToUpper().Replace("S_USERGRUPPEN.", ""), ",")
        'Wenn * dann alles einsetzen...
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                aSQL = "SELECT * FROM s_usergruppen;"
            Else
                aSQL = String.Format("SELECT * FROM s_usergruppen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                aSQL = String.Format("SELECT {0} FROM s_usergruppen;", sFelder)
            Else
                aSQL = String.Format("SELECT {0} FROM s_usergruppen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that is executed: sFelder becomes the column list and
        ' WhereBediengung, a complete SQL condition such as "User = 'x'", is inserted verbatim. In
        ' VB a Nothing string compares equal to String.Empty, so Nothing also yields a query
        ' without WHERE.
        If WhereBediengung = String.Empty Then
            aSQL = String.Format("SELECT {0} FROM s_usergruppen;", sFelder)
        Else
            aSQL = String.Format("SELECT {0} FROM s_usergruppen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and with it the reader, after the loop. Every
        ' item is fully copied out of the reader before that happens.
        Using p As DisposableContainer = altatec.Database.MySql.GetContainer(aSQL, Datenbank)
            ' Without rows the loop is skipped and the empty collection is returned.
            If p.Reader.HasRows Then
                Do While p.Reader.Read
                    ' Each row gets a fresh entity. Columns that were not selected, or that were
                    ' NULL, keep the defaults: Nummer -1, Nothing for the strings and
                    ' DateTime.MinValue for TStamp.
                    Dim newItem As New s_usergruppen
                    ' Only the exact string "*" takes the positional path; " *" or
                    ' "s_usergruppen.*" go through the name lookup below instead.
                    If sFelder = "*" Then
                        ' The "*" path reads by ordinal, so it relies on the table's column order
                        ' being Nummer, Gruppe, User, TStamp at positions 0 to 3.
                        If p.Reader.IsDBNull(0) = False Then
                            newItem.Nummer = p.Reader("Nummer")
                        End If
                        If p.Reader.IsDBNull(1) = False Then
                            newItem.Gruppe = p.Reader("Gruppe").ToString
                        End If
                        If p.Reader.IsDBNull(2) = False Then
                            newItem.User = p.Reader("User").ToString
                        End If
                        If p.Reader.IsDBNull(3) = False Then
                            ' GetDateTime reads the column as a date directly; the NULL test above
                            ' is needed because GetDateTime cannot return a value for NULL.
                            newItem.TStamp = CDate(p.Reader.GetDateTime("TStamp"))
                        End If
                    Else
                        ' Each requested name is matched case-insensitively, because arr was
                        ' upper-cased. A name that fits no Case, such as an expression or an
                        ' alias, is selected in SQL but ignored here.
                        For Each s In arr
                            Select Case s.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result set.
                                    ' Because the name came from sFelder, the column is present
                                    ' whenever the prefix was the only qualifier used.
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("Nummer")) = False Then
                                        newItem.Nummer = p.Reader("Nummer")
                                    End If

                                Case "GRUPPE"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("Gruppe")) = False Then
                                        newItem.Gruppe = p.Reader("Gruppe").ToString
                                    End If

                                Case "USER"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("User")) = False Then
                                        newItem.User = p.Reader("User").ToString
                                    End If

                                Case "TSTAMP"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("TStamp")) = False Then
                                        newItem.TStamp = CDate(p.Reader.GetDateTime("TStamp"))
                                    End If

                            End Select
                        Next
                    End If
                    ' Each loaded item keeps the Database it was read from in the base-class
                    ' Database property.
                    newItem.Database = Datenbank
                    Listitem.Add(newItem)
                Loop
            End If
        End Using


        ' Items appear in the order the reader returned them. No ORDER BY is added, so the order
        ' is whatever the server delivers.
        Return Listitem
    End Function

    ''' <summary>
    ''' Update an DB s_usergruppen
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' Asks existsRecord about the current Nummer before any new number is drawn, so an entity
        ' still at -1 is checked with -1.
        Dim IsNew = altatec.Database.MySql.existsRecord("s_usergruppen", "Nummer", Nummer, Datenbank)
        Dim aSQL As String = String.Empty

        ' An INSERT is built only when existsRecord returned False and AnlegenWennNeu is True.
        ' Every other combination builds an UPDATE, for example existsRecord False with
        ' AnlegenWennNeu False. VB's And evaluates both operands here.
        If IsNew = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' If(Datenbank, New Database()) uses Datenbank and creates a new Database only
                ' when it is Nothing. The number from ZählerID is stored through the setter, so
                ' the entity carries its new key after the call.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_usergruppen")
            End If
            ' Only Nummer, Gruppe and User are written, and TStamp is not part of the statement. A
            ' Nothing string passed through SqlText becomes "" under VB's & operator, so it is
            ' stored as ''.
            aSQL = "INSERT INTO s_usergruppen(Nummer, Gruppe, User) VALUES (" & Nummer & ", '" & SqlText(Gruppe) & "', '" & SqlText(User) & "');"
        Else
            ' Nummer and Me.Nummer are the same property, so SET Nummer rewrites the key with its
            ' own value and the WHERE clause targets the row with that key.
            aSQL = "UPDATE s_usergruppen SET Nummer = " & Nummer & ", Gruppe = '" & SqlText(Gruppe) & "', User = '" & SqlText(User) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' If ExecuteNonQuery returns an affected-row count, Convert.ToBoolean turns 1 into True
        ' and 0 into False. An UPDATE that matches no row therefore reports False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(aSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Prepares a string for a single-quoted SQL literal by passing it through
    ''' MySqlHelper.EscapeString from the MySQL connector, so quote characters inside a value such
    ''' as it's do not end the literal early.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing is passed through unchanged instead of being escaped. The callers concatenate it
        ' with &, which treats Nothing as an empty string.
        If value Is Nothing Then
            Return value
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Delete in DB der Klasse s_usergruppen
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Removes the s_usergruppen rows with this entity's Nummer. An entity that was never saved
        ' still has -1 and matches only a row stored under -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_usergruppen WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class

''' <summary>
''' Entity for the s_userzusatz table: a Nummer, a TStamp and seven SollTel plus seven MaxWV Double
''' values, one for each weekday from Montag to Sonntag. Loading, saving and deleting follow the
''' same pattern as s_usergruppen, keyed on Nummer.
''' </summary>
Public Class s_userzusatz
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1 and all fourteen day values at 0.0, the Double default.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Spezieller Constructor zum erstellen einer komplett gefüllten Klasse.
    ''' </summary>
    ''' <param name="nummer">Nummer</param>
    ''' <param name="tStamp">tStamp</param>
    Public Sub New(nummer As Int64, tstamp As DateTime, solltelmontag As Double, sollteldienstag As Double, solltelmittwoch As Double, sollteldonnerstag As Double, solltelfreitag As Double, solltelsamstag As Double, solltelsonntag As Double, maxwvmontag As Double, maxwvdienstag As Double, maxwvmittwoch As Double, maxwvdonnerstag As Double, maxwvfreitag As Double, maxwvsamstag As Double, maxwvsonntag As Double)
        ' The backing fields are set directly, so building a filled instance raises no change
        ' notifications.
        _Nummer = nummer
        _TStamp = tstamp
        _SollTelMontag = solltelmontag
        _SollTelDienstag = sollteldienstag
        _SollTelMittwoch = solltelmittwoch
        _SollTelDonnerstag = sollteldonnerstag
        _SollTelFreitag = solltelfreitag
        _SollTelSamstag = solltelsamstag
        _SollTelSonntag = solltelsonntag
        _MaxWVMontag = maxwvmontag
        _MaxWVDienstag = maxwvdienstag
        _MaxWVMittwoch = maxwvmittwoch
        _MaxWVDonnerstag = maxwvdonnerstag
        _MaxWVFreitag = maxwvfreitag
        _MaxWVSamstag = maxwvsamstag
        _MaxWVSonntag = maxwvsonntag
    End Sub

    ''' <summary>
    ''' -1 is the start value that Update replaces with a ZählerID number before an INSERT.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Public Property Nummer() As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _TStamp As DateTime
    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    ''' <summary>
    ''' All fourteen day properties share one shape: a Double backing field and a setter that stores
    ''' the value and raises NotifyPropertyChanged with the property's own name.
    ''' </summary>
    Private _SollTelMontag As Double
    Public Property SollTelMontag() As Double
        Get
            Return _SollTelMontag
        End Get
        Set(value As Double)
            _SollTelMontag = value
            NotifyPropertyChanged("SollTelMontag")
        End Set
    End Property

    Private _SollTelDienstag As Double
    Public Property SollTelDienstag() As Double
        Get
            Return _SollTelDienstag
        End Get
        Set(value As Double)
            _SollTelDienstag = value
            NotifyPropertyChanged("SollTelDienstag")
        End Set
    End Property

    Private _SollTelMittwoch As Double
    Public Property SollTelMittwoch() As Double
        Get
            Return _SollTelMittwoch
        End Get
        Set(value As Double)
            _SollTelMittwoch = value
            NotifyPropertyChanged("SollTelMittwoch")
        End Set
    End Property

    Private _SollTelDonnerstag As Double
    Public Property SollTelDonnerstag() As Double
        Get
            Return _SollTelDonnerstag
        End Get
        Set(value As Double)
            _SollTelDonnerstag = value
            NotifyPropertyChanged("SollTelDonnerstag")
        End Set
    End Property

    Private _SollTelFreitag As Double
    Public Property SollTelFreitag() As Double
        Get
            Return _SollTelFreitag
        End Get
        Set(value As Double)
            _SollTelFreitag = value
            NotifyPropertyChanged("SollTelFreitag")
        End Set
    End Property

    Private _SollTelSamstag As Double
    Public Property SollTelSamstag() As Double
        Get
            Return _SollTelSamstag
        End Get
        Set(value As Double)
            _SollTelSamstag = value
            NotifyPropertyChanged("SollTelSamstag")
        End Set
    End Property

    Private _SollTelSonntag As Double
    Public Property SollTelSonntag() As Double
        Get
            Return _SollTelSonntag
        End Get
        Set(value As Double)
            _SollTelSonntag = value
            NotifyPropertyChanged("SollTelSonntag")
        End Set
    End Property

    ''' <summary>
    ''' The MaxWV group from here on mirrors the SollTel group, with one Double per weekday.
    ''' </summary>
    Private _MaxWVMontag As Double
    Public Property MaxWVMontag() As Double
        Get
            Return _MaxWVMontag
        End Get
        Set(value As Double)
            _MaxWVMontag = value
            NotifyPropertyChanged("MaxWVMontag")
        End Set
    End Property

    Private _MaxWVDienstag As Double
    Public Property MaxWVDienstag() As Double
        Get
            Return _MaxWVDienstag
        End Get
        Set(value As Double)
            _MaxWVDienstag = value
            NotifyPropertyChanged("MaxWVDienstag")
        End Set
    End Property

    Private _MaxWVMittwoch As Double
    Public Property MaxWVMittwoch() As Double
        Get
            Return _MaxWVMittwoch
        End Get
        Set(value As Double)
            _MaxWVMittwoch = value
            NotifyPropertyChanged("MaxWVMittwoch")
        End Set
    End Property

    Private _MaxWVDonnerstag As Double
    Public Property MaxWVDonnerstag() As Double
        Get
            Return _MaxWVDonnerstag
        End Get
        Set(value As Double)
            _MaxWVDonnerstag = value
            NotifyPropertyChanged("MaxWVDonnerstag")
        End Set
    End Property

    Private _MaxWVFreitag As Double
    Public Property MaxWVFreitag() As Double
        Get
            Return _MaxWVFreitag
        End Get
        Set(value As Double)
            _MaxWVFreitag = value
            NotifyPropertyChanged("MaxWVFreitag")
        End Set
    End Property

    Private _MaxWVSamstag As Double
    Public Property MaxWVSamstag() As Double
        Get
            Return _MaxWVSamstag
        End Get
        Set(value As Double)
            _MaxWVSamstag = value
            NotifyPropertyChanged("MaxWVSamstag")
        End Set
    End Property

    Private _MaxWVSonntag As Double
    Public Property MaxWVSonntag() As Double
        Get
            Return _MaxWVSonntag
        End Get
        Set(value As Double)
            _MaxWVSonntag = value
            NotifyPropertyChanged("MaxWVSonntag")
        End Set
    End Property

    ''' <summary>
    '''Gibt eine Liste mit item s_userzusatz zurück
    ''' </summary>
    Public Function Gets_userzusatz(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of s_userzusatz)
        ' Works like Gets_usergruppen: it builds a fresh collection from a query on s_userzusatz,
        ' leaves columns that were not selected or were NULL at their defaults, and never returns
        ' Nothing.
        Dim Listitem = New ObservableCollection(Of s_userzusatz)
        altatecClient.Init()
        Dim aSQL As String = String.Empty
        'arr(x) sollte ohne 's_userzusatz." sein
        Dim arr As String() = Split(sFelder.ToUpper().Replace("S_USERZUSATZ.", ""), ",")
        'Wenn * dann alles einsetzen...
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                aSQL = "SELECT * FROM s_userzusatz;"
            Else
                aSQL = String.Format("SELECT * FROM s_userzusatz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                aSQL = String.Format("SELECT {0} FROM s_userzusatz;", sFelder)
            Else
                aSQL = String.Format("SELECT {0} FROM s_userzusatz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            aSQL = String.Format("SELECT {0} FROM s_userzusatz;", sFelder)
        Else
            aSQL = String.Format("SELECT {0} FROM s_userzusatz WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The container owns the reader for the loop and is disposed once all rows are copied.
        Using p As DisposableContainer = altatec.Database.MySql.GetContainer(aSQL, Datenbank)
            If p.Reader.HasRows Then
                Do While p.Reader.Read
                    Dim newItem As New s_userzusatz
                    ' The exact "*" selection is read by position, which assumes the sixteen
                    ' columns come in the order Nummer, TStamp, the seven SollTel days, then the
                    ' seven MaxWV days, at ordinals 0 to 15.
                    If sFelder = "*" Then
                        ' The reader values are assigned to Double and Int64 properties through
                        ' implicit conversion, so a column type that cannot convert throws at that
                        ' assignment.
                        If p.Reader.IsDBNull(0) = False Then
                            newItem.Nummer = p.Reader("Nummer")
                        End If
                        If p.Reader.IsDBNull(1) = False Then
                            newItem.TStamp = CDate(p.Reader.GetDateTime("TStamp"))
                        End If
                        If p.Reader.IsDBNull(2) = False Then
                            newItem.SollTelMontag = p.Reader("SollTelMontag")
                        End If
                        If p.Reader.IsDBNull(3) = False Then
                            newItem.SollTelDienstag = p.Reader("SollTelDienstag")
                        End If
                        If p.Reader.IsDBNull(4) = False Then
                            newItem.SollTelMittwoch = p.Reader("SollTelMittwoch")
                        End If
                        If p.Reader.IsDBNull(5) = False Then
                            newItem.SollTelDonnerstag = p.Reader("SollTelDonnerstag")
                        End If
                        If p.Reader.IsDBNull(6) = False Then
                            newItem.SollTelFreitag = p.Reader("SollTelFreitag")
                        End If
                        If p.Reader.IsDBNull(7) = False Then
                            newItem.SollTelSamstag = p.Reader("SollTelSamstag")
                        End If
                        If p.Reader.IsDBNull(8) = False Then
                            newItem.SollTelSonntag = p.Reader("SollTelSonntag")
                        End If
                        If p.Reader.IsDBNull(9) = False Then
                            newItem.MaxWVMontag = p.Reader("MaxWVMontag")
                        End If
                        If p.Reader.IsDBNull(10) = False Then
                            newItem.MaxWVDienstag = p.Reader("MaxWVDienstag")
                        End If
                        If p.Reader.IsDBNull(11) = False Then
                            newItem.MaxWVMittwoch = p.Reader("MaxWVMittwoch")
                        End If
                        If p.Reader.IsDBNull(12) = False Then
                            newItem.MaxWVDonnerstag = p.Reader("MaxWVDonnerstag")
                        End If
                        If p.Reader.IsDBNull(13) = False Then
                            newItem.MaxWVFreitag = p.Reader("MaxWVFreitag")
                        End If
                        If p.Reader.IsDBNull(14) = False Then
                            newItem.MaxWVSamstag = p.Reader("MaxWVSamstag")
                        End If
                        If p.Reader.IsDBNull(15) = False Then
                            newItem.MaxWVSonntag = p.Reader("MaxWVSonntag")
                        End If
                    Else
                        ' Named selection: each trimmed, upper-cased entry of arr is matched
                        ' against the sixteen known column names, and unmatched entries are
                        ' skipped without error.
                        For Each s In arr
                            Select Case s.Trim
                                Case "NUMMER"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("Nummer")) = False Then
                                        newItem.Nummer = p.Reader("Nummer")
                                    End If

                                Case "TSTAMP"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("TStamp")) = False Then
                                        newItem.TStamp = CDate(p.Reader.GetDateTime("TStamp"))
                                    End If

                                Case "SOLLTELMONTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelMontag")) = False Then
                                        newItem.SollTelMontag = p.Reader("SollTelMontag")
                                    End If

                                Case "SOLLTELDIENSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelDienstag")) = False Then
                                        newItem.SollTelDienstag = p.Reader("SollTelDienstag")
                                    End If

                                Case "SOLLTELMITTWOCH"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelMittwoch")) = False Then
                                        newItem.SollTelMittwoch = p.Reader("SollTelMittwoch")
                                    End If

                                Case "SOLLTELDONNERSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelDonnerstag")) = False Then
                                        newItem.SollTelDonnerstag = p.Reader("SollTelDonnerstag")
                                    End If

                                Case "SOLLTELFREITAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelFreitag")) = False Then
                                        newItem.SollTelFreitag = p.Reader("SollTelFreitag")
                                    End If

                                Case "SOLLTELSAMSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelSamstag")) = False Then
                                        newItem.SollTelSamstag = p.Reader("SollTelSamstag")
                                    End If

                                Case "SOLLTELSONNTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("SollTelSonntag")) = False Then
                                        newItem.SollTelSonntag = p.Reader("SollTelSonntag")
                                    End If

                                Case "MAXWVMONTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVMontag")) = False Then
                                        newItem.MaxWVMontag = p.Reader("MaxWVMontag")
                                    End If

                                Case "MAXWVDIENSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVDienstag")) = False Then
                                        newItem.MaxWVDienstag = p.Reader("MaxWVDienstag")
                                    End If

                                Case "MAXWVMITTWOCH"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVMittwoch")) = False Then
                                        newItem.MaxWVMittwoch = p.Reader("MaxWVMittwoch")
                                    End If

                                Case "MAXWVDONNERSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVDonnerstag")) = False Then
                                        newItem.MaxWVDonnerstag = p.Reader("MaxWVDonnerstag")
                                    End If

                                Case "MAXWVFREITAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVFreitag")) = False Then
                                        newItem.MaxWVFreitag = p.Reader("MaxWVFreitag")
                                    End If

                                Case "MAXWVSAMSTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVSamstag")) = False Then
                                        newItem.MaxWVSamstag = p.Reader("MaxWVSamstag")
                                    End If

                                Case "MAXWVSONNTAG"
                                    If p.Reader.IsDBNull(p.Reader.GetOrdinal("MaxWVSonntag")) = False Then
                                        newItem.MaxWVSonntag = p.Reader("MaxWVSonntag")
                                    End If

                            End Select
                        Next
                    End If
                    ' Each item keeps the Database it came from, the same way s_usergruppen items
                    ' do.
                    newItem.Database = Datenbank
                    Listitem.Add(newItem)
                Loop
            End If
        End Using


        Return Listitem
    End Function

    ''' <summary>
    ''' Update an DB s_userzusatz
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' existsRecord is asked about the current Nummer, which is still -1 for an entity that has
        ' never been saved.
        Dim IsNew = altatec.Database.MySql.existsRecord("s_userzusatz", "Nummer", Nummer, Datenbank)
        Dim aSQL As String = String.Empty

        ' Insert is chosen only when existsRecord returned False and AnlegenWennNeu is True; all
        ' other cases produce an UPDATE.
        If IsNew = False And AnlegenWennNeu = True Then
            If Nummer = -1 Then
                ' When Datenbank is Nothing, the counter is read from a newly created Database
                ' object, while the INSERT itself is still run with Datenbank.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("s_userzusatz")
            End If
            ' The INSERT writes Nummer and the fourteen day values, each formatted by SqlZahl.
            ' TStamp is not among the columns.
            aSQL = "INSERT INTO s_userzusatz(Nummer, SollTelMontag, SollTelDienstag, SollTelMittwoch, SollTelDonnerstag, SollTelFreitag, SollTelSamstag, SollTelSonntag, MaxWVMontag, MaxWVDienstag, MaxWVMittwoch, MaxWVDonnerstag, MaxWVFreitag, MaxWVSamstag, MaxWVSonntag) VALUES (" & Nummer & ", " & SqlZahl(SollTelMontag) & ", " & SqlZahl(SollTelDienstag) & ", " & SqlZahl(SollTelMittwoch) & ", " & SqlZahl(SollTelDonnerstag) & ", " & SqlZahl(SollTelFreitag) & ", " & SqlZahl(SollTelSamstag) & ", " & SqlZahl(SollTelSonntag) & ", " & SqlZahl(MaxWVMontag) & ", " & SqlZahl(MaxWVDienstag) & ", " & SqlZahl(MaxWVMittwoch) & ", " & SqlZahl(MaxWVDonnerstag) & ", " & SqlZahl(MaxWVFreitag) & ", " & SqlZahl(MaxWVSamstag) & ", " & SqlZahl(MaxWVSonntag) & ");"
        Else
            ' SET Nummer uses the same value as the WHERE clause, so the key stays as it is and
            ' the fourteen day values are overwritten with the entity's current values.
            aSQL = "UPDATE s_userzusatz SET Nummer = " & Nummer & ", SollTelMontag = " & SqlZahl(SollTelMontag) & ", SollTelDienstag = " & SqlZahl(SollTelDienstag) & ", SollTelMittwoch = " & SqlZahl(SollTelMittwoch) & ", SollTelDonnerstag = " & SqlZahl(SollTelDonnerstag) & ", SollTelFreitag = " & SqlZahl(SollTelFreitag) & ", SollTelSamstag = " & SqlZahl(SollTelSamstag) & ", SollTelSonntag = " & SqlZahl(SollTelSonntag) & ", MaxWVMontag = " & SqlZahl(MaxWVMontag) & ", MaxWVDienstag = " & SqlZahl(MaxWVDienstag) & ", MaxWVMittwoch = " & SqlZahl(MaxWVMittwoch) & ", MaxWVDonnerstag = " & SqlZahl(MaxWVDonnerstag) & ", MaxWVFreitag = " & SqlZahl(MaxWVFreitag) & ", MaxWVSamstag = " & SqlZahl(MaxWVSamstag) & ", MaxWVSonntag = " & SqlZahl(MaxWVSonntag) & " WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' If ExecuteNonQuery returns an affected-row count, Convert.ToBoolean reports True for any
        ' non-zero count and False when nothing changed.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(aSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Delete in DB der Klasse s_userzusatz
    ''' </summary>
    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer only, so it has effect only after the entity holds the key of a stored
        ' row.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_userzusatz WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
