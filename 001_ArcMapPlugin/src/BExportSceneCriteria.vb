Imports ESRI.ArcGIS.Geometry
''' <summary>
''' Describes one exported scene: its reference, satellite, acquisition figures, centre point,
''' angles, footprint and quicklook. Values are stored as given, and no setter parses or validates
''' them.
''' </summary>
Public Class BExportSceneCriteria
    Implements IBExportSceneCriteria

    ''' <summary>
    ''' Most scene attributes are strings even where they read as numbers or codes, so no unit or
    ''' format is enforced here.
    ''' </summary>
    Private m_SceneReference As String
    Private m_SceneSatelliteName As String
    Private m_SceneKOverJ As String
    Private m_MaxShift As String
    ''' <summary>
    ''' Date is a value type, so an unset acquisition date reads as Date.MinValue rather than
    ''' Nothing.
    ''' </summary>
    Private m_SceneAcquisitionDate As Date
    ''' <summary>
    ''' Cloud cover is held twice, as a Double percentage and as a separate rating string, and
    ''' neither is derived from the other.
    ''' </summary>
    Private m_SceneCloudPercent As Double
    Private m_SceneCloudCoverRating As String
    ''' <summary>
    ''' The centre point and the footprint in SceneCoordinates are separate fields, so setting one
    ''' does not update the other.
    ''' </summary>
    Private m_SceneCentrePoint As LatLng
    ''' <summary>
    ''' The incidence angle is a string here, unlike the numeric bounds in BIncidenceAngle.
    ''' </summary>
    Private m_SceneIncidenceAngle As String
    Private m_SceneSpectralBand As String
    Private m_SceneShiftAlongTrack As String
    ''' <summary>
    ''' The constructor fills this with an empty BExportSceneQuicklook, so it is never Nothing
    ''' unless a caller assigns Nothing.
    ''' </summary>
    Private m_SceneQuicklook As IBExportSceneQuicklook
    Private m_SceneCoordinates As IGeometricFigure
    Private m_SceneMode As String
    ''' <summary>
    ''' SceneSat and SceneSatelliteName are two independent strings, and nothing keeps them in step.
    ''' </summary>
    Private m_SceneSat As String
    ''' <summary>
    ''' The quality code is kept as text, and no set of allowed codes is checked.
    ''' </summary>
    Private m_SceneImgQualityCode As String

    ''' <summary>
    ''' Creating the quicklook here lets callers set SceneQuicklook.ImgPath, URL or Bounds right
    ''' after New without a Nothing check.
    ''' </summary>
    Public Sub New()
        Me.SceneQuicklook = New BExportSceneQuicklook()
    End Sub

    Public Property SceneReference() As String Implements IBExportSceneCriteria.SceneReference
        Get
            Return m_SceneReference
        End Get
        Set(ByVal value As String)
            m_SceneReference = value
        End Set
    End Property

    Public Property SceneSatelliteName() As String Implements IBExportSceneCriteria.SceneSatelliteName
        Get
            Return m_SceneSatelliteName
        End Get
        Set(ByVal value As String)
            m_SceneSatelliteName = value
        End Set
    End Property

    Public Property SceneKOverJ() As String Implements IBExportSceneCriteria.SceneKOverJ
        Get
            Return m_SceneKOverJ
        End Get
        Set(ByVal value As String)
            m_SceneKOverJ = value
        End Set
    End Property

    Public Property MaxShift() As String Implements IBExportSceneCriteria.MaxShift
        Get
            Return m_MaxShift
        End Get
        Set(ByVal value As String)
            m_MaxShift = value
        End Set
    End Property

    Public Property SceneAcquisitionDate() As Date Implements IBExportSceneCriteria.SceneAcquisitionDate
        Get
            Return m_SceneAcquisitionDate
        End Get
        Set(ByVal value As Date)
            m_SceneAcquisitionDate = value
        End Set
    End Property

    ''' <summary>
    ''' There is no range check, so values above 100 or below 0 are stored as given.
    ''' </summary>
    Public Property SceneCloudPercent() As Double Implements IBExportSceneCriteria.SceneCloudPercent
        Get
            Return m_SceneCloudPercent
        End Get
        Set(ByVal value As Double)
            m_SceneCloudPercent = value
        End Set
    End Property

    Public Property SceneCloudCoverRating() As String Implements IBExportSceneCriteria.SceneCloudCoverRating
        Get
            Return m_SceneCloudCoverRating
        End Get
        Set(ByVal value As String)
            m_SceneCloudCoverRating = value
        End Set
    End Property

    Public Property SceneCentrePoint() As LatLng Implements IBExportSceneCriteria.SceneCentrePoint
        Get
            Return m_SceneCentrePoint
        End Get
        Set(ByVal value As LatLng)
            m_SceneCentrePoint = value
        End Set
    End Property
    Public Property SceneIncidenceAngle() As String Implements IBExportSceneCriteria.SceneIncidenceAngle
        Get
            Return m_SceneIncidenceAngle
        End Get
        Set(ByVal value As String)
            m_SceneIncidenceAngle = value
        End Set
    End Property

    Public Property SceneSpectralBand() As String Implements IBExportSceneCriteria.SceneSpectralBand
        Get
            Return m_SceneSpectralBand
        End Get
        Set(ByVal value As String)
            m_SceneSpectralBand = value
        End Set
    End Property

    Public Property SceneShiftAlongTrack() As String Implements IBExportSceneCriteria.SceneShiftAlongTrack
        Get
            Return m_SceneShiftAlongTrack
        End Get
        Set(ByVal value As String)
            m_SceneShiftAlongTrack = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the instance created in New. Assigning Nothing is allowed, and the
    ''' getter then returns Nothing.
    ''' </summary>
    Public Property SceneQuicklook() As IBExportSceneQuicklook Implements IBExportSceneCriteria.SceneQuicklook
        Get
            Return m_SceneQuicklook
        End Get
        Set(ByVal value As IBExportSceneQuicklook)
            m_SceneQuicklook = value
        End Set
    End Property

    Public Property SceneCoordinates() As IGeometricFigure Implements IBExportSceneCriteria.SceneCoordinates
        Get
            Return m_SceneCoordinates
        End Get
        Set(ByVal value As IGeometricFigure)
            m_SceneCoordinates = value
        End Set
    End Property

    Public Property SceneMode() As String Implements IBExportSceneCriteria.SceneMode
        Get
            Return m_SceneMode
        End Get
        Set(ByVal value As String)
            m_SceneMode = value
        End Set
    End Property

    Public Property SceneSat() As String Implements IBExportSceneCriteria.SceneSat
        Get
            Return m_SceneSat
        End Get
        Set(ByVal value As String)
            m_SceneSat = value
        End Set
    End Property

    Public Property SceneImgQualityCode() As String Implements IBExportSceneCriteria.SceneImgQualityCode
        Get
            Return m_SceneImgQualityCode
        End Get
        Set(ByVal value As String)
            m_SceneImgQualityCode = value
        End Set
    End Property

End Class
