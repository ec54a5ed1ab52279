Imports System.IO
Imports Ionic.Zip
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Windows.Forms
Imports Jayrock.Json

#Region "Shared"

#Region "Classes"
''' <summary>
''' Manage active AOI
''' </summary>
''' <remarks></remarks>
Public Interface IBActiveAOIManager
	''' <summary>
	''' Gets the geometry of active AOI
	''' </summary>
	''' <returns>An IGeometricFigure</returns>
	''' <remarks></remarks>
	Function GetGeometry() As IGeometricFigure
	''' <summary>
	''' Sets the geometry of active AOI
	''' </summary>
	''' <param name="p_Geometry">An IGeometricFigure</param>
	''' <remarks></remarks>
	Sub SetGeometry(ByRef p_Geometry As IGeometricFigure)
	''' <summary>
	''' Return true if the geometry has been initialized (empty geometry otherwise).
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property AOIisSet() As Boolean
	''' <summary>
	''' Creates an active AOI.
	''' </summary>
	''' <param name="p_Path">Where the AOI should be created</param>
	''' <remarks></remarks>
	Function Create(ByRef p_Path As String)
	''' <summary>
	''' Delete the current active AOI
	''' </summary>
	''' <remarks></remarks>
	Sub Delete()
	''' <summary>
	''' Save the current AOI as a new AOI.
	''' </summary>
	''' <param name="p_OutputGDBPath">Path to save the new AOI</param>
	''' <param name="p_Name">Name of the AOI</param>
	''' <remarks></remarks>
	Function SaveAs(ByRef p_OutputGDBPath As String, ByRef p_Name As String)
	''' <summary>
	''' Gets the geometry of the previously created aoi.
	''' </summary>
	''' <returns>An IGeometricFigure</returns>
	''' <remarks></remarks> 
	Function GetPreviousAOIGeometry(ByRef p_Path As String) As IGeometricFigure
End Interface

''' <summary>
''' This has the same members as IBActiveAOIManager except AOIisSet. Create and SaveAs are typed
''' here to return IFeatureClass, while the IB versions declare no return type and so return
''' Object. A class implementing both interfaces needs a distinct member for each of these two.
''' </summary>
Public Interface IDActiveAOIManager
	Function GetGeometry() As IGeometricFigure
	Sub SetGeometry(ByRef p_Geometry As IGeometricFigure)
	''' <summary>
	''' VB requires an implementing member to match every ByRef and ByVal exactly. Changing one
	''' here breaks every implementing class, and a ByRef path lets the implementation overwrite
	''' the caller's variable.
	''' </summary>
	Function Create(ByRef p_Path As String) As IFeatureClass
	Sub Delete()
	Function SaveAs(ByRef p_OutputGDBPath As String, ByRef p_Name As String) As IFeatureClass
	Function GetPreviousAOIGeometry(ByRef p_Path As String) As IGeometricFigure
End Interface

''' <summary>
''' Defines an incidence angle.
''' </summary>
''' <remarks></remarks>
Public Interface IBIncidenceAngle
	''' <summary>
	''' The identifier of the incidence angle.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an integer</remarks>
	Property IncidenceAngleId() As Integer
	''' <summary>
	''' The minimal incidence angle value.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property FromDegree() As Double
	''' <summary>
	''' The maximal incidence angle value
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property ToDegree() As Double
End Interface

''' <summary>
''' The callback of the search results.
''' </summary>
''' <remarks></remarks>
Public Interface IBDaliResult

	''' <summary>
	''' Dates, shifts, quality code and product type are kept as String, so no parsing is forced
	''' at this level. Resolution, incidence angle and cover percentages are Double.
	''' </summary>
	Property Id() As String
	Property MetadataUrl() As String
	Property ImageUrl() As String
	Property AcquisitionDate() As String
	Property Satellite() As String
	Property SatelliteFamily() As String
	Property Resolution() As Double
	Property IncidenceAngle() As Double
	Property SensorFamily() As String
	Property ArchivingStation() As String
	Property CloudCoverPercentage() As Double
	Property SnowCoverPercentage() As Double
	Property Shift() As String
	Property MinShift() As String
	Property MaxShift() As String
	Property QualityCode() As String
	Property ProductType() As String
	Property SceneCenterPoint() As LatLng
	Property Quadrangle() As Quadrangle

