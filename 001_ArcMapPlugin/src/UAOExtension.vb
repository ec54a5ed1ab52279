Imports System.Runtime.InteropServices
Imports System
Imports BUserException
Imports System.IO
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports CustomForm

<Guid("ED5E489D-939A-42fa-A198-065B50763721")> _
Partial Public Class UAOExtension
    Implements esriSystem.IExtension, esriSystem.IExtensionConfig

#Region "Gestion du couple état/statut"
    ''' <summary>
    ''' Shared, so commands read it through ExtensionState without holding an instance. Every
    ''' command sees the last value set.
    ''' </summary>
    Private Shared m_extensionState As esriSystem.esriExtensionState

    Private m_DBeforeCloseDocE As IDocumentEvents_BeforeCloseDocumentEventHandler
    Private m_DActiveViewChangedE As IDocumentEvents_ActiveViewChangedEventHandler
    Private m_DCloseDocumentE As IDocumentEvents_CloseDocumentEventHandler
    Private m_DMapsChangedE As IDocumentEvents_MapsChangedEventHandler
    Private m_DNewDocumentE As IDocumentEvents_NewDocumentEventHandler
    Private m_DOnContextMenuE As IDocumentEvents_OnContextMenuEventHandler
    Private m_DOpenDocumentE As IDocumentEvents_OpenDocumentEventHandler

    Private m_mapStatusEvents As IApplicationStatusEvents_Event

    Private m_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument

    ''' <summary>
    ''' Set to True only when the user chooses not to keep results in BeforeCloseDoc. OnShutdown
    ''' deletes files only when it is True.
    ''' </summary>
    Private m_DeleteOnExit As Boolean = False

    Private m_Application As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' Gère un changement d'état.
    ''' </summary>
    Private Sub OnStateChanged()
        Try

            ' Checks run only when the state becomes Enabled. Any other state change does nothing
            ' here.
            If m_extensionState = esriSystem.esriExtensionState.esriESEnabled Then
                'Effectue une première recherche de mises à jour. Si mise à jour trouvée,
                'lance l'installation automatique
                BAppInfosManager.GetInstance().CheckForNewVersion()

                'Si une mise à jour est en cours d'installation, l'extension est rendue indisponible
                If BAppInfosManager.GetInstance().IsAnInstallationRunning Then
                    ' The state is forced to Unavailable before throwing, so every command reports
                    ' disabled while an installation is running.
                    m_extensionState = esriSystem.esriExtensionState.esriESUnavailable
                    Throw New InitException(BLanguageManager.GetInstance().GetValue("install.err.notFinished"))
                End If

                ' Reached only when no installation is running.
                BSearchManager.GetInstance().CheckConnections()
            End If
        Catch ex As InitException

            ' Errors are shown in a modal ExceptionForm instead of reaching ArcMap. A BException
            ' also makes the extension Unavailable. A general Exception leaves the state as set.
            Dim f As New ExceptionForm

            f.SetException(ex.Message, ex)

            f.ShowDialog()

        Catch ex As BException
            m_extensionState = esriSystem.esriExtensionState.esriESUnavailable

            Dim f As New ExceptionForm

            f.SetException(ex.Message, ex)

            f.ShowDialog()


        Catch ex As Exception

            Dim f As New ExceptionForm

            f.SetException(ex.Message, ex)

            f.ShowDialog()

        End Try


    End Sub

    ''' <summary>
    ''' Retourne l'état de l'extension.
    ''' </summary>
    Public Shared Function ExtensionState() As esriSystem.esriExtensionState
        Return m_extensionState
    End Function
#End Region

#Region "Component Category Registration"
    <ComRegisterFunction()> Public Shared Sub Reg(ByVal regKey As String)

        'Enregistrer
        MxExtension.Register(regKey)
    End Sub

    <ComUnregisterFunction()> Public Shared Sub Unreg(ByVal regKey As String)
        'Annuler l'enregistrement
        MxExtension.Unregister(regKey)
    End Sub
