' Converts between the plugin's own shapes and ArcGIS geometries. ConvertToArcGISGeometry picks a
' converter by the figure's interface. A quadrangle becomes a five-vertex ArcGIS polygon, closed
' by repeating its upper-left corner. A point-list polygon becomes an ArcGIS polygon with one
' vertex per point. The IGeometry overload of ConvertPolygon goes the other way, reading any point
' collection into a new Polygon; in both directions X carries Longitude and Y carries Latitude.
Imports ESRI.ArcGIS.Geometry
Imports System.Runtime.InteropServices.Marshal
Public Class ArcGISWrapper
    ''' <summary>
    ''' Returns Nothing when the figure is neither an IQuadrangle nor an IPolygon. The two checks do
    ''' not exclude each other: a figure implementing both ends up converted as a polygon, because
    ''' that test runs second and overwrites the result.
    ''' </summary>
    Public Shared Function ConvertToArcGISGeometry(ByRef p_GeometricFigure As IGeometricFigure) As ESRI.ArcGIS.Geometry.IGeometry

        Dim ArcGisGeometry As IGeometry = Nothing
        If TypeOf p_GeometricFigure Is IQuadrangle Then
            ArcGisGeometry = ConvertQuadrangle(TryCast(p_GeometricFigure, IQuadrangle))
        End If
        If TypeOf p_GeometricFigure Is IPolygon Then
            ArcGisGeometry = ConvertPolygon(TryCast(p_GeometricFigure, IPolygon))
        End If
        Return ArcGisGeometry
    End Function
    Public Shared Function ConvertPolygon(ByRef p_Polygon As IPolygon) As IGeometry

        Dim ArcGisGeometry As IGeometry = Nothing
        Dim point As ESRI.ArcGIS.Geometry.IPoint
        Dim pointcollection As ESRI.ArcGIS.Geometry.IPointCollection

        ' For arcgis
        Dim polygon As ESRI.ArcGIS.Geometry.IPolygon = New ESRI.ArcGIS.Geometry.Polygon()
        ' Vertices are added through the IPointCollection view of the polygon, so they fill the
        ' same object that is returned.
        pointcollection = DirectCast(polygon, ESRI.ArcGIS.Geometry.IPointCollection)
        point = Nothing

        ' No closing vertex is appended here, unlike in ConvertQuadrangle. The ring is exactly the
        ' input points in their order, and an empty point list yields an ArcGIS polygon with no
        ' vertices.
        For i As Integer = 0 To p_Polygon.Points.Count - 1
            point = New ESRI.ArcGIS.Geometry.Point()
            ' PutCoords takes X first, so Longitude becomes X and Latitude becomes Y.
            point.PutCoords(p_Polygon.Points(i).Longitude, p_Polygon.Points(i).Latitude)
            ' Type.Missing for both the before and after arguments appends the point at the end of
            ' the collection.
            pointcollection.AddPoint(point, Type.Missing, Type.Missing)
        Next

        Return polygon
    End Function
    Public Shared Function ConvertPolygon(ByRef p_Polygon As ESRI.ArcGIS.Geometry.IGeometry) As IPolygon
        ' The geometry must implement IPointCollection, or DirectCast throws
        ' InvalidCastException. A closing vertex, if there is one, is copied as a separate
        ' point. Nothing gives Nothing.
        If p_Polygon Is Nothing Then Return Nothing
        Dim GeomColl As ESRI.ArcGIS.Geometry.IPointCollection = DirectCast(p_Polygon, ESRI.ArcGIS.Geometry.IPointCollection)
        Dim polygon As New Polygon()
        Dim latlng As LatLng
        For i As Integer = 0 To GeomColl.PointCount - 1
            latlng = New LatLng()
            ' X is read back as Longitude and Y as Latitude, the reverse of the mapping in the
            ' other ConvertPolygon overload.
            latlng.Longitude = GeomColl.Point(i).X
            latlng.Latitude = GeomColl.Point(i).Y
            polygon.Add(latlng)
        Next

        Return polygon
    End Function
    Public Shared Function ConvertQuadrangle(ByRef p_Quadrangle As IQuadrangle) As IGeometry

        Dim ArcGisGeometry As IGeometry = Nothing
        Dim point As ESRI.ArcGIS.Geometry.IPoint
        Dim pointcollection As ESRI.ArcGIS.Geometry.IPointCollection

        ' For arcgis
        Dim polygon As ESRI.ArcGIS.Geometry.IPolygon = New ESRI.ArcGIS.Geometry.Polygon()
        pointcollection = DirectCast(polygon, ESRI.ArcGIS.Geometry.IPointCollection)
        ' Corners are added upper-left, upper-right, lower-right, then lower-left, so consecutive
        ' vertices are adjacent corners and no two edges cross.
        point = New ESRI.ArcGIS.Geometry.Point()
        point.PutCoords(p_Quadrangle.UpperLeftPoint.Longitude, p_Quadrangle.UpperLeftPoint.Latitude)
        pointcollection.AddPoint(point, Type.Missing, Type.Missing)

        point = New ESRI.ArcGIS.Geometry.Point()
        point.PutCoords(p_Quadrangle.UpperRightPoint.Longitude, p_Quadrangle.UpperRightPoint.Latitude)
        pointcollection.AddPoint(point, Type.Missing, Type.Missing)

        point = New ESRI.ArcGIS.Geometry.Point()
        point.PutCoords(p_Quadrangle.LowerRightPoint.Longitude, p_Quadrangle.LowerRightPoint.Latitude)
        pointcollection.AddPoint(point, Type.Missing, Type.Missing)

        point = New ESRI.ArcGIS.Geometry.Point()
        point.PutCoords(p_Quadrangle.LowerLeftPoint.Longitude, p_Quadrangle.LowerLeftPoint.Latitude)
        pointcollection.AddPoint(point, Type.Missing, Type.Missing)

        ' Add the first point again to close the polygon
        point = New ESRI.ArcGIS.Geometry.Point()
        point.PutCoords(p_Quadrangle.UpperLeftPoint.Longitude, p_Quadrangle.UpperLeftPoint.Latitude)
        pointcollection.AddPoint(point, Type.Missing, Type.Missing)

        Return polygon
    End Function
End Class
