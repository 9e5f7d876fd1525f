Imports altatec.Extensions

#Region "Autogen"
''' <summary>
''' Holds one row of the sql_selects table, a numbered description paired with stored SQL text and a
''' timestamp, and moves it between that object and a MySQL database using SQL built from strings.
''' Getsql_selects reads rows for a given column list and WHERE text into new instances tagged with
''' the Datenbank used. Update and Delete act on the row whose Nummer matches the instance, and
''' Update chooses INSERT or UPDATE after an existence check. Setters raise change notifications,
''' while the four-argument constructor sets the fields without them.
''' </summary>
Public Class sql_selects
   Inherits MVVM.EntitieBase
   Sub New()
   End Sub
   Sub New(ByVal nummer As Long, ByVal beschreibung As String, ByVal sql_code As String, ByVal tstamp As Date)
      _Nummer = nummer
      _Beschreibung = beschreibung
      _SQL_Code = sql_code
      _TStamp = tstamp
   End Sub

   ''' <summary>
   ''' -1 marks an unsaved row; Update swaps it for a ZählerID value when it inserts, and a null
   ''' Nummer column read back leaves it at -1.
   ''' </summary>
   Private _Nummer As Long = -1
   Public Property Nummer() As Long
      Get
         Return _Nummer
      End Get
      Set(ByVal value As Long)
        _Nummer = value
        NotifyPropertyChanged("Nummer")

      End Set
   End Property
   Private _Beschreibung As String
   Public Property Beschreibung() As String
      Get
         Return _Beschreibung
      End Get
      Set(ByVal value As String)
        _Beschreibung = value
        NotifyPropertyChanged("Beschreibung")

      End Set
   End Property
   Private _SQL_Code As String
   Public Property SQL_Code() As String
      Get
         Return _SQL_Code
      End Get
      Set(ByVal value As String)
        _SQL_Code = value
        NotifyPropertyChanged("SQL_Code")

      End Set
   End Property
   Private _TStamp As Date
   Public Property TStamp() As Date
      Get
         Return _TStamp
      End Get
      Set(ByVal value As Date)
        _TStamp = value
        NotifyPropertyChanged("TStamp")

      End Set
   End Property


   ''' <summary>
   ''' Returns one new object per row, or an empty collection when nothing matches. The column list
   ''' is upper-cased and its SQL_SELECTS. prefix removed, so "sql_selects.Beschreibung,SQL_Code"
   ''' maps to BESCHREIBUNG and SQL_CODE, and names that match no case are ignored.
   ''' </summary>
   Public Function Getsql_selects(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of sql_selects)
      Dim Listtbsql_selects As New ObjectModel.ObservableCollection(Of sql_selects)()
      altatecClient.Init(Nothing)

      Dim sSQL As String = String.Empty
      Dim sSplitFelder() As String = Split(sFelder.ToUpper.Replace("SQL_SELECTS.", ""), ",")
      If sFelder = "*" Then
         If WhereBediengung = String.Empty Then
            sSQL = "SELECT * FROM sql_selects;"
         Else
            sSQL = String.Format("SELECT * FROM sql_selects WHERE {0}; ", WhereBediengung)
         End If
      Else
         If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM sql_selects;", sFelder)
         Else
            sSQL = String.Format("SELECT {0} FROM sql_selects WHERE {1}; ", sFelder, WhereBediengung)
         End If
      End If
      ' Set last, this block decides the statement sent; an sFelder of "*" still produces SELECT
      ' *.
      If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM sql_selects;", sFelder)
         Else
            sSQL = String.Format("SELECT {0} FROM sql_selects WHERE {1}; ", sFelder, WhereBediengung)
         End If

      Using dbContainer As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
         If dbContainer.Reader.HasRows Then
            While dbContainer.Reader.Read
               Dim tbsql_selects As New sql_selects
               ' Only the exact string "*" uses the positional path; any other text goes through
               ' the per-column mapping.
               If sFelder = "*" Then
                  ' Positions 0 to 3 are checked for null while values are read by name, which
                  ' relies on the table's column order. Null columns keep their defaults, such as
                  ' -1 for Nummer.
                  If Not dbContainer.Reader.IsDBNull(0) Then tbsql_selects.Nummer = CType(dbContainer.Reader.Item("Nummer"), Long)
                  If Not dbContainer.Reader.IsDBNull(1) Then tbsql_selects.Beschreibung = dbContainer.Reader.Item("Beschreibung").ToString
                  If Not dbContainer.Reader.IsDBNull(2) Then tbsql_selects.SQL_Code = dbContainer.Reader.Item("SQL_Code").ToString
                  If Not dbContainer.Reader.IsDBNull(3) Then tbsql_selects.TStamp = dbContainer.Reader.GetDateTime("TStamp")
               Else
                  For Each sFeld As String In sSplitFelder
                     Select Case sFeld.Trim
                        Case "NUMMER"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("Nummer")) Then tbsql_selects.Nummer = CType(dbContainer.Reader.Item("Nummer"), Long)             '1. Feld
                        Case "BESCHREIBUNG"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("Beschreibung")) Then tbsql_selects.Beschreibung = dbContainer.Reader.Item("Beschreibung").ToString             '2. Feld
                        Case "SQL_CODE"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("SQL_Code")) Then tbsql_selects.SQL_Code = dbContainer.Reader.Item("SQL_Code").ToString             '3. Feld
                        Case "TSTAMP"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("TStamp")) Then tbsql_selects.TStamp = dbContainer.Reader.GetDateTime("TStamp")             '4. Feld
                     End Select
                  Next
               End If
               tbsql_selects.Database = Datenbank
               Listtbsql_selects.Add(tbsql_selects)
            End While
         End If
      End Using
      Return Listtbsql_selects
   End Function
   ''' <summary>
   ''' Inserts only when no row with this Nummer exists and AnlegenWennNeu is True; otherwise it
   ''' issues an UPDATE keyed on Nummer, which changes nothing when that row is missing. Neither
   ''' statement writes TStamp.
   ''' </summary>
   Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
      Dim bExists As Boolean = altatec.Database.MySql.existsRecord("sql_selects", "Nummer", Nummer, Datenbank)
      Dim sSql As String = String.Empty
      If Not bExists And AnlegenWennNeu Then
         ' A -1 Nummer is replaced through the property before the INSERT text is built; a Nothing
         ' Datenbank is swapped for a new Database instance for this call only.
         If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("sql_selects")
         sSql = "INSERT INTO sql_selects(Nummer, Beschreibung, SQL_Code) VALUES (" & Nummer & ", '" & SqlText(Beschreibung) & "', '" & SqlText(SQL_Code) & "');"
      Else
         sSql = "UPDATE sql_selects SET Nummer = " & Nummer & ", Beschreibung = '" & SqlText(Beschreibung) & "', SQL_Code = '" & SqlText(SQL_Code) & "' WHERE Nummer = " & Nummer & ";"
      End If
      ' A result of zero from ExecuteNonQuery converts to False, and any other number to True.
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
   End Function
   Public Function Delete(Datenbank As Database.Database) As Boolean
      ' Deletes all rows carrying this Nummer; an unsaved object with -1 targets only rows
      ' numbered -1.
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM sql_selects WHERE Nummer = " & Nummer, Datenbank))
   End Function
   Private Shared Function SqlText(ByVal sWert As String) As String
      ' Nothing is written as an empty string; otherwise backslashes and then single quotes are
      ' doubled, so a'b\ becomes a''b\\.
      If sWert Is Nothing Then Return String.Empty
      Return sWert.Replace("\", "\\").Replace("'", "''")
   End Function
End Class
#End Region
