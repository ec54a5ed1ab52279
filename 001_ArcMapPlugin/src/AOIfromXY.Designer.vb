<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AOIfromXY
    Inherits ArcMapPlugin.AbstractLanguageForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AOIfromXY))
        Me.TabControls = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.RectBottomRightLatLngGeoCoordinate = New LatLngGeoCoordinate()
        Me.RectTopLeftLatLngGeoCoordinate = New LatLngGeoCoordinate()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RectTabDescLabel = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PolygonDataGrid = New System.Windows.Forms.DataGridView()
        Me.LatitudeCol = New DataGridGeoCoordiantesColumn()
        Me.LongitudeCol = New DataGridGeoCoordiantesColumn()
        Me.PolygonTabDescLabel = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DblPointRadius = New DBLTextBox()
        Me.PointLatLngGeoCoordinate = New LatLngGeoCoordinate()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RadiusLabel = New System.Windows.Forms.Label()
        Me.PointTabDescLabel = New System.Windows.Forms.Label()
        Me.dmsRadBtn = New System.Windows.Forms.RadioButton()
        Me.ddRadBtn = New System.Windows.Forms.RadioButton()
        Me.CreateAOIBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.LabelDescCoordFormat = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelDescCoordPrecision = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabControls.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PolygonDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControls
        '
        Me.TabControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControls.Controls.Add(Me.TabPage1)
        Me.TabControls.Controls.Add(Me.TabPage2)
        Me.TabControls.Controls.Add(Me.TabPage3)
        Me.TabControls.Location = New System.Drawing.Point(1, 7)
        Me.TabControls.Name = "TabControls"
        Me.TabControls.SelectedIndex = 0
        Me.TabControls.Size = New System.Drawing.Size(576, 211)
        Me.TabControls.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RectBottomRightLatLngGeoCoordinate)
        Me.TabPage1.Controls.Add(Me.RectTopLeftLatLngGeoCoordinate)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.RectTabDescLabel)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(568, 185)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rectangle"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RectBottomRightLatLngGeoCoordinate
        '
        Me.RectBottomRightLatLngGeoCoordinate.Location = New System.Drawing.Point(359, 129)
        Me.RectBottomRightLatLngGeoCoordinate.Name = "RectBottomRightLatLngGeoCoordinate"
        Me.RectBottomRightLatLngGeoCoordinate.Size = New System.Drawing.Size(165, 50)
        Me.RectBottomRightLatLngGeoCoordinate.TabIndex = 16
        '
        'RectTopLeftLatLngGeoCoordinate
        '
        Me.RectTopLeftLatLngGeoCoordinate.Location = New System.Drawing.Point(24, 36)
        Me.RectTopLeftLatLngGeoCoordinate.Name = "RectTopLeftLatLngGeoCoordinate"
        Me.RectTopLeftLatLngGeoCoordinate.Size = New System.Drawing.Size(170, 53)
        Me.RectTopLeftLatLngGeoCoordinate.TabIndex = 15
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(215, 51)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 97)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'RectTabDescLabel
        '
        Me.RectTabDescLabel.AutoSize = True
        Me.RectTabDescLabel.Location = New System.Drawing.Point(191, 3)
        Me.RectTabDescLabel.Name = "RectTabDescLabel"
        Me.RectTabDescLabel.Size = New System.Drawing.Size(176, 13)
        Me.RectTabDescLabel.TabIndex = 9
        Me.RectTabDescLabel.Text = "Enter the coordinates of the corners"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PolygonDataGrid)
        Me.TabPage2.Controls.Add(Me.PolygonTabDescLabel)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(568, 185)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Polygon"
        '
        'PolygonDataGrid
        '
        Me.PolygonDataGrid.AllowUserToResizeColumns = False
        Me.PolygonDataGrid.AllowUserToResizeRows = False
        Me.PolygonDataGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.PolygonDataGrid.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.PolygonDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PolygonDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PolygonDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LatitudeCol, Me.LongitudeCol})
        Me.PolygonDataGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.PolygonDataGrid.Location = New System.Drawing.Point(11, 28)
        Me.PolygonDataGrid.MultiSelect = False
        Me.PolygonDataGrid.Name = "PolygonDataGrid"
        Me.PolygonDataGrid.RowHeadersWidth = 25
        Me.PolygonDataGrid.RowTemplate.Height = 65
        Me.PolygonDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PolygonDataGrid.ShowEditingIcon = False
        Me.PolygonDataGrid.Size = New System.Drawing.Size(551, 154)
        Me.PolygonDataGrid.TabIndex = 14
        '
        'LatitudeCol
        '
        Me.LatitudeCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LatitudeCol.HeaderText = "Latitude"
        Me.LatitudeCol.MinimumWidth = 150
        Me.LatitudeCol.Name = "LatitudeCol"
        '
        'LongitudeCol
        '
        Me.LongitudeCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LongitudeCol.HeaderText = "Longitude"
        Me.LongitudeCol.MinimumWidth = 150
        Me.LongitudeCol.Name = "LongitudeCol"
        '
        'PolygonTabDescLabel
        '
        Me.PolygonTabDescLabel.AutoSize = True
        Me.PolygonTabDescLabel.Location = New System.Drawing.Point(8, 3)
        Me.PolygonTabDescLabel.Name = "PolygonTabDescLabel"
        Me.PolygonTabDescLabel.Size = New System.Drawing.Size(108, 13)
        Me.PolygonTabDescLabel.TabIndex = 13
        Me.PolygonTabDescLabel.Text = "Enter the list of points"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.DblPointRadius)
        Me.TabPage3.Controls.Add(Me.PointLatLngGeoCoordinate)
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.RadiusLabel)
        Me.TabPage3.Controls.Add(Me.PointTabDescLabel)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(568, 185)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Point"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(153, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Km"
        '
        'DblPointRadius
        '
        Me.DblPointRadius.Location = New System.Drawing.Point(82, 97)
        Me.DblPointRadius.Name = "DblPointRadius"
        Me.DblPointRadius.Size = New System.Drawing.Size(65, 20)
        Me.DblPointRadius.TabIndex = 19
        '
        'PointLatLngGeoCoordinate
        '
        Me.PointLatLngGeoCoordinate.Location = New System.Drawing.Point(19, 45)
        Me.PointLatLngGeoCoordinate.Name = "PointLatLngGeoCoordinate"
        Me.PointLatLngGeoCoordinate.Size = New System.Drawing.Size(163, 52)
        Me.PointLatLngGeoCoordinate.TabIndex = 18
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(260, 66)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(53, 53)
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'RadiusLabel
        '
        Me.RadiusLabel.AutoSize = True
        Me.RadiusLabel.Location = New System.Drawing.Point(25, 100)
        Me.RadiusLabel.Name = "RadiusLabel"
        Me.RadiusLabel.Size = New System.Drawing.Size(46, 13)
        Me.RadiusLabel.TabIndex = 16
        Me.RadiusLabel.Text = "Radius :"
        '
        'PointTabDescLabel
        '
        Me.PointTabDescLabel.AutoSize = True
        Me.PointTabDescLabel.Location = New System.Drawing.Point(16, 18)
        Me.PointTabDescLabel.Name = "PointTabDescLabel"
        Me.PointTabDescLabel.Size = New System.Drawing.Size(262, 13)
        Me.PointTabDescLabel.TabIndex = 10
        Me.PointTabDescLabel.Text = "Enter the coordinates of the point and the radius in km"
        '
        'dmsRadBtn
        '
        Me.dmsRadBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dmsRadBtn.AutoSize = True
        Me.dmsRadBtn.Location = New System.Drawing.Point(12, 252)
        Me.dmsRadBtn.Name = "dmsRadBtn"
        Me.dmsRadBtn.Size = New System.Drawing.Size(162, 17)
        Me.dmsRadBtn.TabIndex = 1
        Me.dmsRadBtn.Text = "Degrees Minutes Seconds    "
        Me.dmsRadBtn.UseVisualStyleBackColor = True
        '
        'ddRadBtn
        '
        Me.ddRadBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddRadBtn.AutoSize = True
        Me.ddRadBtn.Checked = True
        Me.ddRadBtn.Location = New System.Drawing.Point(12, 229)
        Me.ddRadBtn.Name = "ddRadBtn"
        Me.ddRadBtn.Size = New System.Drawing.Size(101, 17)
        Me.ddRadBtn.TabIndex = 2
        Me.ddRadBtn.TabStop = True
        Me.ddRadBtn.Text = "Decimal Degree"
        Me.ddRadBtn.UseVisualStyleBackColor = True
        '
        'CreateAOIBtn
        '
        Me.CreateAOIBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CreateAOIBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CreateAOIBtn.Location = New System.Drawing.Point(271, 285)
        Me.CreateAOIBtn.Name = "CreateAOIBtn"
        Me.CreateAOIBtn.Size = New System.Drawing.Size(186, 21)
        Me.CreateAOIBtn.TabIndex = 3
        Me.CreateAOIBtn.Text = "Create AOI"
        Me.CreateAOIBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(456, 285)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(118, 21)
        Me.CancelBtn.TabIndex = 4
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'LabelDescCoordFormat
        '
        Me.LabelDescCoordFormat.AutoSize = True
        Me.LabelDescCoordFormat.Location = New System.Drawing.Point(3, 4)
        Me.LabelDescCoordFormat.Name = "LabelDescCoordFormat"
        Me.LabelDescCoordFormat.Size = New System.Drawing.Size(256, 13)
        Me.LabelDescCoordFormat.TabIndex = 11
        Me.LabelDescCoordFormat.Text = "Enter the coordinates in decimal degrees, e.g. -27.25"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LabelDescCoordPrecision)
        Me.Panel1.Controls.Add(Me.LabelDescCoordFormat)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(181, 224)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 42)
        Me.Panel1.TabIndex = 19
        '
        'LabelDescCoordPrecision
        '
        Me.LabelDescCoordPrecision.AutoSize = True
        Me.LabelDescCoordPrecision.Location = New System.Drawing.Point(3, 23)
        Me.LabelDescCoordPrecision.Name = "LabelDescCoordPrecision"
        Me.LabelDescCoordPrecision.Size = New System.Drawing.Size(89, 13)
        Me.LabelDescCoordPrecision.TabIndex = 12
        Me.LabelDescCoordPrecision.Text = "Precision: 2 digits"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Latitude"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Latitude"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 70
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Longitude"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Longitude"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 79
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "PointIndex"
        Me.DataGridViewTextBoxColumn3.HeaderText = "PointIndex"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 82
        '
        'AOIfromXY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(589, 316)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.CreateAOIBtn)
        Me.Controls.Add(Me.ddRadBtn)
        Me.Controls.Add(Me.dmsRadBtn)
        Me.Controls.Add(Me.TabControls)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(597, 350)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(597, 350)
        Me.Name = "AOIfromXY"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Create AOI from geographic coordinates"
        Me.TabControls.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PolygonDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControls As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dmsRadBtn As System.Windows.Forms.RadioButton
    Friend WithEvents ddRadBtn As System.Windows.Forms.RadioButton
    Friend WithEvents CreateAOIBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents RectTabDescLabel As System.Windows.Forms.Label
    Friend WithEvents RadiusLabel As System.Windows.Forms.Label
    Friend WithEvents PointTabDescLabel As System.Windows.Forms.Label
    Friend WithEvents PolygonDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PolygonTabDescLabel As System.Windows.Forms.Label
    Friend WithEvents LabelDescCoordFormat As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelDescCoordPrecision As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents RectBottomRightLatLngGeoCoordinate As LatLngGeoCoordinate
    Friend WithEvents RectTopLeftLatLngGeoCoordinate As LatLngGeoCoordinate
    Friend WithEvents PointLatLngGeoCoordinate As LatLngGeoCoordinate
    Friend WithEvents DblPointRadius As DBLTextBox
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LatitudeCol As DataGridGeoCoordiantesColumn
    Friend WithEvents LongitudeCol As DataGridGeoCoordiantesColumn
End Class
