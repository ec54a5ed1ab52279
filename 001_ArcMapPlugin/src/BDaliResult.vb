''' <summary>
''' Carries one search result as returned in the list from BDaliResultManager.GetResults. It holds
''' identifiers and URLs, acquisition date, satellite and sensor details, resolution and incidence,
''' cloud and snow cover, shift values, centre point, footprint, product type and quality code. The
''' constructor starts the footprint and centre point as fresh instances, while the strings start as
''' Nothing and the numbers as 0. The properties store whatever is assigned, with no parsing or
''' range checks.
''' </summary>
Public Class BDaliResult
    Implements IBDaliResult
    Private m_id As String
    Private m_metadataUrl As String
    Private m_imageUrl As String
    ''' <summary>
    ''' The acquisition date is held as text here, unlike the Date-typed dates on BCriterias, so a
    ''' caller needing a Date has to parse it.
    ''' </summary>
    Private m_acquisitionDate As String
    Private m_satellite As String
    Private m_satelliteFamily As String
    ''' <summary>
    ''' Resolution and IncidenceAngle are stored as given, with no unit conversion.
    ''' </summary>
    Private m_resolution As Double
    Private m_incidenceAngle As Double
    Private m_sensorFamily As String
    Private m_archivingStation As String
    ''' <summary>
    ''' Cloud and snow cover are stored as given, with no clamping to 0..100.
    ''' </summary>
    Private m_cloudCoverPercentage As Double
    Private m_snowCoverPercentage As Double
    ''' <summary>
    ''' Shift, MinShift and MaxShift are strings, so no numeric order between them is checked or
    ''' enforced.
    ''' </summary>
    Private m_shift As String
    Private m_minShift As String
    Private m_maxShift As String
    Private m_sceneCenterPoint As LatLng
    Private m_quadrangle As Quadrangle
    Private m_productType As String
    Private m_QualityCode As String

    ''' <summary>
    ''' Both members are created here, so a result that never has its footprint or centre assigned
    ''' still reads back the default instances.
    ''' </summary>
    Public Sub New()
        m_quadrangle = New Quadrangle
        m_sceneCenterPoint = New LatLng
    End Sub

    Public Property Id() As String Implements IBDaliResult.Id
        Get
            Return m_id
        End Get
        Set(ByVal value As String)
            m_id = value
        End Set
    End Property

    Public Property MetadataUrl() As String Implements IBDaliResult.MetadataUrl
        Get
            Return m_metadataUrl
        End Get
        Set(ByVal value As String)
            m_metadataUrl = value
        End Set
    End Property

    Public Property ImageUrl() As String Implements IBDaliResult.ImageUrl
        Get
            Return m_imageUrl
        End Get
        Set(ByVal value As String)
            m_imageUrl = value
        End Set
    End Property

    Public Property AcquisitionDate() As String Implements IBDaliResult.AcquisitionDate
        Get
            Return m_acquisitionDate
        End Get
        Set(ByVal value As String)
            m_acquisitionDate = value
        End Set
    End Property

    Public Property Satellite() As String Implements IBDaliResult.Satellite
        Get
            Return m_satellite
        End Get
        Set(ByVal value As String)
            m_satellite = value
        End Set
    End Property

    Public Property SatelliteFamily() As String Implements IBDaliResult.SatelliteFamily
        Get
            Return m_satelliteFamily
        End Get
        Set(ByVal value As String)
            m_satelliteFamily = value
        End Set
    End Property

    Public Property Resolution() As Double Implements IBDaliResult.Resolution
        Get
            Return m_resolution
        End Get
        Set(ByVal value As Double)
            m_resolution = value
        End Set
    End Property

    Public Property IncidenceAngle() As Double Implements IBDaliResult.IncidenceAngle
        Get
            Return m_incidenceAngle
        End Get
        Set(ByVal value As Double)
            m_incidenceAngle = value
        End Set
    End Property

    Public Property SensorFamily() As String Implements IBDaliResult.SensorFamily
        Get
            Return m_sensorFamily
        End Get
        Set(ByVal value As String)
            m_sensorFamily = value
        End Set
    End Property

    Public Property ArchivingStation() As String Implements IBDaliResult.ArchivingStation
        Get
            Return m_archivingStation
        End Get
        Set(ByVal value As String)
            m_archivingStation = value
        End Set
    End Property

    Public Property CloudCoverPercentage() As Double Implements IBDaliResult.CloudCoverPercentage
        Get
            Return m_cloudCoverPercentage
        End Get
        Set(ByVal value As Double)
            m_cloudCoverPercentage = value
        End Set
    End Property

    Public Property SnowCoverPercentage() As Double Implements IBDaliResult.SnowCoverPercentage
        Get
            Return m_snowCoverPercentage
        End Get
        Set(ByVal value As Double)
            m_snowCoverPercentage = value
        End Set
    End Property

    Public Property Shift() As String Implements IBDaliResult.Shift
        Get
            Return m_shift
        End Get
        Set(ByVal value As String)
            m_shift = value
        End Set
    End Property
    Public Property MinShift() As String Implements IBDaliResult.MinShift
        Get
            Return m_minShift
        End Get
        Set(ByVal value As String)
            m_minShift = value
        End Set
    End Property
    Public Property MaxShift() As String Implements IBDaliResult.MaxShift
        Get
            Return m_maxShift
        End Get
        Set(ByVal value As String)
            m_maxShift = value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts any value, including Nothing, and replaces the instance made by the
    ''' constructor.
    ''' </summary>
    Public Property SceneCenterPoint() As LatLng Implements IBDaliResult.SceneCenterPoint
        Get
            Return m_sceneCenterPoint
        End Get
        Set(ByVal value As LatLng)
            m_sceneCenterPoint = value
        End Set
    End Property

    ''' <summary>
    ''' The footprint is typed as the concrete Quadrangle, whereas BCriterias.Rectangle uses
    ''' IQuadrangle.
    ''' </summary>
    Public Property Quadrangle As Quadrangle Implements IBDaliResult.Quadrangle
        Get
            Return m_quadrangle
        End Get
        Set(value As Quadrangle)
            m_quadrangle = value
        End Set
    End Property

    ''' <summary>
    ''' The product type is kept as free text with no check against a list of known values.
    ''' </summary>
    Public Property ProductType() As String Implements IBDaliResult.ProductType
        Get
            Return m_productType
        End Get
        Set(ByVal value As String)
            m_productType = value
        End Set
    End Property

    ''' <summary>
    ''' The quality code is stored as given; nothing in this class reads or interprets it.
    ''' </summary>
    Public Property QualityCode() As String Implements IBDaliResult.QualityCode
        Get
            Return m_QualityCode
        End Get
        Set(value As String)
            m_QualityCode = value
        End Set
    End Property
End Class
