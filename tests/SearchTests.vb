Imports System.IO
Imports System.Windows.Forms
Imports ArcMapPlugin
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

''' <summary>
''' The search jobs of the Search dialog and of Go, against the catalogue stand-in. Scene ids are
''' those of stubs/CatalogServer/catalogue.csv (id n is the one whose number ends in n).
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' The five ids differ in mission, station and band, and id 9 has a much shorter form. Search
    ''' by ids is expected to find ids of both lengths.
    ''' </summary>
    Private Const k_Id1 As String = "DS_SPOT6_000000000000001_TLS_TLS_PAN_PAN_E001N43_00001"
    Private Const k_Id2 As String = "DS_SPOT6_000000000000002_KIR_KIR_MSX_MSX_E001N43_00002"
    Private Const k_Id3 As String = "DS_SPOT7_000000000000003_MAS_MAS_PAN_PAN_E001N43_00003"
    Private Const k_Id5 As String = "DS_PHR1A_000000000000005_KIR_PAN_E001N43_001_00005"
    Private Const k_Id9 As String = "SPOT7_PAN_TLS_0000009"

    ''' <summary>The host: the application with the extension started and enabled, in a second with no search yet.</summary>
    Private Shared Function Host() As MxApplication
        TestEnvironment.Prepare()
        TestEnvironment.NewSecond()
        Dim l_App As New MxApplication()
        Dim l_Extension As New UAOExtension()
        ' The extension is started on the application before initialisation is raised. Enabling
        ' happens inside a Dialogs scope, so any form it opens is handled there and not left open.
        l_Extension.Startup(l_App)
        l_App.RaiseInitialized()
        Using New Dialogs()
            CType(l_Extension, IExtensionConfig).State = esriExtensionState.esriESEnabled
        End Using
        Return l_App
    End Function

    Private Shared Function Search(ByVal p_App As MxApplication) As UAOCmdSearch
        Dim l_Command As New UAOCmdSearch()
        ' OnCreate only binds the command to the host. Callers queue their answers before calling
        ' OnClick.
        l_Command.OnCreate(p_App)
        Return l_Command
    End Function

    ''' <summary>The active AOI around Toulouse (or at sea), stored as the AOI tools store it.</summary>
    Private Shared Sub SetAoi(Optional ByVal p_Lon As Double = 1, Optional ByVal p_Lat As Double = 43)
        Dim l_Polygon As New ArcMapPlugin.Polygon()
        ' Corners are (lon, lat) offsets, and the first corner is repeated to close the ring. The
        ' defaults give a 1-degree square from lon 1 to 2 and lat 43 to 44, with five points.
        For Each l_Corner In {({0, 0}), ({1, 0}), ({1, 1}), ({0, 1}), ({0, 0})}
            ' LatLng takes latitude first, so index 1 is added to p_Lat and index 0 to p_Lon.
            l_Polygon.Add(New LatLng(p_Lat + l_Corner(1), p_Lon + l_Corner(0)))
        Next
        ' The AOI geodatabase is created under TEMP before the geometry is set on it.
        BActiveAOIManager.GetInstance().Create(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "AOI.gdb"))
        BActiveAOIManager.GetInstance().SetGeometry(l_Polygon)
    End Sub

    ''' <summary>Fills the Search form's criteria, selects tab p_Tab, runs p_Fill and presses the tab's button.</summary>
    Private Shared Function Fill(ByVal p_Tab As Integer, Optional ByVal p_Fill As Action(Of Form) = Nothing, Optional ByVal p_Color As String = "",
                                 Optional ByVal p_Cloud As Double = 0.3, Optional ByVal p_From As Integer = -30, Optional ByVal p_To As Integer = 0,
                                 Optional ByVal p_Station As String = "", Optional ByVal p_Dir As String = Nothing) As Action(Of Form)
        ' The lambda runs later, when Dialogs meets the Search form, so every argument is captured
        ' now and applied to that form then.
        Return Sub(f)
                   ' Tabs used here: 0 is the criteria search, 1 search by ids, 2 country coverage
                   ' and 3 the CCO request.
                   Dialogs.Find(Of TabControl)(f, "SearchTabControl").SelectedIndex = p_Tab
                   With Dialogs.Find(Of SensorUC)(f, "SensorUC1")
                       .Color = p_Color
                       ' A resolution range of 0.5 to 20 keeps resolution from filtering scenes
                       ' unless a test narrows it.
                       .ResolutionMin = 0.5
                       .ResolutionMax = 20
                   End With
                   Dialogs.Find(Of MaximumCloudCoverageUC)(f, "MaximumCloudCoverageUC1").CloudCoverageValue = p_Cloud
                   ' With the defaults the period runs from 30 days before today to today.
                   Dialogs.Find(Of AcquisitionDateUC)(f, "AcquisitionDateUC1").EndDate = Today.AddDays(p_To)
                   Dialogs.Find(Of AcquisitionDateUC)(f, "AcquisitionDateUC1").StartDate = Today.AddDays(p_From)
                   Dialogs.Find(Of TextBox)(f, "m_StationCode").Text = p_Station
                   ' The storage directory is used only when p_Dir is Nothing, so an explicit path
                   ' is kept even if it does not exist.
                   Dialogs.Find(Of TextBox)(f, "OutputDirTextBox").Text = If(p_Dir, TestEnvironment.StorageDirectory)
                   If p_Fill IsNot Nothing Then p_Fill(f)
                   Dim l_Button As Button = Dialogs.Find(Of Button)(f, If(p_Tab = 0, "OK_Button", "SearchByIdBtn"))
                   ' When the input leaves the button disabled, the form is closed, so the command
                   ' returns and does not wait on a form nobody answers.
                   If l_Button.Enabled Then l_Button.PerformClick() Else f.Close()
               End Sub
    End Function

    Private Shared Function Ids(ByVal ParamArray p_Ids As String()) As Action(Of Form)
        ' One id per line, joined by CRLF, typed after the common criteria have been set.
        Return Fill(1, Sub(f) Dialogs.Find(Of TextBox)(f, "SearchByIdListOfProductsIdsTextArea").Text = String.Join(vbCrLf, p_Ids))
    End Function

    ''' <summary>Keeps the texts of a result or error form, then closes it.</summary>
    Private Shared Function Read(ByVal p_Texts As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   ' Joins the text of all text boxes with spaces.
                   ' CcoRequestShowsTheDeliveryTicket compares this string with the saved
                   ' response.txt.
                   p_Texts.Add(String.Join(" ", Dialogs.Controls(f).OfType(Of TextBox).Select(Function(t) t.Text)))
                   f.Close()
               End Sub
    End Function

    ''' <summary>The top group layer (the newest search) and its layers by name.</summary>
    Private Shared Function NewestGroup(ByVal p_App As MxApplication) As Dictionary(Of String, IFeatureLayer)
        ' The test fails at once if the top layer is not a results group. ToDictionary also throws
        ' if two layers share a name.
        Dim l_Group = CType(CType(p_App.Document, IMxDocument).FocusMap.Layer(0), ICompositeLayer)
        Assert.StartsWith("Results ", CType(l_Group, ILayer).Name)
        Return Enumerable.Range(0, l_Group.Count).Select(Function(i) CType(l_Group.Layer(i), IFeatureLayer)).ToDictionary(Function(l) l.Name)
    End Function

    ''' <summary>The values of one field of every row of the class, read back.</summary>
    Private Shared Function Column(ByVal p_Class As IFeatureClass, ByVal p_Field As String) As List(Of Object)
        Dim l_Values As New List(Of Object)
        ' With recycling off, each NextFeature gives its own feature, and the loop ends when it
        ' returns Nothing.
        Dim l_Cursor = p_Class.Search(New QueryFilter, False)
        Dim l_Feature = l_Cursor.NextFeature()
        While l_Feature IsNot Nothing
            l_Values.Add(l_Feature.Value(l_Feature.Fields.FindField(p_Field)))
            l_Feature = l_Cursor.NextFeature()
        End While
        Return l_Values
    End Function

    Private Shared Function Sorted(ByVal ParamArray p_Values As Object()) As List(Of String)
        ' Comparing sorted strings makes the checks independent of row order and of whether the
        ' field holds numbers or text.
        Return p_Values.Select(Function(v) CStr(v)).OrderBy(Function(v) v).ToList()
    End Function

    <Fact>
    Public Sub CriteriaAreStoredAndSaved()
        Dim l_Command = Search(Host())
        ' Archive station use is switched on so that the station code is taken into the criteria.
        ' Finally switches it off, clears the code and saves, so later tests start without it.
        BSettings.GetInstance().UseArchiveStation = True
        Try
            Using l_Dialogs As New Dialogs(Fill(0, Sub(f)
                                                       ' Trackbar positions 1 and 3 are expected to become
                                                       ' resolutions 1.5 and 5 in the stored criteria.
                                                       Dialogs.Find(Of DoubleTrackBar)(f, "ResolutionDblTrackBar").ValueLeft = 1
                                                       Dialogs.Find(Of DoubleTrackBar)(f, "ResolutionDblTrackBar").ValueRight = 3
                                                   End Sub, "PANCHROMATIC", 0.1, -10, -2, "TLS"))
                l_Command.OnClick()
                ' Unexpected lists forms that opened with no answer left in the queue. Empty means
                ' none did.
                Assert.Empty(l_Dialogs.Unexpected)
            End Using
            With BSearchManager.GetInstance().Criterias
                Assert.Equal({"PANCHROMATIC", "1.5", "5", "0.1", "TLS", "True"}, {.SensorFamily, CStr(.MinResolution), CStr(.MaxResolution), CStr(.MaxCloudCoverage), .ArchiveStationCode, CStr(.UseArchiveStation)})
                ' An end of today minus 2 days is stored as the last second of the day before. For
                ' example, today − 1 day − 1 s. The start stays at midnight, 10 days back.
                Assert.Equal({Today.AddDays(-10), Today.AddDays(-1).AddSeconds(-1)}, {.StartDate, .EndDate})
            End With
            ' The code is cleared in memory before Load, so the TLS that comes back can only have
            ' come from the saved file. The same holds for the output directory.
            BSettings.GetInstance().ArchiveStationCode = ""
            BSettings.GetInstance().Load()
            Assert.Equal("TLS", BSettings.GetInstance().ArchiveStationCode)
            Assert.Equal(TestEnvironment.StorageDirectory, BSettings.GetInstance().StorageDirectory)
        Finally
            BSettings.GetInstance().UseArchiveStation = False
            BSettings.GetInstance().ArchiveStationCode = ""
            BSettings.GetInstance().Save()
        End Try
    End Sub

    <Fact>
    Public Sub InvalidInputGivesItsMessageAndTheDialogAgain()
        Dim l_Command = Search(Host())
        BSettings.GetInstance().UseArchiveStation = True
        Try
            ' Each invalid fill is followed by OK on its message, after which the Search form
            ' opens again for the next answer. A start of 0 and an end of −5 put the start after
            ' the end. A start of +3 lies in the future. "TL" has two characters. The directory
            ' does not exist. "ABC" is not an id. Cancel finally closes the form.
            Using l_Dialogs As New Dialogs(Fill(0, p_From:=0, p_To:=-5), Dialogs.Press("OK"), Fill(0, p_From:=3, p_To:=5), Dialogs.Press("OK"),
                                           Fill(0, p_Station:="TL"), Dialogs.Press("OK"), Fill(0, p_Dir:=Path.Combine(TestEnvironment.Home, "none")), Dialogs.Press("OK"),
                                           Ids(k_Id1, "ABC"), Dialogs.Press("OK"), Dialogs.Press("Cancel"))
                l_Command.OnClick()
                Assert.Empty(l_Dialogs.Unexpected)
                Assert.Equal({"The start date must be before the end date.", "The start date must not be in the future.", "The archive station code must have 3 characters.",
                              "The output directory does not exist: " & Path.Combine(TestEnvironment.Home, "none"), "These product IDs are not valid: ABC"}, l_Dialogs.Messages)
            End Using
        Finally
            BSettings.GetInstance().UseArchiveStation = False
        End Try
    End Sub

    <Fact>
    Public Sub SearchByIdsAddsTheScenesFound()
        Dim l_App = Host()
        ' The fourth id is well formed but matches no scene, so only three rows are expected.
        Dialogs.Answer(AddressOf Search(l_App).OnClick, Ids(k_Id1, k_Id5, k_Id9, "DS_SPOT6_999999999999999_TLS_TLS_PAN_PAN_E001N43_00001"))
        ' Single fails if the search added more than one layer to the group.
        Dim l_Layer = NewestGroup(l_App).Values.Single()
        Assert.StartsWith("DALI ", l_Layer.Name)
        Assert.Equal(Sorted(k_Id1, k_Id5, k_Id9), Sorted(Column(l_Layer.FeatureClass, "Id").ToArray()))
        Assert.Equal(Sorted("0", "35", "45"), Sorted(Column(l_Layer.FeatureClass, "CloudCoverPercentage").ToArray()))
    End Sub

    <Fact>
    Public Sub CountryCoverageAddsALayerPerCountryAndListsTheFailedOnes()
        Dim l_App = Host()
        Dim l_File As String = Path.Combine(TestEnvironment.Home, "countries.txt")
        ' One tab-separated line per country, with the same fields for FR, ES and DE.
        File.WriteAllLines(l_File, {"FR", "ES", "DE"}.Select(Function(c) c & vbTab & "1" & vbTab & "2000-01-01,2099-12-31" & vbTab & "10" & vbTab & "20"))
        ' The button that browses for the file lies whole on its tab, at the form's own size.
        Using l_Form As New Search()
            Dim l_Browse As Button = Dialogs.Find(Of Button)(l_Form, "CountryCoverageButton")
            Assert.True(l_Browse.Width > 0 AndAlso l_Browse.Parent.ClientRectangle.Contains(l_Browse.Bounds))
        End Using
        ' The queued answers are, in order: fill the country tab and start, answer No to the
        ' question that follows, then OK on the failure message.
        Using l_Dialogs As New Dialogs(Fill(2, Sub(f) Dialogs.Find(Of TextBox)(f, "CountryCoverageTextBox").Text = l_File), Dialogs.Press("No"), Dialogs.Press("OK"))
            Search(l_App).OnClick()
            Assert.Empty(l_Dialogs.Unexpected)
            Assert.StartsWith("Some countries could not be searched: ", l_Dialogs.Messages.Last())
            ' DE fails on its first page, so it is named in the message and gets no layer. FR and
            ' ES each get a layer named by their code.
            Assert.Contains("DE Page#1", l_Dialogs.Messages.Last())
        End Using
        Dim l_Layers = NewestGroup(l_App)
        Assert.Equal({"ES", "FR"}, l_Layers.Keys.OrderBy(Function(k) k))
        ' Right(…, 2) keeps the last two characters, so ids ending in "01" and "14" compare as 1
        ' and 14. The expected sets come from the catalogue these tests run against.
        Assert.Equal({1, 2, 6, 8, 10, 14, 16}, Column(l_Layers("FR").FeatureClass, "remoteSensing_id").Select(Function(v) CInt(Right(CStr(v), 2))).OrderBy(Function(i) i))
        Assert.Equal({22, 26, 27}, Column(l_Layers("ES").FeatureClass, "remoteSensing_id").Select(Function(v) CInt(Right(CStr(v), 2))).OrderBy(Function(i) i))
        ' The country search leaves the process's certificate check on: a certificate with an
        ' untrusted root is refused, one without problem accepted.
        Assert.False(System.Net.ServicePointManager.CertificatePolicy.CheckValidationResult(Nothing, Nothing, Nothing, &H800B0109))
        Assert.True(System.Net.ServicePointManager.CertificatePolicy.CheckValidationResult(Nothing, Nothing, Nothing, 0))
    End Sub

    <Fact>
    Public Sub CcoRequestShowsTheDeliveryTicket()
        Dim l_App = Host()
        SetAoi()
        Dim l_Texts As New List(Of String)
        ' Stays Nothing until the answer runs. The answer then stores the margin text before and
        ' after typing.
        Dim l_Margin As String() = Nothing
        ' A number too long for an integer, typed in a margin, leaves the margin as it was.
        Dialogs.Answer(AddressOf Search(l_App).OnClick, Fill(3, Sub(f)
                                                                   Dim l_Box As TextBox = Dialogs.Find(Of TextBox)(f, "MarginWidthIntTextBox")
                                                                   Dim l_Before As String = l_Box.Text
                                                                   ' Eleven digits exceed Int32's maximum of
                                                                   ' 2,147,483,647.
                                                                   l_Box.Text = "12345678901"
                                                                   l_Margin = {l_Before, l_Box.Text}
                                                               End Sub, p_From:=-150), Read(l_Texts))
        Assert.Equal(l_Margin(0), l_Margin(1))
        ' Ticket, status and forecast lines are separated by CRLF. \S+ accepts any ticket id and
        ' any forecast value.
        Assert.Matches("DeliveryTicket : CCO-\S+\r\nProcessingStatus : IN_PROGRESS \(1 datastrips\)\r\nAvailabilityForecast : \S+", l_Texts.Single())
        ' Max takes the lexically greatest folder among those that hold a response.txt.
        Dim l_Folder = Directory.GetFiles(TestEnvironment.StorageDirectory, "response.txt", SearchOption.AllDirectories).Select(Function(p) Path.GetDirectoryName(p)).Max()
        Assert.Contains("<cat:MissionSatellite>PHR</cat:MissionSatellite>", File.ReadAllText(Path.Combine(l_Folder, "request.xml")))
        Assert.Contains("cat:DeliveryTicket", File.ReadAllText(Path.Combine(l_Folder, "response.xml")))
        ' The text Read joined from the result form must equal the saved response.txt.
        Assert.Equal(l_Texts.Single(), File.ReadAllText(Path.Combine(l_Folder, "response.txt")))
    End Sub

    ''' <summary>The unsigned integer box, which no form of these jobs holds yet, goes back to its last number as the margin boxes do.</summary>
    <Fact>
    Public Sub AnUnsignedIntegerBoxRefusesANumberTooLongForAnInteger()
        Using l_Box As New UIntTextBox()
            l_Box.Text = "12"
            l_Box.Text = "12345678901"
            Assert.Equal("12", l_Box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GoSearchesOverTheAoiWithTheStoredCriteria()
        Dim l_App = Host()
        SetAoi()
        Dim l_Go As New UAOCmdGo()
        l_Go.OnCreate(l_App)
        ' Go is enabled once an AOI exists, before any search has been run.
        Assert.True(l_Go.Enabled)
        Using l_Dialogs As New Dialogs(Fill(0, p_Color:="PANCHROMATIC"))
            Search(l_App).OnClick()
            ' The first OnClick only stores the criteria. A new second separates Go's run from it
            ' before Go searches.
            TestEnvironment.NewSecond()
            l_Go.OnClick()
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        Dim l_Layers = NewestGroup(l_App)
        ' Layer names are "AOI " or "DALI " followed by a shared suffix. Substring(4) drops either
        ' four-character prefix, so "DALI x" gives "x". The suffix also names the results folder
        ' and its geodatabase.
        Dim l_Suffix As String = l_Layers.Keys.First().Substring(4)
        Assert.Equal({"AOI " & l_Suffix, "DALI " & l_Suffix}, l_Layers.Keys.OrderBy(Function(k) k))
        Dim l_Folder As String = Path.Combine(TestEnvironment.StorageDirectory, l_Suffix)
        ' Scene 2 meets the dates, cloud cover and resolution but is multispectral.
        Dim l_Results As List(Of IBDaliResult) = New BDaliResultManager().GetResults(Path.Combine(l_Folder, l_Suffix & ".gdb"), "DALI", New List(Of Integer)).OrderBy(Function(r) r.Id).ToList()
        Assert.Equal(Sorted(k_Id1, k_Id3), l_Results.Select(Function(r) r.Id).ToList())
        ' Sorted by id, id 1 is archived at TLS and id 3 at MAS.
        Assert.Equal({"TLS", "MAS"}, l_Results.Select(Function(r) r.ArchivingStation))
        ' Five points: the square's four corners plus the closing corner added by SetAoi.
        Assert.Equal(5, CType(BActiveAOIManager.GetInstance().GetPreviousAOIGeometry(Path.Combine(l_Folder, "AOI.gdb")), ArcMapPlugin.Polygon).Points.Count)
        ' After Go, the status bar keeps its last message but is no longer animating.
        Assert.Equal("Executing requets", CType(l_App.StatusBar, ESRI.ArcGIS.esriSystem.StatusBar).Message)
        Assert.False(CType(l_App.StatusBar, ESRI.ArcGIS.esriSystem.StatusBar).Animating)
    End Sub

    <Fact>
    Public Sub NoResultIsToldAndAddsNothing()
        Dim l_App = Host()
        SetAoi()
        Dim l_Animating As New List(Of Boolean)
        Dim l_Go As New UAOCmdGo()
        l_Go.OnCreate(l_App)
        ' Three commands, three answers: OK on the unknown id's message, the criteria form (which
        ' shows no message of its own), then Go's message. The status bar's animation flag is
        ' recorded while that last box is open.
        Using l_Dialogs As New Dialogs(Ids("DS_SPOT6_999999999999999_TLS_TLS_PAN_PAN_E001N43_00001"), Dialogs.Press("OK"),
                                       Fill(0, p_Color:="MULTISPECTRAL", p_Cloud:=0),
                                       Sub(f)
                                           l_Animating.Add(CType(l_App.StatusBar, ESRI.ArcGIS.esriSystem.StatusBar).Animating)
                                           Dialogs.Press("OK")(f)
                                       End Sub)
            Search(l_App).OnClick()
            Search(l_App).OnClick()
            l_Go.OnClick()
            Assert.Empty(l_Dialogs.Unexpected)
            Assert.Equal({"No scene matches the search.", "No scene matches the search."}, l_Dialogs.Messages)
        End Using
        ' A single entry, because only Go's message box records the flag, and the bar was still
        ' animating while that box was open.
        Assert.Equal({True}, l_Animating)
        ' Neither search added a layer to the map.
        Assert.Equal(0, CType(l_App.Document, IMxDocument).FocusMap.LayerCount)
    End Sub

    <Fact>
    Public Sub ErrorAnswersAreShown()
        Dim l_App = Host()
        ' A square at lon −20, lat 30. The CCO request over it is expected to report no datastrip.
        SetAoi(-20, 30)
        Dim l_Texts As New List(Of String)
        Dim l_File As String = Path.Combine(TestEnvironment.Home, "short.txt")
        ' A line with only three fields, unlike the five-field lines of the country test. The
        ' plugin reports a file error on it.
        File.WriteAllLines(l_File, {"FR" & vbTab & "1" & vbTab & "2000-01-01,2001-01-01"})
        Dim l_Key As String = BSettings.GetInstance().SLAKey
        ' The key is cleared for this test, then restored and saved in Finally so later tests keep
        ' it.
        BSettings.GetInstance().SLAKey = ""
        Try
            ' Answers in order: read the by-ids result, read the CCO result, fill the country tab,
            ' then OK on the file error and OK on the no-scene message.
            Using l_Dialogs As New Dialogs(Ids(k_Id1), Read(l_Texts), Fill(3), Read(l_Texts), Fill(2, Sub(f) Dialogs.Find(Of TextBox)(f, "CountryCoverageTextBox").Text = l_File), Dialogs.Press("OK"), Dialogs.Press("OK"))
                Search(l_App).OnClick()
                Search(l_App).OnClick()
                Search(l_App).OnClick()
                Assert.Empty(l_Dialogs.Unexpected)
                ' Messages hold only the two country-search boxes. The result forms' texts went to
                ' l_Texts.
                Assert.StartsWith("erreur de fichier ligne 0", l_Dialogs.Messages(0))
                Assert.Equal("No scene matches the search.", l_Dialogs.Messages(1))
            End Using
        Finally
            BSettings.GetInstance().SLAKey = l_Key
            BSettings.GetInstance().Save()
        End Try
        ' l_Texts(0) is the by-ids result and l_Texts(1) the CCO result.
        Assert.StartsWith("The request to the DALI catalogue failed.", l_Texts(0))
        Assert.Equal("No datastrip matches the region of interest and the filters of the request.", l_Texts(1))
    End Sub

End Class