End Interface

''' <summary>
''' The callback of the search results in the ADM layer.
''' </summary>
''' <remarks></remarks>
Public Interface IBADMResult

	''' <summary>
	''' AcquisitionDate and IndexDate stay as String. The Min and Max X and Y values are
	''' separate Doubles, and JSONGeometry carries the geometry as text.
	''' </summary>
	Property AcquisitionDate() As String
	Property GeometryMaxX() As Double
	Property GeometryMaxY() As Double
	Property GeometryMinX() As Double
	Property GeometryMinY() As Double
	Property IndexDate() As String
	Property Uid() As String
	Property XZIncidenceAngle() As Double
	Property YZIncidenceAngle() As Double
	Property AcrossTrackViewingAngle() As Double
	Property AlongTrackViewingAngle() As Double
	Property ViewingAngle() As Double
	Property Image_browseLarge() As String
	Property Image_browseMedium() As String
	Property Image_browseSmall() As String
	Property Image_overlayGeographic() As String
	Property Image_overlayMercator() As String
	Property Raster_resolutionMeters() As Double
	Property RemoteSensing_id() As String
	Property RemoteSensing_provider() As String
	Property RemoteSensing_sunAzimuth() As Double
	Property RemoteSensing_sunElevation() As Double
	Property RemoteSensing_vehicle() As String
	Property Scene_cloudCover() As Double
	Property Scene_constellation() As String
	Property Scene_groundStation() As String
	Property Scene_incidenceAngle() As Double
	Property Scene_name() As String
	Property Scene_orientationAngle() As Double
	Property Scene_snowCover() As Double
	Property DType() As String
	Property Datadoors_archiveName() As String
	Property Datadoors_archiveUid() As String
	Property Datadoors_category() As String
	Property Datadoors_productName() As String
	Property Datadoors_productUid() As String
	Property JSONGeometry() As String

End Interface

''' <summary>
''' The callback of the ADM search results.
''' </summary>
''' <remarks></remarks>
Public Interface IDADMResultManager

	''' <summary>
	''' A single result is fetched by a String scene id, but several are fetched by a list of
	''' Integer ids. The two key kinds are not interchangeable.
	''' </summary>
	Sub AddResult(ByRef p_Result As IBADMResult)
	Function GetResult(ByVal p_SceneID As String) As IBADMResult
	Function GetResults(ByRef p_IDs As List(Of Integer)) As List(Of IBADMResult)
	Function Create(ByRef p_Path As String, ByRef p_FeatureClassName As String) As IFeatureClass
	Sub Delete()

End Interface