#End Region

    ''' <summary>
    ''' Nom de l'extension utilisé par ArcMap
    ''' </summary>
    Public ReadOnly Property Name() As String Implements ESRI.ArcGIS.esriSystem.IExtension.Name
        Get

            Return BLanguageManager.GetInstance.GetValue("ExtName")
        End Get
    End Property

#Region "Constructor and Destructor"
    ''' <summary>
    ''' Constructeur - Initialise les différents membres de la classe
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Custom Methods"
    ''' <summary>
    ''' Envoi le signal de fermeture de l'application.
    ''' </summary>
    Public Sub Shutdown() Implements esriSystem.IExtension.Shutdown
        OnShutdown()
    End Sub

#End Region


#Region "IExtensionConfig Members"
    ''' <summary>
    ''' Description de l'extension
    ''' </summary>
    Public ReadOnly Property Description() As String Implements ESRI.ArcGIS.esriSystem.IExtensionConfig.Description
        Get
            Return BLanguageManager.GetInstance().GetValue("ExtDescription")
        End Get
    End Property
    ''' <summary>
    ''' Nom du produit
    ''' </summary>
    Public ReadOnly Property ProductName() As String Implements ESRI.ArcGIS.esriSystem.IExtensionConfig.ProductName
        Get
            Return BLanguageManager.GetInstance().GetValue("ExtName")
        End Get
    End Property
    ''' <summary>
    ''' Obtenir l'état actuel de l'extension
    ''' </summary>
    Public Property State() As esriSystem.esriExtensionState Implements ESRI.ArcGIS.esriSystem.IExtensionConfig.State
        Get
            Return m_extensionState
        End Get
        Set(ByVal value As esriSystem.esriExtensionState)
            ' The value is stored first because OnStateChanged reads it and may overwrite it with
            ' Unavailable.
            m_extensionState = value
            OnStateChanged()
        End Set
    End Property

#End Region

#Region "Gestion des changements d'état d'ArcMap/de l'application"

    ''' <summary>
    ''' Gère l'évènement juste avant la fermeture du document arc map 
    ''' </summary>
    ''' <returns>True si la procédure doit arrêter, False sinon</returns>
    Private Function BeforeCloseDoc() As Boolean
        If m_extensionState = esriSystem.esriExtensionState.esriESEnabled Then


            Dim l_StorageDirectory As New IO.DirectoryInfo(BSettings.GetInstance.StorageDirectory)
            ' GetDirectories runs outside the Try, so the storage directory must exist when a
            ' document closes. The ?-pattern has the same shape that DeleteLayer tests against
            ' layer names.
            Dim l_Foldercollection As IO.DirectoryInfo() = l_StorageDirectory.GetDirectories("???????? ??????")

            Dim l_StorageDirectoryImg As String = IO.Path.Combine(BSettings.GetInstance.StorageDirectory, "images")

            Try
                'Regarde si une AOI existe
                Dim l_Layer As Carto.ILayer = UAOMapServices.GetLayerRecursive(CType(m_Application.Document, IMxDocument), "AOI")
                ' The user is asked only when an AOI layer exists. The active AOI and its layer
                ' are removed whatever the answer.
                If Not l_Layer Is Nothing Then
                    BActiveAOIManager.GetInstance.Delete()
                    UAOMapServices.RemoveLayer(CType(m_Application.Document, IMxDocument), "AOI")

                    ' The question is skipped when there are no result folders and no images
                    ' folder.
                    If l_Foldercollection.Length > 0 OrElse IO.Directory.Exists(l_StorageDirectoryImg) Then
                        'Demande à l'utilisateur si il veut conserver les resultats d'article
                        Dim l_Message As String = BLanguageManager.GetInstance.GetValue("conserveOrClean.seachResults.question").Replace("{0}", BSettings.GetInstance.StorageDirectory)

                        ' No removes the result layers now and defers the file deletion to
                        ' shutdown. Yes keeps both the layers and the files, whatever an earlier
                        ' answer said.
                        If MsgBox(l_Message, MsgBoxStyle.YesNo, BLanguageManager.GetInstance.GetValue("conserveOrClean.seachResults.title")) = MsgBoxResult.No Then
                            DeleteLayer(CType(m_Application.Document, IMxDocument))

                            System.GC.Collect()
                            m_DeleteOnExit = True

                        Else
                            m_DeleteOnExit = False
                        End If

                    End If


                End If


            Catch ex As Exception

                Dim f As New ExceptionForm

                f.SetException(ex.Message, ex)

                f.ShowDialog()
            End Try
        End If

        ' Always False, so closing the document is never stopped.
        Return False

    End Function
    ''' <summary>
    ''' Gère l'évènement dès lors que la vue arc map actuelle est modifiée.
    ''' </summary>
    Private Sub ActiveViewChanged()
        Dim Cha As String = "Yes"
    End Sub
    ''' <summary>
    ''' Gère l'évènement de fermeture de document arc map.
    ''' </summary>
    Private Sub CloseDocument()
        Dim cli As String = "Yes"
    End Sub
    ''' <summary>
    ''' Gère l'évènement : changement de l'ensemble des cartes d'un document arc map.
    ''' </summary>
    Private Sub MapsChanged()
        Dim MaC As String = "Yes"
    End Sub
    ''' <summary>
    ''' Gère l'évènement : création d'un nouveau document arc map.
    ''' </summary>
    Private Sub NewDocument()
        Dim nd As String = "Yes"
    End Sub
    ''' <summary>
    ''' Gère l'évènement : clique droit sur un élément d'un document arc map.
    ''' </summary>
    Private Sub OnContextMenu()
        Dim cocm As String = "Yes"
    End Sub
    ''' <summary>
    ''' Gère l'évènement : ouverture d'un nouveau document arc map.
    ''' </summary>
    Private Sub OpenDocument()
        Dim cod As String = "Yes"
    End Sub

    ''' <summary>
    ''' Gère l'évènement de fermeture de l'application.
    ''' </summary>
    Private Sub OnShutdown()

        Dim l_StorageDirectory As New IO.DirectoryInfo(BSettings.GetInstance.StorageDirectory)
        ' The folders are listed again at shutdown, so result folders created after the close
        ' prompt are deleted too.
        Dim l_Foldercollection As IO.DirectoryInfo() = l_StorageDirectory.GetDirectories("???????? ??????")

        Dim l_StorageDirectoryImg As String = IO.Path.Combine(BSettings.GetInstance.StorageDirectory, "images")


        'Supprime tout si tout n'a pas déjà été supprimé
        Try
            If l_Foldercollection.Length > 0 OrElse IO.Directory.Exists(l_StorageDirectoryImg) Then


                If m_DeleteOnExit Then


                    If IO.Directory.Exists(l_StorageDirectoryImg) Then
                        IO.Directory.Delete(l_StorageDirectoryImg, True)
                    End If

                    For Each l_Subfolder As DirectoryInfo In l_Foldercollection
                        ' Each matching folder is deleted recursively. Any exception ends the
                        ' cleanup without a message, and folders not yet reached stay on disk.
                        IO.Directory.Delete(l_Subfolder.FullName, True)
                    Next


                End If

            End If

        Catch ex As Exception


        End Try
    End Sub


    Private Sub DeleteLayer(ByRef p_MxDocument As IMxDocument)
        Dim enumLayers As IEnumLayer = Nothing
        Dim layer As ILayer = Nothing
        ' Recursive is False, so only top-level layers of the focus map are tested. Result layers
        ' inside a group layer are not removed.
        enumLayers = p_MxDocument.FocusMap.Layers(Nothing, False)
        enumLayers.Reset()
        layer = enumLayers.Next

        Do Until layer Is Nothing ' jusqu'à la fin
            Dim maskedName As String = ""
            Dim layerName As String = layer.Name
            maskedName = ""
            ' Each digit becomes '?', so "Results 12345678 123456" turns into "Results ????????
            ' ??????" and matches. A name with a letter in any of those positions does not match.
            maskedName = layerName.Replace(CStr(0), "?").Replace(CStr(1), "?").Replace(CStr(2), "?").Replace(CStr(3), "?").Replace(CStr(4), "?").Replace(CStr(5), "?").Replace(CStr(6), "?").Replace(CStr(7), "?").Replace(CStr(8), "?").Replace(CStr(9), "?")


            If maskedName.EndsWith("???????? ??????") Then
                p_MxDocument.FocusMap.DeleteLayer(layer)
            End If
            layer = enumLayers.Next
        Loop
        ' The enumerator and the last layer reference are cleared before GC.Collect so they can be
        ' collected. The caller then waits 2000 ms before this method returns.
        layer = Nothing
        enumLayers = Nothing
        System.GC.Collect()
        System.Threading.Thread.Sleep(2000)
    End Sub

#End Region


End Class
