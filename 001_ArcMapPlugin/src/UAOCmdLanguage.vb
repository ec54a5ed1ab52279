' Adds an ArcMap command that lets the user pick the interface language and then pushes the change
' to the plugin's toolbar. OnClick shows one ChangeLanguageForm kept for the command's lifetime
' and stores the chosen language in BLanguageManager. It then resets the toolbar found as
' "ArcMapPlugin.UAOToolBar" so that its items are rebuilt. Caption, Message and Tooltip all read
' the "UAOCmdLanguage.Caption" key on each query, so this command's own text follows the new
' language too. OnCreate has to supply the application before OnClick runs.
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

<Guid("2CA43B93-A201-4508-93F2-9D80B4D45C27")> _
Public Class UAOCmdLanguage
	Implements ICommand

#Region "COM Registration Function(s)"
  ''' <summary>
  ''' Registers this command's CLSID in the ArcMap commands category through MxCommands; Unreg
  ''' removes it again.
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

  ''' <summary>
  ''' The constructor replaces this instance with a new form, and OnClick reuses that one form, so a
  ''' modal close only hides it and its state carries over between clicks.
  ''' </summary>
  Dim m_FrmChangeLanguage As ChangeLanguageForm = New ChangeLanguageForm
  Private WithEvents m_ResetDefaultControl As Control

#Region "Public Constructor"
  Public Sub New()
    m_FrmChangeLanguage = New ChangeLanguageForm
    m_Enabled = True
    ' The message and tooltip reuse the caption's key, so all three texts are the same string.
    m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")  ' description visible in status bar
    m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")
    m_Category = "ArcMapPlugin"
    m_Name = "UAOCmdLanguage"
    m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")

    Dim ImagePath As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName    ' get the dll path
    m_bitmap = Nothing
    If Not (m_bitmap Is Nothing) Then
      m_bitmap.MakeTransparent(m_bitmap.GetPixel(1, 1))
      m_hBitmap = m_bitmap
    End If
  End Sub

#End Region


#Region "ICommand Members"

  Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
    Get
      ' Returns 0 when no image is set instead of dereferencing a missing bitmap; otherwise a new
      ' GDI handle is created on each read.
      If m_hBitmap Is Nothing Then
        Return 0
      Else
        Return m_hBitmap.GetHbitmap().ToInt32()
      End If
    End Get
  End Property

  Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
    Get
      m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")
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
      'This verification should be on enable, if not it's called only once before the toolbar creation
      Dim extensionState As Boolean = UAOExtension.ExtensionState() = ESRI.ArcGIS.esriSystem.esriExtensionState.esriESEnabled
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
      ' Read again on every query so the status bar text follows the language set in OnClick.
      m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")
      Return m_Message
    End Get
  End Property

  Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
    Get
      Return m_Name
    End Get
  End Property

  Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
    ' Only an OK result changes the language; any other result leaves everything as it was.
    Dim result As DialogResult = m_FrmChangeLanguage.ShowDialog()
    If result = Windows.Forms.DialogResult.OK Then
      BLanguageManager.GetInstance().SetLanguage(m_FrmChangeLanguage.getSelectedlanguage())

      'Code pour rafraichir les titres des menu et des boutons 
      Dim UAOToolBar As ESRI.ArcGIS.Framework.ICommandBar = CType(m_pApplication.Document.CommandBars.Find("ArcMapPlugin.UAOToolBar", False, False), ICommandBar)
      Dim cmdItem As ESRI.ArcGIS.Framework.ICommandItem = CType(UAOToolBar, ICommandItem)
      ' Reset and the caption assignment act on the toolbar itself, through its ICommandItem
      ' interface.
      cmdItem.Reset()
      cmdItem.Caption = "toto toolbar"


      BLanguageManager.GetInstance().SetLanguage(m_FrmChangeLanguage.getSelectedlanguage())
      ' A macro item is added at position 1 and deleted straight away, so the bar's contents
      ' change twice before it is looked up again and reset.
      cmdItem = UAOToolBar.CreateMacroItem("toto", , Nothing, 1)
      cmdItem.Delete()

      ' Find's result is assigned directly to an ICommandItem, so this second Reset works on a
      ' fresh reference to the same bar.
      cmdItem = m_pApplication.Document.CommandBars.Find("ArcMapPlugin.UAOToolBar", False, False)
      cmdItem.Reset()

    End If
  End Sub

  Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
    ' OnClick relies on this stored application for the document's command bars.
    m_pApplication = hook
  End Sub

  Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
    Get
      m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdLanguage.Caption")
      Return m_Tooltip
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Flips m_Checked and makes m_hBitmap the matching check or uncheck image, which the Bitmap
  ''' property then reports.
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
    If (p_Check <> m_Checked) Then
      ToggleCheck()
    End If
  End Sub
End Class
