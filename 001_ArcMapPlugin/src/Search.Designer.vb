<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Search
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Search))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SearchByIdBtn = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SearchTabControl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.m_GrpArchiveStation = New System.Windows.Forms.GroupBox()
        Me.m_StationCode = New System.Windows.Forms.TextBox()
        Me.LabelSpotCatIsNotUsed = New System.Windows.Forms.Label()
        Me.AcquisitionDateUC1 = New ArcMapPlugin.AcquisitionDateUC()
        Me.SensorUC1 = New ArcMapPlugin.SensorUC()
        Me.AngleOfIncidenceUC1 = New ArcMapPlugin.AngleOfIncidenceUC()
        Me.MaximumCloudCoverageUC1 = New ArcMapPlugin.MaximumCloudCoverageUC()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SearchByIdDescLabel = New System.Windows.Forms.Label()
        Me.SearchByIdListOfProductsIdsLabel = New System.Windows.Forms.Label()
        Me.SearchByIdListOfProductsIdsTextArea = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SampleParametersTextBox = New System.Windows.Forms.TextBox()
        Me.SampleExtraParametersLabel = New System.Windows.Forms.Label()
        Me.ADMBaseURLLabel = New System.Windows.Forms.Label()
        Me.ADMBaseURLTextBox = New System.Windows.Forms.TextBox()
        Me.ExtraParametersTextBox = New System.Windows.Forms.TextBox()
        Me.ExtraParametersLabel = New System.Windows.Forms.Label()
        Me.CountryCoverageTextBox = New System.Windows.Forms.TextBox()
        Me.CountryCoverageButton = New System.Windows.Forms.Button()
        Me.CountryCoverageFileLabel = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CcoOptionalParamsUC1 = New ArcMapPlugin.CCOOptionalParamsUC()
        Me.CcoMandatoryParamsUC1 = New ArcMapPlugin.CCOMandatoryParamsUC()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SelectOutDirLabel = New System.Windows.Forms.Label()
        Me.OutputDirTextBox = New System.Windows.Forms.TextBox()
        Me.OutputDirBtn = New System.Windows.Forms.Button()
        Me.OpenOutputForlderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenCountryCoverageFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.CountryCoverageLabel = New System.Windows.Forms.Label()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SearchTabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.m_GrpArchiveStation.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SearchByIdBtn, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(109, 656)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(405, 29)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'SearchByIdBtn
        '
        Me.SearchByIdBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SearchByIdBtn.Enabled = False
        Me.SearchByIdBtn.Location = New System.Drawing.Point(3, 3)
        Me.SearchByIdBtn.Name = "SearchByIdBtn"
        Me.SearchByIdBtn.Size = New System.Drawing.Size(179, 23)
        Me.SearchByIdBtn.TabIndex = 14
        Me.SearchByIdBtn.Text = "Search by IDs"
        Me.SearchByIdBtn.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(310, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annuler"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(188, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(91, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Save"
        '
        'SearchTabControl
        '
        Me.SearchTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchTabControl.Controls.Add(Me.TabPage1)
        Me.SearchTabControl.Controls.Add(Me.TabPage2)
        Me.SearchTabControl.Controls.Add(Me.TabPage3)
        Me.SearchTabControl.Controls.Add(Me.TabPage4)
        Me.SearchTabControl.Location = New System.Drawing.Point(8, 12)
        Me.SearchTabControl.MaximumSize = New System.Drawing.Size(510, 590)
        Me.SearchTabControl.MinimumSize = New System.Drawing.Size(510, 590)
        Me.SearchTabControl.Name = "SearchTabControl"
        Me.SearchTabControl.SelectedIndex = 0
        Me.SearchTabControl.Size = New System.Drawing.Size(510, 590)
        Me.SearchTabControl.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.m_GrpArchiveStation)
        Me.TabPage1.Controls.Add(Me.LabelSpotCatIsNotUsed)
        Me.TabPage1.Controls.Add(Me.AcquisitionDateUC1)
        Me.TabPage1.Controls.Add(Me.SensorUC1)
        Me.TabPage1.Controls.Add(Me.AngleOfIncidenceUC1)
        Me.TabPage1.Controls.Add(Me.MaximumCloudCoverageUC1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(502, 544)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Search by time and max cloud coverage"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'm_GrpArchiveStation
        '
        Me.m_GrpArchiveStation.Controls.Add(Me.m_StationCode)
        Me.m_GrpArchiveStation.Location = New System.Drawing.Point(262, 381)
        Me.m_GrpArchiveStation.Name = "m_GrpArchiveStation"
        Me.m_GrpArchiveStation.Size = New System.Drawing.Size(231, 47)
        Me.m_GrpArchiveStation.TabIndex = 28
        Me.m_GrpArchiveStation.TabStop = False
        Me.m_GrpArchiveStation.Text = "#Archive Station code"
        '
        'm_StationCode
        '
        Me.m_StationCode.Location = New System.Drawing.Point(29, 19)
        Me.m_StationCode.Name = "m_StationCode"
        Me.m_StationCode.Size = New System.Drawing.Size(100, 20)
        Me.m_StationCode.TabIndex = 0
        '
        'LabelSpotCatIsNotUsed
        '
        Me.LabelSpotCatIsNotUsed.AutoSize = True
        Me.LabelSpotCatIsNotUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSpotCatIsNotUsed.Location = New System.Drawing.Point(237, 23)
        Me.LabelSpotCatIsNotUsed.Name = "LabelSpotCatIsNotUsed"
        Me.LabelSpotCatIsNotUsed.Size = New System.Drawing.Size(154, 13)
        Me.LabelSpotCatIsNotUsed.TabIndex = 27
        Me.LabelSpotCatIsNotUsed.Text = "The SPOT Catalog is not used."
        '
        'AcquisitionDateUC1
        '
        Me.AcquisitionDateUC1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcquisitionDateUC1.EndDate = New Date(2011, 12, 5, 23, 59, 59, 0)
        Me.AcquisitionDateUC1.Location = New System.Drawing.Point(6, 171)
        Me.AcquisitionDateUC1.Name = "AcquisitionDateUC1"
        Me.AcquisitionDateUC1.Size = New System.Drawing.Size(490, 206)
        Me.AcquisitionDateUC1.StartDate = New Date(2011, 12, 5, 0, 0, 0, 0)
        Me.AcquisitionDateUC1.TabIndex = 26
        '
        'SensorUC1
        '
        Me.SensorUC1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SensorUC1.Color = ""
        Me.SensorUC1.Location = New System.Drawing.Point(3, 6)
        Me.SensorUC1.Name = "SensorUC1"
        Me.SensorUC1.ResolutionMax = 20.0R
        Me.SensorUC1.ResolutionMin = 0.5R
        Me.SensorUC1.Size = New System.Drawing.Size(493, 159)
        Me.SensorUC1.TabIndex = 25
        '
        'AngleOfIncidenceUC1
        '
        Me.AngleOfIncidenceUC1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AngleOfIncidenceUC1.Location = New System.Drawing.Point(6, 442)
        Me.AngleOfIncidenceUC1.Name = "AngleOfIncidenceUC1"
        Me.AngleOfIncidenceUC1.Size = New System.Drawing.Size(490, 85)
        Me.AngleOfIncidenceUC1.TabIndex = 24
        '
        'MaximumCloudCoverageUC1
        '
        Me.MaximumCloudCoverageUC1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaximumCloudCoverageUC1.CloudCoverageValue = 0.0R
        Me.MaximumCloudCoverageUC1.Location = New System.Drawing.Point(6, 377)
        Me.MaximumCloudCoverageUC1.Name = "MaximumCloudCoverageUC1"
        Me.MaximumCloudCoverageUC1.Size = New System.Drawing.Size(242, 59)
        Me.MaximumCloudCoverageUC1.TabIndex = 23
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SearchByIdDescLabel)
        Me.TabPage2.Controls.Add(Me.SearchByIdListOfProductsIdsLabel)
        Me.TabPage2.Controls.Add(Me.SearchByIdListOfProductsIdsTextArea)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(502, 544)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Search by ID"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SearchByIdDescLabel
        '
        Me.SearchByIdDescLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchByIdDescLabel.Location = New System.Drawing.Point(6, 337)
        Me.SearchByIdDescLabel.Name = "SearchByIdDescLabel"
        Me.SearchByIdDescLabel.Size = New System.Drawing.Size(490, 204)
        Me.SearchByIdDescLabel.TabIndex = 19
        Me.SearchByIdDescLabel.Text = resources.GetString("SearchByIdDescLabel.Text")
        '
        'SearchByIdListOfProductsIdsLabel
        '
        Me.SearchByIdListOfProductsIdsLabel.AutoSize = True
        Me.SearchByIdListOfProductsIdsLabel.Location = New System.Drawing.Point(154, 3)
        Me.SearchByIdListOfProductsIdsLabel.Name = "SearchByIdListOfProductsIdsLabel"
        Me.SearchByIdListOfProductsIdsLabel.Size = New System.Drawing.Size(126, 13)
        Me.SearchByIdListOfProductsIdsLabel.TabIndex = 17
        Me.SearchByIdListOfProductsIdsLabel.Text = "Enter a list of product IDs"
        '
        'SearchByIdListOfProductsIdsTextArea
        '
        Me.SearchByIdListOfProductsIdsTextArea.Location = New System.Drawing.Point(6, 24)
        Me.SearchByIdListOfProductsIdsTextArea.Multiline = True
        Me.SearchByIdListOfProductsIdsTextArea.Name = "SearchByIdListOfProductsIdsTextArea"
        Me.SearchByIdListOfProductsIdsTextArea.Size = New System.Drawing.Size(490, 310)
        Me.SearchByIdListOfProductsIdsTextArea.TabIndex = 16
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SampleParametersTextBox)
        Me.TabPage3.Controls.Add(Me.SampleExtraParametersLabel)
        Me.TabPage3.Controls.Add(Me.ADMBaseURLLabel)
        Me.TabPage3.Controls.Add(Me.ADMBaseURLTextBox)
        Me.TabPage3.Controls.Add(Me.ExtraParametersTextBox)
        Me.TabPage3.Controls.Add(Me.ExtraParametersLabel)
        Me.TabPage3.Controls.Add(Me.CountryCoverageTextBox)
        Me.TabPage3.Controls.Add(Me.CountryCoverageButton)
        Me.TabPage3.Controls.Add(Me.CountryCoverageFileLabel)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(502, 544)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Country coverage"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SampleParametersTextBox
        '
        Me.SampleParametersTextBox.Location = New System.Drawing.Point(10, 317)
        Me.SampleParametersTextBox.Multiline = True
        Me.SampleParametersTextBox.Name = "SampleParametersTextBox"
        Me.SampleParametersTextBox.ReadOnly = True
        Me.SampleParametersTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SampleParametersTextBox.Size = New System.Drawing.Size(431, 110)
        Me.SampleParametersTextBox.TabIndex = 21
        Me.SampleParametersTextBox.Text = "&featureType=mosaic       : SpotMaps" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&unknownfeatureType=1 : SPOT, Pléiades, ..."
        '
        'SampleExtraParametersLabel
        '
        Me.SampleExtraParametersLabel.AutoSize = True
        Me.SampleExtraParametersLabel.Location = New System.Drawing.Point(8, 300)
        Me.SampleExtraParametersLabel.Name = "SampleExtraParametersLabel"
        Me.SampleExtraParametersLabel.Size = New System.Drawing.Size(156, 13)
        Me.SampleExtraParametersLabel.TabIndex = 22
        Me.SampleExtraParametersLabel.Text = "#Catalog URL extra parameters"
        '
        'ADMBaseURLLabel
        '
        Me.ADMBaseURLLabel.AutoSize = True
        Me.ADMBaseURLLabel.Location = New System.Drawing.Point(6, 42)
        Me.ADMBaseURLLabel.Name = "ADMBaseURLLabel"
        Me.ADMBaseURLLabel.Size = New System.Drawing.Size(101, 13)
        Me.ADMBaseURLLabel.TabIndex = 20
        Me.ADMBaseURLLabel.Text = "#Catalog base URL"
        '
        'ADMBaseURLTextBox
        '
        Me.ADMBaseURLTextBox.Location = New System.Drawing.Point(8, 59)
        Me.ADMBaseURLTextBox.Multiline = True
        Me.ADMBaseURLTextBox.Name = "ADMBaseURLTextBox"
        Me.ADMBaseURLTextBox.ReadOnly = True
        Me.ADMBaseURLTextBox.Size = New System.Drawing.Size(430, 79)
        Me.ADMBaseURLTextBox.TabIndex = 19
        '
        'ExtraParametersTextBox
        '
        Me.ExtraParametersTextBox.Location = New System.Drawing.Point(9, 173)
        Me.ExtraParametersTextBox.Multiline = True
        Me.ExtraParametersTextBox.Name = "ExtraParametersTextBox"
        Me.ExtraParametersTextBox.Size = New System.Drawing.Size(431, 110)
        Me.ExtraParametersTextBox.TabIndex = 17
        '
        'ExtraParametersLabel
        '
        Me.ExtraParametersLabel.AutoSize = True
        Me.ExtraParametersLabel.Location = New System.Drawing.Point(7, 156)
        Me.ExtraParametersLabel.Name = "ExtraParametersLabel"
        Me.ExtraParametersLabel.Size = New System.Drawing.Size(156, 13)
        Me.ExtraParametersLabel.TabIndex = 18
        Me.ExtraParametersLabel.Text = "#Catalog URL extra parameters"
        '
        'CountryCoverageTextBox
        '
        Me.CountryCoverageTextBox.Location = New System.Drawing.Point(8, 465)
        Me.CountryCoverageTextBox.Name = "CountryCoverageTextBox"
        Me.CountryCoverageTextBox.Size = New System.Drawing.Size(431, 20)
        Me.CountryCoverageTextBox.TabIndex = 14
        '
        'CountryCoverageButton
        '
        Me.CountryCoverageButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountryCoverageButton.Location = New System.Drawing.Point(445, 465)
        Me.CountryCoverageButton.Name = "CountryCoverageButton"
        Me.CountryCoverageButton.Size = New System.Drawing.Size(40, 20)
        Me.CountryCoverageButton.TabIndex = 15
        Me.CountryCoverageButton.Text = "..."
        Me.CountryCoverageButton.UseVisualStyleBackColor = True
        '
        'CountryCoverageFileLabel
        '
        Me.CountryCoverageFileLabel.AutoSize = True
        Me.CountryCoverageFileLabel.Location = New System.Drawing.Point(8, 449)
        Me.CountryCoverageFileLabel.Name = "CountryCoverageFileLabel"
        Me.CountryCoverageFileLabel.Size = New System.Drawing.Size(157, 13)
        Me.CountryCoverageFileLabel.TabIndex = 16
        Me.CountryCoverageFileLabel.Text = "Select the country coverage file"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CcoOptionalParamsUC1)
        Me.TabPage4.Controls.Add(Me.CcoMandatoryParamsUC1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(502, 564)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "CCO"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CcoOptionalParamsUC1
        '
        Me.CcoOptionalParamsUC1.ForbiddenDatastripList = ""
        Me.CcoOptionalParamsUC1.Location = New System.Drawing.Point(3, 159)
        Me.CcoOptionalParamsUC1.MandatoryDatastripList = ""
        Me.CcoOptionalParamsUC1.MinimumCoverageRate = 0
        Me.CcoOptionalParamsUC1.Name = "CcoOptionalParamsUC1"
        Me.CcoOptionalParamsUC1.PreferedArchivingCenterList = ""
        Me.CcoOptionalParamsUC1.SeasonRangeBeginDate = ""
        Me.CcoOptionalParamsUC1.SeasonRangeEndDate = ""
        Me.CcoOptionalParamsUC1.Size = New System.Drawing.Size(502, 414)
        Me.CcoOptionalParamsUC1.StereoscopicRatioMaximumTreshold = 0.0!
        Me.CcoOptionalParamsUC1.TabIndex = 1
        Me.CcoOptionalParamsUC1.UseMinimumCoverageRate = False
        Me.CcoOptionalParamsUC1.UseSeasonRange = False
        Me.CcoOptionalParamsUC1.UseStereoscopicRatioMaximumTreshold = False
        '
        'CcoMandatoryParamsUC1
        '
        Me.CcoMandatoryParamsUC1.CandidateDatastripListInResponse = False
        Me.CcoMandatoryParamsUC1.ContextName = ""
        Me.CcoMandatoryParamsUC1.ContextVersion = ""
        Me.CcoMandatoryParamsUC1.CoordinatesOrder = Nothing
        Me.CcoMandatoryParamsUC1.Location = New System.Drawing.Point(0, 3)
        Me.CcoMandatoryParamsUC1.MissionSatellite = Nothing
        Me.CcoMandatoryParamsUC1.Name = "CcoMandatoryParamsUC1"
        Me.CcoMandatoryParamsUC1.ProcessingMode = Nothing
        Me.CcoMandatoryParamsUC1.Size = New System.Drawing.Size(502, 150)
        Me.CcoMandatoryParamsUC1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "unchecked.bmp")
        Me.ImageList1.Images.SetKeyName(1, "checked.bmp")
        '
        'SelectOutDirLabel
        '
        Me.SelectOutDirLabel.AutoSize = True
        Me.SelectOutDirLabel.Location = New System.Drawing.Point(9, 610)
        Me.SelectOutDirLabel.Name = "SelectOutDirLabel"
        Me.SelectOutDirLabel.Size = New System.Drawing.Size(131, 13)
        Me.SelectOutDirLabel.TabIndex = 13
        Me.SelectOutDirLabel.Text = "Select the output directory"
        '
        'OutputDirTextBox
        '
        Me.OutputDirTextBox.Location = New System.Drawing.Point(8, 626)
        Me.OutputDirTextBox.Name = "OutputDirTextBox"
        Me.OutputDirTextBox.Size = New System.Drawing.Size(457, 20)
        Me.OutputDirTextBox.TabIndex = 11
        '
        'OutputDirBtn
        '
        Me.OutputDirBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OutputDirBtn.Location = New System.Drawing.Point(471, 626)
        Me.OutputDirBtn.Name = "OutputDirBtn"
        Me.OutputDirBtn.Size = New System.Drawing.Size(40, 20)
        Me.OutputDirBtn.TabIndex = 12
        Me.OutputDirBtn.Text = "..."
        Me.OutputDirBtn.UseVisualStyleBackColor = True
        '
        'OpenOutputForlderDialog
        '
        Me.OpenOutputForlderDialog.Description = "Select the output folder"
        '
        'CountryCoverageLabel
        '
        Me.CountryCoverageLabel.AutoSize = True
        Me.CountryCoverageLabel.Location = New System.Drawing.Point(1, 254)
        Me.CountryCoverageLabel.Name = "CountryCoverageLabel"
        Me.CountryCoverageLabel.Size = New System.Drawing.Size(131, 13)
        Me.CountryCoverageLabel.TabIndex = 16
        Me.CountryCoverageLabel.Text = "Select the output directory"
        '
        'TextBox
        '
        Me.TextBox.Location = New System.Drawing.Point(6, 270)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(451, 20)
        Me.TextBox.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 302)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "#Catalog URL extra parameters"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 318)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(431, 20)
        Me.TextBox1.TabIndex = 17
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(8, 59)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(430, 193)
        Me.TextBox2.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "#Catalog base URL"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(10, 317)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(431, 110)
        Me.TextBox3.TabIndex = 21
        Me.TextBox3.Text = "&featureType=mosaic       : SpotMaps" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&unknownfeatureType=1 : SPOT, Pléiades, ..."
        '
        'Search
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 697)
        Me.Controls.Add(Me.OutputDirTextBox)
        Me.Controls.Add(Me.OutputDirBtn)
        Me.Controls.Add(Me.SearchTabControl)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.SelectOutDirLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(489, 731)
        Me.Name = "Search"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Search"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SearchTabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.m_GrpArchiveStation.ResumeLayout(False)
        Me.m_GrpArchiveStation.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents SearchTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SearchByIdListOfProductsIdsLabel As System.Windows.Forms.Label
    Friend WithEvents SearchByIdListOfProductsIdsTextArea As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SelectOutDirLabel As System.Windows.Forms.Label
    Friend WithEvents OutputDirTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutputDirBtn As System.Windows.Forms.Button
    Friend WithEvents OpenOutputForlderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents AngleOfIncidenceUC1 As ArcMapPlugin.AngleOfIncidenceUC
    Friend WithEvents MaximumCloudCoverageUC1 As ArcMapPlugin.MaximumCloudCoverageUC
    Friend WithEvents SearchByIdDescLabel As System.Windows.Forms.Label
    Friend WithEvents SensorUC1 As ArcMapPlugin.SensorUC
    Friend WithEvents AcquisitionDateUC1 As ArcMapPlugin.AcquisitionDateUC
    Friend WithEvents SearchByIdBtn As System.Windows.Forms.Button
    Friend WithEvents LabelSpotCatIsNotUsed As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents OpenCountryCoverageFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CountryCoverageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CountryCoverageButton As System.Windows.Forms.Button
    Friend WithEvents CountryCoverageFileLabel As System.Windows.Forms.Label
    Friend WithEvents CountryCoverageLabel As System.Windows.Forms.Label
    Friend WithEvents TextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExtraParametersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExtraParametersLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ADMBaseURLLabel As System.Windows.Forms.Label
    Friend WithEvents ADMBaseURLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SampleParametersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SampleExtraParametersLabel As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents m_GrpArchiveStation As System.Windows.Forms.GroupBox
    Friend WithEvents m_StationCode As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CcoMandatoryParamsUC1 As ArcMapPlugin.CCOMandatoryParamsUC
    Friend WithEvents CcoOptionalParamsUC1 As ArcMapPlugin.CCOOptionalParamsUC
End Class
