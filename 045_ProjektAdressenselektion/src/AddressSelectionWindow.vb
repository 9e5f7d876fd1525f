Imports System.Data.SqlClient


Imports System.Windows
Imports System.Windows.Controls
Imports System.Timers
Imports System.Collections.ObjectModel

Imports Telerik.Windows.Controls

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

#Region "Variablen"
  
    ''' <summary>
    ''' Shared fields belong to the class, not to one window. A value set in one window stays
    ''' visible to every other instance and after that window closes. These start as "" so string
    ''' operations on them never meet Nothing.
    ''' </summary>
    Public Shared Comboeintrag1 As String = ""
    Public Shared Comboeintrag2 As String = ""
    Public Shared Comboeintrag3 As String = ""
    Public Shared Comboeintrag4 As String = ""
    Public Shared Comboeintrag5 As String = ""
    Public Shared Comboeintrag6 As String = ""
    Public Shared Comboeintrag7 As String = ""
    Public Shared Comboeintrag8 As String = ""
    Public Shared Comboeintrag9 As String = ""
    Public Shared Comboeintrag10 As String = ""

    Public Shared DDabfrage As String = ""

    Public Shared Wert As String = ""

    Public Shared sSQLvonMain As String = ""
    Public Shared Reihenfolge As String = ""
    Public Shared Umkreis As String = ""
    ''' <summary>
    ''' A single collection is created once for the class and shared by all windows, so its items
    ''' persist between openings. Being an ObservableCollection, it raises CollectionChanged, and
    ''' bound controls refresh on Add or Remove.
    ''' </summary>
    Public Shared sListBeschreibung As New ObservableCollection(Of BeschreibungClass)
    ''' <summary>
    ''' Unlike the other shared strings, UeRow has no initializer and is Nothing until it is
    ''' assigned.
    ''' </summary>
    Public Shared UeRow As String

    Private kontrolle As String
#End Region

#Region "Steuerelemente"
    ''' <summary>
    ''' WithEvents lets methods declared with Handles attach to these controls. Assigning a new
    ''' instance to a field moves those handlers to the new object.
    ''' </summary>
    ' These controls are declared by Adressenselektion.xaml (x:Name); this older copy stays out of the build.
#If False Then
    Friend WithEvents MainWindow As AddressSelectionWindow
    Friend WithEvents group1 As Telerik.Windows.Controls.GroupBox
    Friend WithEvents Criterion9Value As ComboBox
    Friend WithEvents Criterion9Combo3 As ComboBox
    Friend WithEvents Criterion10Value As ComboBox
    Friend WithEvents Criterion10Combo3 As ComboBox
    Friend WithEvents group2 As Telerik.Windows.Controls.GroupBox
    Friend WithEvents group3 As Telerik.Windows.Controls.GroupBox
    Friend WithEvents group4 As Telerik.Windows.Controls.GroupBox
    Friend WithEvents lbSelektliste As System.Windows.Controls.Label
    Friend WithEvents cmdDöffnen As brinoFen.GardeBex.LantelixCommandButtonWithIcon
#End If
#End Region

End Class
