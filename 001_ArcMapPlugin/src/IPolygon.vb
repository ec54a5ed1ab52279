Imports System.Drawing
''' <summary>
''' Points cannot be reassigned; only the list's contents can change.
''' </summary>
Public Interface IPolygon : Inherits IGeometricFigure

    'Polygon Points collection
    ReadOnly Property Points() As System.Collections.Generic.List(Of LatLng)


    Sub Add(ByRef point As LatLng)

    Sub Remove(ByRef point As LatLng)


    'toString method to serialize Polygon into a coordinates list
    Overloads Function ToString(ByRef separator As String, ByRef reverse As Boolean) As String

    ''' <summary>
    ''' Implementing members must also declare these parameters ByRef.
    ''' </summary>
    Overloads Function ToString(ByRef separator As String, _
                                    ByRef latlngSeparator As String, _
                                    ByRef reverse As Boolean) As String


End Interface
