''' <summary>
''' Pairs a latitude and a longitude GeoCoordinate, switches both between decimal and
''' degrees-minutes-seconds editing together, and builds a LatLng from their decimal-degree values.
''' On load it narrows the latitude editor's degree range to -90 to 90, leaving longitude at its own
''' range.
''' </summary>
Friend Class LatLngGeoCoordinate

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub


    Public Sub setEditModeAsDecimalDeegree(ByVal shouldEditAsDecimalDeegree_ As Boolean)
        Me.LatGeoCoordinate.setEditModeAsDecimalDeegree(shouldEditAsDecimalDeegree_)
        Me.LongGeoCoordinate.setEditModeAsDecimalDeegree(shouldEditAsDecimalDeegree_)
    End Sub

    Function getLatLng() As LatLng
        Return New LatLng(Me.getLatitude, Me.getLongitude)
    End Function

    Function getLatitude() As Double
        Return Me.LatGeoCoordinate.DecimalDeegreeValue
    End Function

    Function getLongitude() As Double
        Return Me.LongGeoCoordinate.DecimalDeegreeValue
    End Function

    Private Sub LatLngGeoCoordinate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.LatGeoCoordinate.UpdateMinMaxDegreeField(-90, 90)
    End Sub
End Class
