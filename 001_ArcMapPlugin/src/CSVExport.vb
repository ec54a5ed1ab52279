Public Class CSVExport
    Inherits AbstractExport


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The base sets shared texts first; this title then replaces the caption.
    ''' </summary>
    Public Overrides Sub ReLoadLanguage()
        MyBase.ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance.GetValue("CSVExportTitle")
    End Sub


End Class
