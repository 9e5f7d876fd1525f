Namespace Entities.Common

''' <summary>
''' Undefined is 2, not 0, so a default-initialized value reads as Male.
''' </summary>
Public Enum Gender
    Male = 0
    Female = 1
    Undefined = 2
End Enum

Public Interface ICommunication
    Property Telephone As String
    Property Fax As String
    Property Website As String
End Interface

Public Interface ILocation
    Property Street As String
    Property PostalCode As String
    Property Location As String
    Property Country As String
End Interface

Public Interface ISubjectContentContainable
    Property Content As String
End Interface

''' <summary>
''' An entry that belongs to an address (adressen.ALTATECNummer).
''' </summary>
Public Interface IAddressable
    ReadOnly Property ALTATECNummer As Long
    ReadOnly Property EMail As String
    ReadOnly Property Bemerkung As String
    ReadOnly Property Sicherheitsstufe As Integer
End Interface

''' <summary>
''' An entry that records the user who created it (Angelegt_von).
''' </summary>
Public Interface ICreatorReferencable
    ReadOnly Property Username As String
    ReadOnly Property Path As String
    ReadOnly Property Creator As User
End Interface

End Namespace
