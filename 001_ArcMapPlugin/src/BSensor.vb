''' <summary>
''' Holds one sensor type with a from/to cursor resolution range, both Doubles that default to 0.
''' Setters store values unchanged, so nothing checks that the from value is at most the to value.
''' </summary>
Public Class BSensor
    Implements IBSensor

    Private m_SensorType As String
    Private m_FromCursorResolution As Double
    Private m_ToCursorResolution As Double

    Public Property SensorType() As String Implements IBSensor.SensorType
        Get
            Return m_SensorType
        End Get
        Set(value As String)
            m_SensorType = value
        End Set
    End Property

    Public Property FromCursorResolution() As Double Implements IBSensor.FromCursorResolution
        Get
            Return m_FromCursorResolution
        End Get
        Set(value As Double)
            m_FromCursorResolution = value
        End Set
    End Property

    Public Property ToCursorResolution() As Double Implements IBSensor.ToCursorResolution
        Get
            Return m_ToCursorResolution
        End Get
        Set(value As Double)
            m_ToCursorResolution = value
        End Set
    End Property
End Class
