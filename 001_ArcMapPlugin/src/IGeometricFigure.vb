''' <summary>
''' Shared base of IPolygon, IQuadrangle and IRectangle.
''' </summary>
Public Interface IGeometricFigure
    'Retorna su centro geométrico.
    Function FindCentroid() As LatLng

    'Retorna el área de la figura geométrica.
    Function Area() As Single


    'toString method to serialize Geometric Figure into a coordinates list
    Overloads Function ToString(ByRef separator As String) As String

End Interface
