Imports altatec.Database

Imports System
Imports System.Linq
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Data.SqlClient

#Region "auftragposzusatz"
'''<summary>
'''auftragposzusatz
'''</summary>
Public Class auftragposzusatz
    Inherits altatec.MVVM.EntitieBase
#Region "Private Member die den Spalten entsprechen"
    ''' <summary>
    ''' Holds one row of the auftragposzusatz table as a bindable entity and moves it to and from a
    ''' MySQL database through the altatec.Database helpers. Each column has a private field and a
    ''' property, and each property setter raises NotifyPropertyChanged from the base class.
    ''' Getauftragposzusatz builds a SELECT from a caller-given column list and WHERE text, turns
    ''' each row into a new instance and returns them all in an ObservableCollection. Update and
    ''' Delete act on the current instance and find its row by Nummer. Update chooses INSERT or
    ''' UPDATE by first asking whether that Nummer exists, and both methods pass their SQL text to
    ''' ExecuteNonQuery, with string values escaped by SqlText.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' The fifty Text fields and three MEMO fields start as Nothing. Getauftragposzusatz leaves
    ''' them Nothing when a column is NULL or was not selected, and Update writes Nothing as an
    ''' empty string through SqlText, so after a save and a reload such a field reads back as ""
    ''' rather than Nothing.
    ''' </summary>
    Private _Text01 As String
    Private _Text02 As String
    Private _Text03 As String
    Private _Text04 As String
    Private _Text05 As String
    Private _Text06 As String
    Private _Text07 As String
    Private _Text08 As String
    Private _Text09 As String
    Private _Text10 As String
    Private _Text11 As String
    Private _Text12 As String
    Private _Text13 As String
    Private _Text14 As String
    Private _Text15 As String
    Private _Text16 As String
    Private _Text17 As String
    Private _Text18 As String
    Private _Text19 As String
    Private _Text20 As String
    Private _Text21 As String
    Private _Text22 As String
    Private _Text23 As String
    Private _Text24 As String
    Private _Text25 As String
    Private _Text26 As String
    Private _Text27 As String
    Private _Text28 As String
    Private _Text29 As String
    Private _Text30 As String
    Private _Text31 As String
    Private _Text32 As String
    Private _Text33 As String
    Private _Text34 As String
    Private _Text35 As String
    Private _Text36 As String
    Private _Text37 As String
    Private _Text38 As String
    Private _Text39 As String
    Private _Text40 As String
    Private _Text41 As String
    Private _Text42 As String
    Private _Text43 As String
    Private _Text44 As String
    Private _Text45 As String
    Private _Text46 As String
    Private _Text47 As String
    Private _Text48 As String
    Private _Text49 As String
    Private _Text50 As String
    Private _MEMO01 As String
    Private _MEMO02 As String
    Private _MEMO03 As String
    ''' <summary>
    ''' _TStamp starts at the DateTime default, which is DateTime.MinValue, and is filled only by
    ''' the constructor, the readers or a caller. Neither the INSERT nor the UPDATE built in Update
    ''' lists TStamp, so a value set here is never sent to the table by this class.
    ''' </summary>
    Private _TStamp As System.DateTime
#End Region

#Region "Empty-Konstruktor"
    ''' <summary>
    ''' Leaves Nummer at -1. Update treats that value as "no number yet" and draws a fresh counter
    ''' ID before an INSERT. Getauftragposzusatz creates every row object through this constructor
    ''' and then sets only the columns it actually reads, so anything not read keeps these defaults.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Konstruktor mit allen Eigenschaften der Klasse"
    ''' <summary>
    ''' Copies each argument straight into its backing field, in the same order as the table
    ''' columns, and does not go through the property setters, so no change notification is raised
    ''' for these initial values. Passing -1 as nummer keeps the counter-ID behaviour that Update
    ''' applies to unnumbered instances.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal text01 As String, ByVal text02 As String, ByVal text03 As String, ByVal text04 As String, ByVal text05 As String, ByVal text06 As String, ByVal text07 As String, ByVal text08 As String, ByVal text09 As String, ByVal text10 As String, ByVal text11 As String, ByVal text12 As String, ByVal text13 As String, ByVal text14 As String, ByVal text15 As String, ByVal text16 As String, ByVal text17 As String, ByVal text18 As String, ByVal text19 As String, ByVal text20 As String, ByVal text21 As String, ByVal text22 As String, ByVal text23 As String, ByVal text24 As String, ByVal text25 As String, ByVal text26 As String, ByVal text27 As String, ByVal text28 As String, ByVal text29 As String, ByVal text30 As String, ByVal text31 As String, ByVal text32 As String, ByVal text33 As String, ByVal text34 As String, ByVal text35 As String, ByVal text36 As String, ByVal text37 As String, ByVal text38 As String, ByVal text39 As String, ByVal text40 As String, ByVal text41 As String, ByVal text42 As String, ByVal text43 As String, ByVal text44 As String, ByVal text45 As String, ByVal text46 As String, ByVal text47 As String, ByVal text48 As String, ByVal text49 As String, ByVal text50 As String, ByVal memo01 As String, ByVal memo02 As String, ByVal memo03 As String, ByVal tstamp As System.DateTime)
        ' Konstruktor
        ' Zuweisungen
        _Nummer = nummer
        _Text01 = text01
        _Text02 = text02
        _Text03 = text03
        _Text04 = text04
        _Text05 = text05
        _Text06 = text06
        _Text07 = text07
        _Text08 = text08
        _Text09 = text09
        _Text10 = text10
        _Text11 = text11
        _Text12 = text12
        _Text13 = text13
        _Text14 = text14
        _Text15 = text15
        _Text16 = text16
        _Text17 = text17
        _Text18 = text18
        _Text19 = text19
        _Text20 = text20
        _Text21 = text21
        _Text22 = text22
        _Text23 = text23
        _Text24 = text24
        _Text25 = text25
        _Text26 = text26
        _Text27 = text27
        _Text28 = text28
        _Text29 = text29
        _Text30 = text30
        _Text31 = text31
        _Text32 = text32
        _Text33 = text33
        _Text34 = text34
        _Text35 = text35
        _Text36 = text36
        _Text37 = text37
        _Text38 = text38
        _Text39 = text39
        _Text40 = text40
        _Text41 = text41
        _Text42 = text42
        _Text43 = text43
        _Text44 = text44
        _Text45 = text45
        _Text46 = text46
        _Text47 = text47
        _Text48 = text48
        _Text49 = text49
        _Text50 = text50
        _MEMO01 = memo01
        _MEMO02 = memo02
        _MEMO03 = memo03
        _TStamp = tstamp
    End Sub
