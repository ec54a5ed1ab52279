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

    ' Writes a blank (white) JPEG of the pixel bounds' size: the map is not drawn.
    Public Class ExportJPEG
        Implements IExport
        Private m_Bitmap As Drawing.Bitmap
        Public Property ExportFileName As String Implements IExport.ExportFileName
        Public Property Resolution As Double Implements IExport.Resolution
        Public Property PixelBounds As IEnvelope Implements IExport.PixelBounds

        Public Function StartExporting() As Integer Implements IExport.StartExporting
            m_Bitmap = New Drawing.Bitmap(CInt(PixelBounds.Width), CInt(PixelBounds.Height))
            Using l_Graphics = Drawing.Graphics.FromImage(m_Bitmap)
                l_Graphics.Clear(Drawing.Color.White)
            End Using
            ' Returns a fixed 1, while ArcObjects' StartExporting returns the handle of the device
            ' context that the map is then drawn into.
            Return 1
        End Function

        Public Sub FinishExporting() Implements IExport.FinishExporting
            m_Bitmap.Save(ExportFileName.Replace("\"c, IO.Path.DirectorySeparatorChar), Drawing.Imaging.ImageFormat.Jpeg)
        End Sub

        Public Sub Cleanup() Implements IExport.Cleanup
            m_Bitmap.Dispose()
        End Sub
    End Class

End Namespace