''' <summary>
''' The callback of the search results.
''' </summary>
''' <remarks></remarks>
Public Interface IDDaliResultManager

	''' <summary>
	''' This has the same shape as IDADMResultManager, but for IBDaliResult.
	''' </summary>
	Sub AddResult(ByRef p_Result As IBDaliResult)
	Function GetResult(ByVal p_SceneID As String) As IBDaliResult
	Function GetResults(ByRef p_IDs As List(Of Integer)) As List(Of IBDaliResult)
	Function Create(ByRef p_Path As String, ByRef p_FeatureClassName As String) As IFeatureClass
	Sub Delete()

End Interface

''' <summary>
''' The location and layer name are passed on every call here, whereas IDDaliResultManager takes
''' a path and feature class name through Create.
''' </summary>
Public Interface IBDaliResultManager

	Function GetResults(ByRef p_Path As String, ByRef p_LayerName As String, ByRef p_IDs As List(Of Integer)) As List(Of IBDaliResult)

End Interface

#End Region

''' <summary>
''' Provide the higher logic for searching scenes.
''' </summary>
''' <remarks></remarks>
Public Interface IDSearchManager

	''' <summary>
	''' Executes the search request based on the provided criterias for the given satellite amongs the selected ones.
	''' </summary>
	''' <param name="criterias">The criterias object</param>
	''' <remarks></remarks>
	Sub executeRequest(ByRef criterias As IBCriterias, ByVal satellite As String, ByRef resultPathDir As String)
	''' <summary>
	''' Check the connexion.
	''' </summary>
	''' <param name="criterias">The criterias object.</param>
	''' <remarks></remarks>
	Sub CheckSatelliteConnection(ByRef criterias As IBCriterias, ByVal satellite As String)

End Interface
''' <summary>
''' Provide the high level of application
''' </summary>
''' <remarks></remarks>
Public Interface IBSearchManager
	''' <summary>
	''' Load the request parameters
	''' </summary>
	''' <remarks></remarks>
	Sub Load()
	''' <summary>
	''' The criterias set by the user for a search request.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property Criterias() As IBCriterias
	''' <summary>
	''' Executes the search request based on the Criterias property.
	''' </summary>
	''' <remarks></remarks>
	Sub executeRequest(ByRef aoi As IGeometricFigure, ByRef resultPathDir As String)
	''' <summary>
	''' Check the connexion.
	''' </summary>
	''' <remarks></remarks>
	Sub CheckConnections()

End Interface

Public Interface IDCountrySearch
	''' <summary>
	''' Reads the parameters file and update the Countries collection.
	''' </summary>
	''' <remarks></remarks>
	Sub ReadParameters()
	''' <summary>
	''' Gets the criterias of the given country.
	''' </summary>
	''' <param name="p_CountryCode">The country code.</param>
	''' <returns>A criterias object.</returns>
	''' <remarks></remarks>
	Function GetCriterias(ByVal p_CountryCode As String) As IBCriterias
	''' <summary>
	''' ICollection is non-generic, so the element type is not fixed by the contract and callers
	''' cast each item. Unlike IBCountrySearch.Countries, this is a method and has no setter.
	''' </summary>
	Function SearchedCountries() As ICollection
End Interface

Public Interface IBCountrySearch
	''' <summary>
	''' Reads the parameters file and update the Countries collection.
	''' </summary>
	''' <remarks></remarks>
	Sub ReadParameters()
	''' <summary>
	''' Because this property is settable, the collection filled by ReadParameters can be
	''' replaced from outside.
	''' </summary>
	Property Countries() As ICollection
	''' <summary>
	''' Gets the criterias of the given country.
	''' </summary>
	''' <param name="p_CountryCode">The country code.</param>
	''' <returns>A criterias object.</returns>
	''' <remarks></remarks>
	Function GetCriterias(ByVal p_CountryCode As String) As IBCriterias
End Interface

''' <summary>
''' The parameters required for a CCO request.
''' </summary>
''' <remarks></remarks>
Public Interface IBCCOParameters
	''' <summary>
	''' String values such as the season range dates and the datastrip lists have no format
	''' fixed by this contract.
	''' </summary>
	Property MissionSatellite() As String
	Property MinimumCoveredArea() As Integer
	Property ProcessingMode() As String
	Property MarginWidth() As Integer
	Property MarginLength() As Integer
	Property CoordinatesOrder() As String
	Property ContextName() As String
	Property ContextVersion() As String
	Property CandidateDatastripListInResponse() As Boolean
	Property DilatationLevel() As Integer
	Property MinimumCoverageRate() As Integer
	Property SeasonRangeBeginDate() As String
	Property SeasonRangeEndDate() As String
	''' <summary>
	''' This is a Single, so it carries less precision than the Double values used elsewhere in
	''' the criteria.
	''' </summary>
	Property StereoscopicRatioMaximumTreshold() As Single
	Property MandatoryDatastripList() As String
	Property PreferedArchivingCenterList() As String
	Property ForbiddenDatastripList() As String
	Property UseSeasonRange() As Boolean
	Property UseBulkOrders() As Boolean
	Property UseQuicklookCrop() As Boolean
	Property UseMinimumCoverageRate() As Boolean
	Property UseStereoscopicRatioMaximumTreshold() As Boolean
	''' <summary>
	''' LoginUser and LoginPassword travel with the rest of the CCO parameters, so anything that
	''' copies or persists this object carries them too.
	''' </summary>
	Property LoginUser() As String
	Property LoginPassword() As String
End Interface

#End Region

#Region "Settings"
''' <summary>
''' Manage the application settings.
''' </summary>
''' <remarks></remarks>
Public Interface IDSettings
	''' <summary>
	''' Load the settings.
	''' </summary>
	''' <remarks></remarks>
	Sub Load()
	''' <summary>
	''' Save the settings.
	''' </summary>
	''' <remarks></remarks>
	Sub Save()
	''' <summary>
	''' Reset default preferences.
	''' </summary>
	''' <remarks></remarks>
	Sub ResetDefaultPreferences()
End Interface

''' <summary>
''' This repeats Load, Save and ResetDefaultPreferences from IDSettings and adds the setting
''' values themselves.
''' </summary>
Public Interface IBSettings
	''' <summary>
	''' Load the settings.
	''' </summary>
	''' <remarks></remarks>
	Sub Load()
	''' <summary>
	''' Save the settings.
	''' </summary>
	''' <remarks></remarks>
	Sub Save()
	''' <summary>
	''' Reset default preferences.
	''' </summary>
	''' <remarks></remarks>
	Sub ResetDefaultPreferences()

	''' <summary>
	''' The language selected.
	''' </summary>
	Property Language() As String
	''' <summary>
	''' The url of the application infos.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an url</remarks>
	Property AppInfoUrl() As String
	''' <summary>
	''' The proxy settings are held as one nested object, so assigning a new one replaces every
	''' proxy field at once.
	''' </summary>
	Property ProxyServer() As IBProxyServer
	''' <summary>
	''' Defines is Search in Country Coverage server is used.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property UseCountryCoverage() As Boolean
	''' <summary>
	''' Defines is DALI server is used
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property UseDali() As Boolean
	''' <summary>
	''' Defines is CCO server is used
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property UseCCO() As Boolean
	''' <summary>
	''' The key for SLA.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property SLAKey() As String
	''' <summary>
	''' The base url to call the search services.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an url</remarks>
	Property ADMCatalogBaseUrl() As String
	''' <summary>
	''' Additional values passed to the ADM request, this will help us do some filtering, e.g. for ADM_CAT (filtering out CARMENE scenes)
	''' </summary>
	''' <value></value>
	''' <remarks>Can read something like "constellation=MATERIALS" or could be empty</remarks>
	Property ADMCatalogExtraParam() As String
	''' <summary>
	''' The base url to call the search servicses.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an url</remarks>
	Property DaliBaseUrl() As String
	''' <summary>
	''' The base url to call the search services
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an url</remarks>
	Property CCOBaseUrl() As String
	''' <summary>
	''' Url of the e-business server.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be an url</remarks>
	Property EBusinessUrl() As String
	''' <summary>
	''' The path to a directory.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a directory path</remarks>
	Property StorageDirectory() As String
	''' <summary>
	''' Defines if archiving station is specified.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property UseArchiveStation() As Boolean
	''' <summary>
	''' The code of an archiving station.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a string</remarks>
	Property ArchiveStationCode() As String
	''' <summary>
	''' The incidence angle used by the search.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property IncidenceAngle() As IBIncidenceAngle
	''' <summary>
	''' The default incidence angle.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property DefaultIncidenceAngle() As IBIncidenceAngle
	''' <summary>
	''' The sensor selected by the user.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property Sensor() As IBSensor
	''' <summary>
	''' The minimal date criteria translated in epoch from.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property FromDate() As Long
	''' <summary>
	''' The maximal date criteria translated in epoch from.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ToDate() As Long
	''' <summary>
	''' The AOI constraints.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property AoiContraints() As IBAoiContraints
	''' <summary>
	''' The AOI contraints by default.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property DefaultAoiContraints() As IBAoiContraints
	''' <summary>
	''' The CCO parameters.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property CCOParameters() As IBCCOParameters

End Interface

''' <summary>
''' These are limits for the drawn AOI plus search defaults. Nothing in the type keeps
''' AoiAreaMin at or below AoiAreaMax.
''' </summary>
Public Interface IBAoiContraints
	''' <summary>
	''' The minimal AOI area allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float.</remarks>
	Property AoiAreaMin() As Double
	''' <summary>
	''' The maximal AOI area allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float.</remarks>
	Property AoiAreaMax() As Double
	''' <summary>
	''' The maximal node number allowed in an AOI.
	''' </summary>
	''' <value></value>
	''' <remarks>Most be an integer</remarks>
	Property AoiNodeNumber() As Integer
	''' <summary>
	''' The maximal cloud coverage allowed for a search.
	''' </summary>
	''' <value></value>
	''' <remarks>Most be an integer</remarks>
	Property MaxCloudCoverage() As Double
	''' <summary>
	''' The automatic zoom level applied to any zoom of the application.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property AutoZoomlevel() As Double
	''' <summary>
	''' The default number of past days by which we should search in case none have been selected by the user.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property DefaultAcquisitionPeriodDays() As Integer
End Interface

''' <summary>
''' FromCursorResolution and ToCursorResolution bound a range, but the type does not enforce
''' From being at or below To.
''' </summary>
Public Interface IBSensor
	''' <summary>
	''' The type of a sensor.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a string</remarks>
	Property SensorType() As String
	''' <summary>
	''' The minimal cursor resolution.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property FromCursorResolution() As Double
	''' <summary>
	''' The maximal cursor resolution.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property ToCursorResolution() As Double
End Interface

''' <summary>
''' The proxy is offered in two forms: GetProxyServerUri returns a string and getWebProxy
''' returns a System.Net.WebProxy. ProxyPort is an Integer, which the type does not keep within
''' the TCP port range of 0 to 65535.
''' </summary>
Public Interface IBProxyServer
	''' <summary>
	''' Indicates that a proxy server is used.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property UseProxy() As Boolean
	''' <summary>
	''' The url of a proxy server.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ProxyServerURL() As String
	''' <summary>
	''' The port of a proxy server.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ProxyPort() As Integer
	''' <summary>
	''' Gets the Uri of the proxy if it exists.
	''' </summary>
	''' <returns>The uri as a string</returns>
	''' <remarks></remarks>
	Function GetProxyServerUri() As String
	''' <summary>
	''' Indicates that a proxy authentication is needed.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property UseProxyAuthentication() As Boolean
	''' <summary>
	''' An user login of a proxy authentication.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ProxyUser() As String
	''' <summary>
	''' A password of a proxy authentication
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ProxyPassword() As String
	''' <summary>
	''' Specific addresses that the proxy do not affect
	''' </summary>
	Property ProxyIgnoredAddresses() As String
	''' <summary>
	''' Proxy setting to communicate with the Internet through a third-party component.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Function getWebProxy() As System.Net.WebProxy
