' Bit values for file-type edit settings that are meant to be combined with Or, plus a plain list
' of perceived file kinds numbered from zero.
Namespace BrendanGrant.Helpers.FileAssociation

<Flags>
Public Enum EditFlags As UInteger
    None = 0UI
    Exclude = 1UI
    Show = 2UI
    HasExtension = 4UI
    NoEdit = 8UI
    NoRemove = 16UI
    NoNewVerb = 32UI
    NoEditVerb = 64UI
    NoRemoveVerb = 128UI
    NoEditDesc = 256UI
    NoEditIcon = 512UI
    NoEditDflt = 1024UI
    NoEditVerbCmd = 2048UI
    NoEditVerbExe = 4096UI
    NoDDE = 8192UI
    ''' <summary>
    ''' No member uses 16384, so the values jump from 8192 to 32768. A test for a combined setting
    ''' must mask with And, not compare for equality.
    ''' </summary>
    NoEditMIME = 32768UI
    OpenIsSafe = 65536UI
    AlwaysUnsafe = 131072UI
    AlwaysShowExtension = 262144UI
    NoRecentDocuments = 1048576UI
End Enum

Public Enum PerceivedTypes
    None = 0
    Image = 1
    Text = 2
    Audio = 3
    Video = 4
    Compressed = 5
    System = 6
End Enum

End Namespace
