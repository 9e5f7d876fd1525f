''' <summary>
''' Adressaten
''' </summary>
Public Enum Addressee
	AddrTO = 0      'Normaler Empfänger
	AddrCC = 1      'Kopie
	''' <summary>
	''' BCC recipients are hidden from every other recipient of the message.
	''' </summary>
	AddrBCC = 2     'Blind Kopie
End Enum
