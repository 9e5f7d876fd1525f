Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.MVVM

''' <summary>
''' Holds one row of the gruppen table as bindable properties, together with the code that loads,
''' saves and deletes such rows. Objects come from Getgruppen, which builds a SELECT and fills one
''' new object per result row, or from either constructor. Update chooses between INSERT and UPDATE
''' by checking for a row with the current Nummer, and Delete removes rows with that Nummer, so
''' Nummer is the value that ties an object to its row. Every statement is assembled as text:
''' strings pass through SqlText, Double values through SqlZahl, and Date values through SqlDatum.
''' </summary>
Public Class gruppen
    Inherits EntitieBase

    ''' <summary>
    ''' -1 marks an object that has no row number yet, and Update replaces it with a value from
    ''' ZählerID before inserting. Getgruppen overwrites it only when the Nummer column is selected
    ''' and not NULL. An object loaded without that column therefore keeps -1, so a later Update
    ''' looks up Nummer -1 rather than the row it was read from.
    ''' </summary>
    Private _Nummer As Int64 = -1
    Private _Gruppennummer As Int64
    Private _Gruppenname As String
    Private _Gruppe As String
    Private _GruppennameE As String
    Private _TEMP As String
    Private _Gruppennummer2 As Int64
    Private _Gruppennummer3 As Int64
    Private _Gruppennummer4 As Int64
    Private _URL As String
    Private _Gewicht As Double
    ''' <summary>
    ''' Stays at the default Date value, 1 January of year 1, when the column is NULL or was not
    ''' selected. Update still hands that default to SqlDatum when it saves.
    ''' </summary>
    Private _Datum As Date
    Private _Beschreibung As String
    Private _Name1 As String
    Private _Name2 As String
    Private _Name3 As String
    Private _Strasse As String
    Private _Land As String
    Private _PLZ As String
    Private _Ort As String
    Private _Homepage As String
    Private _HomepageDownload As String
    Private _Gruppennummer5 As Int64
    Private _Gruppennummer6 As Int64
    Private _Gruppennummer7 As Int64
    Private _Gruppennummer8 As Int64
    Private _Gruppennummer9 As Int64
    Private _Gruppennummer10 As Int64
    ''' <summary>
    ''' These SMTP and mail strings are read at positions 28, 29, 31 and 32 in the all-columns load,
    ''' with TStamp sitting at 30 between them.
    ''' </summary>
    Private _SMTPUsername As String
    Private _SMTPKennwort As String
    ''' <summary>
    ''' Filled from position 30 on load. Neither the INSERT column list nor the UPDATE SET list in
    ''' Update names TStamp, so a value set here is not written back by this class.
    ''' </summary>
    Private _TStamp As Date
    Private _EmailName As String
    Private _SMTPComputer As String
    Private _Weiterleiten As String
    ''' <summary>
    ''' Double fields like this one are written through SqlZahl in Update, while the Int64 and
    ''' Integer fields are concatenated directly.
    ''' </summary>
    Private _dblSonstiges01 As Double
    Private _dblSonstiges02 As Double
    ''' <summary>
    ''' The only Integer field. In every column list it sits between dblSonstiges02 and
    ''' dblSonstiges03, at position 36 on load.
    ''' </summary>
    Private _BStufe As Integer
    Private _dblSonstiges03 As Double
    Private _dblSonstiges04 As Double
    Private _dblSonstigesM01 As Double
    Private _dblSonstigesM02 As Double
    Private _dblSonstigesM03 As Double
    Private _dblSonstigesM04 As Double
    Private _dblSonstigesM05 As Double
    Private _dblSonstigesP01 As Double
    Private _dblSonstigesP02 As Double
    Private _dblSonstigesP03 As Double
    Private _dblSonstigesP04 As Double
    Private _dblSonstigesP05 As Double
    ''' <summary>
    ''' The six memo strings are the last columns, at positions 49 to 54. They are quoted and
    ''' escaped like every other text column.
    ''' </summary>
    Private _SonstigesMemo01 As String
    Private _SonstigesMemo02 As String
    Private _SonstigesMemo03 As String
    Private _SonstigesMemo04 As String
    Private _SonstigesMemo05 As String
    Private _SonstigesMemo06 As String

    ''' <summary>
    ''' Leaves every field at its default: Nummer at -1, numbers at 0, dates at the default Date and
    ''' strings at Nothing. Getgruppen creates one of these per row and then sets only the columns
    ''' it actually read.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes one argument per field, in the same order the all-columns load reads the table by
    ''' position, and assigns the fields directly. Because the fields are set without going through
    ''' the properties, no change notification is raised while the object is being built.
    ''' </summary>
    Public Sub New(nummer As Int64, gruppennummer As Int64, gruppenname As String, gruppe As String, gruppennamee As String, temp As String, gruppennummer2 As Int64, gruppennummer3 As Int64, gruppennummer4 As Int64, url As String, gewicht As Double, datum As Date, beschreibung As String, name1 As String, name2 As String, name3 As String, strasse As String, land As String, plz As String, ort As String, homepage As String, homepagedownload As String, gruppennummer5 As Int64, gruppennummer6 As Int64, gruppennummer7 As Int64, gruppennummer8 As Int64, gruppennummer9 As Int64, gruppennummer10 As Int64, smtpusername As String, smtpkennwort As String, tstamp As Date, emailname As String, smtpcomputer As String, weiterleiten As String, dblsonstiges01 As Double, dblsonstiges02 As Double, bstufe As Integer, dblsonstiges03 As Double, dblsonstiges04 As Double, dblsonstigesm01 As Double, dblsonstigesm02 As Double, dblsonstigesm03 As Double, dblsonstigesm04 As Double, dblsonstigesm05 As Double, dblsonstigesp01 As Double, dblsonstigesp02 As Double, dblsonstigesp03 As Double, dblsonstigesp04 As Double, dblsonstigesp05 As Double, sonstigesmemo01 As String, sonstigesmemo02 As String, sonstigesmemo03 As String, sonstigesmemo04 As String, sonstigesmemo05 As String, sonstigesmemo06 As String)
        _Nummer = nummer
        _Gruppennummer = gruppennummer
        _Gruppenname = gruppenname
        _Gruppe = gruppe
        _GruppennameE = gruppennamee
        _TEMP = temp
        _Gruppennummer2 = gruppennummer2
        _Gruppennummer3 = gruppennummer3
        _Gruppennummer4 = gruppennummer4
        _URL = url
        _Gewicht = gewicht
        _Datum = datum
        _Beschreibung = beschreibung
        _Name1 = name1
        _Name2 = name2
        _Name3 = name3
        _Strasse = strasse
        _Land = land
        _PLZ = plz
        _Ort = ort
        _Homepage = homepage
        _HomepageDownload = homepagedownload
        _Gruppennummer5 = gruppennummer5
        _Gruppennummer6 = gruppennummer6
        _Gruppennummer7 = gruppennummer7
        _Gruppennummer8 = gruppennummer8
        _Gruppennummer9 = gruppennummer9
        _Gruppennummer10 = gruppennummer10
        _SMTPUsername = smtpusername
        _SMTPKennwort = smtpkennwort
        _TStamp = tstamp
        _EmailName = emailname
        _SMTPComputer = smtpcomputer
        _Weiterleiten = weiterleiten
        _dblSonstiges01 = dblsonstiges01
        _dblSonstiges02 = dblsonstiges02
        _BStufe = bstufe
        _dblSonstiges03 = dblsonstiges03
        _dblSonstiges04 = dblsonstiges04
        _dblSonstigesM01 = dblsonstigesm01
        _dblSonstigesM02 = dblsonstigesm02
        _dblSonstigesM03 = dblsonstigesm03
        _dblSonstigesM04 = dblsonstigesm04
        _dblSonstigesM05 = dblsonstigesm05
        _dblSonstigesP01 = dblsonstigesp01
        _dblSonstigesP02 = dblsonstigesp02
        _dblSonstigesP03 = dblsonstigesp03
        _dblSonstigesP04 = dblsonstigesp04
        _dblSonstigesP05 = dblsonstigesp05
        _SonstigesMemo01 = sonstigesmemo01
        _SonstigesMemo02 = sonstigesmemo02
        _SonstigesMemo03 = sonstigesmemo03
        _SonstigesMemo04 = sonstigesmemo04
        _SonstigesMemo05 = sonstigesmemo05
        _SonstigesMemo06 = sonstigesmemo06
    End Sub

    ''' <summary>
    ''' The key column: Update's existence check, its WHERE clause and Delete all use the current
    ''' value. Changing Nummer therefore points those calls at a different row. Update assigns it
    ''' through this setter when it draws a new number.
    ''' </summary>
    Public Property Nummer As Int64
        Get
            Return _Nummer
        End Get
        Set(value As Int64)
            ' The field is stored before NotifyPropertyChanged is called, so a handler reading
            ' Nummer already sees the new value. The setter does not compare old and new, so
            ' assigning the same number still notifies. The same pattern holds for every property
            ' below.
            _Nummer = value
            MyBase.NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Int64 columns such as this one are written unquoted by plain concatenation in Update. A
    ''' value of 0 is therefore written as 0, not as NULL.
    ''' </summary>
    Public Property Gruppennummer As Int64
        Get
            Return _Gruppennummer
        End Get
        Set(value As Int64)
            _Gruppennummer = value
            MyBase.NotifyPropertyChanged("Gruppennummer")
        End Set
    End Property

    ''' <summary>
    ''' Text columns such as this one are quoted in Update after SqlText. A Nothing value is written
    ''' as the empty literal '' because Visual Basic concatenates Nothing as an empty string. The
    ''' string passed to NotifyPropertyChanged is the property's own name and must be kept in step
    ''' if the property is renamed.
    ''' </summary>
    Public Property Gruppenname As String
        Get
            Return _Gruppenname
        End Get
        Set(value As String)
            _Gruppenname = value
            MyBase.NotifyPropertyChanged("Gruppenname")
        End Set
    End Property

    Public Property Gruppe As String
        Get
            Return _Gruppe
        End Get
        Set(value As String)
            _Gruppe = value
            MyBase.NotifyPropertyChanged("Gruppe")
        End Set
    End Property

    Public Property GruppennameE As String
        Get
            Return _GruppennameE
        End Get
        Set(value As String)
            _GruppennameE = value
            MyBase.NotifyPropertyChanged("GruppennameE")
        End Set
    End Property

    Public Property TEMP As String
        Get
            Return _TEMP
        End Get
        Set(value As String)
            _TEMP = value
            MyBase.NotifyPropertyChanged("TEMP")
        End Set
    End Property

    ''' <summary>
    ''' Gruppennummer2 to Gruppennummer10 are separate Int64 columns. The all-columns load reads 2
    ''' to 4 at positions 6 to 8 and 5 to 10 at positions 22 to 27, so the suffix numbers do not
    ''' follow the column order.
    ''' </summary>
    Public Property Gruppennummer2 As Int64
        Get
            Return _Gruppennummer2
        End Get
        Set(value As Int64)
            _Gruppennummer2 = value
            MyBase.NotifyPropertyChanged("Gruppennummer2")
        End Set
    End Property

    Public Property Gruppennummer3 As Int64
        Get
            Return _Gruppennummer3
        End Get
        Set(value As Int64)
            _Gruppennummer3 = value
            MyBase.NotifyPropertyChanged("Gruppennummer3")
        End Set
    End Property

    Public Property Gruppennummer4 As Int64
        Get
            Return _Gruppennummer4
        End Get
        Set(value As Int64)
            _Gruppennummer4 = value
            MyBase.NotifyPropertyChanged("Gruppennummer4")
        End Set
    End Property

    Public Property URL As String
        Get
            Return _URL
        End Get
        Set(value As String)
            _URL = value
            MyBase.NotifyPropertyChanged("URL")
        End Set
    End Property

    ''' <summary>
    ''' A Double that Update writes through SqlZahl. On load it comes from position 10 and is
    ''' converted from the reader's Object value.
    ''' </summary>
    Public Property Gewicht As Double
        Get
            Return _Gewicht
        End Get
        Set(value As Double)
            _Gewicht = value
            MyBase.NotifyPropertyChanged("Gewicht")
        End Set
    End Property

    ''' <summary>
    ''' Both load branches read this with GetDateTime rather than through the indexer. Update writes
    ''' it through SqlDatum inside single quotes.
    ''' </summary>
    Public Property Datum As Date
        Get
            Return _Datum
        End Get
        Set(value As Date)
            _Datum = value
            MyBase.NotifyPropertyChanged("Datum")
        End Set
    End Property

    Public Property Beschreibung As String
        Get
            Return _Beschreibung
        End Get
        Set(value As String)
            _Beschreibung = value
            MyBase.NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    Public Property Name1 As String
        Get
            Return _Name1
        End Get
        Set(value As String)
            _Name1 = value
            MyBase.NotifyPropertyChanged("Name1")
        End Set
    End Property

    Public Property Name2 As String
        Get
            Return _Name2
        End Get
        Set(value As String)
            _Name2 = value
            MyBase.NotifyPropertyChanged("Name2")
        End Set
    End Property

    Public Property Name3 As String
        Get
            Return _Name3
        End Get
        Set(value As String)
            _Name3 = value
            MyBase.NotifyPropertyChanged("Name3")
        End Set
    End Property

    Public Property Strasse As String
        Get
            Return _Strasse
        End Get
        Set(value As String)
            _Strasse = value
            MyBase.NotifyPropertyChanged("Strasse")
        End Set
    End Property

    Public Property Land As String
        Get
            Return _Land
        End Get
        Set(value As String)
            _Land = value
            MyBase.NotifyPropertyChanged("Land")
        End Set
    End Property

    Public Property PLZ As String
        Get
            Return _PLZ
        End Get
        Set(value As String)
            _PLZ = value
            MyBase.NotifyPropertyChanged("PLZ")
        End Set
    End Property

    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(value As String)
            _Ort = value
            MyBase.NotifyPropertyChanged("Ort")
        End Set
    End Property

    Public Property Homepage As String
        Get
            Return _Homepage
        End Get
        Set(value As String)
            _Homepage = value
            MyBase.NotifyPropertyChanged("Homepage")
        End Set
    End Property

    Public Property HomepageDownload As String
        Get
            Return _HomepageDownload
        End Get
        Set(value As String)
            _HomepageDownload = value
            MyBase.NotifyPropertyChanged("HomepageDownload")
        End Set
    End Property

    Public Property Gruppennummer5 As Int64
        Get
            Return _Gruppennummer5
        End Get
        Set(value As Int64)
            _Gruppennummer5 = value
            MyBase.NotifyPropertyChanged("Gruppennummer5")
        End Set
    End Property

    Public Property Gruppennummer6 As Int64
        Get
            Return _Gruppennummer6
        End Get
        Set(value As Int64)
            _Gruppennummer6 = value
            MyBase.NotifyPropertyChanged("Gruppennummer6")
        End Set
    End Property

    Public Property Gruppennummer7 As Int64
        Get
            Return _Gruppennummer7
        End Get
        Set(value As Int64)
            _Gruppennummer7 = value
            MyBase.NotifyPropertyChanged("Gruppennummer7")
        End Set
    End Property

    Public Property Gruppennummer8 As Int64
        Get
            Return _Gruppennummer8
        End Get
        Set(value As Int64)
            _Gruppennummer8 = value
            MyBase.NotifyPropertyChanged("Gruppennummer8")
        End Set
    End Property

    Public Property Gruppennummer9 As Int64
        Get
            Return _Gruppennummer9
        End Get
        Set(value As Int64)
            _Gruppennummer9 = value
            MyBase.NotifyPropertyChanged("Gruppennummer9")
        End Set
    End Property

    Public Property Gruppennummer10 As Int64
        Get
            Return _Gruppennummer10
        End Get
        Set(value As Int64)
            _Gruppennummer10 = value
            MyBase.NotifyPropertyChanged("Gruppennummer10")
        End Set
    End Property

    Public Property SMTPUsername As String
        Get
            Return _SMTPUsername
        End Get
        Set(value As String)
            _SMTPUsername = value
            MyBase.NotifyPropertyChanged("SMTPUsername")
        End Set
    End Property

    Public Property SMTPKennwort As String
        Get
            Return _SMTPKennwort
        End Get
        Set(value As String)
            _SMTPKennwort = value
            MyBase.NotifyPropertyChanged("SMTPKennwort")
        End Set
    End Property

    ''' <summary>
    ''' Setting this only raises the notification; Update writes no TStamp value.
    ''' </summary>
    Public Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = value
            MyBase.NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Public Property EmailName As String
        Get
            Return _EmailName
        End Get
        Set(value As String)
            _EmailName = value
            MyBase.NotifyPropertyChanged("EmailName")
        End Set
    End Property

    Public Property SMTPComputer As String
        Get
            Return _SMTPComputer
        End Get
        Set(value As String)
            _SMTPComputer = value
            MyBase.NotifyPropertyChanged("SMTPComputer")
        End Set
    End Property

    Public Property Weiterleiten As String
        Get
            Return _Weiterleiten
        End Get
        Set(value As String)
            _Weiterleiten = value
            MyBase.NotifyPropertyChanged("Weiterleiten")
        End Set
    End Property

    ''' <summary>
    ''' The dblSonstiges, dblSonstigesM and dblSonstigesP groups all pass through SqlZahl when
    ''' saved. On load they occupy positions 34 to 35, 37 to 38 and 39 to 48.
    ''' </summary>
    Public Property dblSonstiges01 As Double
        Get
            Return _dblSonstiges01
        End Get
        Set(value As Double)
            _dblSonstiges01 = value
            MyBase.NotifyPropertyChanged("dblSonstiges01")
        End Set
    End Property

    Public Property dblSonstiges02 As Double
        Get
            Return _dblSonstiges02
        End Get
        Set(value As Double)
            _dblSonstiges02 = value
            MyBase.NotifyPropertyChanged("dblSonstiges02")
        End Set
    End Property

    ''' <summary>
    ''' Kept at position 36 in the all-columns load. Any code that maps columns by position must
    ''' keep it between dblSonstiges02 and dblSonstiges03.
    ''' </summary>
    Public Property BStufe As Integer
        Get
            Return _BStufe
        End Get
        Set(value As Integer)
            _BStufe = value
            MyBase.NotifyPropertyChanged("BStufe")
        End Set
    End Property

    Public Property dblSonstiges03 As Double
        Get
            Return _dblSonstiges03
        End Get
        Set(value As Double)
            _dblSonstiges03 = value
            MyBase.NotifyPropertyChanged("dblSonstiges03")
        End Set
    End Property

    Public Property dblSonstiges04 As Double
        Get
            Return _dblSonstiges04
        End Get
        Set(value As Double)
            _dblSonstiges04 = value
            MyBase.NotifyPropertyChanged("dblSonstiges04")
        End Set
    End Property

    Public Property dblSonstigesM01 As Double
        Get
            Return _dblSonstigesM01
        End Get
        Set(value As Double)
            _dblSonstigesM01 = value
            MyBase.NotifyPropertyChanged("dblSonstigesM01")
        End Set
    End Property

    Public Property dblSonstigesM02 As Double
        Get
            Return _dblSonstigesM02
        End Get
        Set(value As Double)
            _dblSonstigesM02 = value
            MyBase.NotifyPropertyChanged("dblSonstigesM02")
        End Set
    End Property

    Public Property dblSonstigesM03 As Double
        Get
            Return _dblSonstigesM03
        End Get
        Set(value As Double)
            _dblSonstigesM03 = value
            MyBase.NotifyPropertyChanged("dblSonstigesM03")
        End Set
    End Property

    Public Property dblSonstigesM04 As Double
        Get
            Return _dblSonstigesM04
        End Get
        Set(value As Double)
            _dblSonstigesM04 = value
            MyBase.NotifyPropertyChanged("dblSonstigesM04")
        End Set
    End Property

    Public Property dblSonstigesM05 As Double
        Get
            Return _dblSonstigesM05
        End Get
        Set(value As Double)
            _dblSonstigesM05 = value
            MyBase.NotifyPropertyChanged("dblSonstigesM05")
        End Set
    End Property

    Public Property dblSonstigesP01 As Double
        Get
            Return _dblSonstigesP01
        End Get
        Set(value As Double)
            _dblSonstigesP01 = value
            MyBase.NotifyPropertyChanged("dblSonstigesP01")
        End Set
    End Property

    Public Property dblSonstigesP02 As Double
        Get
            Return _dblSonstigesP02
        End Get
        Set(value As Double)
            _dblSonstigesP02 = value
            MyBase.NotifyPropertyChanged("dblSonstigesP02")
        End Set
    End Property

    Public Property dblSonstigesP03 As Double
        Get
            Return _dblSonstigesP03
        End Get
        Set(value As Double)
            _dblSonstigesP03 = value
            MyBase.NotifyPropertyChanged("dblSonstigesP03")
        End Set
    End Property

    Public Property dblSonstigesP04 As Double
        Get
            Return _dblSonstigesP04
        End Get
        Set(value As Double)
            _dblSonstigesP04 = value
            MyBase.NotifyPropertyChanged("dblSonstigesP04")
        End Set
    End Property

    Public Property dblSonstigesP05 As Double
        Get
            Return _dblSonstigesP05
        End Get
        Set(value As Double)
            _dblSonstigesP05 = value
            MyBase.NotifyPropertyChanged("dblSonstigesP05")
        End Set
    End Property

    ''' <summary>
    ''' SonstigesMemo01 through SonstigesMemo06 are read at positions 49 to 54. They are the last
    ''' positions the all-columns load checks.
    ''' </summary>
    Public Property SonstigesMemo01 As String
        Get
            Return _SonstigesMemo01
        End Get
        Set(value As String)
            _SonstigesMemo01 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo01")
        End Set
    End Property

    Public Property SonstigesMemo02 As String
        Get
            Return _SonstigesMemo02
        End Get
        Set(value As String)
            _SonstigesMemo02 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo02")
        End Set
    End Property

    Public Property SonstigesMemo03 As String
        Get
            Return _SonstigesMemo03
        End Get
        Set(value As String)
            _SonstigesMemo03 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo03")
        End Set
    End Property

    Public Property SonstigesMemo04 As String
        Get
            Return _SonstigesMemo04
        End Get
        Set(value As String)
            _SonstigesMemo04 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo04")
        End Set
    End Property

    Public Property SonstigesMemo05 As String
        Get
            Return _SonstigesMemo05
        End Get
        Set(value As String)
            _SonstigesMemo05 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo05")
        End Set
    End Property

    Public Property SonstigesMemo06 As String
        Get
            Return _SonstigesMemo06
        End Get
        Set(value As String)
            _SonstigesMemo06 = value
            MyBase.NotifyPropertyChanged("SonstigesMemo06")
        End Set
    End Property

    ''' <summary>
    ''' Queries the gruppen table and returns one new object per row. sFelder is either exactly "*"
    ''' or a comma-separated column list, and it must not be Nothing because ToUpper is called on
    ''' it. WhereBediengung is inserted verbatim as the WHERE clause, or left out when it is empty.
    ''' The method uses no state of the instance it is called on, so any instance, such as New
    ''' gruppen(), can be used to call it. With no matching rows the result is an empty collection,
    ''' not Nothing.
    ''' </summary>
    Public Function Getgruppen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObservableCollection(Of gruppen)
        Dim lList As ObservableCollection(Of gruppen) = New ObservableCollection(Of gruppen)
        altatecClient.Init(Nothing)


        Dim Sql As String = String.Empty

        ' Prepares the name list used by the partial branch. Upper-casing first lets Replace
        ' remove a "gruppen." prefix written in any letter case. Example: "gruppen.Nummer,
        ' Gruppenname" becomes "NUMMER, GRUPPENNAME" and splits into "NUMMER" and " GRUPPENNAME",
        ' whose leading space is removed by the Trim in the Select Case.
        Dim Arr() As String = Split(sFelder.ToUpper.Replace("GRUPPEN.", "").ToString, ",")

        ' Wenn alle Felder ausgewählt werden wollen...
        If sFelder = "*" Then

            If WhereBediengung = String.Empty Then
                Sql = "SELECT * FROM gruppen;"
            Else
                Sql = String.Format("SELECT * FROM gruppen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Sql = String.Format("SELECT {0} FROM gruppen;", sFelder)
            Else
                Sql = String.Format("SELECT {0} FROM gruppen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This assignment replaces the statement built just above, so it is the text sent to the
        ' database. Because "*" is passed straight into {0}, it yields the same SELECT * text in
        ' the all-columns case. Example: sFelder "Nummer, Gruppenname" with WhereBediengung
        ' "Gruppennummer = 3" gives "SELECT Nummer, Gruppenname FROM gruppen WHERE Gruppennummer =
        ' 3; ". The = comparison treats Nothing like an empty string, so a Nothing condition also
        ' drops the WHERE clause.
        If WhereBediengung = String.Empty Then
            Sql = String.Format("SELECT {0} FROM gruppen;", sFelder)
        Else
            Sql = String.Format("SELECT {0} FROM gruppen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer takes the statement and the Datenbank argument, and its Reader is walked
        ' row by row while the container is open. Using disposes the container when the loop
        ' finishes or when an exception leaves the block.
        Using Container As DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)
            ' When HasRows is false the loop is skipped and the empty collection is returned.
            If Container.Reader.HasRows Then
                Do While Container.Reader.Read()
                    ' The local variable shares the class's name. Inside the loop, gruppen refers
                    ' to this new instance, not to the type.
                    Dim gruppen As New gruppen()
                    ' Repeats the exact "*" test to decide how columns are matched: by fixed
                    ' position here, and by requested name in the Else branch. A value such as "
                    ' *" with spaces fails this test and takes the Else branch.
                    If sFelder = "*" Then
                        ' IsDBNull is checked by ordinal 0 to 54, but each value is fetched by
                        ' column name. The table's column order must therefore match this list for
                        ' each check to test the column it guards. A NULL column leaves the
                        ' property at its default.
                        If Not Container.Reader.IsDBNull(0) Then gruppen.Nummer = Container.Reader("Nummer")
                        ' The reader returns Object, and the assignment converts it to Int64
                        ' late-bound, which depends on Option Strict Off. A value that cannot
                        ' convert throws, which ends the whole load and leaves the already-filled
                        ' list unreturned.
                        If Not Container.Reader.IsDBNull(1) Then gruppen.Gruppennummer = Container.Reader("Gruppennummer")
                        ' String columns are converted with ToString only after the NULL test. A
                        ' non-NULL empty column therefore gives "", while a NULL column leaves
                        ' Nothing.
                        If Not Container.Reader.IsDBNull(2) Then gruppen.Gruppenname = Container.Reader("Gruppenname").ToString()
                        If Not Container.Reader.IsDBNull(3) Then gruppen.Gruppe = Container.Reader("Gruppe").ToString()
                        If Not Container.Reader.IsDBNull(4) Then gruppen.GruppennameE = Container.Reader("GruppennameE").ToString()
                        If Not Container.Reader.IsDBNull(5) Then gruppen.TEMP = Container.Reader("TEMP").ToString()
                        If Not Container.Reader.IsDBNull(6) Then gruppen.Gruppennummer2 = Container.Reader("Gruppennummer2")
                        If Not Container.Reader.IsDBNull(7) Then gruppen.Gruppennummer3 = Container.Reader("Gruppennummer3")
                        If Not Container.Reader.IsDBNull(8) Then gruppen.Gruppennummer4 = Container.Reader("Gruppennummer4")
                        If Not Container.Reader.IsDBNull(9) Then gruppen.URL = Container.Reader("URL").ToString()
                        ' Converted from Object to Double by the same late-bound assignment as the
                        ' integer columns.
                        If Not Container.Reader.IsDBNull(10) Then gruppen.Gewicht = Container.Reader("Gewicht")
                        ' Datum is read through GetDateTime by name, while its NULL test uses
                        ' position 11.
                        If Not Container.Reader.IsDBNull(11) Then gruppen.Datum = Container.Reader.GetDateTime("Datum")
                        If Not Container.Reader.IsDBNull(12) Then gruppen.Beschreibung = Container.Reader("Beschreibung").ToString()
                        If Not Container.Reader.IsDBNull(13) Then gruppen.Name1 = Container.Reader("Name1").ToString()
                        If Not Container.Reader.IsDBNull(14) Then gruppen.Name2 = Container.Reader("Name2").ToString()
                        If Not Container.Reader.IsDBNull(15) Then gruppen.Name3 = Container.Reader("Name3").ToString()
                        If Not Container.Reader.IsDBNull(16) Then gruppen.Strasse = Container.Reader("Strasse").ToString()
                        If Not Container.Reader.IsDBNull(17) Then gruppen.Land = Container.Reader("Land").ToString()
                        If Not Container.Reader.IsDBNull(18) Then gruppen.PLZ = Container.Reader("PLZ").ToString()
                        If Not Container.Reader.IsDBNull(19) Then gruppen.Ort = Container.Reader("Ort").ToString()
                        If Not Container.Reader.IsDBNull(20) Then gruppen.Homepage = Container.Reader("Homepage").ToString()
                        If Not Container.Reader.IsDBNull(21) Then gruppen.HomepageDownload = Container.Reader("HomepageDownload").ToString()
                        ' The second block of group numbers begins here at position 22, after the
                        ' address and homepage text columns.
                        If Not Container.Reader.IsDBNull(22) Then gruppen.Gruppennummer5 = Container.Reader("Gruppennummer5")
                        If Not Container.Reader.IsDBNull(23) Then gruppen.Gruppennummer6 = Container.Reader("Gruppennummer6")
                        If Not Container.Reader.IsDBNull(24) Then gruppen.Gruppennummer7 = Container.Reader("Gruppennummer7")
                        If Not Container.Reader.IsDBNull(25) Then gruppen.Gruppennummer8 = Container.Reader("Gruppennummer8")
                        If Not Container.Reader.IsDBNull(26) Then gruppen.Gruppennummer9 = Container.Reader("Gruppennummer9")
                        If Not Container.Reader.IsDBNull(27) Then gruppen.Gruppennummer10 = Container.Reader("Gruppennummer10")
                        If Not Container.Reader.IsDBNull(28) Then gruppen.SMTPUsername = Container.Reader("SMTPUsername").ToString()
                        If Not Container.Reader.IsDBNull(29) Then gruppen.SMTPKennwort = Container.Reader("SMTPKennwort").ToString()
                        ' TStamp is loaded at position 30 even though Update never writes it.
                        If Not Container.Reader.IsDBNull(30) Then gruppen.TStamp = Container.Reader.GetDateTime("TStamp")
                        If Not Container.Reader.IsDBNull(31) Then gruppen.EmailName = Container.Reader("EmailName").ToString()
                        If Not Container.Reader.IsDBNull(32) Then gruppen.SMTPComputer = Container.Reader("SMTPComputer").ToString()
                        If Not Container.Reader.IsDBNull(33) Then gruppen.Weiterleiten = Container.Reader("Weiterleiten").ToString()
                        If Not Container.Reader.IsDBNull(34) Then gruppen.dblSonstiges01 = Container.Reader("dblSonstiges01")
                        If Not Container.Reader.IsDBNull(35) Then gruppen.dblSonstiges02 = Container.Reader("dblSonstiges02")
                        ' Converted to Integer, so a stored value outside the Integer range throws
                        ' during the load.
                        If Not Container.Reader.IsDBNull(36) Then gruppen.BStufe = Container.Reader("BStufe")
                        If Not Container.Reader.IsDBNull(37) Then gruppen.dblSonstiges03 = Container.Reader("dblSonstiges03")
                        If Not Container.Reader.IsDBNull(38) Then gruppen.dblSonstiges04 = Container.Reader("dblSonstiges04")
                        If Not Container.Reader.IsDBNull(39) Then gruppen.dblSonstigesM01 = Container.Reader("dblSonstigesM01")
                        If Not Container.Reader.IsDBNull(40) Then gruppen.dblSonstigesM02 = Container.Reader("dblSonstigesM02")
                        If Not Container.Reader.IsDBNull(41) Then gruppen.dblSonstigesM03 = Container.Reader("dblSonstigesM03")
                        If Not Container.Reader.IsDBNull(42) Then gruppen.dblSonstigesM04 = Container.Reader("dblSonstigesM04")
                        If Not Container.Reader.IsDBNull(43) Then gruppen.dblSonstigesM05 = Container.Reader("dblSonstigesM05")
                        If Not Container.Reader.IsDBNull(44) Then gruppen.dblSonstigesP01 = Container.Reader("dblSonstigesP01")
                        If Not Container.Reader.IsDBNull(45) Then gruppen.dblSonstigesP02 = Container.Reader("dblSonstigesP02")
                        If Not Container.Reader.IsDBNull(46) Then gruppen.dblSonstigesP03 = Container.Reader("dblSonstigesP03")
                        If Not Container.Reader.IsDBNull(47) Then gruppen.dblSonstigesP04 = Container.Reader("dblSonstigesP04")
                        If Not Container.Reader.IsDBNull(48) Then gruppen.dblSonstigesP05 = Container.Reader("dblSonstigesP05")
                        If Not Container.Reader.IsDBNull(49) Then gruppen.SonstigesMemo01 = Container.Reader("SonstigesMemo01").ToString()
                        If Not Container.Reader.IsDBNull(50) Then gruppen.SonstigesMemo02 = Container.Reader("SonstigesMemo02").ToString()
                        If Not Container.Reader.IsDBNull(51) Then gruppen.SonstigesMemo03 = Container.Reader("SonstigesMemo03").ToString()
                        If Not Container.Reader.IsDBNull(52) Then gruppen.SonstigesMemo04 = Container.Reader("SonstigesMemo04").ToString()
                        If Not Container.Reader.IsDBNull(53) Then gruppen.SonstigesMemo05 = Container.Reader("SonstigesMemo05").ToString()
                        ' Position 54 is the last one checked. Any further table columns are
                        ' ignored by this branch.
                        If Not Container.Reader.IsDBNull(54) Then gruppen.SonstigesMemo06 = Container.Reader("SonstigesMemo06").ToString()
                    Else
                        ' Walks the requested names in the order given. Each column is found by
                        ' name through GetOrdinal, so the order in sFelder need not match the
                        ' table. A name that matches no Case, such as "NUMMER AS N" or an
                        ' expression, is skipped and leaves its property unset. A name listed
                        ' twice reads the same column again.
                        For Each ArrStr As String In Arr
                            Select Case ArrStr.Trim
                                Case "NUMMER"
                                    ' The Case labels are upper case because Arr was upper-cased,
                                    ' while GetOrdinal and the indexer use the column's own
                                    ' spelling. A requested "gruppen.Nummer" still works, because
                                    ' the result column is named Nummer.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then gruppen.Nummer = Container.Reader("Nummer")
                                Case "GRUPPENNUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer")) Then gruppen.Gruppennummer = Container.Reader("Gruppennummer")
                                Case "GRUPPENNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppenname")) Then gruppen.Gruppenname = Container.Reader("Gruppenname").ToString()
                                Case "GRUPPE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppe")) Then gruppen.Gruppe = Container.Reader("Gruppe").ToString()
                                Case "GRUPPENNAMEE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("GruppennameE")) Then gruppen.GruppennameE = Container.Reader("GruppennameE").ToString()
                                Case "TEMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TEMP")) Then gruppen.TEMP = Container.Reader("TEMP").ToString()
                                Case "GRUPPENNUMMER2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer2")) Then gruppen.Gruppennummer2 = Container.Reader("Gruppennummer2")
                                Case "GRUPPENNUMMER3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer3")) Then gruppen.Gruppennummer3 = Container.Reader("Gruppennummer3")
                                Case "GRUPPENNUMMER4"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer4")) Then gruppen.Gruppennummer4 = Container.Reader("Gruppennummer4")
                                Case "URL"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("URL")) Then gruppen.URL = Container.Reader("URL").ToString()
                                Case "GEWICHT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gewicht")) Then gruppen.Gewicht = Container.Reader("Gewicht")
                                Case "DATUM"
                                    ' As in the all-columns branch, Datum is read with
                                    ' GetDateTime, but here the NULL test uses the ordinal looked
                                    ' up by name.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Datum")) Then gruppen.Datum = Container.Reader.GetDateTime("Datum")
                                Case "BESCHREIBUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung")) Then gruppen.Beschreibung = Container.Reader("Beschreibung").ToString()
                                Case "NAME1"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Name1")) Then gruppen.Name1 = Container.Reader("Name1").ToString()
                                Case "NAME2"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Name2")) Then gruppen.Name2 = Container.Reader("Name2").ToString()
                                Case "NAME3"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Name3")) Then gruppen.Name3 = Container.Reader("Name3").ToString()
                                Case "STRASSE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Strasse")) Then gruppen.Strasse = Container.Reader("Strasse").ToString()
                                Case "LAND"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Land")) Then gruppen.Land = Container.Reader("Land").ToString()
                                Case "PLZ"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("PLZ")) Then gruppen.PLZ = Container.Reader("PLZ").ToString()
                                Case "ORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Ort")) Then gruppen.Ort = Container.Reader("Ort").ToString()
                                Case "HOMEPAGE"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Homepage")) Then gruppen.Homepage = Container.Reader("Homepage").ToString()
                                Case "HOMEPAGEDOWNLOAD"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("HomepageDownload")) Then gruppen.HomepageDownload = Container.Reader("HomepageDownload").ToString()
                                Case "GRUPPENNUMMER5"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer5")) Then gruppen.Gruppennummer5 = Container.Reader("Gruppennummer5")
                                Case "GRUPPENNUMMER6"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer6")) Then gruppen.Gruppennummer6 = Container.Reader("Gruppennummer6")
                                Case "GRUPPENNUMMER7"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer7")) Then gruppen.Gruppennummer7 = Container.Reader("Gruppennummer7")
                                Case "GRUPPENNUMMER8"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer8")) Then gruppen.Gruppennummer8 = Container.Reader("Gruppennummer8")
                                Case "GRUPPENNUMMER9"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer9")) Then gruppen.Gruppennummer9 = Container.Reader("Gruppennummer9")
                                Case "GRUPPENNUMMER10"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Gruppennummer10")) Then gruppen.Gruppennummer10 = Container.Reader("Gruppennummer10")
                                Case "SMTPUSERNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SMTPUsername")) Then gruppen.SMTPUsername = Container.Reader("SMTPUsername").ToString()
                                Case "SMTPKENNWORT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SMTPKennwort")) Then gruppen.SMTPKennwort = Container.Reader("SMTPKennwort").ToString()
                                Case "TSTAMP"
                                    ' TStamp can be requested and loaded here, although saving
                                    ' does not write it back.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then gruppen.TStamp = Container.Reader.GetDateTime("TStamp")
                                Case "EMAILNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("EmailName")) Then gruppen.EmailName = Container.Reader("EmailName").ToString()
                                Case "SMTPCOMPUTER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SMTPComputer")) Then gruppen.SMTPComputer = Container.Reader("SMTPComputer").ToString()
                                Case "WEITERLEITEN"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Weiterleiten")) Then gruppen.Weiterleiten = Container.Reader("Weiterleiten").ToString()
                                Case "DBLSONSTIGES01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges01")) Then gruppen.dblSonstiges01 = Container.Reader("dblSonstiges01")
                                Case "DBLSONSTIGES02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges02")) Then gruppen.dblSonstiges02 = Container.Reader("dblSonstiges02")
                                Case "BSTUFE"
                                    ' Converted to Integer, as in the all-columns branch.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("BStufe")) Then gruppen.BStufe = Container.Reader("BStufe")
                                Case "DBLSONSTIGES03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges03")) Then gruppen.dblSonstiges03 = Container.Reader("dblSonstiges03")
                                Case "DBLSONSTIGES04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstiges04")) Then gruppen.dblSonstiges04 = Container.Reader("dblSonstiges04")
                                Case "DBLSONSTIGESM01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesM01")) Then gruppen.dblSonstigesM01 = Container.Reader("dblSonstigesM01")
                                Case "DBLSONSTIGESM02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesM02")) Then gruppen.dblSonstigesM02 = Container.Reader("dblSonstigesM02")
                                Case "DBLSONSTIGESM03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesM03")) Then gruppen.dblSonstigesM03 = Container.Reader("dblSonstigesM03")
                                Case "DBLSONSTIGESM04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesM04")) Then gruppen.dblSonstigesM04 = Container.Reader("dblSonstigesM04")
                                Case "DBLSONSTIGESM05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesM05")) Then gruppen.dblSonstigesM05 = Container.Reader("dblSonstigesM05")
                                Case "DBLSONSTIGESP01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesP01")) Then gruppen.dblSonstigesP01 = Container.Reader("dblSonstigesP01")
                                Case "DBLSONSTIGESP02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesP02")) Then gruppen.dblSonstigesP02 = Container.Reader("dblSonstigesP02")
                                Case "DBLSONSTIGESP03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesP03")) Then gruppen.dblSonstigesP03 = Container.Reader("dblSonstigesP03")
                                Case "DBLSONSTIGESP04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesP04")) Then gruppen.dblSonstigesP04 = Container.Reader("dblSonstigesP04")
                                Case "DBLSONSTIGESP05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("dblSonstigesP05")) Then gruppen.dblSonstigesP05 = Container.Reader("dblSonstigesP05")
                                Case "SONSTIGESMEMO01"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo01")) Then gruppen.SonstigesMemo01 = Container.Reader("SonstigesMemo01").ToString()
                                Case "SONSTIGESMEMO02"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo02")) Then gruppen.SonstigesMemo02 = Container.Reader("SonstigesMemo02").ToString()
                                Case "SONSTIGESMEMO03"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo03")) Then gruppen.SonstigesMemo03 = Container.Reader("SonstigesMemo03").ToString()
                                Case "SONSTIGESMEMO04"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo04")) Then gruppen.SonstigesMemo04 = Container.Reader("SonstigesMemo04").ToString()
                                Case "SONSTIGESMEMO05"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo05")) Then gruppen.SonstigesMemo05 = Container.Reader("SonstigesMemo05").ToString()
                                Case "SONSTIGESMEMO06"
                                    ' The last recognised name; any other entry in Arr falls
                                    ' through the Select Case without effect.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("SonstigesMemo06")) Then gruppen.SonstigesMemo06 = Container.Reader("SonstigesMemo06").ToString()
                            End Select
                        Next
                    End If

                    ' Each loaded object keeps the Datenbank it was read from in its Database
                    ' property.
                    gruppen.Database = Datenbank

                    ' Die Elemente der Liste hinzufügen.
                    lList.Add(gruppen)
                Loop
            End If
        End Using
        ' Returned after Using has closed the container. Each item holds only the properties that
        ' were filled from its row.
        Return lList
    End Function

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted MySQL string literal through
    ''' MySqlHelper.EscapeString, which puts a backslash before quote and backslash characters. For
    ''' example, a'b becomes a\'b. Nothing is returned as Nothing, which the callers' concatenation
    ''' turns into ''.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return Nothing
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' Writes this object to the table. It first asks existsRecord about the current Nummer. Only
    ''' when that reports no row and AnlegenWennNeu is True does it INSERT; in every other case it
    ''' sends an UPDATE whose WHERE clause is Nummer = current value. With AnlegenWennNeu False and
    ''' no such row, that UPDATE therefore matches nothing.
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
        Dim Existiert As Boolean = altatec.Database.MySql.existsRecord("gruppen", "Nummer", Nummer, Datenbank)
        Dim Sql As String = String.Empty

        ' Not binds tighter than And, so this reads (Not Existiert) And AnlegenWennNeu. And
        ' evaluates both sides, which changes nothing here because both sides are plain Boolean
        ' locals.
        If Not (Existiert) And (AnlegenWennNeu) Then
            ' Only the -1 marker gets a new number. A caller-chosen Nummer that is not yet in the
            ' table is inserted as given.
            If Nummer = -1 Then
                ' If Datenbank is Nothing, a new Database object supplies the counter value, while
                ' existsRecord and ExecuteNonQuery still receive the Nothing passed in. Assigning
                ' through the property keeps the new number on the object and raises the Nummer
                ' notification, so later calls use that number.
                Nummer = If(Datenbank, New Database.Database()).ZählerID("gruppen")
            End If
            ' Datensatz existiert noch nicht, also anlegen
            Sql = "INSERT INTO gruppen(Nummer, Gruppennummer, Gruppenname, Gruppe, GruppennameE, TEMP, Gruppennummer2, Gruppennummer3, Gruppennummer4, URL, Gewicht, Datum, Beschreibung, Name1, Name2, Name3, Strasse, Land, PLZ, Ort, Homepage, HomepageDownload, Gruppennummer5, Gruppennummer6, Gruppennummer7, Gruppennummer8, Gruppennummer9, Gruppennummer10, SMTPUsername, SMTPKennwort, EmailName, SMTPComputer, Weiterleiten, dblSonstiges01, dblSonstiges02, BStufe, dblSonstiges03, dblSonstiges04, dblSonstigesM01, dblSonstigesM02, dblSonstigesM03, dblSonstigesM04, dblSonstigesM05, dblSonstigesP01, dblSonstigesP02, dblSonstigesP03, dblSonstigesP04, dblSonstigesP05, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04, SonstigesMemo05, SonstigesMemo06) VALUES (" & Nummer & ", " & Gruppennummer & ", '" & SqlText(Gruppenname) & "', '" & SqlText(Gruppe) & "', '" & SqlText(GruppennameE) & "', '" & SqlText(TEMP) & "', " & Gruppennummer2 & ", " & Gruppennummer3 & ", " & Gruppennummer4 & ", '" & SqlText(URL) & "', " & SqlZahl(Gewicht) & ", '" & SqlDatum(Datum) & "', '" & SqlText(Beschreibung) & "', '" & SqlText(Name1) & "', '" & SqlText(Name2) & "', '" & SqlText(Name3) & "', '" & SqlText(Strasse) & "', '" & SqlText(Land) & "', '" & SqlText(PLZ) & "', '" & SqlText(Ort) & "', '" & SqlText(Homepage) & "', '" & SqlText(HomepageDownload) & "', " & Gruppennummer5 & ", " & Gruppennummer6 & ", " & Gruppennummer7 & ", " & Gruppennummer8 & ", " & Gruppennummer9 & ", " & Gruppennummer10 & ", '" & SqlText(SMTPUsername) & "', '" & SqlText(SMTPKennwort) & "', '" & SqlText(EmailName) & "', '" & SqlText(SMTPComputer) & "', '" & SqlText(Weiterleiten) & "', " & SqlZahl(dblSonstiges01) & ", " & SqlZahl(dblSonstiges02) & ", " & BStufe & ", " & SqlZahl(dblSonstiges03) & ", " & SqlZahl(dblSonstiges04) & ", " & SqlZahl(dblSonstigesM01) & ", " & SqlZahl(dblSonstigesM02) & ", " & SqlZahl(dblSonstigesM03) & ", " & SqlZahl(dblSonstigesM04) & ", " & SqlZahl(dblSonstigesM05) & ", " & SqlZahl(dblSonstigesP01) & ", " & SqlZahl(dblSonstigesP02) & ", " & SqlZahl(dblSonstigesP03) & ", " & SqlZahl(dblSonstigesP04) & ", " & SqlZahl(dblSonstigesP05) & ", '" & SqlText(SonstigesMemo01) & "', '" & SqlText(SonstigesMemo02) & "', '" & SqlText(SonstigesMemo03) & "', '" & SqlText(SonstigesMemo04) & "', '" & SqlText(SonstigesMemo05) & "', '" & SqlText(SonstigesMemo06) & "');"
        Else
            ' Datensatz existiert bereits, also update
            Sql = "UPDATE gruppen SET Nummer = " & Nummer & ", Gruppennummer = " & Gruppennummer & ", Gruppenname = '" & SqlText(Gruppenname) & "', Gruppe = '" & SqlText(Gruppe) & "', GruppennameE = '" & SqlText(GruppennameE) & "', TEMP = '" & SqlText(TEMP) & "', Gruppennummer2 = " & Gruppennummer2 & ", Gruppennummer3 = " & Gruppennummer3 & ", Gruppennummer4 = " & Gruppennummer4 & ", URL = '" & SqlText(URL) & "', Gewicht = " & SqlZahl(Gewicht) & ", Datum = '" & SqlDatum(Datum) & "', Beschreibung = '" & SqlText(Beschreibung) & "', Name1 = '" & SqlText(Name1) & "', Name2 = '" & SqlText(Name2) & "', Name3 = '" & SqlText(Name3) & "', Strasse = '" & SqlText(Strasse) & "', Land = '" & SqlText(Land) & "', PLZ = '" & SqlText(PLZ) & "', Ort = '" & SqlText(Ort) & "', Homepage = '" & SqlText(Homepage) & "', HomepageDownload = '" & SqlText(HomepageDownload) & "', Gruppennummer5 = " & Gruppennummer5 & ", Gruppennummer6 = " & Gruppennummer6 & ", Gruppennummer7 = " & Gruppennummer7 & ", Gruppennummer8 = " & Gruppennummer8 & ", Gruppennummer9 = " & Gruppennummer9 & ", Gruppennummer10 = " & Gruppennummer10 & ", SMTPUsername = '" & SqlText(SMTPUsername) & "', SMTPKennwort = '" & SqlText(SMTPKennwort) & "', EmailName = '" & SqlText(EmailName) & "', SMTPComputer = '" & SqlText(SMTPComputer) & "', Weiterleiten = '" & SqlText(Weiterleiten) & "', dblSonstiges01 = " & SqlZahl(dblSonstiges01) & ", dblSonstiges02 = " & SqlZahl(dblSonstiges02) & ", BStufe = " & BStufe & ", dblSonstiges03 = " & SqlZahl(dblSonstiges03) & ", dblSonstiges04 = " & SqlZahl(dblSonstiges04) & ", dblSonstigesM01 = " & SqlZahl(dblSonstigesM01) & ", dblSonstigesM02 = " & SqlZahl(dblSonstigesM02) & ", dblSonstigesM03 = " & SqlZahl(dblSonstigesM03) & ", dblSonstigesM04 = " & SqlZahl(dblSonstigesM04) & ", dblSonstigesM05 = " & SqlZahl(dblSonstigesM05) & ", dblSonstigesP01 = " & SqlZahl(dblSonstigesP01) & ", dblSonstigesP02 = " & SqlZahl(dblSonstigesP02) & ", dblSonstigesP03 = " & SqlZahl(dblSonstigesP03) & ", dblSonstigesP04 = " & SqlZahl(dblSonstigesP04) & ", dblSonstigesP05 = " & SqlZahl(dblSonstigesP05) & ", SonstigesMemo01 = '" & SqlText(SonstigesMemo01) & "', SonstigesMemo02 = '" & SqlText(SonstigesMemo02) & "', SonstigesMemo03 = '" & SqlText(SonstigesMemo03) & "', SonstigesMemo04 = '" & SqlText(SonstigesMemo04) & "', SonstigesMemo05 = '" & SqlText(SonstigesMemo05) & "', SonstigesMemo06 = '" & SqlText(SonstigesMemo06) & "' WHERE Nummer = " & Nummer & ";"
        End If

        ' Both statements list the columns in load order without TStamp. They write Int64 and
        ' Integer values by plain concatenation, Double values through SqlZahl, Datum through
        ' SqlDatum in quotes, and every string through SqlText in quotes. The UPDATE also sets
        ' Nummer to the same value it filters on, which leaves the key as it is. Convert.ToBoolean
        ' turns a numeric result of zero into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Sql, Datenbank))
    End Function

    ''' <summary>
    ''' Removes every row whose Nummer equals the current value, including -1 for an object that was
    ''' never saved. The object itself is left unchanged and keeps its Nummer. The return value
    ''' comes from the same Convert.ToBoolean conversion as in Update.
    ''' </summary>
    Public Function Delete(Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM gruppen WHERE Nummer = " & Nummer, Datenbank))
    End Function

End Class
