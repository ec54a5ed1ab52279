<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCOOptionalParamsUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OptionalParametersGroup = New System.Windows.Forms.GroupBox()
        Me.UseMinimumCoverageRateCheckBox = New System.Windows.Forms.CheckBox()
        Me.MinimumCoverageRateIntTextBox = New ArcMapPlugin.IntTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UseSeasonRangeCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeasonRangeBeginDateLabel = New System.Windows.Forms.Label()
        Me.SeasonRangeBeginDateTextBox = New System.Windows.Forms.TextBox()
        Me.SeasonRangeEndDateLabel = New System.Windows.Forms.Label()
        Me.SeasonRangeEndDateTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UseStereoscopicRatioMaximumTresholdCheckBox = New System.Windows.Forms.CheckBox()
        Me.StereoscopicRatioMaximumTresholdDBLTextBox = New ArcMapPlugin.DBLTextBox()
        Me.UseBulkOrdersCheckBox = New System.Windows.Forms.CheckBox()
        Me.UseQuickLookCropCheckBox = New System.Windows.Forms.CheckBox()
        Me.MandatoryDatastripListLabel = New System.Windows.Forms.Label()
        Me.MandatoryDatastripListTextBox = New System.Windows.Forms.TextBox()
        Me.PreferedArchivingCenterListLabel = New System.Windows.Forms.Label()
        Me.PreferedArchivingCenterListTextBox = New System.Windows.Forms.TextBox()
        Me.ForbiddenDatastripListLabel = New System.Windows.Forms.Label()
        Me.ForbiddenDatastripListTextBox = New System.Windows.Forms.TextBox()
        Me.OptionalParametersGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'OptionalParametersGroup
        '
        Me.OptionalParametersGroup.Controls.Add(Me.UseMinimumCoverageRateCheckBox)
        Me.OptionalParametersGroup.Controls.Add(Me.MinimumCoverageRateIntTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.Label1)
        Me.OptionalParametersGroup.Controls.Add(Me.UseSeasonRangeCheckBox)
        Me.OptionalParametersGroup.Controls.Add(Me.SeasonRangeBeginDateLabel)
        Me.OptionalParametersGroup.Controls.Add(Me.SeasonRangeBeginDateTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.SeasonRangeEndDateLabel)
        Me.OptionalParametersGroup.Controls.Add(Me.SeasonRangeEndDateTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.Label2)
        Me.OptionalParametersGroup.Controls.Add(Me.UseStereoscopicRatioMaximumTresholdCheckBox)
        Me.OptionalParametersGroup.Controls.Add(Me.StereoscopicRatioMaximumTresholdDBLTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.UseBulkOrdersCheckBox)
        Me.OptionalParametersGroup.Controls.Add(Me.UseQuickLookCropCheckBox)
        Me.OptionalParametersGroup.Controls.Add(Me.MandatoryDatastripListLabel)
        Me.OptionalParametersGroup.Controls.Add(Me.MandatoryDatastripListTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.PreferedArchivingCenterListLabel)
        Me.OptionalParametersGroup.Controls.Add(Me.PreferedArchivingCenterListTextBox)
        Me.OptionalParametersGroup.Controls.Add(Me.ForbiddenDatastripListLabel)
        Me.OptionalParametersGroup.Controls.Add(Me.ForbiddenDatastripListTextBox)
        Me.OptionalParametersGroup.Location = New System.Drawing.Point(3, 3)
        Me.OptionalParametersGroup.Name = "OptionalParametersGroup"
        Me.OptionalParametersGroup.Size = New System.Drawing.Size(496, 405)
        Me.OptionalParametersGroup.TabIndex = 0
        Me.OptionalParametersGroup.TabStop = False
        Me.OptionalParametersGroup.Text = "#Optional parameters"
        '
        'UseMinimumCoverageRateCheckBox
        '
        Me.UseMinimumCoverageRateCheckBox.AutoSize = True
        Me.UseMinimumCoverageRateCheckBox.Location = New System.Drawing.Point(9, 20)
        Me.UseMinimumCoverageRateCheckBox.Name = "UseMinimumCoverageRateCheckBox"
        Me.UseMinimumCoverageRateCheckBox.TabIndex = 0
        Me.UseMinimumCoverageRateCheckBox.Text = "#Minimum coverage rate"
        Me.UseMinimumCoverageRateCheckBox.UseVisualStyleBackColor = True
        '
        'MinimumCoverageRateIntTextBox
        '
        Me.MinimumCoverageRateIntTextBox.Location = New System.Drawing.Point(290, 18)
        Me.MinimumCoverageRateIntTextBox.Name = "MinimumCoverageRateIntTextBox"
        Me.MinimumCoverageRateIntTextBox.Size = New System.Drawing.Size(48, 20)
        Me.MinimumCoverageRateIntTextBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(340, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "%"
        '
        'UseSeasonRangeCheckBox
        '
        Me.UseSeasonRangeCheckBox.AutoSize = True
        Me.UseSeasonRangeCheckBox.Location = New System.Drawing.Point(9, 46)
        Me.UseSeasonRangeCheckBox.Name = "UseSeasonRangeCheckBox"
        Me.UseSeasonRangeCheckBox.TabIndex = 3
        Me.UseSeasonRangeCheckBox.Text = "#Season range"
        Me.UseSeasonRangeCheckBox.UseVisualStyleBackColor = True
        '
        'SeasonRangeBeginDateLabel
        '
        Me.SeasonRangeBeginDateLabel.AutoSize = True
        Me.SeasonRangeBeginDateLabel.Location = New System.Drawing.Point(26, 72)
        Me.SeasonRangeBeginDateLabel.Name = "SeasonRangeBeginDateLabel"
        Me.SeasonRangeBeginDateLabel.TabIndex = 4
        Me.SeasonRangeBeginDateLabel.Text = "#Begin"
        '
        'SeasonRangeBeginDateTextBox
        '
        Me.SeasonRangeBeginDateTextBox.Location = New System.Drawing.Point(80, 69)
        Me.SeasonRangeBeginDateTextBox.Name = "SeasonRangeBeginDateTextBox"
        Me.SeasonRangeBeginDateTextBox.Size = New System.Drawing.Size(130, 20)
        Me.SeasonRangeBeginDateTextBox.TabIndex = 5
        '
        'SeasonRangeEndDateLabel
        '
        Me.SeasonRangeEndDateLabel.AutoSize = True
        Me.SeasonRangeEndDateLabel.Location = New System.Drawing.Point(236, 72)
        Me.SeasonRangeEndDateLabel.Name = "SeasonRangeEndDateLabel"
        Me.SeasonRangeEndDateLabel.TabIndex = 6
        Me.SeasonRangeEndDateLabel.Text = "#End"
        '
        'SeasonRangeEndDateTextBox
        '
        Me.SeasonRangeEndDateTextBox.Location = New System.Drawing.Point(290, 69)
        Me.SeasonRangeEndDateTextBox.Name = "SeasonRangeEndDateTextBox"
        Me.SeasonRangeEndDateTextBox.Size = New System.Drawing.Size(130, 20)
        Me.SeasonRangeEndDateTextBox.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "yyyy-MM-ddTHH:mm:ss"
        '
        'UseStereoscopicRatioMaximumTresholdCheckBox
        '
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.AutoSize = True
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.Location = New System.Drawing.Point(9, 116)
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.Name = "UseStereoscopicRatioMaximumTresholdCheckBox"
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.TabIndex = 9
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.Text = "#Stereoscopic ratio maximum threshold"
        Me.UseStereoscopicRatioMaximumTresholdCheckBox.UseVisualStyleBackColor = True
        '
        'StereoscopicRatioMaximumTresholdDBLTextBox
        '
        Me.StereoscopicRatioMaximumTresholdDBLTextBox.Location = New System.Drawing.Point(290, 114)
        Me.StereoscopicRatioMaximumTresholdDBLTextBox.Name = "StereoscopicRatioMaximumTresholdDBLTextBox"
        Me.StereoscopicRatioMaximumTresholdDBLTextBox.Size = New System.Drawing.Size(48, 20)
        Me.StereoscopicRatioMaximumTresholdDBLTextBox.TabIndex = 10
        '
        'UseBulkOrdersCheckBox
        '
        Me.UseBulkOrdersCheckBox.AutoSize = True
        Me.UseBulkOrdersCheckBox.Location = New System.Drawing.Point(9, 142)
        Me.UseBulkOrdersCheckBox.Name = "UseBulkOrdersCheckBox"
        Me.UseBulkOrdersCheckBox.TabIndex = 11
        Me.UseBulkOrdersCheckBox.Text = "#Bulk orders"
        Me.UseBulkOrdersCheckBox.UseVisualStyleBackColor = True
        '
        'UseQuickLookCropCheckBox
        '
        Me.UseQuickLookCropCheckBox.AutoSize = True
        Me.UseQuickLookCropCheckBox.Location = New System.Drawing.Point(290, 142)
        Me.UseQuickLookCropCheckBox.Name = "UseQuickLookCropCheckBox"
        Me.UseQuickLookCropCheckBox.TabIndex = 12
        Me.UseQuickLookCropCheckBox.Text = "#Quicklook crop"
        Me.UseQuickLookCropCheckBox.UseVisualStyleBackColor = True
        '
        'MandatoryDatastripListLabel
        '
        Me.MandatoryDatastripListLabel.AutoSize = True
        Me.MandatoryDatastripListLabel.Location = New System.Drawing.Point(9, 170)
        Me.MandatoryDatastripListLabel.Name = "MandatoryDatastripListLabel"
        Me.MandatoryDatastripListLabel.TabIndex = 13
        Me.MandatoryDatastripListLabel.Text = "#Mandatory datastrips"
        '
        'MandatoryDatastripListTextBox
        '
        Me.MandatoryDatastripListTextBox.Location = New System.Drawing.Point(9, 186)
        Me.MandatoryDatastripListTextBox.Multiline = True
        Me.MandatoryDatastripListTextBox.Name = "MandatoryDatastripListTextBox"
        Me.MandatoryDatastripListTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MandatoryDatastripListTextBox.Size = New System.Drawing.Size(155, 207)
        Me.MandatoryDatastripListTextBox.TabIndex = 14
        '
        'PreferedArchivingCenterListLabel
        '
        Me.PreferedArchivingCenterListLabel.AutoSize = True
        Me.PreferedArchivingCenterListLabel.Location = New System.Drawing.Point(170, 170)
        Me.PreferedArchivingCenterListLabel.Name = "PreferedArchivingCenterListLabel"
        Me.PreferedArchivingCenterListLabel.TabIndex = 15
        Me.PreferedArchivingCenterListLabel.Text = "#Prefered archiving centers"
        '
        'PreferedArchivingCenterListTextBox
        '
        Me.PreferedArchivingCenterListTextBox.Location = New System.Drawing.Point(170, 186)
        Me.PreferedArchivingCenterListTextBox.Multiline = True
        Me.PreferedArchivingCenterListTextBox.Name = "PreferedArchivingCenterListTextBox"
        Me.PreferedArchivingCenterListTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PreferedArchivingCenterListTextBox.Size = New System.Drawing.Size(155, 207)
        Me.PreferedArchivingCenterListTextBox.TabIndex = 16
        '
        'ForbiddenDatastripListLabel
        '
        Me.ForbiddenDatastripListLabel.AutoSize = True
        Me.ForbiddenDatastripListLabel.Location = New System.Drawing.Point(331, 170)
        Me.ForbiddenDatastripListLabel.Name = "ForbiddenDatastripListLabel"
        Me.ForbiddenDatastripListLabel.TabIndex = 17
        Me.ForbiddenDatastripListLabel.Text = "#Forbidden datastrips"
        '
        'ForbiddenDatastripListTextBox
        '
        Me.ForbiddenDatastripListTextBox.Location = New System.Drawing.Point(331, 186)
        Me.ForbiddenDatastripListTextBox.Multiline = True
        Me.ForbiddenDatastripListTextBox.Name = "ForbiddenDatastripListTextBox"
        Me.ForbiddenDatastripListTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ForbiddenDatastripListTextBox.Size = New System.Drawing.Size(155, 207)
        Me.ForbiddenDatastripListTextBox.TabIndex = 18
        '
        'CCOOptionalParamsUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OptionalParametersGroup)
        Me.Name = "CCOOptionalParamsUC"
        Me.Size = New System.Drawing.Size(502, 414)
        Me.OptionalParametersGroup.ResumeLayout(False)
        Me.OptionalParametersGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OptionalParametersGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UseMinimumCoverageRateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MinimumCoverageRateIntTextBox As IntTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UseSeasonRangeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SeasonRangeBeginDateLabel As System.Windows.Forms.Label
    Friend WithEvents SeasonRangeBeginDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SeasonRangeEndDateLabel As System.Windows.Forms.Label
    Friend WithEvents SeasonRangeEndDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UseStereoscopicRatioMaximumTresholdCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StereoscopicRatioMaximumTresholdDBLTextBox As DBLTextBox
    Friend WithEvents UseBulkOrdersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UseQuickLookCropCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MandatoryDatastripListLabel As System.Windows.Forms.Label
    Friend WithEvents MandatoryDatastripListTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PreferedArchivingCenterListLabel As System.Windows.Forms.Label
    Friend WithEvents PreferedArchivingCenterListTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ForbiddenDatastripListLabel As System.Windows.Forms.Label
    Friend WithEvents ForbiddenDatastripListTextBox As System.Windows.Forms.TextBox

End Class
