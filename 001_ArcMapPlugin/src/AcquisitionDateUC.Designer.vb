<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AcquisitionDateUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.AcquisitionDateGroup = New System.Windows.Forms.GroupBox()
        Me.AcqDateEndDateLabel = New System.Windows.Forms.Label()
        Me.AcqDateStartDateLabel = New System.Windows.Forms.Label()
        Me.AcqDateEndMonthCalendar = New System.Windows.Forms.MonthCalendar()
        Me.AcqDateStartMonthCalendar = New System.Windows.Forms.MonthCalendar()
        Me.AcquisitionDateGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'AcquisitionDateGroup
        '
        Me.AcquisitionDateGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcquisitionDateGroup.Controls.Add(Me.AcqDateEndDateLabel)
        Me.AcquisitionDateGroup.Controls.Add(Me.AcqDateStartDateLabel)
        Me.AcquisitionDateGroup.Controls.Add(Me.AcqDateEndMonthCalendar)
        Me.AcquisitionDateGroup.Controls.Add(Me.AcqDateStartMonthCalendar)
        Me.AcquisitionDateGroup.Location = New System.Drawing.Point(3, 3)
        Me.AcquisitionDateGroup.Name = "AcquisitionDateGroup"
        Me.AcquisitionDateGroup.Size = New System.Drawing.Size(468, 202)
        Me.AcquisitionDateGroup.TabIndex = 10
        Me.AcquisitionDateGroup.TabStop = False
        Me.AcquisitionDateGroup.Text = "Acquisition period"
        '
        'AcqDateEndDateLabel
        '
        Me.AcqDateEndDateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcqDateEndDateLabel.AutoSize = True
        Me.AcqDateEndDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AcqDateEndDateLabel.Location = New System.Drawing.Point(296, 20)
        Me.AcqDateEndDateLabel.Name = "AcqDateEndDateLabel"
        Me.AcqDateEndDateLabel.Size = New System.Drawing.Size(58, 13)
        Me.AcqDateEndDateLabel.TabIndex = 3
        Me.AcqDateEndDateLabel.Text = "End date"
        '
        'AcqDateStartDateLabel
        '
        Me.AcqDateStartDateLabel.AutoSize = True
        Me.AcqDateStartDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AcqDateStartDateLabel.Location = New System.Drawing.Point(61, 20)
        Me.AcqDateStartDateLabel.Name = "AcqDateStartDateLabel"
        Me.AcqDateStartDateLabel.Size = New System.Drawing.Size(63, 13)
        Me.AcqDateStartDateLabel.TabIndex = 2
        Me.AcqDateStartDateLabel.Text = "Start date"
        '
        'AcqDateEndMonthCalendar
        '
        Me.AcqDateEndMonthCalendar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcqDateEndMonthCalendar.Location = New System.Drawing.Point(238, 35)
        Me.AcqDateEndMonthCalendar.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.AcqDateEndMonthCalendar.MaxSelectionCount = 1
        Me.AcqDateEndMonthCalendar.MinDate = New Date(1986, 1, 22, 0, 0, 0, 0)
        Me.AcqDateEndMonthCalendar.Name = "AcqDateEndMonthCalendar"
        Me.AcqDateEndMonthCalendar.ShowToday = False
        Me.AcqDateEndMonthCalendar.TabIndex = 1
        '
        'AcqDateStartMonthCalendar
        '
        Me.AcqDateStartMonthCalendar.Location = New System.Drawing.Point(9, 35)
        Me.AcqDateStartMonthCalendar.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.AcqDateStartMonthCalendar.MaxSelectionCount = 1
        Me.AcqDateStartMonthCalendar.MinDate = New Date(1986, 1, 22, 0, 0, 0, 0)
        Me.AcqDateStartMonthCalendar.Name = "AcqDateStartMonthCalendar"
        Me.AcqDateStartMonthCalendar.ShowToday = False
        Me.AcqDateStartMonthCalendar.TabIndex = 0
        '
        'AcquisitionDateUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AcquisitionDateGroup)
        Me.Name = "AcquisitionDateUC"
        Me.Size = New System.Drawing.Size(474, 210)
        Me.AcquisitionDateGroup.ResumeLayout(False)
        Me.AcquisitionDateGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AcquisitionDateGroup As System.Windows.Forms.GroupBox
    Friend WithEvents AcqDateEndDateLabel As System.Windows.Forms.Label
    Friend WithEvents AcqDateStartDateLabel As System.Windows.Forms.Label
    Friend WithEvents AcqDateEndMonthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents AcqDateStartMonthCalendar As System.Windows.Forms.MonthCalendar

End Class
