Imports System.IO
Imports System.Windows.Forms
Imports ArcMapPlugin
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.SystemUI

''' <summary>
''' The quicklooks and the exports of a DALI result layer that a search by ids put in the map, with
''' the AOI beside it as Go keeps it. Scene ids are those of stubs/CatalogServer/catalogue.csv.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' The scene ids that the search by ids asks for. Their order matters: k_Ids(0) is the scene
    ''' whose footprint and quicklook the tests check, and the quicklook files pair the ids with the
    ''' suffixes 1, 2 and 0 in this order.
    ''' </summary>
    Private Shared ReadOnly k_Ids As String() = {"DS_SPOT6_000000000000001_TLS_TLS_PAN_PAN_E001N43_00001", "DS_SPOT6_000000000000002_KIR_KIR_MSX_MSX_E001N43_00002", "DS_PHR1A_000000000000005_KIR_PAN_E001N43_001_00005"}
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own
    ''' application, document and map.
    ''' </summary>
    Private ReadOnly m_Application As New MxApplication()

    ''' <summary>
    ''' Read anew on each use, so it sees the layers that the commands added after the search.
    ''' </summary>
    Private ReadOnly Property Map As IMap
        Get
            Return CType(m_Application.Document, IMxDocument).FocusMap
        End Get
    End Property

    ''' <summary>
    ''' Runs the search by ids into a new result folder, keeps an AOI there (lat 43.3-43.7, lon
    ''' 1.2-1.6) and adds the result layer, in its group or not; returns the layer's name.
    ''' </summary>
    Private Function Search(Optional ByVal p_Grouped As Boolean = True) As String
        TestEnvironment.Prepare()
        Call New UAOExtension().Startup(m_Application)
        ' The suffix names the result folder, its geodatabase, the group and the layer. For
        ' example, a suffix s gives StorageDirectory\s\s.gdb, the group "Results s" and the layer
        ' "DALI s".
        Dim l_Suffix As String = TestEnvironment.NewSecond()
        Dim l_Folder As String = Directory.CreateDirectory(Path.Combine(TestEnvironment.StorageDirectory, l_Suffix)).FullName
        Dim l_Gdb As String = Path.Combine(l_Folder, l_Suffix & ".gdb")
        With BSearchManager.GetInstance().Criterias
            ' The criteria belong to the shared search manager. The ids and the by-ids flag are
            ' set only around executeRequest and then put back, so later searches see the criteria
            ' as they were.
            Dim l_Ids As List(Of String) = .SearchSpo67IDs
            .SearchSpo67IDs = k_Ids.ToList()
            .IsASearchByIds = True
            ' The results are written into l_Gdb, and the layer added at the end reads them from
            ' there.
            BSearchManager.GetInstance().executeRequest(Nothing, l_Gdb)
            .IsASearchByIds = False
            .SearchSpo67IDs = l_Ids
        End With
        Dim l_Aoi As New ArcMapPlugin.Polygon()
        ' The corners are given as lat, lon and go round the square lat 43.3-43.7 by lon 1.2-1.6.
        ' The CSV test expects them in this order, and the KML test expects the same corners as
        ' lon,lat.
        For Each l_Corner In {({43.3, 1.2}), ({43.3, 1.6}), ({43.7, 1.6}), ({43.7, 1.2})}
            l_Aoi.Add(New LatLng(l_Corner(0), l_Corner(1)))
        Next
        Dim l_AoiManager As New DActiveAOIManager()
        ' The AOI gets its own AOI.gdb in the result folder, beside the results' geodatabase.
        l_AoiManager.Create(Path.Combine(l_Folder, "AOI.gdb"))
        l_AoiManager.SetGeometry(l_Aoi)
        ' Ungrouped, the group name is empty and no group layer is added. Grouped, the group must
        ' exist before AddFeatureLayer places the layer in it.
        Dim l_Group As String = If(p_Grouped, "Results " & l_Suffix, "")
        If p_Grouped Then UAOMapServices.AddGroupLayer(m_Application.Document, l_Group)
        UAOMapServices.AddFeatureLayer(m_Application.Document, "DALI " & l_Suffix, New DDaliResultManager().Create(l_Gdb, "DALI"), l_Group, "")
        ' The export tests derive their file names from this name: "DALI s" becomes "ResDALIs".
        Return "DALI " & l_Suffix
    End Function

    ''' <summary>Chooses p_Layer (and the output folder p_Folder) in the command's form and presses OK.</summary>
    Private Shared Function Choose(ByVal p_Layer As String, Optional ByVal p_Folder As String = Nothing) As Action(Of Form)
        ' Runs inside the command's modal form, called from the Dialogs timer.
        Return Sub(f)
                   Dim l_Controls As List(Of Control) = Dialogs.Controls(f).ToList()
                   ' A p_Layer of Nothing leaves the combo box without a choice, which the refusal
                   ' test relies on.
                   l_Controls.OfType(Of ComboBox).First().SelectedItem = p_Layer
                   ' The folder box is reached by name because it is nested inside the form.
                   If p_Folder IsNot Nothing Then Dialogs.Find(Of TextBox)(f, "OutputDirTextBox").Text = p_Folder
                   ' OK is found by its DialogResult rather than its text, so the button's caption
                   ' does not matter.
                   l_Controls.OfType(Of Button).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
               End Sub
    End Function

    ''' <summary>Creates the command, clicks it and answers its dialogs; returns the message boxes' texts.</summary>
    Private Function Run(ByVal p_Command As ICommand, ByVal ParamArray p_Answers As Action(Of Form)()) As List(Of String)
        ' OnCreate comes before OnClick, as ArcMap calls them. Answer fails the test if a form is
        ' left unanswered or an answer throws.
        p_Command.OnCreate(m_Application)
        Return Dialogs.Answer(AddressOf p_Command.OnClick, p_Answers).Messages
    End Function

    Private Shared Function NewFolder() As String
        ' A random folder name gives each export an empty folder of its own.
        Return Directory.CreateDirectory(Path.Combine(TestEnvironment.Home, "export", Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>The result layer in its group, or at the top of the map (the map then holds the quicklooks).</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub QuicklooksAreGeoreferencedBesideTheResult(ByVal p_Grouped As Boolean)
        Dim l_Layer As String = Search(p_Grouped)
        Run(New UAOCmdQuickLook(), Choose(l_Layer))
        ' Grouped, the map's first layer is the result group and the rasters are looked for among
        ' its children. Ungrouped, the new GroupLayer is never read, and the map's top-level
        ' layers are searched instead.
        Dim l_Parent As ICompositeLayer = If(p_Grouped, Map.Layer(0), New GroupLayer())
        Dim l_Layers As IEnumerable(Of ILayer) = If(p_Grouped, Enumerable.Range(0, l_Parent.Count).Select(Function(i) l_Parent.Layer(i)), Enumerable.Range(0, Map.LayerCount).Select(Function(i) Map.Layer(i)))
        ' ToDictionary throws on two rasters with the same name, so a duplicate quicklook fails
        ' the test here.
        Dim l_Rasters As Dictionary(Of String, RasterLayer) = l_Layers.OfType(Of RasterLayer).ToDictionary(Function(l) l.Name)
        ' Both sides are sorted, so only the set of names is compared, not their order in the map.
        Assert.Equal(k_Ids.OrderBy(Function(i) i), l_Rasters.Keys.OrderBy(Function(i) i))
        ' The pairs are k_Ids(0)&"1", k_Ids(1)&"2" and k_Ids(2)&"0". Each quicklook must exist
        ' both as that name .jpg and as that name _4326.jpg.
        For Each l_Shift In {"1", "2", "0"}.Zip(k_Ids, Function(s, i) i & s)
            Assert.True(File.Exists(Path.Combine(TestEnvironment.StorageDirectory, "images", l_Shift & ".jpg")))
            Assert.True(File.Exists(Path.Combine(TestEnvironment.StorageDirectory, "images", l_Shift & "_4326.jpg")))
        Next
        ' Scene 1's footprint: lon 1.04-1.84, lat 43.325-43.875; the corners of its 4326 image onto it.
        Dim l_Raster As Raster = l_Rasters(k_Ids(0)).Raster
        Dim l_Xform As PolynomialXform = l_Raster.GeodataXform
        ' Pixel corners with y going down as negative numbers: for example, (Width, -Height) is
        ' the lower right corner.
        Assert.Equal({"0 0", l_Raster.Width & " 0", l_Raster.Width & " " & -l_Raster.Height, "0 " & -l_Raster.Height}, Corners(l_Xform.FromPoints))
        ' The same corners in lon lat: (0,0) goes to (1.04, 43.875) and (Width,-Height) goes to
        ' (1.84, 43.325).
        Assert.Equal({"1.04 43.875", "1.84 43.875", "1.84 43.325", "1.04 43.325"}, Corners(l_Xform.ToPoints))
        ' The raster's background is expected on only for the grouped layer.
        Assert.Equal(p_Grouped, CType(l_Rasters(k_Ids(0)).Renderer, IRasterStretch2).Background) ' made transparent in a group only
    End Sub

    Private Shared Function Corners(ByVal p_Points As ESRI.ArcGIS.Geometry.IPointCollection) As String()
        ' The invariant culture keeps a decimal point whatever the machine's culture, giving "1.04
        ' 43.875" rather than "1,04 43,875".
        Return Enumerable.Range(0, p_Points.PointCount).Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1}", p_Points.Point(i).X, p_Points.Point(i).Y)).ToArray()
    End Function

    ''' <summary>The first two scenes' quicklooks are downloaded: the report shows them from its folder, the third the empty image.</summary>
    <Fact>
    Public Sub HtmlReportWithTheMapSnapshotAndTheTemplateImages()
        Dim l_Layer As String = Search()
        Run(New UAOCmdQuickLook(), Choose(l_Layer))
        ' With the third scene's quicklook gone, the report must fall back to ExportEmptyImg.jpg
        ' for it.
        File.Delete(Path.Combine(TestEnvironment.StorageDirectory, "images", k_Ids(2) & "0.jpg"))
        ' The 320 by 240 device frame sets the snapshot size that is checked below.
        CType(Map, IActiveView).ScreenDisplay.DisplayTransformation.DeviceFrame = New ESRI.ArcGIS.esriSystem.tagRECT With {.right = 320, .bottom = 240}
        Dim l_Folder As String = NewFolder()
        Dim l_Name As String = "Res" & l_Layer.Replace(" ", "")
        Run(New UAOCmdHTMLExport(), Choose(l_Layer, l_Folder))
        ' A second export into the same folder is expected to write Res..._1.html beside the first
        ' report rather than overwrite it.
        Run(New UAOCmdHTMLExport(), Choose(l_Layer, l_Folder))
        Dim l_Html As String = File.ReadAllText(Path.Combine(l_Folder, l_Name & ".html"))
        Assert.All(k_Ids, Sub(i) Assert.Contains("<h2>" & i & "</h2>", l_Html))
        ' No text marked with @@ may be left in the report.
        Assert.DoesNotContain("@@", l_Html)
        ' The map snapshot is referenced by a path relative to the report's folder.
        Assert.Contains(l_Name & Path.DirectorySeparatorChar & l_Layer & ".jpg", l_Html)
        Assert.True(File.Exists(Path.Combine(l_Folder, l_Name, "ExportEmptyImg.jpg")))
        ' The two kept quicklooks appear under their suffixed names, and the deleted one as the
        ' empty image.
        Assert.All({k_Ids(0) & "1.jpg", k_Ids(1) & "2.jpg", "ExportEmptyImg.jpg"}, Sub(i) Assert.Contains("src=""" & l_Name & Path.DirectorySeparatorChar & i, l_Html))
        Assert.True(File.Exists(Path.Combine(l_Folder, l_Name, k_Ids(0) & "1.jpg")))
        Using l_Snapshot As Drawing.Image = Drawing.Image.FromFile(Path.Combine(l_Folder, l_Name, l_Layer & ".jpg"))
            Assert.Equal(New Drawing.Size(320, 240), l_Snapshot.Size)
        End Using
        Assert.True(File.Exists(Path.Combine(l_Folder, l_Name & "_1.html")))
    End Sub

    <Fact>
    Public Sub KmzHoldsTheAoiAndOnePlacemarkAndOverlayPerScene()
        Dim l_Layer As String = Search()
        Dim l_Folder As String = NewFolder()
        Dim l_Name As String = "Res" & l_Layer.Replace(" ", "")
        Run(New UAOCmdKMZExport(), Choose(l_Layer, l_Folder))
        Dim l_Kmz As String = Path.Combine(l_Folder, l_Name & ".kmz")
        Dim l_Kml As String
        ' The KML entry inside the archive bears the result's name.
        Using l_Zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(l_Kmz), l_Reader As New StreamReader(l_Zip(l_Name & ".kml").OpenReader())
            ' The archive holds that one entry only.
            Assert.Equal(1, l_Zip.Count)
            l_Kml = l_Reader.ReadToEnd()
        End Using
        Dim l_Document = Xml.Linq.XDocument.Parse(l_Kml)
        Dim l_Ns As Xml.Linq.XNamespace = "http://www.opengis.net/kml/2.2"
        ' Four placemarks: the AOI and one for each of the three scenes.
        Assert.Equal(4, l_Document.Descendants(l_Ns + "Placemark").Count())
        ' One overlay for each scene.
        Assert.Equal(3, l_Document.Descendants(l_Ns + "GroundOverlay").Count())
        ' The AOI's corners are written as lon,lat.
        Assert.Contains("<coordinates>1.2,43.3 1.6,43.3 1.6,43.7 1.2,43.7</coordinates>", l_Kml)
        ' North 43.875 and west 1.04 are the bounds of scene 1's footprint.
        Assert.Contains("<north>43.875</north>", l_Kml)
        Assert.Contains("<west>1.04</west>", l_Kml)
        Assert.DoesNotContain("@@", l_Kml)
        Assert.DoesNotContain("SPOTSatelliteNumber", l_Kml)
        ' After writing, the file is expected to be shown in Explorer with /select, as recorded in
        ' explorer.log.
        Assert.True(TestEnvironment.Logged("explorer.log", "/select, " & l_Kmz))
    End Sub

    <Fact>
    Public Sub CsvListsTheAoiThenOneSceneALine()
        Dim l_Layer As String = Search()
        Dim l_Folder As String = NewFolder()
        Run(New UAOCmdEBusinessExport(), Choose(l_Layer, l_Folder))
        Dim l_Csv As String = Path.Combine(l_Folder, "Res" & l_Layer.Replace(" ", "") & ".csv")
        Dim l_Lines As String() = File.ReadAllLines(l_Csv)
        ' The first line holds the AOI's four corners as "lat lon", separated by tabs.
        Assert.Equal(String.Join(vbTab, {"43.3 1.2", "43.3 1.6", "43.7 1.6", "43.7 1.2"}), l_Lines(0))
        ' The following lines are exactly the three ids, in any order.
        Assert.Equal(k_Ids.OrderBy(Function(i) i), l_Lines.Skip(1).OrderBy(Function(i) i))
        Assert.True(TestEnvironment.Logged("xdg-open.log", "file:///" & l_Csv))
    End Sub

    ''' <summary>A scene acquired at 14:30 exported with the format named in any case.</summary>
    <Theory>
    <InlineData("HTML", ".html")>
    <InlineData("htm", ".html")>
    <InlineData("kml", ".kml")>
    <InlineData("kmz", ".kmz")>
    Public Sub ExportsOfAnyFormatCaseFillTheSceneAndItsAcquisitionTime(ByVal p_Format As String, ByVal p_Extension As String)
        TestEnvironment.Prepare()
        ' The same footprint as scene 1 in the other tests.
        Dim l_Footprint As New Quadrangle With {.UpperLeftPoint = New LatLng(43.875, 1.04), .UpperRightPoint = New LatLng(43.875, 1.84), .LowerRightPoint = New LatLng(43.325, 1.84), .LowerLeftPoint = New LatLng(43.325, 1.04)}
        Dim l_Scene As New BExportSceneCriteria With {.SceneReference = k_Ids(0), .SceneSatelliteName = "SPOT6", .SceneAcquisitionDate = New Date(2024, 5, 1, 14, 30, 0), .SceneCentrePoint = New LatLng(43.6, 1.44), .SceneCoordinates = l_Footprint}
        ' The quicklook is placed on the rectangle that contains the footprint.
        l_Scene.SceneQuicklook.Bounds = l_Footprint.getRectangleContainer()
        Dim l_Scenes As New BExportScenes With {.ResultID = "DALI 20240501 143000", .ResultDate = Date.Now, .SatName = "DALI"}
        l_Scenes.getScenesCriterias().Add(l_Scene)
        ' The format is passed as named in the theory data, so "HTML" and "htm" must both give
        ' .html.
        Dim l_File As String = BExportScenesManager.GetInstance().ExportScenesAs(l_Scenes, p_Format, NewFolder())
        Assert.Equal(p_Extension, Path.GetExtension(l_File))
        Dim l_Text As String
        If p_Extension = ".kmz" Then
            ' The first entry of the KMZ is read, whatever its name.
            Using l_Zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(l_File), l_Reader As New StreamReader(l_Zip(0).OpenReader())
                l_Text = l_Reader.ReadToEnd()
            End Using
        Else
            l_Text = File.ReadAllText(l_File)
        End If
        Assert.Contains(k_Ids(0), l_Text)
        ' The acquisition time must appear as the text of an element.
        Assert.Contains(">14:30:00<", l_Text)
        Assert.DoesNotContain("@@", l_Text)
    End Sub

    ''' <summary>Each export with no result layer to choose, then with a result layer and a missing folder.</summary>
    <Theory>
    <InlineData(GetType(UAOCmdHTMLExport))>
    <InlineData(GetType(UAOCmdKMZExport))>
    <InlineData(GetType(UAOCmdEBusinessExport))>
    Public Sub ExportsRefuseAnEmptyChoiceAndAMissingFolder(ByVal p_Command As Type)
        TestEnvironment.Prepare()
        Dim l_Folder As String = Path.Combine(TestEnvironment.Home, "missing")
        ' The map has no layer yet, so the command is expected to show one message box, answered
        ' with OK.
        Dim l_Messages As List(Of String) = Run(CType(Activator.CreateInstance(p_Command), ICommand), Choose(Nothing, l_Folder), Dialogs.Press("OK"))
        ' A layer named like a result makes a choice possible on the second run.
        Map.AddLayer(New FeatureLayer With {.Name = "DALI 20240101 101010"})
        l_Messages.AddRange(Run(CType(Activator.CreateInstance(p_Command), ICommand), Choose("DALI 20240101 101010", l_Folder), Dialogs.Press("OK")))
        ' Exactly the two messages in order: the empty choice, then the missing folder, whose text
        ' ends with its path.
        Assert.Equal({BLanguageManager.GetInstance().GetValue("ErrMsg.EmptyExportResult"), BLanguageManager.GetInstance().GetValue("ErrMsg.OutputDirDoesNotExist") & l_Folder}, l_Messages)
        ' The refused export must not create the missing folder.
        Assert.False(Directory.Exists(l_Folder))
    End Sub

End Class
