<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutFrm))
        Me.VersionTitleLabel = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.InfosLabel = New System.Windows.Forms.Label()
        Me.BRIBETIXArcMapToolbarLabel = New System.Windows.Forms.Label()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        Me.AllRightsReservedLabel = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelCommercialInfos = New System.Windows.Forms.Panel()
        Me.ContactUsLinkLabel = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCommercialInfos.SuspendLayout()
        Me.SuspendLayout()
        '
        'VersionTitleLabel
        '
        Me.VersionTitleLabel.AutoSize = True
        Me.VersionTitleLabel.Location = New System.Drawing.Point(12, 135)
        Me.VersionTitleLabel.Name = "VersionTitleLabel"
        Me.VersionTitleLabel.Size = New System.Drawing.Size(48, 13)
        Me.VersionTitleLabel.TabIndex = 0
        Me.VersionTitleLabel.Text = "Version :"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = My.Resources.Resources.logoGarroria
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(10)
        Me.PictureBox1.Size = New System.Drawing.Size(339, 99)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Location = New System.Drawing.Point(66, 135)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(38, 13)
        Me.VersionLabel.TabIndex = 3
        Me.VersionLabel.Text = "1.0.x.y"
        '
        'InfosLabel
        '
        Me.InfosLabel.AutoSize = True
        Me.InfosLabel.Location = New System.Drawing.Point(9, 9)
        Me.InfosLabel.Name = "InfosLabel"
        Me.InfosLabel.Size = New System.Drawing.Size(80, 26)
        Me.InfosLabel.TabIndex = 4
        Me.InfosLabel.Text = "Infos :  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "commercial te" & _
    "xt"
        '
        'BRIBETIXArcMapToolbarLabel
        '
        Me.BRIBETIXArcMapToolbarLabel.AutoSize = True
        Me.BRIBETIXArcMapToolbarLabel.Location = New System.Drawing.Point(12, 111)
        Me.BRIBETIXArcMapToolbarLabel.Name = "BRIBETIXArcMapToolbarLabel"
        Me.BRIBETIXArcMapToolbarLabel.Size = New System.Drawing.Size(173, 13)
        Me.BRIBETIXArcMapToolbarLabel.TabIndex = 5
        Me.BRIBETIXArcMapToolbarLabel.Text = "Northwind Geo Toolbar"
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.AutoSize = True
        Me.CopyrightLabel.Location = New System.Drawing.Point(12, 158)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.Size = New System.Drawing.Size(220, 13)
        Me.CopyrightLabel.TabIndex = 6
        Me.CopyrightLabel.Text = "Copyright © 2017 Northwind Geo"
        '
        'AllRightsReservedLabel
        '
        Me.AllRightsReservedLabel.AutoSize = True
        Me.AllRightsReservedLabel.Location = New System.Drawing.Point(12, 182)
        Me.AllRightsReservedLabel.Name = "AllRightsReservedLabel"
        Me.AllRightsReservedLabel.Size = New System.Drawing.Size(93, 13)
        Me.AllRightsReservedLabel.TabIndex = 7
        Me.AllRightsReservedLabel.Text = "All rights reserved."
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(245, 391)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(82, 27)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "OK"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'PanelCommercialInfos
        '
        Me.PanelCommercialInfos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCommercialInfos.Controls.Add(Me.InfosLabel)
        Me.PanelCommercialInfos.Location = New System.Drawing.Point(14, 209)
        Me.PanelCommercialInfos.Name = "PanelCommercialInfos"
        Me.PanelCommercialInfos.Size = New System.Drawing.Size(313, 146)
        Me.PanelCommercialInfos.TabIndex = 9
        '
        'ContactUsLinkLabel
        '
        Me.ContactUsLinkLabel.AutoSize = True
        Me.ContactUsLinkLabel.Location = New System.Drawing.Point(11, 367)
        Me.ContactUsLinkLabel.Name = "ContactUsLinkLabel"
        Me.ContactUsLinkLabel.Size = New System.Drawing.Size(234, 13)
        Me.ContactUsLinkLabel.TabIndex = 16
        Me.ContactUsLinkLabel.TabStop = True
        Me.ContactUsLinkLabel.Text = "For more information on this product, contact us."
        '
        'AboutFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(339, 430)
        Me.Controls.Add(Me.ContactUsLinkLabel)
        Me.Controls.Add(Me.PanelCommercialInfos)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.AllRightsReservedLabel)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.BRIBETIXArcMapToolbarLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.VersionTitleLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutFrm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "About"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCommercialInfos.ResumeLayout(False)
        Me.PanelCommercialInfos.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VersionTitleLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents InfosLabel As System.Windows.Forms.Label
    Friend WithEvents BRIBETIXArcMapToolbarLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents AllRightsReservedLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents PanelCommercialInfos As System.Windows.Forms.Panel
    Friend WithEvents ContactUsLinkLabel As System.Windows.Forms.LinkLabel
End Class
