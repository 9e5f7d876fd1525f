Namespace Database
    ''' <summary>
    ''' Entity:Class: Infos zu Spalten in Datenbank.
    ''' </summary>
    <brinoFen.Database.Attributes.Table("COLUMNS")>
    Public Class ColumnInfo
        Inherits brinoFen.Entities.EntityBase
        ''' <summary>
        ''' Standard-Konstruktor.
        ''' </summary>
        Public Sub New()

        End Sub
#Region "Properties"
        ''' <summary>
        ''' Each property reads the stored value under the same name its ColumnAttribute gives, so
        ''' renaming a column means changing both strings together. None of these properties has a
        ''' setter, so the values come only from what the base entity holds.
        ''' </summary>
        <brinoFen.Database.Attributes.ColumnAttribute("TABLE_SCHEMA", False)>
        Public ReadOnly Property TABLE_SCHEMA As String
            Get
                Return Me.GetValue(Of String)("TABLE_SCHEMA")
            End Get
        End Property

        <brinoFen.Database.Attributes.ColumnAttribute("TABLE_NAME", False)>
        Public ReadOnly Property TABLE_NAME As String
            Get
                Return Me.GetValue(Of String)("TABLE_NAME")
            End Get
        End Property

        ''' <summary>
        ''' CreateDeleteCommand puts this name into its WHERE clause for the table's primary key
        ''' column.
        ''' </summary>
        <brinoFen.Database.Attributes.ColumnAttribute("COLUMN_NAME", False)>
        Public ReadOnly Property COLUMN_NAME As String
            Get
                Return Me.GetValue(Of String)("COLUMN_NAME")
            End Get
        End Property

        <brinoFen.Database.Attributes.ColumnAttribute("COLUMN_DEFAULT", False)>
        Public ReadOnly Property COLUMN_DEFAULT As String
            Get
                Return Me.GetValue(Of String)("COLUMN_DEFAULT")
            End Get
        End Property

        ''' <summary>
        ''' Kept as text, so callers compare the stored string rather than a Boolean.
        ''' </summary>
        <brinoFen.Database.Attributes.ColumnAttribute("IS_NULLABLE", False)>
        Public ReadOnly Property IS_NULLABLE As String
            Get
                Return Me.GetValue(Of String)("IS_NULLABLE")
            End Get
        End Property

        <brinoFen.Database.Attributes.ColumnAttribute("DATA_TYPE", False)>
        Public ReadOnly Property DATA_TYPE As String
            Get
                Return Me.GetValue(Of String)("DATA_TYPE")
            End Get
        End Property

        ''' <summary>
        ''' The only numeric property, read through GetValue(Of Long) rather than as a string.
        ''' </summary>
        <brinoFen.Database.Attributes.ColumnAttribute("CHARACTER_MAXIMUM_LENGTH", False)>
        Public ReadOnly Property CHARACTER_MAXIMUM_LENGTH As Long
            Get
                Return Me.GetValue(Of Long)("CHARACTER_MAXIMUM_LENGTH")
            End Get
        End Property

        <brinoFen.Database.Attributes.ColumnAttribute("COLUMN_TYPE", False)>
        Public ReadOnly Property COLUMN_TYPE As String
            Get
                Return Me.GetValue(Of String)("COLUMN_TYPE")
            End Get
        End Property
        ''' <summary>
        ''' CreateDeleteCommand takes the first column of a table whose value here is PRI, compared
        ''' case-insensitively, as the primary key.
        ''' </summary>
        <brinoFen.Database.Attributes.ColumnAttribute("COLUMN_KEY", False)>
        Public ReadOnly Property COLUMN_KEY As String
            Get
                Return Me.GetValue(Of String)("COLUMN_KEY")
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns the column name alone, so lists and bound controls display each column by name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return COLUMN_NAME
        End Function
    End Class
End Namespace
