' Builds an ArcMap command that turns the single selected polygon feature of the focus map into
' the area of interest. CommandClick runs the base class's GenerateAOI. DrawAOI walks the map's
' whole feature selection, counts polygon features and keeps the last one. It shows a warning and
' returns Nothing unless exactly one polygon is selected and UAOMapServices.CheckGeometry accepts
' it. Otherwise it converts the polygon through ArcGISWrapper. Caption, tooltip and message come
' from BLanguageManager on every read.
Imports System.IO
Imports ESRI
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.SystemUI
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs

<Guid("573294C3-7861-4661-B3AA-315EE98432C2")> _
Public Class UAOCmdFeatureToAOI
    Inherits UAOCmdAOI

    <CLSCompliant(False)> _
    Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication

    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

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
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Message")  'Localizable text
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Tooltip")  'Localizable text
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdFeatureToAOI"


        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Caption") 'Localizable text 
        Dim parentDirectory As String = Directory.GetParent(MyBase.GetType().Assembly.Location).FullName
        ' The icon is loaded from Ressources\icons beside the assembly, and the colour of its
        ' top-left pixel is made transparent.
        m_bitmap = New Bitmap(IO.Path.Combine(parentDirectory, "Ressources", "icons", "FeatureAOI.bmp"))
        If m_bitmap IsNot Nothing Then
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub


    ''' <summary>
    ''' Re-read on each call so the text follows the current language; Tooltip and Message do
    ''' likewise.
    ''' </summary>
    Public Overrides ReadOnly Property Caption() As String
        Get
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Caption")  'Localizable text
            Return m_Caption
        End Get
    End Property

    Public Overrides ReadOnly Property Tooltip() As String
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Tooltip")  'Localizable text
            Return m_Tooltip
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdFeatureToAOI.Message")  'Localizable text 
            Return m_Message
        End Get
    End Property

    Protected Overrides Function DrawAOI() As IGeometricFigure
        ' The document is reached through m_MxApplication, which must already be set when DrawAOI
        ' runs.
        Dim mxDocument As IMxDocument = CType(CType(m_MxApplication, IApplication).Document, IMxDocument)

        Dim selFeatureCursor As IEnumFeature
        Dim selFeatureCursorSetup As IEnumFeatureSetup
        Dim selFeature As IFeature
        Dim aFeatureSelection As IFeatureSelection
        Dim selFeaturesCount As Integer
        Dim polyGeom As ESRI.ArcGIS.Geometry.IGeometry = Nothing
        Dim createdGeometricFigure As IGeometricFigure = Nothing
        Dim errorKeyMessage As String

        aFeatureSelection = Nothing
        selFeaturesCount = 0

        ' The map's FeatureSelection holds the selected features of all its layers and is read
        ' here as a feature enumerator.
        selFeatureCursor = (CType(mxDocument.FocusMap.FeatureSelection, IEnumFeature))
        selFeatureCursorSetup = CType(selFeatureCursor, IEnumFeatureSetup)
        ' AllFields makes the enumerator return features with all their attribute fields rather
        ' than a reduced set.
        selFeatureCursorSetup.AllFields = True

        selFeature = selFeatureCursor.Next
        While selFeature IsNot Nothing
            ' Non-polygon features are ignored, so 2 selected points and 1 polygon count as 1 and
            ' the AOI goes ahead.
            If selFeature.Shape.GeometryType = esriGeometryType.esriGeometryPolygon Then
                ' Each match overwrites polyGeom, so the last polygon met is kept; it is used only
                ' when the count ends at 1.
                polyGeom = selFeature.Shape
                selFeaturesCount = selFeaturesCount + 1
            End If

            selFeature = selFeatureCursor.Next
        End While

        If selFeaturesCount = 0 Then
            MsgBox(BLanguageManager.GetInstance.GetValue("noSelectedFeature"), MsgBoxStyle.Exclamation)
        ElseIf selFeaturesCount > 1 Then
            MsgBox(BLanguageManager.GetInstance.GetValue("moreThanOneSelectedFeature"), MsgBoxStyle.Exclamation)
        Else
            errorKeyMessage = ""
            ' When the check fails, errorKeyMessage is looked up as a language key for the warning
            ' text.
            If UAOMapServices.CheckGeometry(polyGeom, errorKeyMessage) = False Then
                MsgBox(BLanguageManager.GetInstance.GetValue(errorKeyMessage), MsgBoxStyle.Exclamation)
            Else
                createdGeometricFigure = ArcGISWrapper.ConvertPolygon(polyGeom)
            End If

        End If

        ' Nothing after any warning; a figure only when a single polygon passed the geometry
        ' check.
        Return createdGeometricFigure
    End Function

    Protected Overrides Sub CommandClick()
        GenerateAOI()
    End Sub
End Class
