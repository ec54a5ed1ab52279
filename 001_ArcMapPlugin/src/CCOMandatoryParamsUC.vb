''' <summary>
''' A user control that shows the mandatory request parameters and exposes each one as a typed
''' property that reads or writes its combo box, text box or check box. The dilatation level label
''' and its text box are enabled only while the processing mode combo shows "NCN_MASK_USAGE". The
''' constructor sets that state once, and the selection handler keeps it current afterwards.
''' ReLoadLanguage replaces the captions with localized text.
''' </summary>
Public Class CCOMandatoryParamsUC


    Private Sub ProcessingModeCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ProcessingModeCombo.SelectedIndexChanged
        ' The null check comes before ToString, so an empty selection disables the dilatation
        ' fields instead of throwing.
        DilatationLevelLabel.Enabled = ProcessingModeCombo.SelectedItem IsNot Nothing AndAlso ProcessingModeCombo.SelectedItem.ToString() = "NCN_MASK_USAGE"
        ' The text box copies the label's state so both controls always switch together.
        DilatationLevelIntTextBox.Enabled = DilatationLevelLabel.Enabled
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        If ProcessingModeCombo.SelectedItem IsNot Nothing Then
            DilatationLevelLabel.Enabled = ProcessingModeCombo.SelectedItem.ToString() = "NCN_MASK_USAGE"
        Else
            DilatationLevelLabel.Enabled = False
        End If
        DilatationLevelIntTextBox.Enabled = DilatationLevelLabel.Enabled
    End Sub


    Public Sub ReLoadLanguage()
        ' Each caption is looked up by key through the language manager singleton. Calling this
        ' again after the language changes refreshes every caption on the control.
        Me.MandatoryParametersGroup.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersTitle")
        Me.MissionSatelliteLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersSatellite")
        Me.MinCoveredAreaLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersMinCoveredArea")
        Me.CoordinatesOrderLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersCoordinatesOrder")
        Me.MarginGroup.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersMarginInKm")
        Me.MarginWidthLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersMarginWidth")
        Me.MarginLengthLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersMarginLength")
        Me.ContextGroup.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersContext")
        Me.ContextNameLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersContextName")
        Me.ContextVersionLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersContextVersion")
        Me.ProcessingModeGroup.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersProcessingMode")
        Me.DilatationLevelLabel.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersProcessingModeDilatationLevel")
        Me.CandidateDatastripListInResponseCheckBox.Text = BLanguageManager.GetInstance.GetValue("CCOMandatoryParametersDatastripListInResponse")
    End Sub

#Region "Params getter/setter"
    Public Property MissionSatellite() As String
        Get
            ' CStr turns a missing selection into Nothing rather than raising an error.
            Return CStr(Me.MissionSatelliteCombo.SelectedItem)
        End Get
        Set(ByVal value As String)
            Me.MissionSatelliteCombo.SelectedItem = value
        End Set
    End Property

    Public Property MinimumCoveredArea() As Integer
        Get
            ' CInt parses the text box contents, so empty or non-numeric text makes this getter
            ' throw an InvalidCastException. The same applies to the other integer properties.
            Return CInt(Me.MinCoveredAreaIntTextBox.Text)
        End Get
        Set(ByVal value As Integer)
            Me.MinCoveredAreaIntTextBox.Text = CStr(value)
        End Set
    End Property

    Public Property ProcessingMode() As String
        Get
            Return CStr(Me.ProcessingModeCombo.SelectedItem)
        End Get
        Set(ByVal value As String)
            ' If this assignment changes the selection, it raises SelectedIndexChanged, and the
            ' dilatation fields are re-enabled or disabled to match.
            Me.ProcessingModeCombo.SelectedItem = value
        End Set
    End Property

    Public Property MarginWidth() As Integer
        Get
            Return CInt(Me.MarginWidthIntTextBox.Text)
        End Get
        Set(ByVal value As Integer)
            Me.MarginWidthIntTextBox.Text = CStr(value)
        End Set
    End Property

    Public Property MarginLength() As Integer
        Get
            Return CInt(Me.MarginLengthIntTextBox.Text)
        End Get
        Set(ByVal value As Integer)
            Me.MarginLengthIntTextBox.Text = CStr(value)
        End Set
    End Property

    Public Property CoordinatesOrder() As String
        Get
            Return CStr(Me.CoordinatesOrderCombo.SelectedItem)
        End Get
        Set(ByVal value As String)
            Me.CoordinatesOrderCombo.SelectedItem = value
        End Set
    End Property

    Public Property ContextName() As String
        Get
            Return Me.ContextNameTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.ContextNameTextBox.Text = value
        End Set
    End Property

    Public Property ContextVersion() As String
        Get
            Return Me.ContextVersionTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.ContextVersionTextBox.Text = value
        End Set
    End Property

    Public Property CandidateDatastripListInResponse() As Boolean
        Get
            Return Me.CandidateDatastripListInResponseCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.CandidateDatastripListInResponseCheckBox.Checked = value
        End Set
    End Property

    Public Property DilatationLevel() As Integer
        Get
            ' The value is read even while the text box is disabled, so callers get it whatever
            ' the processing mode.
            Return CInt(Me.DilatationLevelIntTextBox.Text)
        End Get
        Set(ByVal value As Integer)
            Me.DilatationLevelIntTextBox.Text = CStr(value)
        End Set
    End Property
#End Region

End Class
