Imports altatec.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' Entity for one row of the adressenrabatt table. Every property setter raises
''' NotifyPropertyChanged, so bound views see each change. Getadressenrabatt reads rows into new
''' instances, and Update and Delete write this instance back through SQL text built by
''' concatenation.
''' </summary>
Public Class adressenrabatt
    Inherits altatec.MVVM.EntitieBase

#Region " Einrichtungen Eigenschaften "
    ''' <summary>
    ''' -1 marks an entity that has no key yet. Update replaces it with a value from ZählerID before
    ''' inserting, and the parameterless constructor leaves it at -1.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' The setter notifies on every assignment, even when the value is unchanged.
    ''' </summary>
    Public Overloads Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal value As Long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Holds the ALTATECNummer column. The full constructor fills it from its emisnummer parameter.
    ''' </summary>
    Private _ALTATECNummer As Long
    Public Overloads Property ALTATECNummer() As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(ByVal value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Private _Warengruppe As String
    Public Overloads Property Warengruppe() As String
        Get
            Return _Warengruppe
        End Get
        Set(ByVal value As String)
            _Warengruppe = value
            NotifyPropertyChanged("Warengruppe")
        End Set
    End Property

    ''' <summary>
    ''' RabattArt1 to RabattArt9 have the same shape. Each maps to the column of the same name, is
    ''' read with CInt and is written back as a plain number.
    ''' </summary>
    Private _RabattArt1 As Integer
    Public Overloads Property RabattArt1() As Integer
        Get
            Return _RabattArt1
        End Get
        Set(ByVal value As Integer)
            _RabattArt1 = value
            NotifyPropertyChanged("RabattArt1")
        End Set
    End Property

    Private _RabattArt2 As Integer
    Public Overloads Property RabattArt2() As Integer
        Get
            Return _RabattArt2
        End Get
        Set(ByVal value As Integer)
            _RabattArt2 = value
            NotifyPropertyChanged("RabattArt2")
        End Set
    End Property

    Private _RabattArt3 As Integer
    Public Overloads Property RabattArt3() As Integer
        Get
            Return _RabattArt3
        End Get
        Set(ByVal value As Integer)
            _RabattArt3 = value
            NotifyPropertyChanged("RabattArt3")
        End Set
    End Property

    Private _RabattArt4 As Integer
    Public Overloads Property RabattArt4() As Integer
        Get
            Return _RabattArt4
        End Get
        Set(ByVal value As Integer)
            _RabattArt4 = value
            NotifyPropertyChanged("RabattArt4")
        End Set
    End Property

    Private _RabattArt5 As Integer
    Public Overloads Property RabattArt5() As Integer
        Get
            Return _RabattArt5
        End Get
        Set(ByVal value As Integer)
            _RabattArt5 = value
            NotifyPropertyChanged("RabattArt5")
        End Set
    End Property

    Private _RabattArt6 As Integer
    Public Overloads Property RabattArt6() As Integer
        Get
            Return _RabattArt6
        End Get
        Set(ByVal value As Integer)
            _RabattArt6 = value
            NotifyPropertyChanged("RabattArt6")
        End Set
    End Property

    Private _RabattArt7 As Integer
    Public Overloads Property RabattArt7() As Integer
        Get
            Return _RabattArt7
        End Get
        Set(ByVal value As Integer)
            _RabattArt7 = value
            NotifyPropertyChanged("RabattArt7")
        End Set
    End Property

    Private _RabattArt8 As Integer
    Public Overloads Property RabattArt8() As Integer
        Get
            Return _RabattArt8
        End Get
        Set(ByVal value As Integer)
            _RabattArt8 = value
            NotifyPropertyChanged("RabattArt8")
        End Set
    End Property

    Private _RabattArt9 As Integer
    Public Overloads Property RabattArt9() As Integer
        Get
            Return _RabattArt9
        End Get
        Set(ByVal value As Integer)
            _RabattArt9 = value
            NotifyPropertyChanged("RabattArt9")
        End Set
    End Property

    ''' <summary>
    ''' Filled only when rows are read. Neither the INSERT nor the UPDATE in Update writes this
    ''' column.
    ''' </summary>
    Private _TStamp As DateTime
    Public Overloads Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Used by Getadressenrabatt for each row read. Fields not set from the reader keep their
    ''' defaults: Nummer -1, numbers 0, Warengruppe Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications are raised while building
    ''' the object.
    ''' </summary>
    Public Sub New(ByVal nummer As Long, ByVal emisnummer As Long, ByVal warengruppe As String, ByVal rabattart1 As Integer, ByVal rabattart2 As Integer, ByVal rabattart3 As Integer, ByVal rabattart4 As Integer, ByVal rabattart5 As Integer, ByVal rabattart6 As Integer, ByVal rabattart7 As Integer, ByVal rabattart8 As Integer, ByVal rabattart9 As Integer, ByVal tstamp As DateTime)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Warengruppe = warengruppe
        _RabattArt1 = rabattart1
        _RabattArt2 = rabattart2
        _RabattArt3 = rabattart3
        _RabattArt4 = rabattart4
        _RabattArt5 = rabattart5
        _RabattArt6 = rabattart6
        _RabattArt7 = rabattart7
        _RabattArt8 = rabattart8
        _RabattArt9 = rabattart9
        _TStamp = tstamp
    End Sub

