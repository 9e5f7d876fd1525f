''' <summary>
''' Die DatabaseTable s_vornamen
''' </summary>
Public Class s_vornamen
    Inherits altatec.MVVM.EntitieBase

    Public Sub New()
    End Sub

    Public Sub New(nummer As Long, vorname As String, w_m As String, tstamp As DateTime)
        _Nummer = nummer
        _Vorname = vorname
        _W_M = w_m
        _TStamp = tstamp
    End Sub

#Region "Properties"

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
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _Vorname As String

    Public Property Vorname As String
        Get
            Return _Vorname
        End Get
        Set(value As String)
            _Vorname = value
            NotifyPropertyChanged("Vorname")
        End Set
    End Property

    Private _W_M As String

    Public Property W_M As String
        Get
            Return _W_M
        End Get
        Set(value As String)
            _W_M = value
            NotifyPropertyChanged("W_M")
        End Set
    End Property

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

#End Region


#Region "Gets"

    ''' <summary>
    ''' Gibt die Werte für diesen Record aus
    ''' </summary>
    Public Function Gets_vornamen(sFelder As String, WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of Tabellen.s_vornamen)

        Dim Back As New ObjectModel.ObservableCollection(Of Tabellen.s_vornamen)
        altatecClient.Init(Nothing)
        Dim SQL As String = String.Empty
        Dim Felder() As String = Split(sFelder.ToUpper.Replace("S_VORNAMEN.", ""), ",")

        'Den SQL Syntax bauen
        If WhereBediengung = String.Empty Then
            SQL = String.Format("SELECT {0} FROM s_vornamen;", sFelder)
        Else
            SQL = String.Format("SELECT {0} FROM s_vornamen WHERE {1}; ", sFelder, WhereBediengung)
        End If


        'Den SQL auf den Server starten
        'Mit Hilfe des Containers wird der Reader sicher geschlossen und auch das Command Object
        Using Container As Database.DisposableContainer = altatec.Database.MySql.GetContainer(SQL, Datenbank)

            If Container.Reader.HasRows Then
                Do While Container.Reader.Read
                    'Ein Temporäres Object erstellen
                    Dim tmp As New Tabellen.s_vornamen

                    'Die Felder ausfüllen
                    If sFelder = "*" Then
                        If Not Container.Reader.IsDBNull(0) Then
                            tmp.Nummer = CLng(Container.Reader("Nummer"))
                        End If

                        If Not Container.Reader.IsDBNull(1) Then
                            tmp.Vorname = Container.Reader("Vorname").ToString
                        End If

                        If Not Container.Reader.IsDBNull(2) Then
                            tmp.W_M = Container.Reader("W_M").ToString
                        End If

                        If Not Container.Reader.IsDBNull(3) Then
                            tmp.TStamp = Container.Reader.GetDateTime("TStamp")
                        End If

                    Else
                        For Each ColumnName In Felder
                            Select Case ColumnName.Trim
                                Case "NUMMER"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Nummer")) Then
                                        tmp.Nummer = CLng(Container.Reader("Nummer"))
                                    End If
                                Case "VORNAME"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("Vorname")) Then
                                        tmp.Vorname = Container.Reader("Vorname").ToString
                                    End If
                                Case "W_M"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("W_M")) Then
                                        tmp.W_M = Container.Reader("W_M").ToString
                                    End If
                                Case "TSTAMP"
                                    If Not Container.Reader.IsDBNull(Container.Reader.GetOrdinal("TStamp")) Then
                                        tmp.TStamp = Container.Reader.GetDateTime("TStamp")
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

        Dim Exists As Boolean = altatec.Database.MySql.existsRecord("s_vornamen", "Nummer", Me.Nummer, Datenbank)
        Dim SQL As String = String.Empty

        If Exists = False And AnlegenWennNeu = True Then
            If Me.Nummer = -1 Then Me.Nummer = If(Datenbank, New Database.Database()).ZählerID("s_vornamen")
            SQL = "INSERT INTO s_vornamen(Nummer, Vorname, W_M) VALUES (" &
                  Me.Nummer & ", '" &
                  SqlText(Me.Vorname) & "', '" &
                  SqlText(Me.W_M) & "');"

        Else
            SQL = "UPDATE s_vornamen SET " &
                  "Nummer = " & Me.Nummer & ", " &
                  "Vorname = '" & SqlText(Me.Vorname) & "', " &
                  "W_M = '" & SqlText(Me.W_M) & "' " &
                  "WHERE Nummer = " & Me.Nummer & ";"
        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))

    End Function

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

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM s_vornamen WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

#End Region

End Class
