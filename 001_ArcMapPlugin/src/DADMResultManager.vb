' Stores search results as polygon features in a geodatabase feature class, and offers lookups by
' scene id or by ObjectID. Create hands the path and class name to the DFeatureClassManager base
' class. AddFields defines the attribute columns that AddResult later fills by name, one column
' per IBADMResult property. AddResult converts the result's GeoJSON geometry text into an
' ArcObjects polygon through JSONGeometryToArcGISPolygon and stores it as the feature shape. Both
' AddFields and AddResult work on the inherited m_FeatureClass, so it must be set before either
' runs; while it is Nothing, AddResult quietly adds nothing.
Imports Jayrock.Json
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Public Class DADMResultManager
    Inherits DFeatureClassManager
    Implements IDADMResultManager

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only forwards both arguments to the base Create, so the returned feature class is whatever
    ''' the base produces.
    ''' </summary>
    Public Overloads Overrides Function Create(ByRef p_Path As String, ByRef p_FeatureClassName As String) As ESRI.ArcGIS.Geodatabase.IFeatureClass Implements IDADMResultManager.Create
        Return MyBase.Create(p_Path, p_FeatureClassName)
    End Function
    ''' <summary>
    ''' Declares the attribute schema on m_FeatureClass, one FieldClass per column. Each name here
    ''' must match the spelling AddResult looks up, because a mismatch is not an error there: the
    ''' value is just skipped. String columns get an explicit Length that limits the text they can
    ''' hold; double columns take no length.
    ''' </summary>
    Protected Overrides Sub AddFields()
        Dim fldEdit As IFieldEdit = Nothing
        fldEdit = New FieldClass()
        ' acquisitionDate and indexDate are 30-character text columns, not date fields.
        fldEdit.Name = "acquisitionDate"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 30
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        ' The four geometry bound columns are filled from the result's own properties rather than
        ' computed from the stored shape, so they can differ from the polygon's envelope.
        fldEdit.Name = "geometryMaxX"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "geometryMaxY"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "geometryMinX"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "geometryMinY"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "indexDate"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 30
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "uid"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 64
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "XZIncidenceAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "YZIncidenceAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "acrossTrackViewingAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "alongTrackViewingAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "viewingAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        ' The browse and overlay image columns are 400 characters wide, the longest text length in
        ' this schema.
        fldEdit.Name = "image_browseLarge"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 400
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "image_browseMedium"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 400
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "image_browseSmall"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 400
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "image_overlayGeographic"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 400
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "image_overlayMercator"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 400
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "raster_resolutionMeters"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "remoteSensing_id"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 60
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "remoteSensing_provider"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 60
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "remoteSensing_sunAzimuth"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "remoteSensing_sunElevation"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "remoteSensing_vehicle"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 20
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_cloudCover"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_constellation"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 20
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_groundStation"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 10
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_incidenceAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_name"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 60
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_orientationAngle"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "scene_snowCover"
        fldEdit.Type = esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "type"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 20
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "datadoors_archiveName"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 60
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        ' Both datadoors uid columns are 36 characters wide, narrower than the 64 allowed for uid
        ' above.
        fldEdit.Name = "datadoors_archiveUid"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 36
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "datadoors_category"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 20
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "datadoors_productName"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 60
        m_FeatureClass.AddField(fldEdit)
        fldEdit = New FieldClass()
        fldEdit.Name = "datadoors_productUid"
        fldEdit.Type = esriFieldType.esriFieldTypeString
        fldEdit.Length = 36
        m_FeatureClass.AddField(fldEdit)
    End Sub

    ''' <summary>
    ''' Builds one polygon from GeoJSON geometry text. Only the types Polygon and MultiPolygon are
    ''' read. For any other type, or when the parsed value is Nothing, the polygon comes back with
    ''' no rings. Positions are read as x and y only, so a third value such as z is ignored. No
    ''' spatial reference is set here.
    ''' </summary>
    Private Function JSONGeometryToArcGISPolygon(ByVal p_JSONContents As String) As ESRI.ArcGIS.Geometry.IPolygon

        ' Held as an IPointCollection but filled through IGeometryCollection below to add whole
        ' rings; both interfaces act on the same PolygonClass object.
        Dim pResultPolygon As IPointCollection = New PolygonClass

        ' The CType requires the top-level JSON value to be an object. A top-level array or number
        ' fails the cast, and the exception leaves through AddResult, since neither method catches
        ' it.
        Dim pJsonObject As JsonObject = CType(Jayrock.Json.Conversion.JsonConvert.Import(p_JSONContents), JsonObject)
        If Not (pJsonObject Is Nothing) Then
            Dim geometryType As String = pJsonObject.Item("type")
            Dim coords As JsonArray = CType(pJsonObject.Item("coordinates"), JsonArray)
            Dim strCoords As String = If(coords Is Nothing, "", coords.ToString())
            ' Polygon coordinates nest three deep: rings, then positions, then numbers. Example:
            ' {"type":"Polygon","coordinates":[[[0,0],[10,0],[10,10],[0,0]]]} gives one ring of
            ' four points. The last point repeats the first because the data closes the ring;
            ' nothing here adds a closing point.
            If geometryType = "Polygon" Then
                ' Each ring (outer ring and holes) becomes its own ring of the result, as for a
                ' MultiPolygon member.
                For Each linearRing As JsonArray In coords
                    Dim pRing As IPointCollection = New RingClass
                    For Each jsonCoord As JsonArray In linearRing
                        Dim pPoint As IPoint = New PointClass
                        Dim _x As Double = NumberUtils.ToDouble(jsonCoord.Item(0).ToString)
                        Dim _y As Double = NumberUtils.ToDouble(jsonCoord.Item(1).ToString)
                        pPoint.PutCoords(_x, _y)
                        pRing.AddPoint(pPoint)
                    Next
                    CType(pResultPolygon, IGeometryCollection).AddGeometry(pRing)
                Next
            ElseIf geometryType = "MultiPolygon" Then
                ' MultiPolygon adds one more level: polygons, then rings, then positions. Every
                ' ring of every member goes into this single polygon, so the member boundaries are
                ' not kept. Example: two members, the first with an outer ring and one hole and
                ' the second with only an outer ring, give one polygon with three rings.
                Dim pResultGeometryCollection As IGeometryCollection = pResultPolygon
                For Each linearRings As JsonArray In coords
                    For Each linearRing As JsonArray In linearRings
                        Dim pRing As IPointCollection = New RingClass
                        For Each jsonCoord As JsonArray In linearRing
                            Dim pPoint As IPoint = New PointClass
                            Dim _x As Double = NumberUtils.ToDouble(jsonCoord.Item(0).ToString)
                            Dim _y As Double = NumberUtils.ToDouble(jsonCoord.Item(1).ToString)
                            pPoint.PutCoords(_x, _y)
                            pRing.AddPoint(pPoint)
                        Next
                        pResultGeometryCollection.AddGeometry(pRing)
                    Next
                Next
            End If
        End If

        ' Rings are added in the order read, without simplifying or reorienting them, so ring
        ' order and winding come straight from the JSON.
        Return pResultPolygon
    End Function

    ''' <summary>
    ''' Appends one feature for a result: it creates a row, copies each property into its column,
    ''' sets the shape, then stores the row. Each column is found by name with FindField, which
    ''' returns -1 for a missing column. A column absent from the class therefore leaves its
    ''' property unwritten instead of raising an error.
    ''' </summary>
    Public Sub AddResult(ByRef p_Result As IBADMResult) Implements IDADMResultManager.AddResult
        Dim whereClause As String = ""

        Dim pFilter As IQueryFilter = New QueryFilterClass
        pFilter.WhereClause = whereClause
        Dim pTable As ITable = Nothing
        ' With no feature class set, the method returns without adding anything and without
        ' reporting it.
        If Not m_FeatureClass Is Nothing Then
            pTable = m_FeatureClass
            ' The new row is not saved until Store at the end, so all attribute values and the
            ' shape are written together.
            Dim pRow As IRow = pTable.CreateRow()
            If Not pRow Is Nothing Then
                ' index is reused for every column; each lookup overwrites it, so each If tests
                ' only the column just looked up.
                Dim index As Integer = pRow.Fields.FindField("acquisitionDate")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.AcquisitionDate
                End If

                index = pRow.Fields.FindField("geometryMaxX")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.GeometryMaxX
                End If
                index = pRow.Fields.FindField("geometryMaxY")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.GeometryMaxY
                End If
                index = pRow.Fields.FindField("geometryMinX")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.GeometryMinX
                End If
                index = pRow.Fields.FindField("geometryMinY")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.GeometryMinY
                End If
                index = pRow.Fields.FindField("indexDate")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.IndexDate
                End If
                index = pRow.Fields.FindField("uid")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Uid
                End If
                index = pRow.Fields.FindField("XZIncidenceAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.XZIncidenceAngle
                End If
                index = pRow.Fields.FindField("YZIncidenceAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.YZIncidenceAngle
                End If
                index = pRow.Fields.FindField("acrossTrackViewingAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.AcrossTrackViewingAngle
                End If
                index = pRow.Fields.FindField("alongTrackViewingAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.AlongTrackViewingAngle
                End If
                index = pRow.Fields.FindField("viewingAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.ViewingAngle
                End If
                index = pRow.Fields.FindField("image_browseLarge")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Image_browseLarge
                End If
                index = pRow.Fields.FindField("image_browseMedium")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Image_browseMedium
                End If
                index = pRow.Fields.FindField("image_browseSmall")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Image_browseSmall
                End If
                index = pRow.Fields.FindField("image_overlayGeographic")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Image_overlayGeographic
                End If
                index = pRow.Fields.FindField("image_overlayMercator")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Image_overlayMercator
                End If
                index = pRow.Fields.FindField("raster_resolutionMeters")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Raster_resolutionMeters
                End If
                index = pRow.Fields.FindField("remoteSensing_id")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.RemoteSensing_id
                End If
                index = pRow.Fields.FindField("remoteSensing_provider")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.RemoteSensing_provider
                End If
                index = pRow.Fields.FindField("remoteSensing_sunAzimuth")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.RemoteSensing_sunAzimuth
                End If
                index = pRow.Fields.FindField("remoteSensing_sunElevation")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.RemoteSensing_sunElevation
                End If
                index = pRow.Fields.FindField("remoteSensing_vehicle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.RemoteSensing_vehicle
                End If
                index = pRow.Fields.FindField("scene_cloudCover")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_cloudCover
                End If
                index = pRow.Fields.FindField("scene_constellation")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_constellation
                End If
                index = pRow.Fields.FindField("scene_groundStation")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_groundStation
                End If
                index = pRow.Fields.FindField("scene_incidenceAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_incidenceAngle
                End If
                index = pRow.Fields.FindField("scene_name")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_name
                End If
                index = pRow.Fields.FindField("scene_orientationAngle")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_orientationAngle
                End If
                index = pRow.Fields.FindField("scene_snowCover")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Scene_snowCover
                End If

                ' The type column is fed from DType, the only property whose name differs from its
                ' column by more than letter case.
                index = pRow.Fields.FindField("type")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.DType
                End If
                index = pRow.Fields.FindField("datadoors_archiveName")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Datadoors_archiveName
                End If
                index = pRow.Fields.FindField("datadoors_archiveUid")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Datadoors_archiveUid
                End If
                index = pRow.Fields.FindField("datadoors_category")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Datadoors_category
                End If

                index = pRow.Fields.FindField("datadoors_productName")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Datadoors_productName
                End If
                index = pRow.Fields.FindField("datadoors_productUid")
                If index >= 0 Then
                    pRow.Value(index) = p_Result.Datadoors_productUid
                End If

                ' A row created by a feature class can be viewed as IFeature, which is what allows
                ' Shape to be set. The shape is set after all attributes.
                Dim Feature As IFeature = pRow
                Dim pPoint As IPoint = Nothing
                Dim pPolygon As IPointCollection = New PolygonClass()
                ' If the geometry conversion throws on bad JSON, Store is never reached for this
                ' row.
                pPolygon = JSONGeometryToArcGISPolygon(p_Result.JSONGeometry)
                Feature.Shape = pPolygon
                ' Store writes the attributes and the shape to the table in one call.
                pRow.Store()
            End If

        End If
    End Sub
    Public Sub Delete() Implements IDADMResultManager.Delete
    End Sub

    ''' <summary>
    ''' Single query point for GetResult and GetResults. Each passes a where clause built from a
    ''' column name and a value, and only reads the list it gets back.
    ''' </summary>
    Protected Function GetResultWhereClause(ByRef p_WhereClause As String) As List(Of IBADMResult)
        Return New List(Of IBADMResult)
    End Function

    Public Function GetResult(p_SceneID As String) As IBADMResult Implements IDADMResultManager.GetResult
        ' Single quotes in the id are doubled so the value stays one SQL string literal; for
        ' example ab'c becomes 'ab''c'.
        Dim whereClause As String = "Id = '" + Replace(p_SceneID, "'", "''") + "'"
        Dim pResults As List(Of IBADMResult) = GetResultWhereClause(whereClause)
        Dim pResult As IBADMResult = Nothing
        ' Only the first match is returned, and Nothing is returned when the list is empty.
        If pResults.Count > 0 Then
            pResult = pResults(0)
        End If
        Return pResult
    End Function
    ''' <summary>
    ''' Collects results for a list of ObjectIDs, or every result when the list is empty.
    ''' </summary>
    Public Function GetResults(ByRef p_IDs As List(Of Integer)) As List(Of IBADMResult) Implements IDADMResultManager.GetResults
        Dim pResults As New List(Of IBADMResult)

        If p_IDs.Count > 0 Then
            ' One query per ObjectID, in list order, with the matches appended. Duplicate ids give
            ' duplicate entries, and an id with no row adds nothing.
            For Each ID As Integer In p_IDs
                ' The id is an Integer, so its ToString text needs no quoting or escaping in the
                ' clause.
                Dim whereClause As String = "OBJECTID = " + ID.ToString()
                Dim pADMResults As List(Of IBADMResult) = GetResultWhereClause(whereClause)

                For Each pADMResult As IBADMResult In pADMResults

                    pResults.Add(pADMResult)
                Next
            Next
        Else
            ' An empty where clause sets no condition, so every row matches in a single query.
            Dim whereClause As String = ""
            pResults = GetResultWhereClause(whereClause)
        End If
        Return pResults
    End Function
End Class
