Imports System.IO


''' <summary>
''' Appends one timestamped line per entry, opening and closing the file each time, so nothing is
''' kept in memory between calls.
''' </summary>
Public Class Logger
    'to create a log file in the application directory 

    Dim _header As String = vbNewLine &
                            "---------------- Application Log -------------------" &
                            vbNewLine _
                            & vbTab & "Application Name: " & My.Application.Info.ProductName &
                            vbNewLine _
                            & vbTab & "Application Assembly: " & My.Application.Info.AssemblyName &
                            vbNewLine _
                            & vbTab & "Logger Date: " & DateTime.Now.ToString() & vbNewLine &
                            vbNewLine _
                            & "----------------------------------------------------" &
                            vbNewLine

    Private _writeHeader As Boolean = False
    Private _content As String = ""
    Private _path As String

    'Constructor IO
    Public Sub New() ' constructor default
        ' One file per day of construction, named Title_yyyyMMdd_log.txt. The date does not change
        ' after midnight for a running instance.
        _path =
            Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.Title & "_" &
                         DateTime.Now.ToString("yyyyMMdd") & "_log.txt")
        WriteHeader()
    End Sub

    Public Sub New(path As String) 'constructor with file path
        _path =
            IO.Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.Title & "_" &
                         DateTime.Now.ToString("yyyyMMdd") & "_log.txt")
        ' A caller-supplied path is used as given, not placed under the application folder.
        _path = path
        WriteHeader()
    End Sub

    Private Sub WriteHeader()
        If _writeHeader Then
            AddEntry(_header)
        End If
    End Sub

    Private Sub ReadFile()
        If File.Exists(_path) Then
            Using sr As New StreamReader(_path)
                _content = sr.ReadToEnd()
            End Using
        End If
    End Sub

    Public Sub AddEntry(entry As String)
        ' Serialises writers so one entry cannot overwrite _content before it is saved.
        SyncLock Me
            _content = entry
            Save()
        End SyncLock
    End Sub

    Private Sub Save()
        ' True opens in append mode and creates the file if it is missing.
        Using sw As New StreamWriter(_path, True)
            sw.WriteLine(DateTime.Now.ToString() & " | " & _content)
            _content = ""
        End Using
    End Sub
End Class

#Region "How To Use"
' Create an a unique instance or shared instance
' In the PUBLIC SHARED class object:
' Public Shared LogFile as new Logger
' Then anywhere in your program use the LogFile.AddEntry("txt") method to log info.

' This class allow you to create log files in your application directory (using the application's title)
' You can also specify a file path to save the log file in

#End Region
