' Exports a chosen search result layer from the map as an HTML report and opens it. OnClick fills
' a reused HTMLExport dialog with the document's feature layer names and checks the form after OK.
' It then resolves the selected layer's geodatabase path, feature class name and selected feature
' ids. For the DALI class only, it loads those results and turns each into a BExportSceneCriteria
' inside a BExportScenes object. A map snapshot and per-scene quicklooks are read from an images
' folder, with a default empty image used for any missing file, and BExportScenesManager writes
' the HTML into the form's output directory. OnCreate must run first, since OnClick reads the
' document through the stored application.
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Linq
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Diagnostics
Imports System.Collections.Generic


''' <summary>
''' The fixed GUID is the COM class identity written at registration; changing it registers a
''' different command.
''' </summary>
<Guid("EC76876E-5D42-436e-88D2-FB1890F938CF")> _
Public Class UAOCmdHTMLExport
    Implements ESRI.ArcGIS.SystemUI.ICommand

    ' Inherited class members.
    <CLSCompliant(False)> _
    Protected m_pApplication As IApplication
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

#Region "GDI32 API calls"
    Private Declare Function DeleteObject Lib "gdi32.dll" _
        (ByVal hObject As IntPtr) As Boolean
#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Runs when the assembly is registered for COM and adds this class to the ArcMap commands
    ''' component category.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Required by ArcGIS Component Category Registrar.
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ' Required by ArcGIS Component Category Registrar.
        ESRI.ArcGIS.ADF.CATIDs.MxCommands.Unregister(regKey)
    End Sub
#End Region

    ''' <summary>
    ''' The texts use "UAOCmdExportHTML" keys while the class is UAOCmdHTMLExport; the language file
    ''' must carry the former.
    ''' </summary>
    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1 'One command


        m_Enabled = True

        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Message")

        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Tooltip")



        m_Category = "ArcMapPlugin"    'localizable text
        m_Name = "UAOCmdExportHTML"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        'Some strings can/should be localized for string table
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Caption")  'localizable text 

        Dim AssemblyPath As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

        m_bitmap = New Bitmap(IO.Path.Combine(AssemblyPath, "Ressources", "icons", "HTMLExport.bmp"))

        If Not (m_bitmap Is Nothing) Then
            ' The top-left pixel colour becomes transparent, so the icon background must be one
            ' colour reaching that corner.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If

    End Sub

    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Builds a new GDI bitmap handle from the stored image on each call and returns it as
            ' the integer ICommand expects.
            Return m_hBitmap.GetHbitmap().ToInt32()

        End Get
    End Property
    ''' <summary>
    ''' Created on the first click and kept, so later clicks show the same dialog instance with
    ''' whatever the user entered before.
    ''' </summary>
    Private m_FrmHTMLExport As HTMLExport

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Re-read on every get so a language switch shows without recreating the command;
            ' Message and Tooltip do the same.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Caption")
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
    ''' Unlike the search command, this one does not depend on an AOI being set or on a running
    ''' request.
    ''' </summary>
    Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled

        Get
            Dim l_ReuturnValue As Boolean = ExtensionState = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled

            Return l_ReuturnValue _
                   And m_Enabled
        End Get

    End Property

    Public ReadOnly Property HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            Return m_HelpCtxId
        End Get
    End Property

    Public Readonly Property HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            Return m_HelpFile
        End Get
    End Property

    Public ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Message")
            Return m_Message
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property

    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        If m_FrmHTMLExport Is Nothing Then
            m_FrmHTMLExport = New HTMLExport
        End If


        Dim ValidSearchGroup As New List(Of String)
        ' Every feature layer name found in the document becomes a choice in the dialog.
        ValidSearchGroup = (GetFeatureLayerNamesRecursive(CType(m_pApplication.Document, IMxDocument)))

        'Set combobox values
        m_FrmHTMLExport.setResults(ValidSearchGroup)

        Dim l_MSGBoxResult As DialogResult = m_FrmHTMLExport.ShowDialog()

        ' Any other dialog result ends the click with nothing exported.
        If l_MSGBoxResult = DialogResult.OK Then
            'Vérification de la validité du formulaire
            Dim l_Message As String = m_FrmHTMLExport.CheckValidity()
            ' CheckValidity returns Nothing or an empty string when the form is complete; any
            ' other text is shown and the export stops.
            If (l_Message IsNot Nothing) Then
                If (l_Message.Length > 0) Then
                    MsgBox(l_Message)
                    Exit Sub
                End If
            End If

            Dim l_SelectedResult As String = m_FrmHTMLExport.GetSelectedResult()

            ' Both the geodatabase path and the class name are resolved from the layer name the
            ' user picked.
            Dim l_GDBPath As String = GetLayerGDBPath(CType(m_pApplication.Document, IMxDocument), l_SelectedResult)
            Dim l_FeatureClassName As String = GetFeatureClassName(CType(m_pApplication.Document, IMxDocument), l_SelectedResult)
            Dim l_Exporter As IBExportScenes = New BExportScenes()

            'Récupération du répertoire parent
            Dim l_GDBParentFolder As DirectoryInfo = Directory.GetParent(l_GDBPath)

            'Répertoire des images
            Dim ImagesPath As String = IO.Path.Combine(l_GDBParentFolder.Parent.FullName, "images")

            'Création du répertoire images si inexistant (Renvoie une exception sinon)
            If (Not Directory.Exists(ImagesPath)) Then
                Directory.CreateDirectory(ImagesPath)
            End If

            'Obtention des IDs sélectionnés
            Dim l_IDs As List(Of Integer) = GetFeatureLayerSelectedIDs(CType(m_pApplication.Document, IMxDocument), l_SelectedResult)

            ''''''''''' CAS DALI ''''''''''''''
            If l_FeatureClassName = BSearchManager.DALI_SAT_NAME Then

                'Création du résultat
                Dim l_ResultManager As IBDaliResultManager = New BDaliResultManager()

                'Récupération des résultats
                Dim l_Results As List(Of IBDaliResult) = l_ResultManager.GetResults(l_GDBPath, l_FeatureClassName, l_IDs)

                Dim l_ExeLoc As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

                Dim l_ImgDefaultPath As String = l_ExeLoc & "\Ressources\templates\export\html\img\ExportEmptyImg.jpg"

                ' The snapshot is named after the selected layer, so exporting the same layer
                ' again writes the same file.
                Dim l_ImgPath As String = IO.Path.Combine(ImagesPath, l_SelectedResult & ".jpg")

                ExportMap(CType(m_pApplication.Document, IMxDocument), l_ImgPath)

                l_Exporter.ResultDate = DateTime.Now
                l_Exporter.ResultID = l_SelectedResult

                ' If ExportMap did not produce the file, the template's empty image is used so the
                ' report does not point at a missing picture.
                If Not File.Exists(l_ImgPath) Then
                    l_ImgPath = l_ImgDefaultPath
                End If

                l_Exporter.GlobalImgPath = l_ImgPath

                Dim l_sceneCriteria As IBExportSceneCriteria

                ' Each result has its own Try, so a failing result is reported and skipped while
                ' the others are still exported.
                For Each l_Dresult As IBDaliResult In l_Results


                    Try
                        l_sceneCriteria = New BExportSceneCriteria()


                        'Récupération du chemin d'image (images ajoutés par l'utilisateur)
                        Dim l_ImgSpecificPath As String = IO.Path.Combine(ImagesPath, l_Dresult.Id & Right(l_Dresult.Shift, 1) & ".jpg")

                        If Not File.Exists(l_ImgSpecificPath) Then
                            l_ImgSpecificPath = l_ImgDefaultPath
                        End If


                        l_sceneCriteria.SceneAcquisitionDate = l_Dresult.AcquisitionDate
                        l_sceneCriteria.SceneCentrePoint = l_Dresult.SceneCenterPoint
                        l_sceneCriteria.SceneCloudCoverRating = "##Attribut inexistant##"
                        l_sceneCriteria.SceneCloudPercent = l_Dresult.CloudCoverPercentage
                        l_sceneCriteria.MaxShift = l_Dresult.MaxShift
                        l_sceneCriteria.SceneQuicklook.ImgPath = l_ImgSpecificPath
                        l_sceneCriteria.SceneQuicklook.URL = l_Dresult.ImageUrl
                        l_sceneCriteria.SceneReference = l_Dresult.Id
                        l_sceneCriteria.SceneSatelliteName = l_Dresult.Satellite
                        l_sceneCriteria.SceneSpectralBand = l_Dresult.SensorFamily
                        l_sceneCriteria.SceneIncidenceAngle = l_Dresult.IncidenceAngle

                        'Shift along track
                        l_sceneCriteria.SceneShiftAlongTrack = Right(l_Dresult.Shift, 1)
                        ' Added before the remaining fields are set; later assignments still
                        ' appear because the list holds the same object, and this is why the catch
                        ' removes it again.
                        l_Exporter.getScenesCriterias().Add(l_sceneCriteria)

                        'Attributs du proche...
                        l_sceneCriteria.SceneMode = l_Dresult.ProductType
                        l_sceneCriteria.SceneImgQualityCode = l_Dresult.QualityCode

                        ' The SPOT6 test precedes the plain SPOT test because every SPOT6 name
                        ' also starts with SPOT. Mid is 1-based, so Mid(Id, 41, 2) takes
                        ' characters 41 and 42, and it returns an empty string rather than failing
                        ' when the id is shorter.
                        If l_Dresult.Satellite.ToUpper().StartsWith("PHR") Then
                            l_sceneCriteria.SceneKOverJ = Mid(l_Dresult.Id, 41, 2) & "/" & Mid(l_Dresult.Id, 43, 2)
                        ElseIf l_Dresult.Satellite.ToUpper().StartsWith("SPOT6") Then
                            l_sceneCriteria.SceneKOverJ = Mid(l_Dresult.Id, 42, 4) & "/" & Mid(l_Dresult.Id, 46, 3)
                        ElseIf l_Dresult.Satellite.ToUpper().StartsWith("SPOT") Then
                            ' Only this branch sets SceneSat; Substring(21, 1) below is 0-based
                            ' and reads the 22nd character, hence the length check of 22, and
                            ' shorter ids get "0".
                            l_sceneCriteria.SceneKOverJ = Mid(l_Dresult.Id, 2, 3) & "/" & Mid(l_Dresult.Id, 5, 3)
                            'Workaround : test taille d'id pour récupération du 22eme caractere.

                            'L'attribut sat est en dur dans le dali... on le met dans l'ID, mais pour les vieilles données,
                            'il est absent.
                            If l_sceneCriteria.SceneReference.Length >= 22 Then
                                'Utilisation de substring --> Getting characters from the right
                                l_sceneCriteria.SceneSat = l_sceneCriteria.SceneReference.Substring(21, 1)
                            Else
                                l_sceneCriteria.SceneSat = "0"
                            End If

                        End If


                    Catch ex As Exception
                        ' A scene that failed half-way is left out of the report.
                        l_Exporter.getScenesCriterias().Remove(l_sceneCriteria)
                        ' Shown modally per failing scene, so the loop waits until the user closes
                        ' each dialog.
                        Dim l_ExceptionForm As New ExceptionForm
                        l_ExceptionForm.SetException(ex)
                        l_ExceptionForm.ShowDialog()
                    End Try
                Next
            End If

            ''''''''''' FIN DU CAS DALI ''''''''''''''


            'Obtention du chemin d'export.... 
            '...en mode HTML
            Dim l_ResultFile As String = BExportScenesManager.GetInstance().ExportScenesAs(l_Exporter, "HTML", m_FrmHTMLExport.OutputDirTextBox.Text)

            FileUtils.OpenWithDesktop("file:///" + l_ResultFile)

        End If
    End Sub

    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The hook is the ArcMap application, kept for the document that OnClick reads.
        m_pApplication = CType(hook, IApplication)
    End Sub

    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdExportHTML.Tooltip")
            Return m_Tooltip
        End Get
    End Property

    ''' <summary>
    ''' Flips the checked state and swaps the icon for the matching check or uncheck bitmap.
    ''' </summary>
    Protected Sub ToggleCheck()
        Dim bNewState As Boolean = Not m_Checked

        If bNewState Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If

        m_Checked = bNewState
    End Sub

    ''' <summary>
    ''' Sets the check to p_Check, calling ToggleCheck only when the state differs so the icon is
    ''' swapped once.
    ''' </summary>
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        If (p_Check <> m_Checked) Then
            ToggleCheck()
        End If
    End Sub

End Class
