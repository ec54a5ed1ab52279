' Lets the user pick one result ID from a list: setResults fills the inherited combo box and shows
' the first ID, and ReLoadLanguage relabels the form and its buttons after the base class sets its
' own labels.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry

Public Class QLDownload
    Inherits SelectResult

    Public Sub setResults(ByRef resultIdList As List(Of String))

        ' Clearing the text first means an empty list leaves no earlier ID showing.
        Me.ResultsCB.Text = ""
        Me.ResultsCB.Items.Clear()
        Me.ResultsCB.Items.AddRange(resultIdList.ToArray)
        If resultIdList.Count > 0 Then
            Me.ResultsCB.Text = Me.ResultsCB.Items(0).ToString
        End If
    End Sub

    Public Overrides Sub ReLoadLanguage()
        MyBase.ReLoadLanguage()
        Me.Text = BLanguageManager.GetInstance.GetValue("QLDownloadFormTitle")
        Me.OK_Button.Text = BLanguageManager.GetInstance.GetValue("QLDownloadFormOKBtn")
        Me.Cancel_Button.Text = BLanguageManager.GetInstance.GetValue("QLDownloadFormCancelBtn")
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
