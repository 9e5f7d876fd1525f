' Maps a row of the dateianhang table to a file attachment that belongs to another record, whose
' type code is held in WAS and whose key is held in DSNummer, while the file itself lives under
' gScannPfad. Register is the entry point: it checks the current user's Sicherheitsstufe against
' the target record, inserts the row, copies the file into a folder named after the new ID, and
' only then records the relative path in Datei, deleting the row if the copy fails. Path and Open
' both resolve Datei against gScannPfad, and SetImage picks an icon by file extension. The
' IOrdnerReferenceable members keep attachments out of folder moves. Option Compare Text makes the
' string comparisons case-insensitive.
Option Compare Text
Option Explicit On

Imports brinoFen.Database.Attributes
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.IO
Imports Telerik.Windows.Controls

Namespace Entities

    <Table("dateianhang")>
    Public Class Dateianhang
        Inherits EntityBase
        Implements IOrdnerReferenceable

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Key column Nummer. Register reads it after ToDatabase to name the attachment folder
        ''' DA&lt;ID&gt;.
        ''' </summary>
        <Column("Nummer", True)>
        Public Property ID() As Long
            Get
                Return GetValue(Of Long)("Nummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("Nummer", value)
            End Set
        End Property

        ''' <summary>
        ''' Key of the owning record, taken from that record's primary key in Register. Together
        ''' with WAS it identifies the owner.
        ''' </summary>
        <Column("DSNummer")>
        Public Property DSNummer As Long
            Get
                Return GetValue(Of Long)("DSNummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("DSNummer", value)
            End Set
        End Property


        ''' <summary>
        ''' Path relative to gScannPfad, for example DA42\brief.pdf. Register stores it empty at
        ''' insert and fills it only after the copy succeeds.
        ''' </summary>
        <Column("Datei")>
        Public Property Datei As String
            Get
                Return GetValue(Of String)("Datei")
            End Get
            Set(value As String)
                SetValue(Of String)("Datei", value)
            End Set
        End Property

        <Column("DateiPfad")>
        Public Property DateiPfad As String
            Get
                Return GetValue(Of String)("DateiPfad")
            End Get
            Set(value As String)
                SetValue(Of String)("DateiPfad", value)
            End Set
        End Property

        <Column("Sicherheitsstufe")>
        Public Property Sicherheitsstufe As Integer
            Get
                Return GetValue(Of Integer)("Sicherheitsstufe")
            End Get
            Set(value As Integer)
                SetValue(Of Integer)("Sicherheitsstufe", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored in the Betreff column. The setter also raises ObjectChanged so
        ''' IOrdnerReferenceable listeners see renames. ToString returns this value, and it also
        ''' appears in the ChangeParent error text.
        ''' </summary>
        <Column("Betreff")>
        Public Property Name() As String Implements IOrdnerReferenceable.Name
            Get
                Return GetValue(Of String)("Betreff")
            End Get
            Set(value As String)
                SetValue(Of String)("Betreff", value)
                RaiseEvent ObjectChanged()
            End Set
        End Property

        <Column("Anwender")> Public Property Anwender As String
            Get
                Return GetValue(Of String)("Anwender")
            End Get
            Set(value As String)
                SetValue(Of String)("Anwender", value)
            End Set
        End Property

        ''' <summary>
        ''' Owner type code as produced by EntityWASConverter, for example ADRESSE for an address
        ''' record.
        ''' </summary>
        <Column("WAS")>
        Public Property WAS As String
            Get
                Return GetValue(Of String)("WAS")
            End Get
            Set(value As String)
                SetValue(Of String)("WAS", value)
            End Set
        End Property

        ''' <summary>
        ''' Absolute location of the file. While Datei is still empty, as during Register before the
        ''' copy, this is gScannPfad itself.
        ''' </summary>
        Public ReadOnly Property Path As String Implements IOrdnerReferenceable.Path
            Get
                Return System.IO.Path.Combine(gScannPfad, Datei)
            End Get
        End Property

        ''' <summary>
        ''' Reverse of EntityWASConverter: turns the WAS code back into a table name, for example
        ''' BBericht gives besuchsbericht. The codes preisanfra and schul map to an empty string,
        ''' and unmatched codes such as artikel fall through lowercased.
        ''' </summary>
        Private Function DocumentTableName()
            Select Case Me.WAS.ToLower
                Case "angebot"
                    Return "angebotkopf"
                Case "auftrag"
                    Return "auftrag0"
                Case "pauftrag"
                    Return "auftragpos"
                Case "gnotiz"
                    Return "g_notiz"
                Case "preisanfra"
                    Return ""
                Case "bbericht"
                    Return "besuchsbericht"
                Case "schul"
                    Return ""
                Case "adresse"
                    Return "adressen"
            End Select

            Return Me.WAS.ToLower
        End Function

        ''' <summary>
        ''' Always throws: an attachment is tied to its owner record, so moving it between folders
        ''' is refused with a German message naming the attachment.
        ''' </summary>
        Public Sub ChangeParent(ordnerObj As Ordner) Implements IOrdnerReferenceable.ChangeParent
            Throw New Exception("Die Datei '" & Me.ToString() & "' ist einem Kunden zugeordnet und kann nicht verschoben werden")
        End Sub

        ''' <summary>
        ''' There is no folder parent; the owner is held in WAS and DSNummer instead.
        ''' </summary>
        Public Function Parent() As Ordner Implements IOrdnerReferenceable.Parent
            Return Nothing
        End Function

        Public Event ObjectChanged() Implements IOrdnerReferenceable.ObjectChanged

        ''' <summary>
        ''' Chooses the icon from the lowercased extension of Datei. Anything unlisted, including
        ''' .tif and names without an extension, falls back to document.png.
        ''' </summary>
        Protected Overrides Sub SetImage()
            Dim dateiInfo = System.IO.Path.GetExtension(Me.Datei).ToLower()

            If dateiInfo = ".jpg" OrElse dateiInfo = ".jpeg" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "jpg.png", Nothing), BitmapImage)
            ElseIf dateiInfo = ".bmp" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "bmp.png", Nothing), BitmapImage)
            ElseIf dateiInfo = ".tiff" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "tiff.png", Nothing), BitmapImage)
            ElseIf dateiInfo = ".png" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "png.png", Nothing), BitmapImage)
            ElseIf dateiInfo = ".doc" OrElse dateiInfo = ".docx" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "word.ico", Nothing), BitmapImage)
            ElseIf dateiInfo = ".txt" OrElse dateiInfo = ".rtf" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "text.png", Nothing), BitmapImage)
            ElseIf dateiInfo = ".pdf" Then
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "pdf.ico", Nothing), BitmapImage)
            Else
                Image = DirectCast(New ImageConverter().Convert(Nothing, Nothing, "document.png", Nothing), BitmapImage)
            End If
        End Sub


        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Hands the file to the shell's default handler. When the file is missing, nothing happens
        ''' and no message is shown.
        ''' </summary>
        Public Sub Open()
            Dim full As String = System.IO.Path.Combine(gScannPfad, Datei)
            If FileExists(full) Then Process.Start(full)
        End Sub

        ''' <summary>
        ''' Returns the saved attachment, or Nothing when entity is Nothing, filePath is empty, the
        ''' user lacks rights, the insert fails or the copied file is not found. A blank name falls
        ''' back to the file name, so C:\scan\brief.pdf gives Name brief.pdf.
        ''' </summary>
        Public Shared Function Register(name As String, entity As Database.IEntity, filePath As String) As Dateianhang
            If entity Is Nothing Then Return Nothing

            If String.IsNullOrEmpty(filePath) Then Return Nothing

            Dim dateiname = System.IO.Path.GetFileName(filePath)

            Dim benutzer = User.GetByName(Username)

            ' The interface is looked up by name. ordnerRef is declared As Object, so
            ' Sicherheitsstufe and Name are resolved by late binding on the runtime type.
            If entity.GetType().GetInterface("IOrdnerReferenceable") IsNot Nothing Then
                Dim ordnerRef As Object = DirectCast(entity, IOrdnerReferenceable)
                ' A record whose level is higher than the user's blocks the upload, for example
                ' level 3 against user level 2. Equal levels pass.
                If ordnerRef.Sicherheitsstufe > benutzer.Sicherheitsstufe Then
                    MsgBox2("Sie haben keine Rechte um Dateien in '" & ordnerRef.Name & "' anzulegen.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                    Return Nothing
                End If
            ElseIf entity.GetType() = GetType(Adressen) Then
                Dim adresse As Adressen = DirectCast(entity, Adressen)
                If adresse.SStufe > benutzer.Sicherheitsstufe Then
                    MsgBox2("Sie haben keine Rechte um Dateien in '" & adresse.ToString & "' anzulegen.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                    Return Nothing
                End If
            End If

            ' Datei starts empty because the target folder is named from anhang.ID, which is read
            ' only after ToDatabase returns True.
            Dim anhang As New Dateianhang() With {
                .Anwender = Username,
                .Name = If(String.IsNullOrEmpty(name), dateiname, name),
                .Datei = "",
                .WAS = EntityWASConverter(entity),
                .DSNummer = CLng(entity.GetPrimaryKey.Value.ToString())
            }

            If anhang.ToDatabase Then
                ' Example: ID 42 and C:\scan\brief.pdf give the target gScannPfad\DA42\brief.pdf.
                Dim directoryName As String = "DA" & anhang.ID
                Dim target As String = System.IO.Path.Combine(gScannPfad, directoryName, dateiname)
                Try
                    If Not DirExists(target, False) Then Directory.CreateDirectory(System.IO.Path.Combine(gScannPfad, "DA" & anhang.ID))
                    ' A file with the same name already in the folder is overwritten. Exceptions from
                    ' Copy delete the row just written and then leave Register.
                    File.Copy(filePath, target, True)
                Catch
                    anhang.Delete(True)
                    Throw
                End Try

                ' Existence is checked again after the copy. On success Datei gets the relative
                ' DA42\brief.pdf form so that Path can rebuild the absolute location.
                If FileExists(target) Then
                    anhang.WriteMode = EntityWriteMode.Online
                    anhang.Datei = System.IO.Path.Combine(directoryName, dateiname)
                    Return anhang
                Else
                    ' No file at the target: the inserted row is removed and Nothing is returned.
                    anhang.Delete(True)
                End If

            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Maps an entity's table name to the WAS code stored in attachments, for example auftrag0
        ''' gives Auftrag. Unmatched names such as angebotkopf are returned unchanged, in their
        ''' original case.
        ''' </summary>
        Public Shared Function EntityWASConverter(entity As Database.IEntity) As String
            Dim entityName = entity.TableName()
            Select Case entityName.ToLower
                Case "auftrag0"
                    Return "Auftrag"
                Case "adressen"
                    Return "ADRESSE"
                Case "artikel"
                    Return "Artikel"
                Case "besuchsbericht"
                    Return "BBericht"
                Case "g_notiz"
                    Return "GNotiz"
                Case "preisanfrage"
                    Return "PreisAnfra"
            End Select


            Return entityName
        End Function

        ''' <summary>
        ''' A new command is created on every read. Its action queues Open through
        ''' DispatcherObject.BeginInvoke instead of running it within the command call.
        ''' </summary>
        Public ReadOnly Property OpenCommand As DelegateCommand
            Get
                Return New DelegateCommand(Sub() DispatcherObject.BeginInvoke(Sub() Open()))
            End Get
        End Property
    End Class

End Namespace
