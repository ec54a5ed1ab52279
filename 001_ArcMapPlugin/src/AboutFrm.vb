''' <summary>
''' Shows the About dialog. Init sets the version label once from the running application's info.
''' ReLoadLanguage reads the title and the static labels from the language manager by key, so
''' running it again re-translates the form. Clicking the contact link opens a URL that is also
''' looked up by key, so it can differ per language, and it is handed to the desktop's default
''' handler.
''' </summary>
Public Class AboutFrm

    Public Overrides Sub Init()
        VersionLabel.Text = BAppInfosManager.GetInstance().getRunningAppInfos().VersionNumber
    End Sub

    Public Overrides Sub ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance().GetValue("AboutFrmTitle")

        VersionTitleLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmVersionTitle")
        InfosLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmInfosLabel")
        BRIBETIXArcMapToolbarLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmBRIBETIXArcMapToolbarLabel")
        CopyrightLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmCopyrightLabel")
        AllRightsReservedLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmAllRightsReservedLabel")
        ContactUsLinkLabel.Text = BLanguageManager.GetInstance().GetValue("AboutFrmContactUsLinkLabel")
    End Sub

    Private Sub ContactUsLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ContactUsLinkLabel.LinkClicked
        FileUtils.OpenWithDesktop(BLanguageManager.GetInstance().GetValue("AboutFrmContactUsLinkLabelUrl"))
    End Sub

End Class
