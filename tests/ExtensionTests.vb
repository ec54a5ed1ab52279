Imports ArcMapPlugin
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.esriSystem

Public Class ExtensionTests

    <Fact>
    Public Sub EnablingChecksForUpdatesAndTheConnection()
        TestEnvironment.Prepare()
        Dim l_Extension As New UAOExtension()
        l_Extension.Startup(New MxApplication())
        Using l_Dialogs As New Dialogs()
            CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        Assert.Equal(esriExtensionState.esriESEnabled, UAOExtension.ExtensionState())
    End Sub

End Class
