Option Compare Text

Imports System.Windows.Media.Imaging

Public Class ImageHelper
    Private _images_dir As String
    Private _dbName As String
    Private sUserNummerD As Dictionary(Of String, Long)
    Private path_prefix As String
    Private aspNameToNrD As Dictionary(Of String, Long)
    Private bildConverter As ImageConverter
    ''' <summary>
    ''' Both dictionaries are filled once here, so users and contacts added later are found only by
    ''' a new instance. Example: image folder "Bilder" and database "altatec_vk_entw" give the prefix
    ''' "Bilder\altatec_vk_entw". The table and number are appended to that file name, as in
    ''' "Bilder\altatec_vk_entw_Ansprechpartner42.jpg", not placed in a subfolder.
    ''' </summary>
    Sub New()
        PrepareASPNameToNrDict()
        bildConverter = New ImageConverter
        _images_dir = altatecClass.BilderPfad
        _dbName = altatecClass.getREG("ODBCDBName", "altatec_vk_entw")
        path_prefix = System.IO.Path.Combine(_images_dir, _dbName)
        Call setASPNrsByNames()
    End Sub

    ''' <summary>
    ''' Lookup order is contact photo, then address photo, then a placeholder by gender. Without
    ''' altatecNr &gt; 0, a missing contact photo always gives company.png, whatever gender says. A
    ''' non-positive aspNrP becomes -1 in the file name.
    ''' </summary>
    Public Function getASPPic(aspNrP As Long, Optional gender As Integer = 10, Optional altatecNr As Long = 0, Optional findGender As Boolean = True) As BitmapImage
        Dim ret As BitmapImage
        Dim aspNr As Long = -1
        If aspNrP > 0 Then
            aspNr = aspNrP
        End If
        'Neue Logik ab 2017Sp1: Immer erst nach Ansprechpartner suchen, dann nach Adress-Nr, dann männlich/weiblich/firma. (s.auch bProjekt_Grid.OnCalendarSubModeChanged)
        Dim path As String = path_prefix & "_Ansprechpartner" & aspNr & ".jpg"
        If altatecClass.FileExists(path) Then
            ret = New BitmapImage(New Uri(path))
        Else
            If altatecNr > 0 Then
                path = path_prefix & "_Adressen" & altatecNr & ".jpg"
                If altatecClass.FileExists(path) Then
                    Return New BitmapImage(New Uri(path))
                End If
                ' Gender 10 means unknown. Only then, and only with findGender, is the database
                ' queried.
                If gender = 10 And findGender Then
                    gender = getGender(aspNrP)
                End If
                Select Case gender
                    Case 0
                        Return bildConverter.Convert("male.gif")
                    Case 1
                        Return bildConverter.Convert("female.gif")
                    Case Else
                        Return bildConverter.Convert("company.png")
                End Select
            End If
            Return bildConverter.Convert("company.png")
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns 0 for "m", 1 for "w" and 10 otherwise, including when no row is found or the query
    ''' fails. Only the first matching row counts.
    ''' </summary>
    Private Function getGender(aspNr As Long) As Integer
        Try
            Dim sql As String = String.Format("SELECT W_M FROM s_vornamen INNER JOIN ansprechpartner ON vorname = AnsprechpartnerVorname WHERE Zähler = {0};", aspNr)
            Dim err As String = ""
            Dim dt As DataTable = altatecClass.getDataTable(sql, err, "")
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
                Select Case dt.Rows(0)(0).ToString().ToLower()
                    Case "m"
                        Return 0
                    Case "w"
                        Return 1
                    Case Else
                        Return 10
                End Select
            End If
        Catch ex As Exception
            WriteErrLog(ex, "getGender", "")
        End Try
        Return 10
    End Function
    ''' <summary>
    ''' Liefert ein BitmapImage zu bestimmtem Typ
    ''' </summary>
    ''' <param name="typ">Typ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getIcon(Optional typ As IconTyp = IconTyp.Altatec) As Object
        Try
            Select Case typ
                Case IconTyp.Firma
                    Return bildConverter.Convert("company.png")
                Case IconTyp.Mann
                    Return bildConverter.Convert("male.gif")
                Case IconTyp.Frau
                    Return bildConverter.Convert("female.gif")
                Case Else
                    Return bildConverter.Convert("altatec_net_transparent.ico")
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "getIcon", "")
        End Try
        Return Nothing
    End Function
    
    ''' <summary>
    ''' Diese funktion liefert ein UserBild merged mit Herr,Frau, Die Route führt das Bild an, sonst mit Herr vorher suchen und dann ohne Herr avch ein Bild versuchen zu finden
    ''' </summary>
    ''' <param name="nameP">Username</param>
    ''' <returns>BitmapImage</returns>
    ''' <remarks></remarks>
    Public Function getUserPic(nameP As String) As BitmapImage
        If String.IsNullOrEmpty(nameP) Then Return Nothing
        Try
            Dim namechecke As String = nameP
            If nameP.ToUpper.StartsWith("HERR ") Or nameP.ToUpper.StartsWith("FRAU ") Then
                namechecke = nameP.Substring(4).Trim()
            End If
            If Not sUserNummerD.ContainsKey(namechecke) Then
                Return bildConverter.Convert("male_female.gif")
            Else
                Dim nummer As Long = sUserNummerD(namechecke)
                Return getPicByID(CStr(nummer), namechecke)
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ImageHelper/getUserPic", "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Falls back from the user photo to a placeholder chosen from the first word of name. Any
    ''' error also gives male_female.gif.
    ''' </summary>
    Public Function getPicByID(id As String, name As String) As BitmapImage
        Try
            If FileExists(path_prefix & "_s_user" & id & ".jpg") Then
                Return New BitmapImage(New Uri(path_prefix & "_s_user" & id & ".jpg"))
            ElseIf "M".Equals(Vorname_M_W(name.Split(" ")(0))) Then
                Return bildConverter.Convert("male.gif")
            ElseIf ("W".Equals(Vorname_M_W(name.Split(" ")(0)))) Then
                Return bildConverter.Convert("female.gif")
            Else
                Return bildConverter.Convert("male_female.gif")
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ImageHelper/getPicByID", "")
            Return bildConverter.Convert("male_female.gif")
        End Try
    End Function

#Region "old stuff"
    Private s As String
    ''' <summary>
    ''' Only active users are loaded. For a duplicate username the first row wins, and rows with a
    ''' null name or number are skipped.
    ''' </summary>
    Private Sub setASPNrsByNames()
        sUserNummerD = New Dictionary(Of String, Long)
        Dim sql As String = "select Username, Nummer from s_user where anwenderinaktiv=0 order by username;"
        Try
            Using dt = altatecClass.getDataTable(sql, s, "")
                If dt IsNot Nothing Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        If (Not IsDBNull(dt.Rows(i)(0))) And (Not IsDBNull(dt.Rows(i)(1))) Then
                            If Not sUserNummerD.ContainsKey(CStr(dt.Rows(i)(0))) Then
                                sUserNummerD.Add(CStr(dt.Rows(i)(0)), CLng(dt.Rows(i)(1)))
                            End If
                        End If
                    Next
                End If
            End Using
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "ImageHelper/setASPNrsByNames", "")
        End Try
    End Sub

    ''' <summary>
    ''' Keys have the form "first last emisnummer", the same form NutzerBildLaden builds, e.g. "A B
    ''' 1234". Names that differ only in outer spaces give one key; the first row is kept.
    ''' </summary>
    Private Sub PrepareASPNameToNrDict()
        aspNameToNrD = New Dictionary(Of String, Long)
        Dim aktDt As DataTable = altatecClass.getDataTable("select concat(ansprechpartner.AnsprechpartnerVorname, ' ', ansprechpartner.AnsprechpartnerNachname) as name, " & altatecClass.DBFelderUmlauteConverter("Zähler") & ", emisnummer from ansprechpartner group by name, emisnummer", s, "")


        If (Not aktDt Is Nothing) Then
            For Each row As DataRow In aktDt.Rows
                Dim nm As String = row(0) & " " & row(2)

                If IsDBNull(nm) Or String.IsNullOrEmpty(nm) Then
                    nm = ""
                Else
                    nm = nm.Trim()
                End If
                If Not aspNameToNrD.ContainsKey(nm) Then aspNameToNrD.Add(nm, row(1))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Returns -1 for an unknown name, the same value getASPPic uses when no contact number is
    ''' given.
    ''' </summary>
    Public Function getASPNr(name As String) As Long
        If aspNameToNrD.ContainsKey(name) Then
            Return aspNameToNrD(name)
        End If
        Return -1
    End Function

    ''' <summary>
    ''' A "herr" or "frau" prefix sets gender to 0 or 1. Without a prefix, a non-user goes straight
    ''' to the address and gender fallback. Users are looked up with the unstripped name, since
    ''' getUserPic strips the title itself.
    ''' </summary>
    Public Function NutzerBildLaden(nm As String, isUser As Boolean, altatecNr As Long) As BitmapImage
        Dim genderParam As Integer = 10
        Dim namechecke As String
        If nm.ToLower.StartsWith("herr ") Or nm.ToLower.StartsWith("frau ") Then
            namechecke = nm.Substring(4).Trim()
            If "Frau".ToLower().Equals(nm.Substring(0, 4).ToLower()) Then
                genderParam = 1
            Else
                genderParam = 0
            End If
        ElseIf isUser Then
            namechecke = nm
        Else
            Return getASPPic(-1, 10, altatecNr, True)
        End If

        If (isUser) Then
            Return getUserPic(nm)
        Else
            Return getASPPic(getASPNr(namechecke & " " & altatecNr), genderParam, altatecNr, True)
        End If
    End Function
#End Region

End Class
