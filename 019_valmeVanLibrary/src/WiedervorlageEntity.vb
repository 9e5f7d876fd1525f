''' <summary>
''' Exposes a follow-up row, held by EntityBase in Row, as read-only display properties, most
''' returning the column text or an empty string when the value is Nothing. Several properties read
''' columns under other names, such as Betreff from text, Bemerkung from TextM and ErinnernAm from
''' errinnern_am. Datum and FaelligBis keep only the first ten characters of the column text, so
''' they need at least ten, and ErledigtJN converts erledigt with Convert.ToBoolean. PrioStyle turns
''' Ue50 into a CSS colour: 1 gives DarkRed, 3 DarkOrange, anything else or Nothing White. ToString
''' shows Nummer, also named as key column.
''' </summary>
Public Class WiedervorlageEntity
    Inherits EntityBase
    Public ReadOnly Property Nummer As String
        Get
            If Row("Nummer") IsNot Nothing Then
                Return Row("Nummer").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Erledigt As String
        Get

            Return Row("erledigt").ToLower
        End Get
    End Property
    Public ReadOnly Property ErledigtJN As Boolean
        Get
            Return Convert.ToBoolean(Row("erledigt"))
        End Get
    End Property
    Public ReadOnly Property Kundenname As String
        Get
            If Row("Kunden_Name_1") IsNot Nothing Then
                Return Row("Kunden_Name_1").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Datum As String
        Get
            If Row("Datum") IsNot Nothing Then
                Return Row("Datum").ToString().Substring(0, 10)
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property ErinnernAm As String
        Get
            If Row("errinnern_am") IsNot Nothing Then
                Return Row("errinnern_am").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Betreff As String
        Get
            If Row("text") IsNot Nothing Then
                Return Row("text").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Ansprechpartner As String
        Get
            If Row("ASP") IsNot Nothing Then
                Return Row("ASP").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property ASPNummer As String
        Get
            If Row("ASPNummer") IsNot Nothing Then
                Return Row("ASPNummer").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property VonMitarbeiter As String
        Get
            If Row("von_mitarbeiter") IsNot Nothing Then
                Return Row("von_mitarbeiter").ToString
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
    Public ReadOnly Property AnMitarbeiter As String
        Get
            If Row("an_mitarbeiter") IsNot Nothing Then
                Return Row("an_mitarbeiter").ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property FaelligBis As String
        Get
            If Row("FaelligBis") IsNot Nothing Then
                Return Row("FaelligBis").ToString().Substring(0, 10)
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property Bemerkung As String
        Get
            If Row("TextM") IsNot Nothing Then
                Return Row("TextM").ToString()
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public ReadOnly Property PrioStyle As String
        Get
            If Row("Ue50") Is Nothing Then
                Return "color:White;"
            Else
                Select Case Row("Ue50").ToString
                    Case "1"
                        Return "color:DarkRed;"
                    Case "3"
                        Return "color:DarkOrange;"
                    Case Else
                        Return "color:White;"
                End Select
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
        Return Nummer
    End Function

    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            Return Modules.wiedervorlage
        End Get
    End Property
End Class
