' Defines a COM-visible ArcGIS submenu whose caption comes from the language manager and whose
' items are given by command name. Its COM registration hooks add or remove its entry in the
' ArcMap command bars through MxCommandBars. The constructor lists the items in display order.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses

''' <summary>
''' A sub menu in a toolbar
''' </summary>
<Guid("87A3DB7F-E03E-4091-AE9F-ED7F32FA8698")> _
Public Class UAOSettingsMenu
    Inherits BaseMenu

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
            Return BLanguageManager.GetInstance().GetValue("UAOSettingsMenu.Caption")
        End Get
    End Property

    ''' <summary>
    ''' This is a fixed, unlocalized identifier. UAOToolBar adds this menu by this exact string, so
    ''' renaming it breaks that reference.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ArcMapPlugin.UAOSettingsMenu"
        End Get
    End Property

    ''' <summary>
    ''' BeginGroup adds a separator, so the language command sits apart from the two preference
    ''' commands above it.
    ''' </summary>
    Public Sub New()
        MyBase.AddItem("ArcMapPlugin.UAOCmdSearchPreferences", 0)
        MyBase.AddItem("ArcMapPlugin.UAOCmdConnectionSettings", 0)
        MyBase.BeginGroup()
        MyBase.AddItem("ArcMapPlugin.UAOCmdLanguage", 0)
    End Sub

End Class
