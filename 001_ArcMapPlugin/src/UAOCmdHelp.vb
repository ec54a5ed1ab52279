' Provides an ArcMap button that opens the online help page. Caption, message and tooltip all read
' the single language key UAOCmdHelp.Caption, again on each get, and OnClick passes the URL from
' the OnLineHelpURL key to FileUtils.OpenWithDesktop. No icon image is loaded, so Bitmap reports
' 0.
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Diagnostics

''' <summary>
''' The fixed GUID is the COM class identity written at registration; changing it registers a
''' different command.
''' </summary>
<Guid("2F2993E9-D637-4deb-B18B-BBDF9E9CEB96")> _
Public Class UAOCmdHelp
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
    ''' All three texts use the caption key, so the status message and tooltip show the same words
    ''' as the caption.
    ''' </summary>
    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1 'One command


        m_Enabled = True

        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")

        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")



        m_Category = "ArcMapPlugin"    'localizable text
        m_Name = "UAOCmdHelp"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        'Some strings can/should be localized for string table
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")  'localizable text 

        Dim AssemblyPath As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

        ' No image is assigned, so the transparency step below is skipped and m_hBitmap stays
        ' Nothing.
        m_bitmap = Nothing

        If Not (m_bitmap Is Nothing) Then
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(1, 1))
            m_hBitmap = m_bitmap
        End If

    End Sub

    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get

            ' Returns 0 when no image is held instead of calling GetHbitmap on Nothing; after
            ' construction this is always the case.
            If m_hBitmap Is Nothing Then
                Return 0
            Else
                Return m_hBitmap.GetHbitmap().ToInt32()
            End If

        End Get
    End Property

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Re-read on every get so a language switch shows without recreating the command.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")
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
    ''' Enabled whenever the extension state is esriESEnabled and m_Enabled is set; no AOI or
    ''' request check applies to help.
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
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")
            Return m_Message
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' The URL comes from the language file, so each language can point to its own help page.
    ''' The URL is handed to the desktop, which opens it in the default browser.
    ''' </summary>
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        FileUtils.OpenWithDesktop(BLanguageManager.GetInstance().GetValue("OnLineHelpURL"))
    End Sub

    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The hook is the ArcMap application; OnClick here does not use it.
        m_pApplication = CType(hook, IApplication)
    End Sub

    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdHelp.Caption")
            Return m_Tooltip
        End Get
    End Property

    ''' <summary>
    ''' Flips the checked state and swaps the icon for the matching check or uncheck bitmap, both of
    ''' which stay Nothing unless set elsewhere.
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
