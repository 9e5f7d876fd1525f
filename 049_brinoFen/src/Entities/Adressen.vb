Imports System.IO
Imports System.Windows.Media.Imaging
Imports brinoFen.Common
Imports brinoFen.Database
Imports brinoFen.Database.Attributes
Imports brinoFen.Entities.Common
Namespace Entities

    ''' <summary>
    ''' Eine generische Klasse, um eine Adresse abzubilden
    ''' </summary>
    <Table("adressen")>
    Public Class Adressen
        Inherits EntityBase
        Implements ICommunication
        Implements ILocation
        Implements IAddressable
        Implements ICreatorReferencable

        ''' <summary>
        ''' Die eindeutige Identifikation des Datensatzes.
        ''' </summary>
        <Column("ALTATECNummer", True)>
        Shadows Property ALTATECNummer As Long Implements IAddressable.ALTATECNummer
            Get
                ' Reads the value stored under the key "ALTATECNummer" through EntityBase's
                ' GetValue. Shadows hides any base member of the same name, so code that holds
                ' this object typed as EntityBase reaches the base member and not this property.
                Return GetValue(Of Long)("ALTATECNummer")
            End Get
            Set
                ' The value is stored before OnPropertyChanged runs, so any listener that reads
                ' the property during the notification already sees the new number. Setting it
                ' does not recompute Image, even though SetImage builds its file name from this
                ' number.
                SetValue(Of Long)("ALTATECNummer", Value)
                OnPropertyChanged("ALTATECNummer")
            End Set
        End Property

        ''' <summary>
        ''' Every property below follows the same pattern: the getter and setter pass the column
        ''' name to EntityBase's value store, then raise change notification.
        ''' </summary>
        <Column("MatchCode")>
        Public Property MatchCode As String
            Get
                Return GetValue(Of String)("MatchCode")
            End Get
            Set(value As String)
                SetValue(Of String)("MatchCode", value)
                OnPropertyChanged("MatchCode")
            End Set
        End Property
        ''' <summary>
        ''' Maps ICreatorReferencable.Username onto the column "Angelegt_von". Creator looks up its
        ''' User by this value. The change notification carries the column name, not "Username", so
        ''' listeners must watch for "Angelegt_von".
        ''' </summary>
        <Column("Angelegt_von")>
        Public Property Username As String Implements ICreatorReferencable.Username
            Get
                Return GetValue(Of String)("Angelegt_von")
            End Get
            Set(value As String)
                SetValue(Of String)("Angelegt_von", value)
                OnPropertyChanged("Angelegt_von")
            End Set
        End Property
        ''' <summary>
        ''' FB1, FB2 and FB3 are joined in that order by ToString, which makes them the displayed
        ''' name of the address.
        ''' </summary>
        <Column("FB1")>
        Public Property FB1 As String
            Get
                Return GetValue(Of String)("FB1")
            End Get
            Set(value As String)
                SetValue(Of String)("FB1", value)
                OnPropertyChanged("FB1")
            End Set
        End Property
        <Column("FB2")>
        Public Property FB2 As String
            Get
                Return GetValue(Of String)("FB2")
            End Get
            Set(value As String)
                SetValue(Of String)("FB2", value)
                OnPropertyChanged("FB2")
            End Set
        End Property
        <Column("FB3")>
        Public Property FB3 As String
            Get
                Return GetValue(Of String)("FB3")
            End Get
            Set(value As String)
                SetValue(Of String)("FB3", value)
                OnPropertyChanged("FB3")
            End Set
        End Property
        ''' <summary>
        ''' Implements IAddressable.Sicherheitsstufe under the property name SStufe. Ansprechpartner
        ''' reads the same column name "SStufe" for its own read-only Sicherheitsstufe.
        ''' </summary>
        <Column("SStufe")>
        Public Property SStufe As Integer Implements IAddressable.Sicherheitsstufe
            Get
                Return GetValue(Of Integer)("SStufe")
            End Get
            Set(value As Integer)
                SetValue(Of Integer)("SStufe", value)
                OnPropertyChanged("SStufe")
            End Set
        End Property
        ''' <summary>
        ''' The ILocation members map to German column names: Street to "Strasse", Country to
        ''' "Land", PostalCode to "PLZ" and Location to "Ort". Each notification uses the column
        ''' name, for example "Strasse", not the property name "Street".
        ''' </summary>
        <Column("Strasse")>
        Public Property Street As String Implements ILocation.Street
            Get
                Return GetValue(Of String)("Strasse")
            End Get
            Set(value As String)
                SetValue(Of String)("Strasse", value)
                OnPropertyChanged("Strasse")
            End Set
        End Property
        <Column("Land")>
        Public Property Country As String Implements ILocation.Country
            Get
                Return GetValue(Of String)("Land")
            End Get
            Set(value As String)
                SetValue(Of String)("Land", value)
                OnPropertyChanged("Land")
            End Set
        End Property
        <Column("PLZ")>
        Public Property PostalCode As String Implements ILocation.PostalCode
            Get
                Return GetValue(Of String)("PLZ")
            End Get
            Set(value As String)
                SetValue(Of String)("PLZ", value)
                OnPropertyChanged("PLZ")
            End Set
        End Property
        <Column("Ort")>
        Public Property Location As String Implements ILocation.Location
            Get
                Return GetValue(Of String)("Ort")
            End Get
            Set(value As String)
                SetValue(Of String)("Ort", value)
                OnPropertyChanged("Ort")
            End Set
        End Property
        <Column("Bundesland")>
        Public Property Bundesland As String
            Get
                Return GetValue(Of String)("Bundesland")
            End Get
            Set(value As String)
                SetValue(Of String)("Bundesland", value)
                OnPropertyChanged("Bundesland")
            End Set
        End Property
        ''' <summary>
        ''' Telephone, Fax and Website implement ICommunication over the columns "Telefon",
        ''' "Telefax" and "Internet". Notifications again carry those column names.
        ''' </summary>
        <Column("Telefon")>
        Public Property Telephone As String Implements ICommunication.Telephone
            Get
                Return GetValue(Of String)("Telefon")
            End Get
            Set(value As String)
                SetValue(Of String)("Telefon", value)
                OnPropertyChanged("Telefon")
            End Set
        End Property
        <Column("Telefax")>
        Public Property Fax As String Implements ICommunication.Fax
            Get
                Return GetValue(Of String)("Telefax")
            End Get
            Set(value As String)
                SetValue(Of String)("Telefax", value)
                OnPropertyChanged("Telefax")
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the key "EMail" and implements IAddressable.EMail. Shadows hides any
        ''' base member named EMail, so this property is reached only through this type or the
        ''' interface.
        ''' </summary>
        Public Shadows Property EMail As String Implements IAddressable.EMail
            Get
                Return GetValue(Of String)("EMail")
            End Get
            Set
                SetValue(Of String)("EMail", Value)
                OnPropertyChanged("EMail")
            End Set
        End Property

        <Column("Internet")>
        Public Property Website As String Implements ICommunication.Website
            Get
                Return GetValue(Of String)("Internet")
            End Get
            Set(value As String)
                SetValue(Of String)("Internet", value)
                OnPropertyChanged("Internet")
            End Set
        End Property
        <Column("Kundenstatus")>
        Public Property Kundenstatus As String
            Get
                Return GetValue(Of String)("Kundenstatus")
            End Get
            Set(value As String)
                SetValue(Of String)("Kundenstatus", value)
                OnPropertyChanged("Kundenstatus")
            End Set
        End Property

        ''' <summary>
        ''' The parameterless constructor leaves all values to EntityBase's defaults, for a record
        ''' that is built up through the setters.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Hands the DataRow to EntityBase, which supplies every value that the GetValue calls
        ''' above return.
        ''' </summary>
        Public Sub New(row As DataRow)
            MyBase.New(row)
        End Sub

        ''' <summary>
        ''' Builds the picture path from ImageBaseDirectory, the database name, "_Adressen" and the
        ''' number, with no separator before the number. For example, database "altatec" and number
        ''' 42 give "altatec_Adressen42.jpg". If that file is absent, the bundled "company.png" is
        ''' loaded through ImageConverter instead.
        ''' </summary>
        Protected Overrides Sub SetImage()
            Dim imagePath As String = System.IO.Path.Combine(ImageBaseDirectory, altatecClass.DB_Datenbank & "_Adressen" & ALTATECNummer & ".jpg")
            If altatecClass.FileExists(imagePath) Then
                Image = New BitmapImage(New Uri(imagePath))
            Else
                Image = New ImageConverter().Convert(Nothing, Nothing, "company.png", Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Joins FB1, FB2 and FB3 with single spaces, then trims only the outer ends. Empty inner
        ''' parts leave doubled spaces: FB1 "A", FB2 "" and FB3 "C" give "A  C". Null parts count as
        ''' empty because the &amp; operator turns Nothing into "". If all three parts are empty,
        ''' the result is "".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return (FB1 & " " & FB2 & " " & FB3).Trim
        End Function

        ''' <summary>
        ''' Builds the filter text by appending the number as a numeric literal. For example, 42
        ''' gives "WHERE ParentID = 1 AND ALTATECNummer = 42". The method then returns the first
        ''' Ordner that EntitySelection yields for that filter.
        ''' </summary>
        Public Function ToOrdner() As Ordner
            Dim match As String = "WHERE ParentID = 1 AND ALTATECNummer = " & ALTATECNummer
            Return New EntitySelection(Of Ordner)(match, True, "").First
        End Function

        ''' <summary>
        ''' A fixed kind name for ICreatorReferencable. Ansprechpartner returns "Ansprechpartner" in
        ''' the same place.
        ''' </summary>
        Public ReadOnly Property Path As String Implements ICreatorReferencable.Path
            Get
                Return "Adresse"
            End Get
        End Property

        ''' <summary>
        ''' Read-only here, so a remark can only come from the loaded row. Ansprechpartner exposes
        ''' the same interface member with a setter.
        ''' </summary>
        Public ReadOnly Property Bemerkung As String Implements IAddressable.Bemerkung
            Get
                Return GetValue(Of String)("Bemerkung")
            End Get
        End Property

        ''' <summary>
        ''' Looks the user up by Username on every access, with no caching, so the result follows
        ''' any change to Username.
        ''' </summary>
        Public ReadOnly Property Creator As User Implements ICreatorReferencable.Creator
            Get
                Return User.GetByName(Username)
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Maps a contact-person record to the table "ansprechpartner" behind the same four interfaces
    ''' as Adressen. Its ILocation members point to the P_ columns, and ICommunication mixes company
    ''' columns with the P_ column for the website.
    ''' </summary>
    <Table("ansprechpartner")>
    Public Class Ansprechpartner
        Inherits EntityBase
        Implements ICommunication
        Implements ILocation
        Implements IAddressable
        Implements ICreatorReferencable


        ''' <summary>
        ''' The counter that SetImage appends to the picture file name. The Column attribute lists
        ''' both the umlaut spelling and the transliterated spelling of the column.
        ''' </summary>
        <Column("Zähler", "Zaehler", True)>
        Public Shadows Property Zaehler As Long
            Get
                Return GetValue(Of Long)("Zaehler")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Zähler", value)
                OnPropertyChanged("Zaehler")
            End Set
        End Property

        ''' <summary>
        ''' Implements IAddressable.ALTATECNummer over the key "ALTATECNummer", the same key that
        ''' Adressen uses for its number.
        ''' </summary>
        Shadows Property ALTATECNummer As Long Implements IAddressable.ALTATECNummer
            Get
                Return GetValue(Of Long)("ALTATECNummer")
            End Get
            Set
                SetValue(Of Long)("ALTATECNummer", Value)
                OnPropertyChanged("ALTATECNummer")
            End Set
        End Property

        ''' <summary>
        ''' The key is spelled "Angelegt_Von" here and "Angelegt_von" in Adressen. Keep each class's
        ''' spelling when changing either one, because the key is passed as text to GetValue and
        ''' SetValue.
        ''' </summary>
        <Column("Angelegt_Von")>
        Public Property Username As String Implements ICreatorReferencable.Username
            Get
                Return GetValue(Of String)("Angelegt_Von")
            End Get
            Set(value As String)
                SetValue(Of String)("Angelegt_Von", value)
                OnPropertyChanged("Angelegt_Von")
            End Set
        End Property
        <Column("Anrede")>
        Public Property Anrede As String
            Get
                Return GetValue(Of String)("Anrede")
            End Get
            Set(value As String)
                SetValue(Of String)("Anrede", value)
                OnPropertyChanged("Anrede")
            End Set
        End Property
        <Column("AnsprechpartnerVorname")>
        Public Property AnsprechpartnerVorname As String
            Get
                Return GetValue(Of String)("AnsprechpartnerVorname")
            End Get
            Set(value As String)
                SetValue(Of String)("AnsprechpartnerVorname", value)
                OnPropertyChanged("AnsprechpartnerVorname")
            End Set
        End Property
        <Column("AnsprechpartnerNachname")>
        Public Property AnsprechpartnerNachname As String
            Get
                Return GetValue(Of String)("AnsprechpartnerNachname")
            End Get
            Set(value As String)
                SetValue(Of String)("AnsprechpartnerNachname", value)
                OnPropertyChanged("AnsprechpartnerNachname")
            End Set
        End Property

        <Column("Funktion")>
        Public Property Funktion As String
            Get
                Return GetValue(Of String)("Funktion")
            End Get
            Set(value As String)
                SetValue(Of String)("Funktion", value)
                OnPropertyChanged("Funktion")
            End Set
        End Property
        <Column("Abteilung")>
        Public Property Abteilung As String
            Get
                Return GetValue(Of String)("Abteilung")
            End Get
            Set(value As String)
                SetValue(Of String)("Abteilung", value)
                OnPropertyChanged("Abteilung")
            End Set
        End Property

        ''' <summary>
        ''' Telephone and Fax implement ICommunication over the company columns "Telefon" and
        ''' "Telefax", not over the private P_Telefon and P_Telefax.
        ''' </summary>
        <Column("Telefon")>
        Public Property Telephone As String Implements ICommunication.Telephone
            Get
                Return GetValue(Of String)("Telefon")
            End Get
            Set(value As String)
                SetValue(Of String)("Telefon", value)
                OnPropertyChanged("Telefon")
            End Set
        End Property
        <Column("Telefax")>
        Public Property Fax As String Implements ICommunication.Fax
            Get
                Return GetValue(Of String)("Telefax")
            End Get
            Set(value As String)
                SetValue(Of String)("Telefax", value)
                OnPropertyChanged("Telefax")
            End Set
        End Property
        <Column("Mobiltelefon")>
        Public Property Mobiltelefon As String
            Get
                Return GetValue(Of String)("Mobiltelefon")
            End Get
            Set(value As String)
                SetValue(Of String)("Mobiltelefon", value)
                OnPropertyChanged("Mobiltelefon")
            End Set
        End Property
        ''' <summary>
        ''' The Column attribute carries both the hyphenated and the unhyphenated name of the e-mail
        ''' column. Notification is raised as "EMail".
        ''' </summary>
        <Column("E-Mail", "EMail")>
        Public Shadows Property EMail As String Implements IAddressable.EMail
            Get
                Return GetValue(Of String)("EMail")
            End Get
            Set
                SetValue(Of String)("E-Mail", Value)
                OnPropertyChanged("EMail")
            End Set
        End Property
        ''' <summary>
        ''' Unlike in Adressen, the remark here is writable and notifies under "Bemerkung".
        ''' </summary>
        <Column("Bemerkung")>
        Public Property Bemerkung As String Implements IAddressable.Bemerkung
            Get
                Return GetValue(Of String)("Bemerkung")
            End Get
            Set(value As String)
                SetValue(Of String)("Bemerkung", value)
                OnPropertyChanged("Bemerkung")
            End Set
        End Property

        ' Daten außerhalb des Unternehmens
        <Column("P_Strasse")>
        Public Property Street As String Implements ILocation.Street
            Get
                ' Because ILocation.Street, Country, PostalCode and Location map to the P_
                ' columns, any code that treats a contact as an ILocation gets the private
                ' address, not the company address.
                Return GetValue(Of String)("P_Strasse")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Strasse", value)
                OnPropertyChanged("P_Strasse")
            End Set
        End Property
        <Column("P_Land")>
        Public Property Country As String Implements ILocation.Country
            Get
                Return GetValue(Of String)("P_Land")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Land", value)
                OnPropertyChanged("P_Land")
            End Set
        End Property
        <Column("P_PLZ")>
        Public Property PostalCode As String Implements ILocation.PostalCode
            Get
                Return GetValue(Of String)("P_PLZ")
            End Get
            Set(value As String)
                SetValue(Of String)("P_PLZ", value)
                OnPropertyChanged("P_PLZ")
            End Set
        End Property
        <Column("P_Ort")>
        Public Property Location As String Implements ILocation.Location
            Get
                Return GetValue(Of String)("P_Ort")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Ort", value)
                OnPropertyChanged("P_Ort")
            End Set
        End Property
        ''' <summary>
        ''' P_Bemerkung, P_Telefon, P_Telefax, P_EMail and P_Mobil belong to no interface. They are
        ''' reachable only through this type.
        ''' </summary>
        <Column("P_Bemerkung")>
        Public Property P_Bemerkung As String
            Get
                Return GetValue(Of String)("P_Bemerkung")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Bemerkung", value)
                OnPropertyChanged("P_Bemerkung")
            End Set
        End Property
        <Column("P_Telefon")>
        Public Property P_Telefon As String
            Get
                Return GetValue(Of String)("P_Telefon")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Telefon", value)
                OnPropertyChanged("P_Telefon")
            End Set
        End Property
        <Column("P_Telefax")>
        Public Property P_Telefax As String
            Get
                Return GetValue(Of String)("P_Telefax")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Telefax", value)
                OnPropertyChanged("P_Telefax")
            End Set
        End Property
        <Column("P_E-Mail", "P_EMail")>
        Public Shadows Property P_EMail As String
            Get
                Return GetValue(Of String)("P_EMail")
            End Get
            Set(value As String)
                SetValue(Of String)("P_E-Mail", value)
                OnPropertyChanged("P_EMail")
            End Set
        End Property
        ''' <summary>
        ''' ICommunication.Website comes from the private column "P_Internet", while Telephone and
        ''' Fax come from the company columns. A caller using ICommunication therefore gets values
        ''' from both groups.
        ''' </summary>
        <Column("P_Internet")>
        Public Property Website As String Implements ICommunication.Website
            Get
                Return GetValue(Of String)("P_Internet")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Internet", value)
                OnPropertyChanged("P_Internet")
            End Set
        End Property
        <Column("P_Mobil")>
        Public Property P_Mobil As String
            Get
                Return GetValue(Of String)("P_Mobil")
            End Get
            Set(value As String)
                SetValue(Of String)("P_Mobil", value)
                OnPropertyChanged("P_Mobil")
            End Set
        End Property
        ''' <summary>
        ''' Read and written as Date through GetValue(Of Date). Whatever EntityBase returns for an
        ''' empty column is what callers receive.
        ''' </summary>
        <Column("Geburtstag")>
        Public Property Geburtstag As Date
            Get
                Return GetValue(Of Date)("Geburtstag")
            End Get
            Set(value As Date)
                SetValue(Of Date)("Geburtstag", value)
                OnPropertyChanged("Geburtstag")
            End Set
        End Property
        <Column("Kurzname")>
        Public Property Kurzname As String
            Get
                Return GetValue(Of String)("Kurzname")
            End Get
            Set(value As String)
                SetValue(Of String)("Kurzname", value)
                OnPropertyChanged("Kurzname")
            End Set
        End Property
        <Column("Beruf")>
        Public Property Beruf As String
            Get
                Return GetValue(Of String)("Beruf")
            End Get
            Set(value As String)
                SetValue(Of String)("Beruf", value)
                OnPropertyChanged("Beruf")
            End Set
        End Property

        ''' <summary>
        ''' Builds the path as in Adressen, but with "_Ansprechpartner" and the Zaehler value. For
        ''' example, database "altatec" and Zaehler 7 give "altatec_Ansprechpartner7.jpg". The
        ''' fallback picture is "male_female.gif".
        ''' </summary>
        Protected Overrides Sub SetImage()
            Dim imagePath As String = System.IO.Path.Combine(ImageBaseDirectory, altatecClass.DB_Datenbank & "_Ansprechpartner" & Zaehler & ".jpg")
            If altatecClass.FileExists(imagePath) Then
                Image = New BitmapImage(New Uri(imagePath))
            Else
                Image = New ImageConverter().Convert(Nothing, Nothing, "male_female.gif", Nothing)
            End If
        End Sub

        Public Sub New()
        End Sub
        Public Sub New(row As DataRow)
            MyBase.New(row)
        End Sub
        ''' <summary>
        ''' Joins the first and last name with one space and does not trim. An empty first name
        ''' therefore gives a leading space, and two empty names give " ".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return AnsprechpartnerVorname & " " & AnsprechpartnerNachname
        End Function

        ''' <summary>
        ''' Read-only over the column "SStufe", so a contact's security level can only come from the
        ''' loaded row.
        ''' </summary>
        Public ReadOnly Property Sicherheitsstufe As Integer Implements IAddressable.Sicherheitsstufe
            Get
                Return GetValue(Of Integer)("SStufe")
            End Get
        End Property

        Public ReadOnly Property Path As String Implements ICreatorReferencable.Path
            Get
                Return "Ansprechpartner"
            End Get
        End Property

        ''' <summary>
        ''' A fresh User lookup by Username on each read, as in Adressen.
        ''' </summary>
        Public ReadOnly Property Creator As User Implements ICreatorReferencable.Creator
            Get
                Return User.GetByName(Username)
            End Get
        End Property
    End Class
End Namespace
