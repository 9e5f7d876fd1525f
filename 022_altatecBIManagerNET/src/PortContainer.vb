Imports altatec.BIManager.NET.Auswertungen
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Runtime.Serialization

''' <summary>
''' Serializable is required by BinaryFormatter in Clone. XML export uses the public properties.
''' </summary>
<Serializable()>
Public Class PortContainer

    ''' <summary>
    ''' A constant, so XmlSerializer does not write it.
    ''' </summary>
    Public Const VERSION As Long = 0

    Property Auswertung As Auswertung

    Property Formatierungen As List(Of SpaltenFormatierung)

    ''' <summary>
    ''' Recreate an instance of a PortContainer without linking to an existing one
    ''' </summary>
    Public Function Clone() As PortContainer
        Dim stream As New MemoryStream()
        Dim formatter As New BinaryFormatter()
        ' Serialize throws unless Auswertung and every SpaltenFormatierung are serializable too.
        formatter.Serialize(stream, Me)
        stream.Position = 0

        'return the cloned object
        Return DirectCast(formatter.Deserialize(stream), PortContainer)
    End Function
End Class
