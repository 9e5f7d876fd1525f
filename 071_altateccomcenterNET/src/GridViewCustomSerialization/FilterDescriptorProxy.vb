' Plain data holder for one filter condition: operator, operand value and case sensitivity.
Imports Telerik.Windows.Data

Namespace GridViewCustomSerialization
Public Class FilterDescriptorProxy

	Public Property [Operator] As FilterOperator

	Public Property Value As Object

	Public Property IsCaseSensitive As Boolean

End Class
End Namespace
