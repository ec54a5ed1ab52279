Imports System.IO
Imports System.Windows.Forms
Imports ArcMapPlugin
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.SystemUI

''' <summary>The start as ArcMap does it: the toolbar and menus by name, the extension, the document's close and the exit.</summary>
Public Class ExtensionTests

    ''' <summary>
    ''' Walks the toolbar and each bar nested in it breadth-first through the queue, creating each
    ''' item by its ID as ArcMap does.
    ''' </summary>
    <Fact>
    Public Sub EveryItemOfTheToolbarAndMenusIsCreatedByNameWithItsTexts()
        TestEnvironment.Prepare()
        Dim l_Plugin = GetType(UAOExtension).Assembly
        Dim l_Bars As New Queue(Of BaseCommandBar)({CType(l_Plugin.CreateInstance("ArcMapPlugin.UAOToolBar"), BaseCommandBar)})
        Dim l_Names As New List(Of String)
        Do While l_Bars.Count > 0
            Dim l_Bar As BaseCommandBar = l_Bars.Dequeue()
            ' For a bar named ArcMapPlugin.UAOToolBar, cutting the first 13 characters gives
            ' UAOToolBar.Caption, the untranslated key that the caption must not be.
            Assert.NotEqual(l_Bar.Name.Substring(13) & ".Caption", l_Bar.Caption)
            For Each l_Item In l_Bar.Items
                l_Names.Add(l_Item.ID)
                Dim l_Object As Object = l_Plugin.CreateInstance(l_Item.ID)
                ' A nested bar is queued to be walked, not created as a command.
                If TypeOf l_Object Is BaseCommandBar Then
                    l_Bars.Enqueue(l_Object)
                    Continue For
                End If
                Dim l_Command As ICommand = l_Object
                ' Each command is created on a fresh application.
                l_Command.OnCreate(New MxApplication())
                ' A text still ending in .Caption or .Tooltip counts as an untranslated key. The
                ' item's ID is the assertion's message.
                Assert.False(l_Command.Caption.EndsWith(".Caption") OrElse l_Command.Tooltip.EndsWith(".Tooltip"), l_Item.ID)
            Next
        Loop
        ' Counts the IDs of every item, nested bars included.
        Assert.Equal(21, l_Names.Count)
        Assert.Contains("ArcMapPlugin.UAOCmdAbout", l_Names)
    End Sub

    ''' <summary>The sample command is on no bar: ArcMap lists it in its category, and clicking it shows its message.</summary>
    <Fact>
    Public Sub TheSampleCommandOfTheCategoryShowsItsMessage()
        TestEnvironment.Prepare()
        Dim l_Command As ICommand = GetType(UAOExtension).Assembly.CreateInstance("ArcMapPlugin.UAOCmdSample")
        l_Command.OnCreate(New MxApplication())
        ' The category is what ArcMap lists the command under.
        Assert.Equal("ArcMapPlugin", l_Command.Category)
        ' Single fails unless exactly one message box opened.
        Assert.Equal("Action", Dialogs.Answer(AddressOf l_Command.OnClick, Dialogs.Press("OK")).Messages.Single())
    End Sub

    <Fact>
    Public Sub StartingAppliesTheSavedLanguage()
        TestEnvironment.Prepare()
        ' Only the Language element is replaced with FR, and the rest of the settings file is kept
        ' as it stands.
        File.WriteAllText(TestEnvironment.SettingsFile, Text.RegularExpressions.Regex.Replace(File.ReadAllText(TestEnvironment.SettingsFile), "<Language>\w*</Language>", "<Language>FR</Language>"))
        Try
            Call New UAOExtension().Startup(New MxApplication())
            ' A toolbar created after startup already shows the French caption.
            Assert.Equal("Recherche d'images", CType(GetType(UAOExtension).Assembly.CreateInstance("ArcMapPlugin.UAOToolBar"), BaseCommandBar).Caption)
            ' A language manager made once the settings are loaded serves their language and leaves it saved.
            Dim l_Manager As IBLanguageManager = Activator.CreateInstance(GetType(BLanguageManager), True)
            Assert.Equal("Recherche d'images", l_Manager.GetValue("UAOToolBar.Caption"))
            Assert.Contains("<Language>FR</Language>", File.ReadAllText(TestEnvironment.SettingsFile))
        Finally
            ' The language manager is shared, so English is set back for the tests that follow,
            ' even when an assertion fails.
            BLanguageManager.GetInstance().SetLanguage("EN")
        End Try
    End Sub

    <Fact>
    Public Sub EnablingChecksForUpdatesAndTheConnection()
        TestEnvironment.Prepare()
        Dim l_Extension As New UAOExtension()
        l_Extension.Startup(New MxApplication())
        ' Dialogs is given no answers here, so any form that enabling opens is closed and listed
        ' in Unexpected.
        Using l_Dialogs As New Dialogs()
            CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        ' The state is read through the shared ExtensionState, not through the instance.
        Assert.Equal(esriExtensionState.esriESEnabled, UAOExtension.ExtensionState())
    End Sub

    ''' <summary>A newer optional version is offered (No keeps the extension); a newer mandatory one refused makes it Unavailable.</summary>
    <Theory>
    <InlineData("O", esriExtensionState.esriESEnabled)>
    <InlineData("M", esriExtensionState.esriESUnavailable)>
    Public Sub EnablingWithANewerVersionOnTheServerAsks(ByVal p_Level As String, ByVal p_State As esriExtensionState)
        TestEnvironment.Prepare()
        Dim l_Port As Integer = TestEnvironment.FreePort()
        TestEnvironment.StartServer(l_Port, "9.1.0.0", p_Level)
        Dim l_Url As String = BSettings.GetInstance().AppInfoUrl
        Dim l_Extension As New UAOExtension()
        l_Extension.Startup(New MxApplication())
        ' The first dialog gets No, and any second one is closed. An answer left unused is not an
        ' error.
        Using l_Dialogs As New Dialogs(Dialogs.Press("No"), Sub(f) f.Close())
            Try
                ' The URL is changed only after startup and before enabling, which is when the
                ' version is checked.
                BSettings.GetInstance().AppInfoUrl = "http://127.0.0.1:" & l_Port & "/appinfos.xml"
                CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
                Assert.Equal(p_State, UAOExtension.ExtensionState())
                Assert.Contains("9.1.0.0", l_Dialogs.Messages.First())
                Assert.Empty(l_Dialogs.Unexpected)
            Finally
                BSettings.GetInstance().AppInfoUrl = l_Url
                ' The URL is put back and the extension enabled again, so later tests find the
                ' usual settings.
                CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Closing a document with an AOI layer removes it and asks whether to keep the results: No
    ''' removes the result layers and, at exit, the result folders and images; Yes keeps them, and
    ''' the last answer decides.
    ''' </summary>
    <Theory>
    <InlineData("No")>
    <InlineData("No Yes")>
    Public Sub ClosingTheDocumentAsksToKeepTheResultsAndExitCleansThem(ByVal p_Answers As String)
        TestEnvironment.Prepare()
        Dim l_Application As New MxApplication()
        Dim l_Document As MxDocument = l_Application.Document
        Dim l_Extension As New UAOExtension()
        l_Extension.Startup(l_Application)
        ' The application is marked initialized after the extension's startup.
        l_Application.RaiseInitialized()
        Dim l_Storage As String = BSettings.GetInstance().StorageDirectory
        ' Each answer list gets its own storage folder, for example "close No Yes".
        BSettings.GetInstance().StorageDirectory = Path.Combine(TestEnvironment.StorageDirectory, "close " & p_Answers)
        ' The results folder bears the same time stamp as the search group's name.
        Dim l_Results As String = Path.Combine(BSettings.GetInstance().StorageDirectory, "20240102 030405")
        Directory.CreateDirectory(l_Results)
        Directory.CreateDirectory(Path.Combine(BSettings.GetInstance().StorageDirectory, "images"))
        Try
            CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
            ' Each answer gets a fresh group holding an AOI and its own close. For "No Yes", the
            ' first group is removed and the second kept.
            For Each l_Answer In p_Answers.Split(" "c)
                Using l_Dialogs As New Dialogs(Dialogs.Press(l_Answer))
                    Dim l_Group As New GroupLayer With {.Name = "Search 20240102 030405"}
                    l_Group.Add(New FeatureLayer With {.Name = "AOI"})
                    l_Document.FocusMap.AddLayer(l_Group)
                    l_Document.RaiseBeforeCloseDocument()
                    Assert.Empty(l_Dialogs.Unexpected)
                    Assert.Single(l_Dialogs.Messages)
                End Using
            Next
            Dim l_Kept As Boolean = p_Answers.EndsWith("Yes")
            ' Only the last answer decides: one layer is left after Yes, none after No.
            Assert.Equal(If(l_Kept, 1, 0), l_Document.FocusMap.LayerCount)
            Assert.Null(UAOMapServices.GetLayerRecursive(l_Document, "AOI"))
            ' The result folders and images are removed only at shutdown, so they are checked
            ' after it.
            l_Extension.Shutdown()
            Assert.Equal(l_Kept, Directory.Exists(l_Results))
            Assert.Equal(l_Kept, Directory.Exists(Path.Combine(BSettings.GetInstance().StorageDirectory, "images")))
        Finally
            ' The storage folder is put back even when an assertion fails.
            BSettings.GetInstance().StorageDirectory = l_Storage
        End Try
    End Sub

End Class
