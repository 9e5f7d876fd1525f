''' <summary>
''' Supported Bilder
''' </summary>
Public Enum SupportedImages
	''' <summary>
	''' Members have no explicit values, so they number from 0 in order and an insertion shifts
	''' every later value.
	''' </summary>
	ICO
	JPG
	JPEG
	GIF
	PNG
	TIF
	TIFF
End Enum
