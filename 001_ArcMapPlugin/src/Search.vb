' Builds a search dialog whose controls Init fills from the BSettings singleton, removing the
' optional Country and CCO tab pages according to settings and recording the remaining pages'
' indices in the tabs table. ReLoadLanguage, CheckSelectedIndex and the isAResearchBy functions
' all read that table, so Init has to run before them. Callers ask which tab is selected and run
' checkErrors, which returns Nothing when the inputs pass or a localized message otherwise. They
' then pull identifiers from the multi-line text area with the getSearch functions, which sort
' lines by length alone. Cancel puts the criteria controls back to the search manager's current
' criteria.
Imports System.IO
Public Class Search
    Inherits AbstractLanguageForm

    Private settings As IBSettings
    ''' <summary>
    ''' Maps a tab key ("Criterias", "Ids", "Country", "CCO") to that page's index after optional
    ''' pages are removed; a key is absent when its page was removed, so lookups on it return
    ''' Nothing.
    ''' </summary>
    Private tabs As Hashtable

    Public Overrides Sub Init()

        ' initialisation le l'interface graphique
        SensorUC1.Color = BSettings.GetInstance().Sensor.SensorType
        SensorUC1.ResolutionMin = BSettings.GetInstance().Sensor.FromCursorResolution
        SensorUC1.ResolutionMax = BSettings.GetInstance().Sensor.ToCursorResolution

        AcquisitionDateUC1.ResetPeriod()
        MaximumCloudCoverageUC1.CloudCoverageValue = BSettings.GetInstance().AoiContraints.MaxCloudCoverage
        OutputDirTextBox.Text = BSettings.GetInstance().StorageDirectory
        ' The stored catalog values are URL-decoded here so the text boxes show readable text.
        ExtraParametersTextBox.Text = System.Web.HttpUtility.UrlDecode(BSettings.GetInstance().ADMCatalogExtraParam)
        ADMBaseURLTextBox.Text = System.Web.HttpUtility.UrlDecode(BSettings.GetInstance().ADMCatalogBaseUrl)

        ' The notice is shown only when UseDali is off; Search_VisibleChanged and
        ' Cancel_Button_Click re-evaluate it the same way.
        LabelSpotCatIsNotUsed.Visible = (BSettings.GetInstance().UseDali = False)

        'Display Archiving station code
        If BSettings.GetInstance().UseArchiveStation Then
            m_GrpArchiveStation.Visible = True
        Else
            m_GrpArchiveStation.Visible = False
        End If

        m_StationCode.Text = BSettings.GetInstance().ArchiveStationCode

        With CcoMandatoryParamsUC1
        .MissionSatellite = BSettings.GetInstance().CCOParameters.MissionSatellite
        .MinimumCoveredArea = BSettings.GetInstance().CCOParameters.MinimumCoveredArea
        .ProcessingMode = BSettings.GetInstance().CCOParameters.ProcessingMode
        .MarginWidth = BSettings.GetInstance().CCOParameters.MarginWidth
        .MarginLength = BSettings.GetInstance().CCOParameters.MarginLength
        .CoordinatesOrder = BSettings.GetInstance().CCOParameters.CoordinatesOrder
        .ContextName = BSettings.GetInstance().CCOParameters.ContextName
        .ContextVersion = BSettings.GetInstance().CCOParameters.ContextVersion
        .CandidateDatastripListInResponse = BSettings.GetInstance().CCOParameters.CandidateDatastripListInResponse
        .DilatationLevel = BSettings.GetInstance().CCOParameters.DilatationLevel
        End With

        With CcoOptionalParamsUC1
        .UseMinimumCoverageRate = BSettings.GetInstance().CCOParameters.UseMinimumCoverageRate
        .MinimumCoverageRate = BSettings.GetInstance().CCOParameters.MinimumCoverageRate
        .UseSeasonRange = BSettings.GetInstance().CCOParameters.UseSeasonRange
        .SeasonRangeBeginDate = BSettings.GetInstance().CCOParameters.SeasonRangeBeginDate
        .SeasonRangeEndDate = BSettings.GetInstance().CCOParameters.SeasonRangeEndDate
        .UseStereoscopicRatioMaximumTreshold = BSettings.GetInstance().CCOParameters.UseStereoscopicRatioMaximumTreshold
        .StereoscopicRatioMaximumTreshold = BSettings.GetInstance().CCOParameters.StereoscopicRatioMaximumTreshold
        .MandatoryDatastripList = BSettings.GetInstance().CCOParameters.MandatoryDatastripList
        .PreferedArchivingCenterList = BSettings.GetInstance().CCOParameters.PreferedArchivingCenterList
        .ForbiddenDatastripList = BSettings.GetInstance().CCOParameters.ForbiddenDatastripList
        .UseBulkOrders = BSettings.GetInstance().CCOParameters.UseBulkOrders
        .UseQuickLookCrop = BSettings.GetInstance().CCOParameters.UseQuicklookCrop
        End With

        'Tabs management
        tabs = New Hashtable
        ' nbTabs is both the index given to the next kept page and the position of the next
        ' optional page in the designer's order, Criterias, Ids, Country, CCO.
        Dim nbTabs As Integer = 0

        tabs.Add("Criterias", nbTabs)
        nbTabs += 1

        tabs.Add("Ids", nbTabs)
        nbTabs += 1

        If BSettings.GetInstance().UseCountryCoverage Then
            tabs.Add("Country", nbTabs)
            nbTabs += 1
        Else
            ' Removing a page shifts the later pages down by one, so the CCO page then sits at the
            ' same nbTabs index. For example, with Country off, page 2 is removed, CCO moves to 2,
            ' and the CCO test below removes or registers index 2.
            SearchTabControl.TabPages.Remove(SearchTabControl.TabPages(nbTabs))
        End If

        If BSettings.GetInstance().UseCCO Then
            tabs.Add("CCO", nbTabs)
            nbTabs += 1
        Else
            SearchTabControl.TabPages.Remove(SearchTabControl.TabPages(nbTabs))
        End If

    End Sub

    Public ReadOnly Property ArchiveStationCode As String
        Get
            Return m_StationCode.Text
        End Get
    End Property

    Public Overrides Sub ReLoadLanguage()

        Cancel_Button.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlCancelButtonText")
        OK_Button.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlOKButtonText")
        SearchByIdBtn.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlSearchByIdBtnText")

        Me.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlFormTitle")

        SearchTabControl.TabPages(0).Text = BLanguageManager.GetInstance().GetValue("SearchTabControlTitleByCriterias")
        SearchTabControl.TabPages(1).Text = BLanguageManager.GetInstance().GetValue("SearchTabControlTitleByIds")
        If Not BSettings.GetInstance().UseCountryCoverage Then
        Else
            ' The lookup relies on Init having built tabs; the Country page's index is 2 when it
            ' is kept.
            SearchTabControl.TabPages(tabs("Country")).Text = BLanguageManager.GetInstance().GetValue("SearchTabControlTitleByCountryCoverage")
        End If
        ' Called here so the shared action button gets its text for the tab selected at the time
        ' the language is reloaded.
        CheckSelectedIndex()

        SearchByIdListOfProductsIdsLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlSearchByIdListOfProductsIdsLabel")
        SearchByIdDescLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlSearchByIdDescLabel")

        SelectOutDirLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlSelectOutDirLabel")

        MaximumCloudCoverageUC1.ReLoadLanguage()
        AngleOfIncidenceUC1.ReLoadLanguage()
        AcquisitionDateUC1.ReLoadLanguage()
        SensorUC1.ReLoadLanguage()
        CcoMandatoryParamsUC1.ReLoadLanguage()
        CcoOptionalParamsUC1.ReLoadLanguage()

        LabelSpotCatIsNotUsed.Text = BLanguageManager.GetInstance().GetValue("SearchLabelSpotCatIsNotUsed")

        AngleOfIncidenceUC1.SelectedAngleOfIncidence = BSettings.GetInstance().IncidenceAngle

        ' The second incidence text box is enabled only when the combo's index 3 entry is selected
        ' after the angle is reapplied from settings.
        If AngleOfIncidenceUC1.AngleOfIncidenceComboBox.SelectedIndex = 3 Then
            AngleOfIncidenceUC1.AngleOfIncidenceToTextBox.Enabled = True
        Else
            AngleOfIncidenceUC1.AngleOfIncidenceToTextBox.Enabled = False
        End If

        ADMBaseURLLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabCountry.BaseURL")
        ExtraParametersLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabCountry.URLExtraParameters")
        SampleExtraParametersLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabCountry.URLSampleParameters.Label")
        SampleParametersTextBox.Text = BLanguageManager.GetInstance().GetValue("SearchTabCountry.URLSampleParameters")
        CountryCoverageFileLabel.Text = BLanguageManager.GetInstance().GetValue("SearchTabCountry.SelectFile")
        m_GrpArchiveStation.Text = BLanguageManager.GetInstance().GetValue("SearchTabArchivingStation")

    End Sub

    Private Sub OutputDirBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputDirBtn.Click
        Dim currentOutputDir As String
        currentOutputDir = OutputDirTextBox.Text
        ' If the dialog is cancelled, or returns the same path, the text box keeps its value.
        If OpenOutputForlderDialog.ShowDialog() = DialogResult.OK Then
            ' si répertoire réellement changé : mettre à jour le champ
            If Not currentOutputDir = OpenOutputForlderDialog.SelectedPath Then
                OutputDirTextBox.Text = OpenOutputForlderDialog.SelectedPath
            End If
        End If
    End Sub

    Public Function isAResearchById() As Boolean
        ' And evaluates both sides, so the result is True only when the key exists and its stored
        ' index equals the selected tab.
        Return tabs("Ids") IsNot Nothing And tabs("Ids") = SearchTabControl.SelectedIndex
    End Function

    Public Function isAResearchByCountryCoverage() As Boolean
        Return tabs("Country") IsNot Nothing And tabs("Country") = SearchTabControl.SelectedIndex
    End Function

    Public Function CountryCoverageFile() As String
        Return CountryCoverageTextBox.Text
    End Function

    Public Function isAResearchByCCOCoverage() As Boolean
        Return tabs("CCO") IsNot Nothing And tabs("CCO") = SearchTabControl.SelectedIndex
    End Function

    ''' <summary>
    ''' Each line of the text area is read separately; a line is kept when it is 21 or 22 characters
    ''' long. A 22-character line goes here, while 50- or 54-character lines go to the PHR or Spo67
    ''' lists.
    ''' </summary>
    Public Function getSearchDaliIds() As List(Of String)
        Dim listOfDaliIds As List(Of String) = New List(Of String)
        Dim strReader As StringReader = New StringReader(SearchByIdListOfProductsIdsTextArea.Text)
        While strReader.Peek <> -1
            Dim line As String = strReader.ReadLine()
            If isADaliID(line) Then
                listOfDaliIds.Add(line)
            End If
        End While
        Return listOfDaliIds
    End Function


    ''' <summary>
    ''' Keeps only lines exactly 50 characters long, read the same way as getSearchDaliIds.
    ''' </summary>
    Public Function getSearchPhrIds() As List(Of String)
        Dim listOfPhrIds As List(Of String) = New List(Of String)
        Dim strReader As StringReader = New StringReader(SearchByIdListOfProductsIdsTextArea.Text)
        While strReader.Peek <> -1
            Dim line As String = strReader.ReadLine()
            If isAPhrID(line) Then
                listOfPhrIds.Add(line)
            End If
        End While
        Return listOfPhrIds
    End Function

    ''' <summary>
    ''' Keeps only lines exactly 54 characters long; lines of other lengths are ignored here and
    ''' reported by checkErrors.
    ''' </summary>
    Public Function getSearchSpo67Ids() As List(Of String)
        Dim listOfSpo67Ids As List(Of String) = New List(Of String)
        Dim strReader As StringReader = New StringReader(SearchByIdListOfProductsIdsTextArea.Text)
        While strReader.Peek <> -1
            Dim line As String = strReader.ReadLine()
            If isASpo67ID(line) Then
                listOfSpo67Ids.Add(line)
            End If
        End While
        Return listOfSpo67Ids
    End Function

    ''' <summary>
    ''' Returns Nothing when all checks pass, otherwise one localized message with the offending
    ''' value appended. The output directory is checked first, and when it fails no further checks
    ''' run.
    ''' </summary>
    Public Function checkErrors() As String
        Dim _errorsMsg As String = Nothing

        If Not IO.Directory.Exists(OutputDirTextBox.Text) Then
            _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.OutputDirDoesNotExist") + OutputDirTextBox.Text
        End If

        If _errorsMsg Is Nothing Then


            'Tests sur la recherche par id
            If isAResearchById() Then
                Dim listOfIdsNotValid As List(Of String) = New List(Of String)
                Dim strReader As StringReader = New StringReader(SearchByIdListOfProductsIdsTextArea.Text)
                ' Any line that matches none of the three length rules is collected, including
                ' blank lines between identifiers, which have length 0. A trailing newline adds no
                ' extra line because Peek returns -1 after it.
                While strReader.Peek <> -1
                    Dim line As String = strReader.ReadLine()
                    If Not (isADaliID(line) Or isAPhrID(line) Or isASpo67ID(line)) Then
                        listOfIdsNotValid.Add(line)
                    End If
                End While
                If listOfIdsNotValid.Count > 0 Then
                    ' All invalid lines are reported together, joined with semicolons.
                    _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.SearchByIdsNotValid") + String.Join(";", listOfIdsNotValid.ToArray)
                End If
                'Tests sur la recherche par pays
            ElseIf isAResearchByCountryCoverage() Then
                If Not IO.File.Exists(CountryCoverageTextBox.Text) Then
                    _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.CountryFileDoesNotExist") + CountryCoverageTextBox.Text
                End If
            Else


                ' An empty station code is accepted; otherwise it must be exactly 3 characters, so
                ' "AB" or "ABCD" fail while "" and "ABC" pass.
                If BSettings.GetInstance().UseArchiveStation And Len(ArchiveStationCode) > 0 And Len(ArchiveStationCode) <> 3 Then
                    _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.SearchTabArchivingStation.control")
                End If

                ' Tests sur la recherche par critères
                If Me.AcquisitionDateUC1.StartDate.CompareTo(Me.AcquisitionDateUC1.EndDate) >= 1 Then
                    _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.SearchByCriteriasInvalidPeriod")
                ElseIf AcquisitionDateUC1.StartDate.CompareTo(Now) >= 1 Then
                    _errorsMsg = BLanguageManager.GetInstance().GetValue("ErrMsg.SearchByCriterias.StartDateAfterNow")
                End If
            End If
        End If

        Return _errorsMsg
    End Function

    Private Function isADaliID(ByVal str As String) As Boolean
        ' Identifiers are recognised by length alone, with no check of their content.
        If str Is Nothing OrElse (str.Length <> 21 AndAlso str.Length <> 22) Then
            Return False
        End If
        Return True
    End Function

    Private Function isAPhrID(ByVal str As String) As Boolean
        If str Is Nothing OrElse str.Length <> 50 Then
            Return False
        End If
        Return True
    End Function

    Private Function isASpo67ID(ByVal str As String) As Boolean
        If str Is Nothing OrElse str.Length <> 54 Then
            Return False
        End If
        Return True
    End Function

    Public Sub focusOnSearchByIdsPanel()
        ' Index 1 is the Ids page, which Init always keeps at that position.
        SearchTabControl.SelectedIndex = 1
    End Sub

    Private Sub SearchTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTabControl.SelectedIndexChanged
        CheckSelectedIndex()
    End Sub

    Private Sub CheckSelectedIndex()
        ' OK is enabled only on the criteria page at index 0, and the second button on every other
        ' page; that button is reused with a different caption for Ids, Country and CCO.
        Dim searchByCriteria As Boolean = SearchTabControl.SelectedIndex = 0
        OK_Button.Enabled = searchByCriteria
        SearchByIdBtn.Enabled = SearchTabControl.SelectedIndex > 0
        If tabs("Ids") IsNot Nothing And SearchTabControl.SelectedIndex = tabs("Ids") Then
            SearchByIdBtn.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlSearchByIdBtnText")
        ElseIf tabs("Country") IsNot Nothing And SearchTabControl.SelectedIndex = tabs("Country") Then
            SearchByIdBtn.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlTitleByCountryCoverage")
        ElseIf tabs("CCO") IsNot Nothing And SearchTabControl.SelectedIndex = tabs("CCO") Then
            ' On the CCO page the button is further enabled only while an area of interest is set
            ' in BActiveAOIManager.
            SearchByIdBtn.Enabled = BActiveAOIManager.GetInstance().AOIisSet
            SearchByIdBtn.Text = BLanguageManager.GetInstance().GetValue("SearchTabControlTitleByDatastripCoverage")
        End If
    End Sub

    Private Sub Search_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        LabelSpotCatIsNotUsed.Visible = (BSettings.GetInstance().UseDali = False)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The criteria controls are restored from the search manager's current criteria rather
        ' than from settings as in Init, while the output directory comes back from settings.
        SensorUC1.Color = BSearchManager.GetInstance().Criterias.SensorFamily
        SensorUC1.ResolutionMin = BSearchManager.GetInstance().Criterias.MinResolution
        SensorUC1.ResolutionMax = BSearchManager.GetInstance().Criterias.MaxResolution
        AcquisitionDateUC1.StartDate = BSearchManager.GetInstance().Criterias.StartDate
        AcquisitionDateUC1.EndDate = BSearchManager.GetInstance().Criterias.EndDate
        MaximumCloudCoverageUC1.CloudCoverageValue = BSearchManager.GetInstance().Criterias.MaxCloudCoverage
        OutputDirTextBox.Text = BSettings.GetInstance().StorageDirectory
        LabelSpotCatIsNotUsed.Visible = (BSettings.GetInstance().UseDali = False)
        ' ReLoadLanguage also reapplies the incidence angle from settings and refreshes the button
        ' captions for the selected tab.
        ReLoadLanguage()
    End Sub

    Private Sub CountryCoverageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountryCoverageButton.Click
        Dim currentCountryCoverageFile As String

        currentCountryCoverageFile = CountryCoverageTextBox.Text
        ' The filter offers text files first and all files as the fallback; it is set again on
        ' every click.
        OpenCountryCoverageFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

        If OpenCountryCoverageFileDialog.ShowDialog() = DialogResult.OK Then
            ' si fichier réellement changé : mettre à jour le champ
            If Not currentCountryCoverageFile = OpenCountryCoverageFileDialog.FileName Then
                CountryCoverageTextBox.Text = OpenCountryCoverageFileDialog.FileName
            End If
        End If
    End Sub

End Class
