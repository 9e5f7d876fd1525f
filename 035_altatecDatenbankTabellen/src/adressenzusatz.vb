''' <summary>
''' Represents the Records in Table 'Adressenzusatz'
''' </summary>
Public Class adressenzusatz
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Creates a new instance with no values set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates a new instance with values set.
    ''' </summary>
    Public Sub New(ByVal emisnummer As Int64, ByVal text001 As [String], ByVal text002 As [String], ByVal text003 As [String], ByVal text004 As [String], ByVal text005 As [String], ByVal text006 As [String], ByVal text007 As [String], ByVal text008 As [String], ByVal text009 As [String], ByVal text010 As [String], ByVal text011 As [String], ByVal text012 As [String], ByVal text013 As [String], ByVal text014 As [String], ByVal text015 As [String], ByVal text016 As [String], ByVal text017 As [String], ByVal text018 As [String], ByVal text019 As [String], ByVal text020 As [String], ByVal text021 As [String], ByVal text022 As [String], ByVal text023 As [String], ByVal text024 As [String], ByVal text025 As [String], ByVal text026 As [String], ByVal text027 As [String], ByVal text028 As [String], ByVal text029 As [String], ByVal text030 As [String], ByVal memo001 As [String], ByVal memo002 As [String], ByVal memo003 As [String], ByVal memo004 As [String], ByVal memo005 As [String], ByVal memo006 As [String], ByVal memo007 As [String], ByVal memo008 As [String], ByVal memo009 As [String], ByVal memo010 As [String], ByVal tstamp As Date)
        ' The values go straight into the backing fields rather than through the properties, so no
        ' change notification is raised while the object is being filled. The emisnummer argument
        ' becomes ALTATECNummer, the key that Update and Delete later put into their WHERE
        ' clauses.
        _ALTATECNummer = emisnummer
        _Text001 = text001
        _Text002 = text002
        _Text003 = text003
        _Text004 = text004
        _Text005 = text005
        _Text006 = text006
        _Text007 = text007
        _Text008 = text008
        _Text009 = text009
        _Text010 = text010
        _Text011 = text011
        _Text012 = text012
        _Text013 = text013
        _Text014 = text014
        _Text015 = text015
        _Text016 = text016
        _Text017 = text017
        _Text018 = text018
        _Text019 = text019
        _Text020 = text020
        _Text021 = text021
        _Text022 = text022
        _Text023 = text023
        _Text024 = text024
        _Text025 = text025
        _Text026 = text026
        _Text027 = text027
        _Text028 = text028
        _Text029 = text029
        _Text030 = text030
        _Memo001 = memo001
        _Memo002 = memo002
        _Memo003 = memo003
        _Memo004 = memo004
        _Memo005 = memo005
        _Memo006 = memo006
        _Memo007 = memo007
        _Memo008 = memo008
        _Memo009 = memo009
        _Memo010 = memo010
        ' tstamp is kept only on this object: the INSERT and UPDATE statements built in Update
        ' list no TStamp column, so this value is not written by them.
        _TStamp = tstamp
    End Sub

