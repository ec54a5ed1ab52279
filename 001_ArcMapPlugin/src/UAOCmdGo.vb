' Runs a search over the active area of interest from an ArcMap button and adds what it finds to
' the map. OnClick builds a suffix from the current time and creates a storage folder named after
' it. It then clears the id, CCO and country search flags and hands the AOI geometry and a new
' geodatabase path to BSearchManager. ManageDaliResults then opens the feature class that was
' written and adds the layers. OnCreate must run first, because OnClick, ManageDaliResults and the
' Finally block all read the stored application.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Runtime.InteropServices
Imports System.IO
''' <summary>
''' The fixed GUID is the COM class identity written at registration; changing it registers a
''' different command.
''' </summary>
<Guid("93196B6B-8A8D-41db-B1A0-FDF69AB6F7D4")> _
Public Class UAOCmdGo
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

    ''' <summary>
    ''' True only while OnClick runs; Enabled reads it so the button cannot start a second search
    ''' while one is in progress.
    ''' </summary>
    Private m_isExecutingRequest As Boolean = False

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
    ''' Localized texts come from the BLanguageManager singleton, while category and name stay fixed
    ''' because they identify the command.
    ''' </summary>
    Public Sub New()

        m_pApplication = Nothing
        m_NumCommands = 1 'One command


        m_Enabled = True

        m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdGo.Message")

        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdGo.Tooltip")



        m_Category = "ArcMapPlugin"    'localizable text
        m_Name = "UAOCmdGo"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        'Some strings can/should be localized for string table
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdGo.Caption")  'localizable text 

        ' Icons are loaded from the Ressources folder beside the plugin assembly, not from the
        ' working directory, so that folder must ship next to the DLL.
        Dim AssemblyPath As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

        m_bitmap = New Bitmap(IO.Path.Combine(AssemblyPath, "Ressources", "icons", "GO.bmp"))

        If Not (m_bitmap Is Nothing) Then
            ' The colour of the top-left pixel is treated as background and made transparent, so
            ' the icon's background must be one colour that reaches that corner.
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

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Re-read on every get so a language switch shows without recreating the command;
            ' Message and Tooltip do the same.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdGo.Caption")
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
            ' The non-short-circuit And evaluates every operand, the AOI manager lookup included,
            ' on each query; the button is on only when the extension state is esriESEnabled,
            ' m_Enabled is set, an AOI is set and no request is running.
            Dim l_ReuturnValue As Boolean = ExtensionState = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled


            Return l_ReuturnValue _
                   And m_Enabled _
                   And BActiveAOIManager.GetInstance.AOIisSet _
                   And Not m_isExecutingRequest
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
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdGo.Message")
            Return m_Message
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' Opens the DALI feature class in the result geodatabase and counts its features. Only when
    ''' the count is above zero does it add the search group layer, the saved AOI and the result
    ''' layer. It returns that count, which is 0 when the class cannot be opened or is empty. The
    ''' flags are ByRef so that, over several calls, the group and the AOI are added only once.
    ''' </summary>
    Private Function ManageDaliResults(ByRef l_GroupAdded As Boolean, _
                                       ByRef l_ResultStorageDirectory As String, _
                                       ByRef l_AOIAdded As Boolean, _
                                       ByRef l_Suffix As String, _
                                       ByRef l_SearchGroupName As String, _
                                       ByRef l_ResultGDB As String) As Integer

        Dim DaliFeatureClass As IFeatureClass

        Dim dm As IDDaliResultManager

        Dim ResultCount As Integer = 0

        Dim SatName As String = BSearchManager.DALI_SAT_NAME

        'Open dali results feature classes
        dm = New DDaliResultManager
        ' The path is the run folder joined with the file name OnClick built, e.g.
        ' <storage>\<suffix>\<suffix>.gdb.
        DaliFeatureClass = dm.Create(IO.Path.Combine(l_ResultStorageDirectory, l_ResultGDB), BSearchManager.DALI_SAT_NAME)

        If Not DaliFeatureClass Is Nothing Then
            ResultCount = FeatureClassCount(DaliFeatureClass)

            'dali results were found
            If ResultCount > 0 Then
                Dim pMxDocument As IMxDocument

                'Add a group layer to more easily manage results
                If Not l_GroupAdded Then

                    pMxDocument = CType(m_pApplication.Document, IMxDocument)
                    AddGroupLayer(pMxDocument, l_SearchGroupName)
                    l_GroupAdded = True
                End If

                'Add result layers
                Dim AssemblyPath As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName
                Dim AoiLayerFile As String = AssemblyPath & "\Ressources\lyr\AOI.lyr"
                Dim DaliLayerFile As String = AssemblyPath & "\Ressources\lyr\DALI.lyr"

                'Add the AOI if necessary
                If Not l_AOIAdded Then
                    Dim searchAoiFeatureClass As IFeatureClass
                    ' The AOI is copied into AOI.gdb in the run folder as "AOI " plus the suffix,
                    ' so each run keeps the area it searched.
                    searchAoiFeatureClass = DirectCast(BActiveAOIManager.GetInstance().SaveAs(IO.Path.Combine(l_ResultStorageDirectory, "AOI.gdb"), "AOI " & l_Suffix), IFeatureClass)
                    pMxDocument = CType(m_pApplication.Document, IMxDocument)
                    AddFeatureLayer(pMxDocument, "AOI " & l_Suffix, searchAoiFeatureClass, l_SearchGroupName, AoiLayerFile)
                    l_AOIAdded = True
                End If

                pMxDocument = CType(m_pApplication.Document, IMxDocument)
                AddFeatureLayer(pMxDocument, SatName & " " & l_Suffix, DaliFeatureClass, l_SearchGroupName, DaliLayerFile)
            End If

        End If


        'Return the number of dali results found
        Return ResultCount
    End Function

    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        ' Started before the Try so the Finally block always has an animation to stop.
        m_pApplication.StatusBar.ShowProgressAnimation("Executing requets")
        m_pApplication.StatusBar.PlayProgressAnimation(True)
        m_isExecutingRequest = True

        Try
            'To know if something was added
            Dim pGAdded As Boolean = False
            Dim pAOIAdded As Boolean = False

            Dim l_Suffix As String
            Dim l_ResultsGDBName As String
            Dim l_ResultsStorageDirectory As String
            Dim l_SearchGroupName As String

            ' The suffix is eight date digits, a space and six time digits; it names the folder,
            ' the geodatabase and the group, so two runs started in the same second share them.
            Dim l_NowLngFormat As Date = Date.Now
            l_Suffix = l_NowLngFormat.ToString("yyyyMMdd HHmmss")
            l_SearchGroupName = BLanguageManager.GetInstance().GetValue("searchGroupName") & " " & l_Suffix
            l_ResultsGDBName = l_Suffix & ".gdb"
            l_ResultsStorageDirectory = IO.Path.Combine(BSettings.GetInstance.StorageDirectory, l_Suffix)
            If Not Directory.Exists(l_ResultsStorageDirectory) Then
                Directory.CreateDirectory(l_ResultsStorageDirectory)
            End If

            ' DoEvents lets ArcMap process pending window messages, such as status bar and button
            ' redraws, between the long steps.
            Application.DoEvents()
            'Raz criterias
            BSearchManager.GetInstance().Criterias.IsASearchByIds = False
            BSearchManager.GetInstance().Criterias.IsASearchByCCO = False
            BSearchManager.GetInstance().Criterias.IsASearchByCountry = False

            ' Stays Nothing unless a BException dialog was shown, and only then is the no-result
            ' message suppressed; a failure reported through MsgBox is still followed by it.
            Dim l_exception As ExceptionForm = Nothing
            Try
                BSearchManager.GetInstance().executeRequest(BActiveAOIManager.GetInstance().GetGeometry(), IO.Path.Combine(l_ResultsStorageDirectory, l_ResultsGDBName))
            Catch ex As BException
                l_exception = New ExceptionForm
                l_exception.SetException(ex.Message, ex)
                l_exception.ShowDialog()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Application.DoEvents()

            'Manage results
            Dim l_ResultsCount As Integer = 0
            ' Reached even after a failed search, since both catches let control fall through;
            ' ManageDaliResults returns 0 when the class cannot be opened.
            Try
                l_ResultsCount += ManageDaliResults(pGAdded, l_ResultsStorageDirectory, pAOIAdded, l_Suffix, l_SearchGroupName, l_ResultsGDBName)
            Catch ex As BException
                Dim l_ExceptionDisplay = New ExceptionForm
                l_ExceptionDisplay.SetException(ex.Message, ex)
                l_ExceptionDisplay.ShowDialog()
            End Try

            Application.DoEvents()


            If l_ResultsCount <= 0 And l_exception Is Nothing Then
                MsgBox(BLanguageManager.GetInstance().GetValue("NoResultFound.msg"), , BLanguageManager.GetInstance().GetValue("NoResultFound.title"))
            End If

        Catch ex As Exception
            Dim l_ExceptionForm As New ExceptionForm
            l_ExceptionForm.SetException(ex)
            l_ExceptionForm.ShowDialog()

        Finally
            ' Clears the flag, refreshes the map and stops the animation on every outcome, so the
            ' button comes back even after an error.
            m_isExecutingRequest = False

            Dim l_pMxdoc As IMxDocument = CType(m_pApplication.Document, IMxDocument)
            RefreshMap(l_pMxdoc)

            m_pApplication.StatusBar.PlayProgressAnimation(False)

            Application.DoEvents()
        End Try

    End Sub

    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The hook is the ArcMap application, kept for the document and status bar that OnClick
        ' uses.
        m_pApplication = CType(hook, IApplication)
    End Sub

    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdGo.Tooltip")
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
    ''' Sets the check to p_Check; nothing changes when it is already so.
    ''' </summary>
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        If (p_Check <> m_Checked) Then
            ToggleCheck()
        End If
    End Sub

End Class
