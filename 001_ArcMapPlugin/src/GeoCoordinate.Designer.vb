<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeoCoordinate
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Me.DMSEditor = New ArcMapPlugin.DegreesMinuteSecondEditor()
        Me.DecimalDeegreeTxtBox = New ArcMapPlugin.DecimalDeegreeTextBox()
        Me.SuspendLayout()
        '
        'DMSEditor
        '
        Me.DMSEditor.Location = New System.Drawing.Point(0, 0)
        Me.DMSEditor.Name = "DMSEditor"
        Me.DMSEditor.Size = New System.Drawing.Size(101, 20)
        Me.DMSEditor.TabIndex = 0
        Me.DMSEditor.ValueAsDecimalDeegree = 0.0R
        '
        'DecimalDeegreeTxtBox
        '
        Me.DecimalDeegreeTxtBox.Location = New System.Drawing.Point(0, 0)
        Me.DecimalDeegreeTxtBox.Name = "DecimalDeegreeTxtBox"
        Me.DecimalDeegreeTxtBox.Size = New System.Drawing.Size(101, 20)
        Me.DecimalDeegreeTxtBox.TabIndex = 0
        '
        'GeoCoordinate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DMSEditor)
        Me.Controls.Add(Me.DecimalDeegreeTxtBox)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "GeoCoordinate"
        Me.Size = New System.Drawing.Size(99, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DecimalDeegreeTxtBox As ArcMapPlugin.DecimalDeegreeTextBox
    Friend WithEvents DMSEditor As ArcMapPlugin.DegreesMinuteSecondEditor

End Class
