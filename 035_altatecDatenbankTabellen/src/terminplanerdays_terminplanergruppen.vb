Imports altatec.Database
Imports altatec.MVVM
Imports MySql.Data.MySqlClient

Public Class terminplanerdays

    Inherits EntitieBase

    Private _Nummer As Long = -1
    Private _User As String
    Private _Datum As Date
    Private _Betreff As String
    Private _TStamp As Date

    Public Sub New()

    End Sub

    Public Sub New( _
    ByVal nummer As Long, _
    ByVal user As String, _
    ByVal datum As Date, _
    ByVal betreff As String, _
    ByVal tstamp As Date _
    )

        'Construktor mit allen Eigenschaften

        Me._Nummer = nummer
        Me._User = user
        Me._Datum = datum
        Me._Betreff = betreff
        Me._TStamp = tstamp

    End Sub

    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set

    End Property

    Public Property User() As String
        Get
            Return Me._User
        End Get
        Set(ByVal value As String)
            Me._User = value
            NotifyPropertyChanged("User")
        End Set

    End Property

    Public Property Datum() As Date
        Get
            Return Me._Datum
        End Get
        Set(ByVal value As Date)
            Me._Datum = value
            NotifyPropertyChanged("Datum")
        End Set

    End Property

    Public Property Betreff() As String
        Get
            Return Me._Betreff
        End Get
        Set(ByVal value As String)
            Me._Betreff = value
            NotifyPropertyChanged("Betreff")
        End Set

    End Property

    Public Property TStamp() As Date
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As Date)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set

    End Property

    Public Function Getterminplanerdays _
    (ByVal sFelder As String, _
    ByVal WhereBediengung As String, _
    ByVal Datenbank As altatec.Database.Database) _
    As ObjectModel.ObservableCollection(Of terminplanerdays)

        Dim __terminplanerdays As New ObjectModel.ObservableCollection(Of terminplanerdays)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        Dim felder() As String = Split(sFelder.ToUpper.Replace("TERMINPLANERDAYS.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM terminplanerdays;"
            Else
                sSQL = String.Format("SELECT * FROM terminplanerdays WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM terminplanerdays;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM terminplanerdays WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM terminplanerdays;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM terminplanerdays WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using DBC As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If DBC.Reader.HasRows Then

                Do While DBC.Reader.Read()

                    Dim TMP_terminplanerdays As New terminplanerdays

                    If sFelder = "*" Then

                        If Not DBC.Reader.IsDBNull(0) Then TMP_terminplanerdays.Nummer = CLng(DBC.Reader.Item("Nummer"))
                        If Not DBC.Reader.IsDBNull(1) Then TMP_terminplanerdays.User = DBC.Reader.Item("User").ToString
                        If Not DBC.Reader.IsDBNull(2) Then TMP_terminplanerdays.Datum = DBC.Reader.GetDateTime("Datum")
                        If Not DBC.Reader.IsDBNull(3) Then TMP_terminplanerdays.Betreff = DBC.Reader.Item("Betreff").ToString
                        If Not DBC.Reader.IsDBNull(4) Then TMP_terminplanerdays.TStamp = DBC.Reader.GetDateTime("TStamp")

                    Else

                        For Each sWert As String In felder
                            Select Case sWert.Trim
                                Case "NUMMER"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Nummer")) Then Continue For
                                    TMP_terminplanerdays.Nummer = CLng(DBC.Reader.Item("Nummer"))
                                Case "USER"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("User")) Then Continue For
                                    TMP_terminplanerdays.User = DBC.Reader.Item("User").ToString
                                Case "DATUM"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Datum")) Then Continue For
                                    TMP_terminplanerdays.Datum = DBC.Reader.GetDateTime("Datum")
                                Case "BETREFF"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Betreff")) Then Continue For
                                    TMP_terminplanerdays.Betreff = DBC.Reader.Item("Betreff").ToString
                                Case "TSTAMP"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("TStamp")) Then Continue For
                                    TMP_terminplanerdays.TStamp = DBC.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If

                    TMP_terminplanerdays.Database = Datenbank
                    __terminplanerdays.Add(TMP_terminplanerdays)

                Loop

            End If

        End Using

        Return __terminplanerdays

    End Function


    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

        Dim bNeuerEintrag As Boolean = altatec.Database.MySql.existsRecord("terminplanerdays", "Nummer", nummer, Datenbank)
        Dim mySQL As String = String.Empty
        If Not bNeuerEintrag And AnlegenWennNeu Then

            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("terminplanerdays")

            mySQL = "INSERT INTO terminplanerdays(Nummer, User, Datum, Betreff) VALUES " & _
                     "(" & _
                     Nummer & ", " & _
                     "'" & MySqlHelper.EscapeString(If(User, String.Empty)) & "', " & _
                     "'" & SqlDatum(Datum) & "', " & _
                     "'" & MySqlHelper.EscapeString(If(Betreff, String.Empty)) & "');"

        Else

            mySQL = "UPDATE terminplanerdays SET " & _
                     "Nummer = " & Nummer & ", " & _
                     "User = " & "'" & MySqlHelper.EscapeString(If(User, String.Empty)) & "', " & _
                     "Datum = " & "'" & SqlDatum(Datum) & "', " & _
                     "Betreff = " & "'" & MySqlHelper.EscapeString(If(Betreff, String.Empty)) & "' " & _
                     "WHERE Nummer = " & Nummer & ";"

        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mySQL, Datenbank))

    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

        Dim mySQL As String = "DELETE FROM terminplanerdays WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mySQL, Datenbank))

    End Function

End Class

