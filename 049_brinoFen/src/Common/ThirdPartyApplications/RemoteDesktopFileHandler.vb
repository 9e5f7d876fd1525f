' Reads an RDP settings file into a dictionary keyed by property name, one
' RemoteDesktopFileProperty per line, and writes the dictionary back to the same path. The
' constructor does the loading and swallows its errors, so a missing or unreadable file leaves
' Properties as Nothing and IsEmpty as True. SaveAndReloadFile writes the properties in dictionary
' order and then parses the file again, so afterwards Properties reflects what was actually
' written.
Option Compare Text

Imports System
Imports System.Collections.Generic
Imports System.IO

Imports System.Linq



Namespace Common.ThirdPartyApplications
    ''' <summary>Bearbeitet eine RDP-Datei im Filesystem</summary>
    Public Class RemoteDesktopFileHandler
        Public ReadOnly Property Properties As Dictionary(Of String, RemoteDesktopFileProperty)
            Get
                Return _properties
            End Get
        End Property
        Private _properties As Dictionary(Of String, RemoteDesktopFileProperty)

        Public ReadOnly Property Path As String
            Get
                Return _path
            End Get
        End Property
        Private _path As String

        ''' <summary>
        ''' A file holding only an entry named rdc, compared case-insensitively, also counts as
        ''' empty.
        ''' </summary>
        Public ReadOnly Property IsEmpty As Boolean
            Get
                If _properties Is Nothing OrElse _properties.Count = 0 Then
                    Return True
                Else
                    If _properties.Count = 1 Then
                        If _properties.ElementAt(0).Value.Name.ToLower() = "rdc" Then
                            Return True
                        End If
                    End If

                    Return False
                End If
            End Get
        End Property

        Public Sub New(filePath As String)
            Try
                _path = filePath
                LoadFile()
            Catch ex As Exception

            End Try
        End Sub

        Private Sub LoadFile()
            If altatecClass.FileExists(_path) Then
                Using reader As New StreamReader(_path)
                    If _properties Is Nothing Then
                        _properties = New Dictionary(Of String, RemoteDesktopFileProperty)
                    Else
                        _properties.Clear()
                    End If

                    Dim line As String = reader.ReadLine

                    While Not line Is Nothing
                        ' ReadLine already strips line terminators, so the split normally yields
                        ' the whole line as a single entry.
                        line.Split(vbCrLf).ToList.ForEach(Sub(propValuePair As String)
                                                              Dim rdfp As New RemoteDesktopFileProperty(propValuePair)

                                                              ' A blank line parses to an empty name, type and
                                                              ' value, whose text form is "::", so it is skipped.
                                                              ' Dictionary.Add throws on a repeated name. During
                                                              ' construction that stops loading and keeps the
                                                              ' entries read so far; during SaveAndReloadFile it
                                                              ' makes the method return False.
                                                              If Not rdfp.ToString = "::" Then
                                                                  _properties.Add(rdfp.Name, rdfp)
                                                              End If

                                                          End Sub)

                        line = reader.ReadLine
                    End While

                End Using
            End If


        End Sub

        ''' <summary>
        ''' Joins each property's text form with CRLF, including a trailing CRLF. With no
        ''' properties, the result is an empty string.
        ''' </summary>
        Public Function GetFileContent() As String
            Dim result As String = ""
            If Not _properties Is Nothing Then
                _properties.ToList.ForEach(Sub(pair)
                                               If Not pair.ToString = "::" Then
                                                   result &= pair.Value.ToString & vbCrLf
                                               End If
                                           End Sub)

            End If

            Return result
        End Function

        ''' <summary>
        ''' Returns False for an empty path or for any exception while writing or reloading.
        ''' StreamWriter overwrites the existing file.
        ''' </summary>
        Public Function SaveAndReloadFile() As Boolean
            If String.IsNullOrEmpty(_path) Then
                Return False
            End If

            Try
                Using writer As New StreamWriter(_path)
                    writer.Write(GetFileContent)
                End Using

                If Not _properties Is Nothing Then
                    _properties.Clear()
                End If

                LoadFile()
            Catch ex As Exception
                Return False
            End Try


            Return True

        End Function


    End Class

End Namespace
