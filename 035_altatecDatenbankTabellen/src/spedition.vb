Imports System.Collections.ObjectModel

''' <summary>
''' Holds one row of the spedition table as a bindable object and carries its own load, save and
''' delete logic. Each public property mirrors one column, and every setter raises
''' NotifyPropertyChanged so that bound views refresh. Getspedition builds a collection of new
''' instances from a query and stamps each one with the database it was read from. Update and Delete
''' then pass that same Database property to the MySql helpers and use Nummer as the row key, so an
''' instance created by hand writes to wherever its Database property points.
''' </summary>
Public Class spedition
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its declared default: Nummer stays -1, Spedition stays Nothing and all
    ''' numeric columns stay 0. Getspedition relies on this constructor and then fills only the
    ''' columns it actually reads, so any column left out of a query keeps these defaults. Update
    ''' treats the -1 as "no number yet" and replaces it with a counter value before inserting.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Erschafft einen neuen Eintrag mit den übergebenen Werten.
    ''' </summary>
    Public Sub New(nummer As Integer, spedition As String, emisnummer As Long, kmbis As Long, vkpalette01 As Double, vkpalette02 As Double, vkpalette03 As Double, vkpalette04 As Double, vkpalette05 As Double, vkpalette06 As Double, vkpalette07 As Double, vkpalette08 As Double, vkpalette09 As Double, vkpalette10 As Double, vkpalette11 As Double, vkpalette12 As Double, vkpalette13 As Double, vkpalette14 As Double, vkpalette15 As Double, vkpalette16 As Double, vkpalette17 As Double, vkpalette18 As Double, vkpalette19 As Double, vkpalette20 As Double, vkpalette21 As Double, vkpalette22 As Double, vkpalette23 As Double, vkpalette24 As Double, vkpalette25 As Double, ekpalette01 As Double, ekpalette02 As Double, ekpalette03 As Double, ekpalette04 As Double, ekpalette05 As Double, ekpalette06 As Double, ekpalette07 As Double, ekpalette08 As Double, ekpalette09 As Double, ekpalette10 As Double, ekpalette11 As Double, ekpalette12 As Double, ekpalette13 As Double, ekpalette14 As Double, ekpalette15 As Double, ekpalette16 As Double, ekpalette17 As Double, ekpalette18 As Double, ekpalette19 As Double, ekpalette20 As Double, ekpalette21 As Double, ekpalette22 As Double, ekpalette23 As Double, ekpalette24 As Double, ekpalette25 As Double, tstamp As DateTime)
        ' Assigns the backing fields rather than the properties, so no NotifyPropertyChanged
        ' events are raised while the object is being built. Passing -1 as nummer keeps the "not
        ' yet numbered" marker, which Update later replaces with a counter value on its first
        ' insert.
        _Nummer = nummer
        _Spedition = spedition
        ' The emisnummer argument lands in ALTATECNummer. Getspedition likewise accepts both
        ' EMISNUMMER and ALTATECNUMMER as field names for this single column, so both spellings
        ' lead to the same property.
        _ALTATECNummer = emisnummer
        _KMBis = kmbis
        ' The parameter list takes VKPalette01 to VKPalette25 first and then EKPalette01 to
        ' EKPalette25, and the assignments follow that order. All fifty are Doubles, so a
        ' positional call that shifts one argument compiles without complaint and silently moves
        ' every later value into the wrong column.
        _VKPalette01 = vkpalette01
        _VKPalette02 = vkpalette02
        _VKPalette03 = vkpalette03
        _VKPalette04 = vkpalette04
        _VKPalette05 = vkpalette05
        _VKPalette06 = vkpalette06
        _VKPalette07 = vkpalette07
        _VKPalette08 = vkpalette08
        _VKPalette09 = vkpalette09
        _VKPalette10 = vkpalette10
        _VKPalette11 = vkpalette11
        _VKPalette12 = vkpalette12
        _VKPalette13 = vkpalette13
        _VKPalette14 = vkpalette14
        _VKPalette15 = vkpalette15
        _VKPalette16 = vkpalette16
        _VKPalette17 = vkpalette17
        _VKPalette18 = vkpalette18
        _VKPalette19 = vkpalette19
        _VKPalette20 = vkpalette20
        _VKPalette21 = vkpalette21
        _VKPalette22 = vkpalette22
        _VKPalette23 = vkpalette23
        _VKPalette24 = vkpalette24
        _VKPalette25 = vkpalette25
        ' The EK block starts here and mirrors the VK block one for one. EKPaletteN always
        ' receives ekpaletteN, just as VKPaletteN receives vkpaletteN above.
        _EKPalette01 = ekpalette01
        _EKPalette02 = ekpalette02
        _EKPalette03 = ekpalette03
        _EKPalette04 = ekpalette04
        _EKPalette05 = ekpalette05
        _EKPalette06 = ekpalette06
        _EKPalette07 = ekpalette07
        _EKPalette08 = ekpalette08
        _EKPalette09 = ekpalette09
        _EKPalette10 = ekpalette10
        _EKPalette11 = ekpalette11
        _EKPalette12 = ekpalette12
        _EKPalette13 = ekpalette13
        _EKPalette14 = ekpalette14
        _EKPalette15 = ekpalette15
        _EKPalette16 = ekpalette16
        _EKPalette17 = ekpalette17
        _EKPalette18 = ekpalette18
        _EKPalette19 = ekpalette19
        _EKPalette20 = ekpalette20
        _EKPalette21 = ekpalette21
        _EKPalette22 = ekpalette22
        _EKPalette23 = ekpalette23
        _EKPalette24 = ekpalette24
        _EKPalette25 = ekpalette25
        ' TStamp is set here and by Getspedition, but neither the INSERT nor the UPDATE statement
        ' in Update names this column. A timestamp assigned in memory is therefore not written
        ' back by this class.
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' -1 marks a record that has no number yet. Update asks the table counter for a fresh value
    ''' only when it sees exactly -1, and both Update and Delete use Nummer as their WHERE key.
    ''' Changing Nummer on a loaded object therefore redirects which row those two methods touch.
    ''' </summary>
    Private _Nummer As Integer = -1
    ''' <summary>
    ''' Every property in this class follows the same pattern. The getter returns the backing field.
    ''' The setter stores the value and then raises NotifyPropertyChanged with the property's name
    ''' as a literal string.
    ''' </summary>
    Public Property Nummer() As Integer
        Get
            Return _Nummer
        End Get
        Set(value As Integer)
            _Nummer = value
            ' The event fires on every assignment, even when the new value equals the old one. The
            ' string must be edited along with any rename of the property, otherwise bindings to
            ' the new name stop updating.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until assigned. Update turns Nothing into an empty string, escapes the text
    ''' with MySqlHelper.EscapeString and wraps it in single quotes, so a record saved without a
    ''' name is stored as '' rather than NULL.
    ''' </summary>
    Private _Spedition As String
    Public Property Spedition() As String
        Get
            Return _Spedition
        End Get
        Set(value As String)
            _Spedition = value
            ' Getspedition reads this column with ToString before assigning it. A numeric or date
            ' column returned under this name therefore still arrives here as text rather than
            ' failing a cast.
            NotifyPropertyChanged("Spedition")
        End Set
    End Property
    ''' <summary>
    ''' A Long column. Update concatenates its value straight into the SQL text, which for a Long
    ''' gives plain digits with an optional leading minus and never a decimal separator.
    ''' </summary>
    Private _ALTATECNummer As Long
    Public Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property
    ''' <summary>
    ''' Also a Long and concatenated directly into SQL, like ALTATECNummer. This differs from the
    ''' fifty palette Doubles, which each pass through SqlZahl before they are placed in the
    ''' statement.
    ''' </summary>
    Private _KMBis As Long
    Public Property KMBis() As Long
        Get
            Return _KMBis
        End Get
        Set(value As Long)
            _KMBis = value
            NotifyPropertyChanged("KMBis")
        End Set
    End Property
    ''' <summary>
    ''' First of the 25 VKPalette Doubles. In a SELECT * result Getspedition expects VKPaletteN at
    ''' column ordinal N+3. For example, VKPalette01 is at ordinal 4 and VKPalette25 at 28.
    ''' </summary>
    Private _VKPalette01 As Double
    Public Property VKPalette01() As Double
        Get
            Return _VKPalette01
        End Get
        Set(value As Double)
            _VKPalette01 = value
            NotifyPropertyChanged("VKPalette01")
        End Set
    End Property
    ''' <summary>
    ''' Second VK column, ordinal 5 in a SELECT * result (2+3). Like every palette Double it keeps 0
    ''' when the column is NULL or left out of the field list.
    ''' </summary>
    Private _VKPalette02 As Double
    Public Property VKPalette02() As Double
        Get
            Return _VKPalette02
        End Get
        Set(value As Double)
            _VKPalette02 = value
            NotifyPropertyChanged("VKPalette02")
        End Set
    End Property
    Private _VKPalette03 As Double
    Public Property VKPalette03() As Double
        Get
            Return _VKPalette03
        End Get
        Set(value As Double)
            _VKPalette03 = value
            NotifyPropertyChanged("VKPalette03")
        End Set
    End Property
    Private _VKPalette04 As Double
    Public Property VKPalette04() As Double
        Get
            Return _VKPalette04
        End Get
        Set(value As Double)
            _VKPalette04 = value
            NotifyPropertyChanged("VKPalette04")
        End Set
    End Property
    Private _VKPalette05 As Double
    Public Property VKPalette05() As Double
        Get
            Return _VKPalette05
        End Get
        Set(value As Double)
            _VKPalette05 = value
            NotifyPropertyChanged("VKPalette05")
        End Set
    End Property
    Private _VKPalette06 As Double
    Public Property VKPalette06() As Double
        Get
            Return _VKPalette06
        End Get
        Set(value As Double)
            _VKPalette06 = value
            NotifyPropertyChanged("VKPalette06")
        End Set
    End Property
    Private _VKPalette07 As Double
    Public Property VKPalette07() As Double
        Get
            Return _VKPalette07
        End Get
        Set(value As Double)
            _VKPalette07 = value
            NotifyPropertyChanged("VKPalette07")
        End Set
    End Property
    Private _VKPalette08 As Double
    Public Property VKPalette08() As Double
        Get
            Return _VKPalette08
        End Get
        Set(value As Double)
            _VKPalette08 = value
            NotifyPropertyChanged("VKPalette08")
        End Set
    End Property
    Private _VKPalette09 As Double
    Public Property VKPalette09() As Double
        Get
            Return _VKPalette09
        End Get
        Set(value As Double)
            _VKPalette09 = value
            NotifyPropertyChanged("VKPalette09")
        End Set
    End Property
    Private _VKPalette10 As Double
    Public Property VKPalette10() As Double
        Get
            Return _VKPalette10
        End Get
        Set(value As Double)
            _VKPalette10 = value
            NotifyPropertyChanged("VKPalette10")
        End Set
    End Property
    Private _VKPalette11 As Double
    Public Property VKPalette11() As Double
        Get
            Return _VKPalette11
        End Get
        Set(value As Double)
            _VKPalette11 = value
            NotifyPropertyChanged("VKPalette11")
        End Set
    End Property
    Private _VKPalette12 As Double
    Public Property VKPalette12() As Double
        Get
            Return _VKPalette12
        End Get
        Set(value As Double)
            _VKPalette12 = value
            NotifyPropertyChanged("VKPalette12")
        End Set
    End Property
    Private _VKPalette13 As Double
    Public Property VKPalette13() As Double
        Get
            Return _VKPalette13
        End Get
        Set(value As Double)
            _VKPalette13 = value
            NotifyPropertyChanged("VKPalette13")
        End Set
    End Property
    Private _VKPalette14 As Double
    Public Property VKPalette14() As Double
        Get
            Return _VKPalette14
        End Get
        Set(value As Double)
            _VKPalette14 = value
            NotifyPropertyChanged("VKPalette14")
        End Set
    End Property
    Private _VKPalette15 As Double
    Public Property VKPalette15() As Double
        Get
            Return _VKPalette15
        End Get
        Set(value As Double)
            _VKPalette15 = value
            NotifyPropertyChanged("VKPalette15")
        End Set
    End Property
    Private _VKPalette16 As Double
    Public Property VKPalette16() As Double
        Get
            Return _VKPalette16
        End Get
        Set(value As Double)
            _VKPalette16 = value
            NotifyPropertyChanged("VKPalette16")
        End Set
    End Property
    Private _VKPalette17 As Double
    Public Property VKPalette17() As Double
        Get
            Return _VKPalette17
        End Get
        Set(value As Double)
            _VKPalette17 = value
            NotifyPropertyChanged("VKPalette17")
        End Set
    End Property
    Private _VKPalette18 As Double
    Public Property VKPalette18() As Double
        Get
            Return _VKPalette18
        End Get
        Set(value As Double)
            _VKPalette18 = value
            NotifyPropertyChanged("VKPalette18")
        End Set
    End Property
    Private _VKPalette19 As Double
    Public Property VKPalette19() As Double
        Get
            Return _VKPalette19
        End Get
        Set(value As Double)
            _VKPalette19 = value
            NotifyPropertyChanged("VKPalette19")
        End Set
    End Property
    Private _VKPalette20 As Double
    Public Property VKPalette20() As Double
        Get
            Return _VKPalette20
        End Get
        Set(value As Double)
            _VKPalette20 = value
            NotifyPropertyChanged("VKPalette20")
        End Set
    End Property
    Private _VKPalette21 As Double
    Public Property VKPalette21() As Double
        Get
            Return _VKPalette21
        End Get
        Set(value As Double)
            _VKPalette21 = value
            NotifyPropertyChanged("VKPalette21")
        End Set
    End Property
    Private _VKPalette22 As Double
    Public Property VKPalette22() As Double
        Get
            Return _VKPalette22
        End Get
        Set(value As Double)
            _VKPalette22 = value
            NotifyPropertyChanged("VKPalette22")
        End Set
    End Property
    Private _VKPalette23 As Double
    Public Property VKPalette23() As Double
        Get
            Return _VKPalette23
        End Get
        Set(value As Double)
            _VKPalette23 = value
            NotifyPropertyChanged("VKPalette23")
        End Set
    End Property
    Private _VKPalette24 As Double
    Public Property VKPalette24() As Double
        Get
            Return _VKPalette24
        End Get
        Set(value As Double)
            _VKPalette24 = value
            NotifyPropertyChanged("VKPalette24")
        End Set
    End Property
    ''' <summary>
    ''' Last of the VK block at ordinal 28. The EK block follows immediately at ordinal 29, with no
    ''' other column between them in the expected table layout.
    ''' </summary>
    Private _VKPalette25 As Double
    Public Property VKPalette25() As Double
        Get
            Return _VKPalette25
        End Get
        Set(value As Double)
            _VKPalette25 = value
            NotifyPropertyChanged("VKPalette25")
        End Set
    End Property
    ''' <summary>
    ''' First of the 25 EKPalette Doubles. In a SELECT * result EKPaletteN sits at ordinal N+28. For
    ''' example, EKPalette01 is at 29 and EKPalette25 at 53, directly after VKPalette25.
    ''' </summary>
    Private _EKPalette01 As Double
    Public Property EKPalette01() As Double
        Get
            Return _EKPalette01
        End Get
        Set(value As Double)
            _EKPalette01 = value
            NotifyPropertyChanged("EKPalette01")
        End Set
    End Property
    ''' <summary>
    ''' EKPalette02 is expected at ordinal 30 (2+28) on the SELECT * path. On the field-list path
    ''' its position does not matter, because it is looked up by name.
    ''' </summary>
    Private _EKPalette02 As Double
    Public Property EKPalette02() As Double
        Get
            Return _EKPalette02
        End Get
        Set(value As Double)
            _EKPalette02 = value
            NotifyPropertyChanged("EKPalette02")
        End Set
    End Property
    Private _EKPalette03 As Double
    Public Property EKPalette03() As Double
        Get
            Return _EKPalette03
        End Get
        Set(value As Double)
            _EKPalette03 = value
            NotifyPropertyChanged("EKPalette03")
        End Set
    End Property
    Private _EKPalette04 As Double
    Public Property EKPalette04() As Double
        Get
            Return _EKPalette04
        End Get
        Set(value As Double)
            _EKPalette04 = value
            NotifyPropertyChanged("EKPalette04")
        End Set
    End Property
    Private _EKPalette05 As Double
    Public Property EKPalette05() As Double
        Get
            Return _EKPalette05
        End Get
        Set(value As Double)
            _EKPalette05 = value
            NotifyPropertyChanged("EKPalette05")
        End Set
    End Property
    Private _EKPalette06 As Double
    Public Property EKPalette06() As Double
        Get
            Return _EKPalette06
        End Get
        Set(value As Double)
            _EKPalette06 = value
            NotifyPropertyChanged("EKPalette06")
        End Set
    End Property
    Private _EKPalette07 As Double
    Public Property EKPalette07() As Double
        Get
            Return _EKPalette07
        End Get
        Set(value As Double)
            _EKPalette07 = value
            NotifyPropertyChanged("EKPalette07")
        End Set
    End Property
    Private _EKPalette08 As Double
    Public Property EKPalette08() As Double
        Get
            Return _EKPalette08
        End Get
        Set(value As Double)
            _EKPalette08 = value
            NotifyPropertyChanged("EKPalette08")
        End Set
    End Property
    Private _EKPalette09 As Double
    Public Property EKPalette09() As Double
        Get
            Return _EKPalette09
        End Get
        Set(value As Double)
            _EKPalette09 = value
            NotifyPropertyChanged("EKPalette09")
        End Set
    End Property
    Private _EKPalette10 As Double
    Public Property EKPalette10() As Double
        Get
            Return _EKPalette10
        End Get
        Set(value As Double)
            _EKPalette10 = value
            NotifyPropertyChanged("EKPalette10")
        End Set
    End Property
    Private _EKPalette11 As Double
    Public Property EKPalette11() As Double
        Get
            Return _EKPalette11
        End Get
        Set(value As Double)
            _EKPalette11 = value
            NotifyPropertyChanged("EKPalette11")
        End Set
    End Property
    Private _EKPalette12 As Double
    Public Property EKPalette12() As Double
        Get
            Return _EKPalette12
        End Get
        Set(value As Double)
            _EKPalette12 = value
            NotifyPropertyChanged("EKPalette12")
        End Set
    End Property
    Private _EKPalette13 As Double
    Public Property EKPalette13() As Double
        Get
            Return _EKPalette13
        End Get
        Set(value As Double)
            _EKPalette13 = value
            NotifyPropertyChanged("EKPalette13")
        End Set
    End Property
    Private _EKPalette14 As Double
    Public Property EKPalette14() As Double
        Get
            Return _EKPalette14
        End Get
        Set(value As Double)
            _EKPalette14 = value
            NotifyPropertyChanged("EKPalette14")
        End Set
    End Property
    Private _EKPalette15 As Double
    Public Property EKPalette15() As Double
        Get
            Return _EKPalette15
        End Get
        Set(value As Double)
            _EKPalette15 = value
            NotifyPropertyChanged("EKPalette15")
        End Set
    End Property
    Private _EKPalette16 As Double
    Public Property EKPalette16() As Double
        Get
            Return _EKPalette16
        End Get
        Set(value As Double)
            _EKPalette16 = value
            NotifyPropertyChanged("EKPalette16")
        End Set
    End Property
    Private _EKPalette17 As Double
    Public Property EKPalette17() As Double
        Get
            Return _EKPalette17
        End Get
        Set(value As Double)
            _EKPalette17 = value
            NotifyPropertyChanged("EKPalette17")
        End Set
    End Property
    Private _EKPalette18 As Double
    Public Property EKPalette18() As Double
        Get
            Return _EKPalette18
        End Get
        Set(value As Double)
            _EKPalette18 = value
            NotifyPropertyChanged("EKPalette18")
        End Set
    End Property
    Private _EKPalette19 As Double
    Public Property EKPalette19() As Double
        Get
            Return _EKPalette19
        End Get
        Set(value As Double)
            _EKPalette19 = value
            NotifyPropertyChanged("EKPalette19")
        End Set
    End Property
    Private _EKPalette20 As Double
    Public Property EKPalette20() As Double
        Get
            Return _EKPalette20
        End Get
        Set(value As Double)
            _EKPalette20 = value
            NotifyPropertyChanged("EKPalette20")
        End Set
    End Property
    Private _EKPalette21 As Double
    Public Property EKPalette21() As Double
        Get
            Return _EKPalette21
        End Get
        Set(value As Double)
            _EKPalette21 = value
            NotifyPropertyChanged("EKPalette21")
        End Set
    End Property
    Private _EKPalette22 As Double
    Public Property EKPalette22() As Double
        Get
            Return _EKPalette22
        End Get
        Set(value As Double)
            _EKPalette22 = value
            NotifyPropertyChanged("EKPalette22")
        End Set
    End Property
    Private _EKPalette23 As Double
    Public Property EKPalette23() As Double
        Get
            Return _EKPalette23
        End Get
        Set(value As Double)
            _EKPalette23 = value
            NotifyPropertyChanged("EKPalette23")
        End Set
    End Property
    Private _EKPalette24 As Double
    Public Property EKPalette24() As Double
        Get
            Return _EKPalette24
        End Get
        Set(value As Double)
            _EKPalette24 = value
            NotifyPropertyChanged("EKPalette24")
        End Set
    End Property
    ''' <summary>
    ''' Last EK column at ordinal 53. The only column the * path reads after it is TStamp at 54.
    ''' </summary>
    Private _EKPalette25 As Double
    Public Property EKPalette25() As Double
        Get
            Return _EKPalette25
        End Get
        Set(value As Double)
            _EKPalette25 = value
            NotifyPropertyChanged("EKPalette25")
        End Set
    End Property
    ''' <summary>
    ''' Expected at ordinal 54 as the last of the 55 columns read on the SELECT * path. It is read
    ''' with GetDateTime by column name, so that column must hold a date type in the result.
    ''' </summary>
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
    ''' Lädt einen Satz aus der Datenbank.
    ''' </summary>
    ''' <param name="sFelder">Die Felder die abgefragt werden sollen. * für Alles sonst Komma getrennt.</param>
    ''' <param name="WhereBediengung">Die Bedingung für den WHERE Part in der SQL Abfrage,</param>
    ''' <returns>Die Liste der vorhandenen Datensätze, die auf die Anfrage passen.</returns>
    Public Function Getspedition(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of spedition)
        ' This is the collection handed back to the caller. When the query finds no rows it is
        ' returned empty rather than as Nothing, so callers can test Count without a null check.
        Dim lcol As New ObservableCollection(Of spedition)

        ' Runs before any SQL is built or sent, on every call. It therefore also runs when the
        ' query later returns no rows.
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Builds the upper-cased field names used only to map result columns back to properties,
        ' while the SQL text keeps sFelder unchanged. Example: "spedition.Nummer, KMBis" becomes
        ' "NUMMER, KMBIS" after ToUpper and removal of "SPEDITION.", then splits into {"NUMMER", "
        ' KMBIS"}. A bare "Spedition" without a dot survives as "SPEDITION" and matches that
        ' column. sFelder must not be Nothing, since ToUpper is called on it.
        Dim aryFelder As String() = Split(sFelder.ToUpper.Replace("SPEDITION.", ""), ",")

        ' Picks between the literal star query and a query with the caller's column list. The same
        ' "*" test decides again below how each row is read, so sFelder must be exactly "*", with
        ' no spaces, to use the ordinal-based reading.
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                SQL = "SELECT * FROM spedition;"
            Else
                SQL = String.Format("SELECT * FROM spedition WHERE {0}; ", WhereBediengung)
            End If


        Else
            If WhereBediengung = String.Empty Then
                SQL = String.Format("SELECT {0} FROM spedition;", sFelder)
            Else
                SQL = String.Format("SELECT {0} FROM spedition WHERE {1}; ", sFelder, WhereBediengung)
            End If

        End If
        ' This assignment runs after the If block above in every case, so its text is the
        ' statement actually sent. It inserts sFelder literally, and for sFelder = "*" it gives
        ' the same "SELECT * FROM spedition;" as the first branch. Under VB string equality a
        ' WhereBediengung of Nothing also counts as empty and yields the statement without WHERE.
        ' Both fragments are inserted without escaping, so the caller supplies complete SQL,
        ' including any quoting of literals.
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM spedition;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM spedition WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container when the block ends, including when a cast or a
        ' missing column throws while rows are read. The reader it wraps is therefore released on
        ' every exit path.
        Using cont As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)
            With cont
                ' With no rows the loop is skipped and lcol is returned empty. No item is created,
                ' and no item is stamped with the database.
                If .Reader.HasRows Then
                    While .Reader.Read()
                        ' A fresh item is created for each row through the parameterless
                        ' constructor. Any column that is not read, or that is NULL, keeps its
                        ' constructor default: Nummer -1, Spedition Nothing and 0 for all numbers.
                        Dim itm As New spedition
                        ' The same "*" test as when building the query. It selects fixed-ordinal
                        ' null checks for the full row, or name-based lookups for a
                        ' caller-supplied column list.
                        If sFelder = "*" Then
                            ' The null checks use fixed ordinals 0 to 54, while the values are
                            ' read by name. The table's physical column order must therefore be
                            ' Nummer, Spedition, ALTATECNummer, KMBis, VKPalette01–25,
                            ' EKPalette01–25, TStamp. Otherwise a null test may examine a
                            ' different column than the one assigned. Assigning the Object from
                            ' Item to typed properties relies on VB implicit conversion and throws
                            ' InvalidCastException when a value does not convert.
                            If Not .Reader.IsDBNull(0) Then itm.Nummer = .Reader.Item("Nummer")
                            ' Spedition is read with ToString rather than converted implicitly, so
                            ' any non-null value becomes its text form. A NULL skips the
                            ' assignment and leaves Nothing.
                            If Not .Reader.IsDBNull(1) Then itm.Spedition = .Reader.Item("Spedition").ToString()
                            ' Ordinal 2 must be ALTATECNummer. The value is converted to Long on
                            ' assignment, so a stored number outside the Long range throws here.
                            If Not .Reader.IsDBNull(2) Then itm.ALTATECNummer = .Reader.Item("ALTATECNummer")
                            If Not .Reader.IsDBNull(3) Then itm.KMBis = .Reader.Item("KMBis")
                            ' The VK block runs from ordinal 4 to 28: VKPaletteN is null-checked
                            ' at N+3. For example, VKPalette10 is checked at 13, matching the line
                            ' that reads it by name.
                            If Not .Reader.IsDBNull(4) Then itm.VKPalette01 = .Reader.Item("VKPalette01")
                            If Not .Reader.IsDBNull(5) Then itm.VKPalette02 = .Reader.Item("VKPalette02")
                            If Not .Reader.IsDBNull(6) Then itm.VKPalette03 = .Reader.Item("VKPalette03")
                            If Not .Reader.IsDBNull(7) Then itm.VKPalette04 = .Reader.Item("VKPalette04")
                            If Not .Reader.IsDBNull(8) Then itm.VKPalette05 = .Reader.Item("VKPalette05")
                            If Not .Reader.IsDBNull(9) Then itm.VKPalette06 = .Reader.Item("VKPalette06")
                            If Not .Reader.IsDBNull(10) Then itm.VKPalette07 = .Reader.Item("VKPalette07")
                            If Not .Reader.IsDBNull(11) Then itm.VKPalette08 = .Reader.Item("VKPalette08")
                            If Not .Reader.IsDBNull(12) Then itm.VKPalette09 = .Reader.Item("VKPalette09")
                            If Not .Reader.IsDBNull(13) Then itm.VKPalette10 = .Reader.Item("VKPalette10")
                            If Not .Reader.IsDBNull(14) Then itm.VKPalette11 = .Reader.Item("VKPalette11")
                            If Not .Reader.IsDBNull(15) Then itm.VKPalette12 = .Reader.Item("VKPalette12")
                            If Not .Reader.IsDBNull(16) Then itm.VKPalette13 = .Reader.Item("VKPalette13")
                            If Not .Reader.IsDBNull(17) Then itm.VKPalette14 = .Reader.Item("VKPalette14")
                            If Not .Reader.IsDBNull(18) Then itm.VKPalette15 = .Reader.Item("VKPalette15")
                            If Not .Reader.IsDBNull(19) Then itm.VKPalette16 = .Reader.Item("VKPalette16")
                            If Not .Reader.IsDBNull(20) Then itm.VKPalette17 = .Reader.Item("VKPalette17")
                            If Not .Reader.IsDBNull(21) Then itm.VKPalette18 = .Reader.Item("VKPalette18")
                            If Not .Reader.IsDBNull(22) Then itm.VKPalette19 = .Reader.Item("VKPalette19")
                            If Not .Reader.IsDBNull(23) Then itm.VKPalette20 = .Reader.Item("VKPalette20")
                            If Not .Reader.IsDBNull(24) Then itm.VKPalette21 = .Reader.Item("VKPalette21")
                            If Not .Reader.IsDBNull(25) Then itm.VKPalette22 = .Reader.Item("VKPalette22")
                            If Not .Reader.IsDBNull(26) Then itm.VKPalette23 = .Reader.Item("VKPalette23")
                            If Not .Reader.IsDBNull(27) Then itm.VKPalette24 = .Reader.Item("VKPalette24")
                            If Not .Reader.IsDBNull(28) Then itm.VKPalette25 = .Reader.Item("VKPalette25")
                            ' The EK block runs from ordinal 29 to 53: EKPaletteN is null-checked
                            ' at N+28. For example, EKPalette10 is checked at 38.
                            If Not .Reader.IsDBNull(29) Then itm.EKPalette01 = .Reader.Item("EKPalette01")
                            If Not .Reader.IsDBNull(30) Then itm.EKPalette02 = .Reader.Item("EKPalette02")
                            If Not .Reader.IsDBNull(31) Then itm.EKPalette03 = .Reader.Item("EKPalette03")
                            If Not .Reader.IsDBNull(32) Then itm.EKPalette04 = .Reader.Item("EKPalette04")
                            If Not .Reader.IsDBNull(33) Then itm.EKPalette05 = .Reader.Item("EKPalette05")
                            If Not .Reader.IsDBNull(34) Then itm.EKPalette06 = .Reader.Item("EKPalette06")
                            If Not .Reader.IsDBNull(35) Then itm.EKPalette07 = .Reader.Item("EKPalette07")
                            If Not .Reader.IsDBNull(36) Then itm.EKPalette08 = .Reader.Item("EKPalette08")
                            If Not .Reader.IsDBNull(37) Then itm.EKPalette09 = .Reader.Item("EKPalette09")
                            If Not .Reader.IsDBNull(38) Then itm.EKPalette10 = .Reader.Item("EKPalette10")
                            If Not .Reader.IsDBNull(39) Then itm.EKPalette11 = .Reader.Item("EKPalette11")
                            If Not .Reader.IsDBNull(40) Then itm.EKPalette12 = .Reader.Item("EKPalette12")
                            If Not .Reader.IsDBNull(41) Then itm.EKPalette13 = .Reader.Item("EKPalette13")
                            If Not .Reader.IsDBNull(42) Then itm.EKPalette14 = .Reader.Item("EKPalette14")
                            If Not .Reader.IsDBNull(43) Then itm.EKPalette15 = .Reader.Item("EKPalette15")
                            If Not .Reader.IsDBNull(44) Then itm.EKPalette16 = .Reader.Item("EKPalette16")
                            If Not .Reader.IsDBNull(45) Then itm.EKPalette17 = .Reader.Item("EKPalette17")
                            If Not .Reader.IsDBNull(46) Then itm.EKPalette18 = .Reader.Item("EKPalette18")
                            If Not .Reader.IsDBNull(47) Then itm.EKPalette19 = .Reader.Item("EKPalette19")
                            If Not .Reader.IsDBNull(48) Then itm.EKPalette20 = .Reader.Item("EKPalette20")
                            If Not .Reader.IsDBNull(49) Then itm.EKPalette21 = .Reader.Item("EKPalette21")
                            If Not .Reader.IsDBNull(50) Then itm.EKPalette22 = .Reader.Item("EKPalette22")
                            If Not .Reader.IsDBNull(51) Then itm.EKPalette23 = .Reader.Item("EKPalette23")
                            If Not .Reader.IsDBNull(52) Then itm.EKPalette24 = .Reader.Item("EKPalette24")
                            If Not .Reader.IsDBNull(53) Then itm.EKPalette25 = .Reader.Item("EKPalette25")
                            ' TStamp at ordinal 54 is the 55th column, so a table or view
                            ' returning fewer columns makes IsDBNull throw on this row.
                            ' GetDateTime requires a date value in that column.
                            If Not .Reader.IsDBNull(54) Then itm.TStamp = .Reader.GetDateTime("TStamp")
                        Else
                            ' Only names found in aryFelder are mapped. Anything else, such as an
                            ' expression, an alias or a misspelling, falls through the Select Case
                            ' unmatched and leaves the property at its default without raising an
                            ' error. A name listed twice is simply assigned twice with the same
                            ' value.
                            For Each sFeld As String In aryFelder
                                ' Trim removes the spaces left by Split around commas, for example
                                ' " KMBIS" becomes "KMBIS". Because the list was upper-cased
                                ' earlier, matching against these upper-case labels ignores the
                                ' caller's capitalisation.
                                Select Case sFeld.Trim
                                    Case "NUMMER"
                                        ' GetOrdinal finds the column by name, so the order of
                                        ' fields in sFelder does not matter on this path. It
                                        ' throws when the name is not a column of the result, for
                                        ' example when the field list renamed the column with an
                                        ' alias.
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("Nummer")) Then itm.Nummer = .Reader.Item("Nummer")
                                    Case "SPEDITION"
                                        ' As on the * path, the value is taken through ToString. A
                                        ' name listed in the field list that comes back NULL
                                        ' leaves Spedition as Nothing.
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("Spedition")) Then itm.Spedition = .Reader.Item("Spedition").ToString()
                                    ' Both spellings fill the same property from the column named
                                    ' ALTATECNummer. With the EMISNUMMER spelling, GetOrdinal
                                    ' still looks for "ALTATECNummer" in the result.
                                    Case "EMISNUMMER", "ALTATECNUMMER"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("ALTATECNummer")) Then itm.ALTATECNummer = .Reader.Item("ALTATECNummer")
                                    Case "KMBIS"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("KMBis")) Then itm.KMBis = .Reader.Item("KMBis")
                                    Case "VKPALETTE01"
                                        ' Every VK and EK case below repeats this shape with its
                                        ' own column name: the null check by ordinal lookup, then
                                        ' the value read by name and converted to Double on
                                        ' assignment.
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette01")) Then itm.VKPalette01 = .Reader.Item("VKPalette01")
                                    Case "VKPALETTE02"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette02")) Then itm.VKPalette02 = .Reader.Item("VKPalette02")
                                    Case "VKPALETTE03"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette03")) Then itm.VKPalette03 = .Reader.Item("VKPalette03")
                                    Case "VKPALETTE04"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette04")) Then itm.VKPalette04 = .Reader.Item("VKPalette04")
                                    Case "VKPALETTE05"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette05")) Then itm.VKPalette05 = .Reader.Item("VKPalette05")
                                    Case "VKPALETTE06"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette06")) Then itm.VKPalette06 = .Reader.Item("VKPalette06")
                                    Case "VKPALETTE07"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette07")) Then itm.VKPalette07 = .Reader.Item("VKPalette07")
                                    Case "VKPALETTE08"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette08")) Then itm.VKPalette08 = .Reader.Item("VKPalette08")
                                    Case "VKPALETTE09"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette09")) Then itm.VKPalette09 = .Reader.Item("VKPalette09")
                                    Case "VKPALETTE10"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette10")) Then itm.VKPalette10 = .Reader.Item("VKPalette10")
                                    Case "VKPALETTE11"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette11")) Then itm.VKPalette11 = .Reader.Item("VKPalette11")
                                    Case "VKPALETTE12"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette12")) Then itm.VKPalette12 = .Reader.Item("VKPalette12")
                                    Case "VKPALETTE13"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette13")) Then itm.VKPalette13 = .Reader.Item("VKPalette13")
                                    Case "VKPALETTE14"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette14")) Then itm.VKPalette14 = .Reader.Item("VKPalette14")
                                    Case "VKPALETTE15"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette15")) Then itm.VKPalette15 = .Reader.Item("VKPalette15")
                                    Case "VKPALETTE16"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette16")) Then itm.VKPalette16 = .Reader.Item("VKPalette16")
                                    Case "VKPALETTE17"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette17")) Then itm.VKPalette17 = .Reader.Item("VKPalette17")
                                    Case "VKPALETTE18"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette18")) Then itm.VKPalette18 = .Reader.Item("VKPalette18")
                                    Case "VKPALETTE19"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette19")) Then itm.VKPalette19 = .Reader.Item("VKPalette19")
                                    Case "VKPALETTE20"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette20")) Then itm.VKPalette20 = .Reader.Item("VKPalette20")
                                    Case "VKPALETTE21"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette21")) Then itm.VKPalette21 = .Reader.Item("VKPalette21")
                                    Case "VKPALETTE22"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette22")) Then itm.VKPalette22 = .Reader.Item("VKPalette22")
                                    Case "VKPALETTE23"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette23")) Then itm.VKPalette23 = .Reader.Item("VKPalette23")
                                    Case "VKPALETTE24"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette24")) Then itm.VKPalette24 = .Reader.Item("VKPalette24")
                                    Case "VKPALETTE25"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("VKPalette25")) Then itm.VKPalette25 = .Reader.Item("VKPalette25")
                                    Case "EKPALETTE01"
                                        ' The EK cases mirror the VK cases one for one. Adding a
                                        ' column means adding a Case here as well as a line on the
                                        ' * path, a property, a constructor argument and entries
                                        ' in both SQL statements in Update.
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette01")) Then itm.EKPalette01 = .Reader.Item("EKPalette01")
                                    Case "EKPALETTE02"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette02")) Then itm.EKPalette02 = .Reader.Item("EKPalette02")
                                    Case "EKPALETTE03"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette03")) Then itm.EKPalette03 = .Reader.Item("EKPalette03")
                                    Case "EKPALETTE04"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette04")) Then itm.EKPalette04 = .Reader.Item("EKPalette04")
                                    Case "EKPALETTE05"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette05")) Then itm.EKPalette05 = .Reader.Item("EKPalette05")
                                    Case "EKPALETTE06"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette06")) Then itm.EKPalette06 = .Reader.Item("EKPalette06")
                                    Case "EKPALETTE07"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette07")) Then itm.EKPalette07 = .Reader.Item("EKPalette07")
                                    Case "EKPALETTE08"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette08")) Then itm.EKPalette08 = .Reader.Item("EKPalette08")
                                    Case "EKPALETTE09"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette09")) Then itm.EKPalette09 = .Reader.Item("EKPalette09")
                                    Case "EKPALETTE10"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette10")) Then itm.EKPalette10 = .Reader.Item("EKPalette10")
                                    Case "EKPALETTE11"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette11")) Then itm.EKPalette11 = .Reader.Item("EKPalette11")
                                    Case "EKPALETTE12"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette12")) Then itm.EKPalette12 = .Reader.Item("EKPalette12")
                                    Case "EKPALETTE13"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette13")) Then itm.EKPalette13 = .Reader.Item("EKPalette13")
                                    Case "EKPALETTE14"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette14")) Then itm.EKPalette14 = .Reader.Item("EKPalette14")
                                    Case "EKPALETTE15"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette15")) Then itm.EKPalette15 = .Reader.Item("EKPalette15")
                                    Case "EKPALETTE16"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette16")) Then itm.EKPalette16 = .Reader.Item("EKPalette16")
                                    Case "EKPALETTE17"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette17")) Then itm.EKPalette17 = .Reader.Item("EKPalette17")
                                    Case "EKPALETTE18"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette18")) Then itm.EKPalette18 = .Reader.Item("EKPalette18")
                                    Case "EKPALETTE19"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette19")) Then itm.EKPalette19 = .Reader.Item("EKPalette19")
                                    Case "EKPALETTE20"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette20")) Then itm.EKPalette20 = .Reader.Item("EKPalette20")
                                    Case "EKPALETTE21"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette21")) Then itm.EKPalette21 = .Reader.Item("EKPalette21")
                                    Case "EKPALETTE22"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette22")) Then itm.EKPalette22 = .Reader.Item("EKPalette22")
                                    Case "EKPALETTE23"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette23")) Then itm.EKPalette23 = .Reader.Item("EKPalette23")
                                    Case "EKPALETTE24"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette24")) Then itm.EKPalette24 = .Reader.Item("EKPalette24")
                                    Case "EKPALETTE25"
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("EKPalette25")) Then itm.EKPalette25 = .Reader.Item("EKPalette25")
                                    Case "TSTAMP"
                                        ' Read the same way as on the * path, except that the
                                        ' position comes from GetOrdinal rather than the fixed
                                        ' ordinal 54.
                                        If Not .Reader.IsDBNull(.Reader.GetOrdinal("TStamp")) Then itm.TStamp = .Reader.GetDateTime("TStamp")
                                End Select
                            Next
                        End If
                        ' Each item remembers the database it was read from. Update and Delete use
                        ' this Database property, so saving or deleting an item later goes to the
                        ' same source without the caller passing it again.
                        itm.Database = Datenbank
                        ' The item is added only after all its columns are assigned, so any
                        ' handler on the collection's change notification already sees a filled
                        ' object.
                        lcol.Add(itm)
                    End While
                End If

            End With
        End Using

        ' The items are new instances unrelated to Me. This method neither reads nor changes the
        ' fields of the object it is called on.
        Return lcol
    End Function
    ''' <summary>
    ''' Speichert oder erzeugt einen Eintrag in der Datenbank
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Bestimmt ob ein neuer Eintrag angelegt werden soll, wenn der datensatz nicht gefunden wurde.</param>
    ''' <returns>Ergebnis der SQLKommandos.</returns>
    Public Function Update(Optional ByVal AnlegenWennNeu As Boolean = True) As Boolean

        ' Existence is checked on the current Nummer before any new number is assigned. For a new
        ' object that still holds -1, this asks whether a row numbered -1 exists.
        Dim fExists As Boolean = altatec.Database.MySql.existsRecord("spedition", "Nummer", Me.Nummer, Database)

        Dim SQL As String = String.Empty

        ' Three outcomes follow. A missing row with AnlegenWennNeu True gives an INSERT. An
        ' existing row gives an UPDATE. A missing row with AnlegenWennNeu False also gives an
        ' UPDATE, whose WHERE then matches no row, so nothing is written.
        If Not fExists And AnlegenWennNeu Then
            ' Only the exact value -1 triggers the counter. An explicit number that is not yet in
            ' the table is inserted as given, and a duplicate number is never reached here because
            ' existsRecord already routed it to the UPDATE branch.
            If Nummer = -1 Then
                ' If(Database, New …) falls back to a freshly created Database object when the
                ' Database property is Nothing. The new number goes through the Nummer property,
                ' raising NotifyPropertyChanged("Nummer"), before the INSERT text below reads
                ' Me.Nummer, so the stored row and the object end up with the same key.
                Me.Nummer = If(Database, New altatec.Database.Database()).ZählerID("spedition")
            End If
            ' The column list and the VALUES list must stay in the same order, 54 entries each:
            ' Nummer, Spedition, ALTATECNummer, KMBis, 25 VK and 25 EK. TStamp is not listed, so
            ' the table decides its value on insert. Integers are concatenated directly, Spedition
            ' is escaped and single-quoted, and each Double goes through SqlZahl.
            SQL = "INSERT INTO " & _
            "spedition(" & _
            "Nummer, " & _
            "Spedition, " & _
            "ALTATECNummer, " & _
            "KMBis, " & _
            "VKPalette01, " & _
            "VKPalette02, " & _
            "VKPalette03, " & _
            "VKPalette04, " & _
            "VKPalette05, " & _
            "VKPalette06, " & _
            "VKPalette07, " & _
            "VKPalette08, " & _
            "VKPalette09, " & _
            "VKPalette10, " & _
            "VKPalette11, " & _
            "VKPalette12, " & _
            "VKPalette13, " & _
            "VKPalette14, " & _
            "VKPalette15, " & _
            "VKPalette16, " & _
            "VKPalette17, " & _
            "VKPalette18, " & _
            "VKPalette19, " & _
            "VKPalette20, " & _
            "VKPalette21, " & _
            "VKPalette22, " & _
            "VKPalette23, " & _
            "VKPalette24, " & _
            "VKPalette25, " & _
            "EKPalette01, " & _
            "EKPalette02, " & _
            "EKPalette03, " & _
            "EKPalette04, " & _
            "EKPalette05, " & _
            "EKPalette06, " & _
            "EKPalette07, " & _
            "EKPalette08, " & _
            "EKPalette09, " & _
            "EKPalette10, " & _
            "EKPalette11, " & _
            "EKPalette12, " & _
            "EKPalette13, " & _
            "EKPalette14, " & _
            "EKPalette15, " & _
            "EKPalette16, " & _
            "EKPalette17, " & _
            "EKPalette18, " & _
            "EKPalette19, " & _
            "EKPalette20, " & _
            "EKPalette21, " & _
            "EKPalette22, " & _
            "EKPalette23, " & _
            "EKPalette24, " & _
            "EKPalette25" & _
            ") VALUES (" & _
            Me.Nummer & ", '" & _
            Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Me.Spedition, String.Empty)) & "', " & _
            Me.ALTATECNummer & ", " & _
            Me.KMBis & ", " & _
            SqlZahl(Me.VKPalette01) & ", " & _
            SqlZahl(Me.VKPalette02) & ", " & _
            SqlZahl(Me.VKPalette03) & ", " & _
            SqlZahl(Me.VKPalette04) & ", " & _
            SqlZahl(Me.VKPalette05) & ", " & _
            SqlZahl(Me.VKPalette06) & ", " & _
            SqlZahl(Me.VKPalette07) & ", " & _
            SqlZahl(Me.VKPalette08) & ", " & _
            SqlZahl(Me.VKPalette09) & ", " & _
            SqlZahl(Me.VKPalette10) & ", " & _
            SqlZahl(Me.VKPalette11) & ", " & _
            SqlZahl(Me.VKPalette12) & ", " & _
            SqlZahl(Me.VKPalette13) & ", " & _
            SqlZahl(Me.VKPalette14) & ", " & _
            SqlZahl(Me.VKPalette15) & ", " & _
            SqlZahl(Me.VKPalette16) & ", " & _
            SqlZahl(Me.VKPalette17) & ", " & _
            SqlZahl(Me.VKPalette18) & ", " & _
            SqlZahl(Me.VKPalette19) & ", " & _
            SqlZahl(Me.VKPalette20) & ", " & _
            SqlZahl(Me.VKPalette21) & ", " & _
            SqlZahl(Me.VKPalette22) & ", " & _
            SqlZahl(Me.VKPalette23) & ", " & _
            SqlZahl(Me.VKPalette24) & ", " & _
            SqlZahl(Me.VKPalette25) & ", " & _
            SqlZahl(Me.EKPalette01) & ", " & _
            SqlZahl(Me.EKPalette02) & ", " & _
            SqlZahl(Me.EKPalette03) & ", " & _
            SqlZahl(Me.EKPalette04) & ", " & _
            SqlZahl(Me.EKPalette05) & ", " & _
            SqlZahl(Me.EKPalette06) & ", " & _
            SqlZahl(Me.EKPalette07) & ", " & _
            SqlZahl(Me.EKPalette08) & ", " & _
            SqlZahl(Me.EKPalette09) & ", " & _
            SqlZahl(Me.EKPalette10) & ", " & _
            SqlZahl(Me.EKPalette11) & ", " & _
            SqlZahl(Me.EKPalette12) & ", " & _
            SqlZahl(Me.EKPalette13) & ", " & _
            SqlZahl(Me.EKPalette14) & ", " & _
            SqlZahl(Me.EKPalette15) & ", " & _
            SqlZahl(Me.EKPalette16) & ", " & _
            SqlZahl(Me.EKPalette17) & ", " & _
            SqlZahl(Me.EKPalette18) & ", " & _
            SqlZahl(Me.EKPalette19) & ", " & _
            SqlZahl(Me.EKPalette20) & ", " & _
            SqlZahl(Me.EKPalette21) & ", " & _
            SqlZahl(Me.EKPalette22) & ", " & _
            SqlZahl(Me.EKPalette23) & ", " & _
            SqlZahl(Me.EKPalette24) & ", " & _
            SqlZahl(Me.EKPalette25) & ");"
        Else

            ' Every listed column is overwritten from memory, with Nummer set to its own value and
            ' the row chosen by the same Nummer in the WHERE clause. An object loaded with a
            ' partial field list therefore writes its unread properties' defaults, 0 and '', over
            ' the stored values. TStamp is absent from the SET list and is left to the table.
            SQL = "UPDATE spedition SET " & _
                "Nummer = " & Me.Nummer & ", " & _
                "Spedition = '" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Me.Spedition, String.Empty)) & "', " & _
                "ALTATECNummer = " & Me.ALTATECNummer & ", " & _
                "KMBis = " & Me.KMBis & ", " & _
                "VKPalette01 = " & SqlZahl(Me.VKPalette01) & ", " & _
                "VKPalette02 = " & SqlZahl(Me.VKPalette02) & ", " & _
                "VKPalette03 = " & SqlZahl(Me.VKPalette03) & ", " & _
                "VKPalette04 = " & SqlZahl(Me.VKPalette04) & ", " & _
                "VKPalette05 = " & SqlZahl(Me.VKPalette05) & ", " & _
                "VKPalette06 = " & SqlZahl(Me.VKPalette06) & ", " & _
                "VKPalette07 = " & SqlZahl(Me.VKPalette07) & ", " & _
                "VKPalette08 = " & SqlZahl(Me.VKPalette08) & ", " & _
                "VKPalette09 = " & SqlZahl(Me.VKPalette09) & ", " & _
                "VKPalette10 = " & SqlZahl(Me.VKPalette10) & ", " & _
                "VKPalette11 = " & SqlZahl(Me.VKPalette11) & ", " & _
                "VKPalette12 = " & SqlZahl(Me.VKPalette12) & ", " & _
                "VKPalette13 = " & SqlZahl(Me.VKPalette13) & ", " & _
                "VKPalette14 = " & SqlZahl(Me.VKPalette14) & ", " & _
                "VKPalette15 = " & SqlZahl(Me.VKPalette15) & ", " & _
                "VKPalette16 = " & SqlZahl(Me.VKPalette16) & ", " & _
                "VKPalette17 = " & SqlZahl(Me.VKPalette17) & ", " & _
                "VKPalette18 = " & SqlZahl(Me.VKPalette18) & ", " & _
                "VKPalette19 = " & SqlZahl(Me.VKPalette19) & ", " & _
                "VKPalette20 = " & SqlZahl(Me.VKPalette20) & ", " & _
                "VKPalette21 = " & SqlZahl(Me.VKPalette21) & ", " & _
                "VKPalette22 = " & SqlZahl(Me.VKPalette22) & ", " & _
                "VKPalette23 = " & SqlZahl(Me.VKPalette23) & ", " & _
                "VKPalette24 = " & SqlZahl(Me.VKPalette24) & ", " & _
                "VKPalette25 = " & SqlZahl(Me.VKPalette25) & ", " & _
                "EKPalette01 = " & SqlZahl(Me.EKPalette01) & ", " & _
                "EKPalette02 = " & SqlZahl(Me.EKPalette02) & ", " & _
                "EKPalette03 = " & SqlZahl(Me.EKPalette03) & ", " & _
                "EKPalette04 = " & SqlZahl(Me.EKPalette04) & ", " & _
                "EKPalette05 = " & SqlZahl(Me.EKPalette05) & ", " & _
                "EKPalette06 = " & SqlZahl(Me.EKPalette06) & ", " & _
                "EKPalette07 = " & SqlZahl(Me.EKPalette07) & ", " & _
                "EKPalette08 = " & SqlZahl(Me.EKPalette08) & ", " & _
                "EKPalette09 = " & SqlZahl(Me.EKPalette09) & ", " & _
                "EKPalette10 = " & SqlZahl(Me.EKPalette10) & ", " & _
                "EKPalette11 = " & SqlZahl(Me.EKPalette11) & ", " & _
                "EKPalette12 = " & SqlZahl(Me.EKPalette12) & ", " & _
                "EKPalette13 = " & SqlZahl(Me.EKPalette13) & ", " & _
                "EKPalette14 = " & SqlZahl(Me.EKPalette14) & ", " & _
                "EKPalette15 = " & SqlZahl(Me.EKPalette15) & ", " & _
                "EKPalette16 = " & SqlZahl(Me.EKPalette16) & ", " & _
                "EKPalette17 = " & SqlZahl(Me.EKPalette17) & ", " & _
                "EKPalette18 = " & SqlZahl(Me.EKPalette18) & ", " & _
                "EKPalette19 = " & SqlZahl(Me.EKPalette19) & ", " & _
                "EKPalette20 = " & SqlZahl(Me.EKPalette20) & ", " & _
                "EKPalette21 = " & SqlZahl(Me.EKPalette21) & ", " & _
                "EKPalette22 = " & SqlZahl(Me.EKPalette22) & ", " & _
                "EKPalette23 = " & SqlZahl(Me.EKPalette23) & ", " & _
                "EKPalette24 = " & SqlZahl(Me.EKPalette24) & ", " & _
                "EKPalette25 = " & SqlZahl(Me.EKPalette25) & _
                " WHERE Nummer = " & Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric zero into False and any other number into True. If the
        ' helper reports affected rows, an UPDATE that matched nothing returns False, while a
        ' successful INSERT or a matched UPDATE returns True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Database))


    End Function

    ''' <summary>
    ''' Löscht einen Datensatz aus der Datenbank
    ''' </summary>
    ''' <returns>Ergebnis des SQL Kommandos.</returns>
    Public Function Delete() As Boolean

        ' Deletes by the current Nummer through the Database property, in the same way Update keys
        ' its UPDATE. On an object that was never saved, Nummer is still -1 and the statement
        ' targets Nummer = -1. The Boolean result follows the same Convert.ToBoolean rule as in
        ' Update.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM spedition WHERE Nummer = " & Nummer, Database))

    End Function

End Class
