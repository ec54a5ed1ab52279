<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaximumCloudCoverageUC
    Inherits System.Windows.Forms.UserControl

    'UserControl1 remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MaximumCloudCovGroup = New System.Windows.Forms.GroupBox
        Me.MaxCloudCovCB = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.MaximumCloudCovGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MaximumCloudCovGroup
        '
        Me.MaximumCloudCovGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaximumCloudCovGroup.Controls.Add(Me.MaxCloudCovCB)
        Me.MaximumCloudCovGroup.Controls.Add(Me.Label10)
        Me.MaximumCloudCovGroup.Location = New System.Drawing.Point(3, 3)
        Me.MaximumCloudCovGroup.Name = "MaximumCloudCovGroup"
        Me.MaximumCloudCovGroup.Size = New System.Drawing.Size(142, 47)
        Me.MaximumCloudCovGroup.TabIndex = 9
        Me.MaximumCloudCovGroup.TabStop = False
        Me.MaximumCloudCovGroup.Text = "Maximum cloud coverage"
        '
        'MaxCloudCovCB
        '
        Me.MaxCloudCovCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MaxCloudCovCB.FormattingEnabled = True
        Me.MaxCloudCovCB.Items.AddRange(New Object() {"0", "10", "20", "30", "40", "50", "60", "70", "80", "90", "100"})
        Me.MaxCloudCovCB.Location = New System.Drawing.Point(39, 19)
        Me.MaxCloudCovCB.Name = "MaxCloudCovCB"
        Me.MaxCloudCovCB.Size = New System.Drawing.Size(49, 21)
        Me.MaxCloudCovCB.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(94, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "%"
        '
        'MaximumCloudCoverageUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MaximumCloudCovGroup)
        Me.Name = "MaximumCloudCoverageUC"
        Me.Size = New System.Drawing.Size(148, 54)
        Me.MaximumCloudCovGroup.ResumeLayout(False)
        Me.MaximumCloudCovGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MaximumCloudCovGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MaxCloudCovCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
