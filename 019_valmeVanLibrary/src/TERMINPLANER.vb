' Turns rows of the appointment table and its group table, held by EntityBase in Row, into
' read-only properties for display. Most TerminplanerEntity getters return the column text, or an
' empty string when the column value is Nothing, while a few reformat dates, add labels or read
' flags from text. PrivatJN, combined with a comparison of the shared TPUser and Username values,
' hides subject, place, contact, remarks and phone number of private appointments from other
' users. Firmenbezeichnung reaches into the address table and caches its result; both entities
' name Nummer as key column and report their module through Tablename.
Imports System.Globalization

Public Class TerminplanerEntity
    Inherits EntityBase
    Private _bildText As String
    ''' <summary>
    ''' Cache for Firmenbezeichnung; it stays empty until a lookup finds an address.
    ''' </summary>
    Private _firmenbezeichnung As String

    Public ReadOnly Property Nummer As String
        Get
            If Row("Nummer") IsNot Nothing Then
                Return Row("Nummer").ToString
            Else
                Return String.Empty
            End If

        End Get
    End Property
    Public ReadOnly Property ALTATECNummer As String
        Get
            If Row("ALTATECNummer") IsNot Nothing Then
                Return Row("ALTATECNummer").ToString
            Else
                Return String.Empty
            End If

        End Get
    End Property
    Public ReadOnly Property Datum As String
        Get
            If Row("Datum") IsNot Nothing Then
                ' Parses the stored text with the current culture and reformats it as
                ' day.month.year; text that doesn't parse throws FormatException.
                Return System.DateTime.Parse(Row("Datum").ToString).ToString("dd.MM.yyyy")
            Else
                Return String.Empty
            End If

        End Get
    End Property
    Public ReadOnly Property Wochentag As String
        Get
            If Row("Datum") IsNot Nothing Then
                ' Same parse as Datum, formatted as the full German weekday name, for example
                ' Montag, whatever the current culture is.
                Return System.DateTime.Parse(Row("Datum").ToString).ToString("dddd", New CultureInfo("de-DE").DateTimeFormat)
            Else
                Return String.Empty
            End If

        End Get
    End Property
    Public ReadOnly Property Von As String
        Get
            If Row("Von") IsNot Nothing Then
                Return Row("Von").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property VonText As String
        Get
            If Row("Von") IsNot Nothing Then
                ' Prefixes the label for display; an empty value still gives the label alone.
                Return "Von: " + Row("Von").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Bis As String
        Get
            If Row("Bis") IsNot Nothing Then
                Return Row("Bis").ToString
            Else
                Return String.Empty
            End If

        End Get
    End Property
    Public ReadOnly Property BisText As String
        Get
            If Row("Bis") IsNot Nothing Then
                Return "Bis: " + Row("Bis").ToString
            Else
                Return String.Empty
            End If

        End Get
    End Property
    ''' <summary>
    ''' The setter keeps the text in the field and also hands it to SetRowValue from EntityBase; the
    ''' getter reads only the field, never the row.
    ''' </summary>
    Public Property BildText As String
        Get
            Return _bildText
        End Get
        Set(value As String)
            _bildText = value
            Me.SetRowValue(Of String)(_bildText, value)
        End Set
    End Property
    Public ReadOnly Property Anwender As String
        Get
            If Row("Anwender") IsNot Nothing Then
                Return Row("Anwender").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property Betreff As String
        Get
            ' Private appointments show Privater Termin to anyone whose Username differs from
            ' TPUser; the owner, and everyone for non-private rows, sees the stored subject.
            If PrivatJN And altatecClass.TPUser <> altatecClass.Username Then
                Return "Privater Termin"
            Else
                If Row("Betreff") IsNot Nothing Then
                    Return Row("Betreff").ToString
                Else
                    Return String.Empty
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Follows the privacy rule of Betreff but returns an empty string instead of a placeholder;
    ''' ASP and Telefonnummer do the same, while Bemerkung shows the placeholder like Betreff.
    ''' </summary>
    Public ReadOnly Property Ort As String
        Get
            If PrivatJN And altatecClass.TPUser <> altatecClass.Username Then
                Return String.Empty
            ElseIf Row("Ort") IsNot Nothing Then
                Return Row("Ort").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Bemerkung As String
        Get
            If PrivatJN And altatecClass.TPUser <> altatecClass.Username Then
                Return "Privater Termin"
            ElseIf Row("Bemerkung") IsNot Nothing Then
                Return Row("Bemerkung").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Datumvon As String
        Get
            If Row("Datumvon") IsNot Nothing Then
                Return Row("Datumvon").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Datumbis As String
        Get
            If Row("Datumbis") IsNot Nothing Then
                Return Row("Datumbis").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property ASP As String
        Get
            If PrivatJN And altatecClass.TPUser <> altatecClass.Username Then
                Return String.Empty
            ElseIf Row("ASP") IsNot Nothing Then
                Return Row("ASP").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' True only when Kategorie is exactly two characters and the second is 1: for 31, Remove(0, 1)
    ''' leaves 1 and gives True, while 30 gives False. Any other length leaves the Get without a
    ''' Return, so the Boolean default False comes back; an exception also gives False.
    ''' </summary>
    Public ReadOnly Property Hervorheben As Boolean
        Get
            If Row("Kategorie") IsNot Nothing Then
                Try
                    If Row("Kategorie").ToString.Length = 2 Then
                        If Row("Kategorie").ToString.Remove(0, 1) = "1" Or Row("Kategorie").ToString.Remove(0, 1) = "-1" Then
                            Return True
                        Else
                            Return False
                        End If

                    End If
                Catch ex As Exception
                    Return False
                End Try


            Else
                Return False

            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the column spelled Errinnern; only text equal to true in any letter case counts, so a
    ''' Boolean True gives True while 1 gives False.
    ''' </summary>
    Public ReadOnly Property Erinnern As Boolean
        Get
            If Row("Errinnern") IsNot Nothing Then
                If Row("Errinnern").ToString.ToLower = "true" Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property Privat As Boolean
        Get
            If Row("Privat") IsNot Nothing Then
                If Row("Privat").ToString.ToLower = "true" Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same test as Privat; the privacy checks in Betreff, Ort, Bemerkung, ASP and Telefonnummer
    ''' all use this one.
    ''' </summary>
    Public ReadOnly Property PrivatJN As Boolean
        Get
            If Row("Privat") IsNot Nothing Then
                If Row("Privat").ToString.ToLower = "true" Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property Telefonnummer As String
        Get
            If PrivatJN And altatecClass.TPUser <> altatecClass.Username Then
                Return String.Empty
            ElseIf Row("Telefonnummer") IsNot Nothing Then
                Return Row("Telefonnummer").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Fahrt As String
        Get
            If Row("Fahrt") IsNot Nothing Then
                Return Row("Fahrt").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Kategorie As String
        Get
            ' Uses the second character as group index when the text is longer than one character,
            ' otherwise the whole text. Example: 31 looks up TerminplanerGruppe(1) and 4 looks up
            ' TerminplanerGruppe(4); a non-digit makes Convert.ToInt32 throw FormatException.
            If Row("Kategorie") IsNot Nothing Then
                If Row("Kategorie").ToString().Length > 1 Then
                    Return altatecClass.TerminplanerGruppe(Convert.ToInt32(Row("Kategorie").ToString.Substring(1, 1)))
                Else
                    Return altatecClass.TerminplanerGruppe(Convert.ToInt32(Row("Kategorie").ToString))
                End If

            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Taetigkeit As String
        Get
            If Row("Taetigkeit") IsNot Nothing Then
                Return Row("Taetigkeit").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Ue49 As String
        Get
            If Row("Ue49") IsNot Nothing Then
                Return Row("Ue49").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Ue50 As String
        Get
            If Row("Ue50") IsNot Nothing Then
                Return Row("Ue50").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Loaded on first read and cached in the field. The lookup only runs when ALTATECNummer
    ''' parses as a whole number, and the parsed value, not the raw column text, goes into the
    ''' filter. If no address matches, the field stays empty and the lookup runs again on the
    ''' next read.
    ''' </summary>
    Public ReadOnly Property Firmenbezeichnung As String
        Get
            Dim altatecNummerWert As Long
            If Not String.IsNullOrEmpty(ALTATECNummer) And String.IsNullOrEmpty(_firmenbezeichnung) AndAlso Long.TryParse(ALTATECNummer, NumberStyles.Integer, CultureInfo.InvariantCulture, altatecNummerWert) Then
                ' Only FB1, FB2 and FB3 are requested, filtered on the parsed number; the Using
                ' block disposes the table, and the first row's Name becomes the cached value.
                Using mytable As New Table(Of AdressenEntity)("FB1,FB2,FB3", "ALTATECNummer=" + altatecNummerWert.ToString(CultureInfo.InvariantCulture))
                    If mytable.Count > 0 Then
                        _firmenbezeichnung = mytable.Item(0).Name
                    End If
                End Using
            End If
            Return _firmenbezeichnung
        End Get
    End Property

    Sub New()
        'Empty Row
    End Sub
    Sub New(ByVal row As DataRow)
        MyBase.new(row)
    End Sub

    ''' <summary>
    ''' Shows the appointment number, so lists of these entities display their key.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Nummer
    End Function

    ''' <summary>
    ''' Returns the name of the key column, not its value; the value itself is read through Nummer.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            Return Modules.terminplaner
        End Get
    End Property
End Class

''' <summary>
''' Wraps a row of the appointment group table; Nummer and GNummer hand the row value back as
''' Integer through Visual Basic's implicit conversion.
''' </summary>
Public Class TerminplanergrupppenEntity
    Inherits EntityBase


    Public ReadOnly Property Nummer As Integer
        Get
            If Row("Nummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Nummer")
            End If

        End Get
    End Property
    Public ReadOnly Property GNummer As Integer
        Get
            If Row("GNummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("GNummer")
            End If

        End Get
    End Property
    Public ReadOnly Property Kategorie As String
        Get
            If Row("Kategorie") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Kategorie").ToString
            End If
        End Get
    End Property


    Sub New()
        'Empty Row
    End Sub
    Sub New(ByVal row As DataRow)
        MyBase.new(row)
    End Sub

    Public Overrides Function ToString() As String
        ' Nummer is an Integer here and is converted implicitly to text, so group 7 shows as 7.
        Return Nummer
    End Function

    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            ' Points the shared EntityBase logic at the terminplanergruppen module, while
            ' TerminplanerEntity uses terminplaner.
            Return Modules.terminplanergruppen
        End Get
    End Property
End Class
