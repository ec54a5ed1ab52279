' Builds an ArcMap command that lets the user sketch a free polygon as the area of interest.
' DrawAOI tracks a polygon on the map's screen display with a red dashed line of width three. It
' gives the polygon the map's spatial reference and returns what ArcGISWrapper.ConvertPolygon
' makes of it. The constructor sets the fixed name, category and icon. Caption, tooltip and
' message are fetched again from BLanguageManager on every read.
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

<Guid("FF82B0CE-CB97-4cf5-B4B6-7F9DF58D0190")> _
Public Class UAOCmdDrawPolyAOI
    Inherits UAOCmdDrawAOI

    ''' <summary>
    ''' Runs at COM registration to list the command in ArcMap's commands category; Unreg reverses
    ''' it.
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
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Message")  'Localizable text 
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Tooltip")  'Localizable text 
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdDrawPolyAOI"


        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Caption") 'Localizable text 
        Dim parentDirectory As String = Directory.GetParent(MyBase.GetType().Assembly.Location).FullName
        ' The icon is read from Ressources\icons beside the assembly, and the colour of its
        ' top-left pixel is made transparent.
        m_bitmap = New Bitmap(IO.Path.Combine(parentDirectory, "Ressources", "icons", "PolyAOI.bmp"))
        If m_bitmap IsNot Nothing Then
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub


    ''' <summary>
    ''' Re-read on each call so a language change shows without rebuilding the command; Tooltip and
    ''' Message follow the same pattern.
    ''' </summary>
    Public Overrides ReadOnly Property Caption() As String
        Get
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Caption")  'Localizable text 
            Return m_Caption
        End Get
    End Property

    Public Overrides ReadOnly Property Tooltip() As String
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Tooltip")  'Localizable text 
            Return m_Tooltip
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDrawPolyAOI.Message")  'Localizable text 
            Return m_Message
        End Get
    End Property

    Protected Overrides Function DrawAOI() As IGeometricFigure
        Dim mActiveView As IActiveView
        Dim layerout As IFeatureLayer = Nothing

        ' The dashed red line serves only as the on-screen sketch symbol while drawing.
        Dim ScreenSymbol As ISimpleLineSymbol = New SimpleLineSymbolClass
        Dim geom As ESRI.ArcGIS.Geometry.IGeometry
        Dim col As IRgbColor = New RgbColorClass
        col.Blue = 0
        col.Red = 255
        col.Green = 0
        ScreenSymbol.Color = col
        ScreenSymbol.Style = esriSimpleLineStyle.esriSLSDash
        ScreenSymbol.Width = 3
        ' The map is used as an IActiveView to reach its screen display.
        mActiveView = m_Map

        Dim RubberFrame As IRubberBand
        Dim ScreenDisp As IScreenDisplay = mActiveView.ScreenDisplay
        RubberFrame = New RubberPolygonClass
        ' TrackNew runs the interactive sketch, where the user places vertices and finishes the
        ' polygon, and returns it as a geometry.
        geom = RubberFrame.TrackNew(ScreenDisp, ScreenSymbol)
        ' The map's spatial reference is attached so the converted polygon carries the map's
        ' coordinate system. A cancelled drawing gives Nothing, and so no AOI.
        If geom IsNot Nothing Then geom.SpatialReference = m_Map.SpatialReference
        Return ArcGISWrapper.ConvertPolygon(geom)
    End Function
End Class
