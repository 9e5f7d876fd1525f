Imports System.Collections.ObjectModel
Imports System.Data.SqlClient

''' <summary>
''' Holds one row of the table auftragstext. Getauftragstext builds instances from a query, and
''' Update and Delete act on the single row whose Nummer matches this object.
''' </summary>
Public Class auftragstext
    Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' The value -1 means no key has been assigned yet. Update uses this to decide whether to draw
    ''' a new number before an insert.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _TextNummer As String
    Private _Text As String
    Private _Mandant As Long
    Private _Sprache As String
    Private _TStamp As Date

    ''' <summary>
    ''' Getauftragstext calls this constructor and then sets only the columns that were selected and
    ''' not null.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Assigns the fields without going through the setters, so no notifications fire.
    ''' </summary>
    Sub New(nummer As Long, textnummer As String, text As String, mandant As Long, sprache As String, tstamp As Date)
        _Nummer = nummer
        _TextNummer = textnummer
        _Text = text
        _Mandant = mandant
        _Sprache = sprache
        _TStamp = tstamp

    End Sub

    ''' <summary>
    ''' As in every property here, the setter passes its own name as a string to
    ''' NotifyPropertyChanged after storing the value.
    ''' </summary>
    Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Property TextNummer As String
        Get
            Return _TextNummer
        End Get
        Set(value As String)
            _TextNummer = Value
            NotifyPropertyChanged("TextNummer")
        End Set
    End Property


    Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = Value
            NotifyPropertyChanged("Text")
        End Set
    End Property


    Property Mandant As Long
        Get
            Return _Mandant
        End Get
        Set(value As Long)
            _Mandant = Value
            NotifyPropertyChanged("Mandant")
        End Set
    End Property


    Property Sprache As String
        Get
            Return _Sprache
        End Get
        Set(value As String)
            _Sprache = Value
            NotifyPropertyChanged("Sprache")
        End Set
    End Property


    Property TStamp As Date
        Get
            Return _TStamp
        End Get
        Set(value As Date)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    ''' <summary>
    ''' Reads rows of auftragstext into a new collection. sFelder is "*" or a comma-separated column
    ''' list, and the table prefix is allowed. A non-empty WhereBediengung is appended verbatim
    ''' after WHERE.
    ''' </summary>
    Function Getauftragstext(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of auftragstext)

        Dim _list As New ObservableCollection(Of auftragstext)
        Dim sSql As String
        altatecClient.Init(Nothing)
        sSql = String.Empty
        ' Upper-cases the list, drops any "AUFTRAGSTEXT." prefix and splits it at commas. For
        ' example, "auftragstext.Text, Sprache" yields "TEXT" and " SPRACHE", and the spaces are
        ' trimmed at the Select Case.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("AUFTRAGSTEXT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM auftragstext;"
            Else
                sSql = String.Format("SELECT * FROM auftragstext WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSql = String.Format("SELECT {0} FROM auftragstext;", sFelder)
            Else
                sSql = String.Format("SELECT {0} FROM auftragstext WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This statement overwrites the one built above and is the one executed. For "*" it gives
        ' the identical SELECT *.
        If WhereBediengung = String.Empty Then
            sSql = String.Format("SELECT {0} FROM auftragstext;", sFelder)
        Else
            sSql = String.Format("SELECT {0} FROM auftragstext WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' Disposal of the container at End Using also covers the early return when there are no
        ' rows.
        Using container As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read()
                    Dim _entitie As New auftragstext
                    ' For "*", null checks use positions 0 to 5 and therefore depend on the table
                    ' columns being ordered Nummer, TextNummer, Text, Mandant, Sprache, TStamp.
                    If sFelder = "*" Then


                        If container.Reader.IsDBNull(0) = False Then _entitie.Nummer = CType(container.Reader("Nummer"), Long)
                        If container.Reader.IsDBNull(1) = False Then _entitie.TextNummer = container.Reader("TextNummer").ToString
                        If container.Reader.IsDBNull(2) = False Then _entitie.Text = container.Reader("Text").ToString
                        If container.Reader.IsDBNull(3) = False Then _entitie.Mandant = CType(container.Reader("Mandant"), Long)
                        If container.Reader.IsDBNull(4) = False Then _entitie.Sprache = container.Reader("Sprache").ToString
                        If container.Reader.IsDBNull(5) = False Then _entitie.TStamp = container.Reader.GetDateTime("TStamp")

                    Else
                        ' For a column list, GetOrdinal fails for a name that is not in the
                        ' result, and unknown names fall through the Select without effect.
                        For Each sFeld As String In Felder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) = False Then _entitie.Nummer = CType(container.Reader("Nummer"), Long)
                                Case "TEXTNUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TextNummer")) = False Then _entitie.TextNummer = container.Reader("TextNummer").ToString
                                Case "TEXT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Text")) = False Then _entitie.Text = container.Reader("Text").ToString
                                Case "MANDANT"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Mandant")) = False Then _entitie.Mandant = CType(container.Reader("Mandant"), Long)
                                Case "SPRACHE"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Sprache")) = False Then _entitie.Sprache = container.Reader("Sprache").ToString
                                Case "TSTAMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) = False Then _entitie.TStamp = container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Attaches the source database to each entity before it is added.
                    _entitie.Database = Datenbank
                        _list.Add(_entitie)
                End While

            Else
                Return _list
            End If
        End Using

        Return _list
    End Function

    ''' <summary>
    ''' Inserts only when no row with this Nummer exists and AnlegenWennNeu is True. Every other
    ''' case runs an UPDATE on that Nummer, which affects no row if the record is missing. TStamp is
    ''' not part of either statement.
    ''' </summary>
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim _isRecord As Boolean = altatec.Database.MySql.existsRecord("auftragstext", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty
        If _isRecord = False And AnlegenWennNeu Then
            ' Only an unset key (-1) is replaced. When Datenbank is Nothing, a fresh Database
            ' instance supplies the counter value.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("auftragstext")

            ' TextNummer, Text and Sprache are escaped and quoted, while Nummer and Mandant are
            ' inserted as plain numbers.
            sSql = "INSERT INTO auftragstext(Nummer, TextNummer, Text, Mandant, Sprache) VALUES (" & Me.Nummer & ", '" & SqlText(Me.TextNummer) & "', '" & SqlText(Me.Text) & "', " & Me.Mandant & ", '" & SqlText(Me.Sprache) & "');"
        Else
            sSql = "UPDATE auftragstext SET " & "Nummer = " & Me.Nummer & ", " & "TextNummer = '" & SqlText(Me.TextNummer) & "', " & "Text = '" & SqlText(Me.Text) & "', " & "Mandant = " & Me.Mandant & ", " & "Sprache = '" & SqlText(Me.Sprache) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' Converts the execution result to the returned Boolean, so zero means False.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by Nummer alone. For an unsaved object, the statement targets Nummer -1.
    ''' </summary>
    Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftragstext WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

    ''' <summary>
    ''' Escapes quotes and other special characters with MySqlHelper.EscapeString for a
    ''' single-quoted literal. A Nothing value becomes an empty string, so it is written as ''.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function


End Class
