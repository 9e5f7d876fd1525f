Imports brinoFen.Entities
Imports brinoFen.Database
Imports brinoFen.Common
Imports brinoFen.altatecClass

Public NotInheritable Class InfoCenterInstaller

    Public Sub Start(Optional cleanFirst As Boolean = True)

        ' With cleanFirst, every general-information folder is deleted and all links are reset, so
        ' the tree is rebuilt from scratch.
        If cleanFirst Then
            Dim rb As New RollBackImport
            rb.Start()
        End If

        ' Passing Nothing makes Start load every Infodb entry.
        Dim infoimp As New InfoDbImport(Nothing)
        infoimp.Start()

        Application.Progress.Add(Sub()
                                     ' Nothing becomes an empty list, which FernwartungImport
                                     ' treats as "all records".
                                     Dim import As New FernwartungImport(Nothing)
                                     import.Start()
                                 End Sub, "Fernwartungseinträge importieren")

        Application.Progress.Start()
    End Sub
End Class


''' <summary>
''' Undoes what the imports write: removes every folder marked with 999999999 and sets OrdnerID back
''' to 0 in both record tables.
''' </summary>
Public NotInheritable Class RollBackImport
    Public Sub Start()
        Application.Progress.Add(Sub()
                                     ' 999999999 is the ALTATECNummer that InfoDbImport gives to
                                     ' every folder it creates, so customer folders stay
                                     ' untouched.
                                     SQLExecute("DELETE FROM ordner WHERE ALTATECNummer = 999999999")
                                     SQLExecute("UPDATE fernwartung SET OrdnerID = 0")
                                     SQLExecute("UPDATE infodb SET OrdnerID = 0")
                                 End Sub, "Tabellen werden aufgeräumt...")
    End Sub
End Class

