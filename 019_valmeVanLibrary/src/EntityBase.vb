''' <summary>
''' Serves as the base for entities that read and write one DataRow. Subclasses override Tablename
''' and PrimaryKeyValue. They read columns through Row, which yields Nothing while no row is loaded,
''' and write through SetRowValue, which skips a missing row or column. ReloadRow swaps the row
''' without creating a new entity.
''' </summary>
Public Class EntityBase
    Implements IEntityBase


    ''' <summary>
    ''' Resolves to "../../content/images/defaultimg/".
    ''' </summary>
    Public ReadOnly Property DefaultImagePath() As String
        Get
            Return ImagePath & "defaultimg/"
        End Get
    End Property

    Public ReadOnly Property ImagePath
        Get
            Return "../../content/images/"
        End Get
    End Property

    Public Sub ReloadRow(row As DataRow)
        _row = row
    End Sub

    Public Sub New()
        Locked = True
        _row = Nothing
    End Sub

    Public Sub New(ByVal row As DataRow)
        ' Both constructors start with Locked set to True.
        Locked = True
        _row = Nothing
        ReloadRow(row)
    End Sub

    Public Function GetTableName() As String Implements IEntityBase.GetTableName
        Return altatecClass.GetEnumValueFromModulesAsString(Tablename)
    End Function

    Public Property Locked() As Boolean Implements IEntityBase.Locked
        Get
            Return _Locked
        End Get
        Set(value As Boolean)
            _Locked = value
        End Set
    End Property
    Private _Locked As Boolean

    Public Overridable ReadOnly Property PrimaryKeyValue As String Implements IEntityBase.PrimaryKeyValue
        Get
            Return ""
        End Get
    End Property

    Public Event ObjectChanged As EventHandler Implements IObjectCoordinated.ObjectChanged

    Public Function Row(ByVal elementName As String) As String Implements IEntityBase.Row
        If _row Is Nothing Then
            Return Nothing
        Else
            ' A database NULL gives an empty string, and an unknown column name throws from the
            ' DataRow indexer.
            Return _row(elementName).ToString
        End If
    End Function


    Public Sub SetRowValue(Of T)(ByVal elementName As String, ByVal value As T)
        If _row IsNot Nothing AndAlso _row.Table.Columns.Contains(elementName) Then _row(elementName) = value
    End Sub

    Private _row As DataRow = Nothing

    Public Overridable ReadOnly Property Tablename As Modules Implements IEntityBase.Tablename
        Get
            Return Modules.Unbekannt
        End Get
    End Property

End Class
