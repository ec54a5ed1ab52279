''' <summary>
''' Language picker. Init lists the running application's available languages and preselects the
''' stored setting. getSelectedlanguage returns the chosen item.
''' </summary>
Public Class ChangeLanguageForm
    Inherits AbstractLanguageForm
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub

    Public Overrides Sub Init()
        ' Clearing first keeps repeated Init calls from duplicating entries.
        languageCB.Items.Clear()
        languageCB.Items.AddRange(BAppInfosManager.GetInstance.getRunningAppInfos.getAvailableLanguages.ToArray)
        languageCB.SelectedItem = BSettings.GetInstance.Language
    End Sub
    Public Overrides Sub ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance.GetValue("ChangeLanguageFormTitle")
        OKBtn.Text = BLanguageManager.GetInstance.GetValue("ChangeLanguageFormOKBtn")
        CancelBtn.Text = BLanguageManager.GetInstance.GetValue("ChangeLanguageFormCancelBtn")
        LanguageLabel.Text = BLanguageManager.GetInstance.GetValue("ChangeLanguageFormLanguageLabel")
    End Sub
    Public Function getSelectedlanguage() As String
        ' With no item selected, the cast returns Nothing.
        Return CType(Me.languageCB.SelectedItem, String)
    End Function
End Class
