Imports brinoFen.Entities.Common
Imports System.Windows.Media.Imaging
Imports brinoFen.Database.Attributes

Namespace Entities

''' <summary>
''' A user in table s_user, providing contact and address data through ICommunication and ILocation.
''' </summary>
<Table("s_user")> _
Public Class User
    Inherits EntityBase
    Implements Common.ICommunication, ILocation

    Sub New()
        MyBase.New()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Each property in this class reads and writes the base-class store through GetValue and
    ''' SetValue, keyed by the Column name, and then raises OnPropertyChanged. The setter of Nummer
    ''' is private, so only code inside User can assign it. SetImage builds the picture file name
    ''' from this number.
    ''' </summary>
    <Column("Nummer", True)>
    Public Property Nummer As Long
        Get
            Return GetValue(Of Long)("Nummer")
        End Get
        Private Set(value As Long)
            SetValue(Of Long)("Nummer", value)
            OnPropertyChanged("Nummer")
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides any base member of the same name, so code holding a User typed as EntityBase
    ''' reaches the base member and not this one. The same holds for every other Shadows property
    ''' below.
    ''' </summary>
    <Column("Username", False)>
    Public Shadows Property Username As String
        Get
            Return GetValue(Of String)("Username")
        End Get
        Set(value As String)
            SetValue(Of String)("Username", value)
            OnPropertyChanged("Username")
        End Set
    End Property

    ''' <summary>
    ''' The setter is private, so outside code can read Titel but cannot change it through this
    ''' property.
    ''' </summary>
    <Column("Titel", False)>
    Public Shadows Property Titel As String
        Get
            Return GetValue(Of String)("Titel")
        End Get
        Private Set(value As String)
            SetValue(Of String)("Titel", value)
            OnPropertyChanged("Titel")
        End Set
    End Property

    ''' <summary>
    ''' Outside code reaches this value only through Kennwort. Assigning here stores the text
    ''' exactly as given, without passing it through Verschlüsseln, and raises a change only for
    ''' "Passwort".
    ''' </summary>
    <Column("Passwort", False)>
    Protected Property Passwort As String
        Get
            Return GetValue(Of String)("Passwort")
        End Get
        Set(value As String)
            SetValue(Of String)("Passwort", value)
            OnPropertyChanged("Passwort")
        End Set
    End Property

    ''' <summary>
    ''' Passwort holds the stored form, and this property converts it through Entschlüsseln and
    ''' Verschlüsseln. An empty or Nothing stored value returns "" without calling Entschlüsseln.
    ''' </summary>
    Public Property Kennwort As String
        Get
            Dim pass = Passwort
            If Not String.IsNullOrEmpty(pass) Then
                ' The value written by the setter reads back only if Entschlüsseln undoes
                ' Verschlüsseln for the same second argument, 1, which both calls pass.
                Return Entschlüsseln(pass, 1)
            End If
            Return ""
        End Get
        Set(value As String)
            Passwort = Verschlüsseln(value, 1)
            ' Only Kennwort is raised here; the Passwort setter raises its own change.
            OnPropertyChanged("Kennwort")
        End Set
    End Property

    <Column("Sicherheitsstufe", False)>
    Public Shadows Property Sicherheitsstufe As Integer
        Get
            Return GetValue(Of Integer)("Sicherheitsstufe")
        End Get
        Set(value As Integer)
            SetValue(Of Integer)("Sicherheitsstufe", value)
            OnPropertyChanged("Sicherheitsstufe")
        End Set
    End Property

    ''' <summary>
    ''' The change notification uses the column name, so setting Telephone raises "Telefon" and not
    ''' "Telephone". Fax, EMail, Website, Street, Country, PostalCode and Location do the same,
    ''' raising "Telefax", "UserEMail", "P_Internet", "Strasse", "Land", "PLZ" and "Ort".
    ''' </summary>
    <Column("Telefon", False)>
    Public Shadows Property Telephone As String Implements ICommunication.Telephone
        Get
            Return GetValue(Of String)("Telefon")
        End Get
        Set(value As String)
            SetValue(Of String)("Telefon", value)
            OnPropertyChanged("Telefon")
        End Set
    End Property

    <Column("Telefax", False)>
    Public Shadows Property Fax As String Implements ICommunication.Fax
        Get
            Return GetValue(Of String)("Telefax")
        End Get
        Set(value As String)
            SetValue(Of String)("Telefax", value)
            OnPropertyChanged("Telefax")
        End Set
    End Property

    ''' <summary>
    ''' Unlike Telephone, Fax and Website, this property carries no Implements clause, so it does
    ''' not serve as ICommunication's member.
    ''' </summary>
    <Column("UserEMail", False)>
    Public Shadows Property EMail As String
        Get
            Return GetValue(Of String)("UserEMail")
        End Get
        Set(value As String)
            SetValue(Of String)("UserEMail", value)
            OnPropertyChanged("UserEMail")
        End Set
    End Property

    <Column("P_Internet", False)>
    Public Shadows Property Website As String Implements ICommunication.Website
        Get
            Return GetValue(Of String)("P_Internet")
        End Get
        Set(value As String)
            SetValue(Of String)("P_Internet", value)
            OnPropertyChanged("P_Internet")
        End Set
    End Property

    <Column("Strasse", False)>
    Public Shadows Property Street As String Implements ILocation.Street
        Get
            Return GetValue(Of String)("Strasse")
        End Get
        Set(value As String)
            SetValue(Of String)("Strasse", value)
            OnPropertyChanged("Strasse")
        End Set
    End Property

    <Column("Land", False)>
    Public Shadows Property Country As String Implements ILocation.Country
        Get
            Return GetValue(Of String)("Land")
        End Get
        Set(value As String)
            SetValue(Of String)("Land", value)
            OnPropertyChanged("Land")
        End Set
    End Property

    <Column("PLZ", False)>
    Public Shadows Property PostalCode As String Implements ILocation.PostalCode
        Get
            Return GetValue(Of String)("PLZ")
        End Get
        Set(value As String)
            SetValue(Of String)("PLZ", value)
            OnPropertyChanged("PLZ")
        End Set
    End Property

    <Column("Ort", False)>
    Public Shadows Property Location As String Implements ILocation.Location
        Get
            Return GetValue(Of String)("Ort")
        End Get
        Set(value As String)
            SetValue(Of String)("Ort", value)
            OnPropertyChanged("Ort")
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Boolean column, and read back through GetValue(Of Boolean) like the other typed
    ''' properties.
    ''' </summary>
    <Column("AnwenderInaktiv", False)>
    Public Property AnwenderInaktiv As Boolean
        Get
            Return GetValue(Of Boolean)("AnwenderInaktiv")
        End Get
        Set(value As Boolean)
            SetValue(Of Boolean)("AnwenderInaktiv", value)
            OnPropertyChanged("AnwenderInaktiv")
        End Set
    End Property

