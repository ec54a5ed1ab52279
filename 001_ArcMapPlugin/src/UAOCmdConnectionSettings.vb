Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.ADF.CATIDs
Imports Microsoft.VisualBasic
Imports System.IO


''' <summary>
''' Inherits from ICommand and illustrates how to create a command
''' object to run inside the ArcMap application.
''' </summary>
<Guid("04E5DC29-CC27-4529-9FCC-03EE0753E258")> _
Public Class UAOCmdConnectionSettings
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

    ''' <summary>
    ''' Runs during COM registration and adds the class to the MxCommands category so ArcMap can
    ''' list the command.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Removes that category entry when the assembly is unregistered.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub

    ''' <summary>
    ''' The command starts enabled; its texts come from the language manager under one key.
    ''' </summary>
    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True

        ' Set the Caption, Category, Name, Tooltip, and Message for menus and toolbar.
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption")
        ' Message, tooltip and caption all read the same language key.
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption") 'localizable text
        m_Category = "ArcMapPlugin" 'localizable text
        ' This name is the command's identifier and must stay unique and unchanged.
        m_Name = "UAOCmdConnectionSettings" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption")   'localizable text

        Dim asmBase As String = System.IO.Directory.GetParent(Me.GetType.Assembly.Location).FullName

        ' No icon is set, so the block below never runs and Bitmap returns 0.
        m_bitmap = Nothing
        If m_bitmap IsNot Nothing Then
            ' Make the bitmap transparent using its corner pixel color.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub

#Region "ICommand Members"

    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Returns 0 instead of throwing when there is no image.
            If (m_hBitmap Is Nothing) Then
                Return 0
            End If
            ' Return a handle to our Bitmap.
            Return m_hBitmap.GetHbitmap.ToInt32

        End Get
    End Property

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Read again on every call so the caption follows the current language.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption")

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
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption")

            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        ' A new form is created on every click, so edits from a cancelled dialog are not carried
        ' over.
        Dim oForm As ConnectionSettings = New ConnectionSettings()

        Dim res As DialogResult = oForm.ShowDialog
        ' Settings are saved only on OK; any other result discards them.
        If res = DialogResult.OK Then
            oForm.saveFormParameters()
        End If
        oForm.Dispose()

    End Sub
    ''' <summary>
    ''' The hook must be the ArcMap application, otherwise this cast throws.
    ''' </summary>
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' Set the application with the thooked menu
        m_pApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub
    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdConnectionSettings.Caption")

            Return m_Tooltip
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The check and uncheck bitmaps must be set before toggling, because the chosen one becomes
    ''' the icon source.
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
