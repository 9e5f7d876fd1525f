' Maps rows of the ordner table to a folder tree whose nodes are linked through ParentID, with -1
' marking the single root (stored with ID 0) and 0 marking the top-level Hauptordner of each
' ALTATECNummer. Parent, Path and GetOrdnerType walk up the tree by database lookups, while
' ChangeParent validates a move, saves it and then re-applies it to every child so they take on
' the new ALTATECNummer. The getters load related Dateianhang, Fernwartung, Infodb and child rows,
' mostly filtered by gSicherheitsStufe. Option Compare Text makes every Name comparison here
' case-insensitive.
Option Compare Text

Imports brinoFen.Database
Imports brinoFen.Database.Attributes
Imports brinoFen.Entities.Common
Imports System.Threading
Imports System.Windows.Media.Imaging

Namespace Entities

    <Table("ordner")>
    Public Class Ordner
        Inherits EntityBase
        Implements IOrdnerReferenceable
        Implements IAddressable


        ''' <summary>
        ''' These special names drive GetOrdnerType, SetImage, GetRoot and CheckAddDocOrdner;
        ''' because of Option Compare Text a folder named "dokumente" matches as well.
        ''' </summary>
        Public Const SPECIAL_NAME_ROOT As String = "Mein InfoCenter"
        Public Const SPECIAL_NAME_ALLGEMEINE_INFORMATIONEN As String = "Allgemeine Informationen"
        Public Const SPECIAL_NAME_DOKUMENTE As String = "Dokumente"

        Public Event ObjectChanged As IOrdnerReferenceable.ObjectChangedEventHandler Implements IOrdnerReferenceable.ObjectChanged


        <Column("ID", True)>
        Public Property ID As Long
            Get
                Return GetValue(Of Long)("ID")
            End Get
            Protected Set(value As Long)
                SetValue(Of Long)("ID", value)
                OnPropertyChanged("ID")
            End Set
        End Property

        <Column("Name", False)>
        Public Property Name As String Implements IOrdnerReferenceable.Name
            Get
                Return GetValue(Of String)("Name")
            End Get
            Set(value As String)
                SetValue(Of String)("Name", value)
                OnPropertyChanged("Name")
                ' Only Name raises ObjectChanged besides PropertyChanged, so IOrdnerReferenceable
                ' listeners learn of renames but not of moves or other edits.
                RaiseEvent ObjectChanged()
            End Set
        End Property

        <Column("ParentID", False)>
        Public Property ParentID As Long
            Get
                Return GetValue(Of Long)("ParentID")
            End Get
            Set(value As Long)
                SetValue(Of Long)("ParentID", value)
                OnPropertyChanged("ParentID")
            End Set
        End Property

        ''' <summary>
        ''' EMail and Bemerkung have no Column attribute and no setter; they only read whatever
        ''' value is held under their key.
        ''' </summary>
        Public ReadOnly Property EMail As String Implements IAddressable.EMail
            Get
                Return GetValue(Of String)("EMail")
            End Get
        End Property

        Public ReadOnly Property Bemerkung As String Implements IAddressable.Bemerkung
            Get
                Return GetValue(Of String)("Bemerkung")
            End Get
        End Property

        <Column("ALTATECNummer", False)>
        Public Property ALTATECNummer As Long Implements IAddressable.ALTATECNummer
            Get
                Return GetValue(Of Long)("ALTATECNummer")
            End Get
            Set(value As Long)
                SetValue(Of Long)("ALTATECNummer", value)
                OnPropertyChanged("ALTATECNummer")
            End Set
        End Property


        <Column("GrafikenID", False)>
        Public Property GrafikenID As Long
            Get
                Return GetValue(Of Long)("GrafikenID")
            End Get
            Set(value As Long)
                SetValue(Of Long)("GrafikenID", value)
                OnPropertyChanged("GrafikenID")
            End Set
        End Property


        <Column("SicherheitsStufe", False)>
        Public Property Sicherheitsstufe As Integer Implements IAddressable.Sicherheitsstufe
            Get
                Return GetValue(Of Integer)("SicherheitsStufe")
            End Get
            Set(value As Integer)
                SetValue(Of Integer)("SicherheitsStufe", value)
                OnPropertyChanged("SicherheitsStufe")
            End Set
        End Property


        Public ReadOnly Property Path As String Implements IOrdnerReferenceable.Path
            Get
                ' Collects names from this folder upward until Parent returns Nothing, then
                ' reverses them; a chain read as Verträge, Kunde A, Mein InfoCenter gives "Mein
                ' InfoCenter / Kunde A / Verträge".
                Dim currentFolder As Ordner = Me
                Dim pathParts As New List(Of String)()
                While currentFolder IsNot Nothing
                    pathParts.Add(currentFolder.Name)
                    currentFolder = currentFolder.Parent()
                End While
                pathParts.Reverse()
                Return String.Join(" / ", pathParts)
            End Get
        End Property


        Public Sub ChangeParent(newParentObj As Ordner) Implements IOrdnerReferenceable.ChangeParent
            ' Public moves always check for a same-named folder in the target; only the recursive
            ' child pass below skips that check.
            ChangeParent(newParentObj, True)
        End Sub
        Public Sub ChangeParent(newParentObj As Ordner, checkExistance As Boolean)
            ' A Nothing target makes the whole call a no-op rather than an error.
            If newParentObj IsNot Nothing Then
                ' Root, Hauptordner, AllgemeineInformationen and top-level Dokumente folders can
                ' never be moved, and nothing may be moved into a Dokumente folder.
                Select Case GetOrdnerType()
                    Case OrdnerType.AllgemeineInformationen
                        Throw New Exception("Der Hauptordner kann nicht verschoben werden")
                    Case OrdnerType.Dokumente
                        Throw New Exception("Der Dokumenten Ordner kann nicht verschoben werden")
                    Case OrdnerType.Hauptordner
                        Throw New Exception("Der Hauptordner " & Name & " kann nicht verschoben werden")
                    Case OrdnerType.Root
                        Throw New Exception(Name & " kann nicht verschoben werden")
                End Select
                If newParentObj.GetOrdnerType = OrdnerType.Dokumente Then
                    Throw New Exception("Es können keine Dateien in den Dokumenten Ordner verschoben werden")
                End If

                If newParentObj.ID <> ID Then
                    If checkExistance AndAlso newParentObj.ExistsByName(Name) Then
                        Throw New Exception("Ordner '" & Name & "' ist bereits in '" & newParentObj.Name & "' vorhanden")
                    End If
                    Dim isCircularReference As Boolean = False
                    Dim myID As Long = Me.ID
                    ' Walks up from the new parent; reaching this folder's own ID means the target
                    ' lies inside this subtree, and the move would form a cycle.
                    Dim curParent As Ordner = newParentObj
                    While curParent IsNot Nothing And Not isCircularReference
                        If curParent.ID = myID Then
                            isCircularReference = True
                        End If
                        curParent = curParent.Parent
                    End While
                    If isCircularReference Then
                        Throw New Exception("Aktion ist nicht möglich")
                    End If

                    'ChangeParent
                    If ALTATECNummer = newParentObj.ALTATECNummer Or ALTATECNummer = 0 Or ALTATECNummer = 999999999 Then
                        ParentID = newParentObj.ID
                        Me.ALTATECNummer = newParentObj.ALTATECNummer
                        ToDatabase()
                    Else
                        ' The folder moves to another customer. The main folder is looked up while
                        ' ALTATECNummer still holds the old number, which is overwritten below.
                        Dim selectedHauptOrdner = Me
                        'Hauptordner finden
                        If ParentID = 0 Then
                            Throw New Exception("Der Hauptordner '" & Name & "' kann nicht verschoben werden")
                        Else
                            ' Because ALTATECNummer still holds the old value here, this finds the
                            ' old customer's top-level folder, so the Fernwartung records of this
                            ' folder stay with the old customer.
                            Dim hauptOrdnerNew = (New EntitySelection(Of Ordner)("WHERE ALTATECNummer = " & selectedHauptOrdner.ALTATECNummer & " AND ParentID = 0", True, "")).First
                            ' The thread is not joined, so those Fernwartung records may still be
                            ' moving after this method has returned and the folder has been saved.
                            Dim myThread As New Thread(Sub()
                                                           For Each fewa In (New EntitySelection(Of Fernwartung)("WHERE OrdnerID = " & selectedHauptOrdner.ID, True, ""))
                                                               fewa.ChangeParent(hauptOrdnerNew)
                                                           Next
                                                       End Sub)
                            myThread.Name = "fediChangeThread" : myThread.IsBackground = True : myThread.Start()
                        End If

                        'Neuen hauptordner setzen
                        ParentID = newParentObj.ID
                        Me.ALTATECNummer = newParentObj.ALTATECNummer
                        ToDatabase()
                    End If
                    ' Children are re-parented to this folder with checkExistance False; their
                    ' ParentID is unchanged, but each one takes on the new ALTATECNummer and
                    ' passes the change on to its own children.
                    For Each ordner In New EntitySelection(Of Ordner)("WHERE ParentID = " & ID, True, "")
                        ordner.ChangeParent(Me, False)
                    Next
                Else
                    ' Reached when the chosen target is this folder itself.
                    Throw New Exception("Der selbe Ordner kann nicht ausgewählt werden")
                End If
            End If
        End Sub

        Public Function Parent() As Ordner Implements IOrdnerReferenceable.Parent
            ' A single lookup by key, so each step of Path, GetOrdnerType or the cycle check costs
            ' one database read.
            Return EntitySelection(Of Ordner).GetSingleEntity(ParentID)
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Sub SetImage()
            ' The picture file is named from DB_Datenbank and ALTATECNummer; it is only used for
            ' top-level folders whose number is above 0 and not 999999999.
            Dim strImageFile As String = System.IO.Path.Combine(ImageBaseDirectory, DB_Datenbank & "_Adressen" & ALTATECNummer & ".jpg")
            If FileExists(strImageFile) And ALTATECNummer > 0 And ALTATECNummer <> 999999999 And ParentID = 0 Then
                'Wenn es einen Imageordner gibt und ein Bild in diesem befinnet muss in den Bilderordner gewechselt werden!!!
                Try
                    ' A file that cannot be loaded is ignored, and Image keeps its earlier value.
                    Image = New BitmapImage(New Uri(strImageFile))
                Catch ex As Exception

                End Try

            Else
                Dim strImg As String = ""
                ' Top-level customer folders without their own picture get company.png and skip
                ' the name checks below.
                If ALTATECNummer > 0 And ALTATECNummer < 999999999 And ParentID = 0 Then
                    strImg = "company.png"
                    Image = CType((New ImageConverter).Convert(Nothing, Nothing, strImg, Nothing), BitmapImage)
                    Exit Sub
                End If
                ' Name checks run in order and the last match wins; a folder with no special name
                ' falls back to Foldericon.png.
                If Name = SPECIAL_NAME_ALLGEMEINE_INFORMATIONEN Then
                    strImg = "info.ico"
                End If
                If Name = SPECIAL_NAME_ROOT Then
                    strImg = "info_db.ico"
                End If
                If Name = SPECIAL_NAME_DOKUMENTE Then
                    strImg = "MyDocuments.png"
                End If
                If String.IsNullOrEmpty(strImg) Then
                    strImg = "Foldericon.png"
                End If
                Image = CType((New ImageConverter).Convert(Nothing, Nothing, strImg, Nothing), BitmapImage)
            End If
        End Sub

        Public Function Add(ordnerName As String) As Ordner
            ' The new child takes the number of the address found for this folder, or of address
            ' 999999999 when none is found, plus that address's graphic if there is one.
            Dim Adresse As Adressen = EntitySelection(Of Adressen).GetSingleEntity(Me.ALTATECNummer)
            If Adresse Is Nothing Then
                Adresse = EntitySelection(Of Adressen).GetSingleEntity(999999999)
            End If
            Dim grafik = Grafiken.FromEntity(Of Adressen)(Adresse)
            ' The child copies this folder's Sicherheitsstufe, so it is visible to the same users
            ' as its parent.
            Dim subOrdner As New Ordner With {.ALTATECNummer = Adresse.ALTATECNummer, .GrafikenID = If(grafik Is Nothing, 0, grafik.ID), .Name = ordnerName, .ParentID = Me.ID, .Sicherheitsstufe = Me.Sicherheitsstufe}
            ' Returns Nothing when the save fails, so callers must check the result.
            If Not subOrdner.ToDatabase Then
                Return Nothing
            End If
            Return subOrdner
        End Function

        Public Function ExistsByName(ordnerName As String) As Boolean
            ' Searches the children of this folder; both sides are trimmed and single quotes are
            ' doubled, so " Akte " matches a stored "Akte".
            Dim selOrdner As New EntitySelection(Of Ordner)("SELECT * FROM ordner WHERE TRIM(Name) = '" & ordnerName.Replace("'", "''").Trim & "' AND ParentID = " & ID)
            If selOrdner Is Nothing Then
                Return False
            Else
                If selOrdner.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function
        Public Function ExistsByName() As Boolean
            ' This overload searches the siblings, that is the folders sharing this folder's
            ' ParentID, for this folder's own Name.
            Dim selOrdner As New EntitySelection(Of Ordner)("SELECT * FROM ordner WHERE TRIM(Name) = '" & Name.Replace("'", "''").Trim & "' AND ParentID = " & ParentID)
            If selOrdner Is Nothing Then
                Return False
            Else
                If selOrdner.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function
        Public Sub UpdateHauptordnerName()
            ' Only real top-level customer folders are renamed, to their address's ToString; the
            ' Name setter raises ObjectChanged before the save.
            If ALTATECNummer > 0 And ALTATECNummer <> 999999999 And ParentID = 0 And ID > -1 Then
                Dim adresse As Adressen = EntitySelection(Of Adressen).GetSingleEntity(ALTATECNummer)
                If adresse IsNot Nothing AndAlso adresse.ToString <> Name Then
                    Name = adresse.ToString
                    ToDatabase()
                End If
            End If

        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
        Public Function GetOrdnerType() As OrdnerType
            ' Order matters: AllgemeineInformationen is recognised at any depth, but Dokumente
            ' only directly under a folder whose ParentID is 0, so a nested "Dokumente" is Normal.
            If ParentID = -1 Then
                Return OrdnerType.Root
            End If
            If Name = SPECIAL_NAME_ALLGEMEINE_INFORMATIONEN Then
                Return OrdnerType.AllgemeineInformationen
            End If
            If ParentID = 0 Then
                Return OrdnerType.Hauptordner
            End If
            If Name = SPECIAL_NAME_DOKUMENTE Then
                ' This check costs one more database lookup, which also runs inside ChangeParent
                ' for the target.
                If Parent().ParentID = 0 Then
                    Return OrdnerType.Dokumente
                End If
            End If
            Return OrdnerType.Normal
        End Function

        Public Shared ReadOnly Property Root As Ordner
            Get
                ' A Nothing result is not cached, so the next access tries GetRoot again.
                If _root Is Nothing Then
                    Dim rootObj = GetRoot()
                    If rootObj IsNot Nothing Then
                        _root = rootObj
                    End If
                End If
                Return _root
            End Get
        End Property
        Private Shared _root As Ordner = Nothing
        Private Shared Function GetRoot() As Ordner
            'Hauptordner abholen
            Dim selectedHauptOrdner As New EntitySelection(Of Ordner)("WHERE ParentID = -1", True, "")
            If selectedHauptOrdner.Count = 0 Then
                ' When no root row exists one is created, and its ID is then forced to 0 so that
                ' the top-level folders with ParentID 0 hang under it.
                Dim rootOrdner As New Ordner With {.Name = SPECIAL_NAME_ROOT, .ParentID = -1, .Sicherheitsstufe = 0}
                If rootOrdner.ToDatabase() Then
                    'Root-Ordner erhält die ID 0
                    SQLExecute("UPDATE ordner SET ID = 0 WHERE ParentID = -1", "", False)
                    ' The root is read back because its ID was changed in the database after the
                    ' save.
                    Return (New EntitySelection(Of Ordner)("WHERE ParentID = -1", True, "")).First()
                Else
                    Return Nothing
                End If
            Else
                Return selectedHauptOrdner.First()
            End If
        End Function

        Private Sub CheckAddDocOrdner()
            ' Ensures each top-level folder has a Dokumente child; since GetDateianhangObjects
            ' calls this, reading attachments can insert a folder.
            If ParentID = 0 Then
                'Es wird geprüft ob der Ordner 'Dokumente' noch verfügbar ist in den SubOrdnern
                Dim subOrdner As List(Of Ordner) = CType(GetSubOrdnerObjects(), List(Of Ordner))
                ' The child list comes from GetSubOrdnerObjects and is filtered by
                ' gSicherheitsStufe, so only visible children count here.
                If subOrdner.Where(Function(folder) folder.Name = SPECIAL_NAME_DOKUMENTE).Select(Function(folder) folder).Count = 0 Then
                    Add(SPECIAL_NAME_DOKUMENTE)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Children are deleted before the folder itself, and subfolders recurse through DeleteAll;
        ''' each one is found by the getters below and so falls under their filters.
        ''' </summary>
        Public Sub DeleteAll()
            'delete childs
            Dim anhaenge = GetDateianhangObjects()
            ' GetDateianhangObjects returns Nothing for folders with ALTATECNummer below 1, hence
            ' the check.
            If anhaenge IsNot Nothing Then
                anhaenge.ToList.ForEach(Sub(data) data.Delete(True))
            End If
            GetFernwartungObjects.ToList.ForEach(Sub(data) data.Delete(True))
            GetInfoDbObjects.ToList.ForEach(Sub(data) data.Delete(True))
            GetSubOrdnerObjects.ToList.ForEach(Sub(data) data.DeleteAll)
            'delete ordner-object
            Delete(True)
        End Sub


        Public Function GetDateianhangObjects() As IEnumerable(Of Dateianhang)
            ' Folders without a customer number return Nothing, not an empty list.
            If ALTATECNummer < 1 Then
                Return Nothing
            End If
            CheckAddDocOrdner()
            If GetOrdnerType() = OrdnerType.Dokumente Then
                ' A Dokumente folder shows both the attachments of its customer's address and
                ' those linked to the folder's own ID; every other folder type gets an empty list.
                Return (New EntitySelection(Of Dateianhang)("WHERE ((DSNummer = " & ALTATECNummer & " AND LOWER(WAS) = 'adresse') OR (DSNummer = " & ID & " AND LOWER(WAS) ='ordner')) AND SicherheitsStufe <= " & gSicherheitsStufe, True, "")).ToList
            Else
                Return New List(Of Dateianhang)
            End If
        End Function
        Public Function GetFernwartungObjects() As IEnumerable(Of Fernwartung)
            ' Unlike the other getters, Fernwartung records are not filtered by gSicherheitsStufe.
            Return (New EntitySelection(Of Fernwartung)("WHERE OrdnerID  = " & ID & " ORDER BY FEWAArt,Bezeichnung", True, "")).ToList
        End Function
        Public Function GetInfoDbObjects() As IEnumerable(Of Infodb)
            Return (New EntitySelection(Of Infodb)("WHERE OrdnerID = " & ID & " AND Sicherheitsstufe <= " & gSicherheitsStufe & " ORDER BY Kurzbeschreibung", True, "")).ToList
        End Function
        Public Function GetSubOrdnerObjects() As IEnumerable(Of Ordner)
            Return (New EntitySelection(Of Ordner)("WHERE ParentID = " & ID & " AND Sicherheitsstufe <= " & gSicherheitsStufe & " ORDER BY Name ASC", True, "")).ToList
        End Function
        Public Shared Function GetDateianhangObjects(ByVal entity As IEntity) As IList(Of Dateianhang)
            If entity Is Nothing Then
                ' A Nothing entity yields an empty selection instead of a query.
                Return New EntitySelection(Of Dateianhang)(New List(Of Dateianhang))
            End If
            ' Attachments are matched by the entity's primary key plus the WAS code that
            ' Dateianhang.EntityWASConverter gives for that entity.
            Return (New EntitySelection(Of Dateianhang)("WHERE ((DSNummer = " & entity.GetPrimaryKey.Value.ToString & " AND LOWER(WAS) = '" & Dateianhang.EntityWASConverter(entity) & "')) AND SicherheitsStufe <= " & gSicherheitsStufe, True, ""))
        End Function
        Public Shared Function GetAddressOrdnerTicketOpen() As EntitySelection(Of Ordner)
            ' Joins top-level folders with the distinct customer numbers found in ticket rows that
            ' pass the status filter, limited to gSicherheitsStufe.
            Return New EntitySelection(Of Ordner)("INNER JOIN (SELECT DISTINCT(ticket.ALTATECNummer) AS AdressenID FROM ticket WHERE LOWER(ticket.Status) <> 'Abgeschlossen') K ON K.AdressenID = ordner.ALTATECNummer WHERE Ordner.ParentID = 0 And Ordner.SicherheitsStufe <= " & gSicherheitsStufe, True, "")
        End Function
        Public Shared Function GetKundenOrdner(ByVal altatecNummer As Integer) As Ordner
            ' Returns the top-level folder with ParentID 0 for the given customer number.
            Return EntitySelection(Of Ordner).GetSingleEntity("WHERE ALTATECNummer = " & altatecNummer.ToString & " AND ParentID = 0", "")
        End Function

    End Class
End Namespace
