' Holds login form input: a user name, a password and a remember flag. Only Password is exposed
' through ICredentials. The string getters replace a stored Nothing with an empty string and keep
' it, so callers always read a non-null value.
Imports System

Public Class LoginModel
    Implements ICredentials
    Private userNameValue As String = ""

    Public Property Username() As String
        Get
            If userNameValue Is Nothing Then
                ' Writes the replacement back, so the field is no longer Nothing after the first
                ' read.
                userNameValue = ""
            End If

            Return userNameValue
        End Get
        Set(ByVal value As String)
            userNameValue = value
        End Set
    End Property

    Private passwordValue As String = ""

    Public Property Password() As String Implements ICredentials.Password
        Get
            If passwordValue Is Nothing Then
                passwordValue = ""
            End If

            Return passwordValue
        End Get
        Set(ByVal value As String)
            passwordValue = value
        End Set
    End Property

    Private rememberMeValue As Boolean

    ''' <summary>
    ''' RememberMe starts as False, the Boolean default.
    ''' </summary>
    Public Property RememberMe() As Boolean
        Get
            Return rememberMeValue
        End Get
        Set(ByVal value As Boolean)
            rememberMeValue = value
        End Set
    End Property


End Class
