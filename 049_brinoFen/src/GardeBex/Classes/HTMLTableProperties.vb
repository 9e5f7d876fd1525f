Namespace GardeBex.Classes

    ''' <summary>
    ''' A CSS border: width in pixels, style name and colour. ToString gives the value of a CSS
    ''' "border" declaration, e.g. "1px solid #000000".
    ''' </summary>
    Public Class CSSBorder
        Public Property Border As Integer
        Public Property BorderStyle As String
        Public Property BorderColor As String

        Public Sub New(border As Integer, borderStyle As String, borderColor As String)
            Me.Border = border
            Me.BorderStyle = borderStyle
            Me.BorderColor = borderColor
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format("{0}px {1} {2}", Border, BorderStyle, BorderColor).Trim()
        End Function
    End Class

    ''' <summary>
    ''' One column of a table header: its caption and size.
    ''' </summary>
    Public Class HTMLTableColumnProperties
        Public Property Name As String
        Public Property Width As Integer
        Public Property Height As Integer

        Public Sub New(name As String, width As Integer, height As Integer)
            Me.Name = name
            Me.Width = width
            Me.Height = height
        End Sub
    End Class

    ''' <summary>
    ''' The header row of a table: border of its cells and the columns.
    ''' </summary>
    Public Class HTMLTableHeaderProperties
        Public Property Style As CSSBorder
        Public Property Columns As List(Of HTMLTableColumnProperties)

        Public Sub New(style As CSSBorder, columns As List(Of HTMLTableColumnProperties))
            Me.Style = style
            Me.Columns = columns
        End Sub
    End Class

    ''' <summary>
    ''' What Styling.Table builds: rows and columns of the body, the table's border, the header and
    ''' the border of the data cells.
    ''' </summary>
    Public Class HTMLTableProperties
        Public Property Rows As Integer
        Public Property Columns As Integer
        Public Property TableStyle As CSSBorder
        Public Property HeaderProperties As HTMLTableHeaderProperties
        Public Property DataStyle As CSSBorder

        Public Sub New(rows As Integer, columns As Integer, tableStyle As CSSBorder, headerProperties As HTMLTableHeaderProperties, dataStyle As CSSBorder)
            Me.Rows = rows
            Me.Columns = columns
            Me.TableStyle = tableStyle
            Me.HeaderProperties = headerProperties
            Me.DataStyle = dataStyle
        End Sub
    End Class

End Namespace