Public Class terminplanergruppen

    Inherits EntitieBase

    Private _Nummer As Long = -1
    Private _GNummer As Long
    Private _Kategorie As String
    Private _TStamp As Date

    Public Sub New()

    End Sub

    Public Sub New( _
    ByVal nummer As Long, _
    ByVal gnummer As Long, _
    ByVal kategorie As String, _
    ByVal tstamp As Date _
    )

        'Construktor mit allen Eigenschaften

        Me._Nummer = nummer
        Me._GNummer = gnummer
        Me._Kategorie = kategorie
        Me._TStamp = tstamp

    End Sub

    Public Property Nummer() As Long
        Get
            Return Me._Nummer
        End Get
        Set(ByVal value As Long)
            Me._Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set

    End Property

    Public Property GNummer() As Long
        Get
            Return Me._GNummer
        End Get
        Set(ByVal value As Long)
            Me._GNummer = value
            NotifyPropertyChanged("GNummer")
        End Set

    End Property

    Public Property Kategorie() As String
        Get
            Return Me._Kategorie
        End Get
        Set(ByVal value As String)
            Me._Kategorie = value
            NotifyPropertyChanged("Kategorie")
        End Set

    End Property

    Public Property TStamp() As Date
        Get
            Return Me._TStamp
        End Get
        Set(ByVal value As Date)
            Me._TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set

    End Property

    Public Function Getterminplanergruppen _
    (ByVal sFelder As String, _
    ByVal WhereBediengung As String, _
    ByVal Datenbank As altatec.Database.Database) _
    As ObjectModel.ObservableCollection(Of terminplanergruppen)

        Dim __terminplanergruppen As New ObjectModel.ObservableCollection(Of terminplanergruppen)

        altatecClient.Init(Nothing)

        Dim sSQL As String = String.Empty
        Dim felder() As String = Split(sFelder.ToUpper.Replace("TERMINPLANERGRUPPEN.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSQL = "SELECT * FROM terminplanergruppen;"
            Else
                sSQL = String.Format("SELECT * FROM terminplanergruppen WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSQL = String.Format("SELECT {0} FROM terminplanergruppen;", sFelder)
            Else
                sSQL = String.Format("SELECT {0} FROM terminplanergruppen WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM terminplanergruppen;", sFelder)
        Else
            sSQL = String.Format("SELECT {0} FROM terminplanergruppen WHERE {1}; ", sFelder, WhereBediengung)
        End If

        Using DBC As DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)

            If DBC.Reader.HasRows Then

                Do While DBC.Reader.Read()

                    Dim TMP_terminplanergruppen As New terminplanergruppen

                    If sFelder = "*" Then

                        If Not DBC.Reader.IsDBNull(0) Then TMP_terminplanergruppen.Nummer = CLng(DBC.Reader.Item("Nummer"))
                        If Not DBC.Reader.IsDBNull(1) Then TMP_terminplanergruppen.GNummer = CLng(DBC.Reader.Item("GNummer"))
                        If Not DBC.Reader.IsDBNull(2) Then TMP_terminplanergruppen.Kategorie = DBC.Reader.Item("Kategorie").ToString
                        If Not DBC.Reader.IsDBNull(3) Then TMP_terminplanergruppen.TStamp = DBC.Reader.GetDateTime("TStamp")

                    Else

                        For Each sWert As String In felder
                            Select Case sWert.Trim
                                Case "NUMMER"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Nummer")) Then Continue For
                                    TMP_terminplanergruppen.Nummer = CLng(DBC.Reader.Item("Nummer"))
                                Case "GNUMMER"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("GNummer")) Then Continue For
                                    TMP_terminplanergruppen.GNummer = CLng(DBC.Reader.Item("GNummer"))
                                Case "KATEGORIE"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("Kategorie")) Then Continue For
                                    TMP_terminplanergruppen.Kategorie = DBC.Reader.Item("Kategorie").ToString
                                Case "TSTAMP"
                                    If DBC.Reader.IsDBNull(DBC.Reader.GetOrdinal("TStamp")) Then Continue For
                                    TMP_terminplanergruppen.TStamp = DBC.Reader.GetDateTime("TStamp")
                            End Select
                        Next

                    End If

                    TMP_terminplanergruppen.Database = Datenbank
                    __terminplanergruppen.Add(TMP_terminplanergruppen)

                Loop

            End If

        End Using

        Return __terminplanergruppen

    End Function


    Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

        Dim bNeuerEintrag As Boolean = altatec.Database.MySql.existsRecord("terminplanergruppen", "Nummer", nummer, Datenbank)
        Dim mySQL As String = String.Empty
        If Not bNeuerEintrag And AnlegenWennNeu Then

            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("terminplanergruppen")

            mySQL = "INSERT INTO terminplanergruppen(Nummer, GNummer, Kategorie) VALUES " & _
                     "(" & _
                     Nummer & ", " & _
                     GNummer & ", " & _
                     "'" & MySqlHelper.EscapeString(If(Kategorie, String.Empty)) & "');"

        Else

            mySQL = "UPDATE terminplanergruppen SET " & _
                     "Nummer = " & Nummer & ", " & _
                     "GNummer = " & GNummer & ", " & _
                     "Kategorie = " & "'" & MySqlHelper.EscapeString(If(Kategorie, String.Empty)) & "' " & _
                     "WHERE Nummer = " & Nummer & ";"

        End If

        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mySQL, Datenbank))

    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

        Dim mySQL As String = "DELETE FROM terminplanergruppen WHERE Nummer = " & Nummer
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(mySQL, Datenbank))

    End Function

End Class
