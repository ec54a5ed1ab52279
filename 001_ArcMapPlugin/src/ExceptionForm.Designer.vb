<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionForm
    Inherits AbstractLanguageForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExceptionForm))
        Me.DetailsBtn = New System.Windows.Forms.Button
        Me.ExceptionLabel = New System.Windows.Forms.TextBox
        Me.OKBtn = New System.Windows.Forms.Button
        Me.MsgTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'DetailsBtn
        '
        Me.DetailsBtn.Location = New System.Drawing.Point(12, 81)
        Me.DetailsBtn.Name = "DetailsBtn"
        Me.DetailsBtn.Size = New System.Drawing.Size(60, 20)
        Me.DetailsBtn.TabIndex = 0
        Me.DetailsBtn.Text = "Détails"
        Me.DetailsBtn.UseVisualStyleBackColor = True
        '
        'ExceptionLabel
        '
        Me.ExceptionLabel.Location = New System.Drawing.Point(12, 107)
        Me.ExceptionLabel.Multiline = True
        Me.ExceptionLabel.Name = "ExceptionLabel"
        Me.ExceptionLabel.ReadOnly = True
        Me.ExceptionLabel.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ExceptionLabel.Size = New System.Drawing.Size(605, 216)
        Me.ExceptionLabel.TabIndex = 2
        '
        'OKBtn
        '
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBtn.Location = New System.Drawing.Point(570, 81)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(47, 20)
        Me.OKBtn.TabIndex = 3
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'MsgTextBox
        '
        Me.MsgTextBox.Location = New System.Drawing.Point(12, 12)
        Me.MsgTextBox.Multiline = True
        Me.MsgTextBox.Name = "MsgTextBox"
        Me.MsgTextBox.ReadOnly = True
        Me.MsgTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.MsgTextBox.Size = New System.Drawing.Size(605, 63)
        Me.MsgTextBox.TabIndex = 4
        Me.MsgTextBox.Text = "Exception Message : " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Multiline" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ExceptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(625, 333)
        Me.Controls.Add(Me.MsgTextBox)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.ExceptionLabel)
        Me.Controls.Add(Me.DetailsBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExceptionForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Ooops : une exception est survenue"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DetailsBtn As System.Windows.Forms.Button
    Friend WithEvents ExceptionLabel As System.Windows.Forms.TextBox
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents MsgTextBox As System.Windows.Forms.TextBox
End Class
