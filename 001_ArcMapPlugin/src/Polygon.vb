' Keeps a polygon as an ordered list of LatLng vertices. The list can start empty, grow point by
' point, or be parsed from a delimited string of number pairs. Area and FindCentroid hand a copy
' of the list to shared routines, which close the ring by appending the first vertex. Those
' routines then apply the trapezoid and centroid formulas with Longitude as x and Latitude as y.
' The ToString overloads join each point's own text, with a separator between points.
Imports System.Collections.Generic
Imports System.Linq

Public Class Polygon
    Implements IPolygon

    ''' <summary>
    ''' Both constructors create this list, and Add re-creates it if it is Nothing.
    ''' </summary>
    Private m_points As List(Of LatLng)

    Public ReadOnly Property Points() As List(Of LatLng) Implements IPolygon.Points
        Get
            Return m_points
        End Get
    End Property

    Public Sub New()
        m_points = New List(Of LatLng)()
    End Sub
    ''' <summary>
    ''' Only the first character of separator is used to split. The string must hold an even number
    ''' of values, since an odd count makes tempArray(i + 1) run past the end. Each pair becomes a
    ''' LatLng with its first value as Latitude and its second as Longitude, because LatLng's
    ''' constructor takes the latitude first.
    ''' </summary>
    Public Sub New(pointList As String, separator As String)
        m_points = New List(Of LatLng)()

        Dim tempArray As String() = pointList.Split(CChar(separator))
        Dim maxY As Double = Double.MinValue
        Dim minY As Double = Double.MaxValue
        Dim cumul As Double = 0
        ' This first pass only finds the smallest and largest second value of the pairs, which
        ' decides the shift applied in the second pass.
        For i As Integer = 0 To tempArray.Length - 1 Step 2
            Dim lng As Double = NumberUtils.ToDouble(tempArray(i))
            Dim lat As Double = NumberUtils.ToDouble(tempArray(i + 1))
            If lat > maxY Then
                maxY = lat
            End If
            If lat < minY Then
                minY = lat
            End If
        Next

        ' cumul becomes 360 only when the second values straddle zero and the absolute values
        ' of both minY and maxY exceed 90. Each negative second value is then raised by 360, so
        ' -170 becomes 190.
        If minY < 0 And maxY > 0 Then
            If Math.Min(Math.Abs(minY), Math.Abs(maxY)) > 90 Then
                cumul = 360
            End If
        End If
        Dim i1 As Integer = 0
        While i1 < tempArray.Length
            Dim lng As Double = NumberUtils.ToDouble(tempArray(i1))
            Dim lat As Double = NumberUtils.ToDouble(tempArray(i1 + 1))
            If lat < 0 Then
                lat += cumul
            End If
            Dim Point As New LatLng(lng, lat)
            m_points.Add(Point)
            i1 += 2
        End While
    End Sub

    Public Sub Add(ByRef point As LatLng) Implements IPolygon.Add
        If m_points Is Nothing Then
            m_points = New List(Of LatLng)()
        End If
        m_points.Add(point)
    End Sub

    ''' <summary>
    ''' LatLng does not override Equals, so only the very same object is removed, and only its first
    ''' occurrence. A point that is not in the list is ignored.
    ''' </summary>
    Public Sub Remove(ByRef point As LatLng) Implements IPolygon.Remove
        m_points.Remove(point)
    End Sub

    Public Function Area() As Single Implements IPolygon.Area
        ' ToArray gives a fresh array, so the closing vertex appended by the shared routine never
        ' reaches m_points.
        Return Area(Points.ToArray())
    End Function

    Public Function FindCentroid() As LatLng Implements IPolygon.FindCentroid
        Return FindCentroid(Points.ToArray())
    End Function

    Public Overrides Function ToString() As String
        Return ToString(",")
    End Function

    ''' <summary>
    ''' No separator follows the last point, and an empty polygon gives an empty string. Each point
    ''' prints as latitude, space, longitude, so two points with the default "," give, for example,
    ''' "1 2,3 4".
    ''' </summary>
    Public Overloads Function ToString(ByRef separator As String) As String Implements IPolygon.ToString
        Dim res As String = ""
        Dim i As Integer = 0
        For Each pt As LatLng In Points
            res += pt.ToString()
            If i < Points.Count - 1 Then
                res += separator
            End If
            i += 1
        Next
        Return res
    End Function

    Public Overloads Function ToString(ByRef separator As String, ByRef reverse As Boolean) As String Implements IPolygon.ToString
        Dim res As String = ""
        Dim i As Integer = 0
        For Each pt As LatLng In Points
            res += pt.ToString(reverse)
            If i < Points.Count - 1 Then
                res += separator
            End If
            i += 1
        Next
        Return res
    End Function

    Public Overloads Function ToString(ByRef separator As String, ByRef latlngSeparator As String, ByRef reverse As Boolean) As String Implements IPolygon.ToString
        Dim res As String = ""
        Dim i As Integer = 0
        For Each pt As LatLng In Points
            res += pt.ToString(latlngSeparator, reverse)
            If i < Points.Count - 1 Then
                res += separator
            End If
            i += 1
        Next
        Return res
    End Function

    ''' <summary>
    ''' Taking the absolute value makes the result independent of the direction the vertices run in.
    ''' </summary>
    Public Shared Function Area(ByRef pointsAr As LatLng()) As Single
        Return Math.Abs(SignedPolygonArea(pointsAr))
    End Function

    Private Shared Function SignedPolygonArea(ByRef pointsAr As LatLng()) As Single
        ' Add the first point to the end.
        ReDim Preserve pointsAr(pointsAr.Length)
        pointsAr(pointsAr.Length - 1) = pointsAr(0)

        ' Get the areas.
        Dim area As Single = 0
        For i As Integer = 0 To pointsAr.Length - 2
            ' Trapezoid rule with x = Longitude and y = Latitude, summed in Single precision. For
            ' the square (0,0),(1,0),(1,1),(0,1), given as (lng,lat), the terms are 0, 0, -1 and
            ' 0, so the sum is -1. Counter-clockwise order therefore yields a negative value.
            area += (pointsAr(i + 1).Longitude - pointsAr(i).Longitude) * (pointsAr(i + 1).Latitude + pointsAr(i).Latitude) / 2
        Next

        ' Return the result.
        Return area
    End Function


    Public Shared Function FindCentroid(ByRef pointsAr As LatLng()) As LatLng
        ' Add the first point to the end.
        ReDim Preserve pointsAr(pointsAr.Length)
        pointsAr(pointsAr.Length - 1) = pointsAr(0)
        ' An empty array throws a NullReferenceException here, since slot 0 is then Nothing.
        pointsAr(pointsAr.Length - 1) = New LatLng(pointsAr(0).Latitude, pointsAr(0).Longitude)

        ' Find the centroid.
        Dim X As Single = 0
        Dim Y As Single = 0
        Dim second_factor As Single
        Dim area As Single = 0
        For i As Integer = 0 To pointsAr.Length - 2
            ' Cross product of consecutive vertices. For the unit square above, the factors are 0,
            ' 1, 1 and 0, giving X = 3 and Y = 3 before the division.
            second_factor = CSng((pointsAr(i).Longitude * pointsAr(i + 1).Latitude) - (pointsAr(i + 1).Longitude * pointsAr(i).Latitude))
            X += (pointsAr(i).Longitude + pointsAr(i + 1).Longitude) * second_factor
            Y += (pointsAr(i).Latitude + pointsAr(i + 1).Latitude) * second_factor
        Next

        ' Divide by 6 times the polygon's area.

        area = SignedPolygonArea(pointsAr)
        ' The sums already change sign with the ring's direction, so they are divided by the
        ' area's size. A ring with zero area makes these Single divisions give NaN or infinity,
        ' not an exception.
        X /= (6 * Math.Abs(area))
        Y /= (6 * Math.Abs(area))

        ' If the signed area is positive, reverse the signs.
        If area > 0 Then
            X = X * -1
            Y = Y * -1
        End If

        ' Y holds the latitude sum and X the longitude sum, so Y goes first; the unit square
        ' yields latitude 0.5 and longitude 0.5.
        Return New LatLng(CDbl(Y), CDbl(X))
    End Function
End Class
