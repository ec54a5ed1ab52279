''' <summary>
''' Export dialog base that adds an output folder to the result-selection form. Init fills the
''' folder from the stored setting, and setResults fills the result list. The folder button lets the
''' user change the folder. CheckValidity returns a localized error message, or Nothing when both
''' the folder and the selected result are usable.
''' </summary>
Public Class AbstractExport
    Inherits SelectResult


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Replaces the combo contents with the given ids and preselects the first one; with an empty
    ''' list the text stays blank.
    ''' </summary>
    Public Sub setResults(ByRef resultIdList As List(Of String))
        ResultsCB.Text = ""
        ResultsCB.Items.Clear()
        ResultsCB.Items.AddRange(resultIdList.ToArray)
        If resultIdList.Count > 0 Then
            ResultsCB.Text = ResultsCB.Items(0).ToString
        End If
    End Sub
    Public Overrides Sub Init()
        MyBase.Init()
        OutputDirTextBox.Text = BSettings.GetInstance.StorageDirectory
    End Sub
    Public Overrides Sub ReLoadLanguage()
        MyBase.ReLoadLanguage()
        SelectOutputDirLabel.Text = BLanguageManager.GetInstance.GetValue("ExportFormSelectOutputDirLabel")
        OKBtn.Text = BLanguageManager.GetInstance.GetValue("ExportFormOKBtn")
        CancelBtn.Text = BLanguageManager.GetInstance.GetValue("ExportFormCancelBtn")
    End Sub

    Private Sub OutputDirBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputDirBtn.Click
        Dim old As String = OutputDirTextBox.Text
        ' Opens the dialog at the current folder only when that folder exists.
        If System.IO.Directory.Exists(old) Then
            OpenOutputForlderDialog.SelectedPath = old
        End If

        ' The text box changes only when the dialog is confirmed and the chosen path differs from
        ' the current one.
        If OpenOutputForlderDialog.ShowDialog = System.Windows.Forms.DialogResult.OK AndAlso Not old = OpenOutputForlderDialog.SelectedPath Then
            OutputDirTextBox.Text = OpenOutputForlderDialog.SelectedPath
        End If
    End Sub
    Public Function CheckValidity() As String
        Dim errMsg As String = Nothing
        If System.IO.Directory.Exists(OutputDirTextBox.Text) = False Then
            errMsg = BLanguageManager.GetInstance.GetValue("ErrMsg.OutputDirDoesNotExist") & OutputDirTextBox.Text
        End If

        ' This check runs last, so when both checks fail only the empty-result message is
        ' returned.
        If GetSelectedResult() Is Nothing OrElse GetSelectedResult().Length <= 0 Then
            errMsg = BLanguageManager.GetInstance.GetValue("ErrMsg.EmptyExportResult")
        End If
        Return errMsg
    End Function

End Class
