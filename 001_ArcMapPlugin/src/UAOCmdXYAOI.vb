' Lets the user build a figure from typed coordinates as a map command. The constructor sets the
' localized texts and a transparent icon. Clicks go to the inherited GenerateAOI. DrawAOI
' overrides a base hook: it shows a coordinate dialog and returns the figure it yields.
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports System.Runtime.InteropServices
Imports Ionic.Zip
Imports System.Windows.Forms.MessageBox
Imports System.Windows.Forms
Imports System.Threading.ThreadAbortException
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Catalog
Imports System.IO
Imports BUserException


<Guid("9FCF755A-5E82-44a8-BBC6-460364DF16B8")> _
Public Class UAOCmdXYAOI
    Inherits UAOCmdAOI


#Region "Member Variables"
    <CLSCompliant(False)> _
        Protected m_pApplication As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' Dialog created on the first DrawAOI call and reused by later calls.
    ''' </summary>
    Private l_AOIfromXY As AOIfromXY
#End Region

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
        ' Singleton lookup, done once for the three localized texts below.
        Dim langueManager As IBLanguageManager = BLanguageManager.GetInstance()
        m_pApplication = Nothing
        m_NumCommands = 1

        'Propriétés de l'objet (obligatoires pour que l'objet s'affiche)

        m_Enabled = True
        m_Message = langueManager.GetValue("UAOCmdXYAOI.Message")
        m_Tooltip = langueManager.GetValue("UAOCmdXYAOI.Tooltip")
        m_Category = "ArcMapPlugin"
        m_Name = "UAOCmdXYAOI"
        m_Caption = langueManager.GetValue("UAOCmdXYAOI.Caption")

        ' The icon is read from Ressources/icons under the folder that holds this assembly.
        Dim l_Bmp As String = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
        m_bitmap = New Bitmap(IO.Path.Combine(l_Bmp, "Ressources", "icons", "XYAOI.bmp"))

        If Not m_bitmap Is Nothing Then
            ' The top-left pixel's colour is taken as the background and made transparent.
            m_bitmap.MakeTransparent(m_bitmap.GetPixel(0, 0))
            m_hBitmap = m_bitmap
        End If
    End Sub
#End Region

#Region "Methods to Override"
    ''' <summary>
    ''' Obtention du titre du bouton
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Caption() As String
        Get
            ' The text is read again on each get, so a change of language shows without recreating
            ' the command.
            m_Caption = BLanguageManager.GetInstance().GetValue("UAOCmdXYAOI.Caption")
            Return m_Caption
        End Get
    End Property
    Public Overrides ReadOnly Property Tooltip() As String
        Get
            m_Tooltip = BLanguageManager.GetInstance().GetValue("UAOCmdXYAOI.Tooltip")
            Return m_Tooltip
        End Get
    End Property
    Public Overrides ReadOnly Property Message() As String
        Get
            m_Message = BLanguageManager.GetInstance().GetValue("UAOCmdXYAOI.Message")
            Return m_Message
        End Get
    End Property

    Protected Overrides Function DrawAOI() As IGeometricFigure
        If l_AOIfromXY Is Nothing Then
            l_AOIfromXY = New AOIfromXY
        End If

        Dim l_AOI As IGeometricFigure = Nothing

        ' Only an OK result produces a figure; cancelling leaves the result Nothing.
        If l_AOIfromXY.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            l_AOI = l_AOIfromXY.getGeometricFigure()
            If TypeOf l_AOI Is IPolygon Then
                Dim l_AOIPolygone As IPolygon = CType(l_AOI, IPolygon)
                ' A polygon with three points or fewer is rejected: the user sees an error and the
                ' dialog opens again through a recursive call. The retry's result replaces the
                ' rejected figure, so cancelling the retry returns Nothing.
                If l_AOIPolygone.Points.Count <= 3 Then
                    MsgBox(BLanguageManager.GetInstance().GetValue("AOIfromXYTabPolygonPointsNumberError"))
                    l_AOI = DrawAOI()

                End If
            End If
        End If
        Return l_AOI
    End Function

    ''' <summary>
    ''' No work is done here; the click goes straight to the inherited GenerateAOI.
    ''' </summary>
    Protected Overrides Sub CommandClick()
        GenerateAOI()
    End Sub

#End Region


End Class
