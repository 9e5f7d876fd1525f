' Holds the state the main window binds to: visibility and focus flags, a document URI, a list of
' PDFDatei items, a list of Menue items, the selected PDFDatei and a file name. Every setter
' stores its value and then raises PropertyChanged through ViewModelBase with the property's name,
' so bound controls re-read it. The constructor assigns IsVisible, so a notification is raised
' before any view is attached.
Imports System.Collections.ObjectModel

Public Class MainWindowViewModel
    Inherits ViewModelBase

    Private _isFocused As Boolean = False
    Private _isVisible As Boolean = False

    Public Property IsVisible As Boolean
        Get
            Return _isVisible
        End Get
        Set(value As Boolean)
            _isVisible = value
            ' The string must match the property name exactly, or bound controls will not refresh.
            OnPropertyChanged("IsVisible")
        End Set
    End Property

    Public Property IsFocused As Boolean
        Get
            Return _isFocused
        End Get
        Set(value As Boolean)
            _isFocused = False
            _isFocused = value
            OnPropertyChanged("IsFocused")
        End Set
    End Property
    Private _documentUri As System.Uri
    Public Property DocumentUri As Uri
        Get
            Return _documentUri
        End Get
        Set(ByVal value As Uri)
            _documentUri = value
            OnPropertyChanged("DocumentUri")
        End Set
    End Property
    Public Sub New()
        IsVisible = False
    End Sub
    Private _dateiname As String
    Private _lbselval As PDFDatei
    Private _lbSource As ObservableCollection(Of PDFDatei)
    Private _lbSource2 As ObservableCollection(Of Menue)
    ''' <summary>
    ''' Only replacing the whole collection raises this notification; adding or removing items
    ''' relies on ObservableCollection's own change events.
    ''' </summary>
    Public Property lbSource As ObservableCollection(Of PDFDatei)
        Get
            Return _lbSource
        End Get
        Set(ByVal value As ObservableCollection(Of PDFDatei))
            _lbSource = value
            OnPropertyChanged("lbSource")
        End Set
    End Property
    Public Property lbSource2 As ObservableCollection(Of Menue)
        Get
            Return _lbSource2
        End Get
        Set(ByVal value As ObservableCollection(Of Menue))
            _lbSource2 = value
            OnPropertyChanged("lbSource2")
        End Set
    End Property
    Public Property Dateiname As String
        Get
            ' The getter returns a label, not the stored value: setting "a.pdf" reads back as
            ' "Dateiname: a.pdf", and before any set it reads just "Dateiname: ".
            Return "Dateiname: " & _dateiname
        End Get
        Set(ByVal value As String)
            _dateiname = value
            OnPropertyChanged("Dateiname")
        End Set
    End Property
    ''' <summary>
    ''' Nothing here checks that the selected item belongs to lbSource.
    ''' </summary>
    Public Property SelectedValueListBox As PDFDatei
        Get
            Return _lbselval
        End Get
        Set(ByVal value As PDFDatei)
            _lbselval = value
            OnPropertyChanged("SelectedValueListBox")
        End Set
    End Property
End Class