End Interface

#End Region

#Region "Language"
''' <summary>
''' Language is read-only here; switching language goes through IBLanguageManager.SetLanguage.
''' </summary>
Public Interface IDLanguageManager

	Sub Load()
	''' <summary>
	''' The keyword is typed Object, so any value compiles, whether a boxed enum or anything
	''' else. A keyword of the wrong type can only show up at run time.
	''' </summary>
	Function GetValue(ByVal p_Keyword As Object) As String
	ReadOnly Property Language() As String

End Interface

Public Interface IBLanguageManager

	''' <summary>
	''' Gets the value depending on the chosen language.
	''' </summary>
	''' <param name="p_Keyword">A resource Enum.</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Function GetValue(ByVal p_Keyword As Object) As String
	''' <summary>
	''' The language is given as a String, and the contract does not fix which values are
	''' accepted.
	''' </summary>
	Sub SetLanguage(ByVal p_Language As String)
	''' <summary>
	''' IsLoaded lets a caller check the state before calling GetValue. The contract does not
	''' say what GetValue returns before loading.
	''' </summary>
	Function IsLoaded() As Boolean

End Interface
#End Region

#Region "App Version"

''' <summary>
''' DownloadNewPluginVersion and DownloadLanguageFile both return a String, and the contract
''' does not fix what that string holds.
''' </summary>
Public Interface IDAppInfos

	Sub LoadRunningAppInfos()
	Sub LoadNewestAppInfos()
	Sub InstallLanguageFile(ByRef language As String)
	''' <summary>
	''' This takes no arguments, so which installer gets downloaded is decided inside the
	''' implementation.
	''' </summary>
	Function DownloadNewPluginVersion() As String
	Function getSystemLanguage() As String
	Function getArcMapRunningVersion() As String
	Function DownloadLanguageFile(ByVal languageUrl As String) As String

End Interface

''' <summary>
''' Each installer entry pairs one ArcMap version string with one VersionUrl.
''' </summary>
Public Interface IBinstaller
	Property ArcmapVersion() As String
	Property VersionUrl() As String
