''' <summary>
''' Base picker form: ReLoadLanguage sets its two labels from BLanguageManager, and
''' GetSelectedResult returns the combo box's selected item as a string.
''' </summary>
Public Class SelectResult
    Inherits AbstractLanguageForm

    Public Overrides Sub ReLoadLanguage()
        Me.SelectASSearchResultLabel.Text = BLanguageManager.GetInstance.GetValue("SelectResultTitle")
        Me.DescLabel.Text = BLanguageManager.GetInstance.GetValue("SelectResultDescLabel")
    End Sub
    Function GetSelectedResult() As String
        Return Me.ResultsCB.SelectedItem
    End Function
End Class
