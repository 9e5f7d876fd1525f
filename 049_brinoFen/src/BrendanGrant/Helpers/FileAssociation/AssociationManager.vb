Option Compare Text

Namespace BrendanGrant.Helpers.FileAssociation
''' <summary>
''' Manages file associations.
''' </summary>
Friend Class AssociationManager

    ''' <summary>
    ''' Checks if an association was previously made and returns a list of extensions which are no longer correctly associated.
    ''' </summary>
    ''' <param name="progId">The programmatic identifier associated with the files.</param>
    ''' <param name="extensions">The file extensions to check.</param>
    ''' <returns>A string array containing each file extension that is not correctly associated.</returns>
    Public Function CheckAssociation(progId As String, ParamArray extensions As String()) As String()
        ' An empty extension list returns an empty array.
        Dim unassociatedExtensions = New List(Of String)

        For Each extension As String In extensions
            Dim fileExtension As FileAssociationInfo = New FileAssociationInfo(extension)

            ' Option Compare Text makes this ProgID comparison case-insensitive. An extension with
            ' no registration also counts as unassociated.
            If (Not fileExtension.Exists OrElse fileExtension.ProgID <> progId) Then
                unassociatedExtensions.Add(extension)
            End If
        Next

        Return unassociatedExtensions.ToArray()
    End Function

    ''' <summary>
    ''' Associates an executable with the specified extensions.
    ''' </summary>
    ''' <param name="progId">The programmatic identifier to be associated with the extensions.</param>
    ''' <param name="executablePath">The path to the executable.</param>
    ''' <param name="extensions">The file extensions to be associated with the executable.</param>
    Public Sub Associate(progId As String, executablePath As String, ParamArray extensions As String())

        For Each extension As String In extensions
            Dim fileExtension As FileAssociationInfo = New FileAssociationInfo(extension)

            If (Not fileExtension.Exists) Then
                fileExtension.Create(progId)
            End If

            ' This runs for existing extensions too, so it replaces any ProgID another program had
            ' set.
            fileExtension.ProgID = progId
        Next

        ' The program entry is registered after the extensions, and its open verb launches
        ' executablePath.
        Dim bashProgram As ProgramAssociationInfo = New ProgramAssociationInfo(progId)

        If (Not bashProgram.Exists) Then
            bashProgram.Create()
        End If

        bashProgram.AddVerb(New ProgramVerb("open", executablePath))
    End Sub

    ''' <summary>
    ''' Adds associations to previously created application.
    ''' </summary>
    ''' <param name="progId">The programmatic identifier to be associated with the extensions.</param>
    ''' <param name="extensions">The file extensions to be associated with the executable.</param>
    Public Sub Associate(progId As String, ParamArray extensions As String())

        For Each extension As String In extensions
            Dim fileExtension As FileAssociationInfo = New FileAssociationInfo(extension)

            If (Not fileExtension.Exists) Then
                fileExtension.Create(progId)
            End If

            fileExtension.ProgID = progId
        Next
    End Sub

End Class
End Namespace