#End Region

#Region "Eigenschaften der Klasse"
    ''' <summary>
    ''' Nummer is the row key everywhere in this class. It is the value checked by existsRecord, it
    ''' is used in the WHERE clause of both UPDATE and DELETE, and it is the only value Update
    ''' writes without quotes. The value -1 marks an instance that has not been given a number yet.
    ''' </summary>
    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            ' The notification is raised on every assignment, even when the new value equals the
            ' old one. That includes the assignment Update makes when it replaces -1 with a
            ' counter ID, so bound views see the new key as soon as it is drawn.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Every Text and MEMO property follows the same pattern: the getter returns the field, and the
    ''' setter stores the value and then raises NotifyPropertyChanged with the property name as a
    ''' string literal. If a property is renamed, its literal must be changed too, or listeners will
    ''' keep receiving the old name.
    ''' </summary>
    Public Property Text01() As String
        Get
            Return _Text01
        End Get
        Set(ByVal value As String)
            ' The value is stored before the notification is raised. A handler that reads Text01
            ' when the event arrives therefore already sees the new value instead of the previous
            ' one.
            _Text01 = value
            NotifyPropertyChanged("Text01")
        End Set
    End Property

    Public Property Text02() As String
        Get
            Return _Text02
        End Get
        Set(ByVal value As String)
            _Text02 = value
            NotifyPropertyChanged("Text02")
        End Set
    End Property

    Public Property Text03() As String
        Get
            Return _Text03
        End Get
        Set(ByVal value As String)
            _Text03 = value
            NotifyPropertyChanged("Text03")
        End Set
    End Property

    Public Property Text04() As String
        Get
            Return _Text04
        End Get
        Set(ByVal value As String)
            _Text04 = value
            NotifyPropertyChanged("Text04")
        End Set
    End Property

    Public Property Text05() As String
        Get
            Return _Text05
        End Get
        Set(ByVal value As String)
            _Text05 = value
            NotifyPropertyChanged("Text05")
        End Set
    End Property

    Public Property Text06() As String
        Get
            Return _Text06
        End Get
        Set(ByVal value As String)
            _Text06 = value
            NotifyPropertyChanged("Text06")
        End Set
    End Property

    Public Property Text07() As String
        Get
            Return _Text07
        End Get
        Set(ByVal value As String)
            _Text07 = value
            NotifyPropertyChanged("Text07")
        End Set
    End Property

    Public Property Text08() As String
        Get
            Return _Text08
        End Get
        Set(ByVal value As String)
            _Text08 = value
            NotifyPropertyChanged("Text08")
        End Set
    End Property

    Public Property Text09() As String
        Get
            Return _Text09
        End Get
        Set(ByVal value As String)
            _Text09 = value
            NotifyPropertyChanged("Text09")
        End Set
    End Property

    Public Property Text10() As String
        Get
            Return _Text10
        End Get
        Set(ByVal value As String)
            _Text10 = value
            NotifyPropertyChanged("Text10")
        End Set
    End Property

    Public Property Text11() As String
        Get
            Return _Text11
        End Get
        Set(ByVal value As String)
            _Text11 = value
            NotifyPropertyChanged("Text11")
        End Set
    End Property

    Public Property Text12() As String
        Get
            Return _Text12
        End Get
        Set(ByVal value As String)
            _Text12 = value
            NotifyPropertyChanged("Text12")
        End Set
    End Property

    Public Property Text13() As String
        Get
            Return _Text13
        End Get
        Set(ByVal value As String)
            _Text13 = value
            NotifyPropertyChanged("Text13")
        End Set
    End Property

    Public Property Text14() As String
        Get
            Return _Text14
        End Get
        Set(ByVal value As String)
            _Text14 = value
            NotifyPropertyChanged("Text14")
        End Set
    End Property

    Public Property Text15() As String
        Get
            Return _Text15
        End Get
        Set(ByVal value As String)
            _Text15 = value
            NotifyPropertyChanged("Text15")
        End Set
    End Property

    Public Property Text16() As String
        Get
            Return _Text16
        End Get
        Set(ByVal value As String)
            _Text16 = value
            NotifyPropertyChanged("Text16")
        End Set
    End Property

    Public Property Text17() As String
        Get
            Return _Text17
        End Get
        Set(ByVal value As String)
            _Text17 = value
            NotifyPropertyChanged("Text17")
        End Set
    End Property

    Public Property Text18() As String
        Get
            Return _Text18
        End Get
        Set(ByVal value As String)
            _Text18 = value
            NotifyPropertyChanged("Text18")
        End Set
    End Property

    Public Property Text19() As String
        Get
            Return _Text19
        End Get
        Set(ByVal value As String)
            _Text19 = value
            NotifyPropertyChanged("Text19")
        End Set
    End Property

    Public Property Text20() As String
        Get
            Return _Text20
        End Get
        Set(ByVal value As String)
            _Text20 = value
            NotifyPropertyChanged("Text20")
        End Set
    End Property

    Public Property Text21() As String
        Get
            Return _Text21
        End Get
        Set(ByVal value As String)
            _Text21 = value
            NotifyPropertyChanged("Text21")
        End Set
    End Property

    Public Property Text22() As String
        Get
            Return _Text22
        End Get
        Set(ByVal value As String)
            _Text22 = value
            NotifyPropertyChanged("Text22")
        End Set
    End Property

    Public Property Text23() As String
        Get
            Return _Text23
        End Get
        Set(ByVal value As String)
            _Text23 = value
            NotifyPropertyChanged("Text23")
        End Set
    End Property

    Public Property Text24() As String
        Get
            Return _Text24
        End Get
        Set(ByVal value As String)
            _Text24 = value
            NotifyPropertyChanged("Text24")
        End Set
    End Property

    Public Property Text25() As String
        Get
            Return _Text25
        End Get
        Set(ByVal value As String)
            _Text25 = value
            NotifyPropertyChanged("Text25")
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts Nothing, empty text and any length without checking. Nothing and ""
    ''' become the same stored value once Update runs, because SqlText maps Nothing to an empty
    ''' string before the value is quoted.
    ''' </summary>
    Public Property Text26() As String
        Get
            Return _Text26
        End Get
        Set(ByVal value As String)
            _Text26 = value
            NotifyPropertyChanged("Text26")
        End Set
    End Property

    Public Property Text27() As String
        Get
            Return _Text27
        End Get
        Set(ByVal value As String)
            _Text27 = value
            NotifyPropertyChanged("Text27")
        End Set
    End Property

    Public Property Text28() As String
        Get
            Return _Text28
        End Get
        Set(ByVal value As String)
            _Text28 = value
            NotifyPropertyChanged("Text28")
        End Set
    End Property

    Public Property Text29() As String
        Get
            Return _Text29
        End Get
        Set(ByVal value As String)
            _Text29 = value
            NotifyPropertyChanged("Text29")
        End Set
    End Property

    Public Property Text30() As String
        Get
            Return _Text30
        End Get
        Set(ByVal value As String)
            _Text30 = value
            NotifyPropertyChanged("Text30")
        End Set
    End Property

    Public Property Text31() As String
        Get
            Return _Text31
        End Get
        Set(ByVal value As String)
            _Text31 = value
            NotifyPropertyChanged("Text31")
        End Set
    End Property

    Public Property Text32() As String
        Get
            Return _Text32
        End Get
        Set(ByVal value As String)
            _Text32 = value
            NotifyPropertyChanged("Text32")
        End Set
    End Property

    Public Property Text33() As String
        Get
            Return _Text33
        End Get
        Set(ByVal value As String)
            _Text33 = value
            NotifyPropertyChanged("Text33")
        End Set
    End Property

    Public Property Text34() As String
        Get
            Return _Text34
        End Get
        Set(ByVal value As String)
            _Text34 = value
            NotifyPropertyChanged("Text34")
        End Set
    End Property

    Public Property Text35() As String
        Get
            Return _Text35
        End Get
        Set(ByVal value As String)
            _Text35 = value
            NotifyPropertyChanged("Text35")
        End Set
    End Property

    Public Property Text36() As String
        Get
            Return _Text36
        End Get
        Set(ByVal value As String)
            _Text36 = value
            NotifyPropertyChanged("Text36")
        End Set
    End Property

    Public Property Text37() As String
        Get
            Return _Text37
        End Get
        Set(ByVal value As String)
            _Text37 = value
            NotifyPropertyChanged("Text37")
        End Set
    End Property

    Public Property Text38() As String
        Get
            Return _Text38
        End Get
        Set(ByVal value As String)
            _Text38 = value
            NotifyPropertyChanged("Text38")
        End Set
    End Property

    Public Property Text39() As String
        Get
            Return _Text39
        End Get
        Set(ByVal value As String)
            _Text39 = value
            NotifyPropertyChanged("Text39")
        End Set
    End Property

    Public Property Text40() As String
        Get
            Return _Text40
        End Get
        Set(ByVal value As String)
            _Text40 = value
            NotifyPropertyChanged("Text40")
        End Set
    End Property

    Public Property Text41() As String
        Get
            Return _Text41
        End Get
        Set(ByVal value As String)
            _Text41 = value
            NotifyPropertyChanged("Text41")
        End Set
    End Property

    Public Property Text42() As String
        Get
            Return _Text42
        End Get
        Set(ByVal value As String)
            _Text42 = value
            NotifyPropertyChanged("Text42")
        End Set
    End Property

    Public Property Text43() As String
        Get
            Return _Text43
        End Get
        Set(ByVal value As String)
            _Text43 = value
            NotifyPropertyChanged("Text43")
        End Set
    End Property

    Public Property Text44() As String
        Get
            Return _Text44
        End Get
        Set(ByVal value As String)
            _Text44 = value
            NotifyPropertyChanged("Text44")
        End Set
    End Property

    Public Property Text45() As String
        Get
            Return _Text45
        End Get
        Set(ByVal value As String)
            _Text45 = value
            NotifyPropertyChanged("Text45")
        End Set
    End Property

    Public Property Text46() As String
        Get
            Return _Text46
        End Get
        Set(ByVal value As String)
            _Text46 = value
            NotifyPropertyChanged("Text46")
        End Set
    End Property

    Public Property Text47() As String
        Get
            Return _Text47
        End Get
        Set(ByVal value As String)
            _Text47 = value
            NotifyPropertyChanged("Text47")
        End Set
    End Property

    Public Property Text48() As String
        Get
            Return _Text48
        End Get
        Set(ByVal value As String)
            _Text48 = value
            NotifyPropertyChanged("Text48")
        End Set
    End Property

    Public Property Text49() As String
        Get
            Return _Text49
        End Get
        Set(ByVal value As String)
            _Text49 = value
            NotifyPropertyChanged("Text49")
        End Set
    End Property

    ''' <summary>
    ''' Text50 is the last text column. In the full-row read it is taken from ordinal 50, after
    ''' Nummer at ordinal 0 and Text01 to Text49 at ordinals 1 to 49, so for every Text column the
    ''' ordinal equals the number in its name.
    ''' </summary>
    Public Property Text50() As String
        Get
            Return _Text50
        End Get
        Set(ByVal value As String)
            _Text50 = value
            NotifyPropertyChanged("Text50")
        End Set
    End Property

    ''' <summary>
    ''' The three MEMO columns sit at ordinals 51 to 53 in the full-row read. Update writes them
    ''' exactly like the Text columns, as escaped strings between single quotes.
    ''' </summary>
    Public Property MEMO01() As String
        Get
            Return _MEMO01
        End Get
        Set(ByVal value As String)
            _MEMO01 = value
            NotifyPropertyChanged("MEMO01")
        End Set
    End Property

    Public Property MEMO02() As String
        Get
            Return _MEMO02
        End Get
        Set(ByVal value As String)
            _MEMO02 = value
            NotifyPropertyChanged("MEMO02")
        End Set
    End Property

    Public Property MEMO03() As String
        Get
            Return _MEMO03
        End Get
        Set(ByVal value As String)
            _MEMO03 = value
            NotifyPropertyChanged("MEMO03")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is read with GetDateTime, so the column must hold a date or time value. Setting this
    ''' property marks the object as changed for bindings, but Update never persists it.
    ''' </summary>
    Public Property TStamp() As System.DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As System.DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Reads table rows into new instances. sFelder is either "*" or a comma-separated list of
    ''' column names, which may carry an "auftragposzusatz." prefix. WhereBediengung is placed after
    ''' WHERE exactly as given, and an empty or Nothing value means no WHERE clause, because VB
    ''' string equality treats Nothing as equal to String.Empty. The instance this is called on is
    ''' neither read nor changed. When nothing matches, the result is an empty collection, never
    ''' Nothing.
    ''' </summary>
    Public Function Getauftragposzusatz(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As ObservableCollection(Of auftragposzusatz)
        ' Rows are added in the order the reader yields them. The query has no ORDER BY, so that
        ' order is whatever the database returns.
        Dim tempList As New ObservableCollection(Of auftragposzusatz)

        ' altatecClient.Init is called with Nothing on every call, before any SQL is built or run.
        Call altatecClient.Init(Nothing)
        Dim sSQL As String = String.Empty
        ' Felder is used only by the column-list branch of the reader loop. Upper-casing the text
        ' and stripping the table prefix lets the Select Case below match however the caller
        ' spelled the names. For example, "auftragposzusatz.Text01, nummer" becomes "TEXT01,
        ' NUMMER" and splits into "TEXT01" and " NUMMER", and Trim later removes the leading
        ' space. A Nothing sFelder throws here, at ToUpper.
        Dim Felder As String() = Split(sFelder.ToUpper().Replace("AUFTRAGPOSZUSATZ.", ""), ",")

        If sFelder = "*" Then
            ' Wenn keine Bedingung angegeben wurde, alle holen
            If WhereBediengung = String.Empty Then
                ' Alle Datensätze holen ohne Bedingung
                sSQL = "SELECT * FROM auftragposzusatz;"
            Else
                ' Alle Datensätze holen die von beide Bedingungen zutreffen
                sSQL = String.Format("SELECT * FROM auftragposzusatz WHERE {0}; ", WhereBediengung)
            End If
        Else
            ' Wenn keine Bedingung angegeben wurde, alle holen
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM auftragposzusatz;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM auftragposzusatz WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' Wenn keine Bedingung angegeben wurde, alle holen
        If WhereBediengung = String.Empty Then
            ' Alle Datensätze holen ohne Bedingung
            sSQL = String.Format("SELECT {0} FROM auftragposzusatz;", sFelder)
        Else
            ' Alle Datensätze holen die von beide Bedingungen zutreffen
            sSQL = String.Format("SELECT {0} FROM auftragposzusatz WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' GetContainer runs sSQL against Datenbank and returns a container whose Reader is used
        ' below. The Using block disposes the container when the loop finishes or when an
        ' exception leaves the method; in the exception case the partly filled list is discarded
        ' and never returned.
        Using Cont As altatec.Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
            ' If the query returns no rows, the loop is skipped and the empty collection created
            ' above is returned.
            If Cont.Reader.HasRows = True Then
                ' Each successful Read moves to the next row, and one new instance is built per
                ' row. Two rows with the same Nummer therefore produce two independent objects.
                Do While Cont.Reader.Read() = True

                    ' A fresh instance starts with Nummer -1 and Nothing strings, so every column
                    ' that is NULL, or absent from the selection, keeps those defaults on the
                    ' returned object.
                    Dim COut As New auftragposzusatz

                    ' The "*" test is an exact string comparison. " * " or "auftragposzusatz.*"
                    ' takes the column-list path instead: there Felder holds the single entry "*",
                    ' which matches no Case, so every property keeps its default. In the full-row
                    ' branch, NULL checks use fixed ordinals 0 to 54 while values are read by
                    ' name. The table's column order must therefore be Nummer, Text01 to Text50,
                    ' MEMO01 to MEMO03, TStamp. Otherwise a NULL test could look at a different
                    ' column from the one being read.
                    If sFelder = "*" Then
                        ' Ordinal 0 has to be Nummer for this check to guard the read on the next
                        ' line.
                        If Cont.Reader.IsDBNull(0) = False Then
                            ' CType converts the boxed database value to Long. A value that cannot
                            ' be converted, such as non-numeric text, throws InvalidCastException
                            ' and ends the whole read.
                            COut.Nummer = CType(Cont.Reader.Item("Nummer"), Long)
                        End If
                        If Cont.Reader.IsDBNull(1) = False Then
                            ' ToString turns whatever type the provider returns into text. A
                            ' numeric or date column at this position would therefore arrive as
                            ' its formatted string, not as an error.
                            COut.Text01 = Cont.Reader.Item("Text01").ToString
                        End If
                        If Cont.Reader.IsDBNull(2) = False Then
                            COut.Text02 = Cont.Reader.Item("Text02").ToString
                        End If
                        If Cont.Reader.IsDBNull(3) = False Then
                            COut.Text03 = Cont.Reader.Item("Text03").ToString
                        End If
                        If Cont.Reader.IsDBNull(4) = False Then
                            COut.Text04 = Cont.Reader.Item("Text04").ToString
                        End If
                        If Cont.Reader.IsDBNull(5) = False Then
                            COut.Text05 = Cont.Reader.Item("Text05").ToString
                        End If
                        If Cont.Reader.IsDBNull(6) = False Then
                            COut.Text06 = Cont.Reader.Item("Text06").ToString
                        End If
                        If Cont.Reader.IsDBNull(7) = False Then
                            COut.Text07 = Cont.Reader.Item("Text07").ToString
                        End If
                        If Cont.Reader.IsDBNull(8) = False Then
                            COut.Text08 = Cont.Reader.Item("Text08").ToString
                        End If
                        If Cont.Reader.IsDBNull(9) = False Then
                            COut.Text09 = Cont.Reader.Item("Text09").ToString
                        End If
                        If Cont.Reader.IsDBNull(10) = False Then
                            ' The pattern continues unchanged: the ordinal in the NULL check
                            ' equals the number in the column name, here 10 for Text10. A new
                            ' column added to the table would have to keep this numbering, or the
                            ' checks would drift out of step with the reads.
                            COut.Text10 = Cont.Reader.Item("Text10").ToString
                        End If
                        If Cont.Reader.IsDBNull(11) = False Then
                            COut.Text11 = Cont.Reader.Item("Text11").ToString
                        End If
                        If Cont.Reader.IsDBNull(12) = False Then
                            COut.Text12 = Cont.Reader.Item("Text12").ToString
                        End If
                        If Cont.Reader.IsDBNull(13) = False Then
                            COut.Text13 = Cont.Reader.Item("Text13").ToString
                        End If
                        If Cont.Reader.IsDBNull(14) = False Then
                            COut.Text14 = Cont.Reader.Item("Text14").ToString
                        End If
                        If Cont.Reader.IsDBNull(15) = False Then
                            COut.Text15 = Cont.Reader.Item("Text15").ToString
                        End If
                        If Cont.Reader.IsDBNull(16) = False Then
                            COut.Text16 = Cont.Reader.Item("Text16").ToString
                        End If
                        If Cont.Reader.IsDBNull(17) = False Then
                            COut.Text17 = Cont.Reader.Item("Text17").ToString
                        End If
                        If Cont.Reader.IsDBNull(18) = False Then
                            COut.Text18 = Cont.Reader.Item("Text18").ToString
                        End If
                        If Cont.Reader.IsDBNull(19) = False Then
                            COut.Text19 = Cont.Reader.Item("Text19").ToString
                        End If
                        If Cont.Reader.IsDBNull(20) = False Then
                            COut.Text20 = Cont.Reader.Item("Text20").ToString
                        End If
                        If Cont.Reader.IsDBNull(21) = False Then
                            COut.Text21 = Cont.Reader.Item("Text21").ToString
                        End If
                        If Cont.Reader.IsDBNull(22) = False Then
                            COut.Text22 = Cont.Reader.Item("Text22").ToString
                        End If
                        If Cont.Reader.IsDBNull(23) = False Then
                            COut.Text23 = Cont.Reader.Item("Text23").ToString
                        End If
                        If Cont.Reader.IsDBNull(24) = False Then
                            COut.Text24 = Cont.Reader.Item("Text24").ToString
                        End If
                        If Cont.Reader.IsDBNull(25) = False Then
                            COut.Text25 = Cont.Reader.Item("Text25").ToString
                        End If
                        If Cont.Reader.IsDBNull(26) = False Then
                            COut.Text26 = Cont.Reader.Item("Text26").ToString
                        End If
                        If Cont.Reader.IsDBNull(27) = False Then
                            COut.Text27 = Cont.Reader.Item("Text27").ToString
                        End If
                        If Cont.Reader.IsDBNull(28) = False Then
                            COut.Text28 = Cont.Reader.Item("Text28").ToString
                        End If
                        If Cont.Reader.IsDBNull(29) = False Then
                            COut.Text29 = Cont.Reader.Item("Text29").ToString
                        End If
                        If Cont.Reader.IsDBNull(30) = False Then
                            COut.Text30 = Cont.Reader.Item("Text30").ToString
                        End If
                        If Cont.Reader.IsDBNull(31) = False Then
                            COut.Text31 = Cont.Reader.Item("Text31").ToString
                        End If
                        If Cont.Reader.IsDBNull(32) = False Then
                            COut.Text32 = Cont.Reader.Item("Text32").ToString
                        End If
                        If Cont.Reader.IsDBNull(33) = False Then
                            COut.Text33 = Cont.Reader.Item("Text33").ToString
                        End If
                        If Cont.Reader.IsDBNull(34) = False Then
                            COut.Text34 = Cont.Reader.Item("Text34").ToString
                        End If
                        If Cont.Reader.IsDBNull(35) = False Then
                            COut.Text35 = Cont.Reader.Item("Text35").ToString
                        End If
                        If Cont.Reader.IsDBNull(36) = False Then
                            COut.Text36 = Cont.Reader.Item("Text36").ToString
                        End If
                        If Cont.Reader.IsDBNull(37) = False Then
                            COut.Text37 = Cont.Reader.Item("Text37").ToString
                        End If
                        If Cont.Reader.IsDBNull(38) = False Then
                            COut.Text38 = Cont.Reader.Item("Text38").ToString
                        End If
                        If Cont.Reader.IsDBNull(39) = False Then
                            COut.Text39 = Cont.Reader.Item("Text39").ToString
                        End If
                        If Cont.Reader.IsDBNull(40) = False Then
                            COut.Text40 = Cont.Reader.Item("Text40").ToString
                        End If
                        If Cont.Reader.IsDBNull(41) = False Then
                            COut.Text41 = Cont.Reader.Item("Text41").ToString
                        End If
                        If Cont.Reader.IsDBNull(42) = False Then
                            COut.Text42 = Cont.Reader.Item("Text42").ToString
                        End If
                        If Cont.Reader.IsDBNull(43) = False Then
                            COut.Text43 = Cont.Reader.Item("Text43").ToString
                        End If
                        If Cont.Reader.IsDBNull(44) = False Then
                            COut.Text44 = Cont.Reader.Item("Text44").ToString
                        End If
                        If Cont.Reader.IsDBNull(45) = False Then
                            COut.Text45 = Cont.Reader.Item("Text45").ToString
                        End If
                        If Cont.Reader.IsDBNull(46) = False Then
                            COut.Text46 = Cont.Reader.Item("Text46").ToString
                        End If
                        If Cont.Reader.IsDBNull(47) = False Then
                            COut.Text47 = Cont.Reader.Item("Text47").ToString
                        End If
                        If Cont.Reader.IsDBNull(48) = False Then
                            COut.Text48 = Cont.Reader.Item("Text48").ToString
                        End If
                        If Cont.Reader.IsDBNull(49) = False Then
                            COut.Text49 = Cont.Reader.Item("Text49").ToString
                        End If
                        If Cont.Reader.IsDBNull(50) = False Then
                            COut.Text50 = Cont.Reader.Item("Text50").ToString
                        End If
                        ' MEMO01 follows Text50 directly at ordinal 51, then MEMO02 at 52 and
                        ' MEMO03 at 53.
                        If Cont.Reader.IsDBNull(51) = False Then
                            COut.MEMO01 = Cont.Reader.Item("MEMO01").ToString
                        End If
                        If Cont.Reader.IsDBNull(52) = False Then
                            COut.MEMO02 = Cont.Reader.Item("MEMO02").ToString
                        End If
                        If Cont.Reader.IsDBNull(53) = False Then
                            COut.MEMO03 = Cont.Reader.Item("MEMO03").ToString
                        End If
                        ' TStamp is the 55th column, at ordinal 54, and is the last one the
                        ' full-row branch reads. Extra columns after it would simply be ignored.
                        If Cont.Reader.IsDBNull(54) = False Then
                            ' GetDateTime is called with the column name, so the provider must
                            ' return a date or time type at that position. Any other type fails
                            ' here instead of being converted to text.
                            COut.TStamp = Cont.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Column-list branch. Only the names the caller listed are read, and each
                        ' is located by name through GetOrdinal, so the table's column order does
                        ' not matter here. A name that matches no Case, such as "TEXT01 AS T" or a
                        ' misspelling, is skipped silently and its property keeps its default.
                        For Each Feld As String In Felder
                            ' Trim removes the spaces left by the comma split, for example "
                            ' NUMMER" from "Text01, Nummer". The Case labels are upper-case
                            ' because Felder was upper-cased above.
                            Select Case Feld.Trim

                                ' A duplicate entry such as "Nummer,Nummer" is harmless: the same
                                ' column value is read and assigned twice.
                                Case "NUMMER"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Nummer")) Then
                                        ' CLng converts the boxed value in the same way CType does
                                        ' in the full-row branch, so both paths accept the same
                                        ' numeric column types.
                                        COut.Nummer = CLng(Cont.Reader.Item("Nummer"))
                                    End If

                                Case "TEXT01"
                                    ' The name passed to GetOrdinal is written in the table's own
                                    ' casing, whatever casing the caller used in sFelder. The
                                    ' SELECT sent to the database keeps the caller's spelling.
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text01")) Then
                                        COut.Text01 = Cont.Reader.Item("Text01").ToString
                                    End If

                                Case "TEXT02"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text02")) Then
                                        COut.Text02 = Cont.Reader.Item("Text02").ToString
                                    End If

                                Case "TEXT03"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text03")) Then
                                        COut.Text03 = Cont.Reader.Item("Text03").ToString
                                    End If

                                Case "TEXT04"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text04")) Then
                                        COut.Text04 = Cont.Reader.Item("Text04").ToString
                                    End If

                                Case "TEXT05"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text05")) Then
                                        COut.Text05 = Cont.Reader.Item("Text05").ToString
                                    End If

                                Case "TEXT06"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text06")) Then
                                        COut.Text06 = Cont.Reader.Item("Text06").ToString
                                    End If

                                Case "TEXT07"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text07")) Then
                                        COut.Text07 = Cont.Reader.Item("Text07").ToString
                                    End If

                                Case "TEXT08"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text08")) Then
                                        COut.Text08 = Cont.Reader.Item("Text08").ToString
                                    End If

                                Case "TEXT09"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text09")) Then
                                        COut.Text09 = Cont.Reader.Item("Text09").ToString
                                    End If

                                Case "TEXT10"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text10")) Then
                                        COut.Text10 = Cont.Reader.Item("Text10").ToString
                                    End If

                                Case "TEXT11"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text11")) Then
                                        COut.Text11 = Cont.Reader.Item("Text11").ToString
                                    End If

                                Case "TEXT12"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text12")) Then
                                        COut.Text12 = Cont.Reader.Item("Text12").ToString
                                    End If

                                Case "TEXT13"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text13")) Then
                                        COut.Text13 = Cont.Reader.Item("Text13").ToString
                                    End If

                                Case "TEXT14"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text14")) Then
                                        COut.Text14 = Cont.Reader.Item("Text14").ToString
                                    End If

                                Case "TEXT15"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text15")) Then
                                        COut.Text15 = Cont.Reader.Item("Text15").ToString
                                    End If

                                Case "TEXT16"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text16")) Then
                                        COut.Text16 = Cont.Reader.Item("Text16").ToString
                                    End If

                                Case "TEXT17"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text17")) Then
                                        COut.Text17 = Cont.Reader.Item("Text17").ToString
                                    End If

                                Case "TEXT18"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text18")) Then
                                        COut.Text18 = Cont.Reader.Item("Text18").ToString
                                    End If

                                Case "TEXT19"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text19")) Then
                                        COut.Text19 = Cont.Reader.Item("Text19").ToString
                                    End If

                                Case "TEXT20"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text20")) Then
                                        COut.Text20 = Cont.Reader.Item("Text20").ToString
                                    End If

                                ' As in every Text case, a NULL value leaves the property at
                                ' Nothing instead of setting it to an empty string. A caller can
                                ' therefore tell a NULL column apart from an empty one only
                                ' through this read.
                                Case "TEXT21"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text21")) Then
                                        COut.Text21 = Cont.Reader.Item("Text21").ToString
                                    End If

                                Case "TEXT22"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text22")) Then
                                        COut.Text22 = Cont.Reader.Item("Text22").ToString
                                    End If

                                Case "TEXT23"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text23")) Then
                                        COut.Text23 = Cont.Reader.Item("Text23").ToString
                                    End If

                                Case "TEXT24"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text24")) Then
                                        COut.Text24 = Cont.Reader.Item("Text24").ToString
                                    End If

                                Case "TEXT25"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text25")) Then
                                        COut.Text25 = Cont.Reader.Item("Text25").ToString
                                    End If

                                Case "TEXT26"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text26")) Then
                                        COut.Text26 = Cont.Reader.Item("Text26").ToString
                                    End If

                                Case "TEXT27"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text27")) Then
                                        COut.Text27 = Cont.Reader.Item("Text27").ToString
                                    End If

                                Case "TEXT28"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text28")) Then
                                        COut.Text28 = Cont.Reader.Item("Text28").ToString
                                    End If

                                Case "TEXT29"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text29")) Then
                                        COut.Text29 = Cont.Reader.Item("Text29").ToString
                                    End If

                                Case "TEXT30"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text30")) Then
                                        COut.Text30 = Cont.Reader.Item("Text30").ToString
                                    End If

                                Case "TEXT31"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text31")) Then
                                        COut.Text31 = Cont.Reader.Item("Text31").ToString
                                    End If

                                Case "TEXT32"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text32")) Then
                                        COut.Text32 = Cont.Reader.Item("Text32").ToString
                                    End If

                                Case "TEXT33"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text33")) Then
                                        COut.Text33 = Cont.Reader.Item("Text33").ToString
                                    End If

                                Case "TEXT34"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text34")) Then
                                        COut.Text34 = Cont.Reader.Item("Text34").ToString
                                    End If

                                Case "TEXT35"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text35")) Then
                                        COut.Text35 = Cont.Reader.Item("Text35").ToString
                                    End If

                                Case "TEXT36"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text36")) Then
                                        COut.Text36 = Cont.Reader.Item("Text36").ToString
                                    End If

                                Case "TEXT37"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text37")) Then
                                        COut.Text37 = Cont.Reader.Item("Text37").ToString
                                    End If

                                Case "TEXT38"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text38")) Then
                                        COut.Text38 = Cont.Reader.Item("Text38").ToString
                                    End If

                                Case "TEXT39"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text39")) Then
                                        COut.Text39 = Cont.Reader.Item("Text39").ToString
                                    End If

                                Case "TEXT40"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text40")) Then
                                        COut.Text40 = Cont.Reader.Item("Text40").ToString
                                    End If

                                Case "TEXT41"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text41")) Then
                                        COut.Text41 = Cont.Reader.Item("Text41").ToString
                                    End If

                                Case "TEXT42"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text42")) Then
                                        COut.Text42 = Cont.Reader.Item("Text42").ToString
                                    End If

                                Case "TEXT43"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text43")) Then
                                        COut.Text43 = Cont.Reader.Item("Text43").ToString
                                    End If

                                Case "TEXT44"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text44")) Then
                                        COut.Text44 = Cont.Reader.Item("Text44").ToString
                                    End If

                                Case "TEXT45"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text45")) Then
                                        COut.Text45 = Cont.Reader.Item("Text45").ToString
                                    End If

                                Case "TEXT46"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text46")) Then
                                        COut.Text46 = Cont.Reader.Item("Text46").ToString
                                    End If

                                Case "TEXT47"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text47")) Then
                                        COut.Text47 = Cont.Reader.Item("Text47").ToString
                                    End If

                                Case "TEXT48"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text48")) Then
                                        COut.Text48 = Cont.Reader.Item("Text48").ToString
                                    End If

                                Case "TEXT49"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text49")) Then
                                        COut.Text49 = Cont.Reader.Item("Text49").ToString
                                    End If

                                Case "TEXT50"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("Text50")) Then
                                        COut.Text50 = Cont.Reader.Item("Text50").ToString
                                    End If

                                ' The MEMO cases are read exactly like the Text cases: a NULL
                                ' check by name, then ToString on the value.
                                Case "MEMO01"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("MEMO01")) Then
                                        COut.MEMO01 = Cont.Reader.Item("MEMO01").ToString
                                    End If

                                Case "MEMO02"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("MEMO02")) Then
                                        COut.MEMO02 = Cont.Reader.Item("MEMO02").ToString
                                    End If

                                Case "MEMO03"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("MEMO03")) Then
                                        COut.MEMO03 = Cont.Reader.Item("MEMO03").ToString
                                    End If

                                ' The label TSTAMP is the upper-cased form of the column name
                                ' TStamp. Any casing the caller writes reaches this branch,
                                ' because Felder was upper-cased before the loop.
                                Case "TSTAMP"
                                    If Not Cont.Reader.IsDBNull(Cont.Reader.GetOrdinal("TStamp")) Then
                                        COut.TStamp = Cont.Reader.GetDateTime("TStamp")
                                    End If

                            End Select
                        Next
                    End If

                    ' Each returned object carries the same Datenbank reference it was read from,
                    ' through the inherited Database property.
                    COut.Database = Datenbank
                    ' Adding to the collection raises its change event. No one can be subscribed
                    ' yet, though, because the collection is local until it is returned.
                    tempList.Add(COut)
                Loop
            End If
        End Using

        ' Each call returns a new collection. Changes made to its items reach the table only when
        ' Update is called on each item.
        Return tempList
    End Function

    ''' <summary>
    ''' Writes this instance to the table and returns the converted result of ExecuteNonQuery. When
    ''' AnlegenWennNeu is True and no row with this Nummer exists, the method INSERTs; in every
    ''' other case it issues an UPDATE. Worked cases: if Nummer 42 exists, the result is UPDATE ...
    ''' WHERE Nummer = 42. If 42 is missing and AnlegenWennNeu is True, 42 is inserted. If 42 is
    ''' missing and AnlegenWennNeu is False, an UPDATE runs that matches no row.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean
        ' Datensatz updaten
        Dim bExist As Boolean = altatec.Database.MySql.existsRecord("auftragposzusatz", "Nummer", Me.Nummer, Datenbank)
        ' bExist was computed before a Nummer of -1 is replaced. For a new instance the existence
        ' check is therefore made with -1, and the counter ID is drawn only afterwards.
        Dim sSQL As String = String.Empty

        ' The INSERT column list names Nummer, Text01 to Text50 and MEMO01 to MEMO03, but not
        ' TStamp. The UPDATE branch also sets Nummer to its own value, so the key of the matched
        ' row stays the same.
        If bExist = False And AnlegenWennNeu = True Then
            ' A Nummer of -1 is replaced with a new ID from ZählerID for this table. The ID is
            ' drawn on Datenbank, or on a newly created Database when Datenbank is Nothing. An
            ' instance that already holds a Nummer keeps it, so a caller can insert a row under a
            ' key of its choosing.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("auftragposzusatz")
            ' INSERT
            sSQL = "INSERT INTO " & "auftragposzusatz" & "(Nummer, Text01, Text02, Text03, Text04, Text05, Text06, Text07, Text08, Text09, Text10, Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20, Text21, Text22, Text23, Text24, Text25, Text26, Text27, Text28, Text29, Text30, Text31, Text32, Text33, Text34, Text35, Text36, Text37, Text38, Text39, Text40, Text41, Text42, Text43, Text44, Text45, Text46, Text47, Text48, Text49, Text50, MEMO01, MEMO02, MEMO03) VALUES (" & CType(Me.Nummer, String) & ", '" & SqlText(Me.Text01) & "', '" & SqlText(Me.Text02) & "', '" & SqlText(Me.Text03) & "', '" & SqlText(Me.Text04) & "', '" & SqlText(Me.Text05) & "', '" & SqlText(Me.Text06) & "', '" & SqlText(Me.Text07) & "', '" & SqlText(Me.Text08) & "', '" & SqlText(Me.Text09) & "', '" & SqlText(Me.Text10) & "', '" & SqlText(Me.Text11) & "', '" & SqlText(Me.Text12) & "', '" & SqlText(Me.Text13) & "', '" & SqlText(Me.Text14) & "', '" & SqlText(Me.Text15) & "', '" & SqlText(Me.Text16) & "', '" & SqlText(Me.Text17) & "', '" & SqlText(Me.Text18) & "', '" & SqlText(Me.Text19) & "', '" & SqlText(Me.Text20) & "', '" & SqlText(Me.Text21) & "', '" & SqlText(Me.Text22) & "', '" & SqlText(Me.Text23) & "', '" & SqlText(Me.Text24) & "', '" & SqlText(Me.Text25) & "', '" & SqlText(Me.Text26) & "', '" & SqlText(Me.Text27) & "', '" & SqlText(Me.Text28) & "', '" & SqlText(Me.Text29) & "', '" & SqlText(Me.Text30) & "', '" & SqlText(Me.Text31) & "', '" & SqlText(Me.Text32) & "', '" & SqlText(Me.Text33) & "', '" & SqlText(Me.Text34) & "', '" & SqlText(Me.Text35) & "', '" & SqlText(Me.Text36) & "', '" & SqlText(Me.Text37) & "', '" & SqlText(Me.Text38) & "', '" & SqlText(Me.Text39) & "', '" & SqlText(Me.Text40) & "', '" & SqlText(Me.Text41) & "', '" & SqlText(Me.Text42) & "', '" & SqlText(Me.Text43) & "', '" & SqlText(Me.Text44) & "', '" & SqlText(Me.Text45) & "', '" & SqlText(Me.Text46) & "', '" & SqlText(Me.Text47) & "', '" & SqlText(Me.Text48) & "', '" & SqlText(Me.Text49) & "', '" & SqlText(Me.Text50) & "', '" & SqlText(Me.MEMO01) & "', '" & SqlText(Me.MEMO02) & "', '" & SqlText(Me.MEMO03) & "');"
        Else
            ' UPDATE
            sSQL = "UPDATE " & "auftragposzusatz" & " SET Nummer = " & CType(Me.Nummer, String) & ", Text01 = '" & SqlText(Me.Text01) & "', Text02 = '" & SqlText(Me.Text02) & "', Text03 = '" & SqlText(Me.Text03) & "', Text04 = '" & SqlText(Me.Text04) & "', Text05 = '" & SqlText(Me.Text05) & "', Text06 = '" & SqlText(Me.Text06) & "', Text07 = '" & SqlText(Me.Text07) & "', Text08 = '" & SqlText(Me.Text08) & "', Text09 = '" & SqlText(Me.Text09) & "', Text10 = '" & SqlText(Me.Text10) & "', Text11 = '" & SqlText(Me.Text11) & "', Text12 = '" & SqlText(Me.Text12) & "', Text13 = '" & SqlText(Me.Text13) & "', Text14 = '" & SqlText(Me.Text14) & "', Text15 = '" & SqlText(Me.Text15) & "', Text16 = '" & SqlText(Me.Text16) & "', Text17 = '" & SqlText(Me.Text17) & "', Text18 = '" & SqlText(Me.Text18) & "', Text19 = '" & SqlText(Me.Text19) & "', Text20 = '" & SqlText(Me.Text20) & "', Text21 = '" & SqlText(Me.Text21) & "', Text22 = '" & SqlText(Me.Text22) & "', Text23 = '" & SqlText(Me.Text23) & "', Text24 = '" & SqlText(Me.Text24) & "', Text25 = '" & SqlText(Me.Text25) & "', Text26 = '" & SqlText(Me.Text26) & "', Text27 = '" & SqlText(Me.Text27) & "', Text28 = '" & SqlText(Me.Text28) & "', Text29 = '" & SqlText(Me.Text29) & "', Text30 = '" & SqlText(Me.Text30) & "', Text31 = '" & SqlText(Me.Text31) & "', Text32 = '" & SqlText(Me.Text32) & "', Text33 = '" & SqlText(Me.Text33) & "', Text34 = '" & SqlText(Me.Text34) & "', Text35 = '" & SqlText(Me.Text35) & "', Text36 = '" & SqlText(Me.Text36) & "', Text37 = '" & SqlText(Me.Text37) & "', Text38 = '" & SqlText(Me.Text38) & "', Text39 = '" & SqlText(Me.Text39) & "', Text40 = '" & SqlText(Me.Text40) & "', Text41 = '" & SqlText(Me.Text41) & "', Text42 = '" & SqlText(Me.Text42) & "', Text43 = '" & SqlText(Me.Text43) & "', Text44 = '" & SqlText(Me.Text44) & "', Text45 = '" & SqlText(Me.Text45) & "', Text46 = '" & SqlText(Me.Text46) & "', Text47 = '" & SqlText(Me.Text47) & "', Text48 = '" & SqlText(Me.Text48) & "', Text49 = '" & SqlText(Me.Text49) & "', Text50 = '" & SqlText(Me.Text50) & "', MEMO01 = '" & SqlText(Me.MEMO01) & "', MEMO02 = '" & SqlText(Me.MEMO02) & "', MEMO03 = '" & SqlText(Me.MEMO03) & "' WHERE Nummer = " & CType(Me.Nummer, String) & ";"
        End If

        ' Convert.ToBoolean maps a numeric 0 to False and any other number to True. If the value
        ' returned is the affected-row count, an UPDATE that matches no row therefore reports
        ' False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes every row whose Nummer equals this instance's Nummer and returns the converted
    ''' ExecuteNonQuery result. Nummer is a Long, so its string form contains only digits and an
    ''' optional minus sign and needs no quotes. For an unsaved instance the statement targets
    ''' Nummer = -1. The object in memory is left as it was.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        ' SQL
        Dim sSQL As String = "DELETE FROM auftragposzusatz WHERE Nummer = " & CType(Me.Nummer, String)
        ' The result is converted in the same way as in Update, so zero affected rows gives False
        ' when the helper returns a row count.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Prepares a string to be placed between single quotes in Update's SQL. Nothing becomes an
    ''' empty string, so a property that was never set is stored as '' rather than NULL.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        ' MySqlHelper.EscapeString escapes quote and backslash characters inside the value, so
        ' they cannot end the literal early. The result has no surrounding quotes of its own,
        ' which is why Update adds them around each call.
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
#End Region


End Class
#End Region
