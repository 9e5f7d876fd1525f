Namespace BrendanGrant.Helpers.FileAssociation

    ''' <summary>
    ''' A file extension's entry under HKEY_CLASSES_ROOT (e.g. ".pdf"), whose default value is the
    ''' ProgID of the program that opens it.
    ''' </summary>
    Public Class FileAssociationInfo
        Private ReadOnly _registry As New RegistryWrapper()

        Public ReadOnly Property Extension As String

        Public Sub New(extension As String)
            If Not String.IsNullOrEmpty(extension) AndAlso Not extension.StartsWith(".") Then extension = "." & extension
            Me.Extension = extension
        End Sub

        Public ReadOnly Property Exists As Boolean
            Get
                If String.IsNullOrEmpty(Extension) Then Return False
                Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(Extension)
                    Return key IsNot Nothing
                End Using
            End Get
        End Property

        Public Property ProgID As String
            Get
                If String.IsNullOrEmpty(Extension) Then Return String.Empty
                Return If(CStr(_registry.Read(Extension, String.Empty)), String.Empty)
            End Get
            Set(value As String)
                _registry.Write(Extension, String.Empty, value)
            End Set
        End Property

        Public Sub Create(progId As String)
            Me.ProgID = progId
        End Sub
    End Class

    ''' <summary>
    ''' A program's entry under HKEY_CLASSES_ROOT\&lt;ProgID&gt; with its shell verbs.
    ''' </summary>
    Public Class ProgramAssociationInfo
        Private ReadOnly _registry As New RegistryWrapper()

        Public ReadOnly Property ProgID As String

        Public Sub New(progId As String)
            Me.ProgID = progId
        End Sub

        Public ReadOnly Property Exists As Boolean
            Get
                If String.IsNullOrEmpty(ProgID) Then Return False
                Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ProgID)
                    Return key IsNot Nothing
                End Using
            End Get
        End Property

        Public Sub Create()
            _registry.Write(ProgID, String.Empty, ProgID)
        End Sub

        ''' <summary>
        ''' Writes HKCR\&lt;ProgID&gt;\shell\&lt;verb&gt;\command = the verb's command line.
        ''' </summary>
        Public Sub AddVerb(verb As ProgramVerb)
            _registry.Write(ProgID & "\shell\" & verb.Name & "\command", String.Empty, verb.Command)
        End Sub
    End Class

End Namespace
