' A WPF user control that fills a combo box with the names of active users from a MySQL table when
' its drop-down opens while the list is empty, and reports every selection change through
' UserChanged. Dependency properties hold a label, text and a background choice.
' GetBackgroundColor maps the background choice to a style brush, and PropertyChanged for that
' name is raised on load and on background changes so bindings read it again. Option Compare Text
' makes the string comparisons in this file ignore case.
Option Compare Text

Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class altatecAnwenderComboListe
    Implements INotifyPropertyChanged

    Public Shared ReadOnly LabelProperty As Object = DependencyProperty.Register("Label", GetType(String), GetType(altatecAnwenderComboListe))
    Public Shared ReadOnly TextProperty As Object = DependencyProperty.Register("Text", GetType(String), GetType(altatecAnwenderComboListe))
    ''' <summary>
    ''' WPF sets dependency properties from XAML and bindings without calling the setter below, so
    ''' its notification fires only when code assigns the property; the Loaded handler covers the
    ''' initial value.
    ''' </summary>
    Public Shared ReadOnly ComboBoxBackgroundProperty As Object = DependencyProperty.Register("ComboBoxBackground", GetType(altatecBackground), GetType(altatecAnwenderComboListe))

    Public Property Label() As String
        Get
            Return DirectCast(GetValue(LabelProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(LabelProperty, value)
        End Set
    End Property

    Public Property Text() As String
        Get
            Return DirectCast(GetValue(TextProperty), String)
        End Get
        Set(ByVal value As String)
            SetValue(TextProperty, value)
        End Set
    End Property

    Public Property ComboBoxBackground() As altatecBackground
        Get
            Return DirectCast(GetValue(ComboBoxBackgroundProperty), altatecBackground)
        End Get
        Set(ByVal value As altatecBackground)
            SetValue(ComboBoxBackgroundProperty, value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
        End Set
    End Property

    Public ReadOnly Property GetBackgroundColor() As Object
        Get
            Dim result As Object

            ' Any value other than Blau, Gelb or Grau falls to Weiss, including the property's
            ' unset default.
            Select Case DirectCast(GetValue(ComboBoxBackgroundProperty), altatecBackground)
                Case altatecBackground.Blau
                    result = altatecStyles.Blau
                Case altatecBackground.Gelb
                    result = altatecStyles.Gelb
                Case altatecBackground.Grau
                    result = altatecStyles.Grau
                Case Else
                    result = altatecStyles.Weiss
            End Select
            Return result
        End Get

    End Property

    ''' <summary>
    ''' This changes only the combo's Background and leaves ComboBoxBackground as it was.
    ''' </summary>
    Public Sub SetBackgroundColor(ByVal back As altatecBackground)
        Select Case back
            Case altatecBackground.Blau
                ComboUser.Background = altatecStyles.Blau
            Case altatecBackground.Gelb
                ComboUser.Background = altatecStyles.Gelb
            Case altatecBackground.Grau
                ComboUser.Background = altatecStyles.Grau
            Case Else
                ComboUser.Background = altatecStyles.Weiss
        End Select
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub

    Private Sub LadeUserDB()
        Dim sSQL As String = ""
        Dim sSelect As String = ""

        Try
            ' Errors while clearing are swallowed so that the load still runs.
            If ComboUser.Items IsNot Nothing Then
                ComboUser.Items.Clear()
            End If

        Catch
        End Try

        Try
            ' The prior selection is captured here so it can be restored once the list is rebuilt.
            sSelect = ComboUser.SelectedItem
        Catch
        End Try

        Using conn As New MySqlConnection
            ' Connection and query errors are shown to the user and leave the list empty or partly filled.
            Try
                conn.ConnectionString = altatecClass.DB_ConnString
                conn.Open()
                Dim command As MySqlCommand
                Dim reader As MySqlDataReader = Nothing

                ' Only users with AnwenderInaktiv=0 are listed, sorted by Username.
                sSQL = "SELECT Username FROM s_user WHERE AnwenderInaktiv=0 Order By Username;"

                command = New MySqlCommand(sSQL, conn)
                reader = command.ExecuteReader()
                While reader.Read
                    ComboUser.Items.Add(reader.GetString("Username"))
                End While

            Catch ex As Exception
                ' The control's Label is used as the message box title.
                MsgBox2(ex.Message, MessageBoxButton.OK, Label, MessageBoxImage.Warning)
            End Try
        End Using
        ' Because of Option Compare Text, "admin" and "Admin" match here. If several items match,
        ' the last one stays selected.
        If Not sSelect Is Nothing Then
            For Each sItem As String In ComboUser.Items
                If sItem = sSelect Then
                    ComboUser.SelectedItem = sItem
                End If
            Next
        End If
    End Sub

    Private Sub ComboUser_DropDownOpened(sender As Object, e As EventArgs) Handles ComboUser.DropDownOpened
        ' The list loads only while it is empty, so later openings reuse it. A failed or empty
        ' query leaves it empty, and the next opening tries again.
        If ComboUser.Items.Count = 0 Then
            LadeUserDB()
        End If
    End Sub
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event UserChanged(ByVal userName As String)

    Private Sub altatecAnwenderComboListe_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Tells bindings to read GetBackgroundColor once the control is loaded, since property
        ' changes made before that point may not have raised the event.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GetBackgroundColor"))
    End Sub

    Private Sub ComboUser_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles ComboUser.SelectionChanged
        '  raise the event UserChanged when UserChanged
        Dim userName As String = ""

        ' With nothing selected, for example after the list is cleared, listeners receive an empty
        ' string instead of Nothing.
        If ComboUser.SelectedItem IsNot Nothing Then
            userName = ComboUser.SelectedItem.ToString
        End If

        RaiseEvent UserChanged(userName)

    End Sub
End Class

''' <summary>
''' Plain holder for a user name, an image string and a picture. Neither constructor sets Picture.
''' </summary>
Public Class altatecUser
    Public Sub New()
    End Sub
    Public Sub New(UserName As String, ASPImages As String)
        Me.UserName = UserName
        Me.ASPImages = ASPImages
    End Sub
    Public Property UserName() As String
    Public Property ASPImages() As String
    Public Property Picture As BitmapImage
End Class
