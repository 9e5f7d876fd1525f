' A WPF page for editing an MSHTML link. On Loaded it fills one text box with the link's href and
' another with the paired element's inner text. FlushContent writes both boxes back to the
' elements, so it relies on the page having loaded first.
Imports mshtml

Namespace Dialogs.StyleBuilder
	''' <summary>
	''' Interaction logic for RequestLinkPropertyPage.xaml
	''' </summary>
	Partial Public Class RequestLinkPropertyPage
		Implements IEditorStylePage

		#Region "Constructors"

		''' <summary>
		''' Ctor
		''' </summary>
		''' <param name="element">IHTMLLinkElement</param>
		''' <param name="orgElement">IHTMLElement2</param>
		Public Sub New(element As IHTMLLinkElement, orgElement As IHTMLElement2)
			InitializeComponent()
			' orgElement may be Nothing. In that case the display text stays empty and only the
			' href is edited.
			_orgElement = orgElement
			_element = element
		End Sub

		#End Region

		#Region "Properties"

		#Region "OrgElement"

		''' <summary>
		''' OrgElement
		''' </summary>
		Private _orgElement As IHTMLElement2

		#End Region

		#Region "Element"

		''' <summary>
		''' Element
		''' </summary>
		Private _element As IHTMLLinkElement

		#End Region

		#End Region

		#Region "Global Event Handlers"

		''' <summary>
		''' Window loaded
		''' </summary>
		''' <param name="sender">System.Object</param>
		''' <param name="e">System.Windows.RoutedEventArgs</param>
		Private Sub RequestLinkPropertyPage_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
			If _orgElement IsNot Nothing Then
				_txtHyperlink.Text = _orgElement.innerText
			Else
				_txtHyperlink.Text = ""
			End If
			' _element is used without a null check, so the constructor must receive a non-null
			' link.
			_txtUrl.Text = _element.href
		End Sub

		#End Region

		#Region "IEditorStylePage Members"

		''' <summary>
		''' Flush content
		''' </summary>
		Public Sub FlushContent() Implements IEditorStylePage.FlushContent
			If _orgElement IsNot Nothing Then
				_element.href = _txtUrl.Text
				' Text is assigned only when it changed, because setting innerText replaces the
				' element's child content.
				If Not Equals(_txtHyperlink.Text, _orgElement.innerText) Then
					_orgElement.innerText = _txtHyperlink.Text
				End If
			Else
				_element.href = _txtUrl.Text
			End If
		End Sub

		#End Region
	End Class
End Namespace
