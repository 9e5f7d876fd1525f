' Writes a collection of EmailItem objects to a file named "myEmails", with no extension, on the
' user's desktop. One method uses XmlSerializer and the other uses BinaryFormatter, and both write
' to the same path. Each method first copies the ObservableCollection into a List(Of EmailItem),
' logs any failure and returns Nothing.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Runtime.Serialization.Formatters.Binary

Public Class EmailListSerializer

    Public Shared Function SerializeEmailList(ByVal emails As ObjectModel.ObservableCollection(Of EmailItem)) As Object
        Try

            ' The items are copied because the serializer is built for List(Of EmailItem), which
            ' makes the list the root of the written document.
            Dim list As List(Of EmailItem) = New List(Of EmailItem)

            For Each Email As EmailItem In emails
                list.Add(Email)
            Next

            Dim ser As New XmlSerializer(GetType(List(Of EmailItem)))

            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.CloseOutput = True
            ' With CheckCharacters off, characters that are invalid in XML are written instead of
            ' raising an exception.
            settings.CheckCharacters = False

            ' XmlWriter.Create with a path replaces an existing file of the same name.
            Using writer As XmlWriter = System.Xml.XmlWriter.Create(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "myEmails"), settings)

                ser.Serialize(writer, list)
                writer.Flush()
                writer.Close()
            End Using

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SerializeEmailList", "")
        End Try

        ' Returns Nothing whether or not serialization succeeded. Callers learn of errors only
        ' from the log.
        Return Nothing
    End Function

    Public Shared Function SerializeEmailList2(ByVal emails As ObjectModel.ObservableCollection(Of EmailItem)) As Object
        Dim destination As System.IO.Stream = Nothing

        Try
            Dim list As List(Of EmailItem) = New List(Of EmailItem)
            For Each Email As EmailItem In emails
                list.Add(Email)
            Next

            Dim bf As BinaryFormatter = New BinaryFormatter()
            ' FileMode.Create truncates an existing file. FileShare.None keeps other handles off
            ' the file until it is closed.
            destination = New IO.FileStream(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "myEmails"), IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)

            bf.Serialize(destination, list)

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "SerializeEmailList2", "")
        Finally
            ' destination stays Nothing when the FileStream constructor throws, so Close is called
            ' only on a stream that was actually opened.
            If destination IsNot Nothing Then
                destination.Close()
            End If
        End Try
        Return Nothing
    End Function
End Class
