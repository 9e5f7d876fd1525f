Imports System.Collections.ObjectModel
Imports altatec.Database

''' <summary>
''' Klasse zur Verwaltung der Tabelle "tempurlaub"
'''</summary>
Public Class tempurlaub
	Inherits altatec.MVVM.EntitieBase

	#Region " Eigenschaften "
	''' <summary>
	''' Holds the Bez column, which works as the row key: existsRecord in Update, and the WHERE
	''' clauses of the UPDATE and DELETE statements, find the row only through this value. Changing
	''' it on a loaded object therefore points later Update or Delete calls at a different row.
	''' </summary>
	Private _Bez As String
	''' <summary>
	''' The forty fields _T01 to _T40 each hold one text column of the same name, in order T01 to
	''' T40. The SELECT *, INSERT and UPDATE code relies on that order, so a new column has to be
	''' added in every one of those places.
	''' </summary>
	Private _T01 As String
	Private _T02 As String
	Private _T03 As String
	Private _T04 As String
	Private _T05 As String
	Private _T06 As String
	Private _T07 As String
	Private _T08 As String
	Private _T09 As String
	Private _T10 As String
	Private _T11 As String
	Private _T12 As String
	Private _T13 As String
	Private _T14 As String
	Private _T15 As String
	Private _T16 As String
	Private _T17 As String
	Private _T18 As String
	Private _T19 As String
	Private _T20 As String
	Private _T21 As String
	Private _T22 As String
	Private _T23 As String
	Private _T24 As String
	Private _T25 As String
	Private _T26 As String
	Private _T27 As String
	Private _T28 As String
	Private _T29 As String
	Private _T30 As String
	Private _T31 As String
	Private _T32 As String
	Private _T33 As String
	Private _T34 As String
	Private _T35 As String
	Private _T36 As String
	Private _T37 As String
	Private _T38 As String
	Private _T39 As String
	Private _T40 As String
	''' <summary>
	''' Holds the Nr column. It is read through CLng and written unquoted into the INSERT and UPDATE
	''' text, so it travels as a plain number literal rather than as a quoted string.
	''' </summary>
	Private _Nr As Long
	''' <summary>
	''' Holds the TStamp column. GetTempurlaub fills it, but neither the INSERT nor the UPDATE
	''' statement in Update writes it, so a value set here never reaches the database through this
	''' class.
	''' </summary>
	Private _TStamp As Date
	#End Region

	#Region " Constructors "
	''' <summary>
	''' Initializes a new instance of the <see cref="tempurlaub"/> class.
	''' </summary>
	Public Sub New()
		' Felder initialisieren

		_Bez = -1
	End Sub
	''' <summary>
	''' Initializes a new instance of class.
	''' </summary>
	''' <param name="bez"></param>
	''' <param name="t01"></param>
	''' <param name="t02"></param>
	''' <param name="t03"></param>
	''' <param name="t04"></param>
	''' <param name="t05"></param>
	''' <param name="t06"></param>
	''' <param name="t07"></param>
	''' <param name="t08"></param>
	''' <param name="t09"></param>
	''' <param name="t10"></param>
	''' <param name="t11"></param>
	''' <param name="t12"></param>
	''' <param name="t13"></param>
	''' <param name="t14"></param>
	''' <param name="t15"></param>
	''' <param name="t16"></param>
	''' <param name="t17"></param>
	''' <param name="t18"></param>
	''' <param name="t19"></param>
	''' <param name="t20"></param>
	''' <param name="t21"></param>
	''' <param name="t22"></param>
	''' <param name="t23"></param>
	''' <param name="t24"></param>
	''' <param name="t25"></param>
	''' <param name="t26"></param>
	''' <param name="t27"></param>
	''' <param name="t28"></param>
	''' <param name="t29"></param>
	''' <param name="t30"></param>
	''' <param name="t31"></param>
	''' <param name="t32"></param>
	''' <param name="t33"></param>
	''' <param name="t34"></param>
	''' <param name="t35"></param>
	''' <param name="t36"></param>
	''' <param name="t37"></param>
	''' <param name="t38"></param>
	''' <param name="t39"></param>
	''' <param name="t40"></param>
	''' <param name="nr"></param>
	''' <param name="tstamp"></param>
	Public Sub New(bez As String, _
                   t01 As String, _
                   t02 As String, _
                   t03 As String, _
                   t04 As String, _
                   t05 As String, _
                   t06 As String, _
                   t07 As String, _
                   t08 As String, _
                   t09 As String, _
                   t10 As String, _
                   t11 As String, _
                   t12 As String, _
                   t13 As String, _
                   t14 As String, _
                   t15 As String, _
                   t16 As String, _
                   t17 As String, _
                   t18 As String, _
                   t19 As String, _
                   t20 As String, _
                   t21 As String, _
                   t22 As String, _
                   t23 As String, _
                   t24 As String, _
                   t25 As String, _
                   t26 As String, _
                   t27 As String, _
                   t28 As String, _
                   t29 As String, _
                   t30 As String, _
                   t31 As String, _
                   t32 As String, _
                   t33 As String, _
                   t34 As String, _
                   t35 As String, _
                   t36 As String, _
                   t37 As String, _
                   t38 As String, _
                   t39 As String, _
                   t40 As String, _
                   nr As Long, _
                   tstamp As Date _
                  )


		' Assigns the backing fields directly rather than going through the properties, so
		' building an object this way raises no NotifyPropertyChanged events. Bindings only learn
		' about later changes made through the property setters.
		_Bez = bez
		_T01 = t01
		_T02 = t02
		_T03 = t03
		_T04 = t04
		_T05 = t05
		_T06 = t06
		_T07 = t07
		_T08 = t08
		_T09 = t09
		_T10 = t10
		_T11 = t11
		_T12 = t12
		_T13 = t13
		_T14 = t14
		_T15 = t15
		_T16 = t16
		_T17 = t17
		_T18 = t18
		_T19 = t19
		_T20 = t20
		_T21 = t21
		_T22 = t22
		_T23 = t23
		_T24 = t24
		_T25 = t25
		_T26 = t26
		_T27 = t27
		_T28 = t28
		_T29 = t29
		_T30 = t30
		_T31 = t31
		_T32 = t32
		_T33 = t33
		_T34 = t34
		_T35 = t35
		_T36 = t36
		_T37 = t37
		_T38 = t38
		_T39 = t39
		_T40 = t40
		_Nr = nr
		' TStamp is accepted here like every other column, but Update never sends it, so it serves
		' only as an in-memory value for objects built this way.
		_TStamp = tstamp

	End Sub
	#End Region

	#Region " Spalteneigenschaften "
	''' <summary>
	''' Die Eigenschaft für die Spalte Bez
	''' </summary>
	Public Property Bez() As String
		Get
			' Every getter returns its backing field unchanged: no conversion and no lazy load
			' happens, and a column that was never loaded stays at its default (Nothing for
			' strings).
			Return _Bez
		End Get
		Set(value As String)
			' The setter stores the value even when it equals the current one. The notification
			' below is therefore raised on every assignment, including those the loader makes for
			' each non-null column read from the database.
			_Bez = value
			' The name passed must match the property name exactly for data bindings to refresh.
			' Each of the 43 setters in this region follows this same store-then-notify pattern
			' with its own name.
			NotifyPropertyChanged("Bez")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T01
	''' </summary>
	Public Property T01() As String
		Get
			Return _T01
		End Get
		Set(value As String)
			' T01 to T40 share one pattern: store, then notify with the literal name. Copying a
			' setter without changing the string would make a binding refresh the wrong column.
			_T01 = value
			NotifyPropertyChanged("T01")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T02
	''' </summary>
	Public Property T02() As String
		Get
			Return _T02
		End Get
		Set(value As String)
			_T02 = value
			NotifyPropertyChanged("T02")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T03
	''' </summary>
	Public Property T03() As String
		Get
			Return _T03
		End Get
		Set(value As String)
			_T03 = value
			NotifyPropertyChanged("T03")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T04
	''' </summary>
	Public Property T04() As String
		Get
			Return _T04
		End Get
		Set(value As String)
			_T04 = value
			NotifyPropertyChanged("T04")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T05
	''' </summary>
	Public Property T05() As String
		Get
			Return _T05
		End Get
		Set(value As String)
			_T05 = value
			NotifyPropertyChanged("T05")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T06
	''' </summary>
	Public Property T06() As String
		Get
			Return _T06
		End Get
		Set(value As String)
			_T06 = value
			NotifyPropertyChanged("T06")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T07
	''' </summary>
	Public Property T07() As String
		Get
			Return _T07
		End Get
		Set(value As String)
			_T07 = value
			NotifyPropertyChanged("T07")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T08
	''' </summary>
	Public Property T08() As String
		Get
			Return _T08
		End Get
		Set(value As String)
			_T08 = value
			NotifyPropertyChanged("T08")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T09
	''' </summary>
	Public Property T09() As String
		Get
			Return _T09
		End Get
		Set(value As String)
			_T09 = value
			NotifyPropertyChanged("T09")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T10
	''' </summary>
	Public Property T10() As String
		Get
			Return _T10
		End Get
		Set(value As String)
			_T10 = value
			NotifyPropertyChanged("T10")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T11
	''' </summary>
	Public Property T11() As String
		Get
			Return _T11
		End Get
		Set(value As String)
			_T11 = value
			NotifyPropertyChanged("T11")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T12
	''' </summary>
	Public Property T12() As String
		Get
			Return _T12
		End Get
		Set(value As String)
			_T12 = value
			NotifyPropertyChanged("T12")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T13
	''' </summary>
	Public Property T13() As String
		Get
			Return _T13
		End Get
		Set(value As String)
			_T13 = value
			NotifyPropertyChanged("T13")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T14
	''' </summary>
	Public Property T14() As String
		Get
			Return _T14
		End Get
		Set(value As String)
			_T14 = value
			NotifyPropertyChanged("T14")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T15
	''' </summary>
	Public Property T15() As String
		Get
			Return _T15
		End Get
		Set(value As String)
			_T15 = value
			NotifyPropertyChanged("T15")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T16
	''' </summary>
	Public Property T16() As String
		Get
			Return _T16
		End Get
		Set(value As String)
			_T16 = value
			NotifyPropertyChanged("T16")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T17
	''' </summary>
	Public Property T17() As String
		Get
			Return _T17
		End Get
		Set(value As String)
			_T17 = value
			NotifyPropertyChanged("T17")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T18
	''' </summary>
	Public Property T18() As String
		Get
			Return _T18
		End Get
		Set(value As String)
			_T18 = value
			NotifyPropertyChanged("T18")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T19
	''' </summary>
	Public Property T19() As String
		Get
			Return _T19
		End Get
		Set(value As String)
			_T19 = value
			NotifyPropertyChanged("T19")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T20
	''' </summary>
	Public Property T20() As String
		Get
			Return _T20
		End Get
		Set(value As String)
			_T20 = value
			NotifyPropertyChanged("T20")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T21
	''' </summary>
	Public Property T21() As String
		Get
			Return _T21
		End Get
		Set(value As String)
			_T21 = value
			NotifyPropertyChanged("T21")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T22
	''' </summary>
	Public Property T22() As String
		Get
			Return _T22
		End Get
		Set(value As String)
			_T22 = value
			NotifyPropertyChanged("T22")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T23
	''' </summary>
	Public Property T23() As String
		Get
			Return _T23
		End Get
		Set(value As String)
			_T23 = value
			NotifyPropertyChanged("T23")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T24
	''' </summary>
	Public Property T24() As String
		Get
			Return _T24
		End Get
		Set(value As String)
			_T24 = value
			NotifyPropertyChanged("T24")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T25
	''' </summary>
	Public Property T25() As String
		Get
			Return _T25
		End Get
		Set(value As String)
			_T25 = value
			NotifyPropertyChanged("T25")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T26
	''' </summary>
	Public Property T26() As String
		Get
			Return _T26
		End Get
		Set(value As String)
			_T26 = value
			NotifyPropertyChanged("T26")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T27
	''' </summary>
	Public Property T27() As String
		Get
			Return _T27
		End Get
		Set(value As String)
			_T27 = value
			NotifyPropertyChanged("T27")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T28
	''' </summary>
	Public Property T28() As String
		Get
			Return _T28
		End Get
		Set(value As String)
			_T28 = value
			NotifyPropertyChanged("T28")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T29
	''' </summary>
	Public Property T29() As String
		Get
			Return _T29
		End Get
		Set(value As String)
			_T29 = value
			NotifyPropertyChanged("T29")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T30
	''' </summary>
	Public Property T30() As String
		Get
			Return _T30
		End Get
		Set(value As String)
			_T30 = value
			NotifyPropertyChanged("T30")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T31
	''' </summary>
	Public Property T31() As String
		Get
			Return _T31
		End Get
		Set(value As String)
			_T31 = value
			NotifyPropertyChanged("T31")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T32
	''' </summary>
	Public Property T32() As String
		Get
			Return _T32
		End Get
		Set(value As String)
			_T32 = value
			NotifyPropertyChanged("T32")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T33
	''' </summary>
	Public Property T33() As String
		Get
			Return _T33
		End Get
		Set(value As String)
			_T33 = value
			NotifyPropertyChanged("T33")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T34
	''' </summary>
	Public Property T34() As String
		Get
			Return _T34
		End Get
		Set(value As String)
			_T34 = value
			NotifyPropertyChanged("T34")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T35
	''' </summary>
	Public Property T35() As String
		Get
			Return _T35
		End Get
		Set(value As String)
			_T35 = value
			NotifyPropertyChanged("T35")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T36
	''' </summary>
	Public Property T36() As String
		Get
			Return _T36
		End Get
		Set(value As String)
			_T36 = value
			NotifyPropertyChanged("T36")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T37
	''' </summary>
	Public Property T37() As String
		Get
			Return _T37
		End Get
		Set(value As String)
			_T37 = value
			NotifyPropertyChanged("T37")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T38
	''' </summary>
	Public Property T38() As String
		Get
			Return _T38
		End Get
		Set(value As String)
			_T38 = value
			NotifyPropertyChanged("T38")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T39
	''' </summary>
	Public Property T39() As String
		Get
			Return _T39
		End Get
		Set(value As String)
			_T39 = value
			NotifyPropertyChanged("T39")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte T40
	''' </summary>
	Public Property T40() As String
		Get
			Return _T40
		End Get
		Set(value As String)
			_T40 = value
			NotifyPropertyChanged("T40")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte Nr
	''' </summary>
	Public Property Nr() As Long
		Get
			' Nr is a Long, so an object made with the parameterless constructor, or loaded
			' without the NR field or with a NULL in it, reports 0 here.
			Return _Nr
		End Get
		Set(value As Long)
			' Update concatenates this value directly into the SQL, so whatever number is set
			' here, including a negative one, is written as is.
			_Nr = value
			NotifyPropertyChanged("Nr")
		End Set
	End Property

	''' <summary>
	''' Die Eigenschaft für die Spalte TStamp
	''' </summary>
	Public Property TStamp() As Date
		Get
			' Returns Date.MinValue (the default of Date) when the column was NULL, was not
			' selected, or the object came from the parameterless constructor.
			Return _TStamp
		End Get
		Set(value As Date)
			' Changing TStamp only affects this object and its bindings: Update does not include
			' the column in either statement.
			_TStamp = value
			NotifyPropertyChanged("TStamp")
		End Set
	End Property

	#End Region

	#Region " Methoden "
	''' <summary>
	''' Collection mit Objekten vom Typ tempurlaub in 
	''' Abhängigkeit der Bedienung WhereBedingung
	''' </summary>
	''' <returns></returns>
	Public Function Gettempurlaub(sFelder As String, ByVal WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tempurlaub)

		' The result collection is created up front, so the caller gets an empty
		' ObservableCollection, never Nothing, when the query returns no rows.
		Dim liste As New ObservableCollection(Of tempurlaub)
		' Runs before the query is built and executed. Its effect is not visible in this class, so
		' keep it ahead of the GetContainer call when reordering.
		altatecClient.Init(Nothing)
		Dim Abfrage As String = String.Empty
		' Normalises the requested field list for the name matching done per row: it is
		' upper-cased, any table prefix is removed, and it is split on commas. For example,
		' "tempurlaub.Bez, T05" becomes {"BEZ", " T05"}, and the Trim in the loop turns the second
		' entry into "T05". sFelder itself is used unchanged in the SELECT text.
		Dim Felder = Split(sFelder.ToUpper().Replace("TEMPURLAUB.", ""),  ",")

		' Only the exact string "*" selects the branch that reads every column by position.
		' Something like " *" or "tempurlaub.*" is passed into the SQL as written, and the loop
		' then reads nothing, because none of its split names matches a Case.
		If sFelder = "*" Then
			If WhereBediengung = String.Empty Then
				Abfrage = "SELECT * FROM tempurlaub;"
			Else
				' The WHERE text is inserted verbatim with no escaping or parameters, so callers
				' must pass a complete, valid SQL condition. For example, "Bez = '5'" gives
				' "SELECT * FROM tempurlaub WHERE Bez = '5'; ".
				Abfrage = String.Format("SELECT * FROM tempurlaub WHERE {0}; ", WhereBediengung)
			End If
		Else
			If WhereBediengung = String.Empty Then
				' An empty condition is recognised only as String.Empty. A WhereBediengung of
				' Nothing also compares equal to String.Empty in Visual Basic, so Nothing likewise
				' produces a query without WHERE.
				Abfrage = String.Format("SELECT {0} FROM tempurlaub;", sFelder)
			Else
				Abfrage = String.Format("SELECT {0} FROM tempurlaub WHERE {1}; ", sFelder, WhereBediengung)
			End If
		End If


		If WhereBediengung = String.Empty Then
			Abfrage = String.Format("SELECT {0} FROM tempurlaub;", sFelder)
		Else
			Abfrage = String.Format("SELECT {0} FROM tempurlaub WHERE {1}; ", sFelder, WhereBediengung)
		End If
		' The Using block disposes the container, and with it the reader, once all rows are read,
		' including when an exception escapes the loop.
		Using container As DisposableContainer = altatec.Database.MySql.GetContainer(Abfrage, Datenbank)
			' HasRows lets an empty result skip the loop entirely, leaving the list empty.
			If container.Reader.HasRows Then

				' Read advances one row at a time. Each row becomes one new object, so the
				' collection has the same order and count as the result set.
				While container.Reader.Read()
					' Built with the parameterless constructor, so a column that is not loaded
					' keeps that constructor's starting value rather than carrying over data from
					' a previous row.
					Dim o As New tempurlaub()
					' With "*", NULL checks use fixed ordinals 0 to 42 while values are fetched by
					' name. This only works if the table's physical column order is Bez, T01 to
					' T40, Nr, TStamp; if the order differs, a non-null column can be skipped or a
					' null one read.
					If sFelder = "*" Then
						' A NULL column is simply skipped, so the property keeps its constructor
						' value and no change notification fires for it. Non-null values of any
						' type are turned into text with ToString.
						If Not container.Reader.IsDBNull(0) Then o.Bez = (container.Reader("Bez")).ToString()
						If Not container.Reader.IsDBNull(1) Then o.T01 = (container.Reader("T01")).ToString()
						If Not container.Reader.IsDBNull(2) Then o.T02 = (container.Reader("T02")).ToString()
						If Not container.Reader.IsDBNull(3) Then o.T03 = (container.Reader("T03")).ToString()
						If Not container.Reader.IsDBNull(4) Then o.T04 = (container.Reader("T04")).ToString()
						If Not container.Reader.IsDBNull(5) Then o.T05 = (container.Reader("T05")).ToString()
						If Not container.Reader.IsDBNull(6) Then o.T06 = (container.Reader("T06")).ToString()
						If Not container.Reader.IsDBNull(7) Then o.T07 = (container.Reader("T07")).ToString()
						If Not container.Reader.IsDBNull(8) Then o.T08 = (container.Reader("T08")).ToString()
						If Not container.Reader.IsDBNull(9) Then o.T09 = (container.Reader("T09")).ToString()
						If Not container.Reader.IsDBNull(10) Then o.T10 = (container.Reader("T10")).ToString()
						If Not container.Reader.IsDBNull(11) Then o.T11 = (container.Reader("T11")).ToString()
						If Not container.Reader.IsDBNull(12) Then o.T12 = (container.Reader("T12")).ToString()
						If Not container.Reader.IsDBNull(13) Then o.T13 = (container.Reader("T13")).ToString()
						If Not container.Reader.IsDBNull(14) Then o.T14 = (container.Reader("T14")).ToString()
						If Not container.Reader.IsDBNull(15) Then o.T15 = (container.Reader("T15")).ToString()
						If Not container.Reader.IsDBNull(16) Then o.T16 = (container.Reader("T16")).ToString()
						If Not container.Reader.IsDBNull(17) Then o.T17 = (container.Reader("T17")).ToString()
						If Not container.Reader.IsDBNull(18) Then o.T18 = (container.Reader("T18")).ToString()
						If Not container.Reader.IsDBNull(19) Then o.T19 = (container.Reader("T19")).ToString()
						If Not container.Reader.IsDBNull(20) Then o.T20 = (container.Reader("T20")).ToString()
						If Not container.Reader.IsDBNull(21) Then o.T21 = (container.Reader("T21")).ToString()
						If Not container.Reader.IsDBNull(22) Then o.T22 = (container.Reader("T22")).ToString()
						If Not container.Reader.IsDBNull(23) Then o.T23 = (container.Reader("T23")).ToString()
						If Not container.Reader.IsDBNull(24) Then o.T24 = (container.Reader("T24")).ToString()
						If Not container.Reader.IsDBNull(25) Then o.T25 = (container.Reader("T25")).ToString()
						If Not container.Reader.IsDBNull(26) Then o.T26 = (container.Reader("T26")).ToString()
						If Not container.Reader.IsDBNull(27) Then o.T27 = (container.Reader("T27")).ToString()
						If Not container.Reader.IsDBNull(28) Then o.T28 = (container.Reader("T28")).ToString()
						If Not container.Reader.IsDBNull(29) Then o.T29 = (container.Reader("T29")).ToString()
						If Not container.Reader.IsDBNull(30) Then o.T30 = (container.Reader("T30")).ToString()
						If Not container.Reader.IsDBNull(31) Then o.T31 = (container.Reader("T31")).ToString()
						If Not container.Reader.IsDBNull(32) Then o.T32 = (container.Reader("T32")).ToString()
						If Not container.Reader.IsDBNull(33) Then o.T33 = (container.Reader("T33")).ToString()
						If Not container.Reader.IsDBNull(34) Then o.T34 = (container.Reader("T34")).ToString()
						If Not container.Reader.IsDBNull(35) Then o.T35 = (container.Reader("T35")).ToString()
						If Not container.Reader.IsDBNull(36) Then o.T36 = (container.Reader("T36")).ToString()
						If Not container.Reader.IsDBNull(37) Then o.T37 = (container.Reader("T37")).ToString()
						If Not container.Reader.IsDBNull(38) Then o.T38 = (container.Reader("T38")).ToString()
						If Not container.Reader.IsDBNull(39) Then o.T39 = (container.Reader("T39")).ToString()
						' Ordinal 40 is the forty-first column, T40. Ordinals 41 and 42 below must
						' be Nr and TStamp, giving 43 columns in all.
						If Not container.Reader.IsDBNull(40) Then o.T40 = (container.Reader("T40")).ToString()
						' CLng converts whatever numeric type the provider returns into a Long. A
						' value outside the Long range, or a non-numeric one, throws and stops the
						' whole load.
						If Not container.Reader.IsDBNull(41) Then o.Nr = CLng((container.Reader("Nr")))
						' GetDateTime by column name requires the column to hold a date type. A
						' value that cannot be read as DateTime throws here instead of being
						' skipped.
						If Not container.Reader.IsDBNull(42) Then o.TStamp = container.Reader.GetDateTime("TStamp")
					Else
						' Only the names requested in sFelder are read, in the order they were
						' listed. A name that appears twice is simply assigned twice with the same
						' value.
						For Each Feld In Felder
							' Trim removes the spaces left by the comma split. Names without a
							' Case, such as aliases or expressions, fall through silently, so
							' their data is selected but never stored.
							Select Case Feld.Trim
								Case "BEZ"
									' GetOrdinal looks the column up by name in the current
									' result. It throws if the SELECT list did not really produce
									' a column called Bez, for example when it was aliased.
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Bez")) Then o.Bez = (container.Reader("Bez")).ToString()
								Case "T01"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T01")) Then o.T01 = (container.Reader("T01")).ToString()
								Case "T02"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T02")) Then o.T02 = (container.Reader("T02")).ToString()
								Case "T03"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T03")) Then o.T03 = (container.Reader("T03")).ToString()
								Case "T04"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T04")) Then o.T04 = (container.Reader("T04")).ToString()
								Case "T05"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T05")) Then o.T05 = (container.Reader("T05")).ToString()
								Case "T06"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T06")) Then o.T06 = (container.Reader("T06")).ToString()
								Case "T07"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T07")) Then o.T07 = (container.Reader("T07")).ToString()
								Case "T08"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T08")) Then o.T08 = (container.Reader("T08")).ToString()
								Case "T09"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T09")) Then o.T09 = (container.Reader("T09")).ToString()
								Case "T10"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T10")) Then o.T10 = (container.Reader("T10")).ToString()
								Case "T11"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T11")) Then o.T11 = (container.Reader("T11")).ToString()
								Case "T12"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T12")) Then o.T12 = (container.Reader("T12")).ToString()
								Case "T13"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T13")) Then o.T13 = (container.Reader("T13")).ToString()
								Case "T14"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T14")) Then o.T14 = (container.Reader("T14")).ToString()
								Case "T15"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T15")) Then o.T15 = (container.Reader("T15")).ToString()
								Case "T16"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T16")) Then o.T16 = (container.Reader("T16")).ToString()
								Case "T17"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T17")) Then o.T17 = (container.Reader("T17")).ToString()
								Case "T18"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T18")) Then o.T18 = (container.Reader("T18")).ToString()
								Case "T19"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T19")) Then o.T19 = (container.Reader("T19")).ToString()
								Case "T20"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T20")) Then o.T20 = (container.Reader("T20")).ToString()
								Case "T21"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T21")) Then o.T21 = (container.Reader("T21")).ToString()
								Case "T22"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T22")) Then o.T22 = (container.Reader("T22")).ToString()
								Case "T23"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T23")) Then o.T23 = (container.Reader("T23")).ToString()
								Case "T24"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T24")) Then o.T24 = (container.Reader("T24")).ToString()
								Case "T25"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T25")) Then o.T25 = (container.Reader("T25")).ToString()
								Case "T26"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T26")) Then o.T26 = (container.Reader("T26")).ToString()
								Case "T27"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T27")) Then o.T27 = (container.Reader("T27")).ToString()
								Case "T28"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T28")) Then o.T28 = (container.Reader("T28")).ToString()
								Case "T29"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T29")) Then o.T29 = (container.Reader("T29")).ToString()
								Case "T30"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T30")) Then o.T30 = (container.Reader("T30")).ToString()
								Case "T31"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T31")) Then o.T31 = (container.Reader("T31")).ToString()
								Case "T32"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T32")) Then o.T32 = (container.Reader("T32")).ToString()
								Case "T33"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T33")) Then o.T33 = (container.Reader("T33")).ToString()
								Case "T34"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T34")) Then o.T34 = (container.Reader("T34")).ToString()
								Case "T35"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T35")) Then o.T35 = (container.Reader("T35")).ToString()
								Case "T36"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T36")) Then o.T36 = (container.Reader("T36")).ToString()
								Case "T37"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T37")) Then o.T37 = (container.Reader("T37")).ToString()
								Case "T38"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T38")) Then o.T38 = (container.Reader("T38")).ToString()
								Case "T39"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T39")) Then o.T39 = (container.Reader("T39")).ToString()
								Case "T40"
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("T40")) Then o.T40 = (container.Reader("T40")).ToString()
								Case "NR"
									' The same CLng conversion as in the "*" branch. A NULL Nr
									' leaves the property at 0.
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("Nr")) Then o.Nr = CLng((container.Reader("Nr")))
								Case "TSTAMP"
									' Reads the timestamp by name. A NULL value leaves TStamp at
									' Date.MinValue.
									If Not container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) Then o.TStamp = container.Reader.GetDateTime("TStamp")
							End Select
						Next
					End If
					' Attaches the database passed in to each loaded object through the base-class
					' property, so it is set on every object even though Update and Delete also
					' take their own Datenbank argument.
					o.Database = Datenbank
					' The object is added only after all its fields are filled, so a collection
					' bound to the UI sees each row complete.
					liste.Add(o)
				End While
			End If
		End Using
		' Returns the collection filled row by row; it holds as many objects as the query returned
		' rows.
		Return liste
	End Function

	''' <summary>
	''' Aktualisieren der tempurlaub Tabelle in der Datenbank. Wenn AnlegenWennNeu 
	''' gesetzt ist wird auch ein neuer Datensatz hinzugefügt, falls er noch nicht
	''' vorhanden ist.
	''' </summary>
	Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean

		' Decides INSERT versus UPDATE only by whether a row with the current Bez exists, checked
		' against the same Datenbank that will run the statement.
		Dim existsRecord As Boolean = altatec.Database.MySql.existsRecord("tempurlaub", {{"Bez", Bez}}, Datenbank)
		Dim Abfrage As String = String.Empty

		' An INSERT happens only when the row is missing and the caller allowed creation. In every
		' other case, including a missing row with AnlegenWennNeu False, the UPDATE branch runs,
		' and when no row has this Bez it changes no row.
		If Not existsRecord And AnlegenWennNeu Then
			' The parameterless constructor sets Bez to -1, stored as text through implicit
			' conversion. This comparison detects that starting value, so a new object gets a
			' generated key on its first insert.
			If Bez = -1 Then
				' Uses the given Datenbank, or a fresh Database instance when it is Nothing, to
				' get the next counter value for "tempurlaub". That value becomes the new Bez
				' through the property setter, so bindings are notified of the generated key.
				Bez = If(Datenbank, New altatec.Database.Database()).ZählerID("tempurlaub")
			End If
			' Builds one INSERT with 42 columns. Every text value goes through EscapeSql and is
			' wrapped in single quotes, and Nr is appended unquoted. TStamp is not listed. For
			' example, Bez "7" with all T fields Nothing and Nr 3 gives VALUES ('7', '', … , '',
			' 3).
			Abfrage = "INSERT INTO tempurlaub(" & _
			                      "Bez, T01, T02, T03, T04, T05, T06, T07, T08, T09, T10, T11, T12, T13, T14, T15, T16, T17, T18, " & _
			                      "T19, T20, T21, T22, T23, T24, T25, T26, T27, T28, T29, T30, T31, T32, T33, T34, T35, T36, T37, " & _
			                      "T38, T39, T40, Nr) VALUES " & _
			                      "('" & EscapeSql(Bez) & "', " & _
									"'" & EscapeSql(T01) & "', " & _
									"'" & EscapeSql(T02) & "', " & _
									"'" & EscapeSql(T03) & "', " & _
									"'" & EscapeSql(T04) & "', " & _
									"'" & EscapeSql(T05) & "', " & _
									"'" & EscapeSql(T06) & "', " & _
									"'" & EscapeSql(T07) & "', " & _
									"'" & EscapeSql(T08) & "', " & _
									"'" & EscapeSql(T09) & "', " & _
									"'" & EscapeSql(T10) & "', " & _
									"'" & EscapeSql(T11) & "', " & _
									"'" & EscapeSql(T12) & "', " & _
									"'" & EscapeSql(T13) & "', " & _
									"'" & EscapeSql(T14) & "', " & _
									"'" & EscapeSql(T15) & "', " & _
									"'" & EscapeSql(T16) & "', " & _
									"'" & EscapeSql(T17) & "', " & _
									"'" & EscapeSql(T18) & "', " & _
									"'" & EscapeSql(T19) & "', " & _
									"'" & EscapeSql(T20) & "', " & _
									"'" & EscapeSql(T21) & "', " & _
									"'" & EscapeSql(T22) & "', " & _
									"'" & EscapeSql(T23) & "', " & _
									"'" & EscapeSql(T24) & "', " & _
									"'" & EscapeSql(T25) & "', " & _
									"'" & EscapeSql(T26) & "', " & _
									"'" & EscapeSql(T27) & "', " & _
									"'" & EscapeSql(T28) & "', " & _
									"'" & EscapeSql(T29) & "', " & _
									"'" & EscapeSql(T30) & "', " & _
									"'" & EscapeSql(T31) & "', " & _
									"'" & EscapeSql(T32) & "', " & _
									"'" & EscapeSql(T33) & "', " & _
									"'" & EscapeSql(T34) & "', " & _
									"'" & EscapeSql(T35) & "', " & _
									"'" & EscapeSql(T36) & "', " & _
									"'" & EscapeSql(T37) & "', " & _
									"'" & EscapeSql(T38) & "', " & _
									"'" & EscapeSql(T39) & "', " & _
									"'" & EscapeSql(T40) & "', " & _
									"" & Nr & ");"
		Else
			' Rewrites all 40 text columns and Nr of the row whose Bez matches, setting Bez to its
			' own value. Because Nothing becomes '' through EscapeSql, a property that was never
			' loaded overwrites the stored column with an empty string.
			Abfrage = "UPDATE tempurlaub SET " & _
		                      "Bez = '" & EscapeSql(Bez) & "', " & _
		                "T01 = '" & EscapeSql(T01) & "', " & _
		                "T02 = '" & EscapeSql(T02) & "', " & _
		                "T03 = '" & EscapeSql(T03) & "', " & _
		                "T04 = '" & EscapeSql(T04) & "', " & _
		                "T05 = '" & EscapeSql(T05) & "', " & _
		                "T06 = '" & EscapeSql(T06) & "', " & _
		                "T07 = '" & EscapeSql(T07) & "', " & _
		                "T08 = '" & EscapeSql(T08) & "', " & _
		                "T09 = '" & EscapeSql(T09) & "', " & _
		                "T10 = '" & EscapeSql(T10) & "', " & _
		                "T11 = '" & EscapeSql(T11) & "', " & _
		                "T12 = '" & EscapeSql(T12) & "', " & _
		                "T13 = '" & EscapeSql(T13) & "', " & _
		                "T14 = '" & EscapeSql(T14) & "', " & _
		                "T15 = '" & EscapeSql(T15) & "', " & _
		                "T16 = '" & EscapeSql(T16) & "', " & _
		                "T17 = '" & EscapeSql(T17) & "', " & _
		                "T18 = '" & EscapeSql(T18) & "', " & _
		                "T19 = '" & EscapeSql(T19) & "', " & _
		                "T20 = '" & EscapeSql(T20) & "', " & _
		                "T21 = '" & EscapeSql(T21) & "', " & _
		                "T22 = '" & EscapeSql(T22) & "', " & _
		                "T23 = '" & EscapeSql(T23) & "', " & _
		                "T24 = '" & EscapeSql(T24) & "', " & _
		                "T25 = '" & EscapeSql(T25) & "', " & _
		                "T26 = '" & EscapeSql(T26) & "', " & _
		                "T27 = '" & EscapeSql(T27) & "', " & _
		                "T28 = '" & EscapeSql(T28) & "', " & _
		                "T29 = '" & EscapeSql(T29) & "', " & _
		                "T30 = '" & EscapeSql(T30) & "', " & _
		                "T31 = '" & EscapeSql(T31) & "', " & _
		                "T32 = '" & EscapeSql(T32) & "', " & _
		                "T33 = '" & EscapeSql(T33) & "', " & _
		                "T34 = '" & EscapeSql(T34) & "', " & _
		                "T35 = '" & EscapeSql(T35) & "', " & _
		                "T36 = '" & EscapeSql(T36) & "', " & _
		                "T37 = '" & EscapeSql(T37) & "', " & _
		                "T38 = '" & EscapeSql(T38) & "', " & _
		                "T39 = '" & EscapeSql(T39) & "', " & _
		                "T40 = '" & EscapeSql(T40) & "', " & _
		                "Nr = " & Nr & " WHERE " & _
		                "Bez = '" & EscapeSql(Bez) & "';"
		End If

		' Sends the statement and converts the result with Convert.ToBoolean: a numeric result of
		' zero becomes False and any other number becomes True. Callers should treat False as "no
		' row written", not as an exception, since errors from execution propagate.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(Abfrage, Datenbank))
	End Function

	''' <summary>
	''' Löschen eines tempurlaub Datensatzes aus der Tabelle
	''' </summary>
	Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
		' Deletes by Bez alone, so every row carrying that Bez is removed. The object's other
		' fields play no part in which row goes.
		Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tempurlaub WHERE " & _
			                     "Bez = '" & EscapeSql(Bez) & "'", Datenbank))
	End Function

	''' <summary>
	''' Turns a property value into text that can sit between single quotes in the statements built
	''' above. Every string value in Update and Delete passes through here.
	''' </summary>
	Private Shared Function EscapeSql(value As String) As String
		' Nothing becomes an empty string, so null properties are stored as '' instead of SQL
		' NULL, and Nothing and "" cannot be told apart after saving.
		If value Is Nothing Then Return String.Empty
		' MySqlHelper.EscapeString from the MySQL connector escapes characters such as quotes and
		' backslashes, so a value like O'Brien stays inside its quoted literal. It does not add
		' the surrounding quotes; the callers do that.
		Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
	End Function
	#End Region

End Class
