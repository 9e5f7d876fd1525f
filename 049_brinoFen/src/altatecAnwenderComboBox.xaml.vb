Option Compare Text

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Telerik.Windows.Controls
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class altatecAnwenderComboBox
    Implements INotifyPropertyChanged

    Property Label As String

    Public Property ComboBorderBrush As SolidColorBrush
        Get
            Return ComboUser.BorderBrush
        End Get
        Set(value As SolidColorBrush)
            ComboUser.BorderBrush = value
        End Set
    End Property

    Private _titleForeground As SolidColorBrush
    Public Property TitleForeground As SolidColorBrush
        Get
            ' Falls back lazily to AltatecFarben.EMISFC on first read; assigning Nothing later
            ' brings that default back on the next read.
            If _titleForeground Is Nothing Then _titleForeground = AltatecFarben.EMISFC
            Return _titleForeground
        End Get
        Set(value As SolidColorBrush)
            _titleForeground = value
            NotifyPropertyChanged(NameOf(TitleForeground))
        End Set
    End Property

    Public Property ComboBackground As SolidColorBrush
        Get
            Return _ComboBackground
        End Get
        Set(value As SolidColorBrush)
            _ComboBackground = value
            NotifyPropertyChanged(NameOf(ComboBackground))
        End Set
    End Property
    Private _ComboBackground As SolidColorBrush

    ''' <summary>
    ''' Ermöglicht das Auslesen oder Setzen des NonEditableTemplate der ComboBox
    ''' </summary>
    Public Property NonEditableTemplate As ControlTemplate
        Get
            Return ComboUser.NonEditableTemplate
        End Get
        Set(value As ControlTemplate)
            ComboUser.NonEditableTemplate = value
        End Set
    End Property

    Private _name As String
    Property Name As String
        Get
            ' The getter ignores _name and reports the user currently selected in the combo, or an
            ' empty string when nothing is selected.
            If Not ComboUser Is Nothing AndAlso Not ComboUser.SelectedItem Is Nothing Then
                Return CType(ComboUser.SelectedItem, altatecUser).UserName
            End If
            Return ""
        End Get
        Set(value As String)
            _name = value
            Dim comboUsers As ObservableCollection(Of altatecUser) = ComboUser.ItemsSource
            ' String.Equals compares case-sensitively even though Option Compare Text is set,
            ' because that option affects only the = operator. When no user matches, the selection
            ' is cleared.
            ComboUser.SelectedItem = comboUsers.Where(Function(item) item.UserName.Equals(_name)).FirstOrDefault
        End Set
    End Property

    ''' <summary>
    ''' Untyped alias of Name; a value that is set goes through VB's implicit conversion to String.
    ''' </summary>
    Property Text As Object
        Get
            Return Name
        End Get
        Set(value As Object)
            Name = value
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Eigenschaft enthält die Anwender
    ''' </summary>
    Public Property Users As ObservableCollection(Of altatecUser)
        Get
            Return _users
        End Get
        Set(value As ObservableCollection(Of altatecUser))
            _users = value
            NotifyPropertyChanged(NameOf(Users))
        End Set
    End Property
    Private _users As New ObservableCollection(Of altatecUser)

    Public Property ComboBoxHeight As Double

    Public Sub New()
        InitializeComponent()
        ' With the control as its own DataContext, bindings without an explicit source resolve
        ' against this control's properties.
        Me.DataContext = Me
        Dim testItem As New RadComboBoxItem
    End Sub

    Sub LadeUserDB()
        ' The VB = operator treats Nothing and "" as equal, so no query is run while no default
        ' connection string is set.
        If Not DB_ConnString = "" Then
            Dim selUser As altatecUser = Nothing
            ' Remembered before the reload so the same user can be selected again afterwards.
            selUser = ComboUser.SelectedItem

            _users.Clear()

            Dim lstUser As New ObservableCollection(Of altatecUser)
            Try
                Dim sBM As String = ""
                Dim dbTabU As DataTable =
                getDataTable("SELECT Nummer,Username,Titel FROM s_user WHERE AnwenderInaktiv=0 Order By Username;", sBM)
                lstUser = New ObservableCollection(Of altatecUser)

                Dim img As New ImageHelper
                For Each dataRowU As DataRow In dbTabU.Rows
                    If Not IsDBNull(dataRowU("Username")) Then
                        Dim userNummer As Int64 = CLng(dataRowU("Nummer"))
                        Dim userName As String = CStr(dataRowU("Username"))
                        ' Each row becomes a new altatecUser object, so earlier selections cannot
                        ' be found by reference in the new list.
                        lstUser.Add(New altatecUser(userName, "") With {.Picture = img.getUserPic(userName)})
                    End If
                Next
            Catch ex As Exception
                ' Errors are only written to debug output; the users read so far, possibly none,
                ' are still published below.
                System.Diagnostics.Debug.WriteLine(ex.ToString())
            End Try

            Users = lstUser

            If Not selUser Is Nothing Then
                For Each user As altatecUser In ComboUser.Items
                    ' Matching is done by UserName, and with Option Compare Text this comparison
                    ' ignores case.
                    If user.UserName = selUser.UserName Then
                        ComboUser.SelectedItem = user
                    End If
                Next
            Else
                ' When nothing was selected before the reload, the user named by
                ' altatecClass.Username is selected through the Name setter.
                Name = CStr(altatecClass.Username)
            End If
        End If
    End Sub

    Private Sub ComboUser_DropDownOpened(sender As Object, e As EventArgs) Handles ComboUser.DropDownOpened
    End Sub


    Private Sub ComboUser_Loaded(sender As Object, e As RoutedEventArgs) Handles ComboUser.Loaded
        If Not String.IsNullOrEmpty(Me.Label) Then
            ' A non-empty Label makes the caption visible by giving the first grid row 20 units
            ' and the second row 25.
            Me.rdfFirst.Height = New GridLength(20)
            Me.rdfSecond.Height = New GridLength(25)
            TextBlockControl.Visibility = Visibility.Visible
            TextBlockControl.Text = Label
        End If

        ' Nothing for a Double is 0, so the combo's height is changed only when ComboBoxHeight was
        ' set to a non-zero value.
        If Not Me.ComboBoxHeight = Nothing Then
            Me.ComboUser.Height = ComboBoxHeight
        End If

        ' Users are loaded only while the combo is empty, so later Loaded events do not query the
        ' database again.
        If ComboUser.Items.Count = 0 Then
            LadeUserDB()
        End If
    End Sub
End Class
