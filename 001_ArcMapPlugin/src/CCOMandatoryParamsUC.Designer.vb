<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCOMandatoryParamsUC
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
        Me.MandatoryParametersGroup = New System.Windows.Forms.GroupBox()
        Me.CoordinatesOrderCombo = New System.Windows.Forms.ComboBox()
        Me.MinCoveredAreaIntTextBox = New ArcMapPlugin.IntTextBox()
        Me.CandidateDatastripListInResponseCheckBox = New System.Windows.Forms.CheckBox()
        Me.ProcessingModeGroup = New System.Windows.Forms.GroupBox()
        Me.DilatationLevelIntTextBox = New ArcMapPlugin.IntTextBox()
        Me.DilatationLevelLabel = New System.Windows.Forms.Label()
        Me.ProcessingModeCombo = New System.Windows.Forms.ComboBox()
        Me.ContextGroup = New System.Windows.Forms.GroupBox()
        Me.ContextVersionTextBox = New System.Windows.Forms.TextBox()
        Me.ContextVersionLabel = New System.Windows.Forms.Label()
        Me.ContextNameTextBox = New System.Windows.Forms.TextBox()
        Me.ContextNameLabel = New System.Windows.Forms.Label()
        Me.CoordinatesOrderLabel = New System.Windows.Forms.Label()
        Me.MarginGroup = New System.Windows.Forms.GroupBox()
        Me.MarginLengthIntTextBox = New ArcMapPlugin.IntTextBox()
        Me.MarginWidthIntTextBox = New ArcMapPlugin.IntTextBox()
        Me.MarginLengthLabel = New System.Windows.Forms.Label()
        Me.MarginWidthLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MinCoveredAreaLabel = New System.Windows.Forms.Label()
        Me.MissionSatelliteLabel = New System.Windows.Forms.Label()
        Me.MissionSatelliteCombo = New System.Windows.Forms.ComboBox()
        Me.MandatoryParametersGroup.SuspendLayout()
        Me.ProcessingModeGroup.SuspendLayout()
        Me.ContextGroup.SuspendLayout()
        Me.MarginGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MandatoryParametersGroup
        '
        Me.MandatoryParametersGroup.Controls.Add(Me.CoordinatesOrderCombo)
        Me.MandatoryParametersGroup.Controls.Add(Me.MinCoveredAreaIntTextBox)
        Me.MandatoryParametersGroup.Controls.Add(Me.CandidateDatastripListInResponseCheckBox)
        Me.MandatoryParametersGroup.Controls.Add(Me.ProcessingModeGroup)
        Me.MandatoryParametersGroup.Controls.Add(Me.ContextGroup)
        Me.MandatoryParametersGroup.Controls.Add(Me.CoordinatesOrderLabel)
        Me.MandatoryParametersGroup.Controls.Add(Me.MarginGroup)
        Me.MandatoryParametersGroup.Controls.Add(Me.Label2)
        Me.MandatoryParametersGroup.Controls.Add(Me.MinCoveredAreaLabel)
        Me.MandatoryParametersGroup.Controls.Add(Me.MissionSatelliteLabel)
        Me.MandatoryParametersGroup.Controls.Add(Me.MissionSatelliteCombo)
        Me.MandatoryParametersGroup.Location = New System.Drawing.Point(3, 3)
        Me.MandatoryParametersGroup.Name = "MandatoryParametersGroup"
        Me.MandatoryParametersGroup.Size = New System.Drawing.Size(496, 144)
        Me.MandatoryParametersGroup.TabIndex = 1
        Me.MandatoryParametersGroup.TabStop = False
        Me.MandatoryParametersGroup.Text = "#Mandatory parameters"
        '
        'CoordinatesOrderCombo
        '
        Me.CoordinatesOrderCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoordinatesOrderCombo.FormattingEnabled = True
        Me.CoordinatesOrderCombo.Items.AddRange(New Object() {"LON_LAT", "LAT_LON"})
        Me.CoordinatesOrderCombo.Location = New System.Drawing.Point(416, 20)
        Me.CoordinatesOrderCombo.Name = "CoordinatesOrderCombo"
        Me.CoordinatesOrderCombo.Size = New System.Drawing.Size(73, 21)
        Me.CoordinatesOrderCombo.TabIndex = 12
        '
        'MinCoveredAreaIntTextBox
        '
        Me.MinCoveredAreaIntTextBox.Location = New System.Drawing.Point(227, 21)
        Me.MinCoveredAreaIntTextBox.Name = "MinCoveredAreaIntTextBox"
        Me.MinCoveredAreaIntTextBox.Size = New System.Drawing.Size(48, 20)
        Me.MinCoveredAreaIntTextBox.TabIndex = 17
        '
        'CandidateDatastripListInResponseCheckBox
        '
        Me.CandidateDatastripListInResponseCheckBox.AutoSize = True
        Me.CandidateDatastripListInResponseCheckBox.Location = New System.Drawing.Point(9, 121)
        Me.CandidateDatastripListInResponseCheckBox.Name = "CandidateDatastripListInResponseCheckBox"
        Me.CandidateDatastripListInResponseCheckBox.Size = New System.Drawing.Size(189, 17)
        Me.CandidateDatastripListInResponseCheckBox.TabIndex = 16
        Me.CandidateDatastripListInResponseCheckBox.Text = "Candidate datastrip list in response"
        Me.CandidateDatastripListInResponseCheckBox.UseVisualStyleBackColor = True
        '
        'ProcessingModeGroup
        '
        Me.ProcessingModeGroup.Controls.Add(Me.DilatationLevelIntTextBox)
        Me.ProcessingModeGroup.Controls.Add(Me.DilatationLevelLabel)
        Me.ProcessingModeGroup.Controls.Add(Me.ProcessingModeCombo)
        Me.ProcessingModeGroup.Location = New System.Drawing.Point(328, 48)
        Me.ProcessingModeGroup.Name = "ProcessingModeGroup"
        Me.ProcessingModeGroup.Size = New System.Drawing.Size(167, 68)
        Me.ProcessingModeGroup.TabIndex = 15
        Me.ProcessingModeGroup.TabStop = False
        Me.ProcessingModeGroup.Text = "#Processing mode"
        '
        'DilatationLevelIntTextBox
        '
        Me.DilatationLevelIntTextBox.Location = New System.Drawing.Point(113, 41)
        Me.DilatationLevelIntTextBox.Name = "DilatationLevelIntTextBox"
        Me.DilatationLevelIntTextBox.Size = New System.Drawing.Size(48, 20)
        Me.DilatationLevelIntTextBox.TabIndex = 11
        '
        'DilatationLevelLabel
        '
        Me.DilatationLevelLabel.AutoSize = True
        Me.DilatationLevelLabel.Location = New System.Drawing.Point(13, 43)
        Me.DilatationLevelLabel.Name = "DilatationLevelLabel"
        Me.DilatationLevelLabel.Size = New System.Drawing.Size(83, 13)
        Me.DilatationLevelLabel.TabIndex = 9
        Me.DilatationLevelLabel.Text = "#Dilatation level"
        '
        'ProcessingModeCombo
        '
        Me.ProcessingModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProcessingModeCombo.FormattingEnabled = True
        Me.ProcessingModeCombo.Items.AddRange(New Object() {"NCN_QUARTILE_USAGE", "NCN_MASK_USAGE"})
        Me.ProcessingModeCombo.Location = New System.Drawing.Point(7, 17)
        Me.ProcessingModeCombo.Name = "ProcessingModeCombo"
        Me.ProcessingModeCombo.Size = New System.Drawing.Size(154, 21)
        Me.ProcessingModeCombo.TabIndex = 8
        '
        'ContextGroup
        '
        Me.ContextGroup.Controls.Add(Me.ContextVersionTextBox)
        Me.ContextGroup.Controls.Add(Me.ContextVersionLabel)
        Me.ContextGroup.Controls.Add(Me.ContextNameTextBox)
        Me.ContextGroup.Controls.Add(Me.ContextNameLabel)
        Me.ContextGroup.Location = New System.Drawing.Point(124, 48)
        Me.ContextGroup.Name = "ContextGroup"
        Me.ContextGroup.Size = New System.Drawing.Size(198, 68)
        Me.ContextGroup.TabIndex = 14
        Me.ContextGroup.TabStop = False
        Me.ContextGroup.Text = "#Context"
        '
        'ContextVersionTextBox
        '
        Me.ContextVersionTextBox.Location = New System.Drawing.Point(65, 41)
        Me.ContextVersionTextBox.Name = "ContextVersionTextBox"
        Me.ContextVersionTextBox.Size = New System.Drawing.Size(99, 20)
        Me.ContextVersionTextBox.TabIndex = 17
        '
        'ContextVersionLabel
        '
        Me.ContextVersionLabel.AutoSize = True
        Me.ContextVersionLabel.Location = New System.Drawing.Point(10, 44)
        Me.ContextVersionLabel.Name = "ContextVersionLabel"
        Me.ContextVersionLabel.Size = New System.Drawing.Size(49, 13)
        Me.ContextVersionLabel.TabIndex = 16
        Me.ContextVersionLabel.Text = "#Version"
        '
        'ContextNameTextBox
        '
        Me.ContextNameTextBox.Location = New System.Drawing.Point(65, 18)
        Me.ContextNameTextBox.Name = "ContextNameTextBox"
        Me.ContextNameTextBox.Size = New System.Drawing.Size(127, 20)
        Me.ContextNameTextBox.TabIndex = 15
        '
        'ContextNameLabel
        '
        Me.ContextNameLabel.AutoSize = True
        Me.ContextNameLabel.Location = New System.Drawing.Point(10, 21)
        Me.ContextNameLabel.Name = "ContextNameLabel"
        Me.ContextNameLabel.Size = New System.Drawing.Size(42, 13)
        Me.ContextNameLabel.TabIndex = 14
        Me.ContextNameLabel.Text = "#Name"
        '
        'CoordinatesOrderLabel
        '
        Me.CoordinatesOrderLabel.AutoSize = True
        Me.CoordinatesOrderLabel.Location = New System.Drawing.Point(301, 24)
        Me.CoordinatesOrderLabel.Name = "CoordinatesOrderLabel"
        Me.CoordinatesOrderLabel.Size = New System.Drawing.Size(96, 13)
        Me.CoordinatesOrderLabel.TabIndex = 13
        Me.CoordinatesOrderLabel.Text = "#CoordinatesOrder"
        '
        'MarginGroup
        '
        Me.MarginGroup.Controls.Add(Me.MarginLengthIntTextBox)
        Me.MarginGroup.Controls.Add(Me.MarginWidthIntTextBox)
        Me.MarginGroup.Controls.Add(Me.MarginLengthLabel)
        Me.MarginGroup.Controls.Add(Me.MarginWidthLabel)
        Me.MarginGroup.Location = New System.Drawing.Point(9, 48)
        Me.MarginGroup.Name = "MarginGroup"
        Me.MarginGroup.Size = New System.Drawing.Size(109, 68)
        Me.MarginGroup.TabIndex = 11
        Me.MarginGroup.TabStop = False
        Me.MarginGroup.Text = "#Margin in km"
        '
        'MarginLengthIntTextBox
        '
        Me.MarginLengthIntTextBox.Location = New System.Drawing.Point(62, 41)
        Me.MarginLengthIntTextBox.Name = "MarginLengthIntTextBox"
        Me.MarginLengthIntTextBox.Size = New System.Drawing.Size(41, 20)
        Me.MarginLengthIntTextBox.TabIndex = 18
        '
        'MarginWidthIntTextBox
        '
        Me.MarginWidthIntTextBox.Location = New System.Drawing.Point(62, 17)
        Me.MarginWidthIntTextBox.Name = "MarginWidthIntTextBox"
        Me.MarginWidthIntTextBox.Size = New System.Drawing.Size(41, 20)
        Me.MarginWidthIntTextBox.TabIndex = 18
        '
        'MarginLengthLabel
        '
        Me.MarginLengthLabel.AutoSize = True
        Me.MarginLengthLabel.Location = New System.Drawing.Point(10, 44)
        Me.MarginLengthLabel.Name = "MarginLengthLabel"
        Me.MarginLengthLabel.Size = New System.Drawing.Size(47, 13)
        Me.MarginLengthLabel.TabIndex = 16
        Me.MarginLengthLabel.Text = "#Length"
        '
        'MarginWidthLabel
        '
        Me.MarginWidthLabel.AutoSize = True
        Me.MarginWidthLabel.Location = New System.Drawing.Point(10, 21)
        Me.MarginWidthLabel.Name = "MarginWidthLabel"
        Me.MarginWidthLabel.Size = New System.Drawing.Size(42, 13)
        Me.MarginWidthLabel.TabIndex = 14
        Me.MarginWidthLabel.Text = "#Width"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(275, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "km²"
        '
        'MinCoveredAreaLabel
        '
        Me.MinCoveredAreaLabel.AutoSize = True
        Me.MinCoveredAreaLabel.Location = New System.Drawing.Point(130, 24)
        Me.MinCoveredAreaLabel.Name = "MinCoveredAreaLabel"
        Me.MinCoveredAreaLabel.Size = New System.Drawing.Size(97, 13)
        Me.MinCoveredAreaLabel.TabIndex = 4
        Me.MinCoveredAreaLabel.Text = "#Min.covered area"
        '
        'MissionSatelliteLabel
        '
        Me.MissionSatelliteLabel.AutoSize = True
        Me.MissionSatelliteLabel.Location = New System.Drawing.Point(6, 24)
        Me.MissionSatelliteLabel.Name = "MissionSatelliteLabel"
        Me.MissionSatelliteLabel.Size = New System.Drawing.Size(51, 13)
        Me.MissionSatelliteLabel.TabIndex = 1
        Me.MissionSatelliteLabel.Text = "#Satellite"
        '
        'MissionSatelliteCombo
        '
        Me.MissionSatelliteCombo.FormattingEnabled = True
        Me.MissionSatelliteCombo.Items.AddRange(New Object() {"PHR", "AST"})
        Me.MissionSatelliteCombo.Location = New System.Drawing.Point(58, 21)
        Me.MissionSatelliteCombo.Name = "MissionSatelliteCombo"
        Me.MissionSatelliteCombo.Size = New System.Drawing.Size(60, 21)
        Me.MissionSatelliteCombo.TabIndex = 0
        '
        'CCOMandatoryParamsUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MandatoryParametersGroup)
        Me.Name = "CCOMandatoryParamsUC"
        Me.Size = New System.Drawing.Size(502, 160)
        Me.MandatoryParametersGroup.ResumeLayout(False)
        Me.MandatoryParametersGroup.PerformLayout()
        Me.ProcessingModeGroup.ResumeLayout(False)
        Me.ProcessingModeGroup.PerformLayout()
        Me.ContextGroup.ResumeLayout(False)
        Me.ContextGroup.PerformLayout()
        Me.MarginGroup.ResumeLayout(False)
        Me.MarginGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MandatoryParametersGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MissionSatelliteCombo As System.Windows.Forms.ComboBox
    Friend WithEvents MissionSatelliteLabel As System.Windows.Forms.Label
    Friend WithEvents MinCoveredAreaLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MarginGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MarginLengthLabel As System.Windows.Forms.Label
    Friend WithEvents MarginWidthLabel As System.Windows.Forms.Label
    Friend WithEvents ContextGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ContextVersionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContextVersionLabel As System.Windows.Forms.Label
    Friend WithEvents ContextNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContextNameLabel As System.Windows.Forms.Label
    Friend WithEvents CoordinatesOrderLabel As System.Windows.Forms.Label
    Friend WithEvents CoordinatesOrderCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ProcessingModeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents DilatationLevelLabel As System.Windows.Forms.Label
    Friend WithEvents ProcessingModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents CandidateDatastripListInResponseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MinCoveredAreaIntTextBox As IntTextBox
    Friend WithEvents DilatationLevelIntTextBox As IntTextBox
    Friend WithEvents MarginLengthIntTextBox As IntTextBox
    Friend WithEvents MarginWidthIntTextBox As IntTextBox

End Class
