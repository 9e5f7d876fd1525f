' Holds lazily loaded settings for the main mail window, reading them from the registry through
' altatecClass.getREG and writing them back with WriteReg, so each value is read only on first
' access. The email collection and the selected folder are exposed as properties, and a new folder
' is passed on to listEmails before PropertyChanged is raised. The helper members show or hide the
' busy popup, check for a running companion process and count selected emails. Each one catches
' its own exceptions, logs them with WriteErrLog and falls back to a default result instead of
' rethrowing.
Imports System.Data.SqlClient
Imports brinoFen.GardeBex
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Security.Cryptography.X509Certificates
Imports brinoFen
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Windows.Media.Animation
Imports System.Security.Cryptography
Imports Telerik.Windows
Imports Telerik.Windows.Data
Imports EmailSenden.NET

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged
    Implements IMainWindow


#Region "Eigenschaften"

    ''' <summary>
    ''' Nothing means the registry has not been read yet; the first Get fills it, and later reads
    ''' return the cached value.
    ''' </summary>
    Private Shared _maxEmailCount As Integer? = Nothing
    Public Shared Property MaxEmailCount As Integer?
        Get
            If _maxEmailCount Is Nothing Then
                ' The registry default is "500", and V starts at 500, so a missing or non-numeric
                ' entry such as "abc" yields 500, while "1200" yields 1200.
                Dim h = altatecClass.getREG("comcenterMaxEmails", CStr(500))
                Dim V As Integer = 500
                If IsNumeric(h) Then
                    ' If IsNumeric accepts a string that Integer.TryParse rejects, such as "12.5",
                    ' TryParse sets V to 0.
                    Integer.TryParse(h, V)
                End If

                _maxEmailCount = V
            End If
            Return _maxEmailCount
        End Get

        Set(value As Integer?)
            ' The value must not be Nothing, because .Value is read for the registry write.
            _maxEmailCount = value
            altatecClass.WriteReg("comcenterMaxEmails", CStr(_maxEmailCount.Value))
        End Set
    End Property


    Public Property AngezeigteEmailAlsGelesenMarkieren As Boolean
        Get
            ' Only the exact lowercase string "true" gives True; "True" or any other stored text
            ' gives False.
            If _AngezeigteEmailAlsGelesenMarkieren Is Nothing Then _AngezeigteEmailAlsGelesenMarkieren = (altatecClass.getREG("comcenterSofortGelesenMarkieren", "false") = "true")
            Return _AngezeigteEmailAlsGelesenMarkieren.Value
        End Get

        Set(value As Boolean)
            ' The registry is written before the cache, using the same "true"/"false" spelling
            ' that the getter compares against.
            altatecClass.WriteReg("comcenterSofortGelesenMarkieren", If(value, "true", "false"))
            _AngezeigteEmailAlsGelesenMarkieren = value
        End Set
    End Property

    Private xZaehler As Integer
    Private _AngezeigteEmailAlsGelesenMarkieren As Boolean?

    Private winHelp As brinoFen.WindowHelper
    Private isExtendedSearch As Boolean

    Private Shared _selectedTreeItemBorderBrush As SolidColorBrush = Nothing
    Public Shared ReadOnly Property SelectedTreeItemBorderBrush As SolidColorBrush
        Get
            ' The brush is built once from an OLE colour value and then shared by every window
            ' instance.
            If (_selectedTreeItemBorderBrush Is Nothing) Then _selectedTreeItemBorderBrush = CType(brinoFen.GardeBex.LantelixThemeManager.ConvertOleToSolidBrush(10131087), SolidColorBrush)
            Return _selectedTreeItemBorderBrush
        End Get
    End Property


    Private Shared EMAIL_STIL_REG As String = "comcenter_EmailStil"


    Private Shared Property _ungelesenSchriftfarbe As Brush


    Public Shared ReadOnly Property UngelesenSchriftfarbe As Brush
        Get
            ' The hex colour is parsed on first use only, and the cached brush is reused after
            ' that.
            If (_ungelesenSchriftfarbe Is Nothing) Then _ungelesenSchriftfarbe = CType((New System.Windows.Media.BrushConverter()).ConvertFrom("#0067B0"), Brush)
            Return _ungelesenSchriftfarbe
        End Get
    End Property


    Private _emails As ObservableCollection(Of EmailItem)


    Public Property Emails As ObservableCollection(Of EmailItem)
        Get
            Return _emails
        End Get

        Set(value As ObservableCollection(Of EmailItem))
            _emails = value
        End Set
    End Property


    Private _selectedPath As TreeViewModel.Basis
    Public Property SelectedPath As TreeViewModel.Basis
        Get
            Return _selectedPath
        End Get

        Set(value As TreeViewModel.Basis)
            Try
                ' The field is set before listEmails is updated, so if that call throws, the new
                ' path is kept but no PropertyChanged is raised; the exception is only logged.
                _selectedPath = value
                listEmails.SelectedPath = value

                RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SelectedPath"))

            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SelectedPath", "")
            End Try

        End Set
    End Property

    Private Shared _sicherheitsstufe As Integer?

    Private _AngemeldeterAnwender As TreeViewModel.Anwender

    Private Shared _SQL_Ordnerpfad As String
