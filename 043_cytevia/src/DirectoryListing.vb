Option Explicit On
Option Strict On

''' <summary>
''' Holds one entry's path, name, IDs, number, company, contact and password, all set through the
''' constructor. XName, XName2 and UngelesenFarbe build display values from these fields instead of
''' returning them directly. An ALTATEC number of "0", "999999999" or blank after Trim counts as
''' unassigned. Both UngelesenFarbe and XName2 apply this rule, so they must be changed together.
''' m_ALTATECNr must not be Nothing, because both getters call Trim on it.
''' </summary>
Public Class DirectoryListing
    Private m_tvRID As String
    Private m_Name As String
    Private m_Name2 As String
    Private m_Name3 As String
    Private m_Path As String
    Private m_devID As String
    Private m_ALTATECNr As String
    Private m_ASPNr As String
    Private m_Firma As String
    Private m_ASPName As String
    Private m_Passwort As String
    Private m_UngelesenFarbe As System.Windows.Media.SolidColorBrush

    ''' <summary>
    ''' A new brush is built on every read: IndianRed for an unassigned number, otherwise
    ''' RGB(0,117,234), so "0" gives red and "123" gives blue.
    ''' </summary>
    Public ReadOnly Property UngelesenFarbe As System.Windows.Media.SolidColorBrush
        Get
            Dim altaTecNummer As String = m_ALTATECNr.Trim
            If altaTecNummer = "0" OrElse altaTecNummer = "999999999" OrElse altaTecNummer = "" Then
                Dim ownColor As System.Windows.Media.Color = CType(System.Windows.Media.ColorConverter.ConvertFromString("IndianRed"), System.Windows.Media.Color)
                m_UngelesenFarbe = New System.Windows.Media.SolidColorBrush(ownColor)
            Else
                m_UngelesenFarbe = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0, 117, 234))
            End If
            Return m_UngelesenFarbe
        End Get
    End Property

    Public Property TvRID As String
        Get
            Return m_tvRID
        End Get
        Set(ByVal value As String)
            m_tvRID = value
        End Set
    End Property


    Public Property XFirma As String
        Get
            Return m_Firma
        End Get
        Set(ByVal value As String)
            m_Firma = value
        End Set
    End Property


    Public Property XASPName As String
        Get
            Return m_ASPName
        End Get
        Set(ByVal value As String)
            m_ASPName = value
        End Set
    End Property

    ''' <summary>
    ''' The getter prefixes the name with tvRID, but the setter stores only the name. Setting "PC"
    ''' with tvRID "r1" therefore reads back as "r1 PC".
    ''' </summary>
    Public Property XName As String
        Get
            Return m_tvRID & " " & m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    ''' <summary>
    ''' The getter combines the number, company and contact. For example, "123", "F" and "A" give
    ''' "123 F, A". An unassigned number gives only the fixed prompt, because the second part is
    ''' blanked.
    ''' </summary>
    Public Property XName2 As String
        Get
            Dim erstZeile As String = ""
            Dim zweiteZeile As String = ""
            Dim altaTecNummer As String = m_ALTATECNr.Trim
            If altaTecNummer = "0" OrElse altaTecNummer = "999999999" OrElse altaTecNummer = "" Then
                erstZeile = "Nicht zugeordnet, bitte zuordnen!"
                zweiteZeile = ""
            Else
                erstZeile = m_ALTATECNr & " " & m_Firma
                zweiteZeile = m_ASPName
            End If
            ' The comma is added only when the contact is non-blank, so "123", "F" and "" give
            ' "123 F". The outer Trim removes spaces left by empty parts; for example, an empty
            ' company gives "123".
            If zweiteZeile.Trim = "" Then
                Return Trim(erstZeile)
            Else
                Return Trim(erstZeile & ", " & zweiteZeile)
            End If
        End Get
        Set(ByVal value As String)
            m_Name2 = value
        End Set
    End Property

    Public Property XName3 As String
        Get
            Return m_Name3
        End Get
        Set(ByVal value As String)
            m_Name3 = value
        End Set
    End Property

    Public Property XPasswort As String
        Get
            Return m_Passwort
        End Get
        Set(ByVal value As String)
            m_Passwort = value
        End Set
    End Property

    Public Property DevID As String
        Get
            Return m_devID
        End Get
        Set(ByVal value As String)
            m_devID = value
        End Set
    End Property
    Public Property XPath As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property
    ''' <summary>
    ''' Parameters are positional and not in field order. Ansprechpartner feeds m_ASPName, which
    ''' XASPName and XName2 read. m_Name2 and m_Name3 are not set here and stay Nothing until their
    ''' setters run.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal name As String, ByVal tvRID As String, ByVal devID As String, ByVal ALTATECNr As String, ByVal ASPNr As String, ByVal Passwort As String, ByVal Firma As String, ByVal Ansprechpartner As String)
        Me.m_Path = path
        Me.m_Name = name
        Me.m_tvRID = tvRID
        Me.m_devID = devID
        Me.m_ALTATECNr = ALTATECNr
        Me.m_ASPNr = ASPNr
        Me.m_Passwort = Passwort
        Me.m_Firma = Firma
        Me.m_ASPName = Ansprechpartner
    End Sub
End Class
