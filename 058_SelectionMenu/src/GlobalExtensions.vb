Imports System.ComponentModel

Public Class GlobalExtensions

    ''' <summary>
    ''' Visual Basic cannot constrain T to Enum, so non-enum structures are rejected at run time
    ''' instead.
    ''' </summary>
    Public Shared Function GetDescription(Of T As Structure)(ByVal enumerationValue As T) As String
        Dim enumType As Type = enumerationValue.GetType()
        If Not enumType.IsEnum Then
            Throw New ArgumentException("EnumerationValue must be of Enum type", "enumerationValue")
        End If

        'Tries to find a DescriptionAttribute for a potential friendly name
        'for the enum
        Dim memberInfo() As System.Reflection.MemberInfo = enumType.GetMember(enumerationValue.ToString())
        ' Combined flag values stringify as "A, B", match no single member and fall back to
        ' ToString.
        If memberInfo IsNot Nothing AndAlso memberInfo.Length > 0 Then
            Dim attrs() As Object = memberInfo(0).GetCustomAttributes(GetType(DescriptionAttribute), False)

            If attrs IsNot Nothing AndAlso attrs.Length > 0 Then
                'Pull out the description value
                Return (DirectCast(attrs(0), DescriptionAttribute)).Description
            End If
        End If
        'If we have no description attribute, just return the ToString of the enum
        Return enumerationValue.ToString()
    End Function

End Class
