Option Explicit On
Option Strict On

''' <summary>
''' Holds one session's values as plain strings: picture, two codes, status, online flag, assigned
''' UID, supporter link and PC name. The constructor sets six of them. TvAssignedUID and TvPCName
''' stay Nothing until their setters are called. Getters return the stored text unchanged, with no
''' parsing or checks.
''' </summary>
Public Class SessionListing
    Private m_SessionCode As String
    Private m_SessionCode2 As String
    Private m_Bild As String
    Private m_OnlineJN As String
    Private m_SessionStatus As String
    Private m_AssignedUID As String
    Private m_SupporterLink As String
    Private m_PCName As String

    Public Property TvSessionCode As String
        Get
            Return m_SessionCode
        End Get
        Set(value As String)
            m_SessionCode = value
        End Set
    End Property
    Public Property TvSessionCode2 As String
        Get
            Return m_SessionCode2
        End Get
        Set(value As String)
            m_SessionCode2 = value
        End Set
    End Property
    Public Property TvBild As String
        Get
            Return m_Bild
        End Get
        Set(value As String)
            m_Bild = value
        End Set
    End Property
    ''' <summary>
    ''' The online flag is kept as text, not a Boolean. Whatever string the caller passes is stored
    ''' and returned unchanged.
    ''' </summary>
    Public Property TvOnlineJN As String
        Get
            Return m_OnlineJN
        End Get
        Set(value As String)
            m_OnlineJN = value
        End Set
    End Property
    Public Property TvSessionStatus As String
        Get
            Return m_SessionStatus
        End Get
        Set(value As String)
            m_SessionStatus = value
        End Set
    End Property
    Public Property TvAssignedUID As String
        Get
            Return m_AssignedUID
        End Get
        Set(value As String)
            m_AssignedUID = value
        End Set
    End Property
    Public Property TvSupporterLink As String
        Get
            Return m_SupporterLink
        End Get
        Set(value As String)
            m_SupporterLink = value
        End Set
    End Property
    ''' <summary>
    ''' Declared Friend, unlike the other properties, so it can only be read or set by code in the
    ''' same assembly.
    ''' </summary>
    Friend Property TvPCName As String
        Get
            Return m_PCName
        End Get
        Set(value As String)
            m_PCName = value
        End Set
    End Property
    ''' <summary>
    ''' Status is passed before the online flag, and the supporter link comes last. Positional
    ''' callers must follow this order, because all six parameters are strings and a swap is not
    ''' caught by the compiler.
    ''' </summary>
    Public Sub New(ByVal sBild As String, ByVal sCode As String, ByVal sCode2 As String, ByVal sStatus As String, ByVal sOnlineJN As String, sSupporter As String)
        Me.m_Bild = sBild
        Me.m_SessionCode = sCode
        Me.m_SessionCode2 = sCode2
        Me.m_SessionStatus = sStatus
        Me.m_OnlineJN = sOnlineJN
        Me.m_SupporterLink = sSupporter
    End Sub

End Class
