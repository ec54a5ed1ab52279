<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AOIfromPointAndDistance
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
    	Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AOIfromPointAndDistance))
    	Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    	Me.RadiusLabel = New System.Windows.Forms.Label()
    	Me.AOIPointDistDescLabel = New System.Windows.Forms.Label()
    	Me.CancelBtn = New System.Windows.Forms.Button()
    	Me.CreateAOIBtn = New System.Windows.Forms.Button()
    	Me.DblPointRadius = New Global.ArcMapPlugin.DBLTextBox()
    	CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit
    	Me.SuspendLayout
    	'
    	'PictureBox2
    	'
    	Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"),System.Drawing.Image)
    	Me.PictureBox2.Location = New System.Drawing.Point(201, 10)
    	Me.PictureBox2.Name = "PictureBox2"
    	Me.PictureBox2.Size = New System.Drawing.Size(53, 53)
    	Me.PictureBox2.TabIndex = 22
    	Me.PictureBox2.TabStop = false
    	'
    	'RadiusLabel
    	'
    	Me.RadiusLabel.AutoSize = true
    	Me.RadiusLabel.Location = New System.Drawing.Point(17, 46)
    	Me.RadiusLabel.Name = "RadiusLabel"
    	Me.RadiusLabel.Size = New System.Drawing.Size(46, 13)
    	Me.RadiusLabel.TabIndex = 21
    	Me.RadiusLabel.Text = "Radius :"
    	'
    	'AOIPointDistDescLabel
    	'
    	Me.AOIPointDistDescLabel.AutoSize = true
    	Me.AOIPointDistDescLabel.Location = New System.Drawing.Point(12, 9)
    	Me.AOIPointDistDescLabel.Name = "AOIPointDistDescLabel"
    	Me.AOIPointDistDescLabel.Size = New System.Drawing.Size(119, 13)
    	Me.AOIPointDistDescLabel.TabIndex = 20
    	Me.AOIPointDistDescLabel.Text = "#Enter  the radius in km"
    	'
    	'CancelBtn
    	'
    	Me.CancelBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
    	            Or System.Windows.Forms.AnchorStyles.Left)  _
    	            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    	Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
    	Me.CancelBtn.Location = New System.Drawing.Point(143, 89)
    	Me.CancelBtn.Name = "CancelBtn"
    	Me.CancelBtn.Size = New System.Drawing.Size(111, 21)
    	Me.CancelBtn.TabIndex = 25
    	Me.CancelBtn.Text = "Cancel"
    	Me.CancelBtn.UseVisualStyleBackColor = true
    	'
    	'CreateAOIBtn
    	'
    	Me.CreateAOIBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
    	            Or System.Windows.Forms.AnchorStyles.Left)  _
    	            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    	Me.CreateAOIBtn.DialogResult = System.Windows.Forms.DialogResult.OK
    	Me.CreateAOIBtn.Location = New System.Drawing.Point(8, 89)
    	Me.CreateAOIBtn.Name = "CreateAOIBtn"
    	Me.CreateAOIBtn.Size = New System.Drawing.Size(129, 21)
    	Me.CreateAOIBtn.TabIndex = 24
    	Me.CreateAOIBtn.Text = "Create AOI"
    	Me.CreateAOIBtn.UseVisualStyleBackColor = true
    	'
    	'DblPointRadius
    	'
    	Me.DblPointRadius.Location = New System.Drawing.Point(74, 43)
    	Me.DblPointRadius.Name = "DblPointRadius"
    	Me.DblPointRadius.Size = New System.Drawing.Size(65, 20)
    	Me.DblPointRadius.TabIndex = 23
    	'
    	'AOIfromPointAndDistance
    	'
    	Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    	Me.ClientSize = New System.Drawing.Size(266, 122)
    	Me.Controls.Add(Me.CancelBtn)
    	Me.Controls.Add(Me.CreateAOIBtn)
    	Me.Controls.Add(Me.DblPointRadius)
    	Me.Controls.Add(Me.PictureBox2)
    	Me.Controls.Add(Me.RadiusLabel)
    	Me.Controls.Add(Me.AOIPointDistDescLabel)
    	Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    	Me.MaximizeBox = false
    	Me.MaximumSize = New System.Drawing.Size(274, 156)
    	Me.MinimizeBox = false
    	Me.MinimumSize = New System.Drawing.Size(274, 156)
    	Me.Name = "AOIfromPointAndDistance"
    	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    	Me.Text = "AOIfromPointAndDistance"
    	CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit
    	Me.ResumeLayout(false)
    	Me.PerformLayout
    End Sub
    Friend WithEvents DblPointRadius As ArcMapPlugin.DBLTextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents RadiusLabel As System.Windows.Forms.Label
    Friend WithEvents AOIPointDistDescLabel As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents CreateAOIBtn As System.Windows.Forms.Button
End Class
