''' <summary>
''' Implementers must also supply FindCentroid, Area and ToString(separator) from IGeometricFigure.
''' Each corner is set on its own, so this contract does not keep them consistent. An implementing
''' ToString must declare all three parameters ByRef to match.
''' </summary>
Public Interface IQuadrangle : Inherits IGeometricFigure

    'Indica la esquina superior izquierda de este cuadrilátero.
    Property UpperLeftPoint() As LatLng

    'Indica la esquina superior derecha de este cuadrilátero.
    Property UpperRightPoint() As LatLng

    'Indica la esquina inferior izquierda de este cuadrilátero.
    Property LowerLeftPoint() As LatLng

    'Indica la esquina inferior derecha de este cuadrilátero.
    Property LowerRightPoint() As LatLng


    'Retorna un rectángulo que contiene a este cuadrilátero.
    Function getRectangleContainer() As IRectangle

    'Retorna una cadena con los cuadrilateros, uno por linea, separando por comas
    'las coordenadas lat/lng de la misma, y separando por parametro separator los puntos
    '[latCorner][latLongSeparator][LonCorner][separator][latCorner][latLongSeparator][LonCorner]
    '[separator][latCorner][latLongSeparator][LonCorner][separator][latCorner][latLongSeparator][LonCorner]
    'reverse indica si la cadena se genera al reves o no.
    Overloads Function ToString(ByRef separator As String, ByRef latLngSep As String, ByRef reverse As Boolean) As String


    'Valida este cuadrilátero. Para ser válido las esquinas opuestas no
    'deben ubicarse sobre un mismo eje.
    Function ValidQuadrangle() As IQuadrangle

End Interface
