Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports CustomForm
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Framework

''' <summary>
''' Registered in the MxCommandBars category, so ArcMap lists it as a menu rather than as a command.
''' </summary>
<Guid("A1350BDD-3445-46ae-94C1-A020EF604D58")> Public Class UAOHelpMenu
    Inherits BaseMenu
    'l'enregistrement n'est pas forcement utile
    '(mise à jour de la clé dans la base de registre "Bars")
#Region "Component Category Registration"
    <ComRegisterFunction()> Public Shared Sub Reg(ByVal regKey As String)
        MxCommandBars.Register(regKey)
    End Sub

    <ComUnregisterFunction()> Public Shared Sub Unreg(ByVal regKey As String)
        MxCommandBars.Unregister(regKey)
    End Sub
#End Region


    'public  names are [methods and properties]
    'in the BaseMenu class to override.
    Public Overrides ReadOnly Property Caption() As String

        Get
            Return BLanguageManager.GetInstance.GetValue("UAOHelpMenu.Caption")
        End Get
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ArcMapPlugin.UAOHelpMenu" 'fully qualified name of this custom object
        End Get
    End Property

    ''' <summary>
    ''' The menu contents are fixed at construction: the help command, then the about command, both
    ''' referenced by name.
    ''' </summary>
    Public Sub New()
        'you can make calls to MyBase.AddItem to create the menu contents

        'Add your new command to the menu 
        MyBase.AddItem("ArcMapPlugin.UAOCmdHelp")
        MyBase.AddItem("ArcMapPlugin.UAOCmdAbout")


    End Sub

    ''' <summary>
    ''' Not an override of BaseMenu. The getter shows a message box and returns 0, and the setter
    ''' ignores its value.
    ''' </summary>
    Public Property Bitmap() As Integer
        Get
            MsgBox("c'est appelé")
            Return 0
        End Get

        Set(ByVal value As Integer)
        End Set
    End Property

End Class
