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

End Namespace
