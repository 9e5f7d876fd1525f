Imports altatec.Database
Imports MySql.Data.MySqlClient
Imports System.Collections.ObjectModel
''' <summary>
''' Holds one row of table artikelsetemp as a bindable entity: each property setter stores its value
''' and then raises NotifyPropertyChanged with the property's own name. The Funktionen region reads
''' lists of such objects, writes one object back by its Nummer, or deletes it. Nummer starts at -1,
''' and Update treats that as "no key yet" and draws a new value before an INSERT. Every object
''' produced by the loader is given the Database it was read from.
''' </summary>
Public Class artikelsetemp
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Used by Getartikelsetemp for each row. All fields keep their defaults, so Nummer stays -1,
    ''' strings stay Nothing and numbers stay 0 until the reader fills the requested columns.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies all 22 values straight into the backing fields and bypasses the setters, so no
    ''' NotifyPropertyChanged is raised during construction. Passing nummer -1 keeps the object
    ''' marked as unsaved, so Update will draw a new key for it.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal id As Long, ByVal lang As Long, ByVal model As String, ByVal name As String, ByVal description As String, ByVal catid As String, ByVal price As String, ByVal tax As String, ByVal qty As String, ByVal status As String, ByVal manufacturer As Long, ByVal available As String, ByVal image As String, ByVal weight As String, ByVal url As String, ByVal bimage As String, ByVal options_id As String, ByVal options_values_id As String, ByVal options_values_price As String, ByVal stamm_options As String, ByVal tstamp As Date)
        _Nummer = nummer
        _ID = id
        _Lang = lang
        _Model = model
        _Name = name
        _Description = description
        _CatID = catid
        _Price = price
        _Tax = tax
        _Qty = qty
        _Status = status
        _Manufacturer = manufacturer
        _Available = available
        _Image = image
        _Weight = weight
        _Url = url
        _BImage = bimage
        _Options_ID = options_id
        _Options_Values_ID = options_values_id
        _Options_Values_Price = options_values_price
        _Stamm_Options = stamm_options
        _TStamp = tstamp
    End Sub

