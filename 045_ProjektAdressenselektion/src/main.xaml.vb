' Declares a WPF window whose constructor loads its XAML-defined layout, and which holds
' per-window state: many string fields that start empty, one string taken from a shared value when
' the window is built, and five empty string lists.
Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' The string fields all start as empty strings rather than Nothing, so joining or comparing
    ''' them works before anything is assigned.
    ''' </summary>
    Dim Zusatz As String = ""
    Dim sSQLString As String = ""
    ''' <summary>
    ''' Field initializers run as each window is constructed, before the constructor body, so this
    ''' keeps a string snapshot of the shared value at that moment, and later changes to that value
    ''' do not update it.
    ''' </summary>
    Dim SStufe As String = CStr(brinoFen.altatecClass.gSicherheitsStufe)
    Dim sSQLgesamt As String = ""
    Dim sqlcode As String = ""
    Dim ExpressionPart1 As String = ""
    Dim ExpressionPart2 As String = ""
    Dim ExpressionPart3 As String = ""
    Dim ExpressionPart4 As String = ""
    Dim ExpressionPart5 As String = ""
    Dim ExpressionPart6 As String = ""
    Dim ExpressionPart7 As String = ""
    Dim ExpressionPart8 As String = ""
    Dim ExpressionPart9 As String = ""
    Dim ExpressionPart10 As String = ""
    Dim AddressField2 As String = ""
    Dim AddressField3 As String = ""
    Dim Artikel As String = ""
    Dim code As String = ""
    Dim Bindeworte1 As String = ""
    Dim Bindeworte2 As String = ""
    Dim Bindeworte3 As String = ""
    Dim Bindeworte4 As String = ""
    Dim Bindeworte5 As String = ""
    Dim Bindeworte6 As String = ""
    Dim Bindeworte7 As String = ""
    Dim Bindeworte8 As String = ""
    Dim Bindeworte9 As String = ""
    Dim Symbol As String = ""
    Dim Symbol2 As String = ""
    Dim Symbol3 As String = ""
    Dim Symbol4 As String = ""
    Dim Symbol5 As String = ""
    Dim Symbol6 As String = ""
    Dim Symbol7 As String = ""
    Dim Symbol8 As String = ""
    Dim Symbol9 As String = ""
    Dim Symbol10 As String = ""
    Dim squery As String = ""
    Dim squery1 As String = ""
    Dim squery2 As String = ""
    Dim squery3 As String = ""
    Dim squery4 As String = ""
    Dim squery5 As String = ""
    Dim squery6 As String = ""
    Dim squery7 As String = ""
    Dim squery8 As String = ""
    Dim squery9 As String = ""
    Dim squery10 As String = ""
    Dim SortRichtung1 As String = ""
    Dim SortRichtung2 As String = ""
    Dim SortRichtung3 As String = ""
    Dim OrderClause1 As String = ""
    Dim OrderClause2 As String = ""
    Dim OrderClause3 As String = ""
    Dim OrderClause4 As String = ""
    Dim OrderClause5 As String = ""
    Dim OrderClause6 As String = ""
    Dim OrderClause7 As String = ""
    Dim OrderClause8 As String = ""
    Dim OrderClause9 As String = ""
    Dim OrderClause10 As String = ""
    Dim ABC As String = ""
    Dim Adressart As String = ""
    Dim Adressgruppe As String = ""
    Dim Attraktivitätsfaktor As String = ""
    Dim Brachne As String = ""
    Dim Firmengroesse As String = ""
    Dim Kontakt As String = ""
    Dim Vertreter As String = ""
    ''' <summary>
    ''' Each window gets its own lists, which start with zero items rather than Nothing, so code can
    ''' add to them without a null check.
    ''' </summary>
    Dim Bindungslist As New List(Of String)
    Dim Adressenlist As New List(Of String)
    Dim Sortlist As New List(Of String)
    Dim vorzeichenlist As New List(Of String)
    Dim Richtugslist As New List(Of String)
    Dim GibSQLString As String = ""
    Dim gedrückt As String = ""

    ''' <summary>
    ''' InitializeComponent loads the window's XAML and connects its named elements, so those
    ''' elements must not be used before this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
