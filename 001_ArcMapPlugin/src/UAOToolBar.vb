' Declares the ArcMap toolbar as a COM class, which its Reg and Unreg hooks add to or remove from
' the ArcMap command bars. The caption is looked up in the language manager on every read, so it
' follows the current language, while Name stays a fixed identifier. The constructor adds items by
' command name in display order, split into groups: the logo, the AOI commands, the search
' commands, the exports, and the settings and help menus.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses

''' <summary>
''' The GUID fixes the COM class id under which the toolbar is registered, so changing it registers
''' a different class.
''' </summary>
<Guid("29B71049-17D3-4a8a-9315-2CFD372D7EFF")> _
Public Class UAOToolBar
    Inherits BaseToolbar

    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        MxCommandBars.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        MxCommandBars.Unregister(regKey)
    End Sub

    Public Overrides ReadOnly Property Caption() As String
        Get
            Dim aLanguageManager As IBLanguageManager = BLanguageManager.GetInstance()
            Return aLanguageManager.GetValue("UAOToolBar.Caption")
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ArcMapPlugin.UAOToolBar"
        End Get
    End Property

    ''' <summary>
    ''' Each AddItem passes an item's registered name and a subtype of 0. BeginGroup starts a
    ''' separated group before the next item is added.
    ''' </summary>
    Public Sub New()
        MyBase.AddItem("ArcMapPlugin.UAOIconGarroria", 0) 'Add logo

        MyBase.BeginGroup()
        MyBase.AddItem("ArcMapPlugin.UAOCmdDrawRectAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdDrawPolyAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdDrawPointAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdXYAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdFeatureToAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdZoomToAOI", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdDeleteAOI", 0)

        MyBase.BeginGroup()
        MyBase.AddItem("ArcMapPlugin.UAOCmdSearch", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdGo", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdQuickLook", 0)

        MyBase.BeginGroup()
        MyBase.AddItem("ArcMapPlugin.UAOCmdHTMLExport", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdKMZExport", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdEBusinessExport", 0)

        MyBase.BeginGroup()
        ' Menus are added by their Name property, so each string here must match that menu's Name
        ' exactly, as with UAOSettingsMenu.
        MyBase.AddItem("ArcMapPlugin.UAOSettingsMenu", 0)
        MyBase.AddItem("ArcMapPlugin.UAOHelpMenu", 0)

    End Sub

End Class
