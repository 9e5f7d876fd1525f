''' <summary>
''' Read-only string view of a contact: two identifiers, name, mail, image, the Strasse, Land, PLZ
''' and Ort fields, and a Bemerkung.
''' </summary>
Public Interface IContact
	ReadOnly Property InterfaceALTATECNr As String
	ReadOnly Property ID As String
	ReadOnly Property Name As String
	ReadOnly Property Mail As String
	ReadOnly Property Image As String
	ReadOnly Property Strasse As String
	ReadOnly Property Land As String
	ReadOnly Property PLZ As String
	ReadOnly Property Ort As String
	ReadOnly Property Bemerkung As String
End Interface
