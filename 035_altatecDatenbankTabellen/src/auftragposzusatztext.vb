Imports System.Collections.ObjectModel
Imports System.Data.SqlClient

''' <summary>
''' Holds one row of the table auftragposzusatztext. The properties mirror its columns and raise
''' change notifications through the base class. Getauftragposzusatztext loads query rows into new
''' instances, and Update and Delete write back or remove a single row keyed by Nummer.
''' </summary>
Public Class auftragposzusatztext
    Inherits altatec.MVVM.EntitieBase


    ''' <summary>
    ''' The value -1 marks an object that has no stored key yet. Update replaces it with a fresh
    ''' number from the table's counter before inserting.
    ''' </summary>
    Private _Nummer As Long = -1
    Private _IPosNr As Long
    Private _ZText1 As String
    Private _ZText2 As String
    Private _ZText3 As String
    Private _ZText4 As String
    Private _TStamp As Date

    ''' <summary>
    ''' The loader uses this empty constructor and fills only the columns the query returned. Fields
    ''' that are not read keep their defaults: Nummer stays -1, numbers 0 and strings Nothing.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Sets the backing fields directly, so building an object this way raises no change
    ''' notifications.
    ''' </summary>
    Sub New(nummer As Long, iposnr As Long, ztext1 As String, ztext2 As String, ztext3 As String, ztext4 As String, tstamp As Date)
        _Nummer = nummer
        _IPosNr = iposnr
        _ZText1 = ztext1
        _ZText2 = ztext2
        _ZText3 = ztext3
        _ZText4 = ztext4
        _TStamp = tstamp

    End Sub

    ''' <summary>
    ''' Each setter stores the value and then raises a notification that names the property as a
    ''' literal string, so renaming a property also means renaming that string.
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


    Property IPosNr As Long
        Get
            Return _IPosNr
        End Get
        Set(value As Long)
            _IPosNr = Value
            NotifyPropertyChanged("IPosNr")
        End Set
    End Property


    Property ZText1 As String
        Get
            Return _ZText1
        End Get
        Set(value As String)
            _ZText1 = Value
            NotifyPropertyChanged("ZText1")
        End Set
    End Property


    Property ZText2 As String
        Get
            Return _ZText2
        End Get
        Set(value As String)
            _ZText2 = Value
            NotifyPropertyChanged("ZText2")
        End Set
    End Property


    Property ZText3 As String
        Get
            Return _ZText3
        End Get
        Set(value As String)
            _ZText3 = Value
            NotifyPropertyChanged("ZText3")
        End Set
    End Property


    Property ZText4 As String
        Get
            Return _ZText4
        End Get
        Set(value As String)
            _ZText4 = Value
            NotifyPropertyChanged("ZText4")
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
    ''' Returns one object per result row. sFelder is either "*" or a comma list of column names,
    ''' optionally prefixed with the table name. WhereBediengung is inserted as written after WHERE,
    ''' and an empty string means no filter.
    ''' </summary>
    Function Getauftragposzusatztext(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of auftragposzusatztext)

        Dim _list As New ObservableCollection(Of auftragposzusatztext)
        Dim sSql As String
        altatecClient.Init(Nothing)
        sSql = String.Empty
        ' Normalises the column list for the per-field match below. For example,
        ' "auftragposzusatztext.Nummer, ZText1" becomes "NUMMER" and " ZTEXT1", and the second is
        ' trimmed when compared.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("AUFTRAGPOSZUSATZTEXT.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sSql = "SELECT * FROM auftragposzusatztext;"
            Else
                sSql = String.Format("SELECT * FROM auftragposzusatztext WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                sSql = String.Format("SELECT {0} FROM auftragposzusatztext;", sFelder)
            Else
                sSql = String.Format("SELECT {0} FROM auftragposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement that actually runs. For "*" it produces the same text as the
        ' branch above, because "*" is simply substituted for {0}.
        If WhereBediengung = String.Empty Then
            sSql = String.Format("SELECT {0} FROM auftragposzusatztext;", sFelder)
        Else
            sSql = String.Format("SELECT {0} FROM auftragposzusatztext WHERE {1}; ", sFelder, WhereBediengung)
        End If
        ' The Using block disposes the container, and the reader with it, even on the early return
        ' for an empty result.
        Using container As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSql, Datenbank)
            If container.Reader.HasRows Then
                While container.Reader.Read()
                    Dim _entitie As New auftragposzusatztext
                    ' In the "*" case, null checks go by column position. This assumes the table's
                    ' column order is Nummer, IPosNr, ZText1 to ZText4, TStamp. A null column
                    ' leaves its field at the default.
                    If sFelder = "*" Then


                        If container.Reader.IsDBNull(0) = False Then _entitie.Nummer = CType(container.Reader("Nummer"), Long)
                        If container.Reader.IsDBNull(1) = False Then _entitie.IPosNr = CType(container.Reader("IPosNr"), Long)
                        If container.Reader.IsDBNull(2) = False Then _entitie.ZText1 = container.Reader("ZText1").ToString
                        If container.Reader.IsDBNull(3) = False Then _entitie.ZText2 = container.Reader("ZText2").ToString
                        If container.Reader.IsDBNull(4) = False Then _entitie.ZText3 = container.Reader("ZText3").ToString
                        If container.Reader.IsDBNull(5) = False Then _entitie.ZText4 = container.Reader("ZText4").ToString
                        If container.Reader.IsDBNull(6) = False Then _entitie.TStamp = container.Reader.GetDateTime("TStamp")

                    Else
                        ' With a column list, each named field is looked up by ordinal, so every
                        ' listed name must appear in the result. Names that match no case are
                        ' skipped.
                        For Each sFeld As String In Felder
                            Select Case sFeld.Trim
                                Case "NUMMER"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) = False Then _entitie.Nummer = CType(container.Reader("Nummer"), Long)
                                Case "IPOSNR"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("IPosNr")) = False Then _entitie.IPosNr = CType(container.Reader("IPosNr"), Long)
                                Case "ZTEXT1"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZText1")) = False Then _entitie.ZText1 = container.Reader("ZText1").ToString
                                Case "ZTEXT2"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZText2")) = False Then _entitie.ZText2 = container.Reader("ZText2").ToString
                                Case "ZTEXT3"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZText3")) = False Then _entitie.ZText3 = container.Reader("ZText3").ToString
                                Case "ZTEXT4"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("ZText4")) = False Then _entitie.ZText4 = container.Reader("ZText4").ToString
                                Case "TSTAMP"
                                    If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) = False Then _entitie.TStamp = container.Reader.GetDateTime("TStamp")
                            End Select
                        Next
                    End If
                    ' Every loaded object keeps the database it was read from.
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
    ''' If no row with this Nummer exists and AnlegenWennNeu is True, it inserts. Otherwise it
    ''' issues an UPDATE keyed by Nummer, which changes nothing for a missing row. Neither statement
    ''' writes TStamp.
    ''' </summary>
    Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        Dim _isRecord As Boolean = altatec.Database.MySql.existsRecord("auftragposzusatztext", "Nummer", Me.Nummer, Datenbank)
        Dim sSql As String = String.Empty
        If _isRecord = False And AnlegenWennNeu Then
            ' A new key is drawn only while Nummer is still -1. If no Datenbank is passed, a new
            ' Database object is created just for the counter lookup.
            If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("auftragposzusatztext")

            ' Text columns go through SqlText and are enclosed in single quotes, while the numeric
            ' columns are concatenated unchanged.
            sSql = "INSERT INTO auftragposzusatztext(Nummer, IPosNr, ZText1, ZText2, ZText3, ZText4) VALUES (" & Me.Nummer & ", " & Me.IPosNr & ", '" & SqlText(Me.ZText1) & "', '" & SqlText(Me.ZText2) & "', '" & SqlText(Me.ZText3) & "', '" & SqlText(Me.ZText4) & "');"
        Else
            sSql = "UPDATE auftragposzusatztext SET " & "Nummer = " & Me.Nummer & ", " & "IPosNr = " & Me.IPosNr & ", " & "ZText1 = '" & SqlText(Me.ZText1) & "', " & "ZText2 = '" & SqlText(Me.ZText2) & "', " & "ZText3 = '" & SqlText(Me.ZText3) & "', " & "ZText4 = '" & SqlText(Me.ZText4) & "' WHERE Nummer = " & Me.Nummer & ";"
        End If
        ' The execution result is converted to the returned Boolean: a numeric 0 gives False and
        ' any other number gives True.
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
    End Function

    ''' <summary>
    ''' Removes the row whose Nummer equals this object's. For an object that was never saved, that
    ''' Nummer is -1.
    ''' </summary>
    Function Delete(ByVal Datenbank As Database.Database) As Boolean
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM auftragposzusatztext WHERE Nummer = " & Me.Nummer, Datenbank))

    End Function

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted MySQL string, so O'Brien becomes O\'Brien.
    ''' Nothing becomes an empty string, which means a null field is stored as ''.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function


End Class
