Imports System.IO
Imports System.Windows.Forms
Imports ArcMapPlugin
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' The AOI jobs as the host runs them: the tools track a shape handed to the screen display, the
''' dialogs are filled by the user. Each test starts and ends with no AOI stored.
''' </summary>
Public Class AOITests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own
    ''' application and document.
    ''' </summary>
    Private ReadOnly m_Application As New MxApplication()

    ''' <summary>
    ''' Runs before each test: it prepares the environment, starts the extension with this
    ''' application as its initialization data, and deletes any AOI an earlier test left stored.
    ''' </summary>
    Public Sub New()
        TestEnvironment.Prepare()
        Call New UAOExtension().Startup(m_Application)
        BActiveAOIManager.GetInstance().Delete()
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, passed or failed, so no AOI stays stored for the next
    ''' one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        BActiveAOIManager.GetInstance().Delete()
    End Sub

    Private ReadOnly Property Document As MxDocument
        Get
            Return CType(m_Application.Document, MxDocument)
        End Get
    End Property

    Private ReadOnly Property Map As Map
        Get
            Return CType(Document.FocusMap, Map)
        End Get
    End Property

    ''' <summary>Chooses the tool and presses the mouse on the map; the user gives the points (x, y pairs).</summary>
    Private Sub Draw(ByVal p_Tool As UAOCmdDrawAOI, ByVal ParamArray p_XY As Double())
        ' The tracker ignores its argument and returns one point per x, y pair (integer division
        ' drops an odd last value); for 12, 40, 10, 42 it gives (12, 40) and (10, 42). It must be
        ' set before the mouse press, which is when the tool tracks its shape.
        CType(Map.ScreenDisplay, ScreenDisplay).Tracker = Function(k) Enumerable.Range(0, p_XY.Length \ 2).Select(Function(i) CType(New PointClass With {.X = p_XY(2 * i), .Y = p_XY(2 * i + 1)}, IPoint)).ToList()
        ' OnCreate hands the tool the application before OnClick chooses it, the order the host
        ' uses.
        p_Tool.OnCreate(m_Application)
        p_Tool.OnClick()
        p_Tool.OnMouseDown(1, 0, 100, 100)
    End Sub

    Private Sub Click(ByVal p_Command As ESRI.ArcGIS.SystemUI.ICommand)
        p_Command.OnCreate(m_Application)
        p_Command.OnClick()
    End Sub

    Private Shared Sub Press(ByVal p_Form As Form, ByVal p_Button As String)
        Dialogs.Find(Of Button)(p_Form, p_Button).PerformClick()
    End Sub

    ''' <summary>Edits a cell of the polygon grid as the user does: its editor's fields (decimal degrees, or degrees, minutes, seconds) take the values.</summary>
    Private Shared Sub TypeInCell(ByVal p_Grid As DataGridView, ByVal p_Row As Integer, ByVal p_Column As Integer, ByVal ParamArray p_Values As String())
        ' Making the cell current first lets BeginEdit open its editor; the assertion fails the
        ' test if editing did not start.
        p_Grid.CurrentCell = p_Grid.Rows(p_Row).Cells(p_Column)
        Assert.True(p_Grid.BeginEdit(True))
        ' One value goes to the decimal field, three to degrees, minutes and seconds. With no
        ' values the loop below runs zero times, so the cell is only opened and closed.
        Dim l_Fields = If(p_Values.Length = 1, {"DecimalDeegreeTxtBox"}, {"DeegreeTxtBox", "MinuteTextBox", "SecondTextBox"})
        For i = 0 To p_Values.Length - 1
            ' Only a visible field with that name takes the text, so the field of the grid's
            ' current mode is used.
            Dialogs.Controls(p_Grid.EditingControl).First(Function(c) c.Name = l_Fields(i) AndAlso c.Visible).Text = p_Values(i)
        Next
        ' EndEdit commits the typed value to the cell; a refused value fails the assertion.
        Assert.True(p_Grid.EndEdit())
    End Sub

    ''' <summary>Area in km² of a longitude/latitude box on the authalic sphere.</summary>
    Private Shared Function BoxKm2(ByVal p_West As Double, ByVal p_South As Double, ByVal p_East As Double, ByVal p_North As Double) As Double
        ' R² times the longitude span in radians times the difference of the sines of the
        ' latitudes. For 10..12 by 40..42: 0.034907 rad × (0.669131 − 0.642788) × 40,589,733 ≈
        ' 37,300 km².
        Return 6371.0072 ^ 2 * (p_East - p_West) * Math.PI / 180 * (Math.Sin(p_North * Math.PI / 180) - Math.Sin(p_South * Math.PI / 180))
    End Function

    ''' <summary>One AOI row of the given area, the "AOI" layer on it, the view on its bounds enlarged 1.5 times.</summary>
    Private Sub AssertAOI(ByVal p_West As Double, ByVal p_South As Double, ByVal p_East As Double, ByVal p_North As Double, Optional ByVal p_Km2 As Double = 0)
        Dim l_Class As IFeatureClass = CType(UAOMapServices.GetLayer(Document, "AOI"), IFeatureLayer).FeatureClass
        ' Exactly one row: a new AOI replaces the old one rather than adding to it.
        Assert.Equal(1, CType(l_Class, ITable).RowCount(Nothing))
        Dim l_Feature As IFeature = l_Class.Search(Nothing, False).NextFeature()
        ' Zero means "no area given", and the box's own area is then expected, so a true zero area
        ' cannot be asserted.
        If p_Km2 = 0 Then p_Km2 = BoxKm2(p_West, p_South, p_East, p_North)
        ' The stored area must be within 1% either way of the expected value.
        Assert.InRange(CDbl(l_Feature.Value(l_Feature.Fields.FindField("AOI_SqKm"))), p_Km2 * 0.99, p_Km2 * 1.01)
        ' A quarter of the width and height on each side makes the view 1.5 times the AOI: 10..12
        ' by 40..42 gives 9.5..12.5 by 39.5..42.5.
        Dim l_Width = (p_East - p_West) / 4, l_Height = (p_North - p_South) / 4
        ' Extent edges are compared within 0.000001 degree, not exactly.
        Assert.Equal({p_West - l_Width, p_South - l_Height, p_East + l_Width, p_North + l_Height}, {Map.Extent.XMin, Map.Extent.YMin, Map.Extent.XMax, Map.Extent.YMax}, Function(x, y) Math.Abs(x - y) < 0.000001)
        Assert.True(BActiveAOIManager.GetInstance().AOIisSet)
    End Sub

    <Fact>
    Public Sub DrawingARectangleMakesTheAOI()
        ' The corners run from east to west, yet the AOI is the box 10..12 by 40..42.
        Draw(New UAOCmdDrawRectAOI(), 12, 40, 10, 42)
        AssertAOI(10, 40, 12, 42)
    End Sub

    <Fact>
    Public Sub DrawingAPolygonMakesTheAOI()
        ' An L shape: the strip 0..2 by 0..1 plus the square 0..1 by 1..2. Its bounds are 0..2 by
        ' 0..2, but its area is the sum of the two boxes, not the whole bounding box.
        Draw(New UAOCmdDrawPolyAOI(), 0, 0, 0, 2, 1, 2, 1, 1, 2, 1, 2, 0)
        AssertAOI(0, 0, 2, 2, BoxKm2(0, 0, 2, 1) + BoxKm2(0, 1, 1, 2))
        ' The AOI's outline as drawing points: one per vertex, no more.
        Dim l_Shape As IGeometry = CType(UAOMapServices.GetLayer(Document, "AOI"), IFeatureLayer).FeatureClass.Search(Nothing, False).NextFeature().Shape
        Dim l_Vertices = CType(l_Shape, IPointCollection)
        ' Each vertex is converted to single precision, so GeometryToPoints must give the same
        ' points, in the same order and number, at that precision.
        Assert.Equal(Enumerable.Range(0, l_Vertices.PointCount).Select(Function(i) New System.Drawing.PointF(CSng(l_Vertices.Point(i).X), CSng(l_Vertices.Point(i).Y))), UAOMapServices.GeometryToPoints(l_Shape))
    End Sub

    <Fact>
    Public Sub ClickingAPointWithARadiusMakesTheAOI()
        ' The handler fills the dialog the tool opens: a 10 km radius, then the create button. An
        ' empty Unexpected shows no other dialog came up.
        Using l_Dialogs As New Dialogs(Sub(f)
                                           Dialogs.Find(Of Control)(f, "DblPointRadius").Text = "10"
                                           Press(f, "CreateAOIBtn")
                                       End Sub)
            Draw(New UAOCmdDrawPointAOI(), 5, 45)
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        ' 1° of latitude counts as 111.06 km, so 10 km ≈ 0.09004°; at 45° a longitude degree is
        ' cos 45° as long, giving ≈ 0.12733°. With no area given, AssertAOI expects the area of
        ' this box, so the point's AOI must be the square around it, not a disc.
        Dim l_Lat = 10 / 111.06, l_Lon = l_Lat / Math.Cos(Math.PI / 4)
        AssertAOI(5 - l_Lon, 45 - l_Lat, 5 + l_Lon, 45 + l_Lat)
    End Sub

    ''' <summary>
    ''' Each tab of the coordinates dialog. The polygon's cells are typed in their editors: a point
    ''' in decimal degrees, three in degrees-minutes-seconds (40° 40', -0° 30', two in the grid's
    ''' new rows), a cell opened again, and the grid shown in decimal degrees again. A rectangle
    ''' (top-left and bottom-right latitude and longitude) over the 180th meridian stays the narrow
    ''' box across it; a latitude beyond a pole stops at the pole.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(0, "41 170 40 -170", "170 40 190 41")>
    <InlineData(0, "95 0 89 1", "0 89 1 90")>
    <InlineData(0, "-89 0 -95 1", "0 -90 1 -89")>
    Public Sub TypedCoordinatesMakeTheAOI(ByVal p_Tab As Integer, Optional ByVal p_Rectangle As String = "42 -0.5 40 12", Optional ByVal p_Box As String = "-0.5 40 12 42")
        ' Order: top-left latitude, top-left longitude, bottom-right latitude, bottom-right
        ' longitude. The default 42 -0.5 40 12 gives the box -0.5..12 by 40..42; over the
        ' meridian, 41 170 40 -170 must give 170..190, 20° wide rather than 340°; and 95 or -95
        ' stop at 90 or -90.
        Dim l_Rectangle = p_Rectangle.Split(" "c)
        Using l_Dialogs As New Dialogs(Sub(f)
                                           Dialogs.Find(Of TabControl)(f, "TabControls").SelectedIndex = p_Tab
                                           ' Name, latitude, longitude triples for the rectangle's
                                           ' two corners and the point. All of them are filled
                                           ' whatever tab is chosen, so each case also shows that
                                           ' only the chosen tab's values are used.
                                           Dim l_Values = {"RectTopLeftLatLngGeoCoordinate", l_Rectangle(0), l_Rectangle(1), "RectBottomRightLatLngGeoCoordinate", l_Rectangle(2), l_Rectangle(3), "PointLatLngGeoCoordinate", "45", "5"}
                                           For i = 0 To 6 Step 3
                                               Dialogs.Find(Of Control)(f, l_Values(i), "LatGeoCoordinate", "DecimalDeegreeTxtBox").Text = l_Values(i + 1)
                                               Dialogs.TypeKeys(Dialogs.Find(Of Control)(f, l_Values(i), "LongGeoCoordinate", "DecimalDeegreeTxtBox"), l_Values(i + 2))
                                           Next
                                           Dialogs.Find(Of Control)(f, "DblPointRadius").Text = "10"
                                           If p_Tab = 1 Then
                                               Dim l_Grid = Dialogs.Find(Of DataGridView)(f, "PolygonDataGrid")
                                               ' Row 0 is typed in decimal degrees (40, -0.5); the
                                               ' radio button then switches the grid to degrees,
                                               ' minutes and seconds.
                                               TypeInCell(l_Grid, 0, 0, "40")
                                               TypeInCell(l_Grid, 0, 1, "-0.5")
                                               Dialogs.Find(Of RadioButton)(f, "dmsRadBtn").Checked = True
                                               TypeInCell(l_Grid, 1, 0, "40", "40", "0")
                                               ' -0° 30' must give -0.5: the sign is on a zero
                                               ' degree value, so it has to be read from the text.
                                               TypeInCell(l_Grid, 1, 1, "-0", "30", "0")
                                               TypeInCell(l_Grid, 2, 0, "40", "40", "0")
                                               TypeInCell(l_Grid, 2, 1, "10", "0", "0")
                                               TypeInCell(l_Grid, 3, 0, "40", "0", "0")
                                               TypeInCell(l_Grid, 3, 1, "10", "0", "0")
                                               ' The cell is opened and closed again without
                                               ' typing, and the expected box still starts at -0.5,
                                               ' so this must not change its value.
                                               TypeInCell(l_Grid, 1, 1)
                                               Dialogs.Find(Of RadioButton)(f, "ddRadBtn").Checked = True
                                           End If
                                           Press(f, "CreateAOIBtn")
                                       End Sub)
            Click(New UAOCmdXYAOI())
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        Dim l_Lat = 10 / 111.06, l_Lon = l_Lat / Math.Cos(Math.PI / 4)
        ' Parsed with the invariant culture, so -0.5 reads the same on any machine.
        Dim l_Box = p_Box.Split(" "c).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
        Select Case p_Tab
            Case 0 : AssertAOI(l_Box(0), l_Box(1), l_Box(2), l_Box(3))
            ' Rows give 40, -0.5 / 40.667, -0.5 / 40.667, 10 / 40, 10, so the box is -0.5..10 by
            ' 40..40 + 40/60.
            Case 1 : AssertAOI(-0.5, 40, 10, 40 + 40 / 60)
            Case 2 : AssertAOI(5 - l_Lon, 45 - l_Lat, 5 + l_Lon, 45 + l_Lat)
        End Select
    End Sub

    ''' <summary>
    ''' The centroid of the AOI's own polygon, whichever way its ring runs (longitude, latitude
    ''' pairs; the square of longitudes 2 to 4 and latitudes 4 to 6).
    ''' </summary>
    <Theory>
    <InlineData("2 4 4 4 4 6 2 6")>
    <InlineData("2 4 2 6 4 6 4 4")>
    Public Sub ThePolygonsCentroidIsItsMiddleInEitherDirection(ByVal p_LonLat As String)
        Dim l_Values = p_LonLat.Split(" "c).Select(Function(v) CDbl(v)).ToArray()
        Dim l_Polygon As New ArcMapPlugin.Polygon()
        For i = 0 To l_Values.Length - 1 Step 2
            ' LatLng takes the latitude first, so each longitude, latitude pair is swapped; the
            ' second case runs the same square's ring the other way.
            l_Polygon.Add(New LatLng(l_Values(i + 1), l_Values(i)))
        Next
        Dim l_Centroid = l_Polygon.FindCentroid()
        ' Latitude 5 and longitude 3, the middle of 4..6 and 2..4, within 0.00001.
        Assert.Equal({5.0, 3.0}, {l_Centroid.Latitude, l_Centroid.Longitude}, Function(x, y) Math.Abs(x - y) < 0.00001)
    End Sub

    ''' <summary>
    ''' A polygon read from text: its second values gain 360 where they are negative only when the
    ''' ring crosses the 180th meridian.
    ''' </summary>
    <Theory>
    <InlineData("0,-100,5,10,10,-100", "-100 10 -100")>
    <InlineData("0,170,5,-170,10,170", "170 190 170")>
    Public Sub APolygonFromTextShiftsOnlyOverThe180thMeridian(ByVal p_Text As String, ByVal p_Second As String)
        ' Pairs are latitude, longitude. 0,-100 / 5,10 / 10,-100 stays as it is; 170 / -170 / 170
        ' crosses the meridian, so -170 becomes 190.
        Dim l_Polygon As New ArcMapPlugin.Polygon(p_Text, ",")
        Assert.Equal(p_Second.Split(" "c).Select(Function(v) CDbl(v)), l_Polygon.Points.Select(Function(p) p.Longitude))
    End Sub

    <Fact>
    Public Sub APolygonOfTwoPointsIsRefusedAndTheDialogShownAgain()
        ' Three handlers: the polygon tab is created with the grid left as it starts, the error
        ' message is acknowledged, and the dialog, shown again, is cancelled.
        Using l_Dialogs As New Dialogs(Sub(f)
                                           Dialogs.Find(Of TabControl)(f, "TabControls").SelectedIndex = 1
                                           Press(f, "CreateAOIBtn")
                                       End Sub, Dialogs.Press("OK"), Sub(f) Press(f, "CancelBtn"))
            Click(New UAOCmdXYAOI())
            ' Exactly one message, the localized text for too few polygon points.
            Assert.Equal({BLanguageManager.GetInstance().GetValue("AOIfromXYTabPolygonPointsNumberError")}, l_Dialogs.Messages)
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        Assert.False(BActiveAOIManager.GetInstance().AOIisSet)
    End Sub

    <Fact>
    Public Sub ExactlyOneSelectedPolygonBecomesTheAOI()
        Dim l_Class As IFeatureClass = New DFeatureClassManager().Create(Path.Combine(TestEnvironment.Home, "results.gdb"), "Footprints")
        For Each l_West In {20, 30}
            Dim l_Shape As New PolygonClass()
            For i = 0 To 3
                ' i \ 2 gives 0, 0, 1, 1 and the If gives 0, 1, 1, 0, so each square runs
                ' West..West+1 by 10..11: one at 20, one at 30.
                l_Shape.AddPoint(New PointClass With {.X = l_West + i \ 2, .Y = 10 + If(i = 1 OrElse i = 2, 1, 0)})
            Next
            Dim l_Row = CType(CType(l_Class, ITable).CreateRow(), IFeature)
            l_Row.Shape = l_Shape
            l_Row.Store()
        Next
        Dim l_Layer As New FeatureLayer With {.Name = "Results", .FeatureClass = l_Class}
        Map.AddLayer(l_Layer)
        ' Changing this OID list changes the layer's selection directly.
        Dim l_Selected = CType(l_Layer.SelectionSet, SelectionSet).OIDs
        ' One OK for each of the two refusal messages below.
        Using l_Dialogs As New Dialogs(Dialogs.Press("OK"), Dialogs.Press("OK"))
            Click(New UAOCmdFeatureToAOI())
            l_Selected.AddRange({1, 2})
            Click(New UAOCmdFeatureToAOI())
            Assert.Equal({"noSelectedFeature", "moreThanOneSelectedFeature"}.Select(Function(k) BLanguageManager.GetInstance().GetValue(k)), l_Dialogs.Messages)
            Assert.False(BActiveAOIManager.GetInstance().AOIisSet)
            ' Leaving OID 2 selected, the test expects the square stored second, 30..31 by 10..11,
            ' to become the AOI.
            l_Selected.Remove(1)
            Click(New UAOCmdFeatureToAOI())
            Assert.Empty(l_Dialogs.Unexpected)
        End Using
        AssertAOI(30, 10, 31, 11)
    End Sub

    <Fact>
    Public Sub ZoomingBringsTheViewBackToTheAOI()
        Draw(New UAOCmdDrawRectAOI(), 10, 40, 12, 42)
        ' The view is widened to the whole world, so only the zoom can bring it back to the AOI's
        ' enlarged bounds that AssertAOI checks.
        Map.Extent.PutCoords(-180, -90, 180, 90)
        Click(New UAOCmdZoomToAOI())
        AssertAOI(10, 40, 12, 42)
    End Sub

    <Fact>
    Public Sub DeletingEmptiesTheAOIAndZoomThenDoesNothing()
        Draw(New UAOCmdDrawRectAOI(), 10, 40, 12, 42)
        Dim l_Class As IFeatureClass = CType(UAOMapServices.GetLayer(Document, "AOI"), IFeatureLayer).FeatureClass
        Click(New UAOCmdDeleteAOI())
        Assert.Equal(0, CType(l_Class, ITable).RowCount(Nothing))
        Assert.Null(UAOMapServices.GetLayerRecursive(Document, "AOI"))
        Assert.False(BActiveAOIManager.GetInstance().AOIisSet)
        ' The previous AOI is looked up by the workspace path of the AOI's feature class.
        Assert.Null(BActiveAOIManager.GetInstance().GetPreviousAOIGeometry(CType(l_Class, IDataset).Workspace.PathName))
        Map.Extent.PutCoords(-180, -90, 180, 90)
        Click(New UAOCmdZoomToAOI())
        ' With no AOI, zooming leaves the whole-world extent, 360° wide.
        Assert.Equal(360.0, Map.Extent.Width)
    End Sub

    ''' <summary>Each refused shape gives its message and stores nothing.</summary>
    <Theory>
    <InlineData("checkGeomAreaTooSmall")>
    <InlineData("checkGeomAreaTooBig")>
    <InlineData("checkGeomSelfIntersect")>
    <InlineData("checkGeomTooManyPoints")>
    <InlineData("checkMapSpatialReferenceNotOK")>
    Public Sub ARefusedShapeGivesItsMessage(ByVal p_Key As String)
        Using l_Dialogs As New Dialogs(Dialogs.Press("OK"))
            Select Case p_Key
                ' About 0.111 km by 0.085 km, ≈ 0.0095 km².
                Case "checkGeomAreaTooSmall" : Draw(New UAOCmdDrawRectAOI(), 10, 40, 10.001, 40.001)
                ' BoxKm2(0, 0, 80, 80) ≈ 55.8 million km².
                Case "checkGeomAreaTooBig" : Draw(New UAOCmdDrawRectAOI(), 0, 0, 80, 80)
                ' Edges (0,0)-(2,2) and (2,0)-(0,2) cross at (1,1).
                Case "checkGeomSelfIntersect" : Draw(New UAOCmdDrawPolyAOI(), 0, 0, 2, 2, 2, 0, 0, 2)
                ' Even values are cosines and odd values sines of 2πk/1001, so k = 0..1000 places
                ' 1001 vertices evenly on a circle of radius 1°, making the point count the only
                ' thing refused.
                Case "checkGeomTooManyPoints" : Draw(New UAOCmdDrawPolyAOI(), Enumerable.Range(0, 2002).Select(Function(i) If(i Mod 2 = 0, Math.Cos(i * Math.PI / 1001), Math.Sin((i - 1) * Math.PI / 1001))).ToArray())
                Case Else
                    ' A projected map reference with an otherwise acceptable rectangle, so only
                    ' the spatial reference is refused.
                    Map.SpatialReference = New ProjectedCoordinateSystem()
                    Draw(New UAOCmdDrawRectAOI(), 10, 40, 12, 42)
            End Select
            ' Exactly one message, the localized text for this refusal.
            Assert.Equal({BLanguageManager.GetInstance().GetValue(p_Key)}, l_Dialogs.Messages)
        End Using
        ' Nothing is stored: no AOI flag, no geometry and no AOI layer.
        Assert.False(BActiveAOIManager.GetInstance().AOIisSet)
        Assert.Null(BActiveAOIManager.GetInstance().GetGeometry())
        Assert.Null(UAOMapServices.GetLayer(Document, "AOI"))
    End Sub

End Class
