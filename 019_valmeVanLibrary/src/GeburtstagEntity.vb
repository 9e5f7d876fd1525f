''' <summary>
''' Presents a GruppenEntity row as a birthday entry by exposing inherited members under new names,
''' with Geburtstag cut from the inherited Datum.
''' </summary>
Public Class GeburtstagEntity : Inherits GruppenEntity
    Public Shadows ReadOnly Property Firma As String

        Get
            Return Gruppenname
        End Get
    End Property
    Public Shadows ReadOnly Property Geburtstag As String
        Get
            ' A Datum shorter than ten characters makes Substring throw, and the whole value is
            ' returned instead. A Datum of Nothing ends as Nothing.
            Try
                Return Datum.Substring(0, 10)
            Catch ex As Exception
                Return Datum
            End Try
        End Get
    End Property

    Public Shadows ReadOnly Property Ansprechpartner As String

        Get
            Return GruppennameE
        End Get
    End Property

    Public Shadows ReadOnly Property Zaehler As String
        Get
            Return Gruppennummer
        End Get
    End Property
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal row As DataRow)
        MyBase.New(row)
    End Sub
    Public Overrides Function ToString() As String
        Return Nummer
    End Function
End Class
