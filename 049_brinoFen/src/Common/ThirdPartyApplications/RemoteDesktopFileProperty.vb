' Holds one name:type:value line of an RDP file, and every setter trims its input and turns
' Nothing or an empty string into an empty string. The line constructor and ToString reverse each
' other, except that a bare rdc entry is written back as only its name.
Option Compare Text

Imports System

Imports System.Linq



Namespace Common.ThirdPartyApplications
    ''' <summary>Kapselt eine Eigenschaft aus der RDP-Datei</summary>
    Public Class RemoteDesktopFileProperty
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(String.IsNullOrEmpty(value), "", value.Trim())
            End Set
        End Property
        Private _name As String


        Public Property RDPType As String
            Get
                Return _RDPType
            End Get
            Set(value As String)
                _RDPType = If(String.IsNullOrEmpty(value), "", value.Trim())
            End Set
        End Property
        Private _RDPType As String

        Public Property Value As String
            Get
                Return _value
            End Get
            Set(value As String)
                _value = If(String.IsNullOrEmpty(value), "", value.Trim())
            End Set
        End Property
        Private _value As String

        Public Sub New()

        End Sub

        Public Sub New(propertyLine As String)
            ' The split yields at most three parts, so colons inside the value survive: "full
            ' address:s:host:3390" gives name "full address", type "s" and value "host:3390". A
            ' line without a colon sets only Name, so "abc" is written back as "abc::".
            Dim splitted As String() = propertyLine.Split(New Char() {":"c}, 3)
            If splitted.Count > 0 Then
                Name = splitted(0).Trim
                If splitted.Count > 1 Then
                    RDPType = splitted(1)
                    If splitted.Count > 2 Then
                        Value = splitted(2)
                    End If
                End If
            End If
        End Sub

        Public Overrides Function ToString() As String
            If Name.ToLower() = "rdc" Then
                Return Name
            Else
                Return Name & ":" & RDPType & ":" & Value
            End If
        End Function
    End Class
End Namespace
