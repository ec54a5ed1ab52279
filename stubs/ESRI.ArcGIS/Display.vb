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
        Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer)
    End Interface

    Public Class DisplayTransformation
        Implements IDisplayTransformation

        Public Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer) Implements IDisplayTransformation.FromMapPoint
        End Sub
    End Class

    Public Interface IScreenDisplay
        ReadOnly Property DisplayTransformation As IDisplayTransformation
    End Interface

    Public Class ScreenDisplay
        Implements IScreenDisplay
        Public Property DisplayTransformation As IDisplayTransformation = New DisplayTransformation Implements IScreenDisplay.DisplayTransformation
    End Class

    Public Interface IRubberBand
        Function TrackNew(screen As IScreenDisplay, symbol As ISymbol) As IGeometry
    End Interface

    ' Rubber bands track a shape drawn with the mouse on the host's map.
    Public MustInherit Class RubberBand
        Implements IRubberBand

        Public Overridable Function TrackNew(screen As IScreenDisplay, symbol As ISymbol) As IGeometry Implements IRubberBand.TrackNew
            Return Nothing
        End Function
    End Class

    Public Class RubberRectangularPolygonClass
        Inherits RubberBand
    End Class

    Public Class RubberPolygonClass
        Inherits RubberBand
    End Class

    Public Class RubberPointClass
        Inherits RubberBand
    End Class

End Namespace
