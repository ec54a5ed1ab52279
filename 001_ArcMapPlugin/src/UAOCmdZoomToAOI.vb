Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.SystemUI

''' <summary>
''' The Guid is the COM class identity under which ArcMap knows this command, so changing it turns
''' it into a different command for any toolbar that already holds it.
''' </summary>
<Guid("CC50A6DF-49D6-4892-AEA0-F50993EA6EA9")> _
Public Class UAOCmdZoomToAOI
    Implements ESRI.ArcGIS.SystemUI.ICommand


#Region "Member Variables"
    ''' <summary>
    ''' Set only in OnCreate. It is Nothing until ArcMap calls OnCreate, yet OnClick dereferences
    ''' it.
    ''' </summary>
    <CLSCompliant(False)> _
        Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' These images are only ever assigned into m_hBitmap by ToggleCheck. Nothing in this class
    ''' loads them.
    ''' </summary>
    Protected m_CheckBitmap As Bitmap
    Protected m_UnCheckBitmap As Bitmap

    Protected m_Caption As String
    Protected m_Category As String
    Protected m_Name As String
    Protected m_Tooltip As String
    Protected m_Message As String
    ''' <summary>
    ''' This is the image that Bitmap hands to ArcMap. It starts as the loaded icon and is swapped
    ''' by ToggleCheck.
    ''' </summary>
    Protected m_hBitmap As Bitmap
    Protected m_bitmap As Bitmap

    Protected m_Checked As Boolean
    Protected m_Enabled As Boolean


    Protected m_HelpCtxId As Integer
    Protected m_HelpFile As String
#End Region

    Protected m_NumCommands As Integer

    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

#Region "Component Category Registration"
    ' Fonctions appelées par le gestionnaire de composants pour
    ' Inscrire et désinscrire cet objet en tant qu'outil de menu.
    ' lui demande de se référencer à cette catégorie de composants.
    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        ' Enregistrer
        MxCommands.Register(regKey)
    End Sub
    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        ' Annuler l'enregistrement
        MxCommands.Unregister(regKey)
    End Sub
#End Region


#Region "Constructor"
    ''' <summary>
    ''' Constructeur - Utilisé pour surcharger les valeurs de la boîte de dialogue
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()        'Constructor to override defaults
        m_pApplication = Nothing
        m_NumCommands = 1

        'Propriétés de l'objet (obligatoires pour que l'objet s'affiche)

        m_Enabled = True
        ' The localized texts are read here and read again on every Caption, Message and Tooltip
        ' get, so a language change shows the next time ArcMap asks for them.
        m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Message")
        m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Tooltip")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdZoomToAOI"
        m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Caption")

        ' The icon is read from a Ressources\icons folder next to the add-in assembly. If the file
        ' is absent, the Bitmap constructor throws and the command cannot be created.
        Dim l_Bmp As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
        m_bitmap = New Bitmap(IO.Path.Combine(l_Bmp, "Ressources", "icons", "ZoomAOI.bmp"))

        If Not m_bitmap Is Nothing Then
            ' The colour of the top-left pixel becomes transparent, so the icon file must have its
            ' background colour at (0, 0).
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub
#End Region

#Region "ICommand Members"
    ''' <summary>
    ''' Obtention du bitmap associé à l'icône
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
            ' Every call creates a new GDI bitmap handle from m_hBitmap. The handle is narrowed to
            ' Int32 because ICommand.Bitmap is declared as Integer.
            Return (m_hBitmap.GetHbitmap().ToInt32)

        End Get
    End Property
    ''' <summary>
    ''' Obtention du titre du bouton
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Caption")
            Return m_Caption
        End Get
    End Property
    ''' <summary>
    ''' Obtention de la catégorie du plugin
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            Return m_Category
        End Get
    End Property
    ''' <summary>
    ''' Renvoi l'état du bouton (sélectionné ou pas) (appelé à chaque action sur la souris)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get
            Return m_Checked
        End Get
    End Property
    ''' <summary>
    ''' Obtention de l'état du bouton (utilisable ou pas dans ArcMap) (appelé à chaque action sur la souris)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get

            ' The button is usable only while the shared extension state is Enabled and m_Enabled
            ' is True. The non-short-circuit And evaluates both sides.
            Dim l_UAOExtState As Boolean = (UAOExtension.ExtensionState = esriExtensionState.esriESEnabled)
            Return l_UAOExtState And m_Enabled

        End Get
    End Property
    ''' <summary>
    ''' Obtention du Context ID Help pour le bouton
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            Return m_HelpCtxId
        End Get
    End Property
    ''' <summary>
    ''' Obtention du path du fichier Help
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            Return m_HelpFile
        End Get
    End Property
    ''' <summary>
    ''' Obtention du message qui s'affichera dans la barre d'état (dans la barre de status de ArcMap)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Message")
            Return m_Message
        End Get
    End Property
    ''' <summary>
    ''' Obtention du nom du bouton
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            Return m_Name
        End Get
    End Property
    ''' <summary>
    ''' Routine appelée quand l'utilisateur clic le bouton (traitements à faire lors du clic)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        Dim l_AOI As IGeometry
        ' The area comes from the shared active AOI manager, not from a map layer, and is
        ' converted to an ArcObjects geometry before zooming.
        l_AOI = ArcGISWrapper.ConvertToArcGISGeometry(BActiveAOIManager.GetInstance.GetGeometry())
        ' When there is no active AOI, or the conversion gives Nothing, the click does nothing.
        If Not l_AOI Is Nothing Then
            UAOMapServices.ZoomTo(CType(m_pApplication.Document, IMxDocument), l_AOI)
        End If

    End Sub

    ''' <summary>
    ''' Routine appelée par le programme principal pour initialiser le bouton
    ''' </summary>
    ''' <param name="hook">Argument pour l'initialisation</param>
    ''' <remarks></remarks>
    Public Overridable Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        'Sauvegarde de l'application
        m_pApplication = CType(hook, IApplication)
    End Sub
    ''' <summary>
    ''' Obtention du texte d'aide "tooltip" (quand on bouge la souris sur le bouton dans la toolbar, le message "tooltip" sous l'icône)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdZoomToAOI.Tooltip")
            Return m_Tooltip
        End Get
    End Property
#End Region


#Region "Custom Methods"
    ''' <summary>
    ''' Change l'état du bouton à cocher
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ToggleCheck()
        ' isChecked is the inverse of the current state. The displayed image is swapped before the
        ' new state is stored.
        Dim isChecked As Boolean = (m_Checked = False)
        If isChecked Then
            m_hBitmap = m_CheckBitmap
        Else
            m_hBitmap = m_UnCheckBitmap
        End If
        m_Checked = isChecked
    End Sub
    ''' <summary>
    ''' Coche les boutons similaires à celui-ci
    ''' </summary>
    ''' <param name="p_Check">True-> coche; False-> décoche</param>
    ''' <remarks>Propre à AldeLor (Type=Button ou CheckButtonBar),  On peut utiliser une boucle ou un select case pour cocher les autres boutons</remarks>
    Protected Sub CheckMenu(ByVal p_Check As Boolean)
        ' Sets the check to p_Check; nothing changes when it is already so.
        If p_Check <> m_Checked Then
            ToggleCheck()
        End If
    End Sub
#End Region

End Class
