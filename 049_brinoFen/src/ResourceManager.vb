' Looks up WPF resources compiled into this assembly's .g.resources container and turns icon enum
' values into image sources. GetNames lists the container's keys, Exists checks a name against
' them, and GetImage builds candidate paths and loads the first match through a pack URI.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Linq
Imports System.Windows.Media.Imaging
Imports brinoFen.GardeBex.Enums
Imports System.Windows.Media

Module ResourceManager
    ''' <summary>
    ''' Declared without a return type, so it returns Object; GetNames casts the result back to
    ''' Assembly.
    ''' </summary>
    Public Function GetExecutingAssembly()
        Return Reflection.Assembly.GetExecutingAssembly
    End Function
    Public Function GetResourceName() As String
        Return GetExecutingAssembly.GetName.Name + ".g.resources"
    End Function
    Public Function GetResourceName(assembly As Assembly) As String
        Return assembly.GetName.Name & ".g.resources"
    End Function

    Public Function GetNames() As List(Of String)
        Using stream As Stream = DirectCast(GetExecutingAssembly(), Assembly).GetManifestResourceStream(GetResourceName)
            Using reader As New ResourceReader(stream)
                Return reader.Cast(Of DictionaryEntry)().[Select](Function(entry) DirectCast(entry.Key, String)).ToList()
            End Using
        End Using
    End Function

    Public Function Exists(resourceName As String) As Boolean

        ' The name is lowercased before the lookup, so it can only match lowercase keys; each call
        ' reopens the stream and reads every name again.
        Return GetNames.Contains(resourceName.ToLower)

    End Function

    Public Function GetImage(icon As Icons) As ImageSource

        Dim paths As New List(Of String) From {"Resources/icons.small/{0}.{1}", "Resources/icons.old/{0}.{1}"}
        ' File types form the outer loop, so an earlier FileType name wins, even from icons.old,
        ' over a later one in icons.small; {0} becomes the Icons name and {1} the FileType name.
        For Each fileType As String In [Enum].GetNames(GetType(FileType))
            For Each FileLocation In paths
                If Exists(String.Format(FileLocation, icon, fileType)) Then
                    Return New BitmapImage(New Uri(String.Format(String.Format("pack://application:,,,/brinoFen;component/{0}", FileLocation), icon, fileType)))
                End If
            Next
        Next

        ' Reached when neither folder holds the icon in any file type.
        Return Nothing
    End Function

End Module
