''' <summary>
''' Holds the optional coverage request parameters and exposes each one as a typed property over
''' its control.
''' </summary>
Public Class CCOOptionalParamsUC

    ''' <summary>
    ''' The date format hint and the % unit are not reloaded.
    ''' </summary>
    Public Sub ReLoadLanguage()
        ' Each caption is looked up again by its key on every call, so calling this after the
        ' language manager switches language refreshes the texts that are already shown.
        Me.OptionalParametersGroup.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersTitle")
        Me.UseMinimumCoverageRateCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersMinimumCoverageRate")
        Me.UseSeasonRangeCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersSeasonRange")
        Me.SeasonRangeBeginDateLabel.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersSeasonRangeBeginDate")
        Me.SeasonRangeEndDateLabel.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersSeasonRangeEndDate")
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersStereoscopicRatioMaximumTreshold")
        Me.UseBulkOrdersCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersBulkOrders")
        Me.UseQuickLookCropCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersQuicklookCrop")
        Me.MandatoryDatastripListLabel.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersMandatoryDatastripList")
        Me.PreferedArchivingCenterListLabel.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersPreferedArchivingCenterList")
        Me.ForbiddenDatastripListLabel.Text = BLanguageManager.GetInstance.GetValue("CCOOptionalParametersForbiddenDatastripList")
    End Sub

#Region "Params getter/setter"
    Public Property UseMinimumCoverageRate() As Boolean
        Get
            ' The check box itself holds the state, with no copy in a field, so this property and
            ' the control cannot disagree.
            Return Me.UseMinimumCoverageRateCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UseMinimumCoverageRateCheckBox.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' This value is kept and returned whether or not UseMinimumCoverageRate is checked; a caller
    ''' reads both properties to decide whether to send it.
    ''' </summary>
    Public Property MinimumCoverageRate() As Integer
        Get
            ' An empty box gives 0.
            Return Me.MinimumCoverageRateIntTextBox.IntValue()
        End Get
        Set(ByVal value As Integer)
            ' CStr writes the integer as plain digits, so 75 shows as "75".
            Me.MinimumCoverageRateIntTextBox.Text = CStr(value)
        End Set
    End Property

    Public Property UseSeasonRange() As Boolean
        Get
            Return Me.UseSeasonRangeCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UseSeasonRangeCheckBox.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Date as yyyy-MM-ddTHH:mm:ss; the request appends the milliseconds and the zone.
    ''' </summary>
    Public Property SeasonRangeBeginDate() As String
        Get
            ' The text is returned exactly as typed, with no parsing or check against the expected
            ' date pattern.
            Return Me.SeasonRangeBeginDateTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.SeasonRangeBeginDateTextBox.Text = value
        End Set
    End Property

    Public Property SeasonRangeEndDate() As String
        Get
            ' Nothing here compares the end date with the begin date, so an end earlier than the
            ' begin passes through unchanged.
            Return Me.SeasonRangeEndDateTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.SeasonRangeEndDateTextBox.Text = value
        End Set
    End Property

    Public Property UseStereoscopicRatioMaximumTreshold() As Boolean
        Get
            Return Me.UseStereoscopicRatioMaximumTresholdCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UseStereoscopicRatioMaximumTresholdCheckBox.Checked = value
        End Set
    End Property

    Public Property StereoscopicRatioMaximumTreshold() As Single
        Get
            ' The value is read as a Double and narrowed by CSng to Single, so digits beyond
            ' Single precision are dropped.
            Return CSng(Me.StereoscopicRatioMaximumTresholdDBLTextBox.DoubleValue())
        End Get
        Set(ByVal value As Single)
            ' CStr formats with the current culture, so 0.5 shows as "0,5" where the comma is the
            ' decimal separator.
            Me.StereoscopicRatioMaximumTresholdDBLTextBox.Text = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' One datastrip id a line.
    ''' </summary>
    Public Property MandatoryDatastripList() As String
        Get
            ' The whole multi-line text is returned; splitting it into ids, and skipping blank
            ' lines, falls to the caller.
            Return Me.MandatoryDatastripListTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.MandatoryDatastripListTextBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' One archiving center a line.
    ''' </summary>
    Public Property PreferedArchivingCenterList() As String
        Get
            ' The list order as typed is kept.
            Return Me.PreferedArchivingCenterListTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.PreferedArchivingCenterListTextBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' One datastrip id a line.
    ''' </summary>
    Public Property ForbiddenDatastripList() As String
        Get
            Return Me.ForbiddenDatastripListTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.ForbiddenDatastripListTextBox.Text = value
        End Set
    End Property

    Public Property UseBulkOrders() As Boolean
        Get
            ' Like the other Use flags, this only mirrors the check box and has no value field of
            ' its own.
            Return Me.UseBulkOrdersCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UseBulkOrdersCheckBox.Checked = value
        End Set
    End Property

    Public Property UseQuickLookCrop() As Boolean
        Get
            Return Me.UseQuickLookCropCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UseQuickLookCropCheckBox.Checked = value
        End Set
    End Property
#End Region

End Class
