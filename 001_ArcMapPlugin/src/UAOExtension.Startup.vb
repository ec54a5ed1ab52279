Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework

Partial Public Class UAOExtension

    ''' <summary>
    ''' Called by ArcMap with the application: keeps it, loads the settings, sets their saved
    ''' language and loads the running application infos, and waits for the application to be
    ''' initialized to wire the document events.
    ''' </summary>
    Public Sub Startup(ByRef p_InitializationData As Object) Implements esriSystem.IExtension.Startup
        m_Application = CType(p_InitializationData, IApplication)

        BSettings.GetInstance().Load()
        ' The language manager may have been created while the settings loaded, before their language was read.
        BLanguageManager.GetInstance().SetLanguage(BSettings.GetInstance().Language)
        BAppInfosManager.GetInstance().Load()

        m_mapStatusEvents = CType(m_Application, IApplicationStatusEvents_Event)
        AddHandler m_mapStatusEvents.Initialized, AddressOf OnInitialized
    End Sub

    ''' <summary>
    ''' Wires the document events to their handlers; the delegates are kept in fields so that the
    ''' sinks stay alive.
    ''' </summary>
    Private Sub OnInitialized()
        m_MxDocument = CType(m_Application.Document, IMxDocument)
        Dim l_DocEvents As IDocumentEvents_Event = CType(m_MxDocument, IDocumentEvents_Event)

        m_DBeforeCloseDocE = New IDocumentEvents_BeforeCloseDocumentEventHandler(AddressOf BeforeCloseDoc)
        AddHandler l_DocEvents.BeforeCloseDocument, m_DBeforeCloseDocE
        m_DActiveViewChangedE = New IDocumentEvents_ActiveViewChangedEventHandler(AddressOf ActiveViewChanged)
        AddHandler l_DocEvents.ActiveViewChanged, m_DActiveViewChangedE
        m_DCloseDocumentE = New IDocumentEvents_CloseDocumentEventHandler(AddressOf CloseDocument)
        AddHandler l_DocEvents.CloseDocument, m_DCloseDocumentE
        m_DMapsChangedE = New IDocumentEvents_MapsChangedEventHandler(AddressOf MapsChanged)
        AddHandler l_DocEvents.MapsChanged, m_DMapsChangedE
        m_DNewDocumentE = New IDocumentEvents_NewDocumentEventHandler(AddressOf NewDocument)
        AddHandler l_DocEvents.NewDocument, m_DNewDocumentE
        m_DOnContextMenuE = New IDocumentEvents_OnContextMenuEventHandler(AddressOf OnContextMenu)
        AddHandler l_DocEvents.OnContextMenu, m_DOnContextMenuE
        m_DOpenDocumentE = New IDocumentEvents_OpenDocumentEventHandler(AddressOf OpenDocument)
        AddHandler l_DocEvents.OpenDocument, m_DOpenDocumentE
    End Sub

End Class
