Public Class WiedervorlagenView

End Class
