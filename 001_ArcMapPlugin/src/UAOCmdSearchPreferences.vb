' Adds an ArcMap command that opens a search preferences dialog. On OK it stores the acquisition
' period, maximum cloud coverage and incidence angle in BSettings, saves them and reloads
' BSearchManager. The dialog's reset-to-default control is bound through a WithEvents field to
' OnResetDefault, which restores the default preferences and refreshes the open form. The ICommand
' plumbing matches the search command, except that caption, message and tooltip all use the same
' language key.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.esriSystem

<Guid("4C3C7EC2-DC6A-4c56-A138-6D86D84465E1")> _
Public Class UAOCmdSearchPreferences
    Implements ESRI.ArcGIS.SystemUI.ICommand

    <CLSCompliant(False)> _
    Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication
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
    ''' The constructor replaces this instance, and the reset control is taken from the replacement,
    ''' so Click events come from the form that OnClick actually shows.
    ''' </summary>
    Private m_FrmSearchPreferences As SearchPreferences = New SearchPreferences

    ''' <summary>
    ''' Being WithEvents, assigning this field attaches OnResetDefault, through its Handles clause,
    ''' to the new control's Click event.
    ''' </summary>
    Private WithEvents m_ResetDefaultControl As Control

    <DllImport("gdi32.dll")> _
     Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        MxCommands.Register(regKey)
    End Sub


    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommands.Unregister(regKey)
    End Sub


    Public Sub New()
        m_FrmSearchPreferences = New SearchPreferences
        ' Must follow the form assignment above, or the handler would listen to the discarded
        ' form's control.
        Me.m_ResetDefaultControl = Me.m_FrmSearchPreferences.getDefaultAction
        m_pApplication = Nothing
        m_NumCommands = 1
        m_Enabled = True

        ' Message, tooltip and caption all read the Caption key, so they show the same text.
        Me.m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")
        Me.m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdSearchPreferences"
        m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")

        Dim IconsDirectoryPath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
        m_bitmap = New Bitmap(IO.Path.Combine(IconsDirectoryPath, "Ressources", "icons", "Preferences.bmp"))
        If Not m_bitmap Is Nothing Then
            ' Pixel (1,1) is taken as the transparent colour, so the icon's border pixel at (0,0)
            ' is not the key.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(1, 1))
            m_hBitmap = m_bitmap
        End If
    End Sub

    ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Each get creates a new GDI handle from m_hBitmap for ArcMap.
            Return m_hBitmap.GetHbitmap().ToInt32()
        End Get
    End Property

    ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")
            Return m_Caption
        End Get
    End Property

    ReadOnly Property Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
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
            ' Follows the extension state, like the search command.
            Dim UAOEnabled As Boolean = (UAOExtension.ExtensionState = esriExtensionState.esriESEnabled)
            Return UAOEnabled And m_Enabled
        End Get
    End Property

    ReadOnly Property HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            Return m_HelpCtxId
        End Get
    End Property

    ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            Return m_HelpFile
        End Get
    End Property

    ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            Me.m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")
            Return m_Message
        End Get
    End Property

    ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' Runs while the dialog is open: the stored preferences are reset first, then the same form is
    ''' reinitialised.
    ''' </summary>
    Public Sub OnResetDefault() Handles m_ResetDefaultControl.Click
        BSettings.GetInstance().ResetDefaultPreferences()

        m_FrmSearchPreferences.Init()
        ' The incidence angle is shown again only by ReLoadLanguage.
        m_FrmSearchPreferences.ReLoadLanguage()
    End Sub

    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        Dim l_showDialog As DialogResult

        ' The same form instance is shown on every click.
        l_showDialog = m_FrmSearchPreferences.ShowDialog()


        If l_showDialog = Windows.Forms.DialogResult.OK Then
            ' Only an OK result writes the three values; any other result leaves BSettings
            ' untouched.
            BSettings.GetInstance().AoiContraints.DefaultAcquisitionPeriodDays = Me.m_FrmSearchPreferences.NbDays()
            BSettings.GetInstance().AoiContraints.MaxCloudCoverage = Me.m_FrmSearchPreferences.MaxCloudCoverage()
            BSettings.GetInstance().IncidenceAngle = Me.m_FrmSearchPreferences.IncidenceAngle() ' maximum possible
            ' The settings are saved before BSearchManager.Load runs.
            BSettings.GetInstance().Save()
            ' The next Go searches with the new preferences.
            BSearchManager.GetInstance().Load()
        End If

    End Sub

    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApplication = hook
    End Sub

    ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            Me.m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdSearchPreferences.Caption")
            Return m_Tooltip
        End Get
    End Property


    ''' <summary>
    ''' Flips the checked state and selects the matching checked or unchecked icon.
    ''' </summary>
    Protected Sub ToggleCheck()
        Dim isChecked As Boolean
        isChecked = Not m_Checked
        If (isChecked) Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = isChecked
    End Sub

    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        If (p_Check <> m_Checked) Then
            ToggleCheck()
        End If
    End Sub

End Class
