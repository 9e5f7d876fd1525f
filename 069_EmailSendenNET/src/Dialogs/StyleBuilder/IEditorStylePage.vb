Namespace Dialogs.StyleBuilder
	''' <summary>
	''' Style page of the editor
	''' </summary>
	Public Interface IEditorStylePage
		''' <summary>
		''' Writes the page's edited values back into the HTML elements it was given.
		''' </summary>
		Sub FlushContent()
	End Interface
End Namespace
