Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Reflection
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.SystemUI
Imports System.IO
Imports System.Collections.Generic
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto

''' <summary>
''' COM-visible ArcMap command that downloads the previews of the selected results and adds them to
''' the map as georeferenced raster layers.
''' </summary>
<Guid("97A66BC6-B0B5-4de6-A52F-8114F59E4C1C")> _
Public Class UAOCmdQuickLook
    Implements ICommand

#Region "COM Registration Function(s)"
    <ComRegisterFunction()> _
     Public Shared Sub Reg(ByVal regKey As String)
        '--Register the menu with the ArcGIS menus--
        MxCommands.Register(regKey)
    End Sub
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub
#End Region

#Region "Private Declarations"
    <CLSCompliant(False)> _
    Protected m_pApplication As IApplication = Nothing
    Protected m_CheckBitmap As Bitmap
    Protected m_UnCheckBitmap As Bitmap
    Protected m_Caption As String
    Protected m_Category As String
    Protected m_Name As String
    Protected m_Tooltip As String
    Protected m_Message As String
    Protected m_hBitmap As Bitmap
    Protected m_bitmap As Bitmap
    Protected m_Checked As Boolean
    Protected m_Enabled As Boolean
    Protected m_HelpCtxId As Integer
    Protected m_HelpFile As String
    Protected m_NumCommands As Integer = 1

#End Region

#Region "Windows API Functions"
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
#End Region

#Region "Public Constructor"
    Public Sub New()
        m_Enabled = True
        m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Message")
        m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Tooltip")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdQuickLook"

        m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Caption")
        Dim ImagePath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName  ' get the dll path
        m_bitmap = New Bitmap(IO.Path.Combine(ImagePath, "Ressources", "icons", "Quicklook.bmp"))

        If Not (m_bitmap Is Nothing) Then
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub

#End Region


#Region "ICommand Members"

Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
    Get
        Return m_hBitmap.GetHbitmap().ToInt32()
    End Get
End Property

Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
    Get
        m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Caption")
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

'
' Disable this tool when downloading
'
Dim m_isDownloadingQL As Boolean = False

Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
    Get
        'This verification should be on enable, if not it's called only once before the toolbar creation
        Dim extensionState As Boolean = UAOExtension.ExtensionState() = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled

        If extensionState = False Then
            Return False
        End If

        If m_Enabled = False Then
            Return False
        End If

        ' The download loop calls DoEvents, so ArcMap keeps querying Enabled and handling input.
        ' This flag keeps the command greyed out, so a second download cannot start while one is
        ' running.
        If m_isDownloadingQL Then
            Return False
        End If

        Return True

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

Public ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
    Get
        m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Message")
        Return m_Message
    End Get
End Property

Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
    Get
        Return m_Name
    End Get
