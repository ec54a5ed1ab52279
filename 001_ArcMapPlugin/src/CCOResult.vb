''' <summary>
''' Shows a catalog response as text: ReLoadLanguage localizes the label and title, and SetResponse
''' fills the box with the caret at the start and nothing selected.
''' </summary>
Public Class CCOResult
    Inherits AbstractLanguageForm
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub ReLoadLanguage()
        CatalogResponseLabel.Text = BLanguageManager.GetInstance.GetValue("CCOResponse")
        Me.Text = BLanguageManager.GetInstance.GetValue("CCOResponse")
    End Sub
    Public Sub SetResponse(ByVal responseText As String)
        CatalogResponseTextBox.Text = responseText
        CatalogResponseTextBox.Select(0, 0)
    End Sub

End Class
