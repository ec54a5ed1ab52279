' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.ArcMap, the ArcMap application object.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework

Namespace ESRI.ArcGIS.ArcMap

    ' The hook given to OnCreate and Startup; the host raises Initialized once its window is up.
    Public Class MxApplication
        Implements IApplication, IMxApplication, IApplicationStatusEvents_Event
        Public Property Document As IDocument = New MxDocument Implements IApplication.Document
        Public Property StatusBar As IStatusBar = New StatusBar Implements IApplication.StatusBar
        Public Event Initialized As IApplicationStatusEvents_InitializedEventHandler Implements IApplicationStatusEvents_Event.Initialized

        Public Sub RaiseInitialized()
            RaiseEvent Initialized()
        End Sub
    End Class

End Namespace