End Interface

Public Interface IBAppInfos
	Property VersionNumber() As String
	Property VersionUpgradeLevel() As String 'major, minor, maintenance
	''' <summary>
	''' ReadOnly only removes the setter. List(Of IBinstaller) itself allows changes, so whether
	''' callers can alter the installer set depends on what the implementation returns.
	''' </summary>
	ReadOnly Property Installers() As List(Of IBinstaller)
	''' <summary>
	''' The lookup is keyed by the ArcMap version string, matching the ArcmapVersion that
	''' AddInstallerUrl pairs with a URL.
	''' </summary>
	Function GetInstallerUrl(ByVal arcmapversion As String) As String
	Function AddInstallerUrl(ByVal arcmapversion As String, ByVal versionUrl As String) As IBinstaller
	Function getAvailableLanguages() As List(Of String)
	Property AvailableLanguagesUrlPattern() As String
	Function getLanguageUrl(ByRef language As String) As String
End Interface
''' <summary>
''' getNewestAppInfos and getRunningAppInfos return the same IBAppInfos shape, so their
''' VersionNumber and VersionUpgradeLevel can be compared field by field.
''' </summary>
Public Interface IBAppInfosManager
	Sub Load()
	Function getNewestAppInfos() As IBAppInfos
	Sub CheckForNewVersion()
	Function getRunningAppInfos() As IBAppInfos
	Function getArcMapRunningVersion() As String
	Function getSystemLanguage() As String
	Property IsAnInstallationRunning() As Boolean
	''' <summary>
	''' The path is passed ByRef, so the implementation may reassign the caller's variable.
	''' </summary>
	Sub InstallAllLanguageFiles(ByRef installDirAbsolutePath As String)
End Interface
#End Region

#Region "Quicklook"
''' <summary>
''' Manage the quicklooks.
''' </summary>
''' <remarks></remarks>
Public Interface IBQuickLookmanager
	''' <summary>
	''' userLogin and userPassword default to an empty string when omitted. Being ByRef, they
	''' can be overwritten in the caller. URL and id are ByVal here but ByRef in
	''' IDQuickLookManager, so the two signatures cannot share one implementing member.
	''' </summary>
	Function DownloadQuicklook(ByVal imgURL_ As String, ByVal imgId_ As String, Optional ByRef userLogin As String = "", Optional ByRef userPassword As String = "") As String
