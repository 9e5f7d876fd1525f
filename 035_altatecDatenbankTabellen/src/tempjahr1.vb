Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Holds one row of the table tempjahr1: a number, a label, six Double values and a timestamp.
''' Gettempjahr1 loads rows into instances, while Update and Delete write one instance back through
''' altatec.Database.MySql. Every setter calls NotifyPropertyChanged with the property name on each
''' assignment, even when the value is unchanged.
''' </summary>
Public Class tempjahr1
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Erzeugt ein Object vom Typ "tempjahr1" mit den als Null festgelegten Werten.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the fields directly rather than through the properties, so building an object this
    ''' way raises no NotifyPropertyChanged calls.
    ''' </summary>
    Public Sub New(nummer As Long, bezeichnung As String, jahr1 As Double, jahr2 As Double, jahr3 As Double, jahr4 As Double, jahr5 As Double, jahr6 As Double, tstamp As DateTime)
        _Nummer = nummer
        _Bezeichnung = bezeichnung
        _Jahr1 = jahr1
        _Jahr2 = jahr2
        _Jahr3 = jahr3
        _Jahr4 = jahr4
        _Jahr5 = jahr5
        _Jahr6 = jahr6
        _TStamp = tstamp

    End Sub

#Region "Attributes"
    ' Nummer 
    Private _Nummer As Long = -1

    ''' <summary>
    ''' Gibt eine eindeutige Nummer zur Identifizierung. Kann nicht geändert werden.
    ''' </summary>
    Public Property Nummer As Long
        Set(value As Long)
            ' _Nummer starts at -1. Update treats -1 as "no number yet" and fetches one from
            ' ZählerID before inserting, so -1 should not be used as a real row number.
            _Nummer = value
            NotifyPropertyChanged("Nummer")

        End Set
        Get
            Return _Nummer
        End Get
    End Property
    ' Bezeichnung 
    Private _Bezeichnung As String

    Public Property Bezeichnung As String
        Set(value As String)
            _Bezeichnung = value
            NotifyPropertyChanged("Bezeichnung")

        End Set
        Get
            Return _Bezeichnung
        End Get
    End Property
    ' Jahr1 
    Private _Jahr1 As Double

    Public Property Jahr1 As Double
        Set(value As Double)
            _Jahr1 = value
            NotifyPropertyChanged("Jahr1")

        End Set
        Get
            Return _Jahr1
        End Get
    End Property
    ' Jahr2 
    Private _Jahr2 As Double

    Public Property Jahr2 As Double
        Set(value As Double)
            _Jahr2 = value
            NotifyPropertyChanged("Jahr2")

        End Set
        Get
            Return _Jahr2
        End Get
    End Property
    ' Jahr3 
    Private _Jahr3 As Double

    Public Property Jahr3 As Double
        Set(value As Double)
            _Jahr3 = value
            NotifyPropertyChanged("Jahr3")

        End Set
        Get
            Return _Jahr3
        End Get
    End Property
    ' Jahr4 
    Private _Jahr4 As Double

    Public Property Jahr4 As Double
        Set(value As Double)
            _Jahr4 = value
            NotifyPropertyChanged("Jahr4")

        End Set
        Get
            Return _Jahr4
        End Get
    End Property
    ' Jahr5 
    Private _Jahr5 As Double

    Public Property Jahr5 As Double
        Set(value As Double)
            _Jahr5 = value
            NotifyPropertyChanged("Jahr5")

        End Set
        Get
            Return _Jahr5
        End Get
    End Property
    ' Jahr6 
    Private _Jahr6 As Double

    Public Property Jahr6 As Double
        Set(value As Double)
            _Jahr6 = value
            NotifyPropertyChanged("Jahr6")

        End Set
        Get
            Return _Jahr6
        End Get
    End Property
    ' TStamp 
    Private _TStamp As DateTime

    ''' <summary>
    ''' Gibt das Datum der letzten Veränderung/Anlegung an.
    ''' Darf nicht geändert werden. (Wird automatisch beim speichern des Datensatzes angepasst).
    ''' </summary>
    Public Property TStamp As DateTime
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")

        End Set
        Get
            Return _TStamp
        End Get
    End Property
#End Region

#Region "Methodes"

    Public Function Gettempjahr1(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tempjahr1)
        '1. Instanciate Value
        Dim result As New ObservableCollection(Of tempjahr1)

        '4. Populate Values
        altatecClient.Init(Nothing)

        Dim sql As String = String.Empty
        ' Field names are uppercased, any "TEMPJAHR1." prefix is removed, and the text is split on
        ' commas. For example, "tempjahr1.Nummer, Jahr1" becomes "NUMMER" and " JAHR1", and the
        ' Trim in the loop below removes the leading space. A Nothing sFelder throws here.
        Dim Felder As String() = Split(sFelder.ToUpper.Replace("TEMPJAHR1.", ""), ",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                sql = "SELECT " & sFelder & " FROM tempjahr1;"
            Else
                sql = "SELECT " & sFelder & " FROM tempjahr1 WHERE " & WhereBediengung & "; "
            End If
        Else
            If WhereBediengung = String.Empty Then
                sql = "SELECT " & sFelder & " FROM tempjahr1;"
            Else
                sql = "SELECT " & sFelder & " FROM tempjahr1 WHERE " & WhereBediengung & "; "
            End If
        End If

        ' In VB, comparing Nothing to String.Empty with = gives True, so both an empty and a
        ' Nothing WhereBediengung select every row. Any other text is appended after WHERE
        ' unchanged. For example, "Nummer > 5" gives "SELECT * FROM tempjahr1 WHERE Nummer > 5; ".
        If WhereBediengung = String.Empty Then
            sql = "SELECT " & sFelder & " FROM tempjahr1;"
        Else
            sql = "SELECT " & sFelder & " FROM tempjahr1 WHERE " & WhereBediengung & "; "
        End If


        ' The Using block disposes the container once reading ends. When there are no rows, the
        ' loop is skipped and an empty collection is returned, not Nothing.
        Using Reader As DisposableContainer = altatec.Database.MySql.GetContainer(sql, Datenbank)
            If Reader.Reader.HasRows Then
                Do While Reader.Reader.Read()
                    Dim obj As New tempjahr1
                    ' With "*", NULL checks use the fixed positions 0 to 8, while values are read
                    ' by column name. This relies on the table's column order being Nummer,
                    ' Bezeichnung, Jahr1 to Jahr6, TStamp. If another column sits in between, the
                    ' wrong column is checked for NULL.
                    If sFelder = "*" Then
                        'Nummer 0
                        If Not Reader.Reader.IsDBNull(0) Then
                            ' The reader returns an Object, which is converted to the property's
                            ' type (here Long) on assignment. NULL columns are skipped, so the
                            ' property keeps its default.
                            obj.Nummer = Reader.Reader("Nummer")
                        End If
                        'Bezeichnung 1
                        If Not Reader.Reader.IsDBNull(1) Then
                            obj.Bezeichnung = Reader.Reader("Bezeichnung").ToString
                        End If
                        'Jahr1 2
                        If Not Reader.Reader.IsDBNull(2) Then
                            obj.Jahr1 = Reader.Reader("Jahr1")
                        End If
                        'Jahr2 3
                        If Not Reader.Reader.IsDBNull(3) Then
                            obj.Jahr2 = Reader.Reader("Jahr2")
                        End If
                        'Jahr3 4
                        If Not Reader.Reader.IsDBNull(4) Then
                            obj.Jahr3 = Reader.Reader("Jahr3")
                        End If
                        'Jahr4 5
                        If Not Reader.Reader.IsDBNull(5) Then
                            obj.Jahr4 = Reader.Reader("Jahr4")
                        End If
                        'Jahr5 6
                        If Not Reader.Reader.IsDBNull(6) Then
                            obj.Jahr5 = Reader.Reader("Jahr5")
                        End If
                        'Jahr6 7
                        If Not Reader.Reader.IsDBNull(7) Then
                            obj.Jahr6 = Reader.Reader("Jahr6")
                        End If
                        'TStamp 8
                        If Not Reader.Reader.IsDBNull(8) Then
                            obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' Only the listed fields are filled. The others keep their defaults:
                        ' Nummer -1, Bezeichnung Nothing, Jahr values 0 and TStamp
                        ' DateTime.MinValue. An entry that matches no Case, such as "Nummer AS n"
                        ' (which becomes "NUMMER AS N"), is ignored. That avoids a GetOrdinal
                        ' failure for a column name that the result set does not contain.
                        For Each Feld As String In Felder
                            Select Case Feld.Trim
                                Case "NUMMER"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Nummer")) Then
                                        obj.Nummer = Reader.Reader("Nummer")
                                    End If
                                Case "BEZEICHNUNG"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Bezeichnung")) Then
                                        obj.Bezeichnung = Reader.Reader("Bezeichnung").ToString
                                    End If
                                Case "JAHR1"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr1")) Then
                                        obj.Jahr1 = Reader.Reader("Jahr1")
                                    End If
                                Case "JAHR2"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr2")) Then
                                        obj.Jahr2 = Reader.Reader("Jahr2")
                                    End If
                                Case "JAHR3"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr3")) Then
                                        obj.Jahr3 = Reader.Reader("Jahr3")
                                    End If
                                Case "JAHR4"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr4")) Then
                                        obj.Jahr4 = Reader.Reader("Jahr4")
                                    End If
                                Case "JAHR5"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr5")) Then
                                        obj.Jahr5 = Reader.Reader("Jahr5")
                                    End If
                                Case "JAHR6"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("Jahr6")) Then
                                        obj.Jahr6 = Reader.Reader("Jahr6")
                                    End If
                                Case "TSTAMP"
                                    If Not Reader.Reader.IsDBNull(Reader.Reader.GetOrdinal("TStamp")) Then
                                        obj.TStamp = Reader.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If

                    ' Each loaded object is given the same Datenbank it was read from.
                    obj.Database = Datenbank
                    result.Add(obj)
                Loop
            End If
        End Using
        Return result

    End Function
    ''' <summary>
    ''' Speichert den Datensatz in der Tabelle (legt ihn bei Bedarf neu an).
    ''' </summary>
    Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
        ' existsRecord is checked with the current _Nummer before any new number is assigned. The
        ' INSERT branch runs only when no row is found and AnlegenWennNeu is True. In every other
        ' case an UPDATE is built. If the row is missing and AnlegenWennNeu is False, that UPDATE
        ' matches no row.
        Dim Neu As Boolean = altatec.Database.MySql.existsRecord("tempjahr1", "Nummer", _Nummer, Datenbank)

        Dim sql As String = String.Empty
        ' The label is escaped with MySqlHelper.EscapeString before being placed inside quotes. A
        ' Nothing label stays Nothing, and VB's & turns it into "", so it is stored as the empty
        ' string ''.
        Dim BezeichnungSql As String = If(_Bezeichnung Is Nothing, Nothing, Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(_Bezeichnung))
        If Not Neu And AnlegenWennNeu Then
            If _Nummer = -1 Then
                ' If Datenbank is Nothing, a fresh Database object is used to ask ZählerID for the
                ' next number. The number is set through the property, so a change notification is
                ' raised.
                Me.Nummer = If(Datenbank, New altatec.Database.Database()).ZählerID("tempjahr1")
            End If
            ' TStamp is not written by this INSERT or by the UPDATE below. Each Double passes
            ' through SqlZahl before being concatenated into the statement.
            sql = "INSERT INTO tempjahr1(Nummer, Bezeichnung, Jahr1, Jahr2, Jahr3, Jahr4, Jahr5, Jahr6) " & _
            "VALUES (" & _
             _Nummer & ", " & _
             "'" & BezeichnungSql & "', " & _
             SqlZahl(_Jahr1) & ", " & _
             SqlZahl(_Jahr2) & ", " & _
             SqlZahl(_Jahr3) & ", " & _
             SqlZahl(_Jahr4) & ", " & _
             SqlZahl(_Jahr5) & ", " & _
             SqlZahl(_Jahr6) & _
            ");"
        Else
            ' The row is located by the in-memory _Nummer. If Nummer was changed after loading,
            ' this statement targets the row with the new number, not the one the object came
            ' from.
            sql = "UPDATE tempjahr1 SET Nummer = " & _Nummer & ", Bezeichnung = '" & BezeichnungSql & "', Jahr1 = " & SqlZahl(_Jahr1) & ", Jahr2 = " & SqlZahl(_Jahr2) & ", Jahr3 = " & SqlZahl(_Jahr3) & ", Jahr4 = " & SqlZahl(_Jahr4) & ", Jahr5 = " & SqlZahl(_Jahr5) & ", Jahr6 = " & SqlZahl(_Jahr6) & " WHERE Nummer = " & _Nummer & ";"
        End If

        ' Returns whatever ExecuteNonQuery reports for the single INSERT or UPDATE statement.
        Return altatec.Database.MySql.ExecuteNonQuery(sql, Datenbank)

    End Function

    Public Function Delete(Datenbank As altatec.Database.Database) As Boolean

        ' The delete is keyed only on _Nummer. An object that was never loaded or saved still has
        ' -1, so the statement targets Nummer = -1.
        Return altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempjahr1 WHERE Nummer = " & _Nummer, Datenbank)
    End Function


#End Region

End Class