#Region " Einrichtungen Methoden "
    ''' <summary>
    ''' Returns a new collection built from a query, and does not use this instance's fields.
    ''' sFelder is "*" or a comma-separated column list, and WhereBediengung is inserted into the
    ''' SQL as written. Both must be valid MySQL fragments, because neither is escaped here.
    ''' </summary>
    Public Function Getadressenrabatt(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As altatec.Database.Database) As System.Collections.ObjectModel.ObservableCollection(Of adressenrabatt)
        Dim returnList As New System.Collections.ObjectModel.ObservableCollection(Of adressenrabatt)
        ' Runs before any SQL is built, on every call.
        altatecClient.Init(Nothing)

        Dim tmpSQL As String = String.Empty
        ' Upper-casing first lets the "ADRESSENRABATT." prefix be removed in any letter case. For
        ' example, "adressenrabatt.Nummer, RabattArt1" becomes {"NUMMER", " RABATTART1"}, and the
        ' leading space is trimmed later in the Select.
        Dim tmpFelder() As String = Split(sFelder.ToUpper.Replace("ADRESSENRABATT.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                tmpSQL = "SELECT * FROM adressenrabatt;"
            Else
                tmpSQL = String.Format("SELECT * FROM adressenrabatt WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                tmpSQL = String.Format("SELECT {0} FROM adressenrabatt;", sFelder)
            Else
                tmpSQL = String.Format("SELECT {0} FROM adressenrabatt WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If
        ' This final statement is the one executed. With sFelder "*" and no condition it is
        ' "SELECT * FROM adressenrabatt;".
        If WhereBediengung = String.Empty Then
            tmpSQL = String.Format("SELECT {0} FROM adressenrabatt;", sFelder)
        Else
            tmpSQL = String.Format("SELECT {0} FROM adressenrabatt WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container and its reader when reading ends, even if a
        ' conversion throws.
        Using sqlContainer As DisposableContainer = altatec.Database.MySql.GetContainer(tmpSQL, Datenbank)
            ' With no matching rows the loop is skipped and an empty collection is returned, not
            ' Nothing.
            If sqlContainer.Reader.HasRows Then
                While sqlContainer.Reader.Read
                    Dim tmpData As New adressenrabatt
                    ' In the "*" case, nulls are tested by position 0 to 12 but values are read by
                    ' name. This relies on the table's columns being in the order Nummer,
                    ' ALTATECNummer, Warengruppe, RabattArt1 to RabattArt9, TStamp.
                    If sFelder = "*" Then
                        ' A NULL column leaves the matching property at its default instead of
                        ' throwing on conversion.
                        If Not sqlContainer.Reader.IsDBNull(0) Then tmpData.Nummer = CLng(sqlContainer.Reader("Nummer"))
                        If Not sqlContainer.Reader.IsDBNull(1) Then tmpData.ALTATECNummer = CLng(sqlContainer.Reader("ALTATECNummer"))
                        If Not sqlContainer.Reader.IsDBNull(2) Then tmpData.Warengruppe = sqlContainer.Reader("Warengruppe").ToString
                        If Not sqlContainer.Reader.IsDBNull(3) Then tmpData.RabattArt1 = CInt(sqlContainer.Reader("RabattArt1"))
                        If Not sqlContainer.Reader.IsDBNull(4) Then tmpData.RabattArt2 = CInt(sqlContainer.Reader("RabattArt2"))
                        If Not sqlContainer.Reader.IsDBNull(5) Then tmpData.RabattArt3 = CInt(sqlContainer.Reader("RabattArt3"))
                        If Not sqlContainer.Reader.IsDBNull(6) Then tmpData.RabattArt4 = CInt(sqlContainer.Reader("RabattArt4"))
                        If Not sqlContainer.Reader.IsDBNull(7) Then tmpData.RabattArt5 = CInt(sqlContainer.Reader("RabattArt5"))
                        If Not sqlContainer.Reader.IsDBNull(8) Then tmpData.RabattArt6 = CInt(sqlContainer.Reader("RabattArt6"))
                        If Not sqlContainer.Reader.IsDBNull(9) Then tmpData.RabattArt7 = CInt(sqlContainer.Reader("RabattArt7"))
                        If Not sqlContainer.Reader.IsDBNull(10) Then tmpData.RabattArt8 = CInt(sqlContainer.Reader("RabattArt8"))
                        If Not sqlContainer.Reader.IsDBNull(11) Then tmpData.RabattArt9 = CInt(sqlContainer.Reader("RabattArt9"))
                        ' Uses the reader's by-name GetDateTime overload, so the column must hold
                        ' a value convertible to DateTime.
                        If Not sqlContainer.Reader.IsDBNull(12) Then tmpData.TStamp = sqlContainer.Reader.GetDateTime("TStamp")
                    Else
                        ' Only names in the list are mapped. Entries matching no Case, such as
                        ' expressions or aliases, are skipped and leave their property at its
                        ' default.
                        For Each sFeld As String In tmpFelder
                            Select sFeld.Trim
                                Case "NUMMER"
                                    ' GetOrdinal finds the column by name in the result, so its
                                    ' position in the SELECT list does not matter.
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("Nummer")) Then tmpData.Nummer = CLng(sqlContainer.Reader("Nummer"))
                                Case "ALTATECNUMMER"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("ALTATECNummer")) Then tmpData.ALTATECNummer = CLng(sqlContainer.Reader("ALTATECNummer"))
                                Case "WARENGRUPPE"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("Warengruppe")) Then tmpData.Warengruppe = sqlContainer.Reader("Warengruppe").ToString
                                Case "RABATTART1"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt1")) Then tmpData.RabattArt1 = CInt(sqlContainer.Reader("RabattArt1"))
                                Case "RABATTART2"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt2")) Then tmpData.RabattArt2 = CInt(sqlContainer.Reader("RabattArt2"))
                                Case "RABATTART3"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt3")) Then tmpData.RabattArt3 = CInt(sqlContainer.Reader("RabattArt3"))
                                Case "RABATTART4"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt4")) Then tmpData.RabattArt4 = CInt(sqlContainer.Reader("RabattArt4"))
                                Case "RABATTART5"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt5")) Then tmpData.RabattArt5 = CInt(sqlContainer.Reader("RabattArt5"))
                                Case "RABATTART6"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt6")) Then tmpData.RabattArt6 = CInt(sqlContainer.Reader("RabattArt6"))
                                Case "RABATTART7"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt7")) Then tmpData.RabattArt7 = CInt(sqlContainer.Reader("RabattArt7"))
                                Case "RABATTART8"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt8")) Then tmpData.RabattArt8 = CInt(sqlContainer.Reader("RabattArt8"))
                                Case "RABATTART9"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("RabattArt9")) Then tmpData.RabattArt9 = CInt(sqlContainer.Reader("RabattArt9"))
                                Case "TSTAMP"
                                    If Not sqlContainer.Reader.IsDBNull(sqlContainer.Reader.GetOrdinal("TStamp")) Then tmpData.TStamp = sqlContainer.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Each loaded entity keeps the database it came from.
                    tmpData.Database = Datenbank
                    returnList.Add(tmpData)
                End While
            End If
        End Using
        Return returnList
    End Function

    ''' <summary>
    ''' Chooses INSERT only when no row with this Nummer exists and AnlegenWennNeu is True. In every
    ''' other case it issues an UPDATE, which matches no row when the record is missing. The result
    ''' is the ExecuteNonQuery value passed through Convert.ToBoolean. For a numeric value, 0 gives
    ''' False and any other number gives True.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As altatec.Database.Database) As Boolean

        ' Existence is checked before any new number is drawn. An entity still at -1 is therefore
        ' looked up as Nummer -1.
        Dim exist As Boolean = altatec.Database.MySql.existsRecord("adressenrabatt", "Nummer", Nummer, Datenbank)
        Dim tmpSQL As String = String.Empty
        ' Escaping keeps quotes inside Warengruppe from ending the SQL string literal. Nothing is
        ' stored as an empty string, not NULL.
        Dim tmpWarengruppe As String = If(Warengruppe Is Nothing, String.Empty, MySqlHelper.EscapeString(Warengruppe))
        If exist = False And AnlegenWennNeu = True Then
            ' When Datenbank is Nothing, a fresh Database instance supplies the counter. For
            ' example, a new entity with Nummer -1 gets the ZählerID result, say 1234. That value
            ' is assigned through the property, which raises a notification, and the INSERT uses
            ' 1234.
            If Nummer = -1 Then Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("adressenrabatt")
            ' TStamp is not in the column list, so the database decides its value on insert. The
            ' numbers are concatenated as their text form.
            tmpSQL = "INSERT INTO adressenrabatt(Nummer, ALTATECNummer, Warengruppe, RabattArt1, RabattArt2, RabattArt3, RabattArt4, RabattArt5, RabattArt6, RabattArt7, RabattArt8, RabattArt9) VALUES (" & Nummer & ", " & ALTATECNummer & ", '" & tmpWarengruppe & "', " & RabattArt1 & ", " & RabattArt2 & ", " & RabattArt3 & ", " & RabattArt4 & ", " & RabattArt5 & ", " & RabattArt6 & ", " & RabattArt7 & ", " & RabattArt8 & ", " & RabattArt9 & ");"
        Else
            ' The WHERE clause uses the current Nummer, so SET Nummer writes back the same key.
            ' Changing Nummer before calling Update targets a different row rather than renaming
            ' this one.
            tmpSQL = "UPDATE adressenrabatt SET Nummer = " & Nummer & ", ALTATECNummer = " & ALTATECNummer & ", Warengruppe = '" & tmpWarengruppe & "', RabattArt1 = " & RabattArt1 & ", RabattArt2 = " & RabattArt2 & ", RabattArt3 = " & RabattArt3 & ", RabattArt4 = " & RabattArt4 & ", RabattArt5 = " & RabattArt5 & ", RabattArt6 = " & RabattArt6 & ", RabattArt7 = " & RabattArt7 & ", RabattArt8 = " & RabattArt8 & ", RabattArt9 = " & RabattArt9 & " WHERE Nummer = " & Nummer & ";"
        End If
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(tmpSQL, Datenbank))
    End Function

    ''' <summary>
    ''' Deletes by the current Nummer and converts the ExecuteNonQuery result the same way as
    ''' Update. With Nummer still at -1, only a row stored under -1 would match.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As altatec.Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM adressenrabatt WHERE Nummer = " & Nummer, Datenbank))
    End Function
#End Region

End Class
