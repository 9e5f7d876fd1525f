' Data for one menu tile: its group, name, caption, icon, size type and position.
Imports System.Reflection
Imports Telerik.Windows.Controls
Imports brinoFen.altatecClass

Public Class Tile

#Region "Properties"
    Public Property Group As String
    Public Property Name As String
    Public Property Caption As String
    Public Property Icon As TileIcon
    Public Property TileType As TileType
    Public Property Position As Integer

    Public ReadOnly Property GetIcon() As String
        Get
            Dim applicationName As String = Assembly.GetExecutingAssembly().GetName().Name
            Return String.Format("pack://application:,,,/{1};component/Resources/Icons/{0}.png", Me.Icon.ToString, applicationName)
        End Get
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaving out tileType passes Nothing, which for an enum is its zero value; Position is not
    ''' set here and stays 0.
    ''' </summary>
    Public Sub New(ByVal group As String, ByVal name As String, ByVal caption As String, ByVal icon As TileIcon, Optional ByVal tileType As TileType = Nothing)
        Me.Group = group
        Me.Name = name
        Me.Caption = caption
        Me.Icon = icon
        Me.TileType = tileType

    End Sub

#End Region

#Region "Overloading"
    ''' <summary>
    ''' Only Name is compared, so tiles in different groups with the same Name count as equal;
    ''' neither operand may be Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal first As Tile, ByVal second As Tile) As Boolean
        Return first.Name = second.Name
    End Operator

    Public Shared Operator <>(ByVal first As Tile, ByVal second As Tile) As Boolean
        Return first.Name <> second.Name
    End Operator

#End Region

End Class
