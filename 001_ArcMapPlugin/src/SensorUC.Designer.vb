<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SensorUC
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Panchromatic")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Multispectral")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Color", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Me.SensorGroup = New System.Windows.Forms.GroupBox
        Me.ForSportOnlyLabel = New System.Windows.Forms.Label
        Me.SensorResolutionLabel = New System.Windows.Forms.Label
        Me.ResolutionDblTrackBar = New ArcMapPlugin.DoubleTrackBar
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.SensorColorTreeView = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.SensorGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'SensorGroup
        '
        Me.SensorGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SensorGroup.BackColor = System.Drawing.Color.Transparent
        Me.SensorGroup.Controls.Add(Me.Label1)
        Me.SensorGroup.Controls.Add(Me.ForSportOnlyLabel)
        Me.SensorGroup.Controls.Add(Me.SensorResolutionLabel)
        Me.SensorGroup.Controls.Add(Me.ResolutionDblTrackBar)
        Me.SensorGroup.Controls.Add(Me.Label20)
        Me.SensorGroup.Controls.Add(Me.Label19)
        Me.SensorGroup.Controls.Add(Me.Label18)
        Me.SensorGroup.Controls.Add(Me.Label17)
        Me.SensorGroup.Controls.Add(Me.Label16)
        Me.SensorGroup.Controls.Add(Me.SensorColorTreeView)
        Me.SensorGroup.Location = New System.Drawing.Point(3, 0)
        Me.SensorGroup.Name = "SensorGroup"
        Me.SensorGroup.Size = New System.Drawing.Size(437, 154)
        Me.SensorGroup.TabIndex = 23
        Me.SensorGroup.TabStop = False
        Me.SensorGroup.Text = "Sensor"
        '
        'ForSportOnlyLabel
        '
        Me.ForSportOnlyLabel.AutoSize = True
        Me.ForSportOnlyLabel.Location = New System.Drawing.Point(187, 114)
        Me.ForSportOnlyLabel.Name = "ForSportOnlyLabel"
        Me.ForSportOnlyLabel.Size = New System.Drawing.Size(69, 13)
        Me.ForSportOnlyLabel.TabIndex = 10
        Me.ForSportOnlyLabel.Text = "For Spot only"
        '
        'SensorResolutionLabel
        '
        Me.SensorResolutionLabel.AutoSize = True
        Me.SensorResolutionLabel.Location = New System.Drawing.Point(11, 16)
        Me.SensorResolutionLabel.Name = "SensorResolutionLabel"
        Me.SensorResolutionLabel.Size = New System.Drawing.Size(57, 13)
        Me.SensorResolutionLabel.TabIndex = 0
        Me.SensorResolutionLabel.Text = "Resolution"
        '
        'ResolutionDblTrackBar
        '
        Me.ResolutionDblTrackBar.Location = New System.Drawing.Point(6, 32)
        Me.ResolutionDblTrackBar.Maximum = 5
        Me.ResolutionDblTrackBar.Minimum = 0
        Me.ResolutionDblTrackBar.Name = "ResolutionDblTrackBar"
        Me.ResolutionDblTrackBar.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ResolutionDblTrackBar.Size = New System.Drawing.Size(380, 42)
        Me.ResolutionDblTrackBar.SmallChange = 1
        Me.ResolutionDblTrackBar.TabIndex = 9
        Me.ResolutionDblTrackBar.Text = "Resolution"
        Me.ResolutionDblTrackBar.ValueLeft = 0
        Me.ResolutionDblTrackBar.ValueRight = 5
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(149, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(22, 13)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "2.5"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(225, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "5"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(295, 77)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "10"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(362, 77)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "20 m"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 77)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "0.5 m"
        '
        'SensorColorTreeView
        '
        Me.SensorColorTreeView.CheckBoxes = True
        Me.SensorColorTreeView.Location = New System.Drawing.Point(14, 94)
        Me.SensorColorTreeView.Name = "SensorColorTreeView"
        TreeNode1.Checked = True
        TreeNode1.Name = "Noeud1"
        TreeNode1.Text = "Panchromatic"
        TreeNode2.Checked = True
        TreeNode2.Name = "Noeud2"
        TreeNode2.Text = "Multispectral"
        TreeNode3.Checked = True
        TreeNode3.Name = "Noeud0"
        TreeNode3.Text = "Color"
        Me.SensorColorTreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3})
        Me.SensorColorTreeView.Size = New System.Drawing.Size(167, 54)
        Me.SensorColorTreeView.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(76, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "1.5"
        '
        'SensorUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SensorGroup)
        Me.Name = "SensorUC"
        Me.Size = New System.Drawing.Size(443, 159)
        Me.SensorGroup.ResumeLayout(False)
        Me.SensorGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SensorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SensorResolutionLabel As System.Windows.Forms.Label
    Friend WithEvents ResolutionDblTrackBar As ArcMapPlugin.DoubleTrackBar
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents SensorColorTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ForSportOnlyLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