''' <summary>
''' Links remote-maintenance records to the top-level folder that has the same ALTATECNummer as the
''' record.
''' </summary>
Public NotInheritable Class FernwartungImport

    ''' <summary>
    ''' Holds the requested records until Start, then the reselected joined rows.
    ''' </summary>
    Private _items As IList(Of Fernwartung)

    Public Property Items() As IList(Of Fernwartung)
        Get
            Return _items
        End Get
        Private Set(value As IList(Of Fernwartung))
            _items = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing or an empty list selects all records; otherwise only the IDs of the given records
    ''' are used.
    ''' </summary>
    Public Sub New(fediList As IList(Of Fernwartung))
        Items = fediList

    End Sub

    Public Sub Start()


        If Items Is Nothing Then
            Items = New List(Of Fernwartung)
        End If

        ' The inner joins keep only root folders (ParentID = 0) whose ALTATECNummer also exists in
        ' adressen. Records without such a folder are never updated.
        Dim sqlF = "SELECT * FROM fernwartung" &
                    " INNER JOIN " &
                    "(SELECT ordner.ID,ordner.ALTATECNummer FROM ordner " &
                    "INNER JOIN adressen ON adressen.ALTATECNummer = ordner.ALTATECNummer" &
                    " WHERE ordner.ParentID = 0) K " &
                    "ON K.ALTATECNummer = fernwartung.ALTATECNummer "

        ' An empty list means all records. They are updated with one UPDATE per ALTATECNummer instead
        ' of one per record.
        If Items.Count = 0 Then
            Items = New EntitySelection(Of Fernwartung)(sqlF).ToList()

            Dim sqlUpdate = "UPDATE fernwartung SET OrdnerID = {0} WHERE ALTATECNummer = {1}"

            ' Every record of one ALTATECNummer gets the folder ID of the first joined row. If
            ' several root folders match, the first row wins.
            For Each grp In Items.GroupBy(Function(f) f.ALTATECNummer)

                ' grp(0)("ID") reads the joined ordner.ID column, not the record's own key. For
                ' example, rows with ALTATECNummer 1234 joined to folder 17 give "UPDATE
                ' fernwartung SET OrdnerID = 17 WHERE ALTATECNummer = 1234".
                SQLExecute(String.Format(sqlUpdate, grp(0)("ID"), grp(0).ALTATECNummer))

            Next

        Else
            'update ordner id
            Items = New EntitySelection(Of Fernwartung)(sqlF + " WHERE fernwartung.Nummer IN (" + String.Join(",", Items.Select(Function(fedi) fedi.ID)) + ")")

            ' The reselection replaced the list, so records with no matching root folder have
            ' dropped out and the count can be zero.
            If Items.Count > 0 Then


                ' Each record is updated on its own and in parallel. fedi("ID") is the joined
                ' folder ID.
                Parallel.ForEach(Items, Sub(fedi)
                                            fedi.OrdnerID = fedi("ID")
                                            fedi.Update()
                                        End Sub)

            End If

        End If

    End Sub
End Class


Public NotInheritable Class InfoDbImport
    Inherits Object

#Region " Properties "

    Private _items As IList(Of Infodb)

    ''' <summary>
    ''' Shared across instances: the first Start creates it, and later runs reuse the same object
    ''' and its ID.
    ''' </summary>
    Public Shared Property AllgemeineInformationen As Ordner = Nothing

    Public Property Items() As IList(Of Infodb)
        Get
            Return _items
        End Get
        Private Set(value As IList(Of Infodb))
            _items = value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New(infoList As IList(Of Infodb))
        Items = infoList
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns each distinct Kategorie split on backslashes into its folder levels. For example,
    ''' "Technik\Drucker" gives {"Technik", "Drucker"}.
    ''' </summary>
    Private Function GetCategoryStructure() As IList(Of String())

        Dim sql As String = "SELECT DISTINCT (Kategorie) FROM infodb"

        Using dt As brinoFen.SafeDataTable = getDataTable(sql)
            Return (From r As DataRow In dt.Rows Where r("Kategorie") IsNot Nothing Select r("Kategorie").ToString.Split("\"c)).ToList()
        End Using
    End Function

    Public Sub Start()

        If Items Is Nothing Then

            ' Nothing loads every Infodb entry. A given list is used as it stands.
            Items = New EntitySelection(Of Infodb)(True).ToList()

        End If

        Application.Progress.Add(Sub()

                                     ' ALTATECNummer 999999999 marks general-information folders. The
                                     ' folder lookups below filter on it.
                                     If AllgemeineInformationen Is Nothing Then
                                         AllgemeineInformationen = New Ordner() With {
                                                                                        .ALTATECNummer = 999999999,
                                                                                        .GrafikenID = 0,
                                                                                        .Name = "Allgemeine Informationen",
                                                                                        .ParentID = 0,
                                                                                        .SicherheitsStufe = 0
                                         }
                                     End If

                                     ' Inserts the root folder only when no folder of that name
                                     ' exists. A failed insert throws and stops the step.
                                     If Not AllgemeineInformationen.ExistsByName Then
                                         If Not AllgemeineInformationen.ToDatabase Then
                                             Throw New Exception("Der Ordner " + AllgemeineInformationen.Name + " konnte nicht angelegt werden.")
                                         End If
                                     End If
                                 End Sub, "Der Ordner Allgemeine Informationen konnte nicht angelegt werden.")

        Application.Progress.Status = String.Concat(Items.Count.ToString, " Info Datenbank Eintnräge werden angelegt. Bitte haben Sie einen Moment Geduld...")

        For Each curinfo As Infodb In Items

            ' One queued step per entry walks its Kategorie path level by level below the root
            ' folder.
            Application.Progress.Add(Sub()
                                         ' Copies the loop variable so each step works on its own
                                         ' entry.
                                         Dim info As Infodb = curinfo
                                         Dim ordner As String() = info.Kategorie.Split("\"c)
                                         Dim parentID As Integer = AllgemeineInformationen.ID
                                         For j = 0 To ordner.Length - 1
                                             Dim name As String = ordner(j)
                                             ' On the last level only the text before '|' names
                                             ' the folder. For example, "Technik\Drucker|Laser"
                                             ' gives the folders "Technik" and then "Drucker".
                                             name = If(j = ordner.Length - 1, name.Split("|"c)(0), name)
                                             ' Looks a folder up by name, by current parent and by
                                             ' the 999999999 marker. Apostrophes are doubled to
                                             ' keep the SQL literal intact.
                                             Dim sql As String = "SELECT * FROM ordner " +
                                                     "WHERE Name='" & name.Replace("'", "''") & "'" +
                                                     " AND ParentID = " & parentID & " " +
                                                     " AND ALTATECNummer = " & 999999999.ToString & ";"
                                             Dim ents As New EntitySelection(Of Ordner)(sql)
                                             Dim ord As Ordner = Nothing

                                             ' An empty segment, such as from "A\\B", creates no
                                             ' folder.
                                             If ents IsNot Nothing And Not String.IsNullOrEmpty(name) Then

                                                 If ents.Count = 0 Then

                                                     ord = New Ordner With {.ALTATECNummer = 999999999, .Name = name, .SicherheitsStufe = info.Sicherheitsstufe, .ParentID = parentID}
                                                     Dim ic As New InsertCommand(ord)
                                                     ic.Execute()

                                                 End If

                                                 ents.Clear()
                                                 ents = Nothing

                                             End If

                                             ' Queries again so that a folder inserted just before
                                             ' is read back with its database ID.
                                             ents = New EntitySelection(Of Ordner)(sql)

                                             If ents IsNot Nothing Then

                                                 If ents.Count > 0 Then
                                                     ord = ents(0)
                                                     ' The next level is looked up under this folder. If
                                                     ' nothing is found, parentID stays, and the next
                                                     ' segment goes under the previous parent.
                                                     parentID = ord.ID
                                                 End If

                                             End If

                                             If ord IsNot Nothing Then
                                                 ' Runs on every level and each run overwrites the
                                                 ' last, so the entry ends up linked to the deepest
                                                 ' folder found.
                                                 SQLExecute("UPDATE infodb SET OrdnerID = " & ord.ID & " WHERE Nummer = " & info.ID)
                                             End If

                                         Next
                                         info = Nothing
                                     End Sub, "Info Eintrag: " + curinfo.Kurzbeschreibung + " wird gelesen")

        Next

    End Sub

#End Region

End Class
