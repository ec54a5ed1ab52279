''' <summary>
''' Only two opposite corners, north-west and south-east, define the rectangle.
''' </summary>
Public Interface IRectangle : Inherits IGeometricFigure

    'Indica el punto más al noroeste del rectángulo.
    Property NorthWestPoint() As LatLng

    'Indica el punto más al sureste del rectángulo.
    Property SouthEastPoint() As LatLng

End Interface
