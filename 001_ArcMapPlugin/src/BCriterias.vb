''' <summary>
''' Holds the search parameters: date window, cloud and incidence limits, search area, sensor and
''' resolution range, ID lists per family, country (ADM) and CCO options, and the archive-station
''' choice. The constructor calls Init, which fills the sensor, resolution, station, dates, cloud
''' cover and maximum incidence from BSettings. Every other field stays at its type default (0,
''' False or Nothing) until a caller sets it. The object is mutable, and BSearchManager keeps one
''' instance and overwrites its fields in place before each request. The properties are plain
''' get/set with no range or ordering checks.
''' </summary>
Public Class BCriterias
    Implements IBCriterias

    ''' <summary>
    ''' StartDate and EndDate are exposed as Date but stored as String, so each set turns the Date
    ''' into text and each get converts that text back through VB's implicit conversions.
    ''' </summary>
    Private m_startDate As String
    Private m_endDate As String
    ''' <summary>
    ''' No check here ties MinIncidence to MaxIncidence. The only clamping in the shown code is
    ''' BSearchManager.CheckCriterias, which limits both to -60..60 for DALI.
    ''' </summary>
    Private m_maxCloudCoverage As Double
    Private m_minIncidence As Double
    Private m_maxIncidence As Double
    ''' <summary>
    ''' Rectangle and Polygon are alternative search areas. BSearchManager.executeRequest clears
    ''' both and then sets at most one of them from the AOI.
    ''' </summary>
    Private m_quadrangle As IQuadrangle
    Private m_polygon As IPolygon
    Private m_sensorFamily As String
    Private m_minResolution As Double
    Private m_maxResolution As Double
    ''' <summary>
    ''' The three ID lists are not created by the constructor or Init, so they read as Nothing until
    ''' a caller assigns a list.
    ''' </summary>
    Private m_seachDaliIDs As List(Of String)
    Private m_seachPhrIDs As List(Of String)
    Private m_seachSpo67IDs As List(Of String)
    ''' <summary>
    ''' BSearchManager.executeRequest branches on the country and CCO flags but not on this one.
    ''' </summary>
    Private m_isASearchByIds As Boolean
    Private m_isASearchByCCO As Boolean

    ''' <summary>
    ''' executeRequest tests IsASearchByCountry before IsASearchByCCO, so when both are True only
    ''' the country (ADM) search runs.
    ''' </summary>
    Private m_isASearchByCountry As Boolean
    Private m_searchCountryFile As String

    ''' <summary>
    ''' The ADM values are kept as raw strings; this class neither parses nor validates them.
    ''' </summary>
    Private m_SearchADMDates As String
    Private m_SearchADMProducts As String
    Private m_SearchADMMaxAngle As String
    Private m_SearchADMMaxCloud As String
    Private m_SearchADMGeometry As String
    Private m_SearchADMCountry As String
    ''' <summary>
    ''' Init does not set this message, so it stays Nothing until a caller writes one.
    ''' </summary>
    Private m_CriteriaProblemMessage As String
    ''' <summary>
    ''' Init leaves this Nothing; BSearchManager.InitCriterias fills it from
    ''' BSettings.CCOParameters.
    ''' </summary>
    Private m_SearchCCOParameters As IBCCOParameters
    Private m_UseArchiveStation As Boolean
    Private m_ArchiveStationCode As String


    ''' <summary>
    ''' Because Init runs here, BSettings.GetInstance must be usable whenever a BCriterias is
    ''' created.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub
    Public Property StartDate() As Date Implements IBCriterias.StartDate
        Get
            Return m_startDate
        End Get
        Set(ByVal value As Date)
            m_startDate = value
        End Set
    End Property

    Public Property EndDate() As Date Implements IBCriterias.EndDate
        Get
            Return m_endDate
        End Get
        Set(ByVal value As Date)
            m_endDate = value
        End Set
    End Property

    Public Property MaxCloudCoverage() As Double Implements IBCriterias.MaxCloudCoverage
        Get
            Return m_maxCloudCoverage
        End Get
        Set(ByVal value As Double)
            m_maxCloudCoverage = value
        End Set
    End Property

    Public Property MinIncidence() As Double Implements IBCriterias.MinIncidence
        Get
            Return m_minIncidence
        End Get
        Set(ByVal value As Double)
            m_minIncidence = value
        End Set
    End Property

    Public Property MaxIncidence() As Double Implements IBCriterias.MaxIncidence
        Get
            Return m_maxIncidence
        End Get
        Set(ByVal value As Double)
            m_maxIncidence = value
        End Set
    End Property

    Public Property Rectangle() As IQuadrangle Implements IBCriterias.Rectangle
        Get
            Return m_quadrangle
        End Get
        Set(ByVal value As IQuadrangle)
            m_quadrangle = value
        End Set
    End Property

    Public Property Polygon() As IPolygon Implements IBCriterias.Polygon
        Get
            Return m_polygon
        End Get
        Set(ByVal value As IPolygon)
            m_polygon = value
        End Set
    End Property

    Public Property SensorFamily() As String Implements IBCriterias.SensorFamily
        Get
            Return m_sensorFamily
        End Get
        Set(ByVal value As String)
            m_sensorFamily = value
        End Set
    End Property

    Public Property MinResolution() As Double Implements IBCriterias.MinResolution
        Get
            Return m_minResolution
        End Get
        Set(ByVal value As Double)
            m_minResolution = value
        End Set
    End Property

    Public Property MaxResolution() As Double Implements IBCriterias.MaxResolution
        Get
            Return m_maxResolution
        End Get
        Set(ByVal value As Double)
            m_maxResolution = value
        End Set
    End Property

    Public Property IsASearchByIds() As Boolean Implements IBCriterias.IsASearchByIds
        Get
            Return m_isASearchByIds
        End Get
        Set(ByVal value As Boolean)
            m_isASearchByIds = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the stored list itself, so items added through it change these criteria
    ''' directly.
    ''' </summary>
    Public Property SearchDaliIDs() As System.Collections.Generic.List(Of String) Implements IBCriterias.SearchDaliIDs
        Get
            Return m_seachDaliIDs
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            m_seachDaliIDs = value
        End Set
    End Property

    Public Property SearchPhrIDs() As System.Collections.Generic.List(Of String) Implements IBCriterias.SearchPhrIDs
        Get
            Return m_seachPhrIDs
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            m_seachPhrIDs = value
        End Set
    End Property

    Public Property SearchSpo67IDs() As System.Collections.Generic.List(Of String) Implements IBCriterias.SearchSpo67IDs
        Get
            Return m_seachSpo67IDs
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            m_seachSpo67IDs = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the fields it names to the BSettings defaults and can be called again later. It does
    ''' not touch the ID lists, the search-type flags, the ADM strings, CriteriaProblemMessage,
    ''' Rectangle, SearchCCOParameters or MinIncidence.
    ''' </summary>
    Public Sub Init()
        SensorFamily = BSettings.GetInstance.Sensor.SensorType
        MinResolution = BSettings.GetInstance.Sensor.FromCursorResolution
        MaxResolution = BSettings.GetInstance.Sensor.ToCursorResolution
        UseArchiveStation = BSettings.GetInstance.UseArchiveStation
        ArchiveStationCode = BSettings.GetInstance.ArchiveStationCode
        ' EndDate is set first because StartDate is computed from it.
        EndDate = DateTime.Now
        StartDate = EndDate.Subtract(TimeSpan.FromDays(NumberUtils.ToDouble(CStr(BSettings.GetInstance.AoiContraints.DefaultAcquisitionPeriodDays))))
        MaxCloudCoverage = BSettings.GetInstance.AoiContraints.MaxCloudCoverage
        ' Only the upper incidence bound comes from settings here, and MinIncidence keeps its
        ' current value (0 on a new instance). BSearchManager.InitCriterias also sets MinIncidence
        ' from IncidenceAngle.FromDegree.
        MaxIncidence = BSettings.GetInstance.IncidenceAngle.ToDegree
        ' Gives Polygon a value built from a comma-separated coordinate text with "," as
        ' separator. executeRequest later replaces or clears it for each request.
        Polygon = New Polygon("0,0,0.1,0.1,0.2,0,0,0", ",")
    End Sub

    Public Property IsASearchByCountry() As Boolean Implements IBCriterias.IsASearchByCountry
        Get
            Return m_isASearchByCountry
        End Get
        Set(ByVal value As Boolean)
            m_isASearchByCountry = value
        End Set
    End Property

    Public Property SearchCountryFile() As String Implements IBCriterias.SearchCountryFile
        Get
            Return m_searchCountryFile
        End Get
        Set(ByVal value As String)
            m_searchCountryFile = value
        End Set
    End Property

    Public Property SearchADMDates() As String Implements IBCriterias.SearchADMDates
        Get
            Return m_SearchADMDates
        End Get
        Set(ByVal value As String)
            m_SearchADMDates = value
        End Set
    End Property

    Public Property SearchADMProducts() As String Implements IBCriterias.SearchADMProducts
        Get
            Return m_SearchADMProducts
        End Get
        Set(ByVal value As String)
            m_SearchADMProducts = value
        End Set
    End Property

    Public Property SearchADMMaxAngle() As String Implements IBCriterias.SearchADMMaxAngle
        Get
            Return m_SearchADMMaxAngle
        End Get
        Set(ByVal value As String)
            m_SearchADMMaxAngle = value
        End Set
    End Property

    Public Property SearchADMMaxCloud() As String Implements IBCriterias.SearchADMMaxCloud
        Get
            Return m_SearchADMMaxCloud
        End Get
        Set(ByVal value As String)
            m_SearchADMMaxCloud = value
        End Set
    End Property

    Public Property SearchADMGeometry() As String Implements IBCriterias.SearchADMGeometry
        Get
            Return m_SearchADMGeometry
        End Get
        Set(ByVal value As String)
            m_SearchADMGeometry = value
        End Set
    End Property

    Public Property SearchADMCountry() As String Implements IBCriterias.SearchADMCountry
        Get
            Return m_SearchADMCountry
        End Get
        Set(ByVal value As String)
            m_SearchADMCountry = value
        End Set
    End Property

    Public Property CriteriaProblemMessage() As String Implements IBCriterias.CriteriaProblemMessage
        Get
            Return m_CriteriaProblemMessage
        End Get
        Set(ByVal value As String)
            m_CriteriaProblemMessage = value
        End Set
    End Property

    Public Property ArchiveStationCode() As String Implements IBCriterias.ArchiveStationCode
        Get
            Return m_ArchiveStationCode
        End Get
        Set(ByVal value As String)
            m_ArchiveStationCode = value
        End Set
    End Property

    Public Property UseArchiveStation() As Boolean Implements IBCriterias.UseArchiveStation
        Get
            Return m_UseArchiveStation
        End Get
        Set(ByVal value As Boolean)
            m_UseArchiveStation = value
        End Set
    End Property

    Public Property IsASearchByCCO() As Boolean Implements IBCriterias.IsASearchByCCO
        Get
            Return m_isASearchByCCO
        End Get
        Set(ByVal value As Boolean)
            m_isASearchByCCO = value
        End Set
    End Property

    Public Property SearchCCOParameters As IBCCOParameters Implements IBCriterias.SearchCCOParameters
        Get
            Return m_SearchCCOParameters
        End Get
        Set(value As IBCCOParameters)
            m_SearchCCOParameters = value
        End Set
    End Property
End Class
