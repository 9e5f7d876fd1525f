' Models an icon reference as a file path plus a resource index, and converts it to and from the
' comma-separated "path,index" text form. Parse removes surrounding quotes and splits at the first
' comma, and ToString joins the two parts with a comma again. The = and <> operators compare path
' and index by value, but Equals compares object identity, so the two kinds of equality can give
' different answers. Option Compare Text makes the string comparisons here case-insensitive.
Option Compare Text
Option Explicit On

Namespace BrendanGrant.Helpers.FileAssociation
    Public Class ProgramIcon
        Inherits Object
        ''' <summary>
        ''' Shared instance with an empty path and index 0, built by the parameterless constructor.
        ''' </summary>
        Public Shared ReadOnly None As New ProgramIcon()

        Private m_path As String
        Private m_index As Integer = 0

        Public Property Index() As Integer
            Get
                Return m_index
            End Get
            Set(ByVal value As Integer)
                m_index = value
            End Set
        End Property
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                m_path = value
            End Set
        End Property

        Public Sub New(ByVal path As String, ByVal index As Integer)
            m_path = path
            m_index = index
        End Sub

        Public Sub New(ByVal path As String)
            m_path = path
            m_index = 0
        End Sub

        Public Sub New()
            m_path = String.Empty
            m_index = 0
        End Sub

        Public Overrides Function ToString() As String
            ' For path "app.exe" and index 3 the result is "app.exe,3", which is the same form
            ' Parse reads.
            Return m_path & Convert.ToString(",") & m_index.ToString()
        End Function

        Public Shared Function Parse(ByVal regString As String) As ProgramIcon
            ' Empty input gives an icon with an empty path and index 0, and no further parsing
            ' happens.
            If regString = String.Empty Then Return New ProgramIcon("")

            ' Quotes are removed only when the text is longer than three characters, so a quoted
            ' value such as "x.exe,2" (with its quotes) becomes x.exe,2.
            If (regString.StartsWith("""") AndAlso regString.EndsWith("""")) AndAlso regString.Length > 3 Then
                regString = regString.Substring(1, regString.Length - 2)
            End If

            Dim iconPath As String
            Dim iconIndex As Integer = 0
            ' The first comma separates path from index, and without a comma the whole text is the
            ' path and the index stays 0. Integer.Parse reads the text after the comma, so
            ' "x.exe,-5" gives index -5, and a non-numeric suffix throws FormatException.
            Dim iconSeparatorIndex As Integer = regString.IndexOf(",")

            If iconSeparatorIndex = -1 Then
                iconSeparatorIndex = regString.Length
            Else
                iconIndex = Integer.Parse(regString.Substring(iconSeparatorIndex + 1))
            End If

            iconPath = regString.Substring(0, iconSeparatorIndex)

            Return New ProgramIcon(iconPath, iconIndex)
        End Function

        Public Shared Operator =(ByVal lv As ProgramIcon, ByVal rv As ProgramIcon) As Boolean
            ' Two Nothing operands are equal, and exactly one Nothing operand is unequal.
            ' Otherwise both path and index must match, and the path comparison ignores case.
            If Object.ReferenceEquals(lv, Nothing) AndAlso Object.ReferenceEquals(rv, Nothing) Then
                Return True
            ElseIf Object.ReferenceEquals(lv, Nothing) OrElse Object.ReferenceEquals(rv, Nothing) Then
                Return False
            ElseIf lv.Path = rv.Path AndAlso lv.Index = rv.Index Then
                Return True
            End If

            Return False
        End Operator

        Public Shared Operator <>(ByVal lv As ProgramIcon, ByVal rv As ProgramIcon) As Boolean
            Return Not (lv = rv)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Reference identity only: two separate instances with the same path and index are
            ' unequal here, even though = reports them equal.
            Return Me Is TryCast(obj, ProgramIcon)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

    End Class
End Namespace