End Interface

Public Interface IDQuickLookManager
	''' <summary>
	''' Every parameter is ByRef, including the optional credentials, which default to an empty
	''' string when the caller leaves them out.
	''' </summary>
	Function DownloadQuickLook(ByRef url As String, ByRef idQuickLook As String, Optional ByRef userLogin As String = "", Optional ByRef userPassword As String = "") As String
End Interface
#End Region

#Region "CCO"
''' <summary>
''' Manage the results from CCO.
''' </summary>
''' <remarks></remarks>
Public Interface IDCCOResultManager
	''' <summary>
	''' Sets the request value (XML for POST)
	''' </summary>
	''' <param name="p_Value">The value of the request (XML String).</param>
	''' <remarks></remarks>
	Sub SetRequest(ByRef p_Value As String)
	''' <summary>
	''' Gets the file used to store the response and extract details.
	''' </summary>
	''' <returns>The path to the response file.</returns>
	''' <remarks></remarks>
	Function GetResponse() As String
	''' <summary>
	''' Sets the text response value
	''' </summary>
	''' <param name="p_Value">The string response.</param>
	''' <remarks></remarks>
	Sub SetResponse(ByRef p_Value As String)
	''' <summary>
	''' Sets the text response value. If the output file is not a XML, throws an exception.
	''' </summary>
	''' <param name="p_Value">The XML response file.</param>
	''' <remarks></remarks>
	Sub SetResponseXML(ByRef p_Value As String)
	''' <summary>
	''' Create the result directory and file. Set the response path.
	''' </summary>
	''' <remarks></remarks>
	Sub Create(ByRef p_Path As String)
End Interface

''' <summary>
''' The response path is passed in explicitly here, whereas IDCCOResultManager.GetResponse takes
''' no argument and returns a path.
''' </summary>
Public Interface IBCCOResultManager
	''' <summary>
	''' Gets the string of the XML response if exists, throw an application exception otherwise.
	''' </summary>
	''' <returns></returns>
	Function GetResponse(ByVal p_Path As String) As String
