Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Linq

''' <summary>
''' Shared helpers for connection strings, XML and byte conversion. The private constructor allows
''' instances only from inside this class.
''' </summary>
Public NotInheritable Class altatecWebServiceHelper

    ''' <summary>
    ''' The default tail for CreateConnectionString uses a 20 second timeout, not the 3600 seconds
    ''' of ConnectionString.getConnectionString.
    ''' </summary>
    Private Const DBCONNECTION_ADDITIONAL_PARAMETERS As String = _
        "default command timeout=20;Allow Zero Datetime=True;CharSet=utf8"

    Private Sub New()

    End Sub
    Private _getZaehlerID As Integer

    Public Event ZaehlerIDLoaded As Action

    ''' <summary>
    ''' The setter raises ZaehlerIDLoaded on every assignment, even when the value is unchanged.
    ''' </summary>
    Public Property GetZaehlerID() As Integer
        Get
            Return _getZaehlerID
        End Get
        Set(ByVal value As Integer)
            _getZaehlerID = value
            RaiseEvent ZaehlerIDLoaded()
        End Set
    End Property
    ''' <summary>
    ''' pwd is always written, even when empty. _params follows the port's semicolon verbatim, so it
    ''' should not start with ";".
    ''' </summary>
    Public Shared Function CreateConnectionString(_hostname As String, _
                                               _databaseName As String, _
                                               _username As String, _
                                               _password As String, _
                                               _port As String, _
                                               _params As String) As String

        Return "server=" + _hostname + ";" + _
                                "database=" + _databaseName + ";" + _
                                "uid=" + _username + ";" + _
                                "pwd=" + _password + ";" + _
                                "port=" + _port + ";" + _params
    End Function

    Public Shared Function CreateConnectionString(_hostname As String, _
                                          _databaseName As String, _
                                          _username As String, _
                                          _password As String, _
                                          _port As String) As String

        Return CreateConnectionString(_hostname, _databaseName, _username, _password, _port, _
                                      DBCONNECTION_ADDITIONAL_PARAMETERS)
    End Function

    ''' <summary>
    ''' Loads a new xmlstream and removes all possible 0-bytes.
    ''' </summary>
    ''' <param name="xml">The xmlstream handed over</param>
    ''' <returns>a clean xmlstream</returns>
    Public Shared Function LoadNewXml(xml As Byte()) As XDocument
        ' The bytes are copied into a stream and rewound so the reader starts at offset 0.
        Dim mNewStream As New MemoryStream
        mNewStream.Write(xml, 0, xml.Length)
        mNewStream.Seek(0, SeekOrigin.Begin)

        ' StreamReader takes the encoding from a byte order mark and falls back to UTF-8.
        Dim mStreamReader As New StreamReader(mNewStream)
        Dim mStreamReader_String As String = mStreamReader.ReadToEnd

        mNewStream.Dispose()
        mStreamReader.Dispose()

        mStreamReader = Nothing
        mNewStream = Nothing

        'delete all 0-bytes from the xmlstream.
        'if not done, the XDocument.Parse() will throw an exception!

        Dim cleanXML As String = Regex.Replace(mStreamReader_String, _
                                                      "\0", "")

        Return XDocument.Parse(cleanXML, LoadOptions.None)
    End Function
    ''' <summary>
    ''' Loads a new xmlstream and removes all possible 0-bytes.
    ''' </summary>
    ''' <param name="xml">The xmlstream handed over</param>
    ''' <returns>a clean xmlstream</returns>
    Public Shared Function LoadNewXml(xml As String) As XDocument
        'delete all 0-bytes from the xmlstream.
        'if not done, the XDocument.Parse() will throw an exception!

        Dim cleanXML As String = Regex.Replace(xml, "\0", "")

        Return XDocument.Parse(cleanXML, LoadOptions.None)
    End Function
    ''' <summary>
    ''' Liest den mysql blob in ein Bytearray
    ''' um.
    ''' </summary>
    ''' <param name="stringBytes">Das Streamobjekt des Blobs, den BLOB.ToString aufgerufen, braucht</param>
    Public Shared Function BlobToByteArray(ByVal stringBytes As String) As Byte()
        ' The input must be Base64 text. Anything else makes Convert.FromBase64String throw a
        ' FormatException.
        Return Convert.FromBase64String(stringBytes)

    End Function
    ''' <summary>
    ''' Konvertiert den übergebenen String in ein Bytearray
    ''' </summary>
    ''' <param name="str">The unicode encoded string to be parsed</param>
    Public Shared Function StringToByteArray(str As String) As Byte()
        ' Counterpart of ByteArrayToString. Both sides use UTF-8.
        Dim enc As New UTF8Encoding()
        Return enc.GetBytes(str)
    End Function

    Public Shared Function ByteArrayToString(bytes As Byte()) As String
        Dim enc As New UTF8Encoding
        Return enc.GetString(bytes, 0, bytes.Length)
    End Function

    ''' <summary>
    ''' Expects the XML of an array of T, as written by SerializeObjects with the same T.
    ''' </summary>
    Public Shared Function ReadSerializedObject(Of T)(bytes As Byte()) As T()
        Dim mSerializer As New XmlSerializer(GetType(T()))

        Dim mStream As New MemoryStream

        mStream.Write(bytes, 0, bytes.Length)
        mStream.Seek(0, SeekOrigin.Begin)

        Dim mSettings As New XmlReaderSettings
        ' A document containing a DTD throws here instead of being processed, and no external
        ' resources are resolved.
        mSettings.DtdProcessing = DtdProcessing.Prohibit
        mSettings.XmlResolver = Nothing

        Return DirectCast(mSerializer.Deserialize(XmlReader.Create(mStream, mSettings)), T())
    End Function

    Public Shared Function ReadSerializedObject(Of T)(xmlString As String) As T()
        Return ReadSerializedObject(Of T)(StringToByteArray(xmlString))
    End Function
    ''' <summary>
    ''' Serialisiert die übergebenen Entities in einen UTF8-Stream
    ''' </summary>
    ''' <param name="objects">Das Objekt, das serialisiert werden soll</param>
    Public Shared Function SerializeObjects(Of T)(ByRef objects As T()) As String
        ' objects is ByRef, so the caller's array variable is Nothing after the call. The XML
        ' bytes are returned decoded as UTF-8.
        Dim mSerializer As New XmlSerializer(GetType(T()))

        Dim mStream As New MemoryStream

        mSerializer.Serialize(mStream, objects)
        mStream.Seek(0, SeekOrigin.Begin)
        Dim bytes As Byte() = mStream.ToArray
        objects = Nothing

        mStream.Dispose()
        mStream = Nothing

        Return ByteArrayToString(bytes)

    End Function
    ''' <summary>
    ''' Gibt den Primärschlüssel einer MySQL-Datebank zurück
    ''' </summary>
    ''' <param name="tableName">Der Name der Tabelle</param>
    ''' <param name="connectionString">Der Verbindungsstring zu der Datenbank</param>
    ''' <returns>Den Namen der Primärschlüsselspalte</returns>
    Public Shared Function getPrimaryKeyName(tableName As String, connectionString As String) As String
        ' SHOW KEYS returns one row per key column. Only row 0 is read, so a composite key yields
        ' just one column name.
        Dim mPK_SQL As String = "SHOW KEYS FROM " & tableName &
                                " WHERE Key_name = 'PRIMARY'"
        Dim itKeyTable As New Table(mPK_SQL, connectionString)

        Dim PK_Column As String = CStr(itKeyTable.GetValueByRow("Column_name", 0))
        mPK_SQL = Nothing

        Return PK_Column
    End Function


End Class
