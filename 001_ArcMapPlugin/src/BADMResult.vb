''' <summary>
''' One record from a search by country. It is a plain property bag: nothing is validated,
''' parsed or derived here.
''' </summary>
Public Class BADMResult
    Implements IBADMResult
    ''' <summary>
    ''' Dates are kept as text exactly as received and are not parsed here.
    ''' </summary>
    Private m_AcquisitionDate As String
    ''' <summary>
    ''' The bounding box corners are stored independently. Nothing enforces Min &lt;= Max, and
    ''' nothing ties them to JSONGeometry.
    ''' </summary>
    Private m_GeometryMaxX As Double
    ''' <summary>
    ''' Each of the four corner fields starts at 0, so a new record holds a zero-size box at the
    ''' origin until all four are set; setting only GeometryMaxX to 10 gives X from 0 to 10 and Y
    ''' from 0 to 0.
    ''' </summary>
    Private m_GeometryMaxY As Double
    Private m_GeometryMinX As Double
    Private m_GeometryMinY As Double
    ''' <summary>
    ''' IndexDate is kept as text, like AcquisitionDate, so a string comparison on it compares
    ''' characters, not points in time.
    ''' </summary>
    Private m_IndexDate As String
    ''' <summary>
    ''' String fields start as Nothing and stay so until assigned, so a getter can return Nothing
    ''' for any text value the source never supplied.
    ''' </summary>
    Private m_Uid As String
    ''' <summary>
    ''' Numeric fields that are never set stay 0. A missing angle, coverage or resolution
    ''' therefore reads the same as a real zero.
    ''' </summary>
    Private m_XZIncidenceAngle As Double
    ''' <summary>
    ''' XZIncidenceAngle, YZIncidenceAngle and Scene_incidenceAngle are three separate fields; none
    ''' is computed from the others.
    ''' </summary>
    Private m_YZIncidenceAngle As Double
    ''' <summary>
    ''' ViewingAngle is not derived from the across-track and along-track angles; each of the three
    ''' holds only what was assigned to it.
    ''' </summary>
    Private m_AcrossTrackViewingAngle As Double
    Private m_AlongTrackViewingAngle As Double
    Private m_ViewingAngle As Double
    ''' <summary>
    ''' The browse and overlay values are kept as received. Nothing here checks their form.
    ''' </summary>
    Private m_Image_browseLarge As String
    ''' <summary>
    ''' The three browse sizes are independent, so a missing size is not filled in from one of the
    ''' others.
    ''' </summary>
    Private m_Image_browseMedium As String
    Private m_Image_browseSmall As String
    ''' <summary>
    ''' The geographic and Mercator overlays are stored side by side with no link between them.
    ''' </summary>
    Private m_Image_overlayGeographic As String
    Private m_Image_overlayMercator As String
    ''' <summary>
    ''' The resolution is stored exactly as given; no unit conversion or rounding takes place.
    ''' </summary>
    Private m_Raster_resolutionMeters As Double
    ''' <summary>
    ''' RemoteSensing_id and Uid are two distinct strings; neither is copied into or checked against
    ''' the other.
    ''' </summary>
    Private m_RemoteSensing_id As String
    Private m_RemoteSensing_provider As String
    ''' <summary>
    ''' Sun azimuth and elevation are not wrapped or clamped, so an azimuth set to 370 reads back as
    ''' 370, not 10.
    ''' </summary>
    Private m_RemoteSensing_sunAzimuth As Double
    Private m_RemoteSensing_sunElevation As Double
    Private m_RemoteSensing_vehicle As String
    ''' <summary>
    ''' Cloud and snow cover are stored without a range check. A value never set reads as 0,
    ''' which looks like a clear scene.
    ''' </summary>
    Private m_Scene_cloudCover As Double
    Private m_Scene_constellation As String
    Private m_Scene_groundStation As String
    ''' <summary>
    ''' Scene_incidenceAngle has no link to the XZ and YZ incidence angles above.
    ''' </summary>
    Private m_Scene_incidenceAngle As Double
    Private m_Scene_name As String
    ''' <summary>
    ''' The orientation angle is kept as given, with no wrap into any fixed range.
    ''' </summary>
    Private m_Scene_orientationAngle As Double
    Private m_Scene_snowCover As Double
    ''' <summary>
    ''' DType is stored as given. This class does not interpret it.
    ''' </summary>
    Private m_DType As String
    ''' <summary>
    ''' Each name and uid pair for archive and product sits in separate fields; setting one never
    ''' changes its partner.
    ''' </summary>
    Private m_Datadoors_archiveName As String
    Private m_Datadoors_archiveUid As String
    Private m_Datadoors_category As String
    Private m_Datadoors_productName As String
    Private m_Datadoors_productUid As String
    ''' <summary>
    ''' Geometry kept as JSON text, separate from the numeric bounding box. Changing one does
    ''' not update the other.
    ''' </summary>
    Private m_JSONGeometry As String

    ''' <summary>
    ''' Each property below implements the IBADMResult member of the same name, so callers that hold
    ''' the interface read and write these same fields.
    ''' </summary>
    Public Property AcquisitionDate() As String Implements IBADMResult.AcquisitionDate
        Get
            ' Returns whatever was last assigned, including Nothing if the setter was never
            ' called.
            Return m_AcquisitionDate
        End Get
        Set(ByVal value As String)
            m_AcquisitionDate = value
        End Set
    End Property

    ''' <summary>
    ''' Double properties store the value with no rounding, so it reads back bit for bit as set.
    ''' </summary>
    Public Property AcrossTrackViewingAngle() As Double Implements IBADMResult.AcrossTrackViewingAngle
        Get
            Return m_AcrossTrackViewingAngle
        End Get
        Set(ByVal value As Double)
            m_AcrossTrackViewingAngle = value
        End Set
    End Property

    Public Property AlongTrackViewingAngle() As Double Implements IBADMResult.AlongTrackViewingAngle
        Get
            Return m_AlongTrackViewingAngle
        End Get
        Set(ByVal value As Double)
            m_AlongTrackViewingAngle = value
        End Set
    End Property

    ''' <summary>
    ''' The Datadoors_ properties are plain text passthroughs, the same as the other string
    ''' properties.
    ''' </summary>
    Public Property Datadoors_archiveName() As String Implements IBADMResult.Datadoors_archiveName
        Get
            Return m_Datadoors_archiveName
        End Get
        Set(ByVal value As String)
            m_Datadoors_archiveName = value
        End Set
    End Property

    Public Property Datadoors_archiveUid() As String Implements IBADMResult.Datadoors_archiveUid
        Get
            Return m_Datadoors_archiveUid
        End Get
        Set(ByVal value As String)
            m_Datadoors_archiveUid = value
        End Set
    End Property

    Public Property Datadoors_category() As String Implements IBADMResult.Datadoors_category
        Get
            Return m_Datadoors_category
        End Get
        Set(ByVal value As String)
            m_Datadoors_category = value
        End Set
    End Property

    Public Property Datadoors_productName() As String Implements IBADMResult.Datadoors_productName
        Get
            Return m_Datadoors_productName
        End Get
        Set(ByVal value As String)
            m_Datadoors_productName = value
        End Set
    End Property

    Public Property Datadoors_productUid() As String Implements IBADMResult.Datadoors_productUid
        Get
            Return m_Datadoors_productUid
        End Get
        Set(ByVal value As String)
            m_Datadoors_productUid = value
        End Set
    End Property

    ''' <summary>
    ''' DType passes through unchanged, like every other string property.
    ''' </summary>
    Public Property DType() As String Implements IBADMResult.DType
        Get
            Return m_DType
        End Get
        Set(ByVal value As String)
            m_DType = value
        End Set
    End Property

    ''' <summary>
    ''' The bounding box setters accept any Double, including NaN or values where Min exceeds
    ''' Max.
    ''' </summary>
    Public Property GeometryMaxX() As Double Implements IBADMResult.GeometryMaxX
        Get
            Return m_GeometryMaxX
        End Get
        Set(ByVal value As Double)
            m_GeometryMaxX = value
        End Set
    End Property

    ''' <summary>
    ''' Code that takes width as MaxX minus MinX gets a negative result when the corners are
    ''' reversed; for example, MinX 5 and MaxX 2 give -3.
    ''' </summary>
    Public Property GeometryMaxY() As Double Implements IBADMResult.GeometryMaxY
        Get
            Return m_GeometryMaxY
        End Get
        Set(ByVal value As Double)
            m_GeometryMaxY = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a minimum larger than the current maximum does not swap the two values.
    ''' </summary>
    Public Property GeometryMinX() As Double Implements IBADMResult.GeometryMinX
        Get
            Return m_GeometryMinX
        End Get
        Set(ByVal value As Double)
            m_GeometryMinX = value
        End Set
    End Property

    Public Property GeometryMinY() As Double Implements IBADMResult.GeometryMinY
        Get
            Return m_GeometryMinY
        End Get
        Set(ByVal value As Double)
            m_GeometryMinY = value
        End Set
    End Property

    ''' <summary>
    ''' Any of the image strings can be Nothing while the others hold values, because each is
    ''' assigned separately.
    ''' </summary>
    Public Property Image_browseLarge() As String Implements IBADMResult.Image_browseLarge
        Get
            Return m_Image_browseLarge
        End Get
        Set(ByVal value As String)
            m_Image_browseLarge = value
        End Set
    End Property

    Public Property Image_browseMedium() As String Implements IBADMResult.Image_browseMedium
        Get
            Return m_Image_browseMedium
        End Get
        Set(ByVal value As String)
            m_Image_browseMedium = value
        End Set
    End Property

    Public Property Image_browseSmall() As String Implements IBADMResult.Image_browseSmall
        Get
            Return m_Image_browseSmall
        End Get
        Set(ByVal value As String)
            m_Image_browseSmall = value
        End Set
    End Property

    Public Property Image_overlayGeographic() As String Implements IBADMResult.Image_overlayGeographic
        Get
            Return m_Image_overlayGeographic
        End Get
        Set(ByVal value As String)
            m_Image_overlayGeographic = value
        End Set
    End Property

    Public Property Image_overlayMercator() As String Implements IBADMResult.Image_overlayMercator
        Get
            Return m_Image_overlayMercator
        End Get
        Set(ByVal value As String)
            m_Image_overlayMercator = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the stored index date text as is; no parsing is done on either get or set.
    ''' </summary>
    Public Property IndexDate() As String Implements IBADMResult.IndexDate
        Get
            Return m_IndexDate
        End Get
        Set(ByVal value As String)
            m_IndexDate = value
        End Set
    End Property

    ''' <summary>
    ''' A resolution that was never set reads as 0, the same as any other unset Double.
    ''' </summary>
    Public Property Raster_resolutionMeters() As Double Implements IBADMResult.Raster_resolutionMeters
        Get
            Return m_Raster_resolutionMeters
        End Get
        Set(ByVal value As Double)
            m_Raster_resolutionMeters = value
        End Set
    End Property

    Public Property RemoteSensing_id() As String Implements IBADMResult.RemoteSensing_id
        Get
            Return m_RemoteSensing_id
        End Get
        Set(ByVal value As String)
            m_RemoteSensing_id = value
        End Set
    End Property

    Public Property RemoteSensing_provider() As String Implements IBADMResult.RemoteSensing_provider
        Get
            Return m_RemoteSensing_provider
        End Get
        Set(ByVal value As String)
            m_RemoteSensing_provider = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored azimuth unchanged; any normalization is left to the caller.
    ''' </summary>
    Public Property RemoteSensing_sunAzimuth() As Double Implements IBADMResult.RemoteSensing_sunAzimuth
        Get
            Return m_RemoteSensing_sunAzimuth
        End Get
        Set(ByVal value As Double)
            m_RemoteSensing_sunAzimuth = value
        End Set
    End Property

    Public Property RemoteSensing_sunElevation() As Double Implements IBADMResult.RemoteSensing_sunElevation
        Get
            Return m_RemoteSensing_sunElevation
        End Get
        Set(ByVal value As Double)
            m_RemoteSensing_sunElevation = value
        End Set
    End Property

    Public Property RemoteSensing_vehicle() As String Implements IBADMResult.RemoteSensing_vehicle
        Get
            Return m_RemoteSensing_vehicle
        End Get
        Set(ByVal value As String)
            m_RemoteSensing_vehicle = value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 here may mean "not set" rather than "no cloud".
    ''' </summary>
    Public Property Scene_cloudCover() As Double Implements IBADMResult.Scene_cloudCover
        Get
            Return m_Scene_cloudCover
        End Get
        Set(ByVal value As Double)
            m_Scene_cloudCover = value
        End Set
    End Property

    ''' <summary>
    ''' Constellation, ground station and scene name are free text with no check against any list.
    ''' </summary>
    Public Property Scene_constellation() As String Implements IBADMResult.Scene_constellation
        Get
            Return m_Scene_constellation
        End Get
        Set(ByVal value As String)
            m_Scene_constellation = value
        End Set
    End Property

    Public Property Scene_groundStation() As String Implements IBADMResult.Scene_groundStation
        Get
            Return m_Scene_groundStation
        End Get
        Set(ByVal value As String)
            m_Scene_groundStation = value
        End Set
    End Property

    Public Property Scene_incidenceAngle() As Double Implements IBADMResult.Scene_incidenceAngle
        Get
            Return m_Scene_incidenceAngle
        End Get
        Set(ByVal value As Double)
            m_Scene_incidenceAngle = value
        End Set
    End Property

    Public Property Scene_name() As String Implements IBADMResult.Scene_name
        Get
            Return m_Scene_name
        End Get
        Set(ByVal value As String)
            m_Scene_name = value
        End Set
    End Property

    ''' <summary>
    ''' Reads back exactly the orientation value last stored.
    ''' </summary>
    Public Property Scene_orientationAngle() As Double Implements IBADMResult.Scene_orientationAngle
        Get
            Return m_Scene_orientationAngle
        End Get
        Set(ByVal value As Double)
            m_Scene_orientationAngle = value
        End Set
    End Property

    ''' <summary>
    ''' Snow cover is stored on its own and is not checked against cloud cover.
    ''' </summary>
    Public Property Scene_snowCover() As Double Implements IBADMResult.Scene_snowCover
        Get
            Return m_Scene_snowCover
        End Get
        Set(ByVal value As Double)
            m_Scene_snowCover = value
        End Set
    End Property

    ''' <summary>
    ''' Uid is a plain string. Nothing here enforces uniqueness across results.
    ''' </summary>
    Public Property Uid() As String Implements IBADMResult.Uid
        Get
            Return m_Uid
        End Get
        Set(ByVal value As String)
            m_Uid = value
        End Set
    End Property

    ''' <summary>
    ''' Reading ViewingAngle does not combine the across-track and along-track angles.
    ''' </summary>
    Public Property ViewingAngle() As Double Implements IBADMResult.ViewingAngle
        Get
            Return m_ViewingAngle
        End Get
        Set(ByVal value As Double)
            m_ViewingAngle = value
        End Set
    End Property

    ''' <summary>
    ''' The XZ and YZ incidence angles are set separately; assigning one leaves the other as it was.
    ''' </summary>
    Public Property XZIncidenceAngle() As Double Implements IBADMResult.XZIncidenceAngle
        Get
            Return m_XZIncidenceAngle
        End Get
        Set(ByVal value As Double)
            m_XZIncidenceAngle = value
        End Set
    End Property

    Public Property YZIncidenceAngle() As Double Implements IBADMResult.YZIncidenceAngle
        Get
            Return m_YZIncidenceAngle
        End Get
        Set(ByVal value As Double)
            m_YZIncidenceAngle = value
        End Set
    End Property

    ''' <summary>
    ''' The text is not parsed on set, so malformed JSON is only detected by whatever reads it
    ''' later.
    ''' </summary>
    Public Property JSONGeometry() As String Implements IBADMResult.JSONGeometry
        Get
            ' Returns the same string reference that was last assigned; because .NET strings are
            ' immutable, the text cannot change afterwards.
            Return m_JSONGeometry
        End Get
        Set(ByVal value As String)
            m_JSONGeometry = value
        End Set
    End Property
End Class