End Interface

#End Region

''' <summary>
''' The three IsASearchBy flags are separate Booleans, so nothing in this contract stops two or
''' more of them from being True at the same time.
''' </summary>
Public Interface IBCriterias
	''' <summary>
	''' Defines is the search considered is a search by dali ids
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property IsASearchByIds() As Boolean
	''' <summary>
	''' Defines is the search considered is a search by country 
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property IsASearchByCountry() As Boolean
	''' <summary>
	''' Defines is the search considered is a search by cco 
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property IsASearchByCCO() As Boolean
	''' <summary>
	''' The date representing the most ancient date from which 
	''' scenes are acquired.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a datetime</remarks>
	Property StartDate() As DateTime
	''' <summary>
	''' The date representing the most recent date from which 
	''' scenes are acquired.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a datetime</remarks>
	Property EndDate() As DateTime
	''' <summary>
	''' Defines if archiving station is specified.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a boolean</remarks>
	Property UseArchiveStation() As Boolean
	''' <summary>
	''' The code of an archiving station.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a string</remarks>
	Property ArchiveStationCode() As String
	''' <summary>
	''' The maximal cloud coverage ratio allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be between 0 and 1</remarks>
	Property MaxCloudCoverage() As Double
	''' <summary>
	''' The minimal incidence angle allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property MinIncidence() As Double
	''' <summary>
	''' The maximal incidence angle allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Must be a float</remarks>
	Property MaxIncidence() As Double
	''' <summary>
	''' The AOI of the scene quadrangle.
	''' </summary>
	''' <value></value>
	''' <remarks>Quadrangle object</remarks>
	Property Rectangle() As IQuadrangle

	''' <summary>
	''' Rectangle and Polygon are separate properties, and nothing here keeps them describing
	''' the same area.
	''' </summary>
	Property Polygon() As IPolygon

	Property SensorFamily() As String
	''' <summary>
	''' The minimal resolution allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Float</remarks>
	Property MinResolution() As Double
	''' <summary>
	''' The maximal resolution allowed.
	''' </summary>
	''' <value></value>
	''' <remarks>Float</remarks>
	Property MaxResolution() As Double
	''' <summary>
	''' Defines the search using specente ids
	''' </summary>
	''' <value></value>
	''' <remarks>List of string</remarks>
	Property SearchDaliIDs() As List(Of String)
	''' <summary>
	''' These id lists are kept apart from SearchDaliIDs, and each is a List(Of String) of its
	''' own.
	''' </summary>
	Property SearchPhrIDs() As List(Of String)
	Property SearchSpo67IDs() As List(Of String)
	''' <summary>
	''' The search is performed on all countries scene contained in this file 
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property SearchCountryFile() As String
	''' <summary>
	''' The search using Id and Acquired date
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property SearchADMDates() As String
	''' <summary>
	''' SearchADMProducts is typed String, like the other ADM search values.
	''' </summary>
	Property SearchADMProducts() As String
	''' <summary>
	''' Defines the search using Id
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property SearchADMMaxCloud() As String
	''' <summary>
	''' ADM limits such as the maximum angle and maximum cloud are typed String, so callers
	''' format the number themselves before assigning it.
	''' </summary>
	Property SearchADMMaxAngle() As String
	''' <summary>
	''' Defines the search using geometry
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property SearchADMGeometry() As String
	''' <summary>
	''' Defines the search with Threater code
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property SearchADMCountry() As String
	''' <summary>
	''' Message output from criteria
	''' </summary>
	''' <value></value>
	''' <remarks>List of sting</remarks>
	Property CriteriaProblemMessage() As String
	''' <summary>
	''' The CCO parameters used by a search are held on the criteria object, separate from
	''' IBSettings.CCOParameters.
	''' </summary>
	Property SearchCCOParameters() As IBCCOParameters
End Interface

#Region "Export"

''' <summary>
''' IDExportManager and IBExportScenesManager declare the same signature, so one method can
''' implement both through a single Implements clause.
''' </summary>
Public Interface IDExportManager
	''' <summary>
	''' ExportScenes is passed ByRef, so an implementation may replace the caller's object and
	''' not just change it.
	''' </summary>
	Function ExportScenesAs(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String, ByVal OutputDir As String) As String

End Interface

Public Interface IBExportScenesManager
	Function ExportScenesAs(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String, ByVal OutputDir As String) As String

End Interface

Public Interface IBExportScenes
	''' <summary>
	''' Provide the ID result associated to the global exported image
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [ResultID]() As String


	''' <summary>
	''' The satellite name is a String kept at the level of the exported set, next to ResultID.
	''' </summary>
	Property [SatName]() As String


	''' <summary>
	''' Provide the acquisition result date of the scene
	''' </summary>
	''' <value></value>
	''' <remarks>DateTime</remarks>
	Property [ResultDate]() As Date

	''' <summary>
	''' Provide the path to the global exported image
	''' </summary>
	''' <value></value>
	''' <remarks>An ESRI string</remarks>
	Property [GlobalImgPath]() As String


	''' <summary>
	''' Provide the geometry of the scenes covered by the AOI
	''' </summary>
	''' <value></value>
	''' <remarks>An IGeometricFigure</remarks>
	Property [AOI]() As IGeometricFigure

	''' <summary>
	''' Provide the list of criterias of scenes covered by the AOI
	''' </summary>
	Function getScenesCriterias() As List(Of IBExportSceneCriteria)

