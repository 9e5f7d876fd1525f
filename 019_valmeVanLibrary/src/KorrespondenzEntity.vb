''' <summary>
''' Wraps one row of the korrespondenz module as read-only string properties, each returning
''' String.Empty when the cell reads as Nothing and otherwise its ToString text. Beyond plain column
''' access, KZ turns a two-letter channel code into a German label. BriefIcon and AttachIcon derive
''' icon file paths under DefaultImagePath from the flag columns UnGelesenJN, WeitergeleitetJN,
''' GeantwortetJN and attachmentjn, which are read through the same string properties. The DataRow
''' constructor hands the row to EntityBase, and PrimaryKeyValue and Tablename supply the key column
''' name and the module for this entity.
''' </summary>
Public Class KorrespondenzEntity
    Inherits EntityBase

    ''' <summary>
    ''' Die ID aus der Datenbank
    ''' </summary>
    Public ReadOnly Property Nummer As String
        Get
            ' Only a Nothing result is mapped to String.Empty here; any other value goes through
            ' ToString, and a DBNull cell also ends as an empty string because its ToString is
            ' empty.
            If Row("Nummer") Is Nothing Then Return String.Empty
            Return Row("Nummer").ToString
        End Get
    End Property

    Public ReadOnly Property AltatecNummer As String
        Get
            If Row("AltatecNummer") Is Nothing Then Return String.Empty
            Return Row("AltatecNummer").ToString
        End Get
    End Property

    Public ReadOnly Property Betreff As String
        Get
            If Row("Betreff") Is Nothing Then Return String.Empty
            Return Row("Betreff").ToString
        End Get
    End Property

    Public ReadOnly Property Uhrzeit As String
        Get
            If Row("Uhrzeit") Is Nothing Then Return String.Empty
            Return Row("Uhrzeit").ToString
        End Get
    End Property

    Public ReadOnly Property Anwender As String
        Get
            If Row("Anwender") Is Nothing Then Return String.Empty
            Return Row("Anwender").ToString
        End Get
    End Property

    Public ReadOnly Property KZ As String
        Get
            If Row("KZ") Is Nothing Then Return String.Empty
            ' Uppercasing makes the match case-insensitive, so a stored "fe" yields "Fax Eingang".
            Dim Kennzeichen As String = Row("KZ").ToUpper
            Select Case Kennzeichen
                Case "EE"
                    Return "E-Mail Eingang"
                Case "EA"
                    Return "E-Mail Ausgang"
                Case "OE"
                    Return "Outlook Eingang"
                Case "OA"
                    Return "Outlook Ausgang"
                Case "FE"
                    Return "Fax Eingang"
                Case "FA"
                    Return "Fax Ausgang"
                Case Else
                    ' Unknown codes are returned from the raw cell rather than the uppercased
                    ' copy, so "xy" stays "xy".
                    Return Row("KZ").ToString
            End Select
        End Get
    End Property

    Public ReadOnly Property ASP As String
        Get
            If Row("ASP") Is Nothing Then Return String.Empty
            Return Row("ASP").ToString
        End Get
    End Property

    Public ReadOnly Property eText As String
        Get
            If Row("eText") Is Nothing Then Return String.Empty
            Return Row("eText").ToString
        End Get
    End Property

    Public ReadOnly Property Anwender_Telefax As String
        Get
            If Row("Anwender_Telefax") Is Nothing Then Return String.Empty
            Return Row("Anwender_Telefax").ToString
        End Get
    End Property

    Public ReadOnly Property DruckArt As String
        Get
            If Row("DruckArt") Is Nothing Then Return String.Empty
            Return Row("DruckArt").ToString
        End Get
    End Property

    Public ReadOnly Property WordPfad_TelefaxNummer As String
        Get
            If Row("WordPfad_TelefaxNummer") Is Nothing Then Return String.Empty
            Return Row("WordPfad_TelefaxNummer").ToString
        End Get
    End Property

    Public ReadOnly Property Cc As String
        Get
            If Row("Cc") Is Nothing Then Return String.Empty
            Return Row("Cc").ToString
        End Get
    End Property

    Public ReadOnly Property eFrom As String
        Get
            If Row("eFrom") Is Nothing Then Return String.Empty
            Return Row("eFrom").ToString
        End Get
    End Property

    Public ReadOnly Property eTo As String
        Get
            If Row("eTo") Is Nothing Then Return String.Empty
            Return Row("eTo").ToString
        End Get
    End Property

    Public ReadOnly Property eCc As String
        Get
            If Row("eCc") Is Nothing Then Return String.Empty
            Return Row("eCc").ToString
        End Get
    End Property

    Public ReadOnly Property eBCc As String
        Get
            If Row("eBCc") Is Nothing Then Return String.Empty
            Return Row("eBCc").ToString
        End Get
    End Property

    Public ReadOnly Property eHTMLText As String
        Get
            If Row("eHTMLText") Is Nothing Then Return String.Empty
            Return Row("eHTMLText").ToString
        End Get
    End Property

    Public ReadOnly Property Bemerkungen As String
        Get
            If Row("Bemerkungen") Is Nothing Then Return String.Empty
            Return Row("Bemerkungen").ToString
        End Get
    End Property

    Public ReadOnly Property UnGelesenJN As String
        Get
            If Row("UnGelesenJN") Is Nothing Then Return String.Empty
            Return Row("UnGelesenJN").ToString
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            If Row("Status") Is Nothing Then Return String.Empty
            Return Row("Status").ToString
        End Get
    End Property

    Public ReadOnly Property eReturnPath As String
        Get
            If Row("eReturnPath") Is Nothing Then Return String.Empty
            Return Row("eReturnPath").ToString
        End Get
    End Property

    Public ReadOnly Property SicherheitsStufe As String
        Get
            If Row("SicherheitsStufe") Is Nothing Then Return String.Empty
            Return Row("SicherheitsStufe").ToString
        End Get
    End Property

    Public ReadOnly Property WeitergeleitetJN As String
        Get
            If Row("WeitergeleitetJN") Is Nothing Then Return String.Empty
            Return Row("WeitergeleitetJN").ToString
        End Get
    End Property

    Public ReadOnly Property GeantwortetJN As String
        Get
            If Row("GeantwortetJN") Is Nothing Then Return String.Empty
            Return Row("GeantwortetJN").ToString
        End Get
    End Property

    Public ReadOnly Property attachmentjn As String
        Get
            If Row("attachmentjn") Is Nothing Then Return String.Empty
            Return Row("attachmentjn").ToString
        End Get
    End Property

    Public ReadOnly Property BriefIcon As String
        Get

            Dim BriefIconName As String = String.Empty

            ' Precedence is unread, then forwarded, then answered, so a row flagged both unread
            ' and forwarded shows the unread icon. Flags are compared as lowercase text, so "True"
            ' and "TRUE" count but "1" does not.
            If UnGelesenJN.ToLower = "true" Then
                BriefIconName = "ComCenter_email.png"
            ElseIf WeitergeleitetJN.ToLower = "true" Then
                ' Forwarded and answered rows share the same icon file.
                BriefIconName = "ComCenter_to_friend.png"
            ElseIf GeantwortetJN.ToLower = "true" Then
                BriefIconName = "ComCenter_to_friend.png"
            Else
                ' Any other combination, including empty flag columns, falls back to
                ' ComCenter_open.png.
                BriefIconName = "ComCenter_open.png"
            End If

            If BriefIconName = "" Then Return Nothing

            ' The file name is appended directly to DefaultImagePath with no separator inserted
            ' between them.
            Return DefaultImagePath & BriefIconName

        End Get
    End Property

    Public ReadOnly Property AttachIcon As String
        Get
            Dim AttachIconName As String = ""
            ' The test is negative: only the text "false" in any case suppresses the icon, so an
            ' empty attachmentjn value ("" <> "false") still produces the attachment icon.
            If attachmentjn.ToLower <> "false" Then AttachIconName = "ComCenter_attach.png"
            ' Without an icon the property returns Nothing rather than the bare DefaultImagePath.
            If AttachIconName = "" Then Return Nothing
            Return DefaultImagePath & AttachIconName
        End Get
    End Property

    ''' <summary>
    ''' Creates an entity without a row; the getters then read whatever row EntityBase holds by
    ''' default.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(row As DataRow)
        ' Every property getter in this class reads from the row passed to the base here.
        MyBase.New(row)
    End Sub

    Public Overrides Function ToString() As String
        ' The text form is the Nummer value, which is empty when that cell is Nothing.
        Return Nummer
    End Function

    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' Returns the key column's name, not the current row's key value.
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            Return Modules.korrespondenz
        End Get
    End Property

End Class
