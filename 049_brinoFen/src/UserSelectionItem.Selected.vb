''' <summary>
''' The calendar (061) checks users in its combo and popup: the item templates bind IsInUsersView,
''' the code reads isSelected; both are the one check mark.
''' </summary>
Partial Public Class UserSelectionItem
    Implements ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private _isSelected As Boolean

    Public Property isSelected As Boolean
        Get
            Return _isSelected
        End Get
        Set(value As Boolean)
            If _isSelected = value Then Return
            _isSelected = value
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("isSelected"))
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("IsInUsersView"))
        End Set
    End Property

    Public Property IsInUsersView As Boolean
        Get
            Return isSelected
        End Get
        Set(value As Boolean)
            isSelected = value
        End Set
    End Property
End Class
