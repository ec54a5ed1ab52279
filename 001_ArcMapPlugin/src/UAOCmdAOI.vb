' Base class for ArcMap commands that let the user draw an area of interest and store it. The
' ICommand properties return protected fields that subclasses fill in. OnClick records the focus
' map and then calls the CommandClick hook. GenerateAOI runs the whole pipeline: it finds or
' prepares the AOI layer, creates the storage, asks the DrawAOI hook for a shape, validates it,
' saves it, adds the layer and zooms. OnCreate must run before OnClick or GenerateAOI, because
' both read the application reference that OnCreate stores.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports Microsoft.VisualBasic
Imports System.IO
Imports ESRI.ArcGIS.Geodatabase

''' <summary>
''' Base command class for get AOI commands
''' </summary>
Public Class UAOCmdAOI
    Implements ESRI.ArcGIS.SystemUI.ICommand

#Region "ICommand Members"

    ''' <summary>
    ''' Set only in OnCreate; OnClick and GenerateAOI read the document through it.
    ''' </summary>
    Protected m_MxApplication As ESRI.ArcGIS.ArcMapUI.IMxApplication
    ''' <summary>
    ''' Replaced on each OnClick with the document's focus map, before CommandClick runs, so
    ''' subclasses can use it there.
    ''' </summary>
    <CLSCompliant(False)> Protected m_Map As IMap

    ''' <summary>
    ''' ToggleCheck copies this image or m_UnCheckBitmap into m_hBitmap.
    ''' </summary>
    Protected m_CheckBitmap As Bitmap
    Protected m_UnCheckBitmap As Bitmap

    Protected m_Caption As String
    Protected m_Category As String
    Protected m_Name As String
    Protected m_Tooltip As String
    Protected m_Message As String
    ''' <summary>
    ''' The image that Bitmap hands to ArcMap; ToggleCheck replaces it.
    ''' </summary>
    Protected m_hBitmap As Bitmap
    Protected m_bitmap As Bitmap
    Protected m_Checked As Boolean
    Protected m_Enabled As Boolean
    Protected m_HelpCtxId As Integer
    Protected m_HelpFile As String
    Protected m_NumCommands As Integer

    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' File geodatabase name that GenerateAOI creates in the user's TEMP folder.
    ''' </summary>
    Protected Const k_AOIGDBName As String = "AOI.gdb"
    ''' <summary>
    ''' Used both to find an existing layer and to name a newly added one.
    ''' </summary>
    Protected Const k_AOILayerName As String = "AOI"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This getter has no Nothing check, so m_hBitmap must be assigned before ArcMap reads it. Each
    ''' read creates a new GDI handle.
    ''' </summary>
    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Return the handle for the image.
            Return m_hBitmap.GetHbitmap.ToInt32

        End Get
    End Property
    Public Overridable ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            Return m_Caption
        End Get
    End Property
    Public ReadOnly Property Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            Return m_Category
        End Get
    End Property
    Public Overridable ReadOnly Property Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get
            Return m_Checked
        End Get
    End Property
    Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            ' Enabled is True only if the extension is in esriESEnabled and m_Enabled is True; for
            ' example, an enabled extension with m_Enabled False gives False.
            Dim state As Boolean = UAOExtension.ExtensionState = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled
            Return state And m_Enabled
        End Get
    End Property
    Public ReadOnly Property HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            Return m_HelpCtxId
        End Get
    End Property
    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            Return m_HelpFile
        End Get
    End Property
    Public Overridable ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        Dim pMxDocument As IMxDocument

        pMxDocument = CType(CType(m_MxApplication, IApplication).Document, IMxDocument)
        ' Taken at click time, so the hook always sees the map that was active when the user
        ' clicked.
        m_Map = pMxDocument.FocusMap
        CommandClick()
    End Sub
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The hook is the ArcMap application object; it is kept for the later document lookups.
        m_MxApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub
    Public Overridable ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            Return m_Tooltip
        End Get
    End Property

