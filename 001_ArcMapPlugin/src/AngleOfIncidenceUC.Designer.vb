<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AngleOfIncidenceUC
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
        Me.AngleOfincidenceGroup = New System.Windows.Forms.GroupBox
        Me.AngleOfIncidenceToTextBox = New ArcMapPlugin.DBLTextBoxLimit
        Me.Label7 = New System.Windows.Forms.Label
        Me.ToLabel = New System.Windows.Forms.Label
        Me.AngleOfIncidenceComboBox = New System.Windows.Forms.ComboBox
        Me.AngleOfincidenceGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'AngleOfincidenceGroup
        '
        Me.AngleOfincidenceGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AngleOfincidenceGroup.Controls.Add(Me.AngleOfIncidenceToTextBox)
        Me.AngleOfincidenceGroup.Controls.Add(Me.Label7)
        Me.AngleOfincidenceGroup.Controls.Add(Me.ToLabel)
        Me.AngleOfincidenceGroup.Controls.Add(Me.AngleOfIncidenceComboBox)
        Me.AngleOfincidenceGroup.Location = New System.Drawing.Point(3, 3)
        Me.AngleOfincidenceGroup.Name = "AngleOfincidenceGroup"
        Me.AngleOfincidenceGroup.Size = New System.Drawing.Size(196, 77)
        Me.AngleOfincidenceGroup.TabIndex = 9
        Me.AngleOfincidenceGroup.TabStop = False
        Me.AngleOfincidenceGroup.Text = "Angle of incidence"
        '
        'AngleOfIncidenceToTextBox
        '
        Me.AngleOfIncidenceToTextBox.Location = New System.Drawing.Point(38, 50)
        Me.AngleOfIncidenceToTextBox.Name = "AngleOfIncidenceToTextBox"
        Me.AngleOfIncidenceToTextBox.Size = New System.Drawing.Size(39, 20)
        Me.AngleOfIncidenceToTextBox.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Enabled = False
        Me.Label7.Location = New System.Drawing.Point(83, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "°"
        '
        'ToLabel
        '
        Me.ToLabel.AutoSize = True
        Me.ToLabel.Enabled = False
        Me.ToLabel.Location = New System.Drawing.Point(8, 53)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(30, 13)
        Me.ToLabel.TabIndex = 9
        Me.ToLabel.Text = "Max."
        '
        'AngleOfIncidenceComboBox
        '
        Me.AngleOfIncidenceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AngleOfIncidenceComboBox.FormattingEnabled = True
        Me.AngleOfIncidenceComboBox.Items.AddRange(New Object() {"Any : max. 31.06°", "Vertical : max. 0.36°", "Near-vertical : max. 7.5°", "Specified"})
        Me.AngleOfIncidenceComboBox.Location = New System.Drawing.Point(9, 19)
        Me.AngleOfIncidenceComboBox.Name = "AngleOfIncidenceComboBox"
        Me.AngleOfIncidenceComboBox.Size = New System.Drawing.Size(177, 21)
        Me.AngleOfIncidenceComboBox.TabIndex = 7
        '
        'AngleOfIncidenceUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AngleOfincidenceGroup)
        Me.Name = "AngleOfIncidenceUC"
        Me.Size = New System.Drawing.Size(202, 85)
        Me.AngleOfincidenceGroup.ResumeLayout(False)
        Me.AngleOfincidenceGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AngleOfincidenceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents AngleOfIncidenceToTextBox As ArcMapPlugin.DBLTextBoxLimit
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents AngleOfIncidenceComboBox As System.Windows.Forms.ComboBox

End Class
