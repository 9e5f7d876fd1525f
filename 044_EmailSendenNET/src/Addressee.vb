''' <summary>
''' Chooses which recipient list an address goes into: To, Cc or Bcc.
''' </summary>
Public Enum Addressee As Integer
    AddrTO = 0
    AddrCC = 1
    AddrBCC = 2
End Enum
