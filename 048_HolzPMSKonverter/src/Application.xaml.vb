Partial Public Class Application
    Inherits System.Windows.Application

End Class
