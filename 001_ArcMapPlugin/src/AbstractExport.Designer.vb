<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AbstractExport
    Inherits SelectResult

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
        Me.OutputDirTextBox = New System.Windows.Forms.TextBox
        Me.OutputDirBtn = New System.Windows.Forms.Button
        Me.SelectOutputDirLabel = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.OKBtn = New System.Windows.Forms.Button
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.OpenOutputForlderDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OutputDirTextBox
        '
        Me.OutputDirTextBox.Location = New System.Drawing.Point(37, 141)
        Me.OutputDirTextBox.Name = "OutputDirTextBox"
        Me.OutputDirTextBox.Size = New System.Drawing.Size(254, 20)
        Me.OutputDirTextBox.TabIndex = 8
        '
        'OutputDirBtn
        '
        Me.OutputDirBtn.Location = New System.Drawing.Point(297, 141)
        Me.OutputDirBtn.Name = "OutputDirBtn"
        Me.OutputDirBtn.Size = New System.Drawing.Size(29, 20)
        Me.OutputDirBtn.TabIndex = 9
        Me.OutputDirBtn.Text = "..."
        Me.OutputDirBtn.UseVisualStyleBackColor = True
        '
        'SelectOutputDirLabel
        '
        Me.SelectOutputDirLabel.AutoSize = True
        Me.SelectOutputDirLabel.Location = New System.Drawing.Point(12, 125)
        Me.SelectOutputDirLabel.Name = "SelectOutputDirLabel"
        Me.SelectOutputDirLabel.Size = New System.Drawing.Size(131, 13)
        Me.SelectOutputDirLabel.TabIndex = 10
        Me.SelectOutputDirLabel.Text = "Select the output directory"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.OKBtn, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.CancelBtn, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(190, 189)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(142, 29)
        Me.TableLayoutPanel2.TabIndex = 11
        '
        'OKBtn
        '
        Me.OKBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBtn.Location = New System.Drawing.Point(3, 3)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(65, 23)
        Me.OKBtn.TabIndex = 0
        Me.OKBtn.Text = "OK"
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(74, 3)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(65, 23)
        Me.CancelBtn.TabIndex = 1
        Me.CancelBtn.Text = "Annuler"
        '
        'AbstractExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(341, 230)
        Me.Controls.Add(Me.OutputDirTextBox)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.OutputDirBtn)
        Me.Controls.Add(Me.SelectOutputDirLabel)
        Me.Name = "AbstractExport"
        Me.Text = "Abstract export : loading..."
        Me.Controls.SetChildIndex(Me.SelectOutputDirLabel, 0)
        Me.Controls.SetChildIndex(Me.OutputDirBtn, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel2, 0)
        Me.Controls.SetChildIndex(Me.OutputDirTextBox, 0)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OutputDirTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutputDirBtn As System.Windows.Forms.Button
    Friend WithEvents SelectOutputDirLabel As System.Windows.Forms.Label
    Protected Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents OpenOutputForlderDialog As System.Windows.Forms.FolderBrowserDialog
End Class
