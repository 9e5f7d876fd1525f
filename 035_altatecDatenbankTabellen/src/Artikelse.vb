Imports altatec.Database
Imports altatec.Json
Imports altatec.Options
Imports System.Collections.ObjectModel

''' <summary>
''' Maps rows of the artikelse MySQL table onto a bindable entity that has one change-notifying
''' property per column, and loads, saves and deletes those rows with SQL built as strings.
''' Getartikelse runs a SELECT and copies each row into a new entity. It reads either every column
''' by position or a caller-chosen column list by name, and tags each result with the database it
''' was read from. Update checks whether a row with the current Nummer exists and then writes an
''' INSERT or an UPDATE, drawing a new Nummer from a counter first when a new entity still holds -1.
''' Delete removes the row that matches Nummer, and every text value passes through Maskiere before
''' it goes inside a single-quoted literal.
''' </summary>
Public Class artikelse
    Inherits altatec.MVVM.EntitieBase
#Region "Konstruktor"
    ''' <summary>
    ''' Leaves every field at its default, so Nummer stays -1, strings stay Nothing, numbers stay 0
    ''' and TStamp is the zero Date. A later Update with AnlegenWennNeu True therefore draws a fresh
    ''' Nummer before inserting.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Takes one argument per column, in the same order as the ordinals Getartikelse uses for
    ''' SELECT *. It assigns the backing fields directly, so no change notifications fire while the
    ''' object is built.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal se_id As Long, ByVal se_model As String, ByVal se_catid As String, ByVal se_price As String, ByVal se_status As Integer, ByVal se_manufacturer As Long, ByVal se_available As String, ByVal se_image As String, ByVal se_bimage As String, ByVal se_weight As String, ByVal se_url As String, ByVal se_bezl1 As String, ByVal se_beschl1 As String, ByVal se_bezl2 As String, ByVal se_beschl2 As String, ByVal se_bezl3 As String, ByVal se_beschl3 As String, ByVal se_bezl4 As String, ByVal se_beschl4 As String, ByVal se_bezl5 As String, ByVal se_beschl5 As String, ByVal se_bezl6 As String, ByVal se_beschl6 As String, ByVal se_bezl7 As String, ByVal se_beschl7 As String, ByVal se_bezl8 As String, ByVal se_beschl8 As String, ByVal se_stammvarjn As String, ByVal se_varno As Long, ByVal tstamp As Date)
        _Nummer = nummer
        _SE_ID = se_id
        _SE_Model = se_model
        _SE_CatID = se_catid
        _SE_Price = se_price
        _SE_Status = se_status
        _SE_Manufacturer = se_manufacturer
        _SE_Available = se_available
        _SE_Image = se_image
        _SE_BImage = se_bimage
        _SE_Weight = se_weight
        _SE_Url = se_url
        _SE_BezL1 = se_bezl1
        _SE_BeschL1 = se_beschl1
        _SE_BezL2 = se_bezl2
        _SE_BeschL2 = se_beschl2
        _SE_BezL3 = se_bezl3
        _SE_BeschL3 = se_beschl3
        _SE_BezL4 = se_bezl4
        _SE_BeschL4 = se_beschl4
        _SE_BezL5 = se_bezl5
        _SE_BeschL5 = se_beschl5
        _SE_BezL6 = se_bezl6
        _SE_BeschL6 = se_beschl6
        _SE_BezL7 = se_bezl7
        _SE_BeschL7 = se_beschl7
        _SE_BezL8 = se_bezl8
        _SE_BeschL8 = se_beschl8
        _SE_StammVarJN = se_stammvarjn
        _SE_VarNo = se_varno
        _TStamp = tstamp
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' -1 marks an entity that has no row number yet. Update replaces it from the counter only on
    ''' the insert path. Getartikelse overwrites it only when the Nummer column is selected and not
    ''' NULL.
    ''' </summary>
    Private _Nummer As Long = -1
    ''' <summary>
    ''' Nummer is the key for every statement here: the existsRecord lookup, the UPDATE's WHERE and
    ''' the DELETE's WHERE. Setting it on a loaded entity makes Update and Delete act on a different
    ''' row.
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

    ''' <summary>
    ''' Every property follows this pattern: the setter stores the value, then calls
    ''' NotifyPropertyChanged with the property's own name as a string. Renaming a property
    ''' therefore means renaming that string too.
    ''' </summary>
    Private _SE_ID As Long
    Public Property SE_ID As Long
        Get
            Return _SE_ID
        End Get
        Set(value As Long)
            _SE_ID = value
            NotifyPropertyChanged("SE_ID")
        End Set
    End Property

    ''' <summary>
    ''' Text columns such as this one are read with ToString and written back quoted after Maskiere.
    ''' This class applies no length or format rule to them.
    ''' </summary>
    Private _SE_Model As String
    Public Property SE_Model As String
        Get
            Return _SE_Model
        End Get
        Set(value As String)
            _SE_Model = value
            NotifyPropertyChanged("SE_Model")
        End Set
    End Property

    Private _SE_CatID As String
    Public Property SE_CatID As String
        Get
            Return _SE_CatID
        End Get
        Set(value As String)
            _SE_CatID = value
            NotifyPropertyChanged("SE_CatID")
        End Set
    End Property

    ''' <summary>
    ''' The price is kept as text. Reading uses ToString and writing puts the value in quotes, so
    ''' this class never parses or formats it as a number.
    ''' </summary>
    Private _SE_Price As String
    Public Property SE_Price As String
        Get
            Return _SE_Price
        End Get
        Set(value As String)
            _SE_Price = value
            NotifyPropertyChanged("SE_Price")
        End Set
    End Property

    ''' <summary>
    ''' SE_Status is Integer, while SE_ID, SE_Manufacturer and SE_VarNo are Long. The reader value
    ''' is converted with CType to the declared type, so a stored value outside Integer range cannot
    ''' be loaded into this property.
    ''' </summary>
    Private _SE_Status As Integer
    Public Property SE_Status As Integer
        Get
            Return _SE_Status
        End Get
        Set(value As Integer)
            _SE_Status = value
            NotifyPropertyChanged("SE_Status")
        End Set
    End Property

    ''' <summary>
    ''' Written into the SQL unquoted, like every Long and Integer property. Its decimal digits,
    ''' including a leading minus sign, go straight into the statement.
    ''' </summary>
    Private _SE_Manufacturer As Long
    Public Property SE_Manufacturer As Long
        Get
            Return _SE_Manufacturer
        End Get
        Set(value As Long)
            _SE_Manufacturer = value
            NotifyPropertyChanged("SE_Manufacturer")
        End Set
    End Property

    ''' <summary>
    ''' Kept as text although the name could suggest a flag. Whatever string the column holds is
    ''' copied, and Update writes back the same string.
    ''' </summary>
    Private _SE_Available As String
    Public Property SE_Available As String
        Get
            Return _SE_Available
        End Get
        Set(value As String)
            _SE_Available = value
            NotifyPropertyChanged("SE_Available")
        End Set
    End Property

    ''' <summary>
    ''' SE_Image and SE_BImage are both plain text columns, read and written the same way as the
    ''' other strings.
    ''' </summary>
    Private _SE_Image As String
    Public Property SE_Image As String
        Get
            Return _SE_Image
        End Get
        Set(value As String)
            _SE_Image = value
            NotifyPropertyChanged("SE_Image")
        End Set
    End Property

    Private _SE_BImage As String
    Public Property SE_BImage As String
        Get
            Return _SE_BImage
        End Get
        Set(value As String)
            _SE_BImage = value
            NotifyPropertyChanged("SE_BImage")
        End Set
    End Property

    Private _SE_Weight As String
    Public Property SE_Weight As String
        Get
            Return _SE_Weight
        End Get
        Set(value As String)
            _SE_Weight = value
            NotifyPropertyChanged("SE_Weight")
        End Set
    End Property

    ''' <summary>
    ''' Stored and written as text. It passes through Maskiere like every other string, so quotes
    ''' and backslashes inside it are escaped before it enters the SQL.
    ''' </summary>
    Private _SE_Url As String
    Public Property SE_Url As String
        Get
            Return _SE_Url
        End Get
        Set(value As String)
            _SE_Url = value
            NotifyPropertyChanged("SE_Url")
        End Set
    End Property

    ''' <summary>
    ''' The eight pairs SE_BezL1/SE_BeschL1 through SE_BezL8/SE_BeschL8 are handled the same way
    ''' everywhere. They are read as text and written quoted after Maskiere, so adding a ninth pair
    ''' means touching the constructor, both read branches, the INSERT list and the UPDATE list.
    ''' </summary>
    Private _SE_BezL1 As String
    Public Property SE_BezL1 As String
        Get
            Return _SE_BezL1
        End Get
        Set(value As String)
            _SE_BezL1 = value
            NotifyPropertyChanged("SE_BezL1")
        End Set
    End Property

    Private _SE_BeschL1 As String
    Public Property SE_BeschL1 As String
        Get
            Return _SE_BeschL1
        End Get
        Set(value As String)
            _SE_BeschL1 = value
            NotifyPropertyChanged("SE_BeschL1")
        End Set
    End Property

    Private _SE_BezL2 As String
    Public Property SE_BezL2 As String
        Get
            Return _SE_BezL2
        End Get
        Set(value As String)
            _SE_BezL2 = value
            NotifyPropertyChanged("SE_BezL2")
        End Set
    End Property

    Private _SE_BeschL2 As String
    Public Property SE_BeschL2 As String
        Get
            Return _SE_BeschL2
        End Get
        Set(value As String)
            _SE_BeschL2 = value
            NotifyPropertyChanged("SE_BeschL2")
        End Set
    End Property

    Private _SE_BezL3 As String
    Public Property SE_BezL3 As String
        Get
            Return _SE_BezL3
        End Get
        Set(value As String)
            _SE_BezL3 = value
            NotifyPropertyChanged("SE_BezL3")
        End Set
    End Property

    Private _SE_BeschL3 As String
    Public Property SE_BeschL3 As String
        Get
            Return _SE_BeschL3
        End Get
        Set(value As String)
            _SE_BeschL3 = value
            NotifyPropertyChanged("SE_BeschL3")
        End Set
    End Property

    Private _SE_BezL4 As String
    Public Property SE_BezL4 As String
        Get
            Return _SE_BezL4
        End Get
        Set(value As String)
            _SE_BezL4 = value
            NotifyPropertyChanged("SE_BezL4")
        End Set
    End Property

    Private _SE_BeschL4 As String
    Public Property SE_BeschL4 As String
        Get
            Return _SE_BeschL4
        End Get
        Set(value As String)
            _SE_BeschL4 = value
            NotifyPropertyChanged("SE_BeschL4")
        End Set
    End Property

    Private _SE_BezL5 As String
    Public Property SE_BezL5 As String
        Get
            Return _SE_BezL5
        End Get
        Set(value As String)
            _SE_BezL5 = value
            NotifyPropertyChanged("SE_BezL5")
        End Set
    End Property

    Private _SE_BeschL5 As String
    Public Property SE_BeschL5 As String
        Get
            Return _SE_BeschL5
        End Get
        Set(value As String)
            _SE_BeschL5 = value
            NotifyPropertyChanged("SE_BeschL5")
        End Set
    End Property

    Private _SE_BezL6 As String
    Public Property SE_BezL6 As String
        Get
            Return _SE_BezL6
        End Get
        Set(value As String)
            _SE_BezL6 = value
            NotifyPropertyChanged("SE_BezL6")
        End Set
    End Property

    Private _SE_BeschL6 As String
    Public Property SE_BeschL6 As String
        Get
            Return _SE_BeschL6
        End Get
        Set(value As String)
            _SE_BeschL6 = value
            NotifyPropertyChanged("SE_BeschL6")
        End Set
    End Property

    Private _SE_BezL7 As String
    Public Property SE_BezL7 As String
        Get
            Return _SE_BezL7
        End Get
        Set(value As String)
            _SE_BezL7 = value
            NotifyPropertyChanged("SE_BezL7")
        End Set
    End Property

    Private _SE_BeschL7 As String
    Public Property SE_BeschL7 As String
        Get
            Return _SE_BeschL7
        End Get
        Set(value As String)
            _SE_BeschL7 = value
            NotifyPropertyChanged("SE_BeschL7")
        End Set
    End Property

    Private _SE_BezL8 As String
    Public Property SE_BezL8 As String
        Get
            Return _SE_BezL8
        End Get
        Set(value As String)
            _SE_BezL8 = value
            NotifyPropertyChanged("SE_BezL8")
        End Set
    End Property

    Private _SE_BeschL8 As String
    Public Property SE_BeschL8 As String
        Get
            Return _SE_BeschL8
        End Get
        Set(value As String)
            _SE_BeschL8 = value
            NotifyPropertyChanged("SE_BeschL8")
        End Set
    End Property

    ''' <summary>
    ''' Free text. This class enforces no allowed values here.
    ''' </summary>
    Private _SE_StammVarJN As String
    Public Property SE_StammVarJN As String
        Get
            Return _SE_StammVarJN
        End Get
        Set(value As String)
            _SE_StammVarJN = value
            NotifyPropertyChanged("SE_StammVarJN")
        End Set
    End Property

    ''' <summary>
    ''' Read with CType to Long and written unquoted, like SE_ID and SE_Manufacturer.
    ''' </summary>
    Private _SE_VarNo As Long
    Public Property SE_VarNo As Long
        Get
            Return _SE_VarNo
        End Get
        Set(value As Long)
            _SE_VarNo = value
            NotifyPropertyChanged("SE_VarNo")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is filled when rows are read, but it is in neither the INSERT nor the UPDATE column
    ''' list. A value set here never reaches the database through Update.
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

#End Region

#Region "Methoden"
    ''' <summary>
    ''' sFelder is either exactly "*" or a comma-separated column list, optionally prefixed with
    ''' "artikelse.". WhereBediengung is raw SQL placed after WHERE, or String.Empty for no filter.
    ''' It returns a new collection, empty when no row matches, and does not modify the instance it
    ''' is called on.
    ''' </summary>
    Public Function Getartikelse(ByVal sFelder As String, ByVal WhereBediengung As String, ByVal Datenbank As Database.Database) As ObservableCollection(Of artikelse)

        ' Built fresh on each call, so repeated loads never share entities.
        Dim tabelle As New ObservableCollection(Of artikelse)

        altatecClient.Init(Nothing)

        Dim Sql As String = String.Empty

        ' Upper-casing first makes the prefix removal case-insensitive and normalises names for
        ' the Select Case below. For example, "artikelse.Nummer, SE_Model" becomes {"NUMMER", "
        ' SE_MODEL"}, and Trim later removes the leading space. The SQL itself still uses sFelder
        ' unchanged.
        Dim sFelderListe() As String = Split(sFelder.ToUpper.Replace("ARTIKELSE.", ""), ",")

        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then
                Sql = "SELECT * FROM artikelse;"
            Else
                Sql = String.Format("SELECT * FROM artikelse WHERE {0}; ", WhereBediengung)
            End If
        Else
            If WhereBediengung = String.Empty Then
                Sql = String.Format("SELECT {0} FROM artikelse;", sFelder)
            Else
                Sql = String.Format("SELECT {0} FROM artikelse WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

        ' This is the statement passed to the container. WhereBediengung is inserted verbatim.
        ' Because VB's = treats Nothing as equal to String.Empty, passing Nothing also gives the
        ' unfiltered form. Example: sFelder "SE_ID" with "SE_Status = 1" gives "SELECT SE_ID FROM
        ' artikelse WHERE SE_Status = 1; ".
        If WhereBediengung = String.Empty Then
            Sql = String.Format("SELECT {0} FROM artikelse;", sFelder)
        Else
            Sql = String.Format("SELECT {0} FROM artikelse WHERE {1}; ", sFelder, WhereBediengung)
        End If

        ' The Using block disposes the container when the loop ends or an exception escapes. All
        ' values must therefore be copied into entities inside this block.
        Using conn As Database.DisposableContainer = altatec.Database.MySql.GetContainer(Sql, Datenbank)
            ' When the result has no rows, the loop is skipped and the empty collection is
            ' returned.
            If conn.Reader.HasRows Then
                While conn.Reader.Read
                    ' Starts from the parameterless constructor, so any column that is NULL or not
                    ' selected keeps its default: Nummer -1, strings Nothing, numbers 0, TStamp
                    ' the zero Date.
                    Dim eintrittDto As New artikelse

                    ' Only the exact string "*" takes this branch. For example, "artikelse.*"
                    ' becomes "*" in sFelderListe but goes down the list branch, where no Case
                    ' matches, so every entity stays at its defaults.
                    If sFelder = "*" Then
                        ' The NULL checks use fixed ordinals 0 to 30, while the values are read by
                        ' column name. This branch depends on the table's physical column order
                        ' matching this list: if a column is inserted or moved, index and name
                        ' refer to different columns.
                        If Not conn.Reader.IsDBNull(0) Then
                            ' CType converts the provider's value to Long. A value that cannot be
                            ' converted throws InvalidCastException and aborts the whole load, not
                            ' just this row.
                            eintrittDto.Nummer = CType(conn.Reader("Nummer"), Long)
                        End If
                        If Not conn.Reader.IsDBNull(1) Then
                            eintrittDto.SE_ID = CType(conn.Reader("SE_ID"), Long)
                        End If
                        If Not conn.Reader.IsDBNull(2) Then
                            eintrittDto.SE_Model = conn.Reader("SE_Model").ToString
                        End If
                        If Not conn.Reader.IsDBNull(3) Then
                            eintrittDto.SE_CatID = conn.Reader("SE_CatID").ToString
                        End If
                        If Not conn.Reader.IsDBNull(4) Then
                            eintrittDto.SE_Price = conn.Reader("SE_Price").ToString
                        End If
                        If Not conn.Reader.IsDBNull(5) Then
                            ' Converted to Integer, matching the property type rather than
                            ' whatever numeric type the provider returns.
                            eintrittDto.SE_Status = CType(conn.Reader("SE_Status"), Integer)
                        End If
                        If Not conn.Reader.IsDBNull(6) Then
                            eintrittDto.SE_Manufacturer = CType(conn.Reader("SE_Manufacturer"), Long)
                        End If
                        If Not conn.Reader.IsDBNull(7) Then
                            eintrittDto.SE_Available = conn.Reader("SE_Available").ToString
                        End If
                        If Not conn.Reader.IsDBNull(8) Then
                            eintrittDto.SE_Image = conn.Reader("SE_Image").ToString
                        End If
                        If Not conn.Reader.IsDBNull(9) Then
                            eintrittDto.SE_BImage = conn.Reader("SE_BImage").ToString
                        End If
                        If Not conn.Reader.IsDBNull(10) Then
                            eintrittDto.SE_Weight = conn.Reader("SE_Weight").ToString
                        End If
                        If Not conn.Reader.IsDBNull(11) Then
                            eintrittDto.SE_Url = conn.Reader("SE_Url").ToString
                        End If
                        If Not conn.Reader.IsDBNull(12) Then
                            eintrittDto.SE_BezL1 = conn.Reader("SE_BezL1").ToString
                        End If
                        If Not conn.Reader.IsDBNull(13) Then
                            eintrittDto.SE_BeschL1 = conn.Reader("SE_BeschL1").ToString
                        End If
                        If Not conn.Reader.IsDBNull(14) Then
                            eintrittDto.SE_BezL2 = conn.Reader("SE_BezL2").ToString
                        End If
                        If Not conn.Reader.IsDBNull(15) Then
                            eintrittDto.SE_BeschL2 = conn.Reader("SE_BeschL2").ToString
                        End If
                        If Not conn.Reader.IsDBNull(16) Then
                            eintrittDto.SE_BezL3 = conn.Reader("SE_BezL3").ToString
                        End If
                        If Not conn.Reader.IsDBNull(17) Then
                            eintrittDto.SE_BeschL3 = conn.Reader("SE_BeschL3").ToString
                        End If
                        If Not conn.Reader.IsDBNull(18) Then
                            eintrittDto.SE_BezL4 = conn.Reader("SE_BezL4").ToString
                        End If
                        If Not conn.Reader.IsDBNull(19) Then
                            eintrittDto.SE_BeschL4 = conn.Reader("SE_BeschL4").ToString
                        End If
                        If Not conn.Reader.IsDBNull(20) Then
                            eintrittDto.SE_BezL5 = conn.Reader("SE_BezL5").ToString
                        End If
                        If Not conn.Reader.IsDBNull(21) Then
                            eintrittDto.SE_BeschL5 = conn.Reader("SE_BeschL5").ToString
                        End If
                        If Not conn.Reader.IsDBNull(22) Then
                            eintrittDto.SE_BezL6 = conn.Reader("SE_BezL6").ToString
                        End If
                        If Not conn.Reader.IsDBNull(23) Then
                            eintrittDto.SE_BeschL6 = conn.Reader("SE_BeschL6").ToString
                        End If
                        If Not conn.Reader.IsDBNull(24) Then
                            eintrittDto.SE_BezL7 = conn.Reader("SE_BezL7").ToString
                        End If
                        If Not conn.Reader.IsDBNull(25) Then
                            eintrittDto.SE_BeschL7 = conn.Reader("SE_BeschL7").ToString
                        End If
                        If Not conn.Reader.IsDBNull(26) Then
                            eintrittDto.SE_BezL8 = conn.Reader("SE_BezL8").ToString
                        End If
                        If Not conn.Reader.IsDBNull(27) Then
                            eintrittDto.SE_BeschL8 = conn.Reader("SE_BeschL8").ToString
                        End If
                        If Not conn.Reader.IsDBNull(28) Then
                            eintrittDto.SE_StammVarJN = conn.Reader("SE_StammVarJN").ToString
                        End If
                        If Not conn.Reader.IsDBNull(29) Then
                            eintrittDto.SE_VarNo = CType(conn.Reader("SE_VarNo"), Long)
                        End If
                        If Not conn.Reader.IsDBNull(30) Then
                            ' GetDateTime reads the column as a typed date. A stored value the
                            ' provider cannot return as a DateTime throws here.
                            eintrittDto.TStamp = conn.Reader.GetDateTime("TStamp")
                        End If
                    Else
                        ' The list branch looks up each requested name with GetOrdinal, so the
                        ' order of names in sFelder does not matter. A name that matches no Case,
                        ' such as "SE_MODEL AS M" after upper-casing, is silently skipped and its
                        ' property keeps its default.
                        Dim s As String
                        For Each s In sFelderListe
                            Select Case s.Trim
                                ' GetOrdinal is given the fixed column spelling, not s, so the
                                ' casing the caller used in sFelder does not affect the lookup.
                                ' The lookup is repeated for every row and every column.
                                Case "NUMMER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("Nummer")) Then
                                        eintrittDto.Nummer = CType(conn.Reader("Nummer"), Long)
                                    End If
                                ' Same pattern as NUMMER: a NULL check through the column's
                                ' ordinal, then CType to the property type.
                                Case "SE_ID" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_ID")) Then
                                        eintrittDto.SE_ID = CType(conn.Reader("SE_ID"), Long)
                                    End If
                                Case "SE_MODEL" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Model")) Then
                                        eintrittDto.SE_Model = conn.Reader("SE_Model").ToString
                                    End If
                                Case "SE_CATID" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_CatID")) Then
                                        eintrittDto.SE_CatID = conn.Reader("SE_CatID").ToString
                                    End If
                                Case "SE_PRICE" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Price")) Then
                                        eintrittDto.SE_Price = conn.Reader("SE_Price").ToString
                                    End If
                                Case "SE_STATUS" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Status")) Then
                                        eintrittDto.SE_Status = CType(conn.Reader("SE_Status"), Integer)
                                    End If
                                Case "SE_MANUFACTURER" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Manufacturer")) Then
                                        eintrittDto.SE_Manufacturer = CType(conn.Reader("SE_Manufacturer"), Long)
                                    End If
                                Case "SE_AVAILABLE" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Available")) Then
                                        eintrittDto.SE_Available = conn.Reader("SE_Available").ToString
                                    End If
                                Case "SE_IMAGE" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Image")) Then
                                        eintrittDto.SE_Image = conn.Reader("SE_Image").ToString
                                    End If
                                Case "SE_BIMAGE" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BImage")) Then
                                        eintrittDto.SE_BImage = conn.Reader("SE_BImage").ToString
                                    End If
                                Case "SE_WEIGHT" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Weight")) Then
                                        eintrittDto.SE_Weight = conn.Reader("SE_Weight").ToString
                                    End If
                                Case "SE_URL" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_Url")) Then
                                        eintrittDto.SE_Url = conn.Reader("SE_Url").ToString
                                    End If
                                Case "SE_BEZL1" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL1")) Then
                                        eintrittDto.SE_BezL1 = conn.Reader("SE_BezL1").ToString
                                    End If
                                Case "SE_BESCHL1" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL1")) Then
                                        eintrittDto.SE_BeschL1 = conn.Reader("SE_BeschL1").ToString
                                    End If
                                Case "SE_BEZL2" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL2")) Then
                                        eintrittDto.SE_BezL2 = conn.Reader("SE_BezL2").ToString
                                    End If
                                Case "SE_BESCHL2" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL2")) Then
                                        eintrittDto.SE_BeschL2 = conn.Reader("SE_BeschL2").ToString
                                    End If
                                Case "SE_BEZL3" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL3")) Then
                                        eintrittDto.SE_BezL3 = conn.Reader("SE_BezL3").ToString
                                    End If
                                Case "SE_BESCHL3" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL3")) Then
                                        eintrittDto.SE_BeschL3 = conn.Reader("SE_BeschL3").ToString
                                    End If
                                Case "SE_BEZL4" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL4")) Then
                                        eintrittDto.SE_BezL4 = conn.Reader("SE_BezL4").ToString
                                    End If
                                Case "SE_BESCHL4" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL4")) Then
                                        eintrittDto.SE_BeschL4 = conn.Reader("SE_BeschL4").ToString
                                    End If
                                Case "SE_BEZL5" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL5")) Then
                                        eintrittDto.SE_BezL5 = conn.Reader("SE_BezL5").ToString
                                    End If
                                Case "SE_BESCHL5" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL5")) Then
                                        eintrittDto.SE_BeschL5 = conn.Reader("SE_BeschL5").ToString
                                    End If
                                Case "SE_BEZL6" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL6")) Then
                                        eintrittDto.SE_BezL6 = conn.Reader("SE_BezL6").ToString
                                    End If
                                Case "SE_BESCHL6" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL6")) Then
                                        eintrittDto.SE_BeschL6 = conn.Reader("SE_BeschL6").ToString
                                    End If
                                Case "SE_BEZL7" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL7")) Then
                                        eintrittDto.SE_BezL7 = conn.Reader("SE_BezL7").ToString
                                    End If
                                Case "SE_BESCHL7" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL7")) Then
                                        eintrittDto.SE_BeschL7 = conn.Reader("SE_BeschL7").ToString
                                    End If
                                Case "SE_BEZL8" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BezL8")) Then
                                        eintrittDto.SE_BezL8 = conn.Reader("SE_BezL8").ToString
                                    End If
                                Case "SE_BESCHL8" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_BeschL8")) Then
                                        eintrittDto.SE_BeschL8 = conn.Reader("SE_BeschL8").ToString
                                    End If
                                Case "SE_STAMMVARJN" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_StammVarJN")) Then
                                        eintrittDto.SE_StammVarJN = conn.Reader("SE_StammVarJN").ToString
                                    End If
                                ' Long conversion, matching the SELECT * branch.
                                Case "SE_VARNO" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("SE_VarNo")) Then
                                        eintrittDto.SE_VarNo = CType(conn.Reader("SE_VarNo"), Long)
                                    End If
                                ' TStamp uses the same typed read as in the SELECT * branch.
                                Case "TSTAMP" : If Not conn.Reader.IsDBNull(conn.Reader.GetOrdinal("TStamp")) Then
                                        eintrittDto.TStamp = conn.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Tags each entity with the Database it was loaded through, via the Database
                    ' member of the base class. This runs for both branches, after the column
                    ' copies and before the entity is added.
                    eintrittDto.Database = Datenbank ' <---------- Hier wichtig    
                    ' Entities are added in the order the reader returns rows. No ORDER BY is
                    ' added here, so the caller's WhereBediengung determines any ordering.
                    tabelle.Add(eintrittDto)
                End While
            End If
        End Using
        ' Returned after the Using block ends, so the entities no longer depend on the reader.
        Return tabelle
    End Function
    ''' <summary>
    ''' Nothing is returned unchanged, and VB's &amp; turns it into an empty string. A NULL text
    ''' column loaded as Nothing is therefore saved back as '' rather than NULL. Other values go
    ''' through MySqlHelper.EscapeString, which escapes quotes and backslashes so the value stays
    ''' inside its single-quoted literal.
    ''' </summary>
    Private Shared Function Maskiere(ByVal wert As String) As String
        If wert Is Nothing Then
            Return wert
        End If
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function
    ''' <summary>
    ''' AnlegenWennNeu controls whether a missing row may be inserted. The result is
    ''' ExecuteNonQuery's return passed through Convert.ToBoolean, which for a numeric value gives
    ''' True for anything non-zero and False for 0.
    ''' </summary>
    Public Function Update(ByVal AnlegenWennNeu As Boolean, ByVal Datenbank As Database.Database) As Boolean
        ' den passenden Datensatz aus der Datenbank holen 
        Dim existiert As Boolean = altatec.Database.MySql.existsRecord("artikelse", "Nummer", Me.Nummer, Datenbank)
        ' Holds either the INSERT or the UPDATE text. Exactly one of the two branches below fills
        ' it.
        Dim SQL As String = String.Empty
        ' And evaluates both operands, which is harmless here because both are plain Booleans.
        ' Cases: row exists gives UPDATE; row missing and creation allowed gives INSERT; row
        ' missing and creation not allowed also reaches the UPDATE branch, whose WHERE Nummer then
        ' matches no existing row.
        If (Not existiert) And AnlegenWennNeu Then
            ' Only the insert path assigns a number. For example, a new entity with Nummer -1, no
            ' matching row and AnlegenWennNeu True gets ZählerID("artikelse") as its Nummer before
            ' the INSERT is built. If Datenbank is Nothing, a new Database instance is used only
            ' for this counter call.
            If (Me.Nummer = -1) Then
                Me.Nummer = If(Datenbank, New Database.Database).ZählerID("artikelse")
            End If
            ' exisitiert nicht, aber Anlegen erlaubt 
            SQL = "INSERT INTO artikelse" &
            "(Nummer, SE_ID, SE_Model, SE_CatID, SE_Price, SE_Status, SE_Manufacturer, SE_Available, SE_Image, SE_BImage, SE_Weight, SE_Url, SE_BezL1, SE_BeschL1, SE_BezL2, SE_BeschL2, SE_BezL3, SE_BeschL3, SE_BezL4, SE_BeschL4, SE_BezL5, SE_BeschL5, SE_BezL6, SE_BeschL6, SE_BezL7, SE_BeschL7, SE_BezL8, SE_BeschL8, SE_StammVarJN, SE_VarNo) VALUES (" &
            Nummer & ", " &
            SE_ID & ", '" &
            Maskiere(SE_Model) & "', '" &
            Maskiere(SE_CatID) & "', '" &
            Maskiere(SE_Price) & "', " &
            SE_Status & ", " &
            SE_Manufacturer & ", '" &
            Maskiere(SE_Available) & "', '" &
            Maskiere(SE_Image) & "', '" &
            Maskiere(SE_BImage) & "', '" &
            Maskiere(SE_Weight) & "', '" &
            Maskiere(SE_Url) & "', '" &
            Maskiere(SE_BezL1) & "', '" &
            Maskiere(SE_BeschL1) & "', '" &
            Maskiere(SE_BezL2) & "', '" &
            Maskiere(SE_BeschL2) & "', '" &
            Maskiere(SE_BezL3) & "', '" &
            Maskiere(SE_BeschL3) & "', '" &
            Maskiere(SE_BezL4) & "', '" &
            Maskiere(SE_BeschL4) & "', '" &
            Maskiere(SE_BezL5) & "', '" &
            Maskiere(SE_BeschL5) & "', '" &
            Maskiere(SE_BezL6) & "', '" &
            Maskiere(SE_BeschL6) & "', '" &
            Maskiere(SE_BezL7) & "', '" &
            Maskiere(SE_BeschL7) & "', '" &
            Maskiere(SE_BezL8) & "', '" &
            Maskiere(SE_BeschL8) & "', '" &
            Maskiere(SE_StammVarJN) & "', " &
            SE_VarNo & ");"
        Else
            ' The UPDATE writes every column except TStamp, sets Nummer to its own value and
            ' matches on Nummer. Numbers are concatenated unquoted and text is quoted after
            ' Maskiere. For example, SE_Model O'Neil keeps its quote escaped inside '...'.
            SQL = "UPDATE artikelse SET " &
            "Nummer = " & Nummer & ", " &
            "SE_ID = " & SE_ID & ", " &
            "SE_Model = '" & Maskiere(SE_Model) & "', " &
            "SE_CatID = '" & Maskiere(SE_CatID) & "', " &
            "SE_Price = '" & Maskiere(SE_Price) & "', " &
            "SE_Status = " & SE_Status & ", " &
            "SE_Manufacturer = " & SE_Manufacturer & ", " &
            "SE_Available = '" & Maskiere(SE_Available) & "', " &
            "SE_Image = '" & Maskiere(SE_Image) & "', " &
            "SE_BImage = '" & Maskiere(SE_BImage) & "', " &
            "SE_Weight = '" & Maskiere(SE_Weight) & "', " &
            "SE_Url = '" & Maskiere(SE_Url) & "', " &
            "SE_BezL1 = '" & Maskiere(SE_BezL1) & "', " &
            "SE_BeschL1 = '" & Maskiere(SE_BeschL1) & "', " &
            "SE_BezL2 = '" & Maskiere(SE_BezL2) & "', " &
            "SE_BeschL2 = '" & Maskiere(SE_BeschL2) & "', " &
            "SE_BezL3 = '" & Maskiere(SE_BezL3) & "', " &
            "SE_BeschL3 = '" & Maskiere(SE_BeschL3) & "', " &
            "SE_BezL4 = '" & Maskiere(SE_BezL4) & "', " &
            "SE_BeschL4 = '" & Maskiere(SE_BeschL4) & "', " &
            "SE_BezL5 = '" & Maskiere(SE_BezL5) & "', " &
            "SE_BeschL5 = '" & Maskiere(SE_BeschL5) & "', " &
            "SE_BezL6 = '" & Maskiere(SE_BezL6) & "', " &
            "SE_BeschL6 = '" & Maskiere(SE_BeschL6) & "', " &
            "SE_BezL7 = '" & Maskiere(SE_BezL7) & "', " &
            "SE_BeschL7 = '" & Maskiere(SE_BeschL7) & "', " &
            "SE_BezL8 = '" & Maskiere(SE_BezL8) & "', " &
            "SE_BeschL8 = '" & Maskiere(SE_BeschL8) & "', " &
            "SE_StammVarJN = '" & Maskiere(SE_StammVarJN) & "', " &
            "SE_VarNo = " & SE_VarNo & " " &
            "WHERE Nummer = " & Nummer & ";"
        End If
        ' auf Datenbank ausführen
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(SQL, Datenbank))
    End Function
    ''' <summary>
    ''' Deletes by Nummer and returns the same Boolean conversion as Update. An entity still holding
    ''' -1 sends "DELETE FROM artikelse WHERE Nummer = -1". The in-memory object is left unchanged,
    ''' including its Nummer.
    ''' </summary>
    Public Function Delete(ByVal Datenbank As Database.Database) As Boolean
        ' Diesen aus der Db löschen
        Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM artikelse WHERE Nummer = " & Nummer, Datenbank))
    End Function

#End Region

End Class
