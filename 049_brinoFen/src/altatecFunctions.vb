' Finds the postal codes of one country that lie within a radius of a given postal code, using the
' coordinates stored in the S_WGS84 table, and also supplies a WPF image converter and fixed
' colour brushes. AllePLZimUmkreisVonKM finds the centre coordinates, falling back to
' Bing_RESTAbfrage2 when none are found. getAllWGS84ByRadiusInKilometers turns the radius into a
' latitude/longitude box, and getAllPointsBetween queries that box and keeps only rows whose
' great-circle Distance is inside the radius. Nothing is returned: the outcome is left in the
' shared sPLZList, and the centre in LatA_1 and LonA_1, so callers read those fields after the
' call and every caller shares them.
Option Compare Text

Imports System
Imports System.Text
Imports System.IO
Imports System.Linq
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class WGS84Point

    ''' <summary>
    ''' Kilometres per degree of latitude, used to turn the radius into a latitude span.
    ''' </summary>
    Const WGS84_FACTOR_LAT As Double = 111.136  'latDiff * 111.136 = 6378.1370 / 90
    ''' <summary>
    ''' Upper bound for kilometres per degree of longitude; where 111.136 × cos(latitude) is
    ''' smaller, that smaller value is used instead.
    ''' </summary>
    Const WGS84_FACTOR_LNG As Double = 71.426   'lngDiff *  71.426 = 6356.7523 / 89


    ''' <summary>
    ''' Comma-separated result of the last lookup, for example "10115,10117"; set to "" when the
    ''' centre cannot be located.
    ''' </summary>
    Public Shared sPLZList As String = ""
    ''' <summary>
    ''' Centre of the last lookup whose coordinates were found; left unchanged when the lookup
    ''' fails.
    ''' </summary>
    Public Shared LatA_1 As Double = 0
    Public Shared LonA_1 As Double = 0

    ''' <summary>
    ''' Escapes backslashes and doubles single quotes so the value can sit inside a quoted SQL
    ''' literal; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return ""
        Return sValue.Replace("\", "\\").Replace("'", "''")
    End Function

    Public Shared Sub getAllWGS84ByRadiusInKilometers(p_Pointlatitude As Double, p_Pointlongitude As Double, p_Radius As Double, sLand As String, sPLZ As String)
        Dim LatA As Double = 0
        LatA = p_Pointlatitude
        Dim LngA As Double = p_Pointlongitude
        Dim LatB As Double = 0
        Dim LngB As Double = 0
        ' Example: a 10 km radius gives 10 / 111.136 ≈ 0.090° of latitude and at least 10 / 71.426
        ' ≈ 0.140° of longitude, widened where a degree of longitude is shorter at high latitudes.
        LatB = p_Radius / WGS84_FACTOR_LAT
        ' At 60° latitude, 111.136 × 0.5 = 55.568 is below 71.426, so a 10 km radius gives about
        ' 0.180° of longitude.
        LngB = p_Radius / Math.Min(WGS84_FACTOR_LNG, WGS84_FACTOR_LAT * Math.Cos(toRadian(LatA)))

        Dim p_from_latitude As Double = 0
        Dim p_from_longitude As Double = 0
        ' The from corner is the north-west one and the to corner the south-east one;
        ' getAllPointsBetween puts each pair in order itself, so corner order does not matter.
        p_from_latitude = LatA + LatB
        p_from_longitude = LngA - LngB

        Dim p_to_latitude As Double = 0
        Dim p_to_longitude As Double = 0
        p_to_latitude = LatA - LatB
        p_to_longitude = LngA + LngB

        ' The box is only a prefilter; the centre and radius are passed on so that box corners
        ' outside the circle are dropped.
        getAllPointsBetween(p_from_latitude, p_from_longitude, p_to_latitude, p_to_longitude, p_Radius, sLand, p_Pointlatitude, p_Pointlongitude, sPLZ)

    End Sub

    Public Shared Sub getAllPointsBetween(LatA As Double, LngA As Double, LatB As Double, LngB As Double, Radius As Double, sLand As String, lat As Double, lon As Double, sPLZ As String)
        Dim sResult As String = ""
        Dim sZIP As String = ""
        Dim sSQL As String = ""
        sSQL = "SELECT Distinct ZIPCODE, LATITUDE, LONGITUDE FROM S_WGS84 WHERE LATITUDE"
        If LatA <= LatB Then
            ' ToString uses the current culture, so a decimal comma is replaced with a point to
            ' form a valid SQL number.
            sSQL = sSQL & " BETWEEN " & LatA.ToString.Replace(",", ".") & " AND " & LatB.ToString.Replace(",", ".")
        Else
            sSQL = sSQL & " BETWEEN " & LatB.ToString.Replace(",", ".") & " AND " & LatA.ToString.Replace(",", ".")
        End If
        sSQL = sSQL & " AND LONGITUDE"
        If LngA <= LngB Then
            sSQL = sSQL & " BETWEEN " & LngA.ToString.Replace(",", ".") & " AND " & LngB.ToString.Replace(",", ".")
        Else
            sSQL = sSQL & " BETWEEN " & LngB.ToString.Replace(",", ".") & " AND " & LngA.ToString.Replace(",", ".")
        End If
        sSQL = sSQL & " AND COUNTRYCODE='" & SqlText(sLand) & "';"
        Dim rs As New ADODB.Recordset()
        Dim cnn As New ADODB.Connection()
        cnn.Open(mySQL_ConnString)
        ' A client-side cursor lets RecordCount hold the real row count that the loop below
        ' depends on.
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(sSQL, cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

        If rs.RecordCount = 0 Then
            sResult = ""
        Else
            For i = 0 To rs.RecordCount - 1
                ' Only rows whose haversine distance from the centre is at most Radius are kept.
                If Distance(lat, lon, DBNullConverterDouble(rs.Fields.Item("LATITUDE").Value), DBNullConverterDouble(rs.Fields.Item("LONGITUDE").Value)) <= Radius Then
                    sZIP = DBNullConverterString(rs.Fields.Item("ZIPCODE").Value.ToString)
                    sResult = sResult & sZIP & ","
                End If
                rs.MoveNext()
            Next
        End If
        rs.Close()
        cnn.Close()

        ' The starting code is appended when its text does not occur in the list, so it is kept
        ' even when its own coordinates fall outside the box.
        If Not sResult.Contains(sPLZ) Then
            sResult = sResult & sPLZ & ","
        End If

        ' Guards Substring against an empty result before the trailing comma is stripped, e.g.
        ' "10115,10117," becomes "10115,10117".
        If sResult.Trim <> "" Then
            If sResult.Substring(sResult.Length - 1) = "," Then
                sResult = sResult.Substring(0, sResult.Length - 1)
            End If
        End If

        sPLZList = sResult

    End Sub

    ''' <summary>
    ''' Entry point: locates sPLZ in sLand and fills sPLZList with the codes within UmKreisKM
    ''' kilometres, or with "" when no centre is found.
    ''' </summary>
    Public Shared Sub AllePLZimUmkreisVonKM(sPLZ As String, sLand As String, UmKreisKM As Integer)
        Dim dLatitude As Double = 0
        Dim dLongitude As Double = 0
        Dim sSQL As String = ""
        sSQL = "SELECT LATITUDE, LONGITUDE From S_WGS84 WHERE "
        sSQL = sSQL & "COUNTRYCODE='" & SqlText(sLand) & "' AND "
        sSQL = sSQL & "ZIPCODE='" & SqlText(sPLZ) & "';"
        Dim rs As New ADODB.Recordset
        Dim cnn As New ADODB.Connection
        cnn.Open(mySQL_ConnString)
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(sSQL, cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
        If rs.RecordCount <> 0 Then
            ' Only the first matching row is read, and its text has points changed to commas
            ' before DBNullConverterDouble converts it.
            dLatitude = DBNullConverterDouble(rs.Fields.Item("LATITUDE").Value.ToString.Replace(".", ","))
            dLongitude = DBNullConverterDouble(rs.Fields.Item("LONGITUDE").Value.ToString.Replace(".", ","))
        End If
        rs.Close()
        cnn.Close()
        ' Coordinates of exactly 0,0 count as not found and lead to the Bing_RESTAbfrage2 call
        ' with the same variables; the test is repeated after that call.
        If dLatitude = 0 And dLongitude = 0 Then
            Bing_RESTAbfrage2(sPLZ, sLand, dLatitude, dLongitude)
        End If
        If dLatitude = 0 And dLongitude = 0 Then
            sPLZList = ""
        Else
            LatA_1 = dLatitude
            LonA_1 = dLongitude
            getAllWGS84ByRadiusInKilometers(dLatitude, dLongitude, UmKreisKM, sLand, sPLZ)
        End If
    End Sub

    ''' <summary>
    ''' Haversine great-circle distance in km; for example, 1° of latitude at equal longitude gives
    ''' 6371 × 0.017453 ≈ 111.19 km.
    ''' </summary>
    Public Shared Function Distance(LatA As Double, LngA As Double, LatB As Double, LngB As Double) As Double
        Dim R = 6371 ' Radius of the earth in km
        Dim dTempLat = toRadian(LatB - LatA)
        Dim dTempLng = toRadian(LngB - LngA)
        Dim a = Math.Sin(dTempLat / 2) * Math.Sin(dTempLat / 2) + Math.Cos(toRadian(LatA)) * Math.Cos(toRadian(LatB)) * Math.Sin(dTempLng / 2) * Math.Sin(dTempLng / 2)
        ' Min clamps rounding overshoot so Asin never receives a value above 1.
        Dim c = 2 * Math.Asin(Math.Min(1, Math.Sqrt(a)))
        Return R * c ' Distance in km
    End Function

    Public Shared Function toRadian(val As Double) As Double
        Return val * (Math.PI / 180) ' Convert degree to radian
    End Function

End Class

''' <summary>
''' Loads the embedded image named by the binding parameter; the bound value itself is ignored, and
''' a missing parameter gives Nothing.
''' </summary>
Public Class ImageConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        If parameter IsNot Nothing Then
            ' Any failure while reading or decoding ends in Nothing rather than an exception.
            Try
                Dim stream As UnmanagedMemoryStream = getResourceImageStream(parameter.ToString)
                If stream IsNot Nothing Then
                    Dim image As New BitmapImage
                    image.BeginInit()
                    ' The resource is copied and rewound, since CopyTo leaves the position at the
                    ' end, so the bitmap reads its own copy after the resource stream is closed.
                    Dim memStream As New MemoryStream
                    stream.CopyTo(memStream)
                    memStream.Seek(0, SeekOrigin.Begin)
                    image.StreamSource = memStream
                    image.EndInit()
                    stream.Close()
                    stream.Dispose()
                    Return image
                End If
            Catch
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lets code call the converter with a resource name alone.
    ''' </summary>
    Public Function Convert(ByVal parameter As String) As Object
        Return Convert(Nothing, Nothing, parameter, Nothing)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function

End Class

''' <summary>
''' Each property builds a new brush from its hex colour on every read and returns it typed as
''' Object.
''' </summary>
Module altatecStyles
    Public ReadOnly Property Grau
        Get
            Dim converter = New System.Windows.Media.BrushConverter
            Return converter.ConvertFrom("#D4D4D4")
        End Get
    End Property
    Public ReadOnly Property Weiss
        Get
            Dim converter = New System.Windows.Media.BrushConverter
            Return converter.ConvertFrom("#FFFDFD")
        End Get
    End Property
    Public ReadOnly Property Blau
        Get
            Dim converter = New System.Windows.Media.BrushConverter
            Return converter.ConvertFrom("#DDE8EC")
        End Get
    End Property
    Public ReadOnly Property Gelb
        Get
            Dim converter = New System.Windows.Media.BrushConverter
            Return converter.ConvertFrom("#F3F5BE")
        End Get
    End Property
End Module
