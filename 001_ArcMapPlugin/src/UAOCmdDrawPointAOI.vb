' Builds an ArcMap command that makes a rectangular area of interest around a clicked map point.
' DrawAOI lets the user click the map with a red cross marker. It then opens a radius dialog at
' that spot. On OK it turns the radius in kilometres into latitude and longitude offsets around
' the point and returns a quadrangle from the two corners. Caption, tooltip and message are
' localized through BLanguageManager, and the icon is loaded from beside the assembly when the
' command is built.
Imports System.IO
Imports ESRI
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Carto
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs

<Guid("58AA4085-1421-464b-AB29-D76DAF3CDA3A")> _
Public Class UAOCmdDrawPointAOI
    Inherits UAOCmdDrawAOI

    ''' <summary>
    ''' Created on the first DrawAOI call and kept afterwards, so the same form instance is shown on
    ''' every later click.
    ''' </summary>
    Private m_frmAOIfromPointAndDistance As AOIfromPointAndDistance

    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Runs at COM registration to list the command in ArcMap's commands category; Unreg removes it
    ''' again.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub

    Public Sub New()
        MyBase.New()

        m_MxApplication = Nothing
        m_Map = Nothing

        m_NumCommands = 1
        m_Enabled = True
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Message")  'Localizable text 
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Tooltip")  'Localizable text 
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdDrawPointAOI"

        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Caption") 'Localizable text 
        ' The icon path is built from the assembly's own folder, e.g. <assembly
        ' dir>\Ressources\icons\PointAOI.bmp, so it does not depend on the working directory.
        Dim parentDirectory As String = Directory.GetParent(MyBase.GetType().Assembly.Location).FullName
        m_bitmap = New Bitmap(IO.Path.Combine(parentDirectory, "Ressources", "icons", "PointAOI.bmp"))
        If m_bitmap IsNot Nothing Then
            ' The colour of the top-left pixel becomes transparent, so the bitmap's background
            ' colour must fill that corner.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub


    ''' <summary>
    ''' Re-read from BLanguageManager on each call so the current language is returned, not the text
    ''' cached in the constructor; Tooltip and Message work the same way.
    ''' </summary>
    Public Overrides ReadOnly Property Caption() As String
        Get
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Caption")  'Localizable text 
            Return m_Caption
        End Get
    End Property

    Public Overrides ReadOnly Property Tooltip() As String
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Tooltip")  'Localizable text 
            Return m_Tooltip
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPointAOI.Message")  'Localizable text 
            Return m_Message
        End Get
    End Property

    Protected Overrides Function DrawAOI() As IGeometricFigure
        Dim mActiveView As IActiveView
        Dim result As DialogResult
        Dim DialogStartUpPosition As Drawing.Point
        Dim layerout As IFeatureLayer = Nothing
        Dim createdGeometricFigure As IGeometricFigure = Nothing

        Dim ScreenMarker As ISimpleMarkerSymbol = New SimpleMarkerSymbolClass
        Dim PointA As ESRI.ArcGIS.Geometry.IPoint
        Dim col As IRgbColor = New RgbColorClass
        col.Blue = 0
        col.Red = 255
        col.Green = 0
        ScreenMarker.Color = col
        ScreenMarker.Style = esriSimpleMarkerStyle.esriSMSCross
        ScreenMarker.Size = 9
        mActiveView = m_Map

        Dim RubberPoint As IRubberBand
        Dim ScreenDisp As IScreenDisplay = mActiveView.ScreenDisplay
        RubberPoint = New RubberPointClass
        ' TrackNew waits for the user's click on the screen display and returns it as a map point.
        PointA = RubberPoint.TrackNew(ScreenDisp, ScreenMarker)
        ' A cancelled click gives Nothing, and so no AOI.
        If PointA Is Nothing Then Return Nothing
        PointA.SpatialReference = m_Map.SpatialReference

        If m_frmAOIfromPointAndDistance Is Nothing Then
            m_frmAOIfromPointAndDistance = New AOIfromPointAndDistance()
        End If
        ' FromMapPoint writes the point's screen pixel position into X and Y, so the dialog opens
        ' where the user clicked.
        mActiveView.ScreenDisplay.DisplayTransformation.FromMapPoint(PointA, DialogStartUpPosition.X, DialogStartUpPosition.Y)
        m_frmAOIfromPointAndDistance.Location = DialogStartUpPosition
        result = m_frmAOIfromPointAndDistance.ShowDialog()
        If result = DialogResult.OK Then
            ' The point's Y is taken as latitude and X as longitude.
            Dim mCenterPoint As New LatLng(PointA.Y, PointA.X)

            Dim radius As Double = m_frmAOIfromPointAndDistance.Radius

            ' The radius in km becomes a degree offset on each axis; the longitude offset also
            ' depends on the centre latitude.
            Dim radiusLatitude As Double = LatLng.ConvertKmToLatitude(radius)
            Dim radiusLongitude As Double = LatLng.ConvertKmToLongitude(radius, mCenterPoint.Latitude)
            ' Corners lie one offset below and one above the centre on each axis, so the box spans
            ' twice the radius. With centre (45, 5) and offsets 0.1 and 0.14, lower is (44.9,
            ' 4.86) and upper is (45.1, 5.14).
            Dim lowerCorner As New LatLng(mCenterPoint.Latitude - radiusLatitude, mCenterPoint.Longitude - radiusLongitude)
            Dim upperCorner As New LatLng(mCenterPoint.Latitude + radiusLatitude, mCenterPoint.Longitude + radiusLongitude)

            createdGeometricFigure = Quadrangle.CreateQuadrangle(lowerCorner, upperCorner, True)

        End If

        ' Still Nothing when the dialog was closed without OK.
        Return createdGeometricFigure
    End Function
End Class