#End Region

#Region "Methods"


    ''' <summary>
    ''' The picture file takes precedence over the icons. A gender icon is chosen only when no file
    ''' exists for this database and Nummer.
    ''' </summary>
    Protected Overrides Sub SetImage()
        ' Example: database "db" and Nummer 7 give ImageBaseDirectory\db_s_user7.jpg.
        Dim Filepath = System.IO.Path.Combine(ImageBaseDirectory, DB_Datenbank & "_s_user" & Nummer & ".jpg")
        If FileExists(Filepath) Then
            Image = New BitmapImage(New Uri(Filepath))
        Else
            ' Without a picture file, the icon is chosen by the gender of the first word of
            ' Username. Any other Gender value leaves Image unchanged.
            Select Case altatecClass.Vorname_M_W(Username.Split(" ")(0))
                Case "M"
                    Image = New ImageConverter().Convert("male.gif")
                Case "W"
                    Image = New ImageConverter().Convert("female.gif")
                Case Common.Gender.Undefined
                    Image = New ImageConverter().Convert("male_female.gif")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The display text of a User is its Username, and is Nothing while Username is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Username
    End Function


    ''' <summary>
    ''' An empty name returns Nothing without a query. The match ignores case and surrounding spaces
    ''' on both sides, so " Admin " finds "admin". Backslashes and quotes are escaped for the MySQL
    ''' literal.
    ''' </summary>
    Public Shared Function GetByName(fullName As String) As User
        If String.IsNullOrEmpty(fullName) Then Return Nothing
        ' Both sides are normalized before comparing: the column by TRIM and LOWER in SQL, the
        ' argument by ToLower and Trim in .NET before escaping. The whole clause, including the
        ' WHERE keyword, is passed as text to GetSingleEntity.
        Return Database.EntitySelection(Of User).GetSingleEntity("WHERE TRIM(LOWER(Username)) = '" & fullName.ToLower.Trim.Replace("\", "\\").Replace("'", "''") & "'")
    End Function

#End Region

End Class
End Namespace
