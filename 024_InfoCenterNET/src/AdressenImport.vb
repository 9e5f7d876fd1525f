' Turns address records into top-level folders, either from a list passed to the constructor or by
' paging through the adressen table. Start picks the path: with no list it queues database work
' and returns Nothing; otherwise it builds and saves the folders at once and returns them. The
' database path only queues closures on Application.Progress, so nothing is written until that
' progress object is started. Both paths skip addresses whose folder name already exists, and both
' give each new folder ParentID 0.
Imports brinoFen
Imports brinoFen.Entities
Imports brinoFen.Database
Imports System.Runtime.CompilerServices
Imports System.Threading

Public NotInheritable Class AdressenImport

    Private _items As IList(Of Adressen)
    Public Property Items As IList(Of Adressen)
        Get
            Return _items
        End Get
        Private Set(value As IList(Of Adressen))
            _items = value
        End Set
    End Property


    Sub New(adressenList As IList(Of Adressen))
        Items = adressenList
    End Sub

    Public Function Start() As List(Of Ordner)
        If Items Is Nothing Then
            ' The packet size of 1000 is fixed here, and this path's result is the queued work
            ' rather than a folder list.
            FromDatabase(1000)
            Return Nothing
        Else
            Return FromList()
        End If
    End Function

    Public Sub FromDatabase(packetSize As Integer)
        Dim so As Integer = 0
        Dim anzahl As Integer = 0

        Using ds = altatecClass.getDataSet("SELECT COUNT(ALTATECNummer) AS Anzahl FROM adressen", "")
            anzahl = Convert.ToInt32(ds.Tables(0).Rows(0)("Anzahl"))
        End Using

        ' An empty table ends the import before any page is queried.
        If anzahl = 0 Then Exit Sub

        While True

            If Items IsNot Nothing Then
                Items.Clear()
            End If

            ' LIMIT offset,count reads one page. With 2500 rows and packets of 1000, the offsets
            ' 0, 1000 and 2000 are processed, and the query at offset 3000 is followed by the exit
            ' below.
            Items = New EntitySelection(Of Adressen)("SELECT ALTATECNummer,FB1,FB2,FB3,SStufe FROM adressen LIMIT " & so & "," & packetSize)

            If Items Is Nothing Then
                Exit Sub
            End If

            If (so >= anzahl) Then
                Exit Sub
            End If

            For Each adr In Items
                With adr
                    ' Each address becomes one queued step whose message is the address text. A
                    ' folder gets its Dokumente child only when it did not already exist and
                    ' ToDatabase returned True. Any exception inside the step is caught, and the
                    ' step waits ten seconds before finishing.
                    Application.Progress.Add(
                        Sub()
                            Try
                                Dim grafik = Grafiken.FromEntity(adr)
                                Dim nuOrdner As New Ordner With {
                                            .ALTATECNummer = adr.ALTATECNummer,
                                            .ParentID = 0,
                                            .SicherheitsStufe = adr.SStufe,
                                            .GrafikenID = If(grafik Is Nothing, 0, grafik.ID),
                                            .Name = adr.ToString
                                        }

                                If Not (nuOrdner.ExistsByName) AndAlso nuOrdner.ToDatabase Then
                                    nuOrdner.Add("Dokumente")
                                End If
                            Catch ex As Exception
                                Thread.Sleep(10000)
                            End Try
                        End Sub, .ToString & " wird angelegt..."
                        )
                End With
            Next

            so += packetSize
        End While
    End Sub

    Private Function FromList() As IList(Of Ordner)
        Dim newOrderList As New DataManipulator(Of Ordner)
        For Each Adresse As Adressen In Items
            With Adresse
                Dim grafik = Grafiken.FromEntity(Adresse)
                Dim nuOrdner As New Ordner With {
                            .ALTATECNummer = Adresse.ALTATECNummer,
                            .ParentID = 0,
                            .SicherheitsStufe = Adresse.SStufe,
                            .GrafikenID = If(grafik Is Nothing, 0, grafik.ID),
                            .Name = Adresse.ToString
                        }
                If Not nuOrdner.ExistsByName Then
                    newOrderList.Add(nuOrdner)
                End If
            End With
        Next

        ' Folders are collected first and saved in one call, and the IDs used below are read from
        ' the list after Save.
        newOrderList.Save()

        Dim inserted = newOrderList.ToList()
        ' Points remote-maintenance rows with the same ALTATECNummer at the new folder.
        inserted.ForEach(Sub(ord) altatecClass.SQLExecute("UPDATE fernwartung SET OrdnerID = " & ord.ID & " WHERE ALTATECNummer = " & ord.ALTATECNummer, ""))

        Return newOrderList.ToList
    End Function

End Class
