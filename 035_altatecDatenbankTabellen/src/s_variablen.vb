''' <summary>
''' Die DatabaseTable s_variablen
''' </summary>
Public Class s_variablen
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays at -1 and Update will treat the object as
    ''' not yet numbered.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly instead of the properties, so no NotifyPropertyChanged
    ''' event fires while the object is being built.
    ''' </summary>
    Public Sub New(nummer As Long, name As String, wert As String, standardwert As String, beschreibung As String, tstamp As DateTime, computerkonf As Integer, computername As String, wertm As String)
        _Nummer = nummer
        _Name = name
        _Wert = wert
        _StandardWert = standardwert
        _Beschreibung = beschreibung
        _TStamp = tstamp
        _ComputerKonf = computerkonf
        _Computername = computername
        _WertM = wertm
    End Sub

#Region "Properties"

    ''' <summary>
    ''' -1 marks a record without a number. When Update inserts, it replaces -1 with a fresh value
    ''' from ZählerID. Gets_variablen leaves it at -1 when the Nummer column is not requested or is
    ''' NULL.
    ''' </summary>
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Die Nummer
    ''' </summary>
    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' The string passed must equal the property name exactly, otherwise views bound to
            ' "Nummer" are not refreshed; every setter below follows the same pattern.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _Name As String

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Private _Wert As String

    Public Property Wert As String
        Get
            Return _Wert
        End Get
        Set(value As String)
            _Wert = value
            NotifyPropertyChanged("Wert")
        End Set
    End Property

    Private _StandardWert As String

    Public Property StandardWert As String
        Get
            Return _StandardWert
        End Get
        Set(value As String)
            _StandardWert = value
            NotifyPropertyChanged("StandardWert")
        End Set
    End Property

    Private _Beschreibung As String

    Public Property Beschreibung As String
        Get
            Return _Beschreibung
        End Get
        Set(value As String)
            _Beschreibung = value
            NotifyPropertyChanged("Beschreibung")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is only filled from query results; neither the INSERT nor the UPDATE in Update writes
    ''' it, so changing it here is not persisted.
    ''' </summary>
    Private _TStamp As DateTime

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

    Private _ComputerKonf As Integer

    Public Property ComputerKonf As Integer
        Get
            Return _ComputerKonf
        End Get
        Set(value As Integer)
            _ComputerKonf = value
            NotifyPropertyChanged("ComputerKonf")
        End Set
    End Property

    Private _Computername As String

    Public Property Computername As String
        Get
            Return _Computername
        End Get
        Set(value As String)
            _Computername = value
            NotifyPropertyChanged("Computername")
        End Set
    End Property

    Private _WertM As String

    Public Property WertM As String
        Get
            Return _WertM
        End Get
        Set(value As String)
            _WertM = value
            NotifyPropertyChanged("WertM")
        End Set
    End Property

#End Region


