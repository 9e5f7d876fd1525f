' Groups a name, an ICommand and a bitmap icon into one object whose properties can all be set
' later, with a constructor that fills in only the icon.
Imports Microsoft.VisualBasic
Imports System.Windows.Input
Imports System.Windows.Media.Imaging


Namespace Entities
 Public Class ContextAction

#Region " Properties "

#Region "Name"
  Public Property Name As String
#End Region

#Region "Action"
  Public Property Action As ICommand
#End Region

#Region "Icon"
  Public Property Icon As BitmapImage
#End Region

#End Region

#Region "Constructors"
  Public Sub New()
  End Sub


  Public Sub New(ByVal imageName As String)
   ' Only the icon is set here, so Name and Action stay Nothing until the caller assigns them.
   Icon = New brinoFen.ImageConverter().Convert(imageName)
  End Sub
#End Region

 End Class
End Namespace
