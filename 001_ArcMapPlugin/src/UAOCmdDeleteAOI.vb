Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports Microsoft.VisualBasic
Imports System.IO

''' <summary>
''' The fixed Guid keeps the COM class id the same across builds.
''' </summary>
<Guid("F61F9472-1F33-4286-AB63-E780C5F4B77F")> _
Public Class UAOCmdDeleteAOI
    Implements ESRI.ArcGIS.SystemUI.ICommand
    ' These are object referencess that you will need  to make reference to 
    ' in your command.
    ' These will get set when the application starts and the OnCreate method 
    ' is called.
    <CLSCompliant(False)> Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication
    ' Some storage that you can use for our images for menus and toolbars.
    Protected m_CheckBitmap As Bitmap
    Protected m_UnCheckBitmap As Bitmap
    ' Variables that you can use to set common things to your command.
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

    ' Import the DeleteObject function so we can delete the handle we will pass back.
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean


    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Runs during COM registration and adds the class to the MxCommands category.
        MxCommands.Register(regKey)
    End Sub
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ' Removes that category entry on unregistration.
        MxCommands.Unregister(regKey)
    End Sub

    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True

        ' Set the Caption, Category, Name, Tooltip, and Message for menus and toolbar.
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Message")
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Tooltip") 'localizable text
        m_Category = "ArcMapPlugin" 'localizable text
        m_Name = "UAOCmdDeleteAOI" 'localizable text
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Caption")   'localizable text

        Dim asmBase As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

        ' The icon is loaded from Ressources\icons beside the assembly; a missing file makes the
        ' constructor throw, so the command is not created.
        m_bitmap = New Bitmap(IO.Path.Combine(asmBase, "Ressources", "icons", "DeleteAOI.bmp"))
        If m_bitmap IsNot Nothing Then
            ' Make the bitmap transparent using its corner pixel color.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub

#Region "ICommand Members"

    ''' <summary>
    ''' Creates a new GDI handle on every call and needs m_hBitmap to be set.
    ''' </summary>
    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Return a handle to our Bitmap.
            Return m_hBitmap.GetHbitmap.ToInt32

        End Get
    End Property

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Read again on every call so the caption follows the current language.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Caption")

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
            ' Enabled only while the extension is enabled and m_Enabled is True.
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
    Public ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Message")

            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    ''' <summary>
    ''' The stored AOI is deleted first, then its map layer is removed.
    ''' </summary>
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        'Delete AOI
        BActiveAOIManager.GetInstance().Delete()

        Dim mxdoc As IMxDocument
        ' The layer name "AOI" must match k_AOILayerName in UAOCmdAOI, or the drawn layer stays on
        ' the map.
        Dim mapDoc As IMxDocument = CType(m_pApplication.Document, IMxDocument)

        'Refresh
        UAOMapServices.RemoveLayer(mapDoc, "AOI")
        mxdoc = CType(m_pApplication.Document, IMxDocument)
        ' The redraw makes the removed layer disappear from the view straight away.
        mxdoc.ActiveView.Refresh()
    End Sub
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The hook must be the ArcMap application, otherwise this cast throws.
        m_pApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub
    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdDeleteAOI.Tooltip")

            Return m_Tooltip
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The check and uncheck bitmaps must be set before toggling, since the chosen one replaces the
    ''' icon source.
    ''' </summary>
    Protected Sub ToggleCheck()
        Dim vNewCheVal As Boolean = Not m_Checked
        If vNewCheVal Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = vNewCheVal
    End Sub
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        ' Sets the check to p_Check; nothing changes when it is already so.
        If p_Check <> m_Checked Then
            Call ToggleCheck()
        End If
    End Sub

End Class