#Region "Gets"

    ''' <summary>
    ''' Gibt die Werte für diesen Record aus
    ''' </summary>
    Public Function Gets_variablen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of Tabellen.s_variablen)

        ' Stays empty when the query yields no rows, so callers always get a collection, never
        ' Nothing.
        Dim Back As New ObjectModel.ObservableCollection(Of Tabellen.s_variablen)
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        ' Upper-cases the column list, strips the table prefix and splits on commas, e.g.
        ' "s_variablen.Nummer, Name" becomes "NUMMER" and " NAME"; the blanks are removed later by
        ' Trim. The SQL text itself still uses sFelder unchanged.
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("S_VARIABLEN.", ""), ",")

        'Den SQL Syntax bauen
        If WhereBediengung = String.Empty Then
            ' In Visual Basic a Nothing string compares equal to String.Empty, so both an empty
            ' and a missing condition produce a query without WHERE; any other text is inserted
            ' verbatim after WHERE.
            SQL = String.Format("SELECT {0} FROM s_variablen;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM s_variablen WHERE {1}; ", sFelder, WhereBediengung)
        End If


        'Den SQL auf den Server starten
        'Mit Hilfe des Containers wird der Reader sicher geschlossen und auch das Command Object
        Using Container As Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    'Ein Temporäres Object erstellen
                    Dim tmp As New Tabellen.s_variablen

                    'Die Felder ausfüllen
                    If sFelder = "*" Then
                        ' Only an exact "*" takes this branch. Here the NULL checks use column
                        ' positions 0 to 8 while the values are read by name, so the table's
                        ' columns must be ordered Nummer, Name, Wert, StandardWert, Beschreibung,
                        ' TStamp, ComputerKonf, Computername, WertM. A value such as
                        ' "s_variablen.*" goes to the Else branch instead, becomes "*" there,
                        ' matches no Case and yields objects holding only default values.
                        If Not Container.Reader.IsDBNull(0) Then
                            tmp.Nummer = CLng(Container.Reader("Nummer"))
                        End If

                        If Not Container.Reader.IsDBNull(1) Then
                            tmp.Name = Container.Reader("Name").ToString
                        End If

                        If Not Container.Reader.IsDBNull(2) Then
                            tmp.Wert = Container.Reader("Wert").ToString
                        End If

                        If Not Container.Reader.IsDBNull(3) Then
                            tmp.StandardWert = Container.Reader("StandardWert").ToString
                        End If

                        If Not Container.Reader.IsDBNull(4) Then
                            tmp.Beschreibung = Container.Reader("Beschreibung").ToString
                        End If

                        If Not Container.Reader.IsDBNull(5) Then
                            tmp.TStamp = Container.Reader.GetDateTime("TStamp")
                        End If

                        If Not Container.Reader.IsDBNull(6) Then
                            tmp.ComputerKonf = CInt(Container.Reader("ComputerKonf"))
                        End If

                        If Not Container.Reader.IsDBNull(7) Then
                            tmp.Computername = Container.Reader("Computername").ToString
                        End If

                        If Not Container.Reader.IsDBNull(8) Then
                            tmp.WertM = Container.Reader("WertM").ToString
                        End If

                    Else
                        ' Only requested columns are copied. Names that match no Case, such as
                        ' expressions or aliases, are skipped silently. Unrequested properties
                        ' keep their defaults (Nummer -1, strings Nothing, ComputerKonf 0).
                        For Each ColumnName In Felder
                            Select Case ColumnName.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name, so the order of names
                                    ' in sFelder does not matter here, unlike in the "*" branch.
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then
                                        tmp.Nummer = CLng(Container.Reader("Nummer"))
                                    End If
                                Case "NAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Name")) Then
                                        tmp.Name = Container.Reader("Name").ToString
                                    End If
                                Case "WERT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Wert")) Then
                                        tmp.Wert = Container.Reader("Wert").ToString
                                    End If
                                Case "STANDARDWERT"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("StandardWert")) Then
                                        tmp.StandardWert = Container.Reader("StandardWert").ToString
                                    End If
                                Case "BESCHREIBUNG"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Beschreibung")) Then
                                        tmp.Beschreibung = Container.Reader("Beschreibung").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then
                                        tmp.TStamp = Container.Reader.GetDateTime("TStamp")
                                    End If
                                Case "COMPUTERKONF"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("ComputerKonf")) Then
                                        tmp.ComputerKonf = CInt(Container.Reader("ComputerKonf"))
                                    End If
                                Case "COMPUTERNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Computername")) Then
                                        tmp.Computername = Container.Reader("Computername").ToString
                                    End If
                                Case "WERTM"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("WertM")) Then
                                        tmp.WertM = Container.Reader("WertM").ToString
                                    End If

                            End Select
                        Next
                    End If

                    'Die Datenbankverbindung dem Object mitgeben.
                    tmp.Database = Datenbank

                    'Neues Object hinzufügen.
                    Back.Add(tmp)
                Loop
            End If
        End Using

        Return Back
    End Function

#End Region

#Region "Update and delete"

    ''' <summary>
    ''' Führt ein Update aus. Wenn das Flag auf True steht und die Nummer in der Datenbank nicht existiert, wird
    ''' ein neuer Satz angelegt (bei Nummer=-1 mit einer neuen Nummer). Sonst wird der vorhandene Datensatz bearbeitet.
    ''' </summary>
    ''' <param name="AnlegenWennNeu">Wenn auf true wird ein neuer Datensatz angelegt</param>
    ''' <param name="Datenbank">Die Datenbank Verbindung</param>
    ''' <returns>True, wenn der Befehl Datensätze geändert hat</returns>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean

        ' Existence is checked with the current Nummer, before any new number is drawn; for a
        ' fresh object that is -1.
        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("s_variablen", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        ' Inserts only when the row is missing and creation was requested; every other case runs
        ' the UPDATE. So with AnlegenWennNeu False and no matching row, no row changes and the
        ' result is False.
        If Exists = False And AnlegenWennNeu = True Then
            ' Uses a new Database instance when Datenbank is Nothing. The number is written
            ' through the property, so it raises NotifyPropertyChanged and stays on the object
            ' even if the INSERT then fails.
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("s_variablen")
            ' Numeric fields are concatenated unquoted, while text fields pass through SqlText and
            ' sit inside single quotes; TStamp is not in the column list.
            SQL = "INSERT INTO s_variablen(Nummer, Name, Wert, StandardWert, Beschreibung, ComputerKonf, Computername, WertM) VALUES (" &
                  Me.Nummer & ", '" &
                  SqlText(Me.Name) & "', '" &
                  SqlText(Me.Wert) & "', '" &
                  SqlText(Me.StandardWert) & "', '" &
                  SqlText(Me.Beschreibung) & "', " &
                  Me.ComputerKonf & ", '" &
                  SqlText(Me.Computername) & "', '" &
                  SqlText(Me.WertM) & "');"

        Else
            ' Nummer is set to its own value and also identifies the row in WHERE, so a record
            ' cannot be renumbered through this method.
            SQL = "UPDATE s_variablen SET " &
                  "Nummer = " & Me.Nummer & ", " &
                  "Name = '" & SqlText(Me.Name) & "', " &
                  "Wert = '" & SqlText(Me.Wert) & "', " &
                  "StandardWert = '" & SqlText(Me.StandardWert) & "', " &
                  "Beschreibung = '" & SqlText(Me.Beschreibung) & "', " &
                  "ComputerKonf = " & Me.ComputerKonf & ", " &
                  "Computername = '" & SqlText(Me.Computername) & "', " &
                  "WertM = '" & SqlText(Me.WertM) & "' " &
                  "WHERE Nummer = " & Me.Nummer & ";"
        End If

        ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, so missing text is stored as '' rather than NULL. It
    ''' then doubles each backslash and each single quote, e.g. O'Brien\x becomes O''Brien\\x.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Löscht den Datensatz.
    ''' Anhand der Nummer wird der Datensatz gelöscht.
    ''' </summary>
    ''' <param name="Datenbank">Die Datenbank Verbindung zum Server</param>
    Public Function Delete(Datenbank As Database.Database) As Boolean

        ' Removes rows by Nummer alone; on an object still at -1 it targets rows numbered -1.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_variablen WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

#End Region

End Class
