''' <summary>
''' Represents a four-cornered area by its upper-left, upper-right, lower-left and lower-right
''' corners. CreateQuadrangle builds one from two opposite corners. It can clamp them to valid
''' ranges, and it shifts negative longitudes by 360 when the box crosses the 180° meridian.
''' ValidQuadrangle applies the same shift to an existing shape. Area and FindCentroid pass the
''' corners, in ring order, to Polygon's shared routines, and getRectangleContainer reduces the
''' shape to a north-west/south-east bounding Rectangle.
''' </summary>
Public Class Quadrangle
    Implements IQuadrangle

    Private m_upperLeftPoint As LatLng
    Private m_upperRightPoint As LatLng
    Private m_lowerLeftPoint As LatLng
    Private m_lowerRightPoint As LatLng


    Public Property UpperLeftPoint() As LatLng Implements IQuadrangle.UpperLeftPoint
        Get
            Return m_upperLeftPoint
        End Get
        Set(value As LatLng)
            m_upperLeftPoint = value
        End Set
    End Property

    Public Property UpperRightPoint() As LatLng Implements IQuadrangle.UpperRightPoint
        Get
            Return m_upperRightPoint
        End Get
        Set(value As LatLng)
            m_upperRightPoint = value
        End Set
    End Property

    Public Property LowerLeftPoint() As LatLng Implements IQuadrangle.LowerLeftPoint
        Get
            Return m_lowerLeftPoint
        End Get
        Set(value As LatLng)
            m_lowerLeftPoint = value
        End Set
    End Property

    Public Property LowerRightPoint() As LatLng Implements IQuadrangle.LowerRightPoint
        Get
            Return m_lowerRightPoint
        End Get
        Set(value As LatLng)
            m_lowerRightPoint = value
        End Set
    End Property

    ''' <summary>
    ''' Each corner starts as its own LatLng at (0, 0), so no corner property is Nothing on a new
    ''' instance.
    ''' </summary>
    Public Sub New()
        Me.m_lowerRightPoint = New LatLng()
        Me.m_lowerLeftPoint = New LatLng()
        Me.m_upperRightPoint = New LatLng()
        Me.m_upperLeftPoint = New LatLng()
    End Sub

    Public Shared Function CreateQuadrangle(ByRef TopLeft As LatLng, ByRef BottomRight As LatLng, CheckLimits As Boolean) As IQuadrangle
        ' The corners are copied, so clamping never alters the caller's LatLng objects.
        Dim topleftCopy As New LatLng()
        Dim Cumul As Double = 0
        topleftCopy.Latitude = TopLeft.Latitude
        topleftCopy.Longitude = TopLeft.Longitude
        Dim bottomRightCopy As New LatLng()
        bottomRightCopy.Latitude = BottomRight.Latitude
        bottomRightCopy.Longitude = BottomRight.Longitude

        If CheckLimits Then
            ' Each latitude is kept within both poles: the rectangle tab passes the northern
            ' corner as TopLeft, the point tools pass the southern one.
            If topleftCopy.Latitude < -90 Then
                topleftCopy.Latitude = -90
            ElseIf topleftCopy.Latitude > 90 Then
                topleftCopy.Latitude = 90
            End If
            ' Longitude is clamped on one side only for each corner. TopLeft is raised to at least
            ' -180 and BottomRight lowered to at most 180; the other sides are left as given.
            If topleftCopy.Longitude < -180 Then
                topleftCopy.Longitude = -180
            End If
            If bottomRightCopy.Latitude > 90 Then
                bottomRightCopy.Latitude = 90
            ElseIf bottomRightCopy.Latitude < -90 Then
                bottomRightCopy.Latitude = -90
            End If
            If bottomRightCopy.Longitude > 180 Then
                bottomRightCopy.Longitude = 180
            End If
        End If
        ' A longitude span over 300° is taken as crossing the 180° meridian. In that case 360
        ' is added to each negative corner longitude, so 170 and -170 give 170 and 190.
        If Math.Abs(topleftCopy.Longitude - bottomRightCopy.Longitude) > 300 Then
            Cumul = 360
        End If

        Dim rectangle As IQuadrangle = New Quadrangle()
        ' Upper corners take TopLeft's latitude and lower corners take BottomRight's. Left corners
        ' take TopLeft's longitude and right corners take BottomRight's. For TopLeft (10, 20) and
        ' BottomRight (0, 30) this gives upper-left (10, 20), upper-right (10, 30), lower-left (0,
        ' 20) and lower-right (0, 30).
        rectangle.UpperLeftPoint = New LatLng(topleftCopy.Latitude, topleftCopy.Longitude + If(topleftCopy.Longitude < 0, Cumul, 0))
        rectangle.UpperRightPoint = New LatLng(topleftCopy.Latitude, bottomRightCopy.Longitude + If(bottomRightCopy.Longitude < 0, Cumul, 0))
        rectangle.LowerLeftPoint = New LatLng(bottomRightCopy.Latitude, topleftCopy.Longitude + If(topleftCopy.Longitude < 0, Cumul, 0))
        rectangle.LowerRightPoint = New LatLng(bottomRightCopy.Latitude, bottomRightCopy.Longitude + If(bottomRightCopy.Longitude < 0, Cumul, 0))
        Return rectangle
    End Function

    Public Function Points() As LatLng()
        ' The order runs upper-left, upper-right, lower-right, lower-left, one way round the
        ' shape, as the area and centroid formulas need. A fresh array is built on each call, so
        ' the closing vertex those routines append never touches the corners.
        Return New LatLng(3) {UpperLeftPoint, UpperRightPoint, LowerRightPoint, LowerLeftPoint}
    End Function

    Public Function Area() As Single Implements IGeometricFigure.Area
        Return Polygon.Area(Points())
    End Function

    Public Function FindCentroid() As LatLng Implements IGeometricFigure.FindCentroid
        Return Polygon.FindCentroid(Points())
    End Function

    Public Overrides Function ToString() As String
        Return ToString(",")
    End Function

    Public Overloads Function ToString(ByRef separator As String) As String Implements IQuadrangle.ToString
        ' The same separator goes between latitude and longitude and between points, so "," gives
        ' a flat list of ten numbers: lat,lng,lat,lng and so on.
        Return ToString(separator, separator, False)
    End Function
    Public Overloads Function ToString(ByRef separator As String, ByRef latLngSep As String, ByRef reverse As Boolean) As String Implements IQuadrangle.ToString
        ' Writes five points: lower-left, lower-right, upper-right, upper-left, then lower-left
        ' again, so the ring is closed in the text.
        Return Me.LowerLeftPoint.ToString(latLngSep, reverse) & separator & Me.LowerRightPoint.ToString(latLngSep, reverse) & separator & Me.UpperRightPoint.ToString(latLngSep, reverse) & separator & Me.UpperLeftPoint.ToString(latLngSep, reverse) & separator & Me.LowerLeftPoint.ToString(latLngSep, reverse)
    End Function

    ''' <summary>
    ''' Each bound compares only the two corners on that side. North is the larger upper latitude,
    ''' west the smaller left longitude, south the smaller lower latitude and east the larger right
    ''' longitude. Upper-left (10, 20), upper-right (12, 30), lower-left (0, 18) and lower-right (1,
    ''' 31) give north-west (12, 18) and south-east (0, 31).
    ''' </summary>
    Public Function getRectangleContainer() As IRectangle Implements IQuadrangle.getRectangleContainer
        Dim rect As IRectangle = New Rectangle()
        Dim maxNorth As Double
        If Me.UpperLeftPoint.Latitude > Me.UpperRightPoint.Latitude Then
            maxNorth = Me.UpperLeftPoint.Latitude
        Else
            maxNorth = Me.UpperRightPoint.Latitude
        End If
        Dim minWest As Double
        If Me.UpperLeftPoint.Longitude < Me.LowerLeftPoint.Longitude Then
            minWest = Me.UpperLeftPoint.Longitude
        Else
            minWest = Me.LowerLeftPoint.Longitude
        End If

        rect.NorthWestPoint = New LatLng(maxNorth, minWest)
        Dim minSouth As Double
        If Me.LowerLeftPoint.Latitude < Me.LowerRightPoint.Latitude Then
            minSouth = Me.LowerLeftPoint.Latitude
        Else
            minSouth = Me.LowerRightPoint.Latitude
        End If
        Dim maxEast As Double
        If Me.UpperRightPoint.Longitude > Me.LowerRightPoint.Longitude Then
            maxEast = Me.UpperRightPoint.Longitude
        Else
            maxEast = Me.LowerRightPoint.Longitude
        End If
        rect.SouthEastPoint = New LatLng(minSouth, maxEast)
        Return rect
    End Function

    ''' <summary>
    ''' Always returns new corner objects and leaves this quadrangle unchanged.
    ''' </summary>
    Public Function ValidQuadrangle() As IQuadrangle Implements IQuadrangle.ValidQuadrangle
        Dim result As IQuadrangle = New Quadrangle()
        Dim cumul As Double = 360
        Dim lat359 As Boolean = False
        ' If either diagonal spans more than 300° of longitude, the shape is treated as crossing
        ' the 180° meridian.
        If Math.Abs(Me.m_upperLeftPoint.Longitude - Me.m_lowerRightPoint.Longitude) > 300 Then
            lat359 = True
        End If
        If Math.Abs(Me.m_lowerLeftPoint.Longitude - Me.m_upperRightPoint.Longitude) > 300 Then
            lat359 = True
        End If
        If lat359 Then
            ' Only a strictly positive longitude is kept; zero and negative ones get 360 added, so
            ' -170 becomes 190 and 0 becomes 360. With upper-left at 170 and lower-right at -170
            ' the diagonal spans 340, so every non-positive corner is shifted.
            If Me.m_upperLeftPoint.Longitude > 0 Then
                result.UpperLeftPoint = New LatLng(Me.m_upperLeftPoint.Latitude, Me.m_upperLeftPoint.Longitude)
            Else
                result.UpperLeftPoint = New LatLng(Me.m_upperLeftPoint.Latitude, Me.m_upperLeftPoint.Longitude + cumul)
            End If
            If Me.m_upperRightPoint.Longitude > 0 Then
                result.UpperRightPoint = New LatLng(Me.m_upperRightPoint.Latitude, Me.m_upperRightPoint.Longitude)
            Else
                result.UpperRightPoint = New LatLng(Me.m_upperRightPoint.Latitude, Me.m_upperRightPoint.Longitude + cumul)
            End If
            If Me.m_lowerLeftPoint.Longitude > 0 Then
                result.LowerLeftPoint = New LatLng(Me.m_lowerLeftPoint.Latitude, Me.m_lowerLeftPoint.Longitude)
            Else
                result.LowerLeftPoint = New LatLng(Me.m_lowerLeftPoint.Latitude, Me.m_lowerLeftPoint.Longitude + cumul)
            End If
            If Me.m_lowerRightPoint.Longitude > 0 Then
                result.LowerRightPoint = New LatLng(Me.m_lowerRightPoint.Latitude, Me.m_lowerRightPoint.Longitude)
            Else
                result.LowerRightPoint = New LatLng(Me.m_lowerRightPoint.Latitude, Me.m_lowerRightPoint.Longitude + cumul)
            End If
        Else
            ' With no crossing, the corners are copied unchanged.
            result.UpperLeftPoint = New LatLng(Me.m_upperLeftPoint.Latitude, Me.m_upperLeftPoint.Longitude)
            result.UpperRightPoint = New LatLng(Me.m_upperRightPoint.Latitude, Me.m_upperRightPoint.Longitude)
            result.LowerLeftPoint = New LatLng(Me.m_lowerLeftPoint.Latitude, Me.m_lowerLeftPoint.Longitude)
            result.LowerRightPoint = New LatLng(Me.m_lowerRightPoint.Latitude, Me.m_lowerRightPoint.Longitude)
        End If

        Return result
    End Function


End Class
