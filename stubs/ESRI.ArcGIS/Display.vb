' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Display.
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Display

    Public Enum esriSimpleLineStyle
        esriSLSDash = 1
    End Enum

    Public Enum esriSimpleMarkerStyle
        esriSMSCross = 2
    End Enum

    Public Interface IColor
        Property RGB As Integer
        Property NullColor As Boolean
    End Interface

    Public Interface IRgbColor
        Inherits IColor
        Property Red As Integer
        Property Green As Integer
        Property Blue As Integer
    End Interface

    Public Class RgbColor
        Implements IRgbColor
        Public Property Red As Integer Implements IRgbColor.Red
        Public Property Green As Integer Implements IRgbColor.Green
        Public Property Blue As Integer Implements IRgbColor.Blue
        Public Property NullColor As Boolean Implements IColor.NullColor

        Public Property RGB As Integer Implements IColor.RGB
            Get
                Return Red Or (Green << 8) Or (Blue << 16)
            End Get
            Set(value As Integer)
                Red = value And 255
                Green = (value >> 8) And 255
                Blue = (value >> 16) And 255
            End Set
        End Property
    End Class

    Public Class RgbColorClass
        Inherits RgbColor
    End Class

    Public Interface ISymbol
    End Interface

    Public Interface ISimpleLineSymbol
        Inherits ISymbol
        Property Color As IColor
        Property Style As esriSimpleLineStyle
        Property Width As Double
    End Interface

    Public Class SimpleLineSymbolClass
        Implements ISimpleLineSymbol
        Public Property Color As IColor Implements ISimpleLineSymbol.Color
        Public Property Style As esriSimpleLineStyle Implements ISimpleLineSymbol.Style
        Public Property Width As Double Implements ISimpleLineSymbol.Width
    End Class

    Public Interface ISimpleMarkerSymbol
        Inherits ISymbol
        Property Color As IColor
        Property Style As esriSimpleMarkerStyle
        Property Size As Double
    End Interface

    Public Class SimpleMarkerSymbolClass
        Implements ISimpleMarkerSymbol
        Public Property Color As IColor Implements ISimpleMarkerSymbol.Color
        Public Property Style As esriSimpleMarkerStyle Implements ISimpleMarkerSymbol.Style
        Public Property Size As Double Implements ISimpleMarkerSymbol.Size
    End Class

    Public Interface IDisplayTransformation
        Property DeviceFrame As esriSystem.tagRECT
        Property VisibleBounds As IEnvelope
        Function ToMapPoint(x As Integer, y As Integer) As IPoint
        Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer)
    End Interface

    ''' <summary>
    ''' Between the map panel's pixels (DeviceFrame, y down) and map coordinates: the visible bounds
    ''' (the map's extent, the whole world at first) are centred in the frame at one scale for
    ''' both axes, the largest that shows them whole.
    ''' </summary>
    Public Class DisplayTransformation
        Implements IDisplayTransformation
        Public Property DeviceFrame As esriSystem.tagRECT Implements IDisplayTransformation.DeviceFrame
        Public Property VisibleBounds As IEnvelope = New EnvelopeClass With {.XMin = -180, .YMin = -90, .XMax = 180, .YMax = 90} Implements IDisplayTransformation.VisibleBounds

        ' Map units per pixel.
        Private ReadOnly Property Scale As Double
            Get
                Return Math.Max(VisibleBounds.Width / (DeviceFrame.right - DeviceFrame.left), VisibleBounds.Height / (DeviceFrame.bottom - DeviceFrame.top))
            End Get
        End Property

        Public Function ToMapPoint(x As Integer, y As Integer) As IPoint Implements IDisplayTransformation.ToMapPoint
            Dim l_Point As New PointClass
            l_Point.PutCoords((VisibleBounds.XMin + VisibleBounds.XMax) / 2 + (x - (DeviceFrame.left + DeviceFrame.right) / 2) * Scale,
                              (VisibleBounds.YMin + VisibleBounds.YMax) / 2 - (y - (DeviceFrame.top + DeviceFrame.bottom) / 2) * Scale)
            Return l_Point
        End Function

        Public Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer) Implements IDisplayTransformation.FromMapPoint
            x = CInt((DeviceFrame.left + DeviceFrame.right) / 2 + (mapPoint.X - (VisibleBounds.XMin + VisibleBounds.XMax) / 2) / Scale)
            y = CInt((DeviceFrame.top + DeviceFrame.bottom) / 2 - (mapPoint.Y - (VisibleBounds.YMin + VisibleBounds.YMax) / 2) / Scale)
        End Sub
    End Class

    Public Interface IScreenDisplay
        ReadOnly Property DisplayTransformation As IDisplayTransformation
    End Interface

    Public Class ScreenDisplay
        Implements IScreenDisplay
        Public Property DisplayTransformation As IDisplayTransformation = New DisplayTransformation Implements IScreenDisplay.DisplayTransformation
        ''' <summary>
        ''' Set by the host: given "Rectangle", "Polygon" or "Point", returns the map points the user
        ''' gives on the map panel (drag start and end, the vertices, the point), Nothing if cancelled.
        ''' </summary>
        Public Property Tracker As Func(Of String, IList(Of IPoint))
    End Class

    Public Interface IRubberBand
        Function TrackNew(screen As IScreenDisplay, symbol As ISymbol) As IGeometry
    End Interface

    ' Rubber bands return the shape the screen display's tracker gives; a rectangle or polygon comes closed.
    Public MustInherit Class RubberBand
        Implements IRubberBand
        Private ReadOnly m_Kind As String

        Protected Sub New(p_Kind As String)
            m_Kind = p_Kind
        End Sub

        ''' <summary>
        ''' This stub ignores the symbol argument, whereas ArcObjects draws the rubber band with it
        ''' while the user tracks.
        ''' </summary>
        Public Function TrackNew(screen As IScreenDisplay, symbol As ISymbol) As IGeometry Implements IRubberBand.TrackNew
            Dim l_Points = DirectCast(screen, ScreenDisplay).Tracker(m_Kind)
            If l_Points Is Nothing OrElse m_Kind = "Point" Then Return l_Points?(0)
            If m_Kind = "Rectangle" Then l_Points = {l_Points(0), New PointClass With {.X = l_Points(0).X, .Y = l_Points(1).Y}, l_Points(1), New PointClass With {.X = l_Points(1).X, .Y = l_Points(0).Y}}
            Dim l_Polygon As New PolygonClass
            For Each l_Point In l_Points.Concat({l_Points(0)})
                l_Polygon.AddPoint(l_Point)
            Next
            Return l_Polygon
        End Function
    End Class

    Public Class RubberRectangularPolygonClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New("Rectangle")
        End Sub
    End Class

    Public Class RubberPolygonClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New("Polygon")
        End Sub
    End Class

    Public Class RubberPointClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New("Point")
        End Sub
    End Class

End Namespace
