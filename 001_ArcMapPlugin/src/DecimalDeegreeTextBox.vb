''' <summary>
''' Adds nothing to DBLTextBox; it only gives decimal-degree fields their own type.
''' </summary>
Public Class DecimalDeegreeTextBox
	Inherits DBLTextBox
End Class
