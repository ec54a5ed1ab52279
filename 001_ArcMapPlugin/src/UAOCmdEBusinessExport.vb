' Builds an ArcMap command that exports the selected scenes of a search-result layer to a CSV file
' and then opens it. OnClick lists the document's feature layers in the CSVExport dialog. After OK
' and a passing CheckValidity, it resolves the chosen layer's geodatabase path and feature class.
' For the DALI feature class it builds one export criteria per selected result, with quicklook
' images and the saved AOI. BExportScenesManager writes the CSV to the chosen output folder. The
' command implements ICommand itself and keeps the host application from OnCreate, which OnClick
' needs.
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
Imports ESRI.ArcGIS.esriSystem
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs


<Guid("ECF51C4A-82C9-44f9-9455-200A71D2A764")> _
Public Class UAOCmdEBusinessExport
    Implements ESRI.ArcGIS.SystemUI.ICommand


#Region "Class Members"
    ''' <summary>
    ''' Set by OnCreate from the hook; OnClick reads the document through it, so OnCreate must run
    ''' first.
    ''' </summary>
    <CLSCompliant(False)> _
    Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Images that ToggleCheck swaps into m_hBitmap; the constructor leaves both unset.
    ''' </summary>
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
    Protected m_NumCommands As Integer

#End Region

    ''' <summary>
    ''' Created on the first click and reused on later clicks.
    ''' </summary>
    Private m_FrmCSVExport As CSVExport

    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    Public Sub New()
        MyBase.New()
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Message")  'Localizable text
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Tooltip")  'Localizable text
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdEBusinessExport"
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Caption") 'Localizable text 
        Dim parentDirectory As String = Directory.GetParent(MyBase.GetType().Assembly.Location).FullName
        ' The icon is loaded from Ressources\icons beside the assembly, and the colour of its
        ' top-left pixel is made transparent.
        m_bitmap = New Bitmap(IO.Path.Combine(parentDirectory, "Ressources", "icons", "CSVExport.bmp"))
        If m_bitmap IsNot Nothing Then
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub

#Region "DllRegistration"

    '/// <summary>
    '/// Required method for ArcGIS Component Category registration -
    '/// Do not modify the contents of this method with the code editor.
    '/// </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        'Register the current component in the ArcMap Commands Category
        MxCommands.Register(regKey)
    End Sub

    '/// <summary>
    '/// Required method for ArcGIS Component Category unregistration -
    '/// Do not modify the contents of this method with the code editor.
    '/// </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub

#End Region

