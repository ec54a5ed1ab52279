''' <summary>
''' Holds the limits for an area of interest: area bounds, node count, cloud-cover ceiling, default
''' period in days and an auto-zoom level. Each property only stores and returns its value. No
''' setter checks ranges or that the minimum stays below the maximum, and unset values read as 0.
''' </summary>
Public Class BAoiContraints
    Implements IBAoiContraints

    Private m_AoiAreaMin As Double
    Private m_AoiAreaMax As Double
    Private m_AoiNodeNumber As Integer
    Private m_MaxCloudCoverage As Double
    ''' <summary>
    ''' Backs DefaultAcquisitionPeriodDays, even though the field name differs from the property
    ''' name.
    ''' </summary>
    Private m_DefaultNbDaysPeriods As Integer

    Private m_AutoZoomlevel As Double

    Public Property AutoZoomlevel() As Double Implements IBAoiContraints.AutoZoomlevel
        Get
            Return m_AutoZoomlevel
        End Get
        Set(ByVal value As Double)
            m_AutoZoomlevel = value
        End Set
    End Property

    Public Property AoiAreaMin() As Double Implements IBAoiContraints.AoiAreaMin
        Get
            Return m_AoiAreaMin
        End Get
        Set(ByVal value As Double)
            m_AoiAreaMin = value
        End Set
    End Property

    Public Property AoiAreaMax() As Double Implements IBAoiContraints.AoiAreaMax
        Get
            Return m_AoiAreaMax
        End Get
        Set(ByVal value As Double)
            m_AoiAreaMax = value
        End Set
    End Property

    Public Property AoiNodeNumber() As Integer Implements IBAoiContraints.AoiNodeNumber
        Get
            Return m_AoiNodeNumber
        End Get
        Set(ByVal value As Integer)
            m_AoiNodeNumber = value
        End Set
    End Property

    Public Property MaxCloudCoverage() As Double Implements IBAoiContraints.MaxCloudCoverage
        Get
            Return m_MaxCloudCoverage
        End Get
        Set(ByVal value As Double)
            m_MaxCloudCoverage = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without an access modifier, so it is Public like the other properties.
    ''' </summary>
    Property DefaultAcquisitionPeriodDays As Integer Implements IBAoiContraints.DefaultAcquisitionPeriodDays
        Get
            Return m_DefaultNbDaysPeriods
        End Get
        Set(value As Integer)
            m_DefaultNbDaysPeriods = value
        End Set
    End Property
End Class
