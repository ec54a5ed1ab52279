' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Geometry.
Imports ESRI.ArcGIS.esriSystem

Namespace ESRI.ArcGIS.Geometry

    Public Enum esriGeometryType
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryRing = 11
    End Enum

    Public Enum esriSRProjCS4Type
        esriSRProjCS_World_CylindricalEqualArea = 54034
    End Enum

    Public Enum esriTransformDirection
        esriTransformForward = 0
    End Enum

    Public Interface IGeometry
        Property SpatialReference As ISpatialReference
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property Envelope As IEnvelope
        Sub Project(newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
        Sub PutCoords(x As Double, y As Double)
    End Interface

    Public Interface IPointCollection
        ReadOnly Property PointCount As Integer
        ReadOnly Property Point(i As Integer) As IPoint
        Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface IGeometryCollection
        ReadOnly Property GeometryCount As Integer
        Sub AddGeometry(inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface IPolygon
        Inherits IGeometry
        ReadOnly Property ExteriorRingCount As Integer
    End Interface

    Public Interface ITopologicalOperator4
        Sub Simplify()
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
        ReadOnly Property Centroid As IPoint
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Property XMin As Double
        Property YMin As Double
        Property XMax As Double
        Property YMax As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
        Sub PutCoords(xMin As Double, yMin As Double, xMax As Double, yMax As Double)
        Sub Expand(dx As Double, dy As Double, asRatio As Boolean)
    End Interface

    Public Interface IGeodataXform
        Property SpatialReference As ISpatialReference
        Sub TransformCellsize(direction As esriTransformDirection, ByRef dx As Double, ByRef dy As Double, areaOfInterest As IEnvelope)
        Sub TransformExtent(direction As esriTransformDirection, extent As IEnvelope)
    End Interface

    Public Class Point
        Implements IPoint
        Public Property X As Double Implements IPoint.X
        Public Property Y As Double Implements IPoint.Y
        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference

        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property

        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim l_Envelope As New EnvelopeClass With {.SpatialReference = SpatialReference}
                l_Envelope.PutCoords(X, Y, X, Y)
                Return l_Envelope
            End Get
        End Property

        ''' <summary>
        ''' This does nothing, so the point keeps its coordinates and its spatial reference, unlike
        ''' ArcObjects, which reprojects it.
        ''' </summary>
        Public Sub Project(newReferenceSystem As ISpatialReference) Implements IGeometry.Project
        End Sub

        Public Sub PutCoords(x As Double, y As Double) Implements IPoint.PutCoords
            Me.X = x
            Me.Y = y
        End Sub
    End Class

    Public Class PointClass
        Inherits Point
    End Class

    ' Points kept in parts: one part for a multipoint or a ring, one part per ring for a polygon.
    Public MustInherit Class PointCollection
        Implements IGeometry, IPointCollection, IClone
        Friend m_Parts As New List(Of List(Of IPoint))
        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
        Public MustOverride ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType

        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim l_Points = m_Parts.SelectMany(Function(p_Part) p_Part).ToList()
                Dim l_Envelope As New EnvelopeClass With {.SpatialReference = SpatialReference}
                ' With no points every bound stays 0, where ArcObjects gives an empty envelope.
                If l_Points.Count > 0 Then l_Envelope.PutCoords(l_Points.Min(Function(p) p.X), l_Points.Min(Function(p) p.Y), l_Points.Max(Function(p) p.X), l_Points.Max(Function(p) p.Y))
                Return l_Envelope
            End Get
        End Property

        ' Degrees go to the projected system; other projections are not rebuilt.
        Public Sub Project(newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            If TypeOf newReferenceSystem Is ProjectedCoordinateSystem AndAlso Not TypeOf SpatialReference Is ProjectedCoordinateSystem Then
                m_Parts.ForEach(Sub(p_Part) p_Part.ForEach(AddressOf DirectCast(newReferenceSystem, ProjectedCoordinateSystem).Forward))
            End If
            SpatialReference = newReferenceSystem
        End Sub

        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return m_Parts.Sum(Function(p_Part) p_Part.Count)
            End Get
        End Property

        ''' <summary>
        ''' This returns the stored point itself, so changing it changes this geometry; ArcObjects
        ''' returns a copy of the vertex.
        ''' </summary>
        Public ReadOnly Property Point(i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Return m_Parts.SelectMany(Function(p_Part) p_Part).ElementAt(i)
            End Get
        End Property

        ''' <summary>
        ''' before and after are ignored and the copy always goes at the end of the last part, where
        ''' ArcObjects inserts at the given position.
        ''' </summary>
        Public Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If m_Parts.Count = 0 Then m_Parts.Add(New List(Of IPoint))
            m_Parts(m_Parts.Count - 1).Add(CopyOf(inPoint))
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Dim l_Copy = DirectCast(MemberwiseClone(), PointCollection)
            l_Copy.m_Parts = m_Parts.Select(Function(p_Part) p_Part.Select(AddressOf CopyOf).ToList()).ToList()
            Return l_Copy
        End Function

        Protected Shared Function CopyOf(p_Point As IPoint) As IPoint
            Dim l_Copy As New PointClass With {.SpatialReference = p_Point.SpatialReference}
            l_Copy.PutCoords(p_Point.X, p_Point.Y)
            Return l_Copy
        End Function
    End Class

    Public Class Multipoint
        Inherits PointCollection

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryMultipoint
            End Get
        End Property
    End Class

    Public Class RingClass
        Inherits PointCollection

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryRing
            End Get
        End Property
    End Class

    Public Class Polygon
        Inherits PointCollection
        Implements IPolygon, IGeometryCollection, ITopologicalOperator4, IArea

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property

        ''' <summary>
        ''' This counts every ring, holes included, also as ExteriorRingCount, which in ArcObjects
        ''' counts exterior rings only.
        ''' </summary>
        Public ReadOnly Property GeometryCount As Integer Implements IGeometryCollection.GeometryCount, IPolygon.ExteriorRingCount
            Get
                Return m_Parts.Count
            End Get
        End Property

        Public Sub AddGeometry(inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IGeometryCollection.AddGeometry
            ' before and after are ignored and the ring's parts always go last, unlike ArcObjects,
            ' which inserts at the given position.
            m_Parts.AddRange(DirectCast(inGeometry, PointCollection).m_Parts)
        End Sub

        ''' <summary>
        ''' Splits each ring where it crosses itself, then turns every ring clockwise and closes it.
        ''' </summary>
        Public Sub Simplify() Implements ITopologicalOperator4.Simplify
            ' A point equal to the next one (the closing point too) is dropped first.
            m_Parts = m_Parts.SelectMany(Function(p_Part) Split(p_Part.Where(Function(p, i) p.X <> p_Part((i + 1) Mod p_Part.Count).X OrElse p.Y <> p_Part((i + 1) Mod p_Part.Count).Y).ToList())).ToList()
            For Each l_Ring In m_Parts
                ' Every ring ends clockwise, so a hole turns into an outer ring, unlike
                ' ArcObjects, which keeps interior rings counterclockwise.
                If Cross(l_Ring).Sum() > 0 Then l_Ring.Reverse()
                If l_Ring.Count > 0 Then l_Ring.Add(CopyOf(l_Ring(0)))
            Next
        End Sub

        ' The ring cut in two at the first crossing of two segments that are not neighbours, each half cut again.
        Private Shared Function Split(p_Ring As List(Of IPoint)) As IEnumerable(Of List(Of IPoint))
            Dim n = p_Ring.Count
            For i = 0 To n - 3
                For j = i + 2 To If(i = 0, n - 2, n - 1)
                    Dim a = p_Ring(i), b = p_Ring(i + 1), c = p_Ring(j), d = p_Ring((j + 1) Mod n)
                    Dim l_Det = (b.X - a.X) * (d.Y - c.Y) - (b.Y - a.Y) * (d.X - c.X)
                    If l_Det = 0 Then Continue For
                    Dim t = ((c.X - a.X) * (d.Y - c.Y) - (c.Y - a.Y) * (d.X - c.X)) / l_Det
                    Dim u = ((c.X - a.X) * (b.Y - a.Y) - (c.Y - a.Y) * (b.X - a.X)) / l_Det
                    If t <= 0 OrElse t >= 1 OrElse u <= 0 OrElse u >= 1 Then Continue For
                    Dim x As IPoint = New PointClass With {.X = a.X + t * (b.X - a.X), .Y = a.Y + t * (b.Y - a.Y)}
                    Return Split({x}.Concat(p_Ring.Skip(i + 1).Take(j - i)).ToList()).Concat(
                           Split(p_Ring.Take(i + 1).Concat({x}).Concat(p_Ring.Skip(j + 1)).ToList()))
                Next
            Next
            Return {p_Ring}
        End Function

        ' x(i)·y(i+1) − x(i+1)·y(i) for each side of a ring: their sum is twice the area, negative when clockwise.
        Private Shared Function Cross(p_Ring As List(Of IPoint)) As List(Of Double)
            Return p_Ring.Select(Function(p, i) p.X * p_Ring((i + 1) Mod p_Ring.Count).Y - p_Ring((i + 1) Mod p_Ring.Count).X * p.Y).ToList()
        End Function

        ''' <summary>Positive for clockwise rings, as the rings are after Simplify.</summary>
        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return -m_Parts.Sum(Function(p_Ring) Cross(p_Ring).Sum()) / 2
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Dim l_Centroid As IPoint = New PointClass With {.SpatialReference = SpatialReference}
                Dim l_Sixfold = -6 * Area
                If l_Sixfold = 0 Then
                    l_Centroid.PutCoords((Envelope.XMin + Envelope.XMax) / 2, (Envelope.YMin + Envelope.YMax) / 2)
                    Return l_Centroid
                End If
                For Each l_Ring In m_Parts
                    Dim l_Cross = Cross(l_Ring)
                    For i = 0 To l_Ring.Count - 1
                        Dim l_Next = l_Ring((i + 1) Mod l_Ring.Count)
                        l_Centroid.PutCoords(l_Centroid.X + (l_Ring(i).X + l_Next.X) * l_Cross(i) / l_Sixfold, l_Centroid.Y + (l_Ring(i).Y + l_Next.Y) * l_Cross(i) / l_Sixfold)
                    Next
                Next
                Return l_Centroid
            End Get
        End Property
    End Class

    Public Class PolygonClass
        Inherits Polygon
    End Class

    Public Class EnvelopeClass
        Implements IEnvelope, IClone
        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
        Public Property XMin As Double Implements IEnvelope.XMin
        Public Property YMin As Double Implements IEnvelope.YMin
        Public Property XMax As Double Implements IEnvelope.XMax
        Public Property YMax As Double Implements IEnvelope.YMax

        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryEnvelope
            End Get
        End Property

        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return XMax - XMin
            End Get
        End Property

        Public ReadOnly Property Height As Double Implements IEnvelope.Height
            Get
                Return YMax - YMin
            End Get
        End Property

        ''' <summary>
        ''' This does nothing, unlike ArcObjects, where an envelope is reprojected as well.
        ''' </summary>
        Public Sub Project(newReferenceSystem As ISpatialReference) Implements IGeometry.Project
        End Sub

        Public Sub PutCoords(xMin As Double, yMin As Double, xMax As Double, yMax As Double) Implements IEnvelope.PutCoords
            Me.XMin = xMin
            Me.YMin = yMin
            Me.XMax = xMax
            Me.YMax = yMax
        End Sub

        ''' <summary>
        ''' asRatio is ignored and dx and dy always scale the width and height about the centre, as
        ''' ArcObjects does only when asRatio is True; with False it moves each side by dx or dy.
        ''' </summary>
        Public Sub Expand(dx As Double, dy As Double, asRatio As Boolean) Implements IEnvelope.Expand
            dx = Width * (dx - 1) / 2
            dy = Height * (dy - 1) / 2
            PutCoords(XMin - dx, YMin - dy, XMax + dx, YMax + dy)
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Return DirectCast(MemberwiseClone(), IClone)
        End Function
    End Class

    Public Interface ISpatialReference
        Sub SetDomain(xMin As Double, xMax As Double, yMin As Double, yMax As Double)
    End Interface

    Public Interface IGeographicCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IProjectedCoordinateSystem
        Inherits ISpatialReference
        Property CentralMeridian(inDegrees As Boolean) As Double
        Property FalseEasting As Double
        Property FalseNorthing As Double
        Property StandardParallel1 As Double
    End Interface

    Public Interface IPRJSpatialReferenceGEN
        Sub ImportSpatialReferenceFromPRJ(prjSpatialReference As String, ByRef bytesRead As Integer)
    End Interface

    Public Interface IESRISpatialReference
        Sub ImportFromESRISpatialReference(spatRefStr As String, ByRef bytesRead As Integer)
    End Interface

    Public Interface ISpatialReferenceFactory
        Function CreateGeographicCoordinateSystem(gcsType As Integer) As IGeographicCoordinateSystem
        Function CreateProjectedCoordinateSystem(pcsType As Integer) As IProjectedCoordinateSystem
    End Interface

    Public Class GeographicCoordinateSystem
        Implements IGeographicCoordinateSystem, IPRJSpatialReferenceGEN, IESRISpatialReference

        ''' <summary>
        ''' This does nothing, as does SetDomain in the other two systems, unlike ArcObjects, which
        ''' sets the coordinate domain.
        ''' </summary>
        Public Sub SetDomain(xMin As Double, xMax As Double, yMin As Double, yMax As Double) Implements ISpatialReference.SetDomain
        End Sub

        ''' <summary>
        ''' This reads nothing and leaves bytesRead unchanged; the ArcObjects methods build the
        ''' system from the string and report the bytes read.
        ''' </summary>
        Public Sub ImportFromESRISpatialReference(spatRefStr As String, ByRef bytesRead As Integer) Implements IESRISpatialReference.ImportFromESRISpatialReference, IPRJSpatialReferenceGEN.ImportSpatialReferenceFromPRJ
        End Sub
    End Class

    Public Class ProjectedCoordinateSystem
        Implements IProjectedCoordinateSystem
        Private m_CentralMeridianDegrees As Double
        Public Property FalseEasting As Double Implements IProjectedCoordinateSystem.FalseEasting
        Public Property FalseNorthing As Double Implements IProjectedCoordinateSystem.FalseNorthing
        Public Property StandardParallel1 As Double Implements IProjectedCoordinateSystem.StandardParallel1

        Public Property CentralMeridian(inDegrees As Boolean) As Double Implements IProjectedCoordinateSystem.CentralMeridian
            Get
                Return If(inDegrees, m_CentralMeridianDegrees, m_CentralMeridianDegrees * Math.PI / 180)
            End Get
            Set(value As Double)
                m_CentralMeridianDegrees = If(inDegrees, value, value * 180 / Math.PI)
            End Set
        End Property

        Public Sub SetDomain(xMin As Double, xMax As Double, yMin As Double, yMax As Double) Implements ISpatialReference.SetDomain
        End Sub

        ''' <summary>
        ''' Longitude/latitude degrees to metres of the cylindrical equal-area projection on the
        ''' authalic sphere, true to scale on the standard parallel.
        ''' </summary>
        Friend Sub Forward(p_Point As IPoint)
            Const k_Radius As Double = 6371007.2
            Dim l_Cos = Math.Cos(StandardParallel1 * Math.PI / 180)
            p_Point.PutCoords(FalseEasting + k_Radius * (p_Point.X - m_CentralMeridianDegrees) * Math.PI / 180 * l_Cos,
                              FalseNorthing + k_Radius * Math.Sin(p_Point.Y * Math.PI / 180) / l_Cos)
        End Sub
    End Class

    Public Class UnknownCoordinateSystem
        Implements ISpatialReference

        Public Sub SetDomain(xMin As Double, xMax As Double, yMin As Double, yMax As Double) Implements ISpatialReference.SetDomain
        End Sub
    End Class

    Public Class SpatialReferenceEnvironment
        Implements ISpatialReferenceFactory

        ''' <summary>
        ''' gcsType is ignored and a blank system comes back, where ArcObjects builds the predefined
        ''' system that code names.
        ''' </summary>
        Public Function CreateGeographicCoordinateSystem(gcsType As Integer) As IGeographicCoordinateSystem Implements ISpatialReferenceFactory.CreateGeographicCoordinateSystem
            Return New GeographicCoordinateSystem
        End Function

        ''' <summary>
        ''' pcsType is ignored: the new system has central meridian, false easting, false northing
        ''' and standard parallel all 0, where ArcObjects fills them from the predefined system the
        ''' code names.
        ''' </summary>
        Public Function CreateProjectedCoordinateSystem(pcsType As Integer) As IProjectedCoordinateSystem Implements ISpatialReferenceFactory.CreateProjectedCoordinateSystem
            Return New ProjectedCoordinateSystem
        End Function
    End Class

    Public Class SpatialReferenceEnvironmentClass
        Inherits SpatialReferenceEnvironment
    End Class

End Namespace
