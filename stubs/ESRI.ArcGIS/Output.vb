' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Output.
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Output

    Public Interface IExport
        Property ExportFileName As String
        Property Resolution As Double
        Property PixelBounds As IEnvelope
        Function StartExporting() As Integer
        Sub FinishExporting()
        Sub Cleanup()
    End Interface

    Public Class ExportJPEG
        Implements IExport
        Public Property ExportFileName As String Implements IExport.ExportFileName
        Public Property Resolution As Double Implements IExport.Resolution
        Public Property PixelBounds As IEnvelope Implements IExport.PixelBounds

        Public Function StartExporting() As Integer Implements IExport.StartExporting
            Return 0
        End Function

        Public Sub FinishExporting() Implements IExport.FinishExporting
        End Sub

        Public Sub Cleanup() Implements IExport.Cleanup
        End Sub
    End Class

End Namespace
