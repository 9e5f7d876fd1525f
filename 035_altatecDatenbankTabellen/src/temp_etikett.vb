Imports MySql.Data.MySqlClient

''' <summary>
''' Maps one row of the temp_etikett table to an object whose property setters raise change
''' notifications through the base class. Gettemp_etikett runs a SELECT built from a column list and
''' a WHERE text, fills one new object per returned row and tags each with the database it came
''' from. Update and Delete then work on the current object by its Nummer. Update checks whether
''' that key exists and chooses INSERT or UPDATE, and Delete removes the row with that key. A Nummer
''' of -1 marks an object that has no key yet.
''' </summary>
Public Class temp_etikett
    Inherits altatec.MVVM.EntitieBase

#Region "Variablen"
    ''' <summary>Datenbankfeld Nummer
'''<remarks> (long)
''' </remarks></summary>
Private _Nummer as long = -1
''' <summary>Datenbankfeld Adresse
'''<remarks> (string)
''' <para>Für dieses Feld ist Unicode aktiviert!</para></remarks></summary>
Private _Adresse as string
''' <summary>Datenbankfeld TStamp
'''<remarks> (DateTime)
''' </remarks></summary>
Private _TStamp as DateTime
''' <summary>Datenbankfeld Mandant
'''<remarks> (string)
''' </remarks></summary>
Private _Mandant as string
''' <summary>Leerer Konstruktor</summary>
    Public Sub New()
'''<summary>Neues Objekt mit Werten aus temp_etikett</summary>
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so building an object this way raises no change
    ''' notifications, unlike setting the properties.
    ''' </summary>
    Public Sub New(ByVal nummer As long, ByVal adresse As string, ByVal tstamp As DateTime, ByVal mandant As string)
       _Nummer = nummer
       _Adresse = adresse
       _TStamp = tstamp
       _Mandant = mandant
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Key used by existsRecord, UPDATE and DELETE; it starts at -1, which Update replaces with a
    ''' counter value when inserting.
    ''' </summary>
    Public Property Nummer() As long
        get
            return _Nummer
        End Get
        Set(ByVal Value As long)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    Public Property Adresse() As string
        get
            return _Adresse
        End Get
        Set(ByVal Value As string)
            _Adresse = Value
            NotifyPropertyChanged("Adresse")
        End Set
    End Property
    Public Property TStamp() As DateTime
        get
            return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
    Public Property Mandant() As string
        get
            return _Mandant
        End Get
        Set(ByVal Value As string)
            _Mandant = Value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property
#End Region