End Interface

''' <summary>
''' Several descriptive values are Strings, including resolution, shift and incidence angle.
''' Only the acquisition date, cloud percent, centre point, coordinates and quicklook are typed
''' more specifically.
''' </summary>
Public Interface IBExportSceneCriteria

	''' <summary>
	''' Provide the reference of the scene 
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneReference]() As String

	''' <summary>
	''' Provide the name of the satellite of the scene
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneSatelliteName]() As String


	''' <summary>
	''' Provide the resolution
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneKOverJ]() As String

	''' <summary>
	''' Provide the maximum shift
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [MaxShift]() As String

	''' <summary>
	''' Provide the acquisition date
	''' </summary>
	''' <value></value>
	''' <remarks>Datetime</remarks>
	Property [SceneAcquisitionDate]() As Date

	''' <summary>
	''' Provide the cloud percent
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneCloudPercent]() As Double


	''' <summary>
	''' The rating is kept as a String next to the numeric SceneCloudPercent, and nothing here
	''' keeps the two consistent.
	''' </summary>
	Property [SceneCloudCoverRating]() As String

	''' <summary>
	''' Provide the coordinates of the scene centre
	''' </summary>
	''' <value></value>
	''' <remarks>A point</remarks>
	Property [SceneCentrePoint]() As LatLng

	''' <summary>
	''' Provide the incidence angle
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneIncidenceAngle]() As String

	''' <summary>
	''' Provide the spectral band
	''' </summary>
	''' <value></value>
	''' <remarks>String</remarks>
	Property [SceneSpectralBand]() As String

	''' <summary>
	''' The along-track shift is a String, as MaxShift is.
	''' </summary>
	Property [SceneShiftAlongTrack]() As String

	''' <summary>
	''' Provide the coordinates of the scene
	''' </summary>
	''' <value></value>
	''' <remarks>An IGeometricFigure</remarks>
	Property [SceneCoordinates]() As IGeometricFigure
	''' <summary>
	''' Provide the quicklook of the scene
	''' </summary>
	''' <value></value>
	''' <remarks>An Irectangle object</remarks>
	Property [SceneQuicklook]() As IBExportSceneQuicklook

	''' <summary>
	''' Mode, satellite and image quality code are stored as Strings with no format fixed by
	''' this contract.
	''' </summary>
	Property [SceneMode]() As String
	Property [SceneSat]() As String
	Property [SceneImgQualityCode]() As String

End Interface

''' <summary>
''' This pairs a local image path and a source URL with bounds given as an IRectangle.
''' </summary>
Public Interface IBExportSceneQuicklook
	''' <summary>
	''' Provide the ID reference of the associated scene
	''' </summary>
	''' <value></value>
	''' <remarks>String.</remarks>
	Property [ImgPath]() As String

	''' <summary>
	''' The URL is a plain String, and nothing here checks that it is well formed.
	''' </summary>
	Property [URL]() As String
	''' <summary>
	''' Provide the Irectangle object
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property [Bounds]() As IRectangle

End Interface

#End Region