#End Region

    Private Shared _IsPrintable As Boolean
    Private _archivPage As Integer
    Private blockDrag As Boolean
    Private destinationItems As IList
    Private firstLadeOrdnerCall As Boolean
    Private hasWindowRendered As Boolean
    Private userChangedTheme As Boolean
    Private clickedElement As Telerik.Windows.Controls.RadTreeViewItem

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Shared _SelectedUsername As String
    Private skipFirstTreeSelection As Boolean
    Private allowBlock As Boolean
    Private block As Boolean
    Private blockWhileNavigating As Boolean
    Private allowSearchTextClear As Boolean
    Private view As System.Windows.Data.CollectionView
    Private GroupDescription As System.Windows.Data.PropertyGroupDescription
    Private ordnerPfad As String
    Private isCentralFax As Boolean
    Private isLoading As Boolean
    Private isCopy As Boolean
    Private selectedEmail As EmailItem
    Private skipSelectionChange As Boolean
    Private lastNumber As Long
    Private fo As FilterOptionen
    Private ignoreFilterOnce As Boolean
    Private _setting As FilterSetting
    Private _tmp_setting As FilterSetting
    Private timer As DispatcherTimer
    Private Const SPLITTER_SIZE_REGSTR As String = "comcenterGridSplitter"

    Public Event CallBrowserResize As EventHandler Implements IMainWindow.CallBrowserResize

    Private _gridSplitColumnWidth0 As GridLength
    Private _gridSplitColumnWidth1 As GridLength
    Private _gridSplitColumnHeight As GridLength
    Private _browserWidth As Double
    Private _gridViewWidth As Double
    Private gridTimer As DispatcherTimer



    ''' <summary>
    ''' Restores the default splitter positions; any failure is logged rather than passed to the
    ''' caller.
    ''' </summary>
    Public Sub Reset_WindowLayout()
        Try


            SetStandardGridSplitterPostion()


        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "Reset_WindowLayout", "")
        End Try
    End Sub

    Private ReadOnly Property IstAltatecGestartet As Boolean
        Get
            Try
                Dim myProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()
                ' The substring test on ProcessName is case-sensitive.
                If myProcesses.Any(Function(p) p.ProcessName.Contains("Altatec")) Then Return True

                ' A second process snapshot is taken for the other name; the message below appears
                ' only when neither name matched.
                Dim myProcesses2 As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()
                If myProcesses2.Any(Function(p) p.ProcessName.Contains("quabeTro")) Then Return True

                altatecClass.MsgBox2("Konnte die Adresse nicht öffnen, da altatec nicht gestartet ist!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return False
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "IstAltatecGestartet", "")
            End Try

            Return False
        End Get
    End Property

    Private Sub ShowBusyIndicator()
        Try
            ' Collapsed in the hide method removes the popup from layout, whereas Hidden would
            ' keep its space.
            Me.popBusy.Visibility = Visibility.Visible
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ShowBusyIndicator", "")
        End Try
    End Sub
    Private Sub HideBusyIndicator()
        Try
            Me.popBusy.Visibility = Visibility.Collapsed
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "HideBusyIndicator", "")
        End Try
    End Sub

    Private ReadOnly Property SindMehrereEmailsSelektiert As Boolean
        Get
            Try
                ' True only for two or more selected emails; a single selection or none gives
                ' False.
                Return Me.listEmails.SelectedItems.Count > 1
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SindMehrereEmailsSelektiert", "")
            End Try

            Return False
        End Get
    End Property


End Class
