' Plain data holder: user name, database index and icon.
Imports System.Windows.Media.Imaging

Public Class SUser

#Region "Properties"

    Public Property Name As String

    Public Property DB_Index As Long

    Public Property Icon As BitmapImage

#End Region 'Properties

End Class