#End Region

    Protected Sub ToggleCheck()
        ' Checking shows m_CheckBitmap and unchecking shows m_UnCheckBitmap, so the image always
        ' matches m_Checked.
        Dim vNewCheVal As Boolean = Not m_Checked
        If vNewCheVal Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = vNewCheVal
    End Sub
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        ' Toggles only when the state differs, so CheckMenu(True) on a checked command changes
        ' nothing.
        If p_Check <> m_Checked Then
            Call ToggleCheck()
        End If
    End Sub

    Protected Sub GenerateAOI()
        Dim gAOI As IGeometry
        Dim aoiFC As IFeatureClass
        Dim aoiFL As IFeatureLayer = Nothing
        Dim lGeom As IGeometricFigure
        Dim errorDetail As String
        Dim pMxDocument As IMxDocument = CType(CType(m_MxApplication, IApplication).Document, IMxDocument)

        ' Get Feature layer if available
        Try
            ' If the lookup fails, the error is swallowed and aoiFL stays Nothing, which later
            ' makes the method add a new layer.
            aoiFL = CType(UAOMapServices.GetLayer(pMxDocument, k_AOILayerName), IFeatureLayer)
        Catch ex As Exception
        End Try

        ' Create AOI geodatabase
        Dim aoi As IBActiveAOIManager = BActiveAOIManager.GetInstance
        ' With TEMP set to C:\Temp this gives C:\Temp\AOI.gdb. It runs before drawing, so it
        ' happens even if no shape is drawn.
        aoiFC = CType(aoi.Create(Environ("TEMP") & "\" & k_AOIGDBName), IFeatureClass)


        ' Link layer to new feature class
        If aoiFL IsNot Nothing Then
            ' Points the existing layer at the new feature class so the map shows the new data.
            aoiFL.FeatureClass = aoiFC
        End If

        ' Draw AOI
        lGeom = DrawAOI()
        ' When DrawAOI returns Nothing, as the base version does, nothing is saved, added or
        ' zoomed.
        If lGeom IsNot Nothing Then
            ' The converted geometry is used for the checks and the zoom, while lGeom itself is
            ' what gets saved.
            gAOI = ArcGISWrapper.ConvertToArcGISGeometry(lGeom)

            'Check AOI before saving
            errorDetail = ""
            ' On failure errorDetail holds a language key that is translated for the message, and
            ' returning here skips saving.
            If Not UAOMapServices.CheckMapSpatialReference(pMxDocument, errorDetail) Then
                MsgBox(BLanguageManager.GetInstance().GetValue(errorDetail), MsgBoxStyle.Exclamation)
                Return
            End If

            ' Also reuses errorDetail as a language key on failure.
            If Not UAOMapServices.CheckGeometry(gAOI, errorDetail) Then
                MsgBox(BLanguageManager.GetInstance().GetValue(errorDetail), MsgBoxStyle.Exclamation)
                Return
            End If

            'Save AOI
            Call BActiveAOIManager.GetInstance().SetGeometry(lGeom)

            ' Add AOI layer if necessary
            If aoiFL Is Nothing Then
                ' The .lyr symbology file is read from Ressources\lyr beside the add-in assembly.
                Dim lyrPath As String = Directory.GetParent(Me.GetType().Assembly.Location).FullName
                Dim fichierlyr As String = lyrPath & "\Ressources\lyr\AOI.lyr"
                ' Reached only when no layer was found earlier, so a later run reuses that layer
                ' instead of adding another.
                UAOMapServices.AddFeatureLayer(CType(CType(m_MxApplication, IApplication).Document, IMxDocument), k_AOILayerName, aoiFC, "", fichierlyr)
            End If

            ' Refresh
            UAOMapServices.ZoomTo(pMxDocument, gAOI)
        End If
    End Sub

    ''' <summary>
    ''' Hook for subclasses to return the drawn shape.
    ''' </summary>
    Protected Overridable Function DrawAOI() As IGeometricFigure
        Return Nothing
    End Function
    ''' <summary>
    ''' Hook run by OnClick after m_Map is set; the base version does nothing.
    ''' </summary>
    Protected Overridable Sub CommandClick()

    End Sub
End Class
