' Adds an ArcMap command that exports the selected features of a chosen result layer as a KMZ
' file. OnClick lists the document's feature layers in the KMLExport dialog and checks the user's
' input. It then derives the layer's geodatabase, its AOI folder and a sibling "images" folder,
' and fills a BExportScenes object with one scene per selected DALI result before handing it to
' BExportScenesManager. The caption, message and tooltip are fetched again from BLanguageManager
' on each read, so a language change shows without recreating the command. OnCreate must run
' before OnClick, because it supplies the application whose document every lookup uses.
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
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Collections.Generic

<Guid("A758902D-E5B9-4d72-AB6D-78A37E7155F0")> _
Public Class UAOCmdKMZExport
	Implements ICommand

  'HKEY_CLASSES_ROOT\CLSID\{guid}
#Region "COM Registration Function(s)"
    ''' <summary>
    ''' MxCommands.Register files this class's CLSID under the ArcMap commands component category so
    ''' ArcMap can list the command; Unreg removes that entry.
    ''' </summary>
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
	''' <summary>
	''' Check and uncheck images that ToggleCheck swaps into m_hBitmap, the image the Bitmap
	''' property reports.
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
	Protected m_NumCommands As Integer = 1

#End Region

#Region "Windows API Functions"
	Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
#End Region

#Region "Public Constructor"
	Public Sub New()
    m_Enabled = True
    m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Message")
		m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Tooltip")
		m_Category = "ArcMapPlugin"
		m_Name = "UAOCmdKMZExport"

    m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Caption")
		' The icon path is resolved from the folder holding this assembly, not from the current
		' directory.
		Dim ImagePath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName     ' get the dll path

    m_bitmap = New Bitmap(IO.Path.Combine(ImagePath, "Ressources", "icons", "KMZExport.bmp"))
		If (m_bitmap IsNot Nothing) Then
			' The colour of the top-left pixel becomes transparent, so the icon's background
			' colour must sit at (0,0).
			m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
			m_hBitmap = m_bitmap
		End If
	End Sub

#End Region


#Region "ICommand Members"

	Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
		Get
			' Each read creates a new GDI bitmap handle from m_hBitmap and returns it as a 32-bit
			' integer, the form ICommand.Bitmap uses.
			Return m_hBitmap.GetHbitmap().ToInt32()
		End Get
	End Property

  Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
    Get
      ' Reading the text again here, instead of keeping the constructor's value, lets a language
      ' chosen through UAOCmdLanguage appear on the next refresh.
      m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Caption")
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
      '   This verification should be on enable, if not it's called only once before the toolbar creation
      Dim extensionState As Boolean = UAOExtension.ExtensionState() = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled
      ' m_Enabled is set True by the constructor, so the result follows the extension state.
      Return (extensionState) And (m_Enabled)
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
      m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Message")
      Return m_Message
    End Get
  End Property

  Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
		Get
			Return m_Name
		End Get
	End Property

	''' <summary>
	''' Nothing is exported unless the dialog returns OK and CheckValidity reports no error.
	''' </summary>
	Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
    Dim frmKMLExport As New KMLExport
    Dim result As DialogResult
    Dim errorMsg As String
    Dim resultList As New List(Of String)

    'Récupérer la liste des couches contenant des résultats
    resultList = UAOMapServices.GetFeatureLayerNamesRecursive(m_pApplication.Document)

    'Afficher la liste des couches contenant des résultats
    frmKMLExport.setResults(resultList)

    result = frmKMLExport.ShowDialog

    'Traiter le formulaire kml exporter
    If result <> Windows.Forms.DialogResult.OK Then
      'Do nothing
    Else
      ' Nothing or an empty string means the input is valid; any other text is shown in a message
      ' box and ends the click without exporting.
      errorMsg = frmKMLExport.CheckValidity()

      'Traitement 
      If errorMsg IsNot Nothing AndAlso errorMsg.Length > 0 Then
        MsgBox(errorMsg)
      Else
        'Convertir le kml
        'Récupérer l'emplacement de la couche que nous voulons exporter
        '1. Récupérer la couche selectioner
        Dim resultName As String = frmKMLExport.GetSelectedResult()

        'Récupérer le nom de la classe entité associé
        Dim gdbPath As String = UAOMapServices.GetLayerGDBPath(m_pApplication.Document, resultName)

        '#3CORE-2373
        Dim featureClassName As String = UAOMapServices.GetFeatureClassName(m_pApplication.Document, resultName)

        'Récupérer le dossier contenant les images
        Dim aoiDirInfo As DirectoryInfo = Directory.GetParent(gdbPath)
        ' For a layer stored in C:\p\aoi\res.gdb, aoiDirInfo is C:\p\aoi and the images folder is
        ' C:\p\images; the AOI is read below from C:\p\aoi\AOI.gdb.
        Dim imageDirPath As String = Path.Combine(aoiDirInfo.Parent.FullName, "images")

        'Créer un ensemble de scene
        '#3CORE-2373

        'Récupérer le Fid de la feature (i.e., du résultat) sélectionné
        Dim selectedIDs As List(Of Integer)
        ' The FIDs of the features selected in that layer decide which results are exported.
        selectedIDs = UAOMapServices.GetFeatureLayerSelectedIDs(m_pApplication.Document, resultName)
        Dim aScenes As IBExportScenes = New BExportScenes

        '%3CORE-2156
        Dim kmzNotInitializedImgPath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName & "\Ressources\templates\export\html\img\ExportEmptyImg.jpg"
        Dim imgPath As String = Path.Combine(imageDirPath, resultName & ".jpg") '#CORE-2156

        Try
          ' If the previous AOI geometry cannot be read, the exception is dropped and the export
          ' goes on without assigning AOI.
          aScenes.AOI = BActiveAOIManager.GetInstance().GetPreviousAOIGeometry(aoiDirInfo.FullName & "\AOI.gdb")
        Catch ex As Exception
        End Try

        'Initialisation des scenes
        aScenes.ResultDate = DateTime.Now
        aScenes.ResultID = resultName

        If (Not (System.IO.File.Exists(imgPath))) Then
          imgPath = kmzNotInitializedImgPath
        End If

        aScenes.GlobalImgPath = imgPath

        ' Only a layer whose feature class is the DALI one gets scenes; for any other class the
        ' export still runs with the result ID, date and global image but no scene criteria.
        If featureClassName = BSearchManager.DALI_SAT_NAME Then
          'Récupérer tous les résultats '
          Dim resultsManager As IBDaliResultManager = New BDaliResultManager
          Dim results As List(Of IBDaliResult) = resultsManager.GetResults(gdbPath, featureClassName, selectedIDs)
          aScenes.SatName = "DALI"

          For Each daliResult As IBDaliResult In results
            ' Declared as Nothing before the Try so the Catch can still pass it to Remove when a
            ' failure comes early.
            Dim aScene As IBExportSceneCriteria = Nothing
            Try
              'Créer un scene
              aScene = New BExportSceneCriteria

              ' The name is the result Id followed by the last character of Shift: Id R with Shift
              ' "AB" gives R & "B" & ".jpg", the same name the quicklook command gives its first,
              ' unprojected download.
              Dim sceneImgPath As String = Path.Combine(imageDirPath, daliResult.Id & Right(daliResult.Shift, 1) & ".jpg")
              If (Not (System.IO.File.Exists(sceneImgPath))) Then
                sceneImgPath = kmzNotInitializedImgPath
              End If

              ' CDate throws on a date it cannot convert, which sends the scene to the Catch
              ' before it is added to the list.
              aScene.SceneAcquisitionDate = CDate(daliResult.AcquisitionDate)
              aScene.SceneCentrePoint = daliResult.SceneCenterPoint
              aScene.SceneCloudCoverRating = "##Attribut inexistant##"
              aScene.SceneCloudPercent = daliResult.CloudCoverPercentage
              ' Default K/J text: characters 42 to 45 of the Id, a slash, then characters 46 to 48
              ' (Mid counts from 1); it stays for any satellite not matched by the checks below.
              aScene.SceneKOverJ = Mid(daliResult.Id, 42, 4) & "/" & Mid(daliResult.Id, 46, 3)
              aScene.MaxShift = daliResult.MaxShift
              aScene.SceneQuicklook.ImgPath = sceneImgPath
              aScene.SceneReference = daliResult.Id
              aScene.SceneSatelliteName = daliResult.Satellite

              aScene.SceneSpectralBand = daliResult.SensorFamily

              aScene.SceneIncidenceAngle = daliResult.IncidenceAngle
              aScene.SceneShiftAlongTrack = Right(daliResult.Shift, 1)

              ' aScene holds a reference, so the fields assigned after Add still reach the export.
              ' A scene that fails after this line is taken out of the list again.
              aScenes.getScenesCriterias().Add(aScene)

              aScene.SceneMode = daliResult.ProductType

              aScene.SceneImgQualityCode = daliResult.QualityCode

              '*******************************
              ' #3CORE-2403
              '*******************************
              If daliResult.Satellite.ToUpper().StartsWith("PHR") Then
                ' PHR references take characters 41 to 42 and 43 to 44, giving a text of the form
                ' "ab/cd".
                aScene.SceneKOverJ = Mid(daliResult.Id, 41, 2) & "/" & Mid(daliResult.Id, 43, 2)
              ElseIf daliResult.Satellite.ToUpper().StartsWith("SPOT6") Then
                ' SPOT6 has to be tested before the general SPOT case, because "SPOT6" also starts
                ' with "SPOT".
                aScene.SceneKOverJ = Mid(daliResult.Id, 42, 4) & "/" & Mid(daliResult.Id, 46, 3)
              ElseIf daliResult.Satellite.ToUpper().StartsWith("SPOT") Then
                ' Other SPOT references read the first part from characters 2 to 4 and the second
                ' from characters 5 to 7.
                aScene.SceneKOverJ = Mid(daliResult.Id, 2, 3) & "/" & Mid(daliResult.Id, 5, 3)
                ' Substring counts from 0, so index 21 is the 22nd character; a reference shorter
                ' than 22 characters gets "0" instead of throwing.
                If aScene.SceneReference.Length >= 22 Then
                  aScene.SceneSat = aScene.SceneReference.Substring(21, 1)
                Else
                  aScene.SceneSat = "0"
                End If
              End If

              'Ajouter un scene
              aScene.SceneQuicklook.URL = Security.SecurityElement.Escape(daliResult.ImageUrl)
              ' The bounds are the rectangle enclosing the result's quadrangle, which is also
              ' stored whole as the scene coordinates.
              aScene.SceneQuicklook.Bounds = daliResult.Quadrangle.getRectangleContainer() 'Pas besoin de faire appel au service
              aScene.SceneCoordinates = daliResult.Quadrangle

            Catch ex As Exception
              ' The exception dialog is modal; the loop goes on with the next result once it is
              ' closed.
              aScenes.getScenesCriterias().Remove(aScene)
              Dim myExcpt As New ExceptionForm
              myExcpt.SetException(ex)
              myExcpt.ShowDialog()
            End Try

          Next 'Results iteration
        End If  'Satellite DALI Request

          ' The KMZ is written into the directory typed in the dialog, and the returned path is
          ' given to Explorer with /select so the new file is highlighted.
          Dim KMZFile As String = BExportScenesManager.GetInstance().ExportScenesAs(aScenes, "KMZ", frmKMLExport.OutputDirTextBox.Text)
          System.Diagnostics.Process.Start("explorer.exe", "/select, " & KMZFile)

      End If

    End If
    ' The dialog is disposed after the cancel, invalid-input and exported paths alike.
    frmKMLExport.Dispose()

	End Sub

	Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
		' The hook is the ArcMap application; OnClick reads its Document for every layer lookup.
		m_pApplication = hook
	End Sub

	Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
		Get
      m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdKMZExport.Tooltip")
			Return m_Tooltip
		End Get
	End Property

#End Region

	''' <summary>
	''' Flips m_Checked and makes m_hBitmap the matching check or uncheck image.
	''' </summary>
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
		' Sets the check to p_Check; nothing changes when it is already so.
		If (p_Check <> m_Checked) Then
			ToggleCheck()
		End If
	End Sub
End Class
