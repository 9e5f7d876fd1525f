''' <summary>
''' Lists image file extensions, keeping JPG/JPEG and TIF/TIFF as separate members.
''' </summary>
Public Enum SupportedImages As Integer
    ICO = 0
    JPG = 1
    JPEG = 2
    GIF = 3
    PNG = 4
    TIF = 5
    TIFF = 6
End Enum
