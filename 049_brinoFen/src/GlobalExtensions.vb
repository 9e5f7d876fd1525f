Imports System.ComponentModel
Imports System.Reflection

Public Module GlobalExtensions
    ''' <summary>
    ''' The Structure constraint also admits non-enum value types, so the enum check has to happen
    ''' at run time.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension> Public Function GetDescription(Of T As Structure)(ByVal enumerationValue As T) As String
        Dim type As Type = enumerationValue.GetType()
        If Not type.IsEnum Then
            Throw New ArgumentException("EnumerationValue must be of Enum type", "enumerationValue")
        End If

        'Tries to find a DescriptionAttribute for a potential friendly name
        'for the enum
        Dim memberInfo As MemberInfo() = type.GetMember(enumerationValue.ToString())
        ' Combined flag values ("A, B") and undefined values (a bare number) match no member. For
        ' these the method falls back to ToString.
        If memberInfo IsNot Nothing AndAlso memberInfo.Length > 0 Then
            Dim attrs As Object() = memberInfo(0).GetCustomAttributes(GetType(DescriptionAttribute), False)

            If attrs IsNot Nothing AndAlso attrs.Length > 0 Then
                'Pull out the description value
                Return (TryCast(attrs(0), DescriptionAttribute)).Description
            End If
        End If

        'If we have no description attribute, just return the ToString of the enum
        Return enumerationValue.ToString()
    End Function
End Module
