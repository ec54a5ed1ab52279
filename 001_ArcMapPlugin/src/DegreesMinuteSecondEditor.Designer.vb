<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DegreesMinuteSecondEditor
	Inherits System.Windows.Forms.UserControl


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

	Friend WithEvents LabelDeegree As System.Windows.Forms.Label
	Friend WithEvents LabelMinute As System.Windows.Forms.Label
	Friend WithEvents LabelSecond As System.Windows.Forms.Label
	Friend WithEvents MinuteTextBox As ArcMapPlugin.MinuteTextBox
	Friend WithEvents SecondTextBox As ArcMapPlugin.SecondTextBox
	Friend WithEvents DeegreeTxtBox As ArcMapPlugin.DegreeTextBox

	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.LabelDeegree = New System.Windows.Forms.Label()
		Me.LabelMinute = New System.Windows.Forms.Label()
		Me.LabelSecond = New System.Windows.Forms.Label()
		Me.SecondTextBox = New ArcMapPlugin.SecondTextBox()
		Me.MinuteTextBox = New ArcMapPlugin.MinuteTextBox()
		Me.DeegreeTxtBox = New ArcMapPlugin.DegreeTextBox()
		Me.SuspendLayout()
		'
		'LabelDeegree
		'
		Me.LabelDeegree.AutoSize = True
		Me.LabelDeegree.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelDeegree.Location = New System.Drawing.Point(26, -5)
		Me.LabelDeegree.Name = "LabelDeegree"
		Me.LabelDeegree.Size = New System.Drawing.Size(20, 25)
		Me.LabelDeegree.TabIndex = 100
		Me.LabelDeegree.Text = "°"
		'
		'LabelMinute
		'
		Me.LabelMinute.AutoSize = True
		Me.LabelMinute.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelMinute.Location = New System.Drawing.Point(57, -3)
		Me.LabelMinute.Name = "LabelMinute"
		Me.LabelMinute.Size = New System.Drawing.Size(16, 25)
		Me.LabelMinute.TabIndex = 101
		Me.LabelMinute.Text = "'"
		'
		'LabelSecond
		'
		Me.LabelSecond.AutoSize = True
		Me.LabelSecond.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelSecond.Location = New System.Drawing.Point(85, -3)
		Me.LabelSecond.Name = "LabelSecond"
		Me.LabelSecond.Size = New System.Drawing.Size(19, 25)
		Me.LabelSecond.TabIndex = 102
		Me.LabelSecond.Text = """"
		'
		'SecondTextBox
		'
		Me.SecondTextBox.Location = New System.Drawing.Point(68, 0)
		Me.SecondTextBox.Name = "SecondTextBox"
		Me.SecondTextBox.Size = New System.Drawing.Size(21, 20)
		Me.SecondTextBox.TabIndex = 3
		Me.SecondTextBox.Text = "59"
		'
		'MinuteTextBox
		'
		Me.MinuteTextBox.Location = New System.Drawing.Point(40, 0)
		Me.MinuteTextBox.Name = "MinuteTextBox"
		Me.MinuteTextBox.Size = New System.Drawing.Size(20, 20)
		Me.MinuteTextBox.TabIndex = 2
		Me.MinuteTextBox.Text = "59"
		'
		'DeegreeTxtBox
		'
		Me.DeegreeTxtBox.Location = New System.Drawing.Point(0, 0)
		Me.DeegreeTxtBox.Name = "DeegreeTxtBox"
		Me.DeegreeTxtBox.Size = New System.Drawing.Size(30, 20)
		Me.DeegreeTxtBox.TabIndex = 1
		Me.DeegreeTxtBox.Text = "-180"
		'
		'DegreesMinuteSecondEditor
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.DeegreeTxtBox)
		Me.Controls.Add(Me.SecondTextBox)
		Me.Controls.Add(Me.MinuteTextBox)
		Me.Controls.Add(Me.LabelSecond)
		Me.Controls.Add(Me.LabelMinute)
		Me.Controls.Add(Me.LabelDeegree)
		Me.Name = "DegreesMinuteSecondEditor"
		Me.Size = New System.Drawing.Size(100, 22)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
