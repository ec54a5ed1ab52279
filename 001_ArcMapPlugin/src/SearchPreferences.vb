''' <summary>
''' Edits the search defaults: the default acquisition period in days, the maximum cloud coverage
''' and the angle of incidence. Init loads the period and cloud coverage from the shared settings.
''' ReLoadLanguage sets the captions and also loads the incidence angle, so both calls are needed to
''' show the saved state. The properties expose the current choices to the caller, and Cancel reruns
''' both methods to drop unsaved edits.
''' </summary>
Public Class SearchPreferences

#Region "GUI INIT"
    Public Overloads Overrides Sub Init()
        ' The items are strings, so the setting goes through CStr before the lookup. A value with
        ' no matching item gives -1 and falls back to the first item.
        Dim index As Integer = DefaultAcquisitionPeriodDays.Items.IndexOf(CStr(BSettings.GetInstance().AoiContraints.DefaultAcquisitionPeriodDays))
        If index >= 0 Then
            DefaultAcquisitionPeriodDays.SelectedIndex = index
        Else
            DefaultAcquisitionPeriodDays.SelectedIndex = 0
        End If

        MaximumCloudCoverageUC.CloudCoverageValue = BSettings.GetInstance().AoiContraints.MaxCloudCoverage
    End Sub

    Public Overloads Overrides Sub ReLoadLanguage()
        Text = BLanguageManager.GetInstance().GetValue("SearchPreferences.WindowTitle")
        DefaultAcqPeriodGroupBox.Text = BLanguageManager.GetInstance().GetValue("SearchPreferences.DefaultAcqPeriodGroupBox")
        DefaultAcqPeriodLastLabel.Text = BLanguageManager.GetInstance().GetValue("SearchPreferences.DefaultAcqPeriodLastLabel")
        DefaultAcqPeriodLDaysLabel.Text = BLanguageManager.GetInstance().GetValue("SearchPreferences.DefaultAcqPeriodLDaysLabel")
        MaximumCloudCoverageUC.ReLoadLanguage()

        AngleOfIncidenceUC1.ReLoadLanguage()
        AngleOfIncidenceUC1.SelectedAngleOfIncidence = BSettings.GetInstance().IncidenceAngle
    End Sub
#End Region

#Region "GUI ACCESS"
    Public Property NbDays() As Integer
        Get
            ' CInt parses the selected string, so "30" gives 30. With nothing selected it gives 0.
            Return CInt(DefaultAcquisitionPeriodDays.SelectedItem)
        End Get
        Set(ByVal Value As Integer)
            DefaultAcquisitionPeriodDays.SelectedItem = Value.ToString()
        End Set
    End Property

    Public Property MaxCloudCoverage() As Double
        Get
            Return MaximumCloudCoverageUC.CloudCoverageValue
        End Get
        Set(ByVal Value As Double)
            MaximumCloudCoverageUC.CloudCoverageValue = Value
        End Set
    End Property

    Public Property IncidenceAngle() As IBIncidenceAngle
        Get
            Return AngleOfIncidenceUC1.SelectedAngleOfIncidence
        End Get
        Set(ByVal Value As IBIncidenceAngle)
            AngleOfIncidenceUC1.SelectedAngleOfIncidence = Value
        End Set
    End Property

    Public Function getDefaultAction() As Control
        Return DefaultBtn
    End Function
#End Region

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Init()
        ReLoadLanguage()
    End Sub
End Class
