' Stand-in for the DALI catalogue (search and Features/<id>), the ADM country-coverage catalogue,
' the CCO coverage service and the quicklook images: requests and answers as the plug-in's
' DSearchManager and DQuickLookManager make and parse them, over the scenes of catalogue.csv.

Public Module Services

    Private m_Tickets As Integer

#Region "DALI"

    ''' <summary>GET search?of=json&amp;sd=..&amp;ed=..&amp;mc=..&amp;mi=..&amp;minr=..&amp;maxr=..&amp;sf=..&amp;sc=..&amp;zt=..&amp;sk=..</summary>
    Public Function DaliSearch(ByVal p_Query As Dictionary(Of String, String), ByVal p_Base As String) As String
        Try
            CheckKey(p_Query)
            Dim l_Sd = DateArg(p_Query, "sd"), l_Ed = DateArg(p_Query, "ed")
            Dim l_Mc = NumberArg(p_Query, "mc"), l_Mi = NumberArg(p_Query, "mi")
            Dim l_MinR = NumberArg(p_Query, "minr"), l_MaxR = NumberArg(p_Query, "maxr")
            Dim l_Sf As String = Arg(p_Query, "sf"), l_Sc As String = Arg(p_Query, "sc")
            Dim l_Zone As List(Of Double()()) = Nothing
            Select Case Arg(p_Query, "zt")
                Case "Polygon"
                    l_Zone = New List(Of Double()()) From {If(Arg(p_Query, "pts"), "").Split(","c).Select(Function(p) p.Trim.Split(" "c).Select(Function(v) CDbl(ToNumber(v, "pts"))).ToArray()).ToArray()}
            End Select
            Return DaliAnswer(Scenes.Where(Function(s) _
                (l_Sd Is Nothing OrElse s.AcquisitionDate >= l_Sd.Value) AndAlso (l_Ed Is Nothing OrElse s.AcquisitionDate <= l_Ed.Value) AndAlso
                (l_Mc Is Nothing OrElse s.Cloud <= l_Mc.Value) AndAlso (l_Mi Is Nothing OrElse Math.Abs(s.Incidence) <= l_Mi.Value) AndAlso
                (l_MinR Is Nothing OrElse s.Resolution >= l_MinR.Value) AndAlso (l_MaxR Is Nothing OrElse s.Resolution <= l_MaxR.Value) AndAlso
                (String.IsNullOrEmpty(l_Sf) OrElse String.Equals(s.SensorFamily, l_Sf, StringComparison.OrdinalIgnoreCase)) AndAlso
                (String.IsNullOrEmpty(l_Sc) OrElse String.Equals(s.Station, l_Sc, StringComparison.OrdinalIgnoreCase)) AndAlso
                (l_Zone Is Nothing OrElse s.Meets(l_Zone))), p_Base)
        Catch ex As FormatException
            Return BadRequest(ex.Message)
        End Try
    End Function

    ''' <summary>GET Features/&lt;productId&gt;?origin=..&amp;sk=..: the same answer with that one scene.</summary>
    Public Function DaliById(ByVal p_Id As String, ByVal p_Query As Dictionary(Of String, String), ByVal p_Base As String) As String
        Try
            CheckKey(p_Query)
            Return DaliAnswer(Scenes.Where(Function(s) s.ProductId = p_Id), p_Base)
        Catch ex As FormatException
            Return BadRequest(ex.Message)
        End Try
    End Function

    Private Function DaliAnswer(ByVal p_Scenes As IEnumerable(Of Scene), ByVal p_Base As String) As String
        If Not p_Scenes.Any() Then Return "{""code"":""NoContent""}"
        Return New JObject(New JProperty("code", "OK"), New JProperty("message", ""),
            New JProperty("featuresCollection", New JArray(p_Scenes.OrderByDescending(Function(s) s.AcquisitionDate).Select(Function(s) DaliFeature(s, p_Base))))).ToString(Newtonsoft.Json.Formatting.None)
    End Function

    ''' <summary>A flat feature object with every member that ParseDaliJsonObject reads.</summary>
    Private Function DaliFeature(ByVal p_Scene As Scene, ByVal p_Base As String) As JObject
        With p_Scene
            Return New JObject(New JProperty("productId", .ProductId), New JProperty("metadataUrl", p_Base & "/dali/metadata/" & .ProductId),
                New JProperty("imageUrl", QuicklookUrl(p_Scene, p_Base)), New JProperty("acquisitionDate", .AcquisitionDate.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)),
                New JProperty("archivingStation", .Station), New JProperty("cloudCoverPercentage", .Cloud), New JProperty("snowCoverPercentage", .Snow),
                New JProperty("incidenceAngle", .Incidence), New JProperty("wktBounds", "POLYGON((" & String.Join(",", .Footprint().Select(Function(p) Wkt(p))) & "))"),
                New JProperty("shift", .Shift), New JProperty("minShift", .MinShift), New JProperty("maxShift", .MaxShift),
                New JProperty("productType", .ProductType), New JProperty("qualityQuotes", .Quality), New JProperty("resolution", .Resolution),
                New JProperty("satellite", .Satellite), New JProperty("wktCenter", "POINT(" & Wkt(New Double() {(.West + .East) / 2, (.South + .North) / 2}) & ")"),
                New JProperty("sensorFamily", .SensorFamily))
        End With
    End Function

    Private Function Wkt(ByVal p_Point As Double()) As String
        Return CDec(p_Point(0)).ToString(CultureInfo.InvariantCulture) & " " & CDec(p_Point(1)).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function BadRequest(ByVal p_Message As String) As String
        Return New JObject(New JProperty("code", "BadRequest"), New JProperty("message", p_Message)).ToString(Newtonsoft.Json.Formatting.None)
    End Function

    Private Sub CheckKey(ByVal p_Query As Dictionary(Of String, String))
        If String.IsNullOrEmpty(Arg(p_Query, "sk")) Then Throw New FormatException("The customer key (sk) is missing.")
    End Sub

    Private Function Arg(ByVal p_Query As Dictionary(Of String, String), ByVal p_Name As String) As String
        Return If(p_Query.ContainsKey(p_Name), p_Query(p_Name), Nothing)
    End Function

    Private Function ToNumber(ByVal p_Text As String, ByVal p_Name As String) As Decimal
        Dim l_Value As Decimal
        If p_Text Is Nothing OrElse Not Decimal.TryParse(p_Text, NumberStyles.Float, CultureInfo.InvariantCulture, l_Value) Then Throw New FormatException("Bad value of " & p_Name & ": " & p_Text)
        Return l_Value
    End Function

    Private Function NumberArg(ByVal p_Query As Dictionary(Of String, String), ByVal p_Name As String) As Decimal?
        If String.IsNullOrEmpty(Arg(p_Query, p_Name)) Then Return Nothing
        Return ToNumber(p_Query(p_Name), p_Name)
    End Function

    ''' <summary>A date as written (the plug-in sends its local time with a "Z"), or Nothing when absent.</summary>
    Private Function ToDate(ByVal p_Text As String, ByVal p_Name As String) As DateTime?
        If String.IsNullOrEmpty(p_Text) Then Return Nothing
        Dim l_Value As DateTime
        If Not DateTime.TryParse(p_Text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal, l_Value) Then Throw New FormatException("Bad date of " & p_Name & ": " & p_Text)
        Return l_Value
    End Function

    Private Function DateArg(ByVal p_Query As Dictionary(Of String, String), ByVal p_Name As String) As DateTime?
        Return ToDate(Arg(p_Query, p_Name), p_Name)
    End Function

