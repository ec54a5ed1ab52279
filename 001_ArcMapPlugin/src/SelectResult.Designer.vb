<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectResult
    Inherits ArcMapPlugin.AbstractLanguageForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectResult))
        Me.ResultsCB = New System.Windows.Forms.ComboBox()
        Me.SelectASSearchResultLabel = New System.Windows.Forms.Label()
        Me.DescLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ResultsCB
        '
        Me.ResultsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultsCB.FormattingEnabled = True
        Me.ResultsCB.Location = New System.Drawing.Point(37, 31)
        Me.ResultsCB.Name = "ResultsCB"
        Me.ResultsCB.Size = New System.Drawing.Size(289, 21)
        Me.ResultsCB.TabIndex = 6
        Me.ResultsCB.Text = "PLEIADES Catalog Results 20111027_114230"
        '
        'SelectASSearchResultLabel
        '
        Me.SelectASSearchResultLabel.AutoSize = True
        Me.SelectASSearchResultLabel.Location = New System.Drawing.Point(12, 9)
        Me.SelectASSearchResultLabel.Name = "SelectASSearchResultLabel"
        Me.SelectASSearchResultLabel.Size = New System.Drawing.Size(109, 13)
        Me.SelectASSearchResultLabel.TabIndex = 4
        Me.SelectASSearchResultLabel.Text = "Select a search result"
        '
        'DescLabel
        '
        Me.DescLabel.AutoSize = True
        Me.DescLabel.Location = New System.Drawing.Point(37, 72)
        Me.DescLabel.Name = "DescLabel"
        Me.DescLabel.Size = New System.Drawing.Size(196, 26)
        Me.DescLabel.TabIndex = 19
        Me.DescLabel.Text = "If any, only selected features in ArcMap " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "are taken into acc" & _
            "ount."
        '
        'SelectResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 161)
        Me.Controls.Add(Me.DescLabel)
        Me.Controls.Add(Me.ResultsCB)
        Me.Controls.Add(Me.SelectASSearchResultLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SelectResult"
        Me.Text = "Select result"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultsCB As System.Windows.Forms.ComboBox
    Friend WithEvents SelectASSearchResultLabel As System.Windows.Forms.Label
    Friend WithEvents DescLabel As System.Windows.Forms.Label
End Class
