Public Class HTMLExport
    Inherits AbstractExport


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub
    Public Overrides Sub ReLoadLanguage()
        ' The base sets shared texts first; this title then replaces the caption.
        MyBase.ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance.GetValue("HTMLExportTitle")
    End Sub
End Class
