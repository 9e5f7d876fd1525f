' Wraps a row of the firmaemis table as a read-only contact. Every column getter reads through the
' inherited Row function and returns an empty string when no row is loaded. The IContact members
' map Nummer to ID, the EMail column to Mail, and FB1 plus FB2 to Name. Nummer is also the key
' column name and the ToString result.
Imports System
''' <summary>
''' Row of the firmaemis table for the own company. Bemerkung, Image and InterfaceALTATECNr always
''' return "".
''' </summary>
Public Class FirmaemisEntity
    Inherits EntityBase
    Implements IContact

    Public Shadows ReadOnly Property Nummer() As String
        Get
            If Row("Nummer") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Nummer").ToString
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property FB1() As String
        Get
            If Row("FB1") Is Nothing Then
                Return String.Empty
            Else
                Return Row("FB1").ToString
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property FB2() As String
        Get
            If Row("FB2") Is Nothing Then
                Return String.Empty
            Else
                Return Row("FB2").ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sprache4 is exposed as text, but no other member here uses it.
    ''' </summary>
    Public Shadows ReadOnly Property Sprache4() As String
        Get
            If Row("Sprache4") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Sprache4").ToString
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property Bemerkung As String Implements IContact.Bemerkung
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ID As String Implements IContact.ID
        Get
            Return Nummer
        End Get
    End Property

    Public ReadOnly Property Image As String Implements IContact.Image
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property InterfaceALTATECNr As String Implements IContact.InterfaceALTATECNr
        Get
            Return String.Empty
        End Get
    End Property

    Public Shadows ReadOnly Property Land() As String Implements IContact.Land
        Get
            If Row("Land") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Land").ToString
            End If
        End Get
    End Property

    Public ReadOnly Property Mail As String Implements IContact.Mail
        Get
            ' Reads the EMail column directly rather than through a named property.
            If Row("EMail") Is Nothing Then
                Return String.Empty
            Else
                Return Row("EMail").ToString
            End If
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IContact.Name
        Get
            ' Joins only two parts: FB1 "Acme" and FB2 "" give "Acme " with a trailing space, and
            ' with no row the result is a single space.
            Return FB1 & " " & FB2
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

    Public Shadows ReadOnly Property PLZ() As String Implements IContact.PLZ
        Get
            If Row("PLZ") Is Nothing Then
                Return String.Empty
            Else
                Return Row("PLZ").ToString
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property Strasse() As String Implements IContact.Strasse
        Get
            If Row("Strasse") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Strasse").ToString
            End If
        End Get
    End Property

    Public ReadOnly Property Telephone As String
        Get
            ' Reads the Telefon column; this name is not part of IContact.
            If Row("Telefon") Is Nothing Then
                Return String.Empty
            Else
                Return Row("Telefon").ToString
            End If
        End Get

    End Property
    ''' <summary>
    ''' Without a row, every column getter here returns an empty string, and Name returns a single
    ''' space.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' EntityBase keeps a reference to this row; this class defines no setter of its own.
    ''' </summary>
    Public Sub New(ByVal row As DataRow)

        MyBase.New(row)

    End Sub

    Public Overrides Function ToString() As String
        Return Nummer
    End Function
    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' Gives the key column's name, not the value of Nummer.
            Return "Nummer"
        End Get
    End Property
    Public Overrides ReadOnly Property Tablename() As Modules
        Get
            ' GetTableName in EntityBase turns this member into the table name.
            Return Modules.firmaemis
        End Get
    End Property
End Class