#End Region

#Region "ADM"

    ''' <summary>
    ''' POST of the country search. The form body is not URL-encoded: geometry={MultiPolygon},
    ''' acquisitionDate=[from,to], incidenceAngle=[0,max], cloudCover=[0,max] (percent),
    ''' criteria_ids={..} (not used), count (page size) and pw (page, from 1).
    ''' </summary>
    Public Function AdmSearch(ByVal p_Body As String, ByVal p_Base As String) As String
        Dim l_Form As Dictionary(Of String, String) = Pairs(p_Body, Function(t) t)
        Dim l_Zone As New List(Of Double()())
        CollectRings(JObject.Parse(l_Form("geometry"))("coordinates"), l_Zone)
        Dim l_Dates() As String = Range(l_Form, "acquisitionDate")
        Dim l_From = ToDate(l_Dates(0), "acquisitionDate"), l_To = ToDate(l_Dates.Last, "acquisitionDate")
        If l_To IsNot Nothing AndAlso l_Dates.Last.Trim.Length <= 10 Then l_To = l_To.Value.AddDays(1).AddTicks(-1)
        Dim l_Angles() As String = Range(l_Form, "incidenceAngle"), l_Clouds() As String = Range(l_Form, "cloudCover")
        Dim l_Count As Integer = CInt(l_Form("count")), l_Page As Integer = CInt(l_Form("pw"))

        Dim l_Found = Scenes.Where(Function(s) s.Meets(l_Zone) AndAlso
            (l_From Is Nothing OrElse s.AcquisitionDate >= l_From.Value) AndAlso (l_To Is Nothing OrElse s.AcquisitionDate <= l_To.Value) AndAlso
            Within(Math.Abs(s.Incidence), l_Angles) AndAlso Within(s.Cloud, l_Clouds)).OrderByDescending(Function(s) s.AcquisitionDate).ToList()

        Return New JObject(New JProperty("totalResults", l_Found.Count), New JProperty("itemsPerPage", l_Count), New JProperty("pw", l_Page),
            New JProperty("query", New JObject(New JProperty("count", l_Count))),
            New JProperty("features", New JArray(l_Found.Skip((l_Page - 1) * l_Count).Take(l_Count).Select(Function(s) AdmFeature(s, p_Base))))).ToString(Newtonsoft.Json.Formatting.None)
    End Function

    ''' <summary>The values of "[a,b]" (or one value), split at the comma.</summary>
    Private Function Range(ByVal p_Form As Dictionary(Of String, String), ByVal p_Name As String) As String()
        Return If(p_Form.ContainsKey(p_Name), p_Form(p_Name).Trim("["c, "]"c, " "c).Split(","c), {""})
    End Function

    Private Function Within(ByVal p_Value As Decimal, ByVal p_Range() As String) As Boolean
        Return (p_Range(0).Trim = "" OrElse p_Value >= ToNumber(p_Range(0), "range")) AndAlso (p_Range.Last.Trim = "" OrElse p_Value <= ToNumber(p_Range.Last, "range"))
    End Function

    ''' <summary>Adds every ring of GeoJSON coordinates (Polygon or MultiPolygon nesting).</summary>
    Private Sub CollectRings(ByVal p_Coordinates As JToken, ByVal p_Rings As List(Of Double()()))
        If p_Coordinates(0)(0).Type <> JTokenType.Array Then
            p_Rings.Add(p_Coordinates.Select(Function(p) New Double() {CDbl(p(0)), CDbl(p(1))}).ToArray())
        Else
            For Each l_Child As JToken In p_Coordinates
                CollectRings(l_Child, p_Rings)
            Next
        End If
    End Sub

    ''' <summary>A GeoJSON feature whose properties carry the keys that ParseADMJsonObject reads.</summary>
    Private Function AdmFeature(ByVal p_Scene As Scene, ByVal p_Base As String) As JObject
        With p_Scene
            Dim l_Ring As New JArray(.Footprint().Concat({.Footprint()(0)}).Select(Function(p) New JArray(CDec(p(0)), CDec(p(1)))))
            Dim l_Date As String = .AcquisitionDate.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture)
            Dim l_Image As String = QuicklookUrl(p_Scene, p_Base)
            Dim l_Uid As String = New Guid(Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(.ProductId))).ToString()
            Dim l_Pairs As Object() = {"#acquisitionDate", l_Date, "#indexDate", l_Date, "#uid", .ProductId,
                "#geometryMinX", .West, "#geometryMinY", .South, "#geometryMaxX", .East, "#geometryMaxY", .North,
                "/airbus#XZIncidenceAngle", .Incidence, "/airbus#YZIncidenceAngle", 0D, "/airbus#acrossTrackViewingAngle", .Incidence,
                "/airbus#alongTrackViewingAngle", 0D, "/airbus#viewingAngle", Math.Abs(.Incidence),
                "/proxy/image#browseLarge", l_Image, "/proxy/image#browseMedium", l_Image, "/proxy/image#browseSmall", l_Image,
                "/proxy/image#overlayGeographic", l_Image & "&PR=4326", "/proxy/image#overlayMercator", l_Image,
                "/raster#resolutionMeters", .Resolution, "/remoteSensing#id", .ProductId, "/remoteSensing#provider", "local catalogue",
                "/remoteSensing#sunAzimuth", .SunAzimuth, "/remoteSensing#sunElevation", .SunElevation, "/remoteSensing#vehicle", .Satellite,
                "/scene#cloudCover", .Cloud, "/scene#constellation", If(.Satellite.StartsWith("PHR"), "PLEIADES", "SPOT"),
                "/scene#groundStation", .Station, "/scene#incidenceAngle", .Incidence, "/scene#name", .ProductId,
                "/scene#orientationAngle", 0D, "/scene#snowCover", .Snow, "/datadoors#archiveName", "Archive " & .Station,
                "/datadoors#archiveUid", l_Uid, "/datadoors#category", .SensorFamily, "/datadoors#productName", .ProductId, "/datadoors#productUid", l_Uid}
            Dim l_Properties As New JObject(New JProperty("http://www.w3.org/1999/02/22-rdf-syntax-ns#type", "Scene"))
            For i As Integer = 0 To l_Pairs.Length - 1 Step 2
                l_Properties.Add("http://adm.i3.com/ont" & l_Pairs(i), JToken.FromObject(l_Pairs(i + 1)))
            Next
            Return New JObject(New JProperty("type", "Feature"), New JProperty("id", .ProductId),
                New JProperty("geometry", New JObject(New JProperty("type", "Polygon"), New JProperty("coordinates", New JArray(New Object() {l_Ring})))),
                New JProperty("properties", l_Properties))
        End With
    End Function