#Region "Implementation Of ICommand"
    ''' <summary>
    ''' Each read makes a new GDI bitmap handle from m_hBitmap and returns it as a 32-bit integer,
    ''' the form ArcGIS expects.
    ''' </summary>
    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            Return m_hBitmap.GetHbitmap.ToInt32()
        End Get
    End Property
    ''' <summary>
    ''' Re-read on every call so the caption follows the current language; Message and Tooltip do
    ''' the same.
    ''' </summary>
    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Caption")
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
    ''' <summary>
    ''' True only when the UAO extension is enabled and m_Enabled is also set.
    ''' </summary>
    Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            Dim state As Boolean = (UAOExtension.ExtensionState() = esriExtensionState.esriESEnabled)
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
    Public ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Message")  'Localizable text 
            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick

        If m_FrmCSVExport Is Nothing Then
            m_FrmCSVExport = New CSVExport()
        End If

        Dim result As DialogResult

        Dim lstSelectedResults As New List(Of String)

        Dim strErrorMsg As String
        Dim csvFilePath As String

        Dim layerDirPath As String
        Dim exportScenes As IBExportScenes
        Dim directoryInfo As DirectoryInfo

        Dim strAppPath As String
        Dim defaultGlobalImgPath As String
        Dim globalImgPath As String
        Dim defaultQuickImgPath As String

        Dim featureClassName As String
        Dim DaliResuktLayerName As String
        Dim lstSelectedIds As List(Of Integer)


        Dim quicklookPath As String
        Dim lstDaliResults As List(Of IBDaliResult)
        Dim resultManager As IBDaliResultManager
        Dim daliResult As IBDaliResult


        Dim mxDoc As IMxDocument = CType(m_pApplication.Document, IMxDocument)
        ' Every feature layer name, found recursively through the document, is offered in the
        ' dialog.
        lstSelectedResults = UAOMapServices.GetFeatureLayerNamesRecursive(mxDoc)
        m_FrmCSVExport.setResults(lstSelectedResults)
        result = m_FrmCSVExport.ShowDialog()
        If result = DialogResult.OK Then
            ' CheckValidity returns an error text; Nothing or empty means the entries passed and
            ' the export goes ahead.
            strErrorMsg = m_FrmCSVExport.CheckValidity()
            If strErrorMsg IsNot Nothing AndAlso strErrorMsg.Length > 0 Then
                MsgBox(strErrorMsg)
            Else
                DaliResuktLayerName = m_FrmCSVExport.GetSelectedResult()

                mxDoc = CType(m_pApplication.Document, IMxDocument)
                ' The chosen layer name leads to its geodatabase path and feature class name,
                ' which set the paths and the branch below.
                layerDirPath = UAOMapServices.GetLayerGDBPath(mxDoc, DaliResuktLayerName)
                mxDoc = CType(m_pApplication.Document, IMxDocument)
                featureClassName = UAOMapServices.GetFeatureClassName(mxDoc, DaliResuktLayerName)

                ' Images sit two levels above the layer path. For C:\data\search\res.gdb the
                ' folder is C:\data\images, and the AOI is read from C:\data\search\AOI.gdb.
                directoryInfo = Directory.GetParent(layerDirPath)
                defaultQuickImgPath = IO.Path.Combine(directoryInfo.Parent.FullName, "images")

                exportScenes = New BExportScenes()
                strAppPath = Directory.GetParent(MyBase.GetType().Assembly.Location).FullName
                ' This placeholder image comes from the application's export template and is used
                ' wherever a global image or quicklook is missing.
                defaultGlobalImgPath = strAppPath & "\Ressources\templates\export\html\img\ExportEmptyImg.jpg"

                ' The global image is named after the layer, e.g. layer R1 gives images\R1.jpg.
                globalImgPath = IO.Path.Combine(defaultQuickImgPath, DaliResuktLayerName & ".jpg")
                mxDoc = CType(m_pApplication.Document, IMxDocument)
                ' Only the features selected in that layer are exported.
                lstSelectedIds = UAOMapServices.GetFeatureLayerSelectedIDs(mxDoc, DaliResuktLayerName)
                ' Scenes are collected only for the DALI feature class. For any other class the
                ' export below still runs, with no scenes and no AOI set.
                If featureClassName = BSearchManager.DALI_SAT_NAME Then
                    resultManager = New BDaliResultManager
                    lstDaliResults = resultManager.GetResults(layerDirPath, featureClassName, lstSelectedIds)
                    Try
                        ' A failure to read the previous AOI is swallowed, and the export
                        ' continues without an AOI.
                        exportScenes.AOI = BActiveAOIManager.GetInstance.GetPreviousAOIGeometry(directoryInfo.FullName & "\AOI.gdb")
                    Catch ex As Exception
                    End Try
                    ' The result date is the moment of export.
                    exportScenes.ResultDate = DateTime.Now()
                    exportScenes.ResultID = DaliResuktLayerName
                    If File.Exists(globalImgPath) = False Then
                        globalImgPath = defaultGlobalImgPath
                    End If
                    exportScenes.GlobalImgPath = globalImgPath
                    For Each daliResult In lstDaliResults
                        ' A scene whose fields fail to convert, such as an AcquisitionDate that
                        ' CDate cannot parse, is skipped while the others continue.
                        Try
                            Dim exportSceneCriteria As IBExportSceneCriteria = New BExportSceneCriteria()
                            ' Each quicklook is looked up as <scene Id><shift>.jpg and falls back to
                            ' the placeholder image.
                            quicklookPath = IO.Path.Combine(defaultQuickImgPath, daliResult.Id & Right(daliResult.Shift, 1) & ".jpg")
                            If File.Exists(quicklookPath) = False Then
                                quicklookPath = defaultGlobalImgPath
                            End If
                            exportSceneCriteria.SceneAcquisitionDate = CDate(daliResult.AcquisitionDate)
                            exportSceneCriteria.SceneCentrePoint = daliResult.SceneCenterPoint
                            ' The cloud cover rating is left empty; only the percentage is filled.
                            exportSceneCriteria.SceneCloudCoverRating = ""
                            exportSceneCriteria.SceneCloudPercent = daliResult.CloudCoverPercentage
                            exportSceneCriteria.MaxShift = daliResult.MaxShift
                            exportSceneCriteria.SceneQuicklook.ImgPath = quicklookPath
                            exportSceneCriteria.SceneReference = daliResult.Id
                            exportSceneCriteria.SceneSatelliteName = daliResult.Satellite
                            exportSceneCriteria.SceneSpectralBand = daliResult.SensorFamily
                            exportSceneCriteria.SceneIncidenceAngle = CStr(daliResult.IncidenceAngle)
                            ' Only the last character of Shift is kept, e.g. Shift "AT2" gives
                            ' "2", the same suffix used in the quicklook file name.
                            exportSceneCriteria.SceneShiftAlongTrack = Right(daliResult.Shift, 1)
                            exportScenes.getScenesCriterias().Add(exportSceneCriteria)
                        Catch ex As Exception

                        End Try
                    Next
                End If

                csvFilePath = BExportScenesManager.GetInstance().ExportScenesAs(exportScenes, "CSV", m_FrmCSVExport.OutputDirTextBox.Text)
                FileUtils.OpenWithDesktop("file:///" & csvFilePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hook is the ArcMap application and is kept for OnClick.
    ''' </summary>
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub
    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdEBusinessExport.Tooltip")  'Localizable text
            Return m_Tooltip
        End Get

    End Property

#End Region

    ''' <summary>
    ''' Flips m_Checked and puts the matching image in m_hBitmap, which the Bitmap property turns
    ''' into a handle.
    ''' </summary>
    Protected Sub ToggleCheck()
        Dim chk As Boolean = Not m_Checked
        If chk Then
            'load the "checked" image
            m_hBitmap = m_CheckBitmap
        Else
            'load "unchecked" image
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = chk

    End Sub

    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        ' Sets the check to p_Check; nothing changes when it is already so.
        If p_Check <> m_Checked Then
            ToggleCheck()
        End If
    End Sub


End Class
