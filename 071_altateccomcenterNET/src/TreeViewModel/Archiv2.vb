' Folder node whose SQL path is built from Parent2 and its own Name.
Imports brinoFen

Namespace TreeViewModel
Public Class Archiv2
    Inherits Archiv

#Region "Fields"

    Private _Parent2 As Archiv

#End Region 'Fields

#Region "Properties"

    Public Property Parent2 As Archiv
        Get
            Return _Parent2
        End Get
        Set(value As Archiv)
            _Parent2 = value
        End Set
    End Property

    Public Overrides ReadOnly Property SQL_Ordnerpfad As String
        Get
            Try
                ' Walks up the Parent2 chain. In VB "\\" is two literal backslashes, so parent
                ' path P and Name N give P\\N. If Parent2 is Nothing, the error is logged and an
                ' empty string is returned.
                Return Parent2.SQL_Ordnerpfad & "\\" & Name
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "SQL_Ordnerpfad", "")
            End Try

            Return String.Empty
        End Get
    End Property
#End Region 'Properties

End Class
End Namespace
