Imports System
''' <summary>
''' Contact person row from the ansprechpartner table. The IContact address members read the private
''' P_ columns, while Bemerkung reads the plain column.
''' </summary>
Public Class AnsprechpartnerEntity
    Inherits EntityBase
    Implements IContact

    ''' <summary>
    ''' Shadows hides any EntityBase member named Zaehler, so code holding the object typed as
    ''' EntityBase reaches the base member, not this one. This property feeds both ToString and ID,
    ''' so changing its column changes both.
    ''' </summary>
    Public Shadows Property Zaehler() As String
        Get
            ' The column name contains an umlaut. The property is spelled Zaehler.
            If Row("Zähler") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Zähler").ToString
            End If
        End Get
        Set(value As String)
            ' Each setter passes SetRowValue the same column name its getter reads, so a renamed
            ' column must be changed in both places. Every property below follows this pattern.
            SetRowValue("Zähler", value)
        End Set
    End Property
    Private _zaehler As String

    Public Shadows Property AltatecNummer() As String
        Get
            ' InterfaceALTATECNr returns this column, while ID returns Zaehler, so the two
            ' IContact identifiers come from different columns.
            If Row("ALTATECNummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("ALTATECNummer").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("ALTATECNummer", value)
        End Set
    End Property
    Private _altatecNummer As String

    Public Shadows Property Anrede() As String
        Get
            If Row("Anrede") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Anrede").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Anrede", value)
        End Set
    End Property
    Private _anrede As String

    Public Shadows Property Vorname() As String
        Get
            ' Vorname and Nachname map to the longer Ansprechpartner-prefixed column names.
            ' Property and column names differ here, so search by column name when tracing stored
            ' data.
            If Row("AnsprechpartnerVorname") Is Nothing Then
                Return String.Empty
            Else
                Return Row("AnsprechpartnerVorname").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("AnsprechpartnerVorname", value)
        End Set
    End Property
    Private _vorname As String

    Public Shadows Property Nachname() As String
        Get
            If Row("AnsprechpartnerNachname") Is Nothing Then
                Return String.Empty
            Else
                Return Row("AnsprechpartnerNachname").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("AnsprechpartnerNachname", value)
        End Set
    End Property
    Private _nachname As String

    Public Shadows Property Funktion() As String
        Get
            If Row("Funktion") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Funktion").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Funktion", value)
        End Set
    End Property
    Private _funktion As String

    Public Shadows Property Abteilung() As String
        Get
            If Row("Abteilung") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Abteilung").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Abteilung", value)
        End Set
    End Property
    Private _abteilung As String

    ''' <summary>
    ''' Telefon, Telefax, EMail and Mobiltelefon read the business columns. Their private
    ''' counterparts are the P_ properties further down.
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

    Public Shadows Property Mobiltelefon() As String
        Get
            If Row("Mobiltelefon") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Mobiltelefon").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("Mobiltelefon", value)
        End Set
    End Property
    Private _mobiltelefon As String

    ''' <summary>
    ''' P_Telefon shares its column with TelefonPrivat, so writing through either one changes what
    ''' both return.
    ''' </summary>
    Public Shadows Property P_Telefon() As String
        Get
            If Row("P_Telefon") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Telefon").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_Telefon", value)
        End Set
    End Property
    Private _p_telefon As String

    Public Shadows Property P_Telefax() As String
        Get
            If Row("P_Telefax") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Telefax").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_Telefax", value)
        End Set
    End Property
    Private _p_telefax As String

    Public Shadows Property P_EMail() As String
        Get
            If Row("P_EMail") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_EMail").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_EMail", value)
        End Set
    End Property
    Private _p_eMail As String

    Public Shadows Property P_Mobil() As String
        Get
            If Row("P_Mobil") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Mobil").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_Mobil", value)
        End Set
    End Property
    Private _p_mobil As String

    Public Shadows Property SkypeAdresse() As String
        Get
            If Row("SkypeAdresse") Is Nothing Then
                Return String.Empty
            Else
                Return Row("SkypeAdresse").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("SkypeAdresse", value)
        End Set
    End Property
    Private _skypeadresse As String

    ''' <summary>
    ''' P_Internet and Internet read and write the same P_Internet column.
    ''' </summary>
    Public Shadows Property P_Internet() As String
        Get
            If Row("P_Internet") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Internet").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_Internet", value)
        End Set
    End Property
    Private _p_internet As String

    ''' <summary>
    ''' The first 10 characters are kept, so "08.07.1970 00:00:00" becomes "08.07.1970". This relies
    ''' on a text form whose date part is exactly 10 characters long.
    ''' </summary>
    Public Shadows Property Geburtstag() As String
        Get
            ' A present value then goes through the 10-character cut below.
            If Row("Geburtstag") Is Nothing Then
                Return String.Empty
            Else
                '08.07.1970 00:00:00
                Try
                    ' A value shorter than 10 characters, including "" for NULL, makes Substring
                    ' throw. The catch then returns it unchanged.
                    Return Row("Geburtstag").ToString.Substring(0, 10)

                Catch ex As Exception
                    ' The fallback rereads the column. A value like "8.7.1970" (8 characters) is
                    ' returned whole, while "1970-07-08 00:00:00" would be cut to "1970-07-08".
                    Return Row("Geburtstag").ToString
                End Try

            End If
        End Get
        Set(value As String)
            ' The setter stores only into _geburtstag. The getter never reads that field, so an
            ' assigned birthday is not returned by Geburtstag and is not passed to SetRowValue.
            _geburtstag = value
        End Set
    End Property
    Private _geburtstag As String


    ''' <summary>
    ''' Reads the same P_Telefon column as P_Telefon. Internet below likewise reads P_Internet.
    ''' </summary>
    Public Shadows Property TelefonPrivat() As String
        Get
            If Row("P_Telefon") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Telefon").ToString
            End If
        End Get
        Set(value As String)
            ' Writes the same P_Telefon column as the P_Telefon setter.
            SetRowValue("P_Telefon", value)
        End Set
    End Property
    Private _telefonPrivat As String

    Public Shadows Property Internet() As String
        Get
            If Row("P_Internet") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Internet").ToString
            End If
        End Get
        Set(value As String)
            SetRowValue("P_Internet", value)
        End Set
    End Property
    Private _internet As String
    ''' <summary>
    ''' True when the Bild column's text is not blank. A NULL gives "" and therefore False. Binary
    ''' content converts to its type name and therefore counts as present.
    ''' </summary>
    Public Shadows Property BildExists() As Boolean
        Get
            ' The two False results come from different cases. Nothing from Row returns here,
            ' while a present but blank text value returns False below.
            If Row("Bild") Is Nothing Then
                Return False
            Else
                ' IsNullOrWhiteSpace treats "", spaces and tabs alike, so a Bild value of " "
                ' gives False.
                If String.IsNullOrWhiteSpace(Row("Bild").ToString) Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Get
        Set(value As Boolean)
            ' As with Geburtstag, the setter writes only _bildExists. The getter ignores that
            ' field and recomputes from the Bild column on every read.
            _bildExists = value
        End Set
    End Property
    Private _bildExists As Boolean

    ''' <summary>
    ''' Nothing here sets a row. Every getter on an instance built this way depends on the Row the
    ''' base class provides.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal row As DataRow)

        ' The DataRow handed to the base is the one every getter reads and every setter passes to
        ' SetRowValue.
        MyBase.New(row)

    End Sub

    Public Overrides Function ToString() As String
        ' Returns the Zähler counter, so a list showing these entities displays the counter text,
        ' or "" when Row yields Nothing.
        Return Zaehler
    End Function
    ''' <summary>
    ''' The backticks make this a quoted MySQL identifier that can go straight into SQL.
    ''' AdressenEntity and FirmaemisEntity return their names unquoted.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' This is the column name, not this row's counter value. The value itself comes from
            ' Zaehler or ID.
            Return "`Zähler`"
        End Get
    End Property
    Public Overrides ReadOnly Property Tablename() As Modules
        Get
            ' Identifies the ansprechpartner table through the Modules enumeration.
            Return Modules.ansprechpartner
        End Get
    End Property
    Public ReadOnly Property Image() As String Implements IContact.Image
        Get
            ' The comparison is exact after lowercasing, so "Fr." or "Herr " with a trailing space
            ' falls through to the company icon. So does an empty Anrede.
            Select Case Me.Anrede.ToLower
                ' Anrede "FRAU" lowercases to "frau" and yields female.png. "Hr" becomes "hr" and
                ' yields male.png. "Dr." matches nothing and yields company.png. No separator is
                ' inserted, so the file name is appended directly to DefaultImagePath.
                Case "frau", "fr"
                    Return DefaultImagePath & "female.png"
                Case "herr", "hr"
                    Return DefaultImagePath & "male.png"
                Case Else
                    Return DefaultImagePath & "company.png"

            End Select

        End Get

    End Property

    ''' <summary>
    ''' Gibt die EMail zurück
    ''' </summary>
    Public ReadOnly Property Mail() As String Implements IContact.Mail
        Get
            ' Mail uses the business EMail column, not P_EMail, even though the IContact address
            ' members below use the private columns.
            Return EMail
        End Get
    End Property

    ''' <summary>
    ''' Empty parts leave double spaces. Anrede "Herr" with an empty Vorname gives "Herr", two
    ''' spaces, then Nachname.
    ''' </summary>
    Public Overloads ReadOnly Property Name() As String Implements IContact.Name
        Get
            ' Anrede, Vorname and Nachname each fall back to "" when Row yields Nothing, so the
            ' result is never Nothing. With all three empty the result is just two spaces.
            Return Anrede & " " & Vorname & " " & Nachname
        End Get
    End Property

    ''' <summary>
    ''' Telephone is declared with Shadows and not tied to IContact. It returns the business Telefon
    ''' column, not P_Telefon.
    ''' </summary>
    Public Shadows ReadOnly Property Telephone() As String
        Get
            Return Telefon
        End Get
    End Property
    ''' <summary>
    ''' ID is the Zähler counter, not ALTATECNummer.
    ''' </summary>
    Public ReadOnly Property ID() As String Implements IContact.ID
        Get
            ' Gives the same value as ToString, so a contact's ID and its display text always
            ' match.
            Return Zaehler
        End Get
    End Property

    ''' <summary>
    ''' Returns the ALTATECNummer column, which AdressenEntity uses as its ID.
    ''' </summary>
    Public ReadOnly Property InterfaceALTATECNr() As String Implements IContact.InterfaceALTATECNr
        Get
            ' Goes through the AltatecNummer getter, so a Nothing from Row arrives here as "".
            Return AltatecNummer
        End Get
    End Property

    ''' <summary>
    ''' Street, country, postcode and town come from the private P_ columns, not from business
    ''' address columns.
    ''' </summary>
    Public Overloads ReadOnly Property Strasse() As String Implements IContact.Strasse
        Get
            ' Strasse, Land, PLZ and Ort have no setters, and nothing in this class writes
            ' P_Strasse, P_Land, P_PLZ or P_Ort.
            If Row("P_Strasse") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Strasse").ToString
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property Land() As String Implements IContact.Land
        Get
            ' Overloads hides only a base member with the same name and signature, if EntityBase
            ' has one. Callers going through IContact reach these versions.
            If Row("P_Land") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Land").ToString
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property PLZ() As String Implements IContact.PLZ
        Get
            If Row("P_PLZ") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_PLZ").ToString
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property Ort() As String Implements IContact.Ort
        Get
            If Row("P_Ort") Is Nothing Then
                Return String.Empty
            Else
                Return Row("P_Ort").ToString
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property Bemerkung() As String Implements IContact.Bemerkung
        Get
            ' The remark comes back exactly as stored, with no trimming, so a remark of only
            ' spaces is returned as spaces.
            If Row("Bemerkung") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Bemerkung").ToString
            End If
        End Get
    End Property
End Class