#End Region

#Region "CCO"

    ''' <summary>
    ''' POST of cat:GetCoverage: the datastrips that meet the region of interest (lat lon posList),
    ''' the mission satellite and the ogc filters (identifiers, dates, cloud cover, incidence).
    ''' </summary>
    Public Function CcoCoverage(ByVal p_Body As String) As String
        Dim l_Doc As New XmlDocument With {.XmlResolver = Nothing}
        l_Doc.LoadXml(p_Body)
        Dim l_Tests As New List(Of Func(Of Scene, Boolean))
        Dim l_PosList As XmlNode = l_Doc.GetElementsByTagName("gml:posList").Cast(Of XmlNode).FirstOrDefault()
        If l_PosList IsNot Nothing Then
            Dim l_V() As Double = l_PosList.InnerText.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) CDbl(ToNumber(v, "posList"))).ToArray()
            Dim l_Zone As New List(Of Double()()) From {Enumerable.Range(0, l_V.Length \ 2).Select(Function(i) New Double() {l_V(2 * i + 1), l_V(2 * i)}).ToArray()}
            l_Tests.Add(Function(s) s.Meets(l_Zone))
        End If
        If l_Doc.GetElementsByTagName("cat:MissionSatellite").Cast(Of XmlNode).Any(Function(n) n.InnerText = "PHR") Then l_Tests.Add(Function(s) s.Satellite.StartsWith("PHR"))
        Dim l_Ids As New List(Of String)
        For Each l_Filter As XmlNode In l_Doc.SelectNodes("//*[starts-with(local-name(),'PropertyIs')]")
            Dim l_Name As String = l_Filter.Item("ogc:PropertyName").InnerText, l_Literal As String = l_Filter.Item("ogc:Literal").InnerText
            Dim l_Greater As Boolean = l_Filter.LocalName = "PropertyIsGreaterThanOrEqualTo"
            If l_Name = "hma:identifier" Then
                l_Ids.Add(l_Literal)
            ElseIf l_Name.EndsWith("Date") Then
                Dim l_Date As DateTime = ToDate(l_Literal, l_Name).Value
                l_Tests.Add(Function(s) If(l_Greater, s.AcquisitionDate >= l_Date, s.AcquisitionDate <= l_Date))
            Else
                Dim l_Limit As Decimal = ToNumber(l_Literal, l_Name)
                Dim l_Value As Func(Of Scene, Decimal) = If(l_Name.EndsWith("incidenceAngle"), Function(s As Scene) Math.Abs(s.Incidence), Function(s As Scene) s.Cloud)
                l_Tests.Add(Function(s) If(l_Greater, l_Value(s) >= l_Limit, l_Value(s) <= l_Limit))
            End If
        Next
        If l_Ids.Count > 0 Then l_Tests.Add(Function(s) l_Ids.Contains(s.ProductId))

        Dim l_Count As Integer = Scenes.Where(Function(s) l_Tests.All(Function(t) t(s))).Count()
        If l_Count = 0 Then Return CcoException("NoApplicableCode", "No datastrip matches the region of interest and the filters of the request.")
        Return New XDocument(New XElement(XName.Get("GetCoverageResponse", k_Cat), New XAttribute(XNamespace.Xmlns + "cat", k_Cat),
            New XElement(XName.Get("DeliveryTicket", k_Cat), "CCO-" & DateTime.Now.ToString("yyyyMMdd-HHmmss") & "-" & Threading.Interlocked.Increment(m_Tickets)),
            New XElement(XName.Get("ProcessingStatus", k_Cat), "IN_PROGRESS (" & l_Count & " datastrips)"),
            New XElement(XName.Get("AvailabiltyForecast", k_Cat), DateTime.UtcNow.AddDays(2).ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture)))).ToString()
    End Function

    Private Const k_Cat As String = "http://multimission.spotimage.fr/cat"

    Public Function CcoException(ByVal p_Code As String, ByVal p_Text As String) As String
        Const l_Ows As String = "http://www.opengis.net/ows"
        Return New XDocument(New XElement(XName.Get("ExceptionReport", l_Ows), New XAttribute(XNamespace.Xmlns + "ows", l_Ows),
            New XElement(XName.Get("Exception", l_Ows), New XAttribute("exceptionCode", p_Code), New XElement(XName.Get("ExceptionText", l_Ows), p_Text)))).ToString()
    End Function

