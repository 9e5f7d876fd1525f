Imports System.Security.Cryptography

Namespace DataProtection

    ''' <summary>
    ''' Encrypts data with the Windows data protection API (DPAPI), as .rdp files store their
    ''' "password 51:b:" value: for the machine or for the current user.
    ''' </summary>
    Public Class DataProtector

        Public Enum Store
            USE_MACHINE_STORE = 1
            USE_USER_STORE = 2
        End Enum

        Private ReadOnly _store As Store

        Public Sub New(tempStore As Store)
            _store = tempStore
        End Sub

        Private ReadOnly Property Scope As DataProtectionScope
            Get
                Return If(_store = Store.USE_MACHINE_STORE, DataProtectionScope.LocalMachine, DataProtectionScope.CurrentUser)
            End Get
        End Property

        ''' <summary>
        ''' The description names the data for the user; DPAPI of .NET keeps none, so it is not stored.
        ''' </summary>
        Public Function Encrypt(plainText As Byte(), optionalEntropy As Byte(), dataDescription As String) As Byte()
            Return ProtectedData.Protect(plainText, optionalEntropy, Scope)
        End Function
    End Class

End Namespace
