''' <summary>
''' Stores an axis-aligned box by its north-west and south-east corners and derives the other two
''' corners when needed. Area and FindCentroid build all four corners in ring order and pass them to
''' Polygon's shared routines.
''' </summary>
Public Class Rectangle
    Implements IRectangle

#Region "IRectangle Members"


    Private m_NorthWestPoint As LatLng
    Public Property NorthWestPoint() As LatLng Implements IRectangle.NorthWestPoint
        Get
            Return m_NorthWestPoint
        End Get
        Set(value As LatLng)
            m_NorthWestPoint = value
        End Set
    End Property


    Private m_SouthEastPoint As LatLng
    Public Property SouthEastPoint() As LatLng Implements IRectangle.SouthEastPoint
        Get
            Return m_SouthEastPoint
        End Get
        Set(value As LatLng)
            m_SouthEastPoint = value
        End Set
    End Property

    Public Sub New()
        Me.SouthEastPoint = New LatLng()
        Me.NorthWestPoint = New LatLng()
    End Sub

    Public Function Points() As LatLng()
        ' The order is north-west, north-east, south-east, south-west. For north-west (10, 20) and
        ' south-east (0, 30) the area is 100 square degrees and the centroid is (5, 25).
        Return New LatLng(3) {Me.NorthWestPoint, New LatLng(Me.NorthWestPoint.Latitude, Me.SouthEastPoint.Longitude), Me.SouthEastPoint, New LatLng(Me.SouthEastPoint.Latitude, Me.NorthWestPoint.Longitude)}
    End Function

    Public Function Area() As Single Implements IRectangle.Area
        Return Polygon.Area(Points())
    End Function

    Public Function FindCentroid() As LatLng Implements IRectangle.FindCentroid
        Return Polygon.FindCentroid(Points())
    End Function

    Public Overrides Function ToString() As String
        Return ToString(",")
    End Function

    Public Overloads Function ToString(ByRef separator As String) As String Implements IRectangle.ToString
        ' Only the two stored corners are written, south-east first, each as latitude, space,
        ' longitude; the example above gives "0 30,10 20".
        Return SouthEastPoint.ToString() & separator & NorthWestPoint.ToString()
    End Function
#End Region

End Class
