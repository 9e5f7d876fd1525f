''' <summary>
''' Adapts delegates to IEqualityComparer(Of T) so that LINQ and collections can compare items by
''' custom rules. Equals always calls the given equality function. GetHashCode uses the hash
''' function when one was given and otherwise falls back to the object's own GetHashCode. Items that
''' the equality function treats as equal must hash alike, or hashed lookups will miss them.
''' </summary>
Public Class EqualityComparer(Of T)
    Implements IEqualityComparer(Of T)

    Protected equalsFunction As Func(Of T, T, Boolean)
    Protected getHashCodeFunction As Func(Of T, Integer)

    Public Sub New(ByVal equalsFunction As Func(Of T, T, Boolean))
        Me.equalsFunction = equalsFunction
    End Sub

    Public Sub New(ByVal equalsFunction As Func(Of T, T, Boolean), ByVal getHashCodeFunction As Func(Of T, Integer))
        Me.New(equalsFunction)
        Me.getHashCodeFunction = getHashCodeFunction
    End Sub

    Public Overridable Overloads Function Equals(ByVal a As T, ByVal b As T) As Boolean Implements System.Collections.Generic.IEqualityComparer(Of T).Equals
        Return equalsFunction.Invoke(a, b)
    End Function

    Public Overloads Function GetHashCode(ByVal obj As T) As Integer Implements System.Collections.Generic.IEqualityComparer(Of T).GetHashCode
        If getHashCodeFunction Is Nothing Then
            Return obj.GetHashCode()
        Else
            Return getHashCodeFunction.Invoke(obj)
        End If
    End Function
End Class
