' Copies image blobs from the grafiken table into JPEG files under the Images folder in My
' Documents, on a background thread. Only rows of the adressen, ansprechpartner and s_user modules
' are copied. Each constructor queues one thread through AddThreads, and Start launches it.
' GetAllPictures then pages through the rows 25 at a time, using Cursor as the offset, while Count
' fetches the total once on first read. Progress for each row and the final outcome reach
' listeners through GiveProgess and HasFinished, both raised on the worker thread.
Imports brinoFen.altatecClass
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Threading

Friend Class GrafikenDownloader

  Inherits Common.BindableBase
  Public Property WorkerThread As ObjectModel.ObservableCollection(Of Thread) = New ObjectModel.ObservableCollection(Of Thread)

  Public Event HasFinished As Action(Of GrafikenDownloaderEventArgs)

  ''' <summary>
  ''' -1 marks the total as not yet loaded; a failed query leaves it there, so the next read of
  ''' Count tries again.
  ''' </summary>
  Private _count As Integer = -1
  ''' <summary>
  ''' Uses the same module filter as the paging query in GetAllPictures, so the total matches the
  ''' rows that method visits.
  ''' </summary>
  Private Sub LoadCount()
    Try
      Using con As New MySqlConnection(DB_ConnString)
        Dim q As New MySqlCommand("SELECT COUNT(ID) AS Counter FROM `grafiken` WHERE LOWER(Modul) IN ('adressen','ansprechpartner','s_user');", con)
        con.Open()
        Using reader As MySqlDataReader = q.ExecuteReader()
          If reader IsNot Nothing AndAlso reader.HasRows Then
            reader.Read()
            _count = reader.GetInt32("Counter")
          End If
        End Using
      End Using
    Catch ex As Exception

    End Try
  End Sub

  Public Event GiveProgess As Action(Of GrafikenDownloaderEventArgs)

  Public ReadOnly Property Count As String
    Get
      If _count = -1 Then
        LoadCount()
      End If
      Return _count
    End Get
  End Property


  Private _Cursor As Long
  Private Property Cursor As Long
    Get
      Return _Cursor
    End Get
    Set(value As Long)
      ' Also signals CurrentProgress, which is computed from Cursor and has no setter of its own
      ' to raise a notification.
      _Cursor = value
      OnPropertyChanged("Cursor")
      OnPropertyChanged("CurrentProgress")
    End Set
  End Property
  Public ReadOnly Property CurrentProgress As String
    Get
      Return GetProgress(Cursor, CLng(Count))
    End Get
  End Property

  ''' <summary>
  ''' Returns 100 when either value is zero; otherwise P as a rounded percentage of PMax, e.g. P 50
  ''' and PMax 200 give 25, and P 1 and PMax 3 give 33.
  ''' </summary>
  Public Function GetProgress(P As Long, PMax As Long) As Integer
    Dim dP = Convert.ToDouble(P)
    Dim PMaxD = Convert.ToDouble(PMax)
    Dim result = 100.0
    If Not dP = 0 And Not PMaxD = 0 Then
      result = dP / PMaxD * 100
    End If
    Return Convert.ToInt32(result)
  End Function

  Public Shared ReadOnly Property ImagePath As String
    Get
      Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), STANDARD_IMAGE_DIRECTORY_NAME)
    End Get
  End Property
  Public Const STANDARD_IMAGE_DIRECTORY_NAME As String = "Images"

  Private _ordnerName As String = STANDARD_IMAGE_DIRECTORY_NAME
  Public Property OrdnerName As String
    Get
      Return _ordnerName
    End Get
    Private Set(value As String)
      _ordnerName = value
    End Set
  End Property

  Private _overideImages As Boolean = False

  Public Sub New(overideImages As Boolean)
    _overideImages = overideImages
    AddThreads()
  End Sub

  Public Sub New()
    AddThreads()
  End Sub

  Private Sub GetAllPictures()


    If Not DirExists(ImagePath, False) Then Directory.CreateDirectory(ImagePath)
    Dim Limit As Int64 = 25
    Dim Finished = False
    Dim cC As Integer = 0
    Try
      While Not Finished
        Using con As New MySqlConnection(DB_ConnString)
          ' Offset paging: the first page reads LIMIT 0,25, the next 25,25, and so on; ORDER BY ID
          ' keeps pages consistent between separate queries.
          Dim q As New MySqlCommand("SELECT ID, ModulNummer, Modul, Datei FROM `grafiken` WHERE LOWER(Modul) IN ('adressen','ansprechpartner','s_user') ORDER BY ID LIMIT " & Cursor & "," & Limit, con)
          con.Open()
          Using da As New MySqlDataAdapter(q)
            Dim ds As New DataSet
            da.Fill(ds)
            If ds.Tables.Count > 0 Then
              ' Only an empty page ends the loop, so after a short last page one more query runs
              ' and returns no rows.
              Finished = (ds.Tables(0).Rows.Count = 0)
              For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' The name joins the DB_Datenbank value, an underscore, Modul and ModulNummer,
                ' e.g. Modul adressen and ModulNummer 12 give ..._adressen12.jpg.
                Dim _FileName = System.IO.Path.Combine(ImagePath, DB_Datenbank & "_" & ds.Tables(0).Rows(i).Item("Modul").ToString & ds.Tables(0).Rows(i).Item("ModulNummer").ToString & ".jpg")
                If ds.Tables(0).Rows(i).Item("Datei") IsNot Nothing And Not ds.Tables(0).Rows(i).Item("Datei").GetType Is GetType(DBNull) Then
                  Try
                    If FileExists(_FileName) Then
                      ' An existing file is kept unless True was passed to the constructor that
                      ' takes overideImages.
                      If _overideImages Then
                        File.Delete(_FileName)
                        Threading.Thread.Sleep(1)
                        File.WriteAllBytes(_FileName, CType(ds.Tables(0).Rows(i).Item("Datei"), Byte()))
                      End If
                    Else
                      ' A write error is swallowed by the surrounding Catch, so one bad row does
                      ' not stop the remaining rows.
                      File.WriteAllBytes(_FileName, CType(ds.Tables(0).Rows(i).Item("Datei"), Byte()))
                    End If
                  Catch ex As Exception

                  End Try
                End If
                ' Counts every row, including those without Datei or whose write failed, so the
                ' counter tracks rows visited, not files written.
                cC += 1
                Dim arg As New GrafikenDownloaderEventArgs(GrafikenDownloaderStatus.Running, New Exception) With {.Counter = cC & " / " & Count}
                RaiseEvent GiveProgess(arg)
              Next
              ' Moves the offset by the full page size and, through the setter, refreshes
              ' CurrentProgress.
              Cursor += Limit
            Else
              Finished = True
            End If
          End Using
        End Using
      End While

    Catch ex As Exception
      ' A query failure ends the run here, so FinishedSuccessfully is not raised afterward.
      RaiseEvent HasFinished(New GrafikenDownloaderEventArgs(GrafikenDownloaderStatus.ExceptionOcurred, ex))
      Exit Sub
    End Try
    RaiseEvent HasFinished(New GrafikenDownloaderEventArgs(GrafikenDownloaderStatus.FinishedSuccessfully))
  End Sub

  Public Sub Start()
    ' Background threads do not keep the process alive; a Thread can be started only once, so a
    ' second call to Start throws.
    For Each item In WorkerThread
      item.IsBackground = True
      item.Start()
    Next
  End Sub

  Private Sub AddThreads()
    ' Names the thread from its position in the collection, so the first one is
    ' GrafikenDownloader1.
    WorkerThread.Add(New Thread(AddressOf GetAllPictures) With {.Name = "GrafikenDownloader" & (WorkerThread.Count + 1).ToString})
  End Sub


End Class