#End Region

#Region "Quicklooks"

    Private Function QuicklookUrl(ByVal p_Scene As Scene, ByVal p_Base As String) As String
        Return p_Base & "/quicklook?id=" & p_Scene.ProductId
    End Function

    ''' <summary>
    ''' A north-up JPEG drawn for the scene: ground patches (grey for panchromatic), clouds in
    ''' proportion to its cloud cover, its satellite and date. With PR=4326 its shape follows the
    ''' footprint in degrees, so that its corners lie on the footprint's corners.
    ''' </summary>
    Public Function Quicklook(ByVal p_Scene As Scene, ByVal p_Geographic As Boolean) As Byte()
        Dim l_Height As Integer = If(p_Geographic, CInt(256 * (p_Scene.North - p_Scene.South) / (p_Scene.East - p_Scene.West)), 256)
        Dim l_Random As New Random(p_Scene.ProductId.Sum(Function(c) AscW(c)))
        Dim l_Pan As Boolean = p_Scene.SensorFamily = "PANCHROMATIC"
        Using l_Bitmap As New Bitmap(256, l_Height), l_Graphics As Graphics = Graphics.FromImage(l_Bitmap), l_Stream As New MemoryStream
            For i As Integer = 0 To 59
                Dim l_Grey As Integer = l_Random.Next(60, 160)
                Using l_Brush As New SolidBrush(If(l_Pan, Color.FromArgb(l_Grey, l_Grey, l_Grey), Color.FromArgb(l_Grey \ 2, l_Grey, l_Grey \ 3)))
                    l_Graphics.FillRectangle(l_Brush, (i Mod 8) * 32, (i \ 8) * l_Height \ 7, 32, l_Height \ 7 + 1)
                End Using
            Next
            For i As Integer = 1 To CInt(p_Scene.Cloud / 4)
                l_Graphics.FillEllipse(Brushes.WhiteSmoke, l_Random.Next(-20, 236), l_Random.Next(-20, l_Height - 20), l_Random.Next(20, 60), l_Random.Next(15, 40))
            Next
            l_Graphics.DrawString(p_Scene.Satellite & " " & p_Scene.AcquisitionDate.ToString("yyyy-MM-dd"), SystemFonts.DefaultFont, Brushes.Yellow, 4, 4)
            l_Bitmap.Save(l_Stream, Imaging.ImageFormat.Jpeg)
            Return l_Stream.ToArray()
        End Using
    End Function

#End Region

End Module