End Property

Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
    Dim frmQLDownload As New QLDownload
    Dim result As DialogResult
    Dim resultList As New List(Of String)

    'Récupérer la liste des couches contenant des résultats
    resultList = UAOMapServices.GetFeatureLayerNamesRecursive(m_pApplication.Document)

    'Afficher la liste des couches contenant des résultats
    frmQLDownload.setResults(resultList)

    result = frmQLDownload.ShowDialog
    If result = Windows.Forms.DialogResult.OK Then

        ' The flag is set before the Try, so the Finally below always clears it.
        m_isDownloadingQL = True

        Try

            'Récupérer la couche selectionée
            Dim ResultName As String = frmQLDownload.GetSelectedResult()

            'Récupérer l'emplacement de la couche que nous voulons exporter
            'Récupérer le nom de la classe entité associé
            Dim gdbPath As String = UAOMapServices.GetLayerGDBPath(m_pApplication.Document, ResultName)

            '#3CORE-2373
            Dim featureClassName As String = UAOMapServices.GetFeatureClassName(m_pApplication.Document, ResultName)

            'Récupérer le Fid de la feature (i.e., du résultat) sélectionné
            Dim selectedIDs As List(Of Integer)
            selectedIDs = UAOMapServices.GetFeatureLayerSelectedIDs(m_pApplication.Document, ResultName)

            '------ Telecharger tous les quicklook 06.2012 ----- #CORE-2253
            If featureClassName = BSearchManager.DALI_SAT_NAME Then
                'Récupérer tous les résultats '
                Dim resultsManager As IBDaliResultManager = New BDaliResultManager

                Dim results As List(Of IBDaliResult) = resultsManager.GetResults(gdbPath, featureClassName, selectedIDs)

                'Preparation du statusBar progress dialog
                m_pApplication.StatusBar.ShowProgressBar("Dowloading QL", 0, results.Count, 1, True)

                For Each daliResult As IBDaliResult In results

                    ' A failure for one result shows the exception dialog and moves on to the next.
                    Try
                        Dim imgFilename As String  'Retour du web service sur le nom du fichier
                        Dim namingConvention As String 'Shift document path value
                        Dim pRasterLayer As IRasterLayer
                        Dim rasterLayerName As String
                        Dim rasterFilePath As String

                        'Virtual doEvents to restore teh image statusBar screen display
                        Application.DoEvents()

                        namingConvention = ""

                        ' #CORE-2186: Modification du namingConvention

                        '**************************
                        'Image à géolocaliser
                        '********************
                        ' #CORE-2986: Download the image that is not to be geolocated first
                        namingConvention = Right(daliResult.Shift, 1)

                        ' The plain preview is fetched first, as <Id><shift>.jpg, the name the exports
                        ' look for; only the second, reprojected file (<Id><shift>_4326.jpg) is placed
                        ' on the map.
                        imgFilename = BQuickLookmanager.GetInstance.DownloadQuicklook(daliResult.ImageUrl, daliResult.Id & namingConvention, "", "")

                        '#3CORE-2956 -- Telecharger le QL à géolocaliser avec l'option SRS=EPSG:4326
                        rasterFilePath = BQuickLookmanager.GetInstance.DownloadQuicklook(daliResult.ImageUrl & "&PR=4326", daliResult.Id & namingConvention & "_4326", "", "")

                        'Positionner les ql reçus sur la carte
                        If File.Exists(rasterFilePath) Then

                            'Incrémenter le progressBar
                            m_pApplication.StatusBar.StepProgressBar()

                            'Virtual doEvents to restore teh image statusBar screen display
                            Application.DoEvents()

                            'Gérer l'ouverture multiple du rasterLayer lors du géoloc
                            pRasterLayer = UAOMapServices.GeolocateRaster(m_pApplication.Document, rasterFilePath, daliResult.Quadrangle, False)

                            If Not pRasterLayer Is Nothing Then pRasterLayer.Name = daliResult.Id

                            'Insérer ql's des résultats à la position insertionne de la géoloc
                            rasterLayerName = UAOMapServices.FindContainingLayerName(m_pApplication.Document, Nothing, ResultName)

                            'Positionner le QL à sa position d'origine de géoloc dans la TOC
                            If Not pRasterLayer Is Nothing Then
                                UAOMapServices.AddRasterLayer(m_pApplication.Document, daliResult.Id, pRasterLayer, rasterLayerName, "")
                                'Provoquer l'affichages de tous les messages en files d'attentes
                                Application.DoEvents()
                            End If

                        End If 'if file exist at index folder

                    Catch ex As Exception
                        Dim l_ExceptionForm As New ExceptionForm
                        l_ExceptionForm.SetException(ex)
                        l_ExceptionForm.ShowDialog()
                    End Try
                Next 'in result iteration
            End If

            'Rafraichir la carte
            Dim pView As IActiveView = CType(m_pApplication.Document, IMxDocument).ActiveView
            pView.Refresh()

        Finally
            ' This runs even when an exception escapes the loop, so the command is re-enabled and
            ' the progress bar removed.
            m_isDownloadingQL = False
            m_pApplication.StatusBar.HideProgressBar()
            Application.DoEvents()
        End Try

    End If
    frmQLDownload.Dispose()

End Sub

Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
    ' The hook is the ArcMap application; OnClick relies on OnCreate having run first.
    m_pApplication = hook

End Sub

Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
    Get
        m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdQuickLook.Tooltip")
        Return m_Tooltip
    End Get
End Property

#End Region

Protected Sub ToggleCheck()
    Dim bChecked As Boolean = Not m_Checked  ' toggle the check state 

    If (bChecked) Then
        m_hBitmap = m_CheckBitmap
    Else
        m_hBitmap = m_UnCheckBitmap
    End If

    m_Checked = bChecked
End Sub

Protected Sub CheckMenu(ByVal p_Check As Boolean)
    If (p_Check <> m_Checked) Then
        ToggleCheck()
    End If
End Sub
End Class
