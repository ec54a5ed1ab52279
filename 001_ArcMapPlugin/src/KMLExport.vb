Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry

Public Class KMLExport
    Inherits AbstractExport

    ''' <summary>
    ''' Base captions load first, so only the window title is overridden here.
    ''' </summary>
    Public Overrides Sub ReLoadLanguage()
        MyBase.ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance.GetValue("KMLExportTitle")
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
