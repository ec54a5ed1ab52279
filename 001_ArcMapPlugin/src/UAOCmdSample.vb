' Placeholder ArcMap command that shows a fixed message box when clicked. The COM registration
' functions add it to ArcMap's command category through MxCommands. The constructor loads
' localized texts and an icon from Ressources\icons beside the assembly. Caption, Message and
' Tooltip reread the language manager on every access, so a language change appears without
' recreating the command. The command is enabled only while the extension is enabled.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports System.IO

''' <summary>
''' Sample command showing a message when clicked.
''' </summary>
Public Class UAOCmdSample
    Implements ESRI.ArcGIS.SystemUI.ICommand

    ' Application reference, set when OnCreate is called.
    <CLSCompliant(False)> Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication

    ' Images for menus and toolbars.
    Protected m_CheckBitmap As Bitmap
    ''' <summary>
    ''' ToggleCheck copies this image or m_CheckBitmap into m_hBitmap.
    ''' </summary>
    Protected m_UnCheckBitmap As Bitmap

    ' Common command settings.
    Protected m_Caption As String
    ''' <summary>
    ''' Fixed category under which ArcMap lists the command; it is not translated.
    ''' </summary>
    Protected m_Category As String
    ''' <summary>
    ''' Fixed identifier, unlike the caption, message and tooltip, which are translated.
    ''' </summary>
    Protected m_Name As String
    Protected m_Tooltip As String
    Protected m_Message As String
    ''' <summary>
    ''' Holds the same Bitmap object as m_bitmap after construction, so the transparency set there
    ''' is what ArcMap receives.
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
    ''' COM registration calls this with the class's registry key, and MxCommands.Register puts the
    ''' command in ArcMap's command category.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Reverses Reg when the assembly is unregistered.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub

    Public Sub New()
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True

        ' The texts read here are the starting values; the getters below fetch them again on each
        ' access.
        m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Message")
        m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Tooltip")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdSample"
        m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Caption")

        ' Folder of the add-in assembly, used as the base of the icon path.
        Dim asmBase As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName

        ' With asmBase C:\AddIn this opens C:\AddIn\Ressources\icons\EmptyButton.bmp; if the file
        ' is missing, the Bitmap constructor throws.
        m_bitmap = New Bitmap(IO.Path.Combine(asmBase, "Ressources", "icons", "EmptyButton.bmp"))
        ' Every pixel matching the top-left colour turns transparent, so the icon's own artwork
        ' must avoid that colour.
        If m_bitmap IsNot Nothing Then
            ' Make the bitmap transparent using its corner pixel color.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            ' m_hBitmap refers to the same object, so Bitmap hands out the transparent image.
            m_hBitmap = m_bitmap
        End If
    End Sub

#Region "ICommand Members"

    ''' <summary>
    ''' Each read makes a new GDI handle and passes it as Int32, as ICommand requires.
    ''' </summary>
    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Return a handle to our Bitmap.
            Return m_hBitmap.GetHbitmap.ToInt32
        End Get
    End Property

    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ' Reread on every access so a language switch reaches the menus; m_Caption keeps the
            ' last value fetched.
            m_Caption = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Caption")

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
            Dim state As Boolean = UAOExtension.ExtensionState = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled
            ' True only when the extension is in esriESEnabled and m_Enabled is set.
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
            m_Message = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Message")

            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        ' The message text is fixed and does not go through the language manager.
        MsgBox("Action", MsgBoxStyle.OkOnly)
    End Sub
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        ' The cast throws InvalidCastException if the hook is not an IApplication.
        m_pApplication = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub
    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance.GetValue("UAOCmdSample.Tooltip")

            Return m_Tooltip
        End Get
    End Property

#End Region

    Protected Sub ToggleCheck()
        ' Flips the check state and shows the image that matches the new state.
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
            ' Runs only when the requested state differs, so repeated calls with the same value
            ' change nothing.
            Call ToggleCheck()
        End If
    End Sub

End Class
