<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchPreferences
    Inherits AbstractLanguageForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchPreferences))
        Me.DefaultAcqPeriodGroupBox = New System.Windows.Forms.GroupBox()
        Me.DefaultAcqPeriodLDaysLabel = New System.Windows.Forms.Label()
        Me.DefaultAcqPeriodLastLabel = New System.Windows.Forms.Label()
        Me.DefaultAcquisitionPeriodDays = New System.Windows.Forms.ComboBox()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.SaveBtn = New System.Windows.Forms.Button()
        Me.DefaultBtn = New System.Windows.Forms.Button()
        Me.AngleOfIncidenceUC1 = New ArcMapPlugin.AngleOfIncidenceUC()
        Me.MaximumCloudCoverageUC = New ArcMapPlugin.MaximumCloudCoverageUC()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DefaultAcqPeriodGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'DefaultAcqPeriodGroupBox
        '
        Me.DefaultAcqPeriodGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DefaultAcqPeriodGroupBox.Controls.Add(Me.DefaultAcqPeriodLDaysLabel)
        Me.DefaultAcqPeriodGroupBox.Controls.Add(Me.DefaultAcqPeriodLastLabel)
        Me.DefaultAcqPeriodGroupBox.Controls.Add(Me.DefaultAcquisitionPeriodDays)
        Me.DefaultAcqPeriodGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.DefaultAcqPeriodGroupBox.Name = "DefaultAcqPeriodGroupBox"
        Me.DefaultAcqPeriodGroupBox.Size = New System.Drawing.Size(272, 47)
        Me.DefaultAcqPeriodGroupBox.TabIndex = 4
        Me.DefaultAcqPeriodGroupBox.TabStop = False
        Me.DefaultAcqPeriodGroupBox.Text = "Default acquisition period"
        '
        'DefaultAcqPeriodLDaysLabel
        '
        Me.DefaultAcqPeriodLDaysLabel.AutoSize = True
        Me.DefaultAcqPeriodLDaysLabel.Location = New System.Drawing.Point(119, 22)
        Me.DefaultAcqPeriodLDaysLabel.Name = "DefaultAcqPeriodLDaysLabel"
        Me.DefaultAcqPeriodLDaysLabel.Size = New System.Drawing.Size(29, 13)
        Me.DefaultAcqPeriodLDaysLabel.TabIndex = 6
        Me.DefaultAcqPeriodLDaysLabel.Text = "days"
        '
        'DefaultAcqPeriodLastLabel
        '
        Me.DefaultAcqPeriodLastLabel.AutoSize = True
        Me.DefaultAcqPeriodLastLabel.Location = New System.Drawing.Point(6, 22)
        Me.DefaultAcqPeriodLastLabel.Name = "DefaultAcqPeriodLastLabel"
        Me.DefaultAcqPeriodLastLabel.Size = New System.Drawing.Size(27, 13)
        Me.DefaultAcqPeriodLastLabel.TabIndex = 5
        Me.DefaultAcqPeriodLastLabel.Text = "Last"
        '
        'DefaultAcquisitionPeriodDays
        '
        Me.DefaultAcquisitionPeriodDays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefaultAcquisitionPeriodDays.FormattingEnabled = True
        Me.DefaultAcquisitionPeriodDays.Items.AddRange(New Object() {"7", "10", "15", "30", "90", "365"})
        Me.DefaultAcquisitionPeriodDays.Location = New System.Drawing.Point(64, 19)
        Me.DefaultAcquisitionPeriodDays.Name = "DefaultAcquisitionPeriodDays"
        Me.DefaultAcquisitionPeriodDays.Size = New System.Drawing.Size(49, 21)
        Me.DefaultAcquisitionPeriodDays.TabIndex = 4
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(208, 210)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(76, 21)
        Me.CancelBtn.TabIndex = 9
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'SaveBtn
        '
        Me.SaveBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SaveBtn.Location = New System.Drawing.Point(126, 210)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(76, 21)
        Me.SaveBtn.TabIndex = 10
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.UseVisualStyleBackColor = True
        '
        'DefaultBtn
        '
        Me.DefaultBtn.Location = New System.Drawing.Point(12, 210)
        Me.DefaultBtn.Name = "DefaultBtn"
        Me.DefaultBtn.Size = New System.Drawing.Size(76, 21)
        Me.DefaultBtn.TabIndex = 13
        Me.DefaultBtn.Text = "Default"
        Me.DefaultBtn.UseVisualStyleBackColor = True
        '
        'AngleOfIncidenceUC1
        '
        Me.AngleOfIncidenceUC1.Location = New System.Drawing.Point(12, 121)
        Me.AngleOfIncidenceUC1.Name = "AngleOfIncidenceUC1"
        Me.AngleOfIncidenceUC1.Size = New System.Drawing.Size(272, 83)
        Me.AngleOfIncidenceUC1.TabIndex = 11
        '
        'MaximumCloudCoverageUC
        '
        Me.MaximumCloudCoverageUC.CloudCoverageValue = 0.0R
        Me.MaximumCloudCoverageUC.Location = New System.Drawing.Point(12, 65)
        Me.MaximumCloudCoverageUC.Name = "MaximumCloudCoverageUC"
        Me.MaximumCloudCoverageUC.Size = New System.Drawing.Size(272, 63)
        Me.MaximumCloudCoverageUC.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(94, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "days"
        '
        'SearchPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 234)
        Me.Controls.Add(Me.DefaultBtn)
        Me.Controls.Add(Me.AngleOfIncidenceUC1)
        Me.Controls.Add(Me.MaximumCloudCoverageUC)
        Me.Controls.Add(Me.SaveBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.DefaultAcqPeriodGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchPreferences"
        Me.Text = "Search preferences"
        Me.DefaultAcqPeriodGroupBox.ResumeLayout(False)
        Me.DefaultAcqPeriodGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DefaultAcqPeriodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DefaultAcqPeriodLDaysLabel As System.Windows.Forms.Label
    Friend WithEvents DefaultAcqPeriodLastLabel As System.Windows.Forms.Label
    Friend WithEvents DefaultAcquisitionPeriodDays As System.Windows.Forms.ComboBox
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents SaveBtn As System.Windows.Forms.Button
    Friend WithEvents AngleOfIncidenceUC1 As ArcMapPlugin.AngleOfIncidenceUC
    Friend WithEvents MaximumCloudCoverageUC As ArcMapPlugin.MaximumCloudCoverageUC
    Friend WithEvents DefaultBtn As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