#Region "Eigenschaften"
    ''' <summary>
    ''' Nummer is the key used in every WHERE clause of Update and Delete. The initial value -1 is
    ''' the sentinel for "no key yet", and Update replaces it from the table counter before
    ''' inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(Value As Long)
            ' Every setter in this region assigns first and notifies second, so a listener reading
            ' the property inside its change handler already sees the new value. The notification
            ' carries the name as a string literal, so renaming a property means changing that
            ' string too.
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' ID and Lang are plain numbers that Update writes unquoted. They default to 0, not -1, so
    ''' only Nummer marks an unsaved record.
    ''' </summary>
    Private _ID As Long
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(Value As Long)
            _ID = Value
            NotifyPropertyChanged("ID")
        End Set
    End Property

    Private _Lang As Long
    Public Property Lang() As Long
        Get
            Return _Lang
        End Get
        Set(Value As Long)
            _Lang = Value
            NotifyPropertyChanged("Lang")
        End Set
    End Property

    Private _Model As String
    Public Property Model() As String
        Get
            Return _Model
        End Get
        Set(Value As String)
            _Model = Value
            NotifyPropertyChanged("Model")
        End Set
    End Property

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(Value As String)
            _Name = Value
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(Value As String)
            _Description = Value
            NotifyPropertyChanged("Description")
        End Set
    End Property

    Private _CatID As String
    Public Property CatID() As String
        Get
            Return _CatID
        End Get
        Set(Value As String)
            _CatID = Value
            NotifyPropertyChanged("CatID")
        End Set
    End Property

    ''' <summary>
    ''' Price is kept as text, not as a number. The loader fills it through ToString, so the
    ''' database's own formatting is kept, and Update writes it back quoted and escaped.
    ''' </summary>
    Private _Price As String
    Public Property Price() As String
        Get
            Return _Price
        End Get
        Set(Value As String)
            _Price = Value
            NotifyPropertyChanged("Price")
        End Set
    End Property

    Private _Tax As String
    Public Property Tax() As String
        Get
            Return _Tax
        End Get
        Set(Value As String)
            _Tax = Value
            NotifyPropertyChanged("Tax")
        End Set
    End Property

    ''' <summary>
    ''' Qty, like Price and Tax, is stored as a string, so any arithmetic on it needs an explicit
    ''' conversion by the caller.
    ''' </summary>
    Private _Qty As String
    Public Property Qty() As String
        Get
            Return _Qty
        End Get
        Set(Value As String)
            _Qty = Value
            NotifyPropertyChanged("Qty")
        End Set
    End Property

    Private _Status As String
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(Value As String)
            _Status = Value
            NotifyPropertyChanged("Status")
        End Set
    End Property

    ''' <summary>
    ''' Manufacturer is numeric like ID and Lang and is written unquoted by Update. The other
    ''' text-like fields around it are quoted.
    ''' </summary>
    Private _Manufacturer As Long
    Public Property Manufacturer() As Long
        Get
            Return _Manufacturer
        End Get
        Set(Value As Long)
            _Manufacturer = Value
            NotifyPropertyChanged("Manufacturer")
        End Set
    End Property

    Private _Available As String
    Public Property Available() As String
        Get
            Return _Available
        End Get
        Set(Value As String)
            _Available = Value
            NotifyPropertyChanged("Available")
        End Set
    End Property

    Private _Image As String
    Public Property Image() As String
        Get
            Return _Image
        End Get
        Set(Value As String)
            _Image = Value
            NotifyPropertyChanged("Image")
        End Set
    End Property

    Private _Weight As String
    Public Property Weight() As String
        Get
            Return _Weight
        End Get
        Set(Value As String)
            _Weight = Value
            NotifyPropertyChanged("Weight")
        End Set
    End Property

    Private _Url As String
    Public Property Url() As String
        Get
            Return _Url
        End Get
        Set(Value As String)
            _Url = Value
            NotifyPropertyChanged("Url")
        End Set
    End Property

    Private _BImage As String
    Public Property BImage() As String
        Get
            Return _BImage
        End Get
        Set(Value As String)
            _BImage = Value
            NotifyPropertyChanged("BImage")
        End Set
    End Property

    ''' <summary>
    ''' The option fields are held as free text. This class neither splits nor validates them; it
    ''' only copies and escapes them.
    ''' </summary>
    Private _Options_ID As String
    Public Property Options_ID() As String
        Get
            Return _Options_ID
        End Get
        Set(Value As String)
            _Options_ID = Value
            NotifyPropertyChanged("Options_ID")
        End Set
    End Property

    Private _Options_Values_ID As String
    Public Property Options_Values_ID() As String
        Get
            Return _Options_Values_ID
        End Get
        Set(Value As String)
            _Options_Values_ID = Value
            NotifyPropertyChanged("Options_Values_ID")
        End Set
    End Property

    Private _Options_Values_Price As String
    Public Property Options_Values_Price() As String
        Get
            Return _Options_Values_Price
        End Get
        Set(Value As String)
            _Options_Values_Price = Value
            NotifyPropertyChanged("Options_Values_Price")
        End Set
    End Property

    Private _Stamm_Options As String
    Public Property Stamm_Options() As String
        Get
            Return _Stamm_Options
        End Get
        Set(Value As String)
            _Stamm_Options = Value
            NotifyPropertyChanged("Stamm_Options")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is filled by the loader, but it appears in neither the INSERT column list nor the
    ''' UPDATE SET list. A value set here therefore does not reach the table through Update.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(Value As Date)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Funktion erstellt eine Liste vom Typ artikelsetemp
    ''' </summary>
    ''' <param name="sFelder">String oder * eintragen</param>
    Public Function Getartikelsetemp(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of artikelsetemp)

        ' Builds a SELECT from the field list and the condition, runs it against Datenbank, and
        ' turns each returned row into a new artikelsetemp. sFelder is a comma-separated list such
        ' as "Nummer, Name" or "*". WhereBediengung goes verbatim after WHERE, so it must already
        ' be valid SQL, and String.Empty means no filter. A query with no rows yields an empty
        ' collection, not Nothing.
        Dim List As New ObservableCollection(Of artikelsetemp) 'Liste erstellen
        altatecClient.Init(Nothing) 'Verbindung zum Server herstellen
        Dim _Sql As String = String.Empty 'SQL String initialisieren

        'Array der Felder erstellen
        Dim aFelder() As String = Split(sFelder.ToUpper.Replace("ARTIKELSETEMP.", ""), ",")

        If sFelder = "*" Then 'Wenn alle Felder abgefragt werden sollen
            If WhereBediengung = String.Empty Then 'keine Bedinung definiert
                _Sql = "SELECT * FROM artikelsetemp;"
            Else 'Bedienung definiert
                _Sql = String.Format("SELECT * FROM artikelsetemp WHERE {0}; ", WhereBediengung)
            End If
        Else 'Bestimmte Felder abgefragt
            If WhereBediengung = String.Empty Then 'keine Bedinung definiert
                _Sql = String.Format("SELECT {0} FROM artikelsetemp;", sFelder)
            Else 'Bedienung definiert
                _Sql = String.Format("SELECT {0} FROM artikelsetemp WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' sFelder and WhereBediengung are inserted as given, not in the upper-cased,
        ' prefix-stripped form held in aFelder. For example, sFelder "*" and WhereBediengung "ID =
        ' 5" give "SELECT * FROM artikelsetemp WHERE ID = 5; ".
        If WhereBediengung = String.Empty Then 'keine Bedinung definiert
            _Sql = String.Format("SELECT {0} FROM artikelsetemp;", sFelder)
        Else 'Bedienung definiert
            _Sql = String.Format("SELECT {0} FROM artikelsetemp WHERE {1}; ", sFelder, WhereBediengung)
        End If

        'Verbindung zur DB holen
        Using conn As DisposableContainer = altatec.Database.MySql.GetContainer(_Sql, Datenbank)
            ' Dispose of the container runs at End Using even when a conversion below throws. With
            ' no rows, the loop is skipped and the empty list is returned.
            If conn.Reader.HasRows Then
                While conn.Reader.Read

                    Dim tp As New artikelsetemp 'Neues Objekt erzeugen
                    'Werte einsetzen, wenn alle Felder abgefragt werde
                    If sFelder = "*" Then
                        ' For "*", NULL is tested by column position 0 to 21 while values are read
                        ' by name. This relies on the table's column order matching the order
                        ' listed here. A NULL column leaves the property at its default, for
                        ' example Nummer -1 or a string Nothing. Long properties take the raw
                        ' value through implicit conversion, so a value that cannot convert to a
                        ' number throws and ends the load.
                        If Not conn.Reader.IsDBNull(0) Then tp.Nummer = conn.Reader("Nummer")
                        If Not conn.Reader.IsDBNull(1) Then tp.ID = conn.Reader("ID")
                        If Not conn.Reader.IsDBNull(2) Then tp.Lang = conn.Reader("Lang")
                        If Not conn.Reader.IsDBNull(3) Then tp.Model = conn.Reader("Model").ToString
                        If Not conn.Reader.IsDBNull(4) Then tp.Name = conn.Reader("Name").ToString
                        If Not conn.Reader.IsDBNull(5) Then tp.Description = conn.Reader("Description").ToString
                        If Not conn.Reader.IsDBNull(6) Then tp.CatID = conn.Reader("CatID").ToString
                        If Not conn.Reader.IsDBNull(7) Then tp.Price = conn.Reader("Price").ToString
                        If Not conn.Reader.IsDBNull(8) Then tp.Tax = conn.Reader("Tax").ToString
                        If Not conn.Reader.IsDBNull(9) Then tp.Qty = conn.Reader("Qty").ToString
                        If Not conn.Reader.IsDBNull(10) Then tp.Status = conn.Reader("Status").ToString
                        If Not conn.Reader.IsDBNull(11) Then tp.Manufacturer = conn.Reader("Manufacturer")
                        If Not conn.Reader.IsDBNull(12) Then tp.Available = conn.Reader("Available").ToString
                        If Not conn.Reader.IsDBNull(13) Then tp.Image = conn.Reader("Image").ToString
                        If Not conn.Reader.IsDBNull(14) Then tp.Weight = conn.Reader("Weight").ToString
                        If Not conn.Reader.IsDBNull(15) Then tp.Url = conn.Reader("Url").ToString
                        If Not conn.Reader.IsDBNull(16) Then tp.BImage = conn.Reader("BImage").ToString
                        If Not conn.Reader.IsDBNull(17) Then tp.Options_ID = conn.Reader("Options_ID").ToString
                        If Not conn.Reader.IsDBNull(18) Then tp.Options_Values_ID = conn.Reader("Options_Values_ID").ToString
                        If Not conn.Reader.IsDBNull(19) Then tp.Options_Values_Price = conn.Reader("Options_Values_Price").ToString
                        If Not conn.Reader.IsDBNull(20) Then tp.Stamm_Options = conn.Reader("Stamm_Options").ToString
                        ' TStamp is the only column read with a typed getter instead of the
                        ' indexer plus ToString or implicit conversion.
                        If Not conn.Reader.IsDBNull(21) Then tp.TStamp = conn.Reader.GetDateTime("TStamp")
                        'Sonst die übergebene Felder eintragen
                    Else
                        ' aFelder holds the requested names in upper case with any
                        ' "ARTIKELSETEMP." prefix removed. For example, "artikelsetemp.Name,
                        ' Price" becomes "NAME" and " PRICE", and Trim below removes the leading
                        ' space so the Case matches. A name matching no Case, such as an
                        ' expression or an alias, is skipped, so that column is not copied into
                        ' the object.
                        For Each Feld As String In aFelder
                            Select Case Feld.Trim
                                Case "NUMMER" 'Nummer
                                    ' In this branch the ordinal is looked up by name, so the
                                    ' order of names in sFelder does not matter, unlike the
                                    ' position-based NULL test of the "*" branch.
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Nummer")) Then tp.Nummer = conn.Reader("Nummer")
                                Case "ID" 'ID
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("ID")) Then tp.ID = conn.Reader("ID")
                                Case "LANG" 'Lang
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Lang")) Then tp.Lang = conn.Reader("Lang")
                                Case "MODEL" 'Model
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Model")) Then tp.Model = conn.Reader("Model").ToString
                                Case "NAME" 'Name
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Name")) Then tp.Name = conn.Reader("Name").ToString
                                Case "DESCRIPTION" 'Description
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Description")) Then tp.Description = conn.Reader("Description").ToString
                                Case "CATID" 'CatID
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("CatID")) Then tp.CatID = conn.Reader("CatID").ToString
                                Case "PRICE" 'Price
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Price")) Then tp.Price = conn.Reader("Price").ToString
                                Case "TAX" 'Tax
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Tax")) Then tp.Tax = conn.Reader("Tax").ToString
                                Case "QTY" 'Qty
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Qty")) Then tp.Qty = conn.Reader("Qty").ToString
                                Case "STATUS" 'Status
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Status")) Then tp.Status = conn.Reader("Status").ToString
                                Case "MANUFACTURER" 'Manufacturer
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Manufacturer")) Then tp.Manufacturer = conn.Reader("Manufacturer")
                                Case "AVAILABLE" 'Available
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Available")) Then tp.Available = conn.Reader("Available").ToString
                                Case "IMAGE" 'Image
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Image")) Then tp.Image = conn.Reader("Image").ToString
                                Case "WEIGHT" 'Weight
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Weight")) Then tp.Weight = conn.Reader("Weight").ToString
                                Case "URL" 'Url
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Url")) Then tp.Url = conn.Reader("Url").ToString
                                Case "BIMAGE" 'BImage
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("BImage")) Then tp.BImage = conn.Reader("BImage").ToString
                                Case "OPTIONS_ID" 'Options_ID
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Options_ID")) Then tp.Options_ID = conn.Reader("Options_ID").ToString
                                Case "OPTIONS_VALUES_ID" 'Options_Values_ID
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Options_Values_ID")) Then tp.Options_Values_ID = conn.Reader("Options_Values_ID").ToString
                                Case "OPTIONS_VALUES_PRICE" 'Options_Values_Price
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Options_Values_Price")) Then tp.Options_Values_Price = conn.Reader("Options_Values_Price").ToString
                                Case "STAMM_OPTIONS" 'Stamm_Options
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Stamm_Options")) Then tp.Stamm_Options = conn.Reader("Stamm_Options").ToString
                                Case "TSTAMP" 'TStamp
                                    If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("TStamp")) Then tp.TStamp = conn.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Every object in the list gets the same Datenbank that was passed in,
                    ' whichever fields were requested. This is set after the fields, once per row.
                    tp.Database = Datenbank
                    List.Add(tp) 'In Liste eintragen


                End While

            End If
        End Using
        ' A new collection is built on every call, and no object is cached or shared between
        ' calls. Changes to the returned objects reach the table only through Update.
        Return List 'Liste zurückgeben

    End Function
    ''' <summary>
    ''' Diese Funktion kann zum INSERT und UPDATE von artikelsetemp verwendet werden.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bei True, wird ein DS gleich angelegt wenn es noch nicht existiert.</param>
    ''' <returns>Bei erfolgreichen Einfügen oder Update wird True zurückgegeben.</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Existence is checked by Nummer before choosing between INSERT and UPDATE. A row is
        ' inserted only when no record with this Nummer exists and AnlegenWennNeu is True. In
        ' every other case an UPDATE keyed on Nummer is sent. With AnlegenWennNeu False and Nummer
        ' 7 absent, that UPDATE matches no row.
        Dim _Existiert As Boolean = altatec.Database.MySql.existsRecord("artikelsetemp", "Nummer", Me.Nummer, Datenbank)
        Dim _sql As String = String.Empty
        If Not _Existiert And AnlegenWennNeu Then
            '//Neuen Primärschlüssel ziehen
            If Nummer = -1 Then
                ' A Nummer of -1 is replaced by the value ZählerID returns for this table. When
                ' Datenbank is Nothing, a newly created default Database supplies that counter
                ' instead. The property setter is used, so a change notification for Nummer is
                ' raised. The existence check above ran with the old value -1.
                Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("artikelsetemp")
            End If
            ' Nummer, ID, Lang and Manufacturer are concatenated unquoted. Every text field is
            ' wrapped in single quotes after SqlText escaping. For example, a Model of A'B goes
            ' through MySqlHelper.EscapeString, which puts a backslash before the quote so it
            ' stays inside the literal. A Nothing string is written as '' rather than NULL. TStamp
            ' is not listed, so the column gets whatever the table supplies for it.
            _sql = "INSERT INTO artikelsetemp(Nummer, ID, Lang, Model, Name, Description, CatID, Price, Tax, Qty, Status, Manufacturer, Available, Image, Weight, Url, BImage, Options_ID, Options_Values_ID, Options_Values_Price, Stamm_Options) " & _
                                 "VALUES (" & _
                                 Nummer & ", " & _
                                 ID & ", " & _
                                 Lang & ", '" & _
                                 SqlText(Model) & "', '" & _
                                 SqlText(Name) & "', '" & _
                                 SqlText(Description) & "', '" & _
                                 SqlText(CatID) & "', '" & _
                                 SqlText(Price) & "', '" & _
                                 SqlText(Tax) & "', '" & _
                                 SqlText(Qty) & "', '" & _
                                 SqlText(Status) & "', " & _
                                 Manufacturer & ", '" & _
                                 SqlText(Available) & "', '" & _
                                 SqlText(Image) & "', '" & _
                                 SqlText(Weight) & "', '" & _
                                 SqlText(Url) & "', '" & _
                                 SqlText(BImage) & "', '" & _
                                 SqlText(Options_ID) & "', '" & _
                                 SqlText(Options_Values_ID) & "', '" & _
                                 SqlText(Options_Values_Price) & "', '" & _
                                 SqlText(Stamm_Options) & "');"
        Else
            ' The SET list rewrites every column except TStamp, including Nummer with its own
            ' current value. The row is chosen by that same Nummer. If Nummer is still -1 here,
            ' because AnlegenWennNeu was False, the statement targets a row whose key is -1.
            _sql = "UPDATE artikelsetemp SET " & _
                                 "Nummer = " & Nummer & "" & _
                                 ", ID = " & ID & "" & _
                                 ", Lang = " & Lang & "" & _
                                 ", Model = '" & SqlText(Model) & "'" & _
                                 ", Name = '" & SqlText(Name) & "'" & _
                                 ", Description = '" & SqlText(Description) & "'" & _
                                 ", CatID = '" & SqlText(CatID) & "'" & _
                                 ", Price = '" & SqlText(Price) & "'" & _
                                 ", Tax = '" & SqlText(Tax) & "'" & _
                                 ", Qty = '" & SqlText(Qty) & "'" & _
                                 ", Status = '" & SqlText(Status) & "'" & _
                                 ", Manufacturer = " & Manufacturer & "" & _
                                 ", Available = '" & SqlText(Available) & "'" & _
                                 ", Image = '" & SqlText(Image) & "'" & _
                                 ", Weight = '" & SqlText(Weight) & "'" & _
                                 ", Url = '" & SqlText(Url) & "'" & _
                                 ", BImage = '" & SqlText(BImage) & "'" & _
                                 ", Options_ID = '" & SqlText(Options_ID) & "'" & _
                                 ", Options_Values_ID = '" & SqlText(Options_Values_ID) & "'" & _
                                 ", Options_Values_Price = '" & SqlText(Options_Values_Price) & "'" & _
                                 ", Stamm_Options = '" & SqlText(Stamm_Options) & "' " & _
                                 "WHERE Nummer = " & Nummer & ";"
        End If

        ' The result of ExecuteNonQuery is returned unchanged. Nothing in this class retries,
        ' rolls back or resets Nummer when the statement fails.
        Return altatec.Database.MySql.ExecuteNonQuery(_sql, Datenbank)
    End Function

    ''' <summary>
    ''' Diese Funktion löscht einen DS aus Tabelle artikelsetemp.
    ''' </summary>
    ''' <returns>Bei erfolgreichen Löschen wird True zurückgegeben.</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by Nummer alone and ignores the other properties. The object itself is not
        ' changed, so a later Update with AnlegenWennNeu True would insert it again under the same
        ' Nummer. Convert.ToBoolean turns the execution result into True or False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelsetemp WHERE Nummer = " & Nummer, Datenbank))
    End Function

    ''' <summary>
    ''' Prepares text for use inside single quotes in the statements above. Nothing becomes an empty
    ''' string, so unset string properties are stored as '' instead of NULL. Any other value is
    ''' escaped by MySqlHelper.EscapeString.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return MySqlHelper.EscapeString(value)
    End Function
#End Region

End Class
