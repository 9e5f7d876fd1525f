Imports MySql.Data.MySqlClient

Public Class GruppenEntity
    Inherits EntityBase

    ''' <summary>
    ''' Die ID aus der Datenbank
    ''' </summary>
    Public ReadOnly Property Nummer As String
        Get
            ' Any exception while reading the column falls back to String.Empty; a DBNull cell
            ' also reads as empty through ToString.
            Try
                Return Row("Nummer").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads the same column as Gruppennummer. GetLastALTATECNummer builds its filter from this
    ''' value.
    ''' </summary>
    Public ReadOnly Property Sortierung As String
        Get
            Try
                Return Row("Gruppennummer").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Gruppenname As String
        Get
            Try
                Return Row("Gruppenname").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property GruppennameE As String
        Get
            Try
                Return Row("GruppennameE").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Datum As String
        Get
            Try
                Return Row("Datum").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Gruppennummer As String
        Get
            Try
                Return Row("Gruppennummer").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Gruppennummer2 As String
        Get
            Try
                Return Row("Gruppennummer2").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Gruppe As String
        Get
            Try
                Return Row("Gruppe").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Beschreibung As String
        Get
            Try
                Return Row("Beschreibung").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Name1 As String
        Get
            Try
                Return Row("Name1").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Name2 As String
        Get
            Try
                Return Row("Name2").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Name3 As String
        Get
            Try
                Return Row("Name3").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SonstigesMemo01 As String
        Get
            Try
                Return Row("SonstigesMemo01").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SonstigesMemo02 As String
        Get
            Try
                Return Row("SonstigesMemo02").ToString
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Funktion liefert die zuletzt verwendeten ALTATEC-Nummern des Anwenders als Suchfilter.
    ''' Wird z.B. zum Öffnen des letzten Kontaktes benötigt.
    ''' </summary>
    Public Shared Function GetLastALTATECNummer() As String

        ' Stays empty when no rows match, so callers then get "" instead of a filter.
        Dim Suchtext As String = String.Empty

        ' Selects rows whose Gruppe is 'LetzteALTATECNummer' and whose Gruppenname equals
        ' Username, escaped for the single-quoted literal and replaced by "" when Nothing. Results
        ' are ordered by Nummer and capped at 1000 rows, and Using disposes the table once the
        ' loop is done.
        Using Letzter_Koorespondenz_für_Kontakt_Werte As New Table(Of GruppenEntity)("`Gruppe`='LetzteALTATECNummer' And `Gruppenname`='" + MySqlHelper.EscapeString(If(Username, String.Empty)) + "' Order By `Nummer` LIMIT 1000;")

            ' The guard matters: on an empty Suchtext LastIndexOf returns -1, and Substring(0, -1)
            ' would throw.
            If Letzter_Koorespondenz_für_Kontakt_Werte.Count > 0 Then

                For Each Letzter_Koorespondenz_Für_Kontakt_Wert In Letzter_Koorespondenz_für_Kontakt_Werte
                    ' Each number is inserted without quotes, so a single row with Gruppennummer
                    ' 12 appends "ALTATECNummer = 12 OR ".
                    Suchtext = Suchtext + "ALTATECNummer = " + Letzter_Koorespondenz_Für_Kontakt_Wert.Sortierung + " OR "
                Next

                ' Cuts the trailing "OR " left by the loop. The last "OR" is always the one
                ' just appended, even if a value contains "OR". Example: values 5 and 7 give
                ' "ALTATECNummer = 5 OR ALTATECNummer = 7 ", which keeps one trailing space.
                Suchtext = Suchtext.Substring(0, Suchtext.LastIndexOf("OR"))

            End If

        End Using

        Return Suchtext

    End Function

    Sub New()

    End Sub

    ''' <summary>
    ''' All properties of this class read from the row handed to the base here.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

    Public Overrides Function ToString() As String
        ' Returns Nummer, or an empty string when that column cannot be read.
        Return Nummer
    End Function

    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' Names the key column rather than returning a key value.
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            Return Modules.gruppen
        End Get
    End Property

End Class
