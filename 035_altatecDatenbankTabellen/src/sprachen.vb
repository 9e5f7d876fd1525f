Imports altatec.Extensions

#Region "Autogen"
''' <summary>
''' Holds one row of the sprachen table as a bindable object and moves it between that object and a
''' MySQL database using SQL built from strings. Getsprachen runs a SELECT for a caller-given column
''' list and optional WHERE text. It turns each returned row into a new instance, sets only the
''' columns that came back non-null, and attaches the Datenbank the row was read with. Update and
''' Delete act on the row whose Nummer matches the instance; Update picks INSERT or UPDATE from an
''' existence check on Nummer. Every property setter raises a change notification through the
''' inherited NotifyPropertyChanged, while the parameterized constructor writes the fields directly
''' and raises none.
''' </summary>
Public Class sprachen
   Inherits MVVM.EntitieBase
   Sub New()
   End Sub
   ''' <summary>
   ''' Assigns the backing fields rather than the properties, so no change notifications fire while
   ''' an object is built this way. The tstamp passed here is kept in memory only, because Update
   ''' never writes TStamp back.
   ''' </summary>
   Sub New(ByVal nummer As Long, ByVal form As String, ByVal controlname As String, ByVal controlcolumn As String, ByVal controlindex As Long, ByVal captionde As String, ByVal tooltipde As String, ByVal captionen As String, ByVal tooltipen As String, ByVal tstamp As Date, ByVal ssdbgridjn As Integer, ByVal exeprogramm As String, ByVal msgboxjn As Integer, ByVal uebersetztjn As Integer)
      _Nummer = nummer
      _Form = form
      _ControlName = controlname
      _ControlColumn = controlcolumn
      _ControlIndex = controlindex
      _CaptionDE = captionde
      _ToolTipDE = tooltipde
      _CaptionEN = captionen
      _ToolTipEN = tooltipen
      _TStamp = tstamp
      _SSDBGridJN = ssdbgridjn
      _EXEProgramm = exeprogramm
      _MsgBoxJN = msgboxjn
      _UebersetztJN = uebersetztjn
   End Sub

   ''' <summary>
   ''' -1 marks a row that has no number yet. Update replaces it with a ZählerID value when it
   ''' inserts, and a null Nummer column read by Getsprachen leaves it at -1.
   ''' </summary>
   Private _Nummer As Long = -1
   Public Property Nummer() As Long
      Get
         Return _Nummer
      End Get
      Set(ByVal value As Long)
        _Nummer = value
        ' Raised on every assignment, even when the value is unchanged, because the setter makes
        ' no comparison; the same holds for every setter below.
        NotifyPropertyChanged("Nummer")

      End Set
   End Property
   Private _Form As String
   Public Property Form() As String
      Get
         Return _Form
      End Get
      Set(ByVal value As String)
        _Form = value
        NotifyPropertyChanged("Form")

      End Set
   End Property
   Private _ControlName As String
   Public Property ControlName() As String
      Get
         Return _ControlName
      End Get
      Set(ByVal value As String)
        _ControlName = value
        NotifyPropertyChanged("ControlName")

      End Set
   End Property
   Private _ControlColumn As String
   Public Property ControlColumn() As String
      Get
         Return _ControlColumn
      End Get
      Set(ByVal value As String)
        _ControlColumn = value
        NotifyPropertyChanged("ControlColumn")

      End Set
   End Property
   Private _ControlIndex As Long
   Public Property ControlIndex() As Long
      Get
         Return _ControlIndex
      End Get
      Set(ByVal value As Long)
        _ControlIndex = value
        NotifyPropertyChanged("ControlIndex")

      End Set
   End Property
   Private _CaptionDE As String
   Public Property CaptionDE() As String
      Get
         Return _CaptionDE
      End Get
      Set(ByVal value As String)
        _CaptionDE = value
        NotifyPropertyChanged("CaptionDE")

      End Set
   End Property
   Private _ToolTipDE As String
   Public Property ToolTipDE() As String
      Get
         Return _ToolTipDE
      End Get
      Set(ByVal value As String)
        _ToolTipDE = value
        NotifyPropertyChanged("ToolTipDE")

      End Set
   End Property
   Private _CaptionEN As String
   Public Property CaptionEN() As String
      Get
         Return _CaptionEN
      End Get
      Set(ByVal value As String)
        _CaptionEN = value
        NotifyPropertyChanged("CaptionEN")

      End Set
   End Property
   Private _ToolTipEN As String
   Public Property ToolTipEN() As String
      Get
         Return _ToolTipEN
      End Get
      Set(ByVal value As String)
        _ToolTipEN = value
        NotifyPropertyChanged("ToolTipEN")

      End Set
   End Property
   ''' <summary>
   ''' Filled only by Getsprachen and the constructor; neither the INSERT nor the UPDATE in Update
   ''' includes TStamp, so the stored value is left to the database.
   ''' </summary>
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
   Private _SSDBGridJN As Integer
   Public Property SSDBGridJN() As Integer
      Get
         Return _SSDBGridJN
      End Get
      Set(ByVal value As Integer)
        _SSDBGridJN = value
        NotifyPropertyChanged("SSDBGridJN")

      End Set
   End Property
   Private _EXEProgramm As String
   Public Property EXEProgramm() As String
      Get
         Return _EXEProgramm
      End Get
      Set(ByVal value As String)
        _EXEProgramm = value
        NotifyPropertyChanged("EXEProgramm")

      End Set
   End Property
   Private _MsgBoxJN As Integer
   Public Property MsgBoxJN() As Integer
      Get
         Return _MsgBoxJN
      End Get
      Set(ByVal value As Integer)
        _MsgBoxJN = value
        NotifyPropertyChanged("MsgBoxJN")

      End Set
   End Property
   Private _UebersetztJN As Integer
   Public Property UebersetztJN() As Integer
      Get
         Return _UebersetztJN
      End Get
      Set(ByVal value As Integer)
        _UebersetztJN = value
        NotifyPropertyChanged("UebersetztJN")

      End Set
   End Property


   ''' <summary>
   ''' Builds the query from sFelder and WhereBediengung, reads every row and returns one new
   ''' sprachen per row in reader order. sFelder is a comma list of column names or exactly "*", and
   ''' WhereBediengung is SQL text placed after WHERE, or empty for no filter. An empty result gives
   ''' an empty collection, not Nothing, and the instance this is called on is not changed.
   ''' </summary>
   Public Function Getsprachen(ByVal sFelder As String, ByVal WhereBediengung As String, Datenbank As Database.Database) As ObjectModel.ObservableCollection(Of sprachen)
      Dim ListtbSprachen As New ObjectModel.ObservableCollection(Of sprachen)()
      ' Called with Nothing before any query is built and before the database is touched.
      altatecClient.Init(Nothing)

      Dim sSQL As String = String.Empty
      ' Prepares the names for the per-column mapping below. Upper-casing first lets the table
      ' prefix be removed whatever its casing: "sprachen.Nummer, CaptionDE" becomes "NUMMER" and "
      ' CAPTIONDE", and the leading space is removed later by Trim.
      Dim sSplitFelder() As String = Split(sFelder.ToUpper.Replace("SPRACHEN.", ""), ",")
      If sFelder = "*" Then
         If WhereBediengung = String.Empty Then
            sSQL = "SELECT * FROM sprachen;"
         Else
            sSQL = String.Format("SELECT * FROM sprachen WHERE {0}; ", WhereBediengung)
         End If
      Else
         If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM sprachen;", sFelder)
         Else
            sSQL = String.Format("SELECT {0} FROM sprachen WHERE {1}; ", sFelder, WhereBediengung)
         End If
      End If
      ' This block runs after the branches above and sets sSQL last, so it decides the statement
      ' that is sent. For sFelder "*" it yields the same text as the first branch, because "*" is
      ' put in place of the column list.
      If WhereBediengung = String.Empty Then
            sSQL = String.Format("SELECT {0} FROM sprachen;", sFelder)
         Else
            sSQL = String.Format("SELECT {0} FROM sprachen WHERE {1}; ", sFelder, WhereBediengung)
         End If

      ' The Using block disposes the container, and the reader with it, once all rows are read or
      ' an exception leaves the loop.
      Using dbContainer As Database.DisposableContainer = altatec.Database.MySql.GetContainer(sSQL, Datenbank)
         If dbContainer.Reader.HasRows Then
            While dbContainer.Reader.Read
               Dim tbsprachen As New sprachen
               ' Only the exact string "*" takes this path. Any other text, such as " *", goes to
               ' the per-column mapping, where "*" matches no case, so the objects keep their
               ' defaults.
               If sFelder = "*" Then
                  ' Nulls are tested by position 0 to 13 but values are read by name, so this path
                  ' relies on the table's columns being in exactly this order. A null column
                  ' leaves its property at the default: Nummer -1, strings Nothing, numbers 0, and
                  ' TStamp the minimum Date.
                  If Not dbContainer.Reader.IsDBNull(0) Then tbsprachen.Nummer = CType(dbContainer.Reader.Item("Nummer"), Long)
                  If Not dbContainer.Reader.IsDBNull(1) Then tbsprachen.Form = dbContainer.Reader.Item("Form").ToString
                  If Not dbContainer.Reader.IsDBNull(2) Then tbsprachen.ControlName = dbContainer.Reader.Item("ControlName").ToString
                  If Not dbContainer.Reader.IsDBNull(3) Then tbsprachen.ControlColumn = dbContainer.Reader.Item("ControlColumn").ToString
                  If Not dbContainer.Reader.IsDBNull(4) Then tbsprachen.ControlIndex = CType(dbContainer.Reader.Item("ControlIndex"), Long)
                  If Not dbContainer.Reader.IsDBNull(5) Then tbsprachen.CaptionDE = dbContainer.Reader.Item("CaptionDE").ToString
                  If Not dbContainer.Reader.IsDBNull(6) Then tbsprachen.ToolTipDE = dbContainer.Reader.Item("ToolTipDE").ToString
                  If Not dbContainer.Reader.IsDBNull(7) Then tbsprachen.CaptionEN = dbContainer.Reader.Item("CaptionEN").ToString
                  If Not dbContainer.Reader.IsDBNull(8) Then tbsprachen.ToolTipEN = dbContainer.Reader.Item("ToolTipEN").ToString
                  If Not dbContainer.Reader.IsDBNull(9) Then tbsprachen.TStamp = dbContainer.Reader.GetDateTime("TStamp")
                  If Not dbContainer.Reader.IsDBNull(10) Then tbsprachen.SSDBGridJN = CType(dbContainer.Reader.Item("SSDBGridJN"), Integer)
                  If Not dbContainer.Reader.IsDBNull(11) Then tbsprachen.EXEProgramm = dbContainer.Reader.Item("EXEProgramm").ToString
                  If Not dbContainer.Reader.IsDBNull(12) Then tbsprachen.MsgBoxJN = CType(dbContainer.Reader.Item("MsgBoxJN"), Integer)
                  If Not dbContainer.Reader.IsDBNull(13) Then tbsprachen.UebersetztJN = CType(dbContainer.Reader.Item("UebersetztJN"), Integer)
               Else
                  ' Fills only the properties the caller asked for; names that match no case are
                  ' skipped. Each GetOrdinal lookup needs the named column to be present in the
                  ' result, which holds when sFelder lists plain column names.
                  For Each sFeld As String In sSplitFelder
                     Select Case sFeld.Trim
                        Case "NUMMER"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("Nummer")) Then tbsprachen.Nummer = CType(dbContainer.Reader.Item("Nummer"), Long)             '1. Feld
                        Case "FORM"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("Form")) Then tbsprachen.Form = dbContainer.Reader.Item("Form").ToString             '2. Feld
                        Case "CONTROLNAME"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("ControlName")) Then tbsprachen.ControlName = dbContainer.Reader.Item("ControlName").ToString             '3. Feld
                        Case "CONTROLCOLUMN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("ControlColumn")) Then tbsprachen.ControlColumn = dbContainer.Reader.Item("ControlColumn").ToString             '4. Feld
                        Case "CONTROLINDEX"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("ControlIndex")) Then tbsprachen.ControlIndex = CType(dbContainer.Reader.Item("ControlIndex"), Long)             '5. Feld
                        Case "CAPTIONDE"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("CaptionDE")) Then tbsprachen.CaptionDE = dbContainer.Reader.Item("CaptionDE").ToString             '6. Feld
                        Case "TOOLTIPDE"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("ToolTipDE")) Then tbsprachen.ToolTipDE = dbContainer.Reader.Item("ToolTipDE").ToString             '7. Feld
                        Case "CAPTIONEN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("CaptionEN")) Then tbsprachen.CaptionEN = dbContainer.Reader.Item("CaptionEN").ToString             '8. Feld
                        Case "TOOLTIPEN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("ToolTipEN")) Then tbsprachen.ToolTipEN = dbContainer.Reader.Item("ToolTipEN").ToString             '9. Feld
                        Case "TSTAMP"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("TStamp")) Then tbsprachen.TStamp = dbContainer.Reader.GetDateTime("TStamp")             '10. Feld
                        Case "SSDBGRIDJN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("SSDBGridJN")) Then tbsprachen.SSDBGridJN = CType(dbContainer.Reader.Item("SSDBGridJN"), Integer)             '11. Feld
                        Case "EXEPROGRAMM"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("EXEProgramm")) Then tbsprachen.EXEProgramm = dbContainer.Reader.Item("EXEProgramm").ToString             '12. Feld
                        Case "MSGBOXJN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("MsgBoxJN")) Then tbsprachen.MsgBoxJN = CType(dbContainer.Reader.Item("MsgBoxJN"), Integer)             '13. Feld
                        Case "UEBERSETZTJN"
                           If Not dbContainer.Reader.IsDBNull(dbContainer.Reader.GetOrdinal("UebersetztJN")) Then tbsprachen.UebersetztJN = CType(dbContainer.Reader.Item("UebersetztJN"), Integer)             '14. Feld
                     End Select
                  Next
               End If
               ' Each object keeps the Datenbank it was read from.
               tbsprachen.Database = Datenbank
               ListtbSprachen.Add(tbsprachen)
            End While
         End If
      End Using
      Return ListtbSprachen
   End Function
   ''' <summary>
   ''' Writes the current property values back. When no row with this Nummer exists and
   ''' AnlegenWennNeu is True it inserts; in every other case it issues an UPDATE keyed on Nummer.
   ''' So with AnlegenWennNeu False and no existing row, the UPDATE matches nothing.
   ''' </summary>
   Public Function Update(ByVal AnlegenWennNeu As Boolean, Datenbank As Database.Database) As Boolean
      Dim bExists As Boolean = altatec.Database.MySql.existsRecord("sprachen", "Nummer", Nummer, Datenbank)
      Dim sSql As String = String.Empty
      If Not bExists And AnlegenWennNeu Then
         ' A new number is drawn only for the -1 marker. If Datenbank is Nothing, If() supplies a
         ' new Database instance for the ZählerID call. The assignment goes through the property,
         ' so it raises a change notification before the INSERT text is built.
         If Nummer = -1 Then Nummer = If(Datenbank, New Database.Database()).ZählerID("sprachen")
         ' Numeric values are concatenated in their default string form, while text values go
         ' through SqlText and are wrapped in single quotes. TStamp is not in the column list.
         sSql = "INSERT INTO sprachen(Nummer, Form, ControlName, ControlColumn, ControlIndex, CaptionDE, ToolTipDE, CaptionEN, ToolTipEN, SSDBGridJN, EXEProgramm, MsgBoxJN, UebersetztJN) VALUES (" & Nummer & ", '" & SqlText(Form) & "', '" & SqlText(ControlName) & "', '" & SqlText(ControlColumn) & "', " & ControlIndex & ", '" & SqlText(CaptionDE) & "', '" & SqlText(ToolTipDE) & "', '" & SqlText(CaptionEN) & "', '" & SqlText(ToolTipEN) & "', " & SSDBGridJN & ", '" & SqlText(EXEProgramm) & "', " & MsgBoxJN & ", " & UebersetztJN & ");"
      Else
         sSql = "UPDATE sprachen SET Nummer = " & Nummer & ", Form = '" & SqlText(Form) & "', ControlName = '" & SqlText(ControlName) & "', ControlColumn = '" & SqlText(ControlColumn) & "', ControlIndex = " & ControlIndex & ", CaptionDE = '" & SqlText(CaptionDE) & "', ToolTipDE = '" & SqlText(ToolTipDE) & "', CaptionEN = '" & SqlText(CaptionEN) & "', ToolTipEN = '" & SqlText(ToolTipEN) & "', SSDBGridJN = " & SSDBGridJN & ", EXEProgramm = '" & SqlText(EXEProgramm) & "', MsgBoxJN = " & MsgBoxJN & ", UebersetztJN = " & UebersetztJN & " WHERE Nummer = " & Nummer & ";"
      End If
      ' Convert.ToBoolean turns a numeric result of 0 into False and any other number into True;
      ' for example, one affected row gives True.
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(sSql, Datenbank))
   End Function
   Public Function Delete(Datenbank As Database.Database) As Boolean
      ' Removes every row whose Nummer equals this instance's. For an unsaved object still holding
      ' -1, only rows numbered -1 are affected.
      Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM sprachen WHERE Nummer = " & Nummer, Datenbank))
   End Function
   ''' <summary>
   ''' Nothing becomes an empty string, so a null property is stored as '' rather than NULL.
   ''' Backslashes are doubled first, then single quotes; for example, It's a\b becomes It''s a\\b.
   ''' </summary>
   Private Shared Function SqlText(ByVal sWert As String) As String
      If sWert Is Nothing Then Return String.Empty
      Return sWert.Replace("\", "\\").Replace("'", "''")
   End Function
End Class
#End Region
