Namespace GardeBex

    ''' <summary>
    ''' The plain command button of the brinoFen dialogs (Weiter, Abbruch, ...): a WPF Button.
    ''' </summary>
    Public Class w
        Inherits Button
    End Class

    ''' <summary>
    ''' Text button of the brinoFen dialogs: a WPF Button.
    ''' </summary>
    Public Class LantelixButton
        Inherits Button
    End Class

End Namespace
