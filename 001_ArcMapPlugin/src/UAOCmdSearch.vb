' Adds an ArcMap command that opens a modal search form and copies the user's choices into the
' shared BSearchManager criteria and BSettings singletons. It then starts the search kinds whose
' flags are set: by IDs, by country coverage or by CCO. OnClick sets the ID button state, and
' showSearchDialog keeps reopening the form until it validates or is cancelled. It then fills the
' criteria, saves the settings and dispatches to the Execute methods. The ID and country searches
' write into a timestamped file geodatabase under the storage directory. ManageDaliResults and
' ManageCountryResults turn each non-empty feature class into a map layer under one group layer,
' which is created for the first result. OnCreate must have stored the application hook before any
' search runs, because the status bar and map document come from it.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI


''' <summary>
''' The GUID is the COM class identity under which ArcMap registers and finds the command, so
''' changing it makes ArcMap see a different command.
''' </summary>
<Guid("065DC1FD-83CC-4608-8824-5C706E6831A5")> _
Public Class UAOCmdSearch
    Implements ESRI.ArcGIS.SystemUI.ICommand

    ''' <summary>
    ''' Stays Nothing until OnCreate runs; the Execute and Manage methods dereference it for the
    ''' status bar and the document.
    ''' </summary>
    <CLSCompliant(False)> _
    Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' ToggleCheck swaps m_hBitmap between this bitmap and m_UnCheckBitmap.
    ''' </summary>
    Protected m_CheckBitmap As Bitmap
    Protected m_UnCheckBitmap As Bitmap
    Protected m_Caption As String
    Protected m_Category As String
    Protected m_Name As String
    Protected m_Tooltip As String
    Protected m_Message As String
    ''' <summary>
    ''' This is the image the Bitmap property hands to ArcMap; the constructor points it at the same
    ''' object as m_bitmap.
    ''' </summary>
    Protected m_hBitmap As Bitmap
    Protected m_bitmap As Bitmap
    Protected m_Checked As Boolean
    ''' <summary>
    ''' Enabled ANDs this flag with the extension state, so clearing it greys the command even while
    ''' the extension is on.
    ''' </summary>
    Protected m_Enabled As Boolean
    Protected m_HelpCtxId As Integer
    Protected m_HelpFile As String
    Protected m_NumCommands As Integer

    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' One form instance is created with the command and reused by every click, so values typed
    ''' into it are still there when it is reopened.
    ''' </summary>
    Private l_FrmSearch As Search = New Search

    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Runs during COM registration of the assembly; MxCommands.Register lists the class under
        ' the ArcMap command category so it can be placed on toolbars.
        MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub

    ''' <summary>
    ''' Texts come from the language manager, and the icon is loaded from the Ressources\icons
    ''' folder next to the plugin assembly.
    ''' </summary>
    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True

        Me.m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Message")
        Me.m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Tooltip")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdSearch"
        m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Caption")

        ' The icon path is resolved from the folder of the loaded DLL, so the Ressources folder
        ' must be deployed beside the assembly or the Bitmap constructor throws.
        Dim IconsDirectoryPath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
        m_bitmap = New Bitmap(IO.Path.Combine(IconsDirectoryPath, "Ressources", "icons", "Search.bmp"))
        If (Not (m_bitmap) Is Nothing) Then
            ' The top-left pixel is taken as the background colour: every pixel of that colour
            ' becomes transparent on the toolbar.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub

    ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Each call creates a new GDI bitmap handle from m_hBitmap and passes it to ArcMap as
            ' a 32-bit integer.
            Return m_hBitmap.GetHbitmap().ToInt32()
        End Get
    End Property

    ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Re-read on every get, so a language change shows without recreating the command.
            m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Caption")
            Return m_Caption
        End Get
    End Property

    ReadOnly Property Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            Return m_Category
        End Get
    End Property

    Public Overridable ReadOnly Property Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get
            Return m_Checked
        End Get
    End Property

    Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            ' ArcMap polls this; the command is usable only while UAOExtension reports
            ' esriESEnabled and m_Enabled is True.
            Dim UAOEnabled As Boolean = (UAOExtension.ExtensionState = esriExtensionState.esriESEnabled)
            Return UAOEnabled And m_Enabled
        End Get
    End Property

    ReadOnly Property HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            Return m_HelpCtxId
        End Get
    End Property

    ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            Return m_HelpFile
        End Get
    End Property

    ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            Me.m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Message")
            Return m_Message
        End Get
    End Property

    ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property

    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick

        ' The ID-search button is enabled only when a tab other than the first is selected; on
        ' TabPage4 an active AOI must also be set. Example: index 0 gives disabled, TabPage4 with
        ' no AOI gives disabled, and any other later tab gives enabled.
        Me.l_FrmSearch.SearchByIdBtn.Enabled = Me.l_FrmSearch.SearchTabControl.SelectedIndex > 0 AndAlso (Me.l_FrmSearch.SearchTabControl.SelectedTab IsNot Me.l_FrmSearch.TabPage4 OrElse BActiveAOIManager.GetInstance().AOIisSet())
        showSearchDialog(Me.l_FrmSearch)
    End Sub

    ''' <summary>
    ''' Any result other than OK returns without touching criteria or settings. When checkErrors
    ''' reports a problem, the message is shown and the method calls itself to reopen the same form,
    ''' so it returns only after a valid OK or a cancel.
    ''' </summary>
    Private Sub showSearchDialog(ByRef l_FrmSearch As Search)
        Dim showdialog As DialogResult
        showdialog = l_FrmSearch.ShowDialog()
        If showdialog = Windows.Forms.DialogResult.OK Then
            'D'abord checker les champs non conform
            Dim l_Errormsg As String = l_FrmSearch.checkErrors()

            ' A Nothing message means the form passed validation.
            If Not l_Errormsg Is Nothing Then
                MsgBox(l_Errormsg)
                Me.showSearchDialog(l_FrmSearch)
            Else
                ' The criteria object belongs to BSearchManager and is filled in place; the
                ' Execute methods read it back from the same manager.
                Dim criterias As IBCriterias = BSearchManager.GetInstance().Criterias
                ' The three flags are read independently. The branch below prefers IDs, then
                ' country, then CCO, but the dispatch at the end tests each flag on its own.
                criterias.IsASearchByIds = l_FrmSearch.isAResearchById()
                criterias.IsASearchByCountry = l_FrmSearch.isAResearchByCountryCoverage()
                criterias.IsASearchByCCO = l_FrmSearch.isAResearchByCCOCoverage()

                If criterias.IsASearchByIds Then
                    ' The SPOT list from the form becomes the criteria list, and the DALI and PHR
                    ' IDs are appended to it, so all three ID kinds travel in one list.
                    criterias.SearchSpo67IDs = l_FrmSearch.getSearchSpo67Ids()
                    criterias.SearchSpo67IDs.AddRange(l_FrmSearch.getSearchDaliIds)
                    criterias.SearchSpo67IDs.AddRange(l_FrmSearch.getSearchPhrIds)
                ElseIf criterias.IsASearchByCountry Then
                    criterias.SearchCountryFile = l_FrmSearch.CountryCoverageFile()

                    ' The extra parameters are stored URL-encoded: HttpUtility.UrlEncode turns
                    ' "a=1 b" into "a%3d1+b".
                    BSettings.GetInstance().ADMCatalogExtraParam = System.Web.HttpUtility.UrlEncode(l_FrmSearch.ExtraParametersTextBox.Text)
                ElseIf criterias.IsASearchByCCO Then

                    'Copy CCOParameters from Search panel to BSettings
                    BSettings.GetInstance().CCOParameters.MissionSatellite = l_FrmSearch.CcoMandatoryParamsUC1.MissionSatellite
                    ' The CCO parameters are written into BSettings so that the Save call further
                    ' down persists them with the other preferences.
                    BSettings.GetInstance().CCOParameters.MinimumCoveredArea = l_FrmSearch.CcoMandatoryParamsUC1.MinimumCoveredArea
                    BSettings.GetInstance().CCOParameters.ProcessingMode = l_FrmSearch.CcoMandatoryParamsUC1.ProcessingMode

                    BSettings.GetInstance().CCOParameters.MarginWidth = l_FrmSearch.CcoMandatoryParamsUC1.MarginWidth
                    BSettings.GetInstance().CCOParameters.MarginLength = l_FrmSearch.CcoMandatoryParamsUC1.MarginLength
                    BSettings.GetInstance().CCOParameters.CoordinatesOrder = l_FrmSearch.CcoMandatoryParamsUC1.CoordinatesOrder
                    BSettings.GetInstance().CCOParameters.ContextName = l_FrmSearch.CcoMandatoryParamsUC1.ContextName
                    BSettings.GetInstance().CCOParameters.ContextVersion = l_FrmSearch.CcoMandatoryParamsUC1.ContextVersion
                    BSettings.GetInstance().CCOParameters.CandidateDatastripListInResponse = l_FrmSearch.CcoMandatoryParamsUC1.CandidateDatastripListInResponse
                    BSettings.GetInstance().CCOParameters.DilatationLevel = l_FrmSearch.CcoMandatoryParamsUC1.DilatationLevel

                    BSettings.GetInstance().CCOParameters.UseMinimumCoverageRate = l_FrmSearch.CcoOptionalParamsUC1.UseMinimumCoverageRate
                    BSettings.GetInstance().CCOParameters.MinimumCoverageRate = l_FrmSearch.CcoOptionalParamsUC1.MinimumCoverageRate
                    BSettings.GetInstance().CCOParameters.UseSeasonRange = l_FrmSearch.CcoOptionalParamsUC1.UseSeasonRange
                    BSettings.GetInstance().CCOParameters.SeasonRangeBeginDate = l_FrmSearch.CcoOptionalParamsUC1.SeasonRangeBeginDate
                    BSettings.GetInstance().CCOParameters.SeasonRangeEndDate = l_FrmSearch.CcoOptionalParamsUC1.SeasonRangeEndDate
                    BSettings.GetInstance().CCOParameters.UseStereoscopicRatioMaximumTreshold = l_FrmSearch.CcoOptionalParamsUC1.UseStereoscopicRatioMaximumTreshold
                    BSettings.GetInstance().CCOParameters.StereoscopicRatioMaximumTreshold = l_FrmSearch.CcoOptionalParamsUC1.StereoscopicRatioMaximumTreshold
                    BSettings.GetInstance().CCOParameters.MandatoryDatastripList = l_FrmSearch.CcoOptionalParamsUC1.MandatoryDatastripList
                    BSettings.GetInstance().CCOParameters.PreferedArchivingCenterList = l_FrmSearch.CcoOptionalParamsUC1.PreferedArchivingCenterList
                    BSettings.GetInstance().CCOParameters.ForbiddenDatastripList = l_FrmSearch.CcoOptionalParamsUC1.ForbiddenDatastripList
                    BSettings.GetInstance().CCOParameters.UseBulkOrders = l_FrmSearch.CcoOptionalParamsUC1.UseBulkOrders
                    BSettings.GetInstance().CCOParameters.UseQuicklookCrop = l_FrmSearch.CcoOptionalParamsUC1.UseQuickLookCrop

                    ' The criteria get the CCOParameters that were just filled from the two CCO
                    ' panels.
                    criterias.SearchCCOParameters = BSettings.GetInstance().CCOParameters

                    ' A CCO search also carries the combined ID list and the same sensor, date,
                    ' cloud and incidence filters as a plain search.
                    criterias.SearchSpo67IDs = l_FrmSearch.getSearchSpo67Ids()
                    criterias.SearchSpo67IDs.AddRange(l_FrmSearch.getSearchDaliIds)
                    criterias.SearchSpo67IDs.AddRange(l_FrmSearch.getSearchPhrIds)

                    criterias.MinResolution = l_FrmSearch.SensorUC1.ResolutionMin
                    criterias.MaxResolution = l_FrmSearch.SensorUC1.ResolutionMax
                    criterias.SensorFamily = l_FrmSearch.SensorUC1.Color
                    criterias.StartDate = l_FrmSearch.AcquisitionDateUC1.StartDate()
                    criterias.EndDate = l_FrmSearch.AcquisitionDateUC1.EndDate()
                    criterias.MaxCloudCoverage = l_FrmSearch.MaximumCloudCoverageUC1.CloudCoverageValue()
                    criterias.MaxIncidence = l_FrmSearch.AngleOfIncidenceUC1.MaxAngleOfIncidence()
                    criterias.ArchiveStationCode = l_FrmSearch.ArchiveStationCode

                    ' UseArchiveStation comes from the saved settings, not from the form. Only
                    ' when it is True is the form's station code stored back, so otherwise the
                    ' stored code stays unchanged.
                    criterias.UseArchiveStation = BSettings.GetInstance().UseArchiveStation
                    If criterias.UseArchiveStation = True Then
                        BSettings.GetInstance().ArchiveStationCode = criterias.ArchiveStationCode
                    End If
                Else
                    criterias.MinResolution = l_FrmSearch.SensorUC1.ResolutionMin
                    criterias.MaxResolution = l_FrmSearch.SensorUC1.ResolutionMax
                    criterias.SensorFamily = l_FrmSearch.SensorUC1.Color
                    criterias.StartDate = l_FrmSearch.AcquisitionDateUC1.StartDate()
                    criterias.EndDate = l_FrmSearch.AcquisitionDateUC1.EndDate()
                    criterias.MaxCloudCoverage = l_FrmSearch.MaximumCloudCoverageUC1.CloudCoverageValue()
                    criterias.MaxIncidence = l_FrmSearch.AngleOfIncidenceUC1.MaxAngleOfIncidence()
                    criterias.ArchiveStationCode = l_FrmSearch.ArchiveStationCode

                    criterias.UseArchiveStation = BSettings.GetInstance().UseArchiveStation
                    If criterias.UseArchiveStation = True Then
                        BSettings.GetInstance().ArchiveStationCode = criterias.ArchiveStationCode
                    End If
                End If

                ' The output folder is saved before any search runs because the Execute methods
                ' build their result paths from BSettings.StorageDirectory.
                BSettings.GetInstance().StorageDirectory = l_FrmSearch.OutputDirTextBox.Text
                BSettings.GetInstance().Save()

                ' The flags are tested with separate Ifs, so every flag that is set starts its
                ' search, one after the other.
                If criterias.IsASearchByIds Then
                    ExecuteSearchByID()
                End If
                If criterias.IsASearchByCountry Then
                    ExecuteSearchByCountry()
                End If
                If criterias.IsASearchByCCO Then
                    ExecuteSearchByCCO()
                End If

            End If

        End If

    End Sub

    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' ArcMap passes its application object here; it is kept as IApplication for the status bar
        ' and map document.
        m_pApplication = hook
    End Sub

    ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            Me.m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdSearch.Tooltip")
            Return m_Tooltip
        End Get
    End Property

    ''' <summary>
    ''' Runs the ID request into a fresh geodatabase, loads the DALI results as a layer and tells
    ''' the user when nothing was found. The Finally block always refreshes the map and stops the
    ''' progress animation.
    ''' </summary>
    Public Sub ExecuteSearchByID()
        m_pApplication.StatusBar.ShowProgressAnimation("Executing requets", Nothing)
        m_pApplication.StatusBar.PlayProgressAnimation(True)
        Try
            Dim l_SearchError As Boolean = False
            Dim l_AOIAdded As Boolean = False
            Dim l_GroupAdded As Boolean = False
            Dim l_date As DateTime = DateTime.Now
            ' The timestamp suffix ties together the result folder, the geodatabase name, the
            ' group layer name and the layer name of one run.
            Dim l_Suffix As String = l_date.ToString("yyyyMMdd HHmmss")
            Dim l_SearchGroupName As String = BLanguageManager.GetInstance().GetValue("searchGroupName") & " " & l_Suffix
            Dim l_ResultGDB As String = (l_Suffix & ".gdb")
            ' The result geodatabase lands at StorageDirectory\<suffix>\<suffix>.gdb, and its
            ' folder is created first if absent.
            Dim l_ResultStorageDirectory As String = System.IO.Path.Combine(BSettings.GetInstance().StorageDirectory, l_Suffix)
            If Not System.IO.Directory.Exists(l_ResultStorageDirectory) Then
                System.IO.Directory.CreateDirectory(l_ResultStorageDirectory)
            End If

            Dim l_exceptionform As ExceptionForm = Nothing

            'Lancement de la recherche à partir des critères paramétrés
            Try
                ' An ID search passes no geometry: the IDs in the criteria select the products.
                Dim l_dummy As IGeometricFigure = Nothing
                BSearchManager.GetInstance.executeRequest(l_dummy, System.IO.Path.Combine(l_ResultStorageDirectory, l_ResultGDB))
            Catch ex As BException
                ' A failed request is flagged so that the "no result" message is suppressed;
                ' result processing still runs afterwards.
                l_SearchError = True
                l_exceptionform = New ExceptionForm
                l_exceptionform.SetException(ex.Message, ex)
                l_exceptionform.ShowDialog()
            End Try

            ' Traitement du résultat
            Application.DoEvents()

            Dim l_ResultNb As Integer = 0

            Try
                ' The count is the number of features in the DALI feature class. l_GroupAdded is
                ' updated by reference.
                l_ResultNb = l_ResultNb + ManageDaliResults(l_GroupAdded, l_ResultStorageDirectory, l_AOIAdded, l_Suffix, l_SearchGroupName, l_ResultGDB)

            Catch ex As BException
                Dim l_PHRexceptionform As ExceptionForm
                l_PHRexceptionform = New ExceptionForm
                l_PHRexceptionform.SetException(ex.Message, ex)
                l_PHRexceptionform.ShowDialog()

            End Try

            Application.DoEvents()
            ' The message appears only when there are zero results and the request itself did not
            ' fail.
            If ((l_ResultNb <= 0) And (Not l_SearchError)) Then
                MsgBox(BLanguageManager.GetInstance.GetValue("NoResultFound.msg"), MsgBoxStyle.OkOnly, BLanguageManager.GetInstance.GetValue("NoResultFound.title"))
            End If
        Catch ex As Exception
            ' Any other exception is shown in the exception form rather than propagating to
            ' ArcMap.
            Dim l_exceptionform As New ExceptionForm
            l_exceptionform.SetException(ex)
            l_exceptionform.ShowDialog()
        Finally
            ' This runs on every path, so the map is refreshed and the animation stopped even
            ' after an error.
            Dim document As IMxDocument = m_pApplication.Document
            UAOMapServices.RefreshMap(document)
            m_pApplication.StatusBar.PlayProgressAnimation(False)
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the CCO request for the active AOI, reads the response text from the result folder and
    ''' shows it in the CCOResult dialog. Unlike the other searches, it adds no layer, uses no
    ''' status bar animation and catches only BException, so other exceptions reach OnClick.
    ''' </summary>
    Public Sub ExecuteSearchByCCO()
        Dim l_exceptionform As ExceptionForm = Nothing
        Dim criterias As IBCriterias = BSearchManager.GetInstance().Criterias

        Try
            ' Acquisition du Suffix / timestamp du résultat
            Dim l_date As DateTime = DateTime.Now

            Dim l_Suffix As String = l_date.ToString("yyyyMMdd HHmmss")
            Dim l_ResultStorageDirectory As String = System.IO.Path.Combine(BSettings.GetInstance().StorageDirectory, l_Suffix)
            'Lancement de la recherche à partir des critères paramétrés
            Dim l_AOIGeometry As IGeometricFigure = BActiveAOIManager.GetInstance().GetGeometry
            ' The request receives the result folder itself, not a geodatabase path inside it, and
            ' BCCOResultManager reads the response from that same folder.
            BSearchManager.GetInstance.executeRequest(l_AOIGeometry, l_ResultStorageDirectory)

            ' Traitement du résultat
            Dim l_CCOResultManager As IBCCOResultManager
            l_CCOResultManager = New BCCOResultManager
            Dim l_ResultStringResponse As String
            l_ResultStringResponse = l_CCOResultManager.GetResponse(l_ResultStorageDirectory)

            Dim l_CCOform As CCOResult
            l_CCOform = New CCOResult
            l_CCOform.SetResponse(l_ResultStringResponse)
            l_CCOform.ShowDialog()

        Catch ex As BException
            l_exceptionform = New ExceptionForm
            l_exceptionform.SetException(ex.Message, ex)
            l_exceptionform.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the list of countries from the coverage file and runs one request per ISO3 code into
    ''' one shared geodatabase, adding a layer for each country that has results. Problems met while
    ''' loading each country's results are gathered and reported once at the end.
    ''' </summary>
    Public Sub ExecuteSearchByCountry()
        m_pApplication.StatusBar.ShowProgressAnimation("Executing requets", Nothing)
        m_pApplication.StatusBar.PlayProgressAnimation(True)
        Try
            Dim l_SearchError As Boolean = False
            Dim l_AOIAdded As Boolean = False
            Dim l_GroupAdded As Boolean = False

            Dim l_ResultNb As Integer = 0
            Dim l_date As DateTime = DateTime.Now
            Dim l_Suffix As String = l_date.ToString("yyyyMMdd HHmmss")
            Dim l_SearchGroupName As String = BLanguageManager.GetInstance().GetValue("searchGroupName") & " " & l_Suffix

            Dim l_ResultGDB As String = (l_Suffix & ".gdb")
            Dim l_ResultStorageDirectory As String = System.IO.Path.Combine(BSettings.GetInstance().StorageDirectory, l_Suffix)
            If Not System.IO.Directory.Exists(l_ResultStorageDirectory) Then
                System.IO.Directory.CreateDirectory(l_ResultStorageDirectory)
            End If
            Dim criterias As IBCriterias = BSearchManager.GetInstance().Criterias()
            Dim countrysearch As New BCountrySearch(criterias.SearchCountryFile)
            countrysearch.ReadParameters()


            ' Cleared first so that problems from an earlier run are not reported again.
            criterias.CriteriaProblemMessage = ""
            For Each iso3code As String In countrysearch.Countries
                Dim l_countrycriterias As IBCriterias = countrysearch.GetCriterias(iso3code)

                Dim l_exceptionform As ExceptionForm = Nothing

                'Lancement de la recherche à partir des critères paramétrés
                Try
                    Dim l_dummy As IGeometricFigure = Nothing
                    BSearchManager.GetInstance.executeRequest(l_dummy, System.IO.Path.Combine(l_ResultStorageDirectory, l_ResultGDB))
                Catch ex As BException
                    ' Once any country's request fails, the flag stays True for the rest of the
                    ' run and suppresses the "no result" message.
                    l_SearchError = True
                    l_exceptionform = New ExceptionForm
                    l_exceptionform.SetException(ex.Message, ex)
                    l_exceptionform.ShowDialog()
                End Try

                ' Traitement du résultat
                Application.DoEvents()


                Try
                    ' Counts are summed over countries. l_GroupAdded is passed by reference, so
                    ' the group layer is created only for the first country with results.
                    l_ResultNb = l_ResultNb + ManageCountryResults(l_GroupAdded, l_ResultStorageDirectory, iso3code, l_SearchGroupName, l_ResultGDB)


                Catch ex As BException
                    ' Each failing country is appended with its message; two failures give "FRA
                    ' (msg1) DEU (msg2) ".
                    criterias.CriteriaProblemMessage += iso3code + " (" + ex.Message + ") "
                End Try

                Application.DoEvents()

            Next

            If ((l_ResultNb <= 0) And (Not l_SearchError)) Then
                MsgBox(BLanguageManager.GetInstance.GetValue("NoResultFound.msg"), MsgBoxStyle.OkOnly, BLanguageManager.GetInstance.GetValue("NoResultFound.title"))
            End If

            ' A non-empty problem list is shown after the loop, following the language manager's
            ' lead-in text.
            If Len(criterias.CriteriaProblemMessage) > 0 Then
                MsgBox(BLanguageManager.GetInstance.GetValue("CountryImportProblem.msg") + criterias.CriteriaProblemMessage, MsgBoxStyle.OkOnly)
            End If


        Catch ex As Exception
            Dim l_exceptionform As New ExceptionForm
            l_exceptionform.SetException(ex)
            l_exceptionform.ShowDialog()
        Finally
            Dim document As IMxDocument = m_pApplication.Document
            UAOMapServices.RefreshMap(document)
            m_pApplication.StatusBar.PlayProgressAnimation(False)
            Application.DoEvents()
        End Try


    End Sub

    ''' <summary>
    ''' Flips the checked state and switches the icon to the matching checked or unchecked bitmap.
    ''' </summary>
    Protected Sub ToggleCheck()
        Dim isChecked As Boolean
        isChecked = Not m_Checked
        If (isChecked) Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = isChecked
    End Sub

    ''' <summary>
    ''' Sets the check to p_Check; nothing changes when it is already so.
    ''' </summary>
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        If (p_Check <> m_Checked) Then
            ToggleCheck()
        End If
    End Sub

    ''' <summary>
    ''' DDaliResultManager.Create returns the feature class named DALI_SAT_NAME in the given
    ''' geodatabase. A Nothing or empty class gives 0 and adds no layer. Otherwise the group layer
    ''' is added once and the layer, named "&lt;DALI name&gt; &lt;suffix&gt;", is drawn with
    ''' DALI.lyr.
    ''' </summary>
    Private Function ManageDaliResults(ByRef l_GroupAdded As Boolean, ByRef l_ResultStorageDirectory As String, ByRef l_AOIAdded As Boolean, ByRef l_Suffix As String, ByRef l_SearchGroupName As String, ByRef l_ResultGDB As String) As Integer
        Dim l_NbResult As Integer = 0
        ' Traitement du résultat
        Dim l_Layername As String

        l_Layername = BSearchManager.DALI_SAT_NAME


        Dim l_ResultManager As IDDaliResultManager = New DDaliResultManager()
        Dim l_Featureclass As IFeatureClass = l_ResultManager.Create(System.IO.Path.Combine(l_ResultStorageDirectory, l_ResultGDB), BSearchManager.DALI_SAT_NAME)
        If Not l_Featureclass Is Nothing Then
            ' The feature count is queried once for the test and again for the returned value.
            If (UAOMapServices.FeatureClassCount(l_Featureclass) > 0) Then
                l_NbResult = UAOMapServices.FeatureClassCount(l_Featureclass)
                ' Ajout du groupe
                If Not l_GroupAdded Then
                    UAOMapServices.AddGroupLayer(CType(m_pApplication.Document, IMxDocument), l_SearchGroupName)
                    l_GroupAdded = True
                End If

                ' The layer file path is built with a literal backslash, so DALI.lyr must sit in
                ' Ressources\lyr beside the assembly.
                Dim fichierLayerDali As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName & "\Ressources\lyr\DALI.lyr"

                UAOMapServices.AddFeatureLayer(CType(m_pApplication.Document, IMxDocument), l_Layername & " " & l_Suffix, l_Featureclass, l_SearchGroupName, fichierLayerDali)
            End If
        End If

        Return l_NbResult
    End Function

    ''' <summary>
    ''' Reads the feature class "Country_&lt;code&gt;" from the shared geodatabase, for example
    ''' "Country_FRA" for code FRA. It adds it as a layer named by the bare code and returns its
    ''' feature count, or 0 when it is missing or empty.
    ''' </summary>
    Private Function ManageCountryResults(ByRef l_GroupAdded As Boolean, ByRef l_ResultStorageDirectory As String, ByRef p_Country As String, ByRef l_SearchGroupName As String, ByRef l_ResultGDB As String) As Integer
        Dim l_NbResult As Integer = 0
        ' Traitement du résultat
        Dim l_Layername As String

        l_Layername = p_Country


        Dim l_ResultManager As IDADMResultManager = New DADMResultManager()
        Dim l_Featureclass As IFeatureClass = l_ResultManager.Create(System.IO.Path.Combine(l_ResultStorageDirectory, l_ResultGDB), "Country_" + p_Country)
        If Not l_Featureclass Is Nothing Then
            If (UAOMapServices.FeatureClassCount(l_Featureclass) > 0) Then
                l_NbResult = UAOMapServices.FeatureClassCount(l_Featureclass)
                ' Ajout du groupe
                If Not l_GroupAdded Then
                    UAOMapServices.AddGroupLayer(CType(m_pApplication.Document, IMxDocument), l_SearchGroupName)
                    l_GroupAdded = True
                End If
                Dim fichierLayerDali As String
                fichierLayerDali = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName & "\Ressources\lyr\DALI.lyr"

                UAOMapServices.AddFeatureLayer(CType(m_pApplication.Document, IMxDocument), l_Layername, l_Featureclass, l_SearchGroupName, "")
            End If
        End If

        Return l_NbResult
    End Function

End Class