#Region "properties"
    ''' <summary>
    ''' -1 means "no key yet". An instance made with the parameterless constructor keeps it until a
    ''' key is assigned, and Update replaces it with the result of ZählerID("adressenzusatz") before
    ''' inserting. A row read with a NULL ALTATECNummer column also keeps -1, because the read loop
    ''' skips NULL columns.
    ''' </summary>
    Private _ALTATECNummer As Int64 = -1
    ''' <summary>
    ''' This is the key of the table. Update checks whether a row exists by it, and UPDATE and
    ''' DELETE both choose their row with WHERE ALTATECNummer = this value. Changing it on a loaded
    ''' object therefore points those statements at a different row.
    ''' </summary>
    Public Property ALTATECNummer As Int64
        Get
            ' The getter returns the field unchanged, so a caller sees -1 until a key is loaded,
            ' passed to the constructor or drawn in Update.
            Return _ALTATECNummer
        End Get
        Set(value As Int64)
            _ALTATECNummer = value
            ' Every setter in this region stores first and then passes the property's name to the
            ' inherited NotifyPropertyChanged. A listener that reads the property back during the
            ' notification therefore already sees the new value.
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Text001 to Text030 back the columns of the same names. In a "*" read they are checked at
    ''' ordinals 1 to 30, so Text001 is ordinal 1 and Text030 is ordinal 30. A field stays Nothing
    ''' when its column is NULL or was not selected, and Update writes Nothing as an empty string.
    ''' </summary>
    Private _Text001 As String
    Public Property Text001 As String
        Get
            Return _Text001
        End Get
        Set(value As String)
            _Text001 = value
            ' The name is passed as a plain string, so it must match the property name exactly.
            ' Renaming the property without changing this text would announce a name that no
            ' longer exists on the object.
            NotifyPropertyChanged("Text001")
        End Set
    End Property
    Private _Text002 As String
    Public Property Text002 As String
        Get
            Return _Text002
        End Get
        Set(value As String)
            _Text002 = value
            NotifyPropertyChanged("Text002")
        End Set
    End Property
    Private _Text003 As String
    Public Property Text003 As String
        Get
            Return _Text003
        End Get
        Set(value As String)
            _Text003 = value
            NotifyPropertyChanged("Text003")
        End Set
    End Property
    Private _Text004 As String
    Public Property Text004 As String
        Get
            Return _Text004
        End Get
        Set(value As String)
            _Text004 = value
            NotifyPropertyChanged("Text004")
        End Set
    End Property
    Private _Text005 As String
    Public Property Text005 As String
        Get
            Return _Text005
        End Get
        Set(value As String)
            _Text005 = value
            NotifyPropertyChanged("Text005")
        End Set
    End Property
    Private _Text006 As String
    Public Property Text006 As String
        Get
            Return _Text006
        End Get
        Set(value As String)
            _Text006 = value
            NotifyPropertyChanged("Text006")
        End Set
    End Property
    Private _Text007 As String
    Public Property Text007 As String
        Get
            Return _Text007
        End Get
        Set(value As String)
            _Text007 = value
            NotifyPropertyChanged("Text007")
        End Set
    End Property
    Private _Text008 As String
    Public Property Text008 As String
        Get
            Return _Text008
        End Get
        Set(value As String)
            _Text008 = value
            NotifyPropertyChanged("Text008")
        End Set
    End Property
    Private _Text009 As String
    Public Property Text009 As String
        Get
            Return _Text009
        End Get
        Set(value As String)
            _Text009 = value
            NotifyPropertyChanged("Text009")
        End Set
    End Property
    ''' <summary>
    ''' Text010 is checked at ordinal 10 in a "*" read, and in a field-list read it is matched by
    ''' the upper-case entry TEXT010.
    ''' </summary>
    Private _Text010 As String
    Public Property Text010 As String
        Get
            Return _Text010
        End Get
        Set(value As String)
            _Text010 = value
            NotifyPropertyChanged("Text010")
        End Set
    End Property
    Private _Text011 As String
    Public Property Text011 As String
        Get
            Return _Text011
        End Get
        Set(value As String)
            _Text011 = value
            NotifyPropertyChanged("Text011")
        End Set
    End Property
    Private _Text012 As String
    Public Property Text012 As String
        Get
            Return _Text012
        End Get
        Set(value As String)
            _Text012 = value
            NotifyPropertyChanged("Text012")
        End Set
    End Property
    Private _Text013 As String
    Public Property Text013 As String
        Get
            Return _Text013
        End Get
        Set(value As String)
            _Text013 = value
            NotifyPropertyChanged("Text013")
        End Set
    End Property
    Private _Text014 As String
    Public Property Text014 As String
        Get
            Return _Text014
        End Get
        Set(value As String)
            _Text014 = value
            NotifyPropertyChanged("Text014")
        End Set
    End Property
    Private _Text015 As String
    Public Property Text015 As String
        Get
            Return _Text015
        End Get
        Set(value As String)
            _Text015 = value
            NotifyPropertyChanged("Text015")
        End Set
    End Property
    Private _Text016 As String
    Public Property Text016 As String
        Get
            Return _Text016
        End Get
        Set(value As String)
            _Text016 = value
            NotifyPropertyChanged("Text016")
        End Set
    End Property
    Private _Text017 As String
    Public Property Text017 As String
        Get
            Return _Text017
        End Get
        Set(value As String)
            _Text017 = value
            NotifyPropertyChanged("Text017")
        End Set
    End Property
    Private _Text018 As String
    Public Property Text018 As String
        Get
            Return _Text018
        End Get
        Set(value As String)
            _Text018 = value
            NotifyPropertyChanged("Text018")
        End Set
    End Property
    Private _Text019 As String
    Public Property Text019 As String
        Get
            Return _Text019
        End Get
        Set(value As String)
            _Text019 = value
            NotifyPropertyChanged("Text019")
        End Set
    End Property
    ''' <summary>
    ''' Text020 is checked at ordinal 20 in a "*" read, and in a field-list read it is matched by
    ''' the entry TEXT020.
    ''' </summary>
    Private _Text020 As String
    Public Property Text020 As String
        Get
            Return _Text020
        End Get
        Set(value As String)
            _Text020 = value
            NotifyPropertyChanged("Text020")
        End Set
    End Property
    Private _Text021 As String
    Public Property Text021 As String
        Get
            Return _Text021
        End Get
        Set(value As String)
            _Text021 = value
            NotifyPropertyChanged("Text021")
        End Set
    End Property
    Private _Text022 As String
    Public Property Text022 As String
        Get
            Return _Text022
        End Get
        Set(value As String)
            _Text022 = value
            NotifyPropertyChanged("Text022")
        End Set
    End Property
    Private _Text023 As String
    Public Property Text023 As String
        Get
            Return _Text023
        End Get
        Set(value As String)
            _Text023 = value
            NotifyPropertyChanged("Text023")
        End Set
    End Property
    Private _Text024 As String
    Public Property Text024 As String
        Get
            Return _Text024
        End Get
        Set(value As String)
            _Text024 = value
            NotifyPropertyChanged("Text024")
        End Set
    End Property
    Private _Text025 As String
    Public Property Text025 As String
        Get
            Return _Text025
        End Get
        Set(value As String)
            _Text025 = value
            NotifyPropertyChanged("Text025")
        End Set
    End Property
    Private _Text026 As String
    Public Property Text026 As String
        Get
            Return _Text026
        End Get
        Set(value As String)
            _Text026 = value
            NotifyPropertyChanged("Text026")
        End Set
    End Property
    Private _Text027 As String
    Public Property Text027 As String
        Get
            Return _Text027
        End Get
        Set(value As String)
            _Text027 = value
            NotifyPropertyChanged("Text027")
        End Set
    End Property
    Private _Text028 As String
    Public Property Text028 As String
        Get
            Return _Text028
        End Get
        Set(value As String)
            _Text028 = value
            NotifyPropertyChanged("Text028")
        End Set
    End Property
    Private _Text029 As String
    Public Property Text029 As String
        Get
            Return _Text029
        End Get
        Set(value As String)
            _Text029 = value
            NotifyPropertyChanged("Text029")
        End Set
    End Property
    ''' <summary>
    ''' Text030 is the last text column. Its ordinal 30 is followed directly by Memo001 at 31 in the
    ''' "*" read, so inserting a text column before it shifts every memo ordinal and TStamp.
    ''' </summary>
    Private _Text030 As String
    Public Property Text030 As String
        Get
            Return _Text030
        End Get
        Set(value As String)
            _Text030 = value
            NotifyPropertyChanged("Text030")
        End Set
    End Property
    ''' <summary>
    ''' Memo001 to Memo010 are strings read the same way as the Text fields, at ordinals 31 to 40 in
    ''' a "*" read. Update escapes them with SqlText just like the Text fields; they differ only in
    ''' their column names.
    ''' </summary>
    Private _Memo001 As String
    Public Property Memo001 As String
        Get
            Return _Memo001
        End Get
        Set(value As String)
            _Memo001 = value
            NotifyPropertyChanged("Memo001")
        End Set
    End Property
    Private _Memo002 As String
    Public Property Memo002 As String
        Get
            Return _Memo002
        End Get
        Set(value As String)
            _Memo002 = value
            NotifyPropertyChanged("Memo002")
        End Set
    End Property
    Private _Memo003 As String
    Public Property Memo003 As String
        Get
            Return _Memo003
        End Get
        Set(value As String)
            _Memo003 = value
            NotifyPropertyChanged("Memo003")
        End Set
    End Property
    Private _Memo004 As String
    Public Property Memo004 As String
        Get
            Return _Memo004
        End Get
        Set(value As String)
            _Memo004 = value
            NotifyPropertyChanged("Memo004")
        End Set
    End Property
    Private _Memo005 As String
    Public Property Memo005 As String
        Get
            Return _Memo005
        End Get
        Set(value As String)
            _Memo005 = value
            NotifyPropertyChanged("Memo005")
        End Set
    End Property
    Private _Memo006 As String
    Public Property Memo006 As String
        Get
            Return _Memo006
        End Get
        Set(value As String)
            _Memo006 = value
            NotifyPropertyChanged("Memo006")
        End Set
    End Property
    Private _Memo007 As String
    Public Property Memo007 As String
        Get
            Return _Memo007
        End Get
        Set(value As String)
            _Memo007 = value
            NotifyPropertyChanged("Memo007")
        End Set
    End Property
    Private _Memo008 As String
    Public Property Memo008 As String
        Get
            Return _Memo008
        End Get
        Set(value As String)
            _Memo008 = value
            NotifyPropertyChanged("Memo008")
        End Set
    End Property
    Private _Memo009 As String
    Public Property Memo009 As String
        Get
            Return _Memo009
        End Get
        Set(value As String)
            _Memo009 = value
            NotifyPropertyChanged("Memo009")
        End Set
    End Property
    ''' <summary>
    ''' Memo010 sits at ordinal 40, the last string column before TStamp.
    ''' </summary>
    Private _Memo010 As String
    Public Property Memo010 As String
        Get
            Return _Memo010
        End Get
        Set(value As String)
            _Memo010 = value
            NotifyPropertyChanged("Memo010")
        End Set
    End Property
    ''' <summary>
    ''' A Date cannot be Nothing, so when the column is NULL or not selected this field keeps the
    ''' default value of Date rather than an empty marker. Callers must compare against that default
    ''' to tell "no timestamp" from a real one.
    ''' </summary>
    Private _TStamp As Date
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            ' The setter notifies like the string properties do. Nothing in Update reads TStamp
            ' back, so a changed value stays on the object only.
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Holt Daten aus der 'adressenzusatz' table
    ''' </summary>
    ''' <param name="sFelder">Felder, die selektiert werden sollen</param>
    ''' <returns>Gat-Objekt</returns>
    Public Function Getadressenzusatz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObjectModel.ObservableCollection(Of adressenzusatz)
        ' The collection is created before the query runs and is returned as it is when nothing
        ' matches. A query without rows therefore yields an empty collection, never Nothing.
        Dim erg As New ObjectModel.ObservableCollection(Of adressenzusatz)

        ' Init is called on every read, before any statement is built or executed.
        altatec.altatecClient.Init()
        Dim Sel As String = String.Empty
        ' FeldArray is a normalised copy of sFelder used only to map result columns to properties.
        ' The text is upper-cased, every "ADRESSENZUSATZ." qualifier is removed, and the result is
        ' split at commas. For example, "adressenzusatz.Text001, Memo002" becomes {"TEXT001", "
        ' MEMO002"}, and the leading space is removed later by Trim in the Select Case. The SQL
        ' statement itself still receives sFelder unchanged. ToUpper is called on sFelder, so
        ' sFelder must not be Nothing.
        Dim FeldArray() As String = Split(sFelder.ToUpper.Replace("ADRESSENZUSATZ.", ""), ",")
        ' Only the exact text "*" leads to the fixed-ordinal path in the loop. Text such as " *"
        ' or "adressenzusatz.*" goes to the field-list path, where no Case matches "*", so every
        ' row comes back with only its default values.
        If sFelder = "*" Then
            ' Visual Basic's "=" treats Nothing like an empty string, so Nothing and "" both give
            ' a statement without a WHERE clause. Any other text is placed into the statement as
            ' given, so it must be a complete SQL condition, such as "ALTATECNummer = 42".
            If WhereBediengung = String.Empty Then
                Sel = "SELECT * FROM adressenzusatz;"
            Else
                Sel = String.Format("SELECT * FROM adressenzusatz WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Sel = String.Format("SELECT {0} FROM adressenzusatz;", sFelder)
            Else
                Sel = String.Format("SELECT {0} FROM adressenzusatz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' The statement sent to the database is the one built here. For example, sFelder "Text001,
        ' Memo002" with WhereBediengung "ALTATECNummer = 5" gives "SELECT Text001, Memo002 FROM
        ' adressenzusatz WHERE ALTATECNummer = 5; ". For sFelder "*" this produces the same text
        ' as the branches above.
        If WhereBediengung = String.Empty Then
            Sel = String.Format("SELECT {0} FROM adressenzusatz;", sFelder)
        Else
            Sel = String.Format("SELECT {0} FROM adressenzusatz WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer runs Sel against Datenbank, and its Reader is only used inside this block.
        ' Leaving the block, by reaching the end or through an exception, disposes the container,
        ' and the entities built here hold no reference to the reader.
        Using Cont = altatec.Database.MySql.GetContainer(Sel, Datenbank)

            ' When the result has no rows, the loop is skipped entirely and the empty collection
            ' from the start is returned.
            If Cont.Reader.HasRows Then
                While Cont.Reader.Read
                    ' Each row gets a fresh entity from the parameterless constructor. Columns
                    ' that are NULL or not selected leave their defaults: ALTATECNummer -1,
                    ' strings Nothing, and TStamp the default Date.
                    Dim toAdd As New adressenzusatz

                    ' The "*" path depends on the table's column order. IsDBNull uses fixed
                    ' ordinals 0 to 41, while the values themselves are fetched by name. The table
                    ' must have ALTATECNummer at 0, Text001 to Text030 at 1 to 30, Memo001 to
                    ' Memo010 at 31 to 40, and TStamp at 41. If the order differs, the NULL check
                    ' for one column decides whether a different column is read.
                    If sFelder = "*" Then
                        If Not Cont.Reader.IsDBNull(0) Then
                            ' Item returns an Object, and assigning it to the Int64 property
                            ' converts it on assignment. A column value that cannot be converted
                            ' raises here and ends the whole read.
                            toAdd.ALTATECNummer = Cont.Reader.Item("ALTATECNummer")
                        End If
                        If Not Cont.Reader.IsDBNull(1) Then
                            ' ToString turns the column value into text whatever its database type
                            ' is. The setter raises a change notification for every assigned
                            ' property, even though this object has not been handed to anyone yet.
                            toAdd.Text001 = Cont.Reader.Item("Text001").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(2) Then
                            toAdd.Text002 = Cont.Reader.Item("Text002").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(3) Then
                            toAdd.Text003 = Cont.Reader.Item("Text003").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(4) Then
                            toAdd.Text004 = Cont.Reader.Item("Text004").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(5) Then
                            toAdd.Text005 = Cont.Reader.Item("Text005").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(6) Then
                            toAdd.Text006 = Cont.Reader.Item("Text006").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(7) Then
                            toAdd.Text007 = Cont.Reader.Item("Text007").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(8) Then
                            toAdd.Text008 = Cont.Reader.Item("Text008").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(9) Then
                            toAdd.Text009 = Cont.Reader.Item("Text009").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(10) Then
                            toAdd.Text010 = Cont.Reader.Item("Text010").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(11) Then
                            toAdd.Text011 = Cont.Reader.Item("Text011").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(12) Then
                            toAdd.Text012 = Cont.Reader.Item("Text012").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(13) Then
                            toAdd.Text013 = Cont.Reader.Item("Text013").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(14) Then
                            toAdd.Text014 = Cont.Reader.Item("Text014").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(15) Then
                            toAdd.Text015 = Cont.Reader.Item("Text015").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(16) Then
                            toAdd.Text016 = Cont.Reader.Item("Text016").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(17) Then
                            toAdd.Text017 = Cont.Reader.Item("Text017").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(18) Then
                            toAdd.Text018 = Cont.Reader.Item("Text018").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(19) Then
                            toAdd.Text019 = Cont.Reader.Item("Text019").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(20) Then
                            toAdd.Text020 = Cont.Reader.Item("Text020").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(21) Then
                            toAdd.Text021 = Cont.Reader.Item("Text021").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(22) Then
                            toAdd.Text022 = Cont.Reader.Item("Text022").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(23) Then
                            toAdd.Text023 = Cont.Reader.Item("Text023").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(24) Then
                            toAdd.Text024 = Cont.Reader.Item("Text024").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(25) Then
                            toAdd.Text025 = Cont.Reader.Item("Text025").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(26) Then
                            toAdd.Text026 = Cont.Reader.Item("Text026").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(27) Then
                            toAdd.Text027 = Cont.Reader.Item("Text027").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(28) Then
                            toAdd.Text028 = Cont.Reader.Item("Text028").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(29) Then
                            toAdd.Text029 = Cont.Reader.Item("Text029").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(30) Then
                            toAdd.Text030 = Cont.Reader.Item("Text030").ToString
                        End If
                        ' The memo columns start at ordinal 31, directly after Text030. They are
                        ' read the same way as the text columns.
                        If Not Cont.Reader.IsDBNull(31) Then
                            toAdd.Memo001 = Cont.Reader.Item("Memo001").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(32) Then
                            toAdd.Memo002 = Cont.Reader.Item("Memo002").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(33) Then
                            toAdd.Memo003 = Cont.Reader.Item("Memo003").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(34) Then
                            toAdd.Memo004 = Cont.Reader.Item("Memo004").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(35) Then
                            toAdd.Memo005 = Cont.Reader.Item("Memo005").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(36) Then
                            toAdd.Memo006 = Cont.Reader.Item("Memo006").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(37) Then
                            toAdd.Memo007 = Cont.Reader.Item("Memo007").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(38) Then
                            toAdd.Memo008 = Cont.Reader.Item("Memo008").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(39) Then
                            toAdd.Memo009 = Cont.Reader.Item("Memo009").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(40) Then
                            toAdd.Memo010 = Cont.Reader.Item("Memo010").ToString
                        End If
                        If Not Cont.Reader.IsDBNull(41) Then
                            ' GetDateTime is reached only after the DBNull check, so a NULL
                            ' timestamp leaves TStamp at its default instead of reaching this
                            ' call.
                            toAdd.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        ' Here each property is looked up by column name, so the order of fields
                        ' in sFelder does not matter, and a field listed twice is simply assigned
                        ' twice. Every Case calls GetOrdinal with the column name, which throws if
                        ' the result has no column of that name. Entries that match no Case, such
                        ' as expressions or unknown names, are skipped and leave their property at
                        ' its default.
                        For Each Feld As String In FeldArray
                            ' Trim removes the spaces left around each entry by the comma split.
                            ' For sFelder "Text001, Memo002", only the TEXT001 and MEMO002 cases
                            ' run, and every other property of the row keeps its default.
                            Select Case Feld.Trim
                                ' Both EMISNUMMER and ALTATECNUMMER fill the ALTATECNummer
                                ' property. Either way, the value is read from the result column
                                ' named ALTATECNummer, so that column must be present in the
                                ' result.
                                Case "EMISNUMMER", "ALTATECNUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("ALTATECNummer")) Then
                                        toAdd.ALTATECNummer = Cont.Reader.Item("ALTATECNummer")
                                    End If
                                Case "TEXT001"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text001")) Then
                                        toAdd.Text001 = Cont.Reader.Item("Text001").ToString
                                    End If
                                Case "TEXT002"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text002")) Then
                                        toAdd.Text002 = Cont.Reader.Item("Text002").ToString
                                    End If
                                Case "TEXT003"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text003")) Then
                                        toAdd.Text003 = Cont.Reader.Item("Text003").ToString
                                    End If
                                Case "TEXT004"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text004")) Then
                                        toAdd.Text004 = Cont.Reader.Item("Text004").ToString
                                    End If
                                Case "TEXT005"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text005")) Then
                                        toAdd.Text005 = Cont.Reader.Item("Text005").ToString
                                    End If
                                Case "TEXT006"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text006")) Then
                                        toAdd.Text006 = Cont.Reader.Item("Text006").ToString
                                    End If
                                Case "TEXT007"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text007")) Then
                                        toAdd.Text007 = Cont.Reader.Item("Text007").ToString
                                    End If
                                Case "TEXT008"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text008")) Then
                                        toAdd.Text008 = Cont.Reader.Item("Text008").ToString
                                    End If
                                Case "TEXT009"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text009")) Then
                                        toAdd.Text009 = Cont.Reader.Item("Text009").ToString
                                    End If
                                Case "TEXT010"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text010")) Then
                                        toAdd.Text010 = Cont.Reader.Item("Text010").ToString
                                    End If
                                Case "TEXT011"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text011")) Then
                                        toAdd.Text011 = Cont.Reader.Item("Text011").ToString
                                    End If
                                Case "TEXT012"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text012")) Then
                                        toAdd.Text012 = Cont.Reader.Item("Text012").ToString
                                    End If
                                Case "TEXT013"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text013")) Then
                                        toAdd.Text013 = Cont.Reader.Item("Text013").ToString
                                    End If
                                Case "TEXT014"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text014")) Then
                                        toAdd.Text014 = Cont.Reader.Item("Text014").ToString
                                    End If
                                Case "TEXT015"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text015")) Then
                                        toAdd.Text015 = Cont.Reader.Item("Text015").ToString
                                    End If
                                Case "TEXT016"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text016")) Then
                                        toAdd.Text016 = Cont.Reader.Item("Text016").ToString
                                    End If
                                Case "TEXT017"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text017")) Then
                                        toAdd.Text017 = Cont.Reader.Item("Text017").ToString
                                    End If
                                Case "TEXT018"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text018")) Then
                                        toAdd.Text018 = Cont.Reader.Item("Text018").ToString
                                    End If
                                Case "TEXT019"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text019")) Then
                                        toAdd.Text019 = Cont.Reader.Item("Text019").ToString
                                    End If
                                Case "TEXT020"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text020")) Then
                                        toAdd.Text020 = Cont.Reader.Item("Text020").ToString
                                    End If
                                Case "TEXT021"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text021")) Then
                                        toAdd.Text021 = Cont.Reader.Item("Text021").ToString
                                    End If
                                Case "TEXT022"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text022")) Then
                                        toAdd.Text022 = Cont.Reader.Item("Text022").ToString
                                    End If
                                Case "TEXT023"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text023")) Then
                                        toAdd.Text023 = Cont.Reader.Item("Text023").ToString
                                    End If
                                Case "TEXT024"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text024")) Then
                                        toAdd.Text024 = Cont.Reader.Item("Text024").ToString
                                    End If
                                Case "TEXT025"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text025")) Then
                                        toAdd.Text025 = Cont.Reader.Item("Text025").ToString
                                    End If
                                Case "TEXT026"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text026")) Then
                                        toAdd.Text026 = Cont.Reader.Item("Text026").ToString
                                    End If
                                Case "TEXT027"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text027")) Then
                                        toAdd.Text027 = Cont.Reader.Item("Text027").ToString
                                    End If
                                Case "TEXT028"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text028")) Then
                                        toAdd.Text028 = Cont.Reader.Item("Text028").ToString
                                    End If
                                Case "TEXT029"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text029")) Then
                                        toAdd.Text029 = Cont.Reader.Item("Text029").ToString
                                    End If
                                Case "TEXT030"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text030")) Then
                                        toAdd.Text030 = Cont.Reader.Item("Text030").ToString
                                    End If
                                Case "MEMO001"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo001")) Then
                                        toAdd.Memo001 = Cont.Reader.Item("Memo001").ToString
                                    End If
                                Case "MEMO002"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo002")) Then
                                        toAdd.Memo002 = Cont.Reader.Item("Memo002").ToString
                                    End If
                                Case "MEMO003"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo003")) Then
                                        toAdd.Memo003 = Cont.Reader.Item("Memo003").ToString
                                    End If
                                Case "MEMO004"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo004")) Then
                                        toAdd.Memo004 = Cont.Reader.Item("Memo004").ToString
                                    End If
                                Case "MEMO005"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo005")) Then
                                        toAdd.Memo005 = Cont.Reader.Item("Memo005").ToString
                                    End If
                                Case "MEMO006"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo006")) Then
                                        toAdd.Memo006 = Cont.Reader.Item("Memo006").ToString
                                    End If
                                Case "MEMO007"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo007")) Then
                                        toAdd.Memo007 = Cont.Reader.Item("Memo007").ToString
                                    End If
                                Case "MEMO008"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo008")) Then
                                        toAdd.Memo008 = Cont.Reader.Item("Memo008").ToString
                                    End If
                                Case "MEMO009"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo009")) Then
                                        toAdd.Memo009 = Cont.Reader.Item("Memo009").ToString
                                    End If
                                Case "MEMO010"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Memo010")) Then
                                        toAdd.Memo010 = Cont.Reader.Item("Memo010").ToString
                                    End If
                                Case "TSTAMP"
                                    ' As in the "*" path, the NULL check comes first. If the
                                    ' listed TStamp column is NULL, the property keeps its default
                                    ' Date.
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then
                                        toAdd.TStamp = Cont.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' The database is assigned after all column values, so each returned entity
                    ' carries the Database it was read from. Update and Delete still receive a
                    ' database as an argument.
                    toAdd.Database = Datenbank

                    ' Rows are added in the order the reader returns them. This method adds no
                    ' ORDER BY of its own.
                    erg.Add(toAdd)
                End While
            End If

        End Using

        ' Every entity in the result was filled from this call's Datenbank and the columns
        ' requested in sFelder. Properties that were not requested hold defaults, not stored
        ' values.
        Return erg
    End Function


    ''' <summary>
    ''' Aktualisiert die entsprechende Zeile oder schreibt diese, wenn sie nicht existiert.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">gibt an, ob ein Datensatz angelegt werden soll, falls dieser nicht existiert</param>
    ''' <returns>True/False</returns>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' existsRecord is called with the current ALTATECNummer before any new key is drawn. An
        ' object still at -1 is therefore checked against the key -1.
        Dim exists As Boolean = altatec.Database.MySql.existsRecord("adressenzusatz", "ALTATECNummer", ALTATECNummer, Datenbank)
        Dim sQuery As String = String.Empty

        ' The INSERT is built only when the row is absent and AnlegenWennNeu is True. All other
        ' cases build the UPDATE: when the row exists it updates that row, and when the row is
        ' absent with AnlegenWennNeu False it matches no row. Both operands are plain Booleans, so
        ' the non-short-circuit And changes nothing here.
        If Not exists And AnlegenWennNeu Then
            ' A new key is drawn only for -1; a key the caller has set, such as 17, is inserted as
            ' 17. If(Datenbank, New Database()) uses a new default Database when Datenbank is
            ' Nothing, but only for this counter call. The later ExecuteNonQuery still receives
            ' the original Datenbank argument.
            If ALTATECNummer = -1 Then
                ' The key is assigned through the property, so a notification for ALTATECNummer is
                ' raised. The object holds its new key before the INSERT text is built and still
                ' holds it after Update returns.
                ALTATECNummer = If(Datenbank, New altatec.Database.Database()).ZählerID("adressenzusatz")
            End If
            ' The INSERT lists ALTATECNummer followed by the 40 string columns, Text001 to Text030
            ' and then Memo001 to Memo010, and the VALUES list follows the same order. The key is
            ' written as an unquoted number, and each string is wrapped in single quotes after
            ' SqlText. Adding a column means extending both lists at the same position, or values
            ' land in the wrong columns.
            sQuery = "INSERT INTO adressenzusatz(ALTATECNummer, Text001, Text002, Text003, Text004, Text005, Text006, Text007, Text008, Text009, Text010, Text011, Text012, Text013, Text014, Text015, Text016, Text017, Text018, Text019, Text020, Text021, Text022, Text023, Text024, Text025, Text026, Text027, Text028, Text029, Text030, Memo001, Memo002, Memo003, Memo004, Memo005, Memo006, Memo007, Memo008, Memo009, Memo010) VALUES (" & ALTATECNummer & ", '" & SqlText(Text001) & "', '" & SqlText(Text002) & "', '" & SqlText(Text003) & "', '" & SqlText(Text004) & "', '" & SqlText(Text005) & "', '" & SqlText(Text006) & "', '" & SqlText(Text007) & "', '" & SqlText(Text008) & "', '" & SqlText(Text009) & "', '" & SqlText(Text010) & "', '" & SqlText(Text011) & "', '" & SqlText(Text012) & "', '" & SqlText(Text013) & "', '" & SqlText(Text014) & "', '" & SqlText(Text015) & "', '" & SqlText(Text016) & "', '" & SqlText(Text017) & "', '" & SqlText(Text018) & "', '" & SqlText(Text019) & "', '" & SqlText(Text020) & "', '" & SqlText(Text021) & "', '" & SqlText(Text022) & "', '" & SqlText(Text023) & "', '" & SqlText(Text024) & "', '" & SqlText(Text025) & "', '" & SqlText(Text026) & "', '" & SqlText(Text027) & "', '" & SqlText(Text028) & "', '" & SqlText(Text029) & "', '" & SqlText(Text030) & "', '" & SqlText(Memo001) & "', '" & SqlText(Memo002) & "', '" & SqlText(Memo003) & "', '" & SqlText(Memo004) & "', '" & SqlText(Memo005) & "', '" & SqlText(Memo006) & "', '" & SqlText(Memo007) & "', '" & SqlText(Memo008) & "', '" & SqlText(Memo009) & "', '" & SqlText(Memo010) & "');"
        Else
            ' The UPDATE sets every listed column, including the key, to the object's current
            ' value and chooses the row by that same key, so the key itself never changes through
            ' this statement. Properties that are Nothing become '' through SqlText, so a cleared
            ' property overwrites the stored text with an empty string rather than NULL.
            sQuery = "UPDATE adressenzusatz SET ALTATECNummer = " & ALTATECNummer & ", Text001 = '" & SqlText(Text001) & "', Text002 = '" & SqlText(Text002) & "', Text003 = '" & SqlText(Text003) & "', Text004 = '" & SqlText(Text004) & "', Text005 = '" & SqlText(Text005) & "', Text006 = '" & SqlText(Text006) & "', Text007 = '" & SqlText(Text007) & "', Text008 = '" & SqlText(Text008) & "', Text009 = '" & SqlText(Text009) & "', Text010 = '" & SqlText(Text010) & "', Text011 = '" & SqlText(Text011) & "', Text012 = '" & SqlText(Text012) & "', Text013 = '" & SqlText(Text013) & "', Text014 = '" & SqlText(Text014) & "', Text015 = '" & SqlText(Text015) & "', Text016 = '" & SqlText(Text016) & "', Text017 = '" & SqlText(Text017) & "', Text018 = '" & SqlText(Text018) & "', Text019 = '" & SqlText(Text019) & "', Text020 = '" & SqlText(Text020) & "', Text021 = '" & SqlText(Text021) & "', Text022 = '" & SqlText(Text022) & "', Text023 = '" & SqlText(Text023) & "', Text024 = '" & SqlText(Text024) & "', Text025 = '" & SqlText(Text025) & "', Text026 = '" & SqlText(Text026) & "', Text027 = '" & SqlText(Text027) & "', Text028 = '" & SqlText(Text028) & "', Text029 = '" & SqlText(Text029) & "', Text030 = '" & SqlText(Text030) & "', Memo001 = '" & SqlText(Memo001) & "', Memo002 = '" & SqlText(Memo002) & "', Memo003 = '" & SqlText(Memo003) & "', Memo004 = '" & SqlText(Memo004) & "', Memo005 = '" & SqlText(Memo005) & "', Memo006 = '" & SqlText(Memo006) & "', Memo007 = '" & SqlText(Memo007) & "', Memo008 = '" & SqlText(Memo008) & "', Memo009 = '" & SqlText(Memo009) & "', Memo010 = '" & SqlText(Memo010) & "' WHERE ALTATECNummer = " & ALTATECNummer & ";"
        End If

        ' The result of ExecuteNonQuery goes through Convert.ToBoolean. If that result is numeric,
        ' zero gives False and any other value gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sQuery, Datenbank))
    End Function

    ''' <summary>
    ''' SqlText returns an empty string for Nothing, so the concatenations in Update never receive
    ''' Nothing. Any other value goes to MySqlHelper.EscapeString from the MySQL connector, which
    ''' escapes characters such as quotes and backslashes so the value stays inside the single
    ''' quotes that Update puts around it. The function is Shared because it reads no instance
    ''' state.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Löscht die entsprechende Zeile
    ''' </summary>
    ''' <returns>True/False</returns>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' The row is chosen by the current ALTATECNummer, written into the statement as a number.
        ' The object keeps its values and key after the delete. A later Update(True, ...)
        ' therefore finds no row, sees that the key is not -1, and inserts the row again under the
        ' same key.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM adressenzusatz WHERE ALTATECNummer = " & ALTATECNummer, Datenbank))
    End Function
End Class