#Region "Methoden"
#Region "Lesen"
    ''' <summary>Erstellt eine Liste mit Werten der Tabelle temp_etikett</summary>
    Public Function Gettemp_etikett(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of temp_etikett)
        Dim mListe As New ObjectModel.ObservableCollection(Of temp_etikett)()
        altatecClient.Init(Nothing)
        Dim mCMD As String = String.Empty
        ' Upper-cases the list and drops the table prefix so names can be matched below, e.g.
        ' "temp_etikett.Nummer, Adresse" becomes {"NUMMER", " ADRESSE"}; the SELECT itself still
        ' uses sFelder as given.
        Dim mFelderListe() As String = Split(sFelder.ToUpper.Replace("TEMP_ETIKETT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                mCMD = "SELECT * FROM temp_etikett;"
            Else
                mCMD = String.Format("SELECT * FROM temp_etikett WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                mCMD = String.Format("SELECT {0} FROM temp_etikett;", sFelder)
            Else
                mCMD = String.Format("SELECT {0} FROM temp_etikett WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This command replaces the one built above and is the one executed; for every input it
        ' yields the same text, e.g. "*" with an empty condition gives "SELECT * FROM
        ' temp_etikett;".
        If WhereBediengung = String.Empty Then
            mCMD = String.Format("SELECT {0} FROM temp_etikett;", sFelder)
        Else
            mCMD = String.Format("SELECT {0} FROM temp_etikett WHERE {1}; ", sFelder, WhereBediengung)
        End If
        Using mdbContainer As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(mCMD, Datenbank)
            If mdbContainer.Reader.HasRows Then
                Do Until mdbContainer.Reader.Read() = False
                    Dim mTemp_etikett As New temp_etikett
                    If sFelder = "*" Then
                        ' With "*" the NULL checks use positions 0 to 3, so the table's columns
                        ' must come in the order Nummer, Adresse, TStamp, Mandant; the values
                        ' themselves are read by name.
                        If Not mdbContainer.Reader.IsDBNull(0) Then mTemp_etikett.Nummer = CType(mdbContainer.Reader("Nummer"), long)
                        If Not mdbContainer.Reader.IsDBNull(1) Then mTemp_etikett.Adresse = mdbContainer.Reader("Adresse").ToString
                        If Not mdbContainer.Reader.IsDBNull(2) Then mTemp_etikett.TStamp = mdbContainer.Reader.GetDateTime("TStamp")
                        If Not mdbContainer.Reader.IsDBNull(3) Then mTemp_etikett.Mandant = mdbContainer.Reader("Mandant").ToString
                    Else
                        For Each sfeld As String In mFelderListe
                            ' Names are trimmed before matching; a name not listed here is
                            ' selected but not copied to the object.
                            Select Case sfeld.Trim
                                Case "NUMMER" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Nummer")) Then mTemp_etikett.Nummer = CType(mdbContainer.Reader("Nummer"), long)
                                Case "ADRESSE" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Adresse")) Then mTemp_etikett.Adresse = mdbContainer.Reader("Adresse").ToString
                                Case "TSTAMP" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("TStamp")) Then mTemp_etikett.TStamp = mdbContainer.Reader.GetDateTime("TStamp")
                                Case "MANDANT" : If Not mdbContainer.Reader.IsDBNull(mdbContainer.Reader.GetOrdinal("Mandant")) Then mTemp_etikett.Mandant = mdbContainer.Reader("Mandant").ToString
                            End Select
                        Next
                    End If
                    mTemp_etikett.Database = Datenbank
                    mListe.Add(mTemp_etikett)
                Loop
            End If
        End Using
        Return mListe
    End Function
#End Region
#Region "Speichern"
    ''' <summary>Wenn AnlegenWennNeu true ist wird wenn kein Datensatz gefunden wurde, ein Neuer angelegt</summary>
    Public Function Update(AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        Dim mUpdateCMD As String = String.Empty
        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("temp_etikett", "Nummer", Nummer, Datenbank)
            ' A missing key with AnlegenWennNeu False still takes the UPDATE branch, which then
            ' matches no row.
            If Not Exists And AnlegenWennNeu Then
                ' Only a -1 key is replaced by the next ZählerID value; with Datenbank Nothing a
                ' new Database object supplies it.
                If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("temp_etikett")
                ' TStamp is not part of either statement; Nothing strings are written as empty
                ' strings after escaping.
                mUpdateCMD = "INSERT INTO temp_etikett(Nummer, Adresse, Mandant) VALUES (" & Nummer & ", '" & MySqlHelper.EscapeString(If(Adresse, "")) & "', '" & MySqlHelper.EscapeString(If(Mandant, "")) & "');"
            Else
                mUpdateCMD = "UPDATE temp_etikett SET Nummer = " & Nummer & ", Adresse = '" & MySqlHelper.EscapeString(If(Adresse, "")) & "', Mandant = '" & MySqlHelper.EscapeString(If(Mandant, "")) & "' WHERE Nummer = " & Nummer & ";"
            End If
        ' A result of zero converts to False, any other number to True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mUpdateCMD, Datenbank))
    End Function
#End Region
#Region "Löschen"
    ''' <summary>Löscht den aktuellen Datensatz</summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Deletes by the current Nummer only; an object still at -1 targets the key -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM temp_etikett WHERE Nummer = " & Nummer, Datenbank))
    End Function
#End Region
#End Region
End Class
