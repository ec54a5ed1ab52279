''' <summary>
''' Holds the settings for one CCO request as plain get/set properties, covering mission and
''' processing choices, margins, context, season range, coverage and stereo thresholds, datastrip
''' lists, ordering switches and login. No setter validates, converts or links values, so each
''' getter returns exactly what was last set, or the type default (Nothing, 0 or False) if it was
''' never set. The Use flags sit beside the values they name, but this class never reads them, so a
''' value is kept whatever its flag says. The object carries no behaviour of its own and is only
''' filled and read by callers.
''' </summary>
Public Class BCCOParameters
    Implements IBCCOParameters

    Private m_MissionSatellite As String
    ''' <summary>
    ''' Held as an Integer, so fractional minimum areas cannot be stored. Reads 0 when never set.
    ''' </summary>
    Private m_MinimumCoveredArea As Integer
    ''' <summary>
    ''' Processing mode and mission satellite are free strings, and no list of allowed values is
    ''' checked.
    ''' </summary>
    Private m_ProcessingMode As String
    ''' <summary>
    ''' Margin width and length are separate integers, and nothing ties them together or limits
    ''' them.
    ''' </summary>
    Private m_MarginWidth As Integer
    Private m_MarginLength As Integer
    ''' <summary>
    ''' Free text, and this class neither checks nor applies any ordering value.
    ''' </summary>
    Private m_CoordinatesOrder As String
    Private m_ContextName As String
    ''' <summary>
    ''' The version is kept as a string, so no numeric comparison happens here.
    ''' </summary>
    Private m_ContextVersion As String
    Private m_CandidateDatastripListInResponse As Boolean
    ''' <summary>
    ''' An Integer with no range enforced. Reads 0 if never set.
    ''' </summary>
    Private m_DilatationLevel As Integer
    ''' <summary>
    ''' An Integer rate kept separately from MinimumCoveredArea. UseMinimumCoverageRate does not
    ''' clear or gate it here.
    ''' </summary>
    Private m_MinimumCoverageRate As Integer
    ''' <summary>
    ''' The begin and end dates are strings. Nothing parses them, checks their format or checks that
    ''' begin comes before end, so the caller's format is passed on as is.
    ''' </summary>
    Private m_SeasonRangeBeginDate As String
    Private m_SeasonRangeEndDate As String
    ''' <summary>
    ''' Single precision, so a value such as 0.1 is stored only approximately.
    ''' </summary>
    Private m_StereoscopicRatioMaximumTreshold As Single
    ''' <summary>
    ''' Each of these lists is one string, not a collection, and whatever separator the caller uses
    ''' is kept unchanged.
    ''' </summary>
    Private m_MandatoryDatastripList As String
    Private m_PreferedArchivingCenterList As String
    Private m_ForbiddenDatastripList As String
    ''' <summary>
    ''' The Use flags default to False and are independent of the values beside them. Setting a
    ''' value never sets its flag.
    ''' </summary>
    Private m_UseSeasonRange As Boolean
    Private m_UseMinimumCoverageRate As Boolean
    Private m_UseStereoscopicRatioMaximumTreshold As Boolean
    ''' <summary>
    ''' UseBulkOrders and UseQuicklookCrop have no paired value field in this class.
    ''' </summary>
    Private m_UseBulkOrders As Boolean
    Private m_UseQuicklookCrop As Boolean
    ''' <summary>
    ''' The login name and password are held as ordinary strings and returned exactly as they were
    ''' set.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPassword As String

    Public Property CandidateDatastripListInResponse() As Boolean Implements IBCCOParameters.CandidateDatastripListInResponse
        Get
            Return m_CandidateDatastripListInResponse
        End Get
        Set(ByVal value As Boolean)
            m_CandidateDatastripListInResponse = value
        End Set
    End Property

    Public Property ContextName() As String Implements IBCCOParameters.ContextName
        Get
            Return m_ContextName
        End Get
        Set(ByVal value As String)
            m_ContextName = value
        End Set
    End Property

    Public Property ContextVersion() As String Implements IBCCOParameters.ContextVersion
        Get
            Return m_ContextVersion
        End Get
        Set(ByVal value As String)
            m_ContextVersion = value
        End Set
    End Property

    Public Property CoordinatesOrder() As String Implements IBCCOParameters.CoordinatesOrder
        Get
            Return m_CoordinatesOrder
        End Get
        Set(ByVal value As String)
            m_CoordinatesOrder = value
        End Set
    End Property

    Public Property DilatationLevel() As Integer Implements IBCCOParameters.DilatationLevel
        Get
            Return m_DilatationLevel
        End Get
        Set(ByVal value As Integer)
            m_DilatationLevel = value
        End Set
    End Property

    Public Property ForbiddenDatastripList() As String Implements IBCCOParameters.ForbiddenDatastripList
        Get
            Return m_ForbiddenDatastripList
        End Get
        Set(ByVal value As String)
            m_ForbiddenDatastripList = value
        End Set
    End Property

    Public Property MandatoryDatastripList() As String Implements IBCCOParameters.MandatoryDatastripList
        Get
            Return m_MandatoryDatastripList
        End Get
        Set(ByVal value As String)
            m_MandatoryDatastripList = value
        End Set
    End Property

    Public Property MarginLength() As Integer Implements IBCCOParameters.MarginLength
        Get
            Return m_MarginLength
        End Get
        Set(ByVal value As Integer)
            m_MarginLength = value
        End Set
    End Property

    Public Property MarginWidth() As Integer Implements IBCCOParameters.MarginWidth
        Get
            Return m_MarginWidth
        End Get
        Set(ByVal value As Integer)
            m_MarginWidth = value
        End Set
    End Property

    Public Property MinimumCoverageRate() As Integer Implements IBCCOParameters.MinimumCoverageRate
        Get
            Return m_MinimumCoverageRate
        End Get
        Set(ByVal value As Integer)
            m_MinimumCoverageRate = value
        End Set
    End Property

    Public Property MinimumCoveredArea() As Integer Implements IBCCOParameters.MinimumCoveredArea
        Get
            Return m_MinimumCoveredArea
        End Get
        Set(ByVal value As Integer)
            m_MinimumCoveredArea = value
        End Set
    End Property

    Public Property MissionSatellite() As String Implements IBCCOParameters.MissionSatellite
        Get
            Return m_MissionSatellite
        End Get
        Set(ByVal value As String)
            m_MissionSatellite = value
        End Set
    End Property

    Public Property PreferedArchivingCenterList() As String Implements IBCCOParameters.PreferedArchivingCenterList
        Get
            Return m_PreferedArchivingCenterList
        End Get
        Set(ByVal value As String)
            m_PreferedArchivingCenterList = value
        End Set
    End Property

    Public Property ProcessingMode() As String Implements IBCCOParameters.ProcessingMode
        Get
            Return m_ProcessingMode
        End Get
        Set(ByVal value As String)
            m_ProcessingMode = value
        End Set
    End Property

    Public Property SeasonRangeBeginDate() As String Implements IBCCOParameters.SeasonRangeBeginDate
        Get
            Return m_SeasonRangeBeginDate
        End Get
        Set(ByVal value As String)
            m_SeasonRangeBeginDate = value
        End Set
    End Property

    Public Property SeasonRangeEndDate() As String Implements IBCCOParameters.SeasonRangeEndDate
        Get
            Return m_SeasonRangeEndDate
        End Get
        Set(ByVal value As String)
            m_SeasonRangeEndDate = value
        End Set
    End Property

    ''' <summary>
    ''' A Double must be narrowed to Single to be assigned here, which can drop precision.
    ''' </summary>
    Public Property StereoscopicRatioMaximumTreshold() As Single Implements IBCCOParameters.StereoscopicRatioMaximumTreshold
        Get
            Return m_StereoscopicRatioMaximumTreshold
        End Get
        Set(ByVal value As Single)
            m_StereoscopicRatioMaximumTreshold = value
        End Set
    End Property

    Public Property UseMinimumCoverageRate() As Boolean Implements IBCCOParameters.UseMinimumCoverageRate
        Get
            Return m_UseMinimumCoverageRate
        End Get
        Set(ByVal value As Boolean)
            m_UseMinimumCoverageRate = value
        End Set
    End Property

    Public Property UseSeasonRange() As Boolean Implements IBCCOParameters.UseSeasonRange
        Get
            Return m_UseSeasonRange
        End Get
        Set(ByVal value As Boolean)
            m_UseSeasonRange = value
        End Set
    End Property

    Public Property UseStereoscopicRatioMaximumTreshold() As Boolean Implements IBCCOParameters.UseStereoscopicRatioMaximumTreshold
        Get
            Return m_UseStereoscopicRatioMaximumTreshold
        End Get
        Set(ByVal value As Boolean)
            m_UseStereoscopicRatioMaximumTreshold = value
        End Set
    End Property

    Public Property LoginPassword() As String Implements IBCCOParameters.LoginPassword
        Get
            Return m_LoginPassword
        End Get
        Set(ByVal value As String)
            m_LoginPassword = value
        End Set
    End Property

    Public Property LoginUser() As String Implements IBCCOParameters.LoginUser
        Get
            Return m_LoginUser
        End Get
        Set(ByVal value As String)
            m_LoginUser = value
        End Set
    End Property

    Public Property UseBulkOrders() As Boolean Implements IBCCOParameters.UseBulkOrders
        Get
            Return m_UseBulkOrders
        End Get
        Set(ByVal value As Boolean)
            m_UseBulkOrders = value
        End Set
    End Property

    Public Property UseQuicklookCrop() As Boolean Implements IBCCOParameters.UseQuicklookCrop
        Get
            Return m_UseQuicklookCrop
        End Get
        Set(ByVal value As Boolean)
            m_UseQuicklookCrop = value
        End Set
    End Property
End Class
