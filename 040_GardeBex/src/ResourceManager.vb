' Lists the entry names in the executing assembly's "<name>.g.resources" manifest resource and
' checks one name against them; every check rereads the whole resource.
Imports System.Reflection

Module ResourceManager
    Function GetExecutingAssembly()
        Dim Assembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Return Assembly
    End Function
    Function GetResourceName() As String
        Return GetExecutingAssembly.GetName.Name + ".g.resources"
    End Function
    Function GetNames() As List(Of String)
        Dim Assembly As [Assembly] = GetExecutingAssembly()
        Using stream As System.IO.Stream = Assembly.GetManifestResourceStream(GetResourceName)
            Using reader As New System.Resources.ResourceReader(stream)
                ' ToList runs inside both Using blocks, so all keys are read before the reader and
                ' stream close.
                Return (From entry As Collections.DictionaryEntry In reader
                        Select DirectCast(entry.Key, String)).ToList

            End Using
        End Using
    End Function
    Function Exists(ByVal resourceName As String) As Boolean
        ' Lowercasing the query means only lowercase stored keys can match.
        Return GetNames.Contains(resourceName.ToLower)
    End Function

End Module
