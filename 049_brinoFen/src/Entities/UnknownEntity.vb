' Defines an entity type adding no members beyond what EntityBase provides.
Namespace Entities
    Public Class UnknownEntity
        Inherits EntityBase
    End Class
End Namespace
