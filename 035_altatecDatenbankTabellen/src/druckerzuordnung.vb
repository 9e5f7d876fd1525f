Imports MySql.Data.MySqlClient

''' <summary>
''' Maps one row of the druckerzuordnung table to an observable entity: the field values are exposed
''' as change-notifying properties, Getdruckerzuordnung builds entities from a query, and Update and
''' Delete write one entity back by its Nummer.
''' </summary>
Public Class druckerzuordnung
    Inherits MVVM.EntitieBase
    ''' <summary>
    ''' -1 marks an entity that has no number yet; Update replaces it with a new counter value from
    ''' ZählerID before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _ReportName As String
    Private _DruckerName As String
    Private _DruckerNameLang As String
    Private _Computername As String
    Private _AnzahlSeiten As Long
    Private _Druckvorschau As Long
    Private _Left As Integer
    Private _Top As Integer
    Private _Bottom As Integer
    Private _Right As Integer
    Private _Mandant As String
    Private _TStamp As Date
    Private _LST As Integer

    ''' <summary>
    ''' Used by Getdruckerzuordnung for each row read; properties are then filled one by one, and
    ''' any column that is NULL or not selected keeps its field default.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so unlike the property setters it raises no change
    ''' notifications.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal reportname As String, ByVal druckername As String, ByVal druckernamelang As String, ByVal computername As String, ByVal anzahlseiten As Long, ByVal druckvorschau As Long, ByVal left As Integer, ByVal top As Integer, ByVal bottom As Integer, ByVal right As Integer, ByVal mandant As String, ByVal tstamp As Date, ByVal lst As Integer)
        _Nummer = nummer
        _ReportName = reportname
        _DruckerName = druckername
        _DruckerNameLang = druckernamelang
        _Computername = computername
        _AnzahlSeiten = anzahlseiten
        _Druckvorschau = druckvorschau
        _Left = left
        _Top = top
        _Bottom = bottom
        _Right = right
        _Mandant = mandant
        _TStamp = tstamp
        _LST = lst
    End Sub


    ''' <summary>
    ''' Each setter stores the value and then raises NotifyPropertyChanged with the property's own
    ''' name. The string must match the property name exactly, or bound views will not refresh. The
    ''' same pattern repeats for every property below.
    ''' </summary>
    Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Property ReportName() As String
        Get
            Return _ReportName
        End Get
        Set(ByVal value As String)
            _ReportName = value
            NotifyPropertyChanged("ReportName")
        End Set
    End Property

    Property DruckerName() As String
        Get
            Return _DruckerName
        End Get
        Set(ByVal value As String)
            _DruckerName = value
            NotifyPropertyChanged("DruckerName")
        End Set
    End Property

    Property DruckerNameLang() As String
        Get
            Return _DruckerNameLang
        End Get
        Set(ByVal value As String)
            _DruckerNameLang = value
            NotifyPropertyChanged("DruckerNameLang")
        End Set
    End Property

    Property Computername() As String
        Get
            Return _Computername
        End Get
        Set(ByVal value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    Property AnzahlSeiten() As Long
        Get
            Return _AnzahlSeiten
        End Get
        Set(ByVal value As Long)
            _AnzahlSeiten = value
            NotifyPropertyChanged("AnzahlSeiten")
        End Set
    End Property

    Property Druckvorschau() As Long
        Get
            Return _Druckvorschau
        End Get
        Set(ByVal value As Long)
            _Druckvorschau = value
            NotifyPropertyChanged("Druckvorschau")
        End Set
    End Property

    Property Left() As Integer
        Get
            Return _Left
        End Get
        Set(ByVal value As Integer)
            _Left = value
            NotifyPropertyChanged("Left")
        End Set
    End Property

    Property Top() As Integer
        Get
            Return _Top
        End Get
        Set(ByVal value As Integer)
            _Top = value
            NotifyPropertyChanged("Top")
        End Set
    End Property

    Property Bottom() As Integer
        Get
            Return _Bottom
        End Get
        Set(ByVal value As Integer)
            _Bottom = value
            NotifyPropertyChanged("Bottom")
        End Set
    End Property

    Property Right() As Integer
        Get
            Return _Right
        End Get
        Set(ByVal value As Integer)
            _Right = value
            NotifyPropertyChanged("Right")
        End Set
    End Property

    Property Mandant() As String
        Get
            Return _Mandant
        End Get
        Set(ByVal value As String)
            _Mandant = value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property

    Property TStamp() As Date
        Get
            Return _TStamp
        End Get
        Set(ByVal value As Date)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Property LST() As Integer
        Get
            Return _LST
        End Get
        Set(ByVal value As Integer)
            _LST = value
            NotifyPropertyChanged("LST")
        End Set
    End Property

    ''' <summary>
    ''' Instance method that builds and returns a new collection rather than filling this object.
    ''' sFelder is either "*" or a comma-separated column list. WhereBediengung is inserted verbatim
    ''' after WHERE, so it must be valid SQL for this table. An empty result yields an empty
    ''' collection, never Nothing.
    ''' </summary>
    Public Function Getdruckerzuordnung(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of druckerzuordnung)
        Dim returnObservableCollection As New ObjectModel.ObservableCollection(Of druckerzuordnung)
        altatecClient.Init(Nothing)

        Dim sStatement As String = String.Empty
        Dim sFeldarray() As String

        ' Normalises the requested field list for the Select Case below: uppercase, the table
        ' prefix removed, split on commas. For example, "druckerzuordnung.Nummer, ReportName"
        ' gives {"NUMMER", " REPORTNAME"}, and the Trim in the Select Case removes the leading
        ' space. The query itself still uses the original sFelder text.
        sFeldarray = Split(sFelder.ToUpper.Replace("DRUCKERZUORDNUNG.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sStatement = "SELECT * FROM druckerzuordnung;"
            Else
                sStatement = String.Format("SELECT * FROM druckerzuordnung WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sStatement = String.Format("SELECT {0} FROM druckerzuordnung;", sFelder)
            Else
                sStatement = String.Format("SELECT {0} FROM druckerzuordnung WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        'SELECT Feld1, Feld2, Feld3 FROM welterianame WHERE Feld = xy;
        If WhereBediengung = String.Empty Then
            sStatement = String.Format("SELECT {0} FROM druckerzuordnung;", sFelder)
        Else
            sStatement = String.Format("SELECT {0} FROM druckerzuordnung WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container, and the reader it holds, even if reading a row
        ' throws.
        Using MyContainer As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sStatement, Datenbank)
            ' With no rows the loop is skipped and the empty collection is returned.
            If MyContainer.Reader.HasRows Then
                While MyContainer.Reader.Read
                    Dim newdruckerzuordnung As New druckerzuordnung
                    ' The "*" case checks NULL by fixed ordinals 0 to 13 but reads values by
                    ' column name. The table's column order must therefore match the order listed
                    ' here, or a NULL check can guard the wrong column.
                    If sFelder = "*" Then
                        If MyContainer.Reader.IsDBNull(0) = False Then
                            ' Item returns an Object, which is converted to the property's type on
                            ' assignment. A stored value that does not fit Long or Integer fails
                            ' here.
                            newdruckerzuordnung.Nummer = MyContainer.Reader.Item("Nummer")
                        End If
                        If MyContainer.Reader.IsDBNull(1) = False Then
                            newdruckerzuordnung.ReportName = MyContainer.Reader.Item("ReportName").ToString
                        End If
                        If MyContainer.Reader.IsDBNull(2) = False Then
                            newdruckerzuordnung.DruckerName = MyContainer.Reader.Item("DruckerName").ToString
                        End If
                        If MyContainer.Reader.IsDBNull(3) = False Then
                            newdruckerzuordnung.DruckerNameLang = MyContainer.Reader.Item("DruckerNameLang").ToString
                        End If
                        If MyContainer.Reader.IsDBNull(4) = False Then
                            newdruckerzuordnung.Computername = MyContainer.Reader.Item("Computername").ToString
                        End If
                        If MyContainer.Reader.IsDBNull(5) = False Then
                            newdruckerzuordnung.AnzahlSeiten = MyContainer.Reader.Item("AnzahlSeiten")
                        End If
                        If MyContainer.Reader.IsDBNull(6) = False Then
                            newdruckerzuordnung.Druckvorschau = MyContainer.Reader.Item("Druckvorschau")
                        End If
                        If MyContainer.Reader.IsDBNull(7) = False Then
                            newdruckerzuordnung.Left = MyContainer.Reader.Item("Left")
                        End If
                        If MyContainer.Reader.IsDBNull(8) = False Then
                            newdruckerzuordnung.Top = MyContainer.Reader.Item("Top")
                        End If
                        If MyContainer.Reader.IsDBNull(9) = False Then
                            newdruckerzuordnung.Bottom = MyContainer.Reader.Item("Bottom")
                        End If
                        If MyContainer.Reader.IsDBNull(10) = False Then
                            newdruckerzuordnung.Right = MyContainer.Reader.Item("Right")
                        End If
                        If MyContainer.Reader.IsDBNull(11) = False Then
                            newdruckerzuordnung.Mandant = MyContainer.Reader.Item("Mandant").ToString
                        End If
                        If MyContainer.Reader.IsDBNull(12) = False Then
                            ' GetDateTime reads the column as a DateTime directly, not through
                            ' Item and a conversion.
                            newdruckerzuordnung.TStamp = MyContainer.Reader.GetDateTime("TStamp")
                        End If
                        If MyContainer.Reader.IsDBNull(13) = False Then
                            newdruckerzuordnung.LST = MyContainer.Reader.Item("LST")
                        End If
                    Else
                        ' Only names matching a Case below set a property. Other names, such as
                        ' expressions or aliases, are silently ignored, and the matching
                        ' properties keep their defaults.
                        For Each Feld As String In sFeldarray

                            Select Case Feld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal throws if the column is not in the result. Every
                                    ' name that matches a Case must therefore actually appear
                                    ' among the selected columns.
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Nummer")) = False Then
                                        newdruckerzuordnung.Nummer = MyContainer.Reader.Item("Nummer")
                                    End If
                                Case "REPORTNAME"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("ReportName")) = False Then
                                        newdruckerzuordnung.ReportName = MyContainer.Reader.Item("ReportName").ToString
                                    End If
                                Case "DRUCKERNAME"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("DruckerName")) = False Then
                                        newdruckerzuordnung.DruckerName = MyContainer.Reader.Item("DruckerName").ToString
                                    End If
                                Case "DRUCKERNAMELANG"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("DruckerNameLang")) = False Then
                                        newdruckerzuordnung.DruckerNameLang = MyContainer.Reader.Item("DruckerNameLang").ToString
                                    End If
                                Case "COMPUTERNAME"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Computername")) = False Then
                                        newdruckerzuordnung.Computername = MyContainer.Reader.Item("Computername").ToString
                                    End If
                                Case "ANZAHLSEITEN"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("AnzahlSeiten")) = False Then
                                        newdruckerzuordnung.AnzahlSeiten = MyContainer.Reader.Item("AnzahlSeiten")
                                    End If
                                Case "DRUCKVORSCHAU"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Druckvorschau")) = False Then
                                        newdruckerzuordnung.Druckvorschau = MyContainer.Reader.Item("Druckvorschau")
                                    End If
                                ' Left, Top, Bottom and Right are matched by uppercase name like
                                ' the others, so a caller may write them in any case in sFelder.
                                Case "LEFT"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Left")) = False Then
                                        newdruckerzuordnung.Left = MyContainer.Reader.Item("Left")
                                    End If
                                Case "TOP"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Top")) = False Then
                                        newdruckerzuordnung.Top = MyContainer.Reader.Item("Top")
                                    End If
                                Case "BOTTOM"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Bottom")) = False Then
                                        newdruckerzuordnung.Bottom = MyContainer.Reader.Item("Bottom")
                                    End If
                                Case "RIGHT"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Right")) = False Then
                                        newdruckerzuordnung.Right = MyContainer.Reader.Item("Right")
                                    End If
                                Case "MANDANT"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("Mandant")) = False Then
                                        newdruckerzuordnung.Mandant = MyContainer.Reader.Item("Mandant").ToString
                                    End If
                                ' TStamp is read with GetDateTime, as in the "*" branch, so both
                                ' branches produce the same value type.
                                Case "TSTAMP"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("TStamp")) = False Then
                                        newdruckerzuordnung.TStamp = MyContainer.Reader.GetDateTime("TStamp")
                                    End If
                                Case "LST"
                                    If MyContainer.Reader.IsDBNull(MyContainer.Reader.GetOrdinal("LST")) = False Then
                                        newdruckerzuordnung.LST = MyContainer.Reader.Item("LST")
                                    End If

                            End Select
                        Next
                    End If

                    ' Each loaded entity is given the database it came from, so later calls on it
                    ' can use that same connection source.
                    newdruckerzuordnung.Database = Datenbank
                    ' Rows are added in reader order. The order is the one the database returns,
                    ' unless the WHERE text ends with an ORDER BY.
                    returnObservableCollection.Add(newdruckerzuordnung)
                End While
            End If
        End Using

        Return returnObservableCollection
    End Function


    ''' <summary>
    ''' Writes this entity to the table, choosing between INSERT and UPDATE by whether a row with
    ''' the current Nummer already exists. The result is whatever ExecuteNonQuery reports for the
    ''' chosen statement.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' The existence check uses Nummer before any new number is assigned. An entity still at -1
        ' is looked up as -1, which normally finds no row and leads to the insert branch.
        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("druckerzuordnung", "Nummer", Nummer, Datenbank)
        Dim sStat As String = String.Empty

        ' INSERT runs only when the row is absent and the caller allows creation. When the row is
        ' absent and AnlegenWennNeu is False, the UPDATE branch runs. Its WHERE clause then
        ' matches no row, so nothing is written.
        If Exists = False And AnlegenWennNeu Then
            If Me.Nummer = -1 Then
                ' When Datenbank is Nothing, a new Database instance supplies the counter. The new
                ' number is stored through the property, so listeners see the change before the
                ' INSERT is built.
                Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("druckerzuordnung")
            End If

            ' Text fields go through SqlText and are wrapped in single quotes. Numeric fields are
            ' concatenated unquoted using their default string form. For example, Nummer 7,
            ' ReportName "Rechnung", Left 10 give "VALUES (7, 'Rechnung', …, 10, …)". TStamp is
            ' not in the column list.
            sStat = "INSERT INTO druckerzuordnung(Nummer, ReportName, DruckerName, DruckerNameLang, Computername, AnzahlSeiten, Druckvorschau, Left, Top, Bottom, Right, Mandant, LST) VALUES (" & Nummer & ", '" & SqlText(ReportName) & "', '" & SqlText(DruckerName) & "', '" & SqlText(DruckerNameLang) & "', '" & SqlText(Computername) & "', " & AnzahlSeiten & ", " & Druckvorschau & ", " & Left & ", " & Top & ", " & Bottom & ", " & Right & ", '" & SqlText(Mandant) & "', " & LST & ");"
        Else
            ' Rewrites every listed column of the row found by Nummer. Setting Nummer to its own
            ' value leaves the key unchanged, and TStamp again is not written.
            sStat = "UPDATE druckerzuordnung SET Nummer = " & Nummer & ", ReportName = '" & SqlText(ReportName) & "', DruckerName = '" & SqlText(DruckerName) & "', DruckerNameLang = '" & SqlText(DruckerNameLang) & "', Computername = '" & SqlText(Computername) & "', AnzahlSeiten = " & AnzahlSeiten & ", Druckvorschau = " & Druckvorschau & ", Left = " & Left & ", Top = " & Top & ", Bottom = " & Bottom & ", Right = " & Right & ", Mandant = '" & SqlText(Mandant) & "', LST = " & LST & " WHERE Nummer = " & Nummer & ";"
        End If

        Return altatec.Database.MySql.ExecuteNonQuery(sStat, Datenbank)
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this entity's current Nummer. The in-memory object is
    ''' left unchanged. For an entity still at -1, the statement targets Nummer = -1.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM druckerzuordnung WHERE Nummer = " & Nummer, Datenbank)
    End Function

    ''' <summary>
    ''' Prepares a string for a single-quoted SQL literal. MySqlHelper.EscapeString escapes quote
    ''' and backslash characters so the value cannot end the literal early.
    ''' </summary>
    Private Shared Function SqlText(ByVal wert As String) As String
        ' A Nothing property becomes an empty string, so Update stores '' rather than NULL for
        ' unset text fields.
        If wert Is Nothing Then
            Return String.Empty
        End If
        Return MySqlHelper.EscapeString(wert)
    End Function
End Class
