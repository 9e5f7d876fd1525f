' Reads, writes and deletes named values under HKEY_CLASSES_ROOT, using a backslash-separated key
' path. Each method walks the path one subkey at a time, opening the next key from the current one
' and closing the previous key, but never the root. Read and Delete stop quietly at the first
' missing subkey, while Write creates any missing subkeys. Write stores strings, unsigned integers
' or enums, and Guids, and it chooses the stored format for numbers from any value that already
' exists.
Option Explicit On

Imports Microsoft.Win32

Namespace BrendanGrant.Helpers.FileAssociation
    Friend Class RegistryWrapper
        Function Read(ByVal path As String, ByVal valueName As String) As Object
            Dim thisKey As RegistryKey = Registry.ClassesRoot
            Dim subKeyNames As String() = path.Split("\"c)

            If subKeyNames Is Nothing OrElse subKeyNames.Length = 0 Then Return Nothing

            For i As Integer = 0 To subKeyNames.Length - 1
                Dim parentKey As RegistryKey = thisKey
                thisKey = thisKey.OpenSubKey(subKeyNames(i))
                ' The parent is closed only from the second step onward, which keeps the shared
                ' ClassesRoot key open.
                If i > 0 Then parentKey.Close()

                ' A missing subkey returns Nothing, which is the same result as a missing value.
                If thisKey Is Nothing Then Return Nothing

                If i = subKeyNames.Length - 1 Then
                    ' DoNotExpandEnvironmentNames returns expandable strings with their %NAME%
                    ' references as stored, not expanded.
                    Dim result As Object = thisKey.GetValue(valueName, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)
                    thisKey.Close()
                    Return result
                End If
            Next

            Return Nothing
        End Function

        Sub Write(ByVal path As String, ByVal valueName As String, ByVal value As Object)
            Dim thisKey As RegistryKey = Microsoft.Win32.Registry.ClassesRoot
            Dim prevKey As RegistryKey = thisKey
            Dim subKeyNames As String() = path.Split("\"c)

            If subKeyNames Is Nothing OrElse subKeyNames.Length = 0 Then Return

            For i As Integer = 0 To subKeyNames.Length - 1
                ' The key is opened writable. If it is missing, it is created under the previous
                ' key, which on the first step is ClassesRoot itself.
                thisKey = thisKey.OpenSubKey(subKeyNames(i), True)

                If thisKey Is Nothing Then thisKey = prevKey.CreateSubKey(subKeyNames(i))

                If i = subKeyNames.Length - 1 Then
                    ' Values that are not a String, UInt32, enum or Guid match no branch, so
                    ' nothing is written for them.
                    If TypeOf value Is String Then
                        thisKey.SetValue(valueName, value.ToString())
                    ElseIf TypeOf value Is UInt32 OrElse value.GetType().IsEnum Then
                        'Write updates to a DWORD value unless that value has already been set to some other value type.
                        If thisKey.GetValue(valueName, Nothing) Is Nothing Then
                            thisKey.SetValue(valueName, value, RegistryValueKind.DWord)
                        Else
                            ' The kind of the existing value decides the format. Kinds other than
                            ' DWord, Binary and String fall through, and the value stays
                            ' unchanged.
                            Select Case thisKey.GetValueKind(valueName)
                                Case RegistryValueKind.DWord
                                    thisKey.SetValue(valueName, value, RegistryValueKind.DWord)
                                Case RegistryValueKind.Binary
                                    Dim numValue As UInteger = CType(value, UInteger)
                                    ' Bytes are stored least significant first: 0x12345678 becomes
                                    ' 78 56 34 12.
                                    Dim numBytes As Byte() = New Byte(3) {}

                                    numBytes(0) = CType((numValue And &HFF) >> 0, Byte)
                                    numBytes(1) = CType((numValue And &HFF00) >> 8, Byte)
                                    numBytes(2) = CType((numValue And &HFF0000) >> 16, Byte)
                                    numBytes(3) = CType((numValue And &HFF000000UI) >> 24, Byte)

                                    thisKey.SetValue(valueName, numBytes, RegistryValueKind.Binary)
                                Case RegistryValueKind.String
                                    ' The string form is "x" followed by eight uppercase hex
                                    ' digits, so 255 is stored as "x000000FF".
                                    thisKey.SetValue(valueName, "x" + CType(value, UInteger).ToString("X8"))
                            End Select
                        End If
                    ElseIf TypeOf value Is Guid Then
                        ' The "B" format writes the Guid wrapped in braces with hyphen-separated
                        ' groups.
                        thisKey.SetValue(valueName, CType(value, Guid).ToString("B"))
                    End If
                End If

                ' The previous key is closed before moving on, except when it is ClassesRoot, and
                ' the current key becomes the parent for the next step.
                If i > 0 Then prevKey.Close()
                prevKey = thisKey
            Next

            If thisKey IsNot Nothing Then thisKey.Close()

        End Sub

        Sub Delete(ByVal path As String, ByVal valueName As String)
            Dim thisKey As RegistryKey = Microsoft.Win32.Registry.ClassesRoot
            Dim subKeyNames As String() = path.Split("\"c)

            If subKeyNames Is Nothing OrElse subKeyNames.Length = 0 Then Return

            For i As Integer = 0 To subKeyNames.Length - 1
                Dim parentKey As RegistryKey = thisKey
                thisKey = thisKey.OpenSubKey(subKeyNames(i), True)
                If i > 0 Then parentKey.Close()

                ' A missing subkey ends the call silently. DeleteValue with False also does not
                ' throw when the value is absent.
                If thisKey Is Nothing Then Exit Sub

                If i = subKeyNames.Length - 1 Then thisKey.DeleteValue(valueName, False)
            Next

            If thisKey IsNot Nothing Then thisKey.Close()
        End Sub
    End Class
End Namespace
