<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCOResult
    Inherits AbstractLanguageForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CCOResult))
        Me.CatalogResponseLabel = New System.Windows.Forms.Label
        Me.CatalogResponseTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'CatalogResponseLabel
        '
        Me.CatalogResponseLabel.AutoSize = True
        Me.CatalogResponseLabel.Location = New System.Drawing.Point(12, 9)
        Me.CatalogResponseLabel.Name = "CatalogResponseLabel"
        Me.CatalogResponseLabel.Size = New System.Drawing.Size(96, 13)
        Me.CatalogResponseLabel.TabIndex = 4
        Me.CatalogResponseLabel.Text = "#Catalog response"
        '
        'CatalogResponseTextBox
        '
        Me.CatalogResponseTextBox.Location = New System.Drawing.Point(12, 25)
        Me.CatalogResponseTextBox.Multiline = True
        Me.CatalogResponseTextBox.Name = "CatalogResponseTextBox"
        Me.CatalogResponseTextBox.ReadOnly = True
        Me.CatalogResponseTextBox.Size = New System.Drawing.Size(513, 94)
        Me.CatalogResponseTextBox.TabIndex = 5
        '
        'CCOResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 133)
        Me.Controls.Add(Me.CatalogResponseTextBox)
        Me.Controls.Add(Me.CatalogResponseLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(553, 171)
        Me.MinimumSize = New System.Drawing.Size(553, 171)
        Me.Name = "CCOResult"
        Me.Text = "Catalog response"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CatalogResponseLabel As System.Windows.Forms.Label
    Friend WithEvents CatalogResponseTextBox As System.Windows.Forms.TextBox
End Class
