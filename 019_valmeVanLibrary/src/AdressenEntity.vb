''' <summary>
''' Wraps one DataRow of the adressen table and exposes its columns as strings. Each getter reads
''' through the inherited Row function and each setter writes through SetRowValue, so the entity
''' keeps no copies of column values and changes go straight into the loaded row. The read-only
''' address parts, Name, Mail, ID and Image satisfy IContact, with Name built from the three FB
''' columns. An entity made with the parameterless constructor has no row, so its getters yield
''' empty strings and its setters do nothing.
''' </summary>
Public Class AdressenEntity
    Inherits EntityBase

    Implements IContact

    'ALTATECNummer	MatchCode	Name leer	Name	FB1	FB2	FB3	Postfach	Leer	Strasse	PLZ	Ort	Kundengruppe	Telefon	Telefax	EMail	auusgeschieden	Land	Internet	Bundesland	Adressgruppe	Bemerkung	Kundennummer	Lieferantennummer
    Public Shadows Property AltatecNummer() As String
        Get
            ' Row returns Nothing only when no DataRow is loaded. A database NULL comes back as an
            ' empty string through DBNull.ToString. A column missing from the table makes the row
            ' indexer throw before this check is reached.
            If Row("ALTATECNummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("ALTATECNummer").ToString
            End If
        End Get
        Set(value As String)
            ' SetRowValue writes only when a row is loaded and its table has this column.
            ' Otherwise the value is dropped without error, and a later get does not return it.
            SetRowValue("ALTATECNummer", value)
        End Set
    End Property
    Private _altatecNummer As String
    Public Shadows Property MatchCode() As String
        Get
            If Row("MatchCode") Is Nothing Then
                Return String.Empty
            Else
                Return Row("MatchCode").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("MatchCode", value)
        End Set
    End Property
    Private _matchCode As String
    ''' <summary>
    ''' FB1 to FB3 are the three parts that Name joins with spaces.
    ''' </summary>
    Public Shadows Property FB1() As String
        Get
            If Row("FB1") Is Nothing Then
                Return String.Empty
            Else
                Return Row("FB1").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("FB1", value)
        End Set
    End Property
    Private _fb1 As String

    Public Shadows Property FB2() As String
        Get
            If Row("FB2") Is Nothing Then
                Return String.Empty
            Else
                Return Row("FB2").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("FB2", value)
        End Set
    End Property
    Private _fb2 As String

    Public Shadows Property FB3() As String
        Get
            If Row("FB3") Is Nothing Then
                Return String.Empty
            Else
                Return Row("FB3").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("FB3", value)
        End Set
    End Property
    Private _fb3 As String
    ''' <summary>
    ''' The address parts from here to Bemerkung have no setter because they implement read-only
    ''' IContact members. Callers can still change them through the public SetRowValue with the
    ''' column name.
    ''' </summary>
    Public Shadows ReadOnly Property Strasse() As String Implements IContact.Strasse
        Get
            If Row("Strasse") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Strasse").ToString
            End If
        End Get
    End Property
    Public Shadows ReadOnly Property Ort() As String Implements IContact.Ort
        Get
            If Row("Ort") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Ort").ToString
            End If
        End Get
    End Property
    Private _ort As String
    Public Shadows ReadOnly Property PLZ() As String Implements IContact.PLZ
        Get
            If Row("PLZ") Is Nothing Then
                Return String.Empty
            Else
                Return Row("PLZ").ToString
            End If
        End Get
    End Property
    Private _plz As String

    Public Shadows ReadOnly Property Land() As String Implements IContact.Land
        Get
            If Row("Land") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Land").ToString
            End If
        End Get
    End Property
    Private _land As String

    Public Shadows ReadOnly Property Bemerkung() As String Implements IContact.Bemerkung
        Get
            If Row("Bemerkung") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Bemerkung").ToString
            End If
        End Get
    End Property
    Private _bemerkung As String

    ''' <summary>
    ''' Telefon is also reached through the Telephone alias further down, which is not part of
    ''' IContact.
    ''' </summary>
    Public Shadows Property Telefon() As String
        Get
            If Row("Telefon") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Telefon").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Telefon", value)
        End Set
    End Property
    Private _telefon As String

    Public Shadows Property Telefax() As String
        Get
            If Row("Telefax") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Telefax").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Telefax", value)
        End Set
    End Property
    Private _telefax As String
    Public Shadows Property EMail() As String
        Get
            If Row("EMail") Is Nothing Then
                Return String.Empty
            Else
                Return Row("EMail").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("EMail", value)
        End Set
    End Property
    Private _eMail As String
    Public Shadows Property Internet() As String
        Get
            If Row("Internet") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Internet").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Internet", value)
        End Set
    End Property
    Private _internet As String

    Public Shadows Property Bundesland() As String
        Get
            If Row("Bundesland") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Bundesland").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Bundesland", value)
        End Set
    End Property
    Private _bundesland As String

    Public Shadows Property Adressgruppe() As String
        Get
            If Row("Adressgruppe") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Adressgruppe").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Adressgruppe", value)
        End Set
    End Property
    Private _adressgruppe As String

    ''' <summary>
    ''' Customer and supplier numbers are kept as text like every other column, so numeric database
    ''' values arrive in their ToString form.
    ''' </summary>
    Public Shadows Property Kundennummer() As String
        Get
            If Row("Kundennummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Kundennummer").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Kundennummer", value)
        End Set
    End Property
    Private _kundennummer As String

    Public Shadows Property Lieferantennummer() As String
        Get
            If Row("Lieferantennummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Lieferantennummer").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Lieferantennummer", value)
        End Set
    End Property
    Private _lieferantennummer As String

    ''' <summary>
    ''' Leaves the inherited row unset, so every column reads as empty until ReloadRow supplies a
    ''' row.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' EntityBase keeps a reference to this row, so later setter calls change this same DataRow.
    ''' </summary>
    Public Sub New(ByVal row As DataRow)

        MyBase.New(row)

    End Sub
    Public Overrides Function ToString() As String
        ' Returns the key value, or an empty string when no row is loaded.
        Return AltatecNummer
    End Function
    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' Despite the property name, this yields the key column's name, not its value.
            Return "ALTATECNummer"
        End Get
    End Property
    Public Overrides ReadOnly Property Tablename() As Modules
        Get
            ' EntityBase.GetTableName turns this enum member into the table name string.
            Return Modules.adressen
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IContact.Name
        Get
            ' Joins the parts with single spaces even when some are empty. FB1 "Acme", FB2 "Tools"
            ' and FB3 "" give "Acme Tools " with a trailing space, and with no row the result is
            ' two spaces.
            Return FB1 & " " & FB2 & " " & FB3
        End Get
    End Property
    Public ReadOnly Property Telephone As String
        Get
            ' Telephone and Mail are read-only aliases of Telefon and EMail; only Mail belongs to
            ' IContact.
            Return Telefon
        End Get
    End Property
    Public ReadOnly Property Mail() As String Implements IContact.Mail
        Get
            Return EMail
        End Get
    End Property
    ''' <summary>
    ''' ID and InterfaceALTATECNr both return ALTATECNummer for an address.
    ''' </summary>
    Public ReadOnly Property ID() As String Implements IContact.ID
        Get
            Return AltatecNummer
        End Get
    End Property

    Public ReadOnly Property InterfaceALTATECNr() As String Implements IContact.InterfaceALTATECNr
        Get
            Return AltatecNummer
        End Get
    End Property
    Public ReadOnly Property Image() As String Implements IContact.Image
        Get
            ' Builds on DefaultImagePath, giving the relative path
            ' "../../content/images/defaultimg/company.png".
            Return DefaultImagePath & "company.png"
        End Get
    End Property
End Class
