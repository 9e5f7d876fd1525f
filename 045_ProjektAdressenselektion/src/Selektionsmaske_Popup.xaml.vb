Imports System.Windows.Controls


Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window




End Class
