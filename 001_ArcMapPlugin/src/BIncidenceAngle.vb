''' <summary>
''' Holds one incidence-angle range with an id and from/to degrees. The id is backed by a String
''' field, so setting 3 stores "3" and the getter converts it back to Integer. The parameterless
''' constructor gives id -1 and a 0-to-0 range. Equals compares ids only, so two ranges with the
''' same id but different degrees count as equal. It returns False for Nothing and for any other
''' runtime type, including subclasses.
''' </summary>
Public Class BIncidenceAngle
    Implements IBIncidenceAngle

    Private m_IncidenceAngleId As String
    Private m_FromAngle As Double
    Private m_ToAngle As Double


    Public Sub New()
        MyClass.New(-1, 0, 0)
    End Sub

    Public Sub New(ByVal id_ As Integer, ByVal min_ As Double, ByVal max_ As Double)
        Me.IncidenceAngleId = id_
        Me.FromDegree = min_
        Me.ToDegree = max_
    End Sub

    Public Property IncidenceAngleId() As Integer Implements IBIncidenceAngle.IncidenceAngleId
        Get
            Return m_IncidenceAngleId
        End Get
        Set(ByVal value As Integer)
            m_IncidenceAngleId = value
        End Set
    End Property

    Public Property FromDegree() As Double Implements IBIncidenceAngle.FromDegree
        Get
            Return m_FromAngle
        End Get
        Set(ByVal value As Double)
            m_FromAngle = value
        End Set
    End Property

    Public Property ToDegree() As Double Implements IBIncidenceAngle.ToDegree
        Get
            Return m_ToAngle
        End Get
        Set(ByVal value As Double)
            m_ToAngle = value
        End Set
    End Property

    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If
        Dim objAsIncidenceAngle As IBIncidenceAngle
        objAsIncidenceAngle = CType(obj, IBIncidenceAngle)
        Return Me.IncidenceAngleId = objAsIncidenceAngle.IncidenceAngleId
    End Function

End Class
