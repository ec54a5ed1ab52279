<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LatLngGeoCoordinate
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
        Me.LatitudeLabel = New System.Windows.Forms.Label()
        Me.LongitudeLabel = New System.Windows.Forms.Label()
        Me.LongGeoCoordinate = New ArcMapPlugin.GeoCoordinate()
        Me.LatGeoCoordinate = New ArcMapPlugin.GeoCoordinate()
        Me.SuspendLayout()
        '
        'LatitudeLabel
        '
        Me.LatitudeLabel.AutoSize = True
        Me.LatitudeLabel.Location = New System.Drawing.Point(3, 5)
        Me.LatitudeLabel.Name = "LatitudeLabel"
        Me.LatitudeLabel.Size = New System.Drawing.Size(51, 13)
        Me.LatitudeLabel.TabIndex = 1
        Me.LatitudeLabel.Text = "Latitude :"
        '
        'LongitudeLabel
        '
        Me.LongitudeLabel.AutoSize = True
        Me.LongitudeLabel.Location = New System.Drawing.Point(3, 29)
        Me.LongitudeLabel.Name = "LongitudeLabel"
        Me.LongitudeLabel.Size = New System.Drawing.Size(60, 13)
        Me.LongitudeLabel.TabIndex = 2
        Me.LongitudeLabel.Text = "Longitude :"
        '
        'LongGeoCoordinate
        '
        Me.LongGeoCoordinate.DecimalDeegreeValue = 0.0R
        Me.LongGeoCoordinate.Location = New System.Drawing.Point(61, 25)
        Me.LongGeoCoordinate.Margin = New System.Windows.Forms.Padding(0)
        Me.LongGeoCoordinate.Name = "LongGeoCoordinate"
        Me.LongGeoCoordinate.Size = New System.Drawing.Size(145, 26)
        Me.LongGeoCoordinate.TabIndex = 3
        '
        'LatGeoCoordinate
        '
        Me.LatGeoCoordinate.DecimalDeegreeValue = 0.0R
        Me.LatGeoCoordinate.Location = New System.Drawing.Point(61, 0)
        Me.LatGeoCoordinate.Margin = New System.Windows.Forms.Padding(0)
        Me.LatGeoCoordinate.Name = "LatGeoCoordinate"
        Me.LatGeoCoordinate.Size = New System.Drawing.Size(145, 26)
        Me.LatGeoCoordinate.TabIndex = 0
        '
        'LatLngGeoCoordinate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LongGeoCoordinate)
        Me.Controls.Add(Me.LongitudeLabel)
        Me.Controls.Add(Me.LatitudeLabel)
        Me.Controls.Add(Me.LatGeoCoordinate)
        Me.Name = "LatLngGeoCoordinate"
        Me.Size = New System.Drawing.Size(162, 46)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LatGeoCoordinate As GeoCoordinate
    Friend WithEvents LongGeoCoordinate As GeoCoordinate
    Public WithEvents LatitudeLabel As System.Windows.Forms.Label
    Public WithEvents LongitudeLabel As System.Windows.Forms.Label

End Class
