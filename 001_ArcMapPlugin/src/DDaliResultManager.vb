' Stores catalog search results as features of an ArcGIS feature class and reads them back as
' result objects. AddFields defines the attribute schema, AddResult writes one result as a row
' with a polygon shape, and GetResultWhereClause turns rows that match a where clause back into
' results; GetResult and GetResults only build where clauses for it. Every method works on the
' inherited m_FeatureClass and does nothing (or returns nothing) while it is Nothing, so the base
' class must have set it before results are added or read. The field names are spelled out
' separately in the schema, the writer and the reader, so all three must be kept in step.
Imports ESRI.ArcGIS.Geodatabase

Public Class DDaliResultManager
    Inherits DFeatureClassManager
    Implements IDDaliResultManager

    ''' <summary>
    ''' Only passes the call through to the base class and returns the feature class it yields. Both
    ''' strings are ByRef, so any change the base makes to them also reaches the caller's variables.
    ''' </summary>
    Public Overrides Function Create(ByRef p_Path As String, ByRef p_FeatureClassName As String) As ESRI.ArcGIS.Geodatabase.IFeatureClass Implements IDDaliResultManager.Create
        Return MyBase.Create(p_Path, p_FeatureClassName)

    End Function

    ''' <summary>
    ''' Defines the result schema, one field per attribute. These names must match the names passed
    ''' to FindField in AddResult and GetResultWhereClause exactly; if one place is renamed alone,
    ''' FindField returns -1 there and that value is silently skipped instead of raising an error.
    ''' </summary>
    Protected Overrides Sub AddFields()
        Dim fEdit As ESRI.ArcGIS.Geodatabase.IFieldEdit = Nothing
        ' A new Field object is built for each attribute and then configured through IFieldEdit
        ' before AddField is called.
        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "Id"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        ' Id is the column that GetResult searches, so its text is the lookup key for a single
        ' scene.
        fEdit.Length = 54
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "MetadataUrl"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 255
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "ImageUrl"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 255
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "OrderUrl"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 255
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "AcquisitionDate"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        ' The acquisition date is kept as text of up to 21 characters rather than as a date field,
        ' so any where clause on it compares strings, not dates.
        fEdit.Length = 21
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "SatelliteFamily"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 20
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "Satellite"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 20
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "ProductType"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 10
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "QualityCode"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 10
        m_FeatureClass.AddField(fEdit)

        ' Double fields take no Length; only the string fields are sized.
        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "Resolution"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "IncidenceAngle"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "SensorFamily"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 20
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "ArchivingStation"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 10
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "CloudCoverPercentage"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "SnowCoverPercentage"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        ' Shift, MinShift and MaxShift are stored as 6-character text, not as numbers.
        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "Shift"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 6
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "MinShift"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 6
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "MaxShift"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 6
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "SceneCenterLatitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "SceneCenterLongitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "UpperLeftLatitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "UpperLeftLongitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "UpperRightLatitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "UpperRightLongitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "LowerLeftLatitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "LowerLeftLongitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "LowerRightLatitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        fEdit.Name = "LowerRightLongitude"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
        m_FeatureClass.AddField(fEdit)

        fEdit = New ESRI.ArcGIS.Geodatabase.Field
        ' SatelliteGeneration is not copied from the result; AddResult derives it from
        ' SatelliteFamily when it writes the row.
        fEdit.Name = "SatelliteGeneration"
        fEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
        fEdit.Length = 20
        m_FeatureClass.AddField(fEdit)

    End Sub


    ''' <summary>
    ''' Writes one result as a new row: each attribute whose column exists is filled, then a closed
    ''' polygon made from the quadrangle becomes the shape, and Store commits the row. If
    ''' m_FeatureClass is Nothing or CreateRow returns Nothing, the method returns without writing
    ''' anything.
    ''' </summary>
    Public Sub AddResult(ByRef p_Result As IBDaliResult) Implements IDDaliResultManager.AddResult

        Dim Qfilt As ESRI.ArcGIS.Geodatabase.IQueryFilter
        Dim tb1 As ESRI.ArcGIS.Geodatabase.ITable = Nothing

        Qfilt = New ESRI.ArcGIS.Geodatabase.QueryFilter
        Qfilt.WhereClause = ""

        If (Not m_FeatureClass Is Nothing) Then

            ' The same feature class object is used through ITable so that CreateRow returns an
            ' IRow; the row is later viewed as IFeature to set its shape.
            tb1 = m_FeatureClass

            Dim tRow As ESRI.ArcGIS.Geodatabase.IRow = Nothing
            tRow = tb1.CreateRow
            If (Not tRow Is Nothing) Then

                Dim feat As ESRI.ArcGIS.Geodatabase.IFeature
                Dim fieldIdx As Integer
                ' FindField returns -1 when the name is absent, so every assignment is guarded and
                ' a table without a given column just leaves that value unset.
                fieldIdx = tRow.Fields.FindField("Id")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Id
                End If

                fieldIdx = tRow.Fields.FindField("MetadataUrl")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.MetadataUrl
                End If

                fieldIdx = tRow.Fields.FindField("ImageUrl")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.ImageUrl
                End If

                fieldIdx = tRow.Fields.FindField("OrderUrl")
                If (fieldIdx >= 0) Then
                    ' The order link is built here, not taken from the result: the EBusinessUrl
                    ' setting, then "/satellite-image/", the Id, then "?action=request-quote". For
                    ' example, a base of abc and Id S1 give
                    ' abc/satellite-image/S1?action=request-quote. The column holds 255
                    ' characters, and GetResultWhereClause does not read this column back.
                    tRow.Value(fieldIdx) = String.Concat(BSettings.GetInstance().EBusinessUrl, "/satellite-image/", p_Result.Id, "?action=request-quote")
                End If

                fieldIdx = tRow.Fields.FindField("AcquisitionDate")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.AcquisitionDate
                End If


                fieldIdx = tRow.Fields.FindField("Satellite")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Satellite
                End If

                fieldIdx = tRow.Fields.FindField("SatelliteFamily")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.SatelliteFamily
                End If

                fieldIdx = tRow.Fields.FindField("ProductType")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.ProductType
                End If

                fieldIdx = tRow.Fields.FindField("QualityCode")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.QualityCode
                End If

                fieldIdx = tRow.Fields.FindField("Resolution")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Resolution
                End If

                fieldIdx = tRow.Fields.FindField("IncidenceAngle")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.IncidenceAngle
                End If

                fieldIdx = tRow.Fields.FindField("SensorFamily")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.SensorFamily
                End If
                fieldIdx = tRow.Fields.FindField("ArchivingStation")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.ArchivingStation
                End If
                fieldIdx = tRow.Fields.FindField("CloudCoverPercentage")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.CloudCoverPercentage
                End If

                fieldIdx = tRow.Fields.FindField("SnowCoverPercentage")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.SnowCoverPercentage
                End If

                fieldIdx = tRow.Fields.FindField("Shift")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Shift
                End If

                fieldIdx = tRow.Fields.FindField("MinShift")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.MinShift
                End If

                fieldIdx = tRow.Fields.FindField("MaxShift")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.MaxShift
                End If
                ' Scene center  & Quadrangles
                fieldIdx = tRow.Fields.FindField("SceneCenterLatitude")
                If (fieldIdx >= 0) Then
                    ' The scene centre, the quadrangle and all four of its corner points must be
                    ' non-null on p_Result, or these property reads throw before the row is
                    ' stored.
                    tRow.Value(fieldIdx) = p_Result.SceneCenterPoint.Latitude
                End If
                fieldIdx = tRow.Fields.FindField("SceneCenterLongitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.SceneCenterPoint.Longitude
                End If
                fieldIdx = tRow.Fields.FindField("UpperLeftLatitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.UpperLeftPoint.Latitude
                End If
                fieldIdx = tRow.Fields.FindField("UpperLeftLongitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.UpperLeftPoint.Longitude
                End If
                fieldIdx = tRow.Fields.FindField("UpperRightLatitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.UpperRightPoint.Latitude
                End If
                fieldIdx = tRow.Fields.FindField("UpperRightLongitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.UpperRightPoint.Longitude
                End If
                fieldIdx = tRow.Fields.FindField("LowerLeftLatitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.LowerLeftPoint.Latitude
                End If
                fieldIdx = tRow.Fields.FindField("LowerLeftLongitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.LowerLeftPoint.Longitude
                End If
                fieldIdx = tRow.Fields.FindField("LowerRightLatitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.LowerRightPoint.Latitude
                End If
                fieldIdx = tRow.Fields.FindField("LowerRightLongitude")
                If (fieldIdx >= 0) Then
                    tRow.Value(fieldIdx) = p_Result.Quadrangle.LowerRightPoint.Longitude
                End If

                fieldIdx = tRow.Fields.FindField("SatelliteGeneration")
                If (fieldIdx >= 0) Then
                    ' The generation label is chosen from the family text. Exactly "SPOT" gives
                    ' "SPOT1-5"; any other value starting with "SPOT", such as "SPOT6", gives
                    ' "SPOT6-7"; anything else, including lowercase "spot", is copied unchanged. A
                    ' Nothing family makes StartsWith throw.
                    If p_Result.SatelliteFamily.StartsWith("SPOT") Then
                        If p_Result.SatelliteFamily = "SPOT" Then
                            tRow.Value(fieldIdx) = "SPOT1-5"
                        Else
                            tRow.Value(fieldIdx) = "SPOT6-7"
                        End If
                    Else
                        tRow.Value(fieldIdx) = p_Result.SatelliteFamily
                    End If
                End If

                ' A row created by a feature class is a feature, so this cast exposes Shape on the
                ' same object.
                feat = tRow
                Dim aPoint As ESRI.ArcGIS.Geometry.IPoint = Nothing
                ' The polygon is filled through its IPointCollection interface and then assigned
                ' as the shape.
                Dim aPointC As ESRI.ArcGIS.Geometry.IPointCollection = New ESRI.ArcGIS.Geometry.Polygon

                ' The shape uses the corners returned by ValidQuadrangle, while the corner columns
                ' above took p_Result.Quadrangle directly. The stored attributes and the geometry
                ' therefore agree only when ValidQuadrangle returns the same corners.
                Dim quad As IQuadrangle = p_Result.Quadrangle.ValidQuadrangle()
                aPoint = New ESRI.ArcGIS.Geometry.Point
                ' PutCoords takes X then Y, so longitude goes first and latitude second.
                aPoint.PutCoords(quad.UpperLeftPoint.Longitude, quad.UpperLeftPoint.Latitude)
                aPointC.AddPoint(aPoint)
                aPoint = New ESRI.ArcGIS.Geometry.Point
                aPoint.PutCoords(quad.UpperRightPoint.Longitude, quad.UpperRightPoint.Latitude)
                aPointC.AddPoint(aPoint)
                aPoint = New ESRI.ArcGIS.Geometry.Point
                aPoint.PutCoords(quad.LowerRightPoint.Longitude, quad.LowerRightPoint.Latitude)
                aPointC.AddPoint(aPoint)
                aPoint = New ESRI.ArcGIS.Geometry.Point
                aPoint.PutCoords(quad.LowerLeftPoint.Longitude, quad.LowerLeftPoint.Latitude)
                aPointC.AddPoint(aPoint)
                ' Repeating the upper-left corner closes the ring. The order upper-left,
                ' upper-right, lower-right, lower-left runs clockwise when latitude increases
                ' upward.
                aPoint = New ESRI.ArcGIS.Geometry.Point
                aPoint.PutCoords(quad.UpperLeftPoint.Longitude, quad.UpperLeftPoint.Latitude)
                aPointC.AddPoint(aPoint)
                feat.Shape = aPointC
                ' Store writes the row with its attributes and shape; no edit session is opened or
                ' closed here.
                tRow.Store()
            End If

        End If

    End Sub

    Public Sub Delete() Implements IDDaliResultManager.Delete

    End Sub

    ''' <summary>
    ''' Runs one search with the given where clause and maps each matching feature to a new
    ''' BDaliResult, in cursor order. An empty clause matches every row. If m_FeatureClass is
    ''' Nothing, an empty list is returned. OrderUrl and SatelliteGeneration are not read back, so
    ''' results rebuilt here lack them.
    ''' </summary>
    Protected Function GetResultWhereClause(ByRef p_WhereClause As String) As List(Of IBDaliResult)
        Dim resultList As New List(Of IBDaliResult)
        Dim Qfilt As ESRI.ArcGIS.Geodatabase.IQueryFilter
        Dim cursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor

        Qfilt = New ESRI.ArcGIS.Geodatabase.QueryFilter
        cursor = Nothing

        Qfilt.WhereClause = p_WhereClause

        If (Not m_FeatureClass Is Nothing) Then
            ' Passing False asks for a non-recycling cursor, so each NextFeature call returns a
            ' separate feature object instead of reusing one buffer.
            cursor = m_FeatureClass.Search(Qfilt, False)
            Dim f As ESRI.ArcGIS.Geodatabase.IFeature
            f = cursor.NextFeature
            Do Until f Is Nothing
                'Creating result
                Dim bresult As IBDaliResult
                bresult = New BDaliResult
                ' The nested point and quadrangle objects are created before any field is read, so
                ' the corner assignments below have objects to write into.
                bresult.SceneCenterPoint = New LatLng
                bresult.Quadrangle = New Quadrangle
                bresult.Quadrangle.LowerLeftPoint = New LatLng
                bresult.Quadrangle.LowerRightPoint = New LatLng
                bresult.Quadrangle.UpperLeftPoint = New LatLng
                bresult.Quadrangle.UpperRightPoint = New LatLng

                Dim fieldIdx As Integer
                fieldIdx = f.Fields.FindField("Id")
                If (fieldIdx >= 0) Then
                    ' f.Value returns an Object that is converted late to the property's type. A
                    ' column holding DBNull would make that conversion throw, because the guard
                    ' only checks that the column exists.
                    bresult.Id = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("MetadataUrl")
                If (fieldIdx >= 0) Then
                    bresult.MetadataUrl = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("ImageUrl")
                If (fieldIdx >= 0) Then
                    bresult.ImageUrl = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("AcquisitionDate")
                If (fieldIdx >= 0) Then
                    bresult.AcquisitionDate = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("Satellite")
                If (fieldIdx >= 0) Then
                    bresult.Satellite = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("SatelliteFamily")
                If (fieldIdx >= 0) Then
                    bresult.SatelliteFamily = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("ProductType")
                If (fieldIdx >= 0) Then
                    bresult.ProductType = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("QualityCode")
                If (fieldIdx >= 0) Then
                    bresult.QualityCode = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("Resolution")
                If (fieldIdx >= 0) Then
                    bresult.Resolution = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("IncidenceAngle")
                If (fieldIdx >= 0) Then
                    bresult.IncidenceAngle = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("SensorFamily")
                If (fieldIdx >= 0) Then
                    bresult.SensorFamily = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("ArchivingStation")
                If (fieldIdx >= 0) Then
                    bresult.ArchivingStation = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("CloudCoverPercentage")
                If (fieldIdx >= 0) Then
                    bresult.CloudCoverPercentage = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("SnowCoverPercentage")
                If (fieldIdx >= 0) Then
                    bresult.SnowCoverPercentage = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("Shift")
                If (fieldIdx >= 0) Then
                    bresult.Shift = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("MinShift")
                If (fieldIdx >= 0) Then
                    bresult.MinShift = f.Value(fieldIdx)
                End If

                fieldIdx = f.Fields.FindField("MaxShift")
                If (fieldIdx >= 0) Then
                    bresult.MaxShift = f.Value(fieldIdx)
                End If
                ' Scene center  & Quadrangles
                fieldIdx = f.Fields.FindField("SceneCenterLatitude")
                If (fieldIdx >= 0) Then
                    bresult.SceneCenterPoint.Latitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("SceneCenterLongitude")
                If (fieldIdx >= 0) Then
                    bresult.SceneCenterPoint.Longitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("UpperLeftLatitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.UpperLeftPoint.Latitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("UpperLeftLongitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.UpperLeftPoint.Longitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("UpperRightLatitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.UpperRightPoint.Latitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("UpperRightLongitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.UpperRightPoint.Longitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("LowerLeftLatitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.LowerLeftPoint.Latitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("LowerLeftLongitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.LowerLeftPoint.Longitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("LowerRightLatitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.LowerRightPoint.Latitude = f.Value(fieldIdx)
                End If
                fieldIdx = f.Fields.FindField("LowerRightLongitude")
                If (fieldIdx >= 0) Then
                    bresult.Quadrangle.LowerRightPoint.Longitude = f.Value(fieldIdx)
                End If

                ' The result is added only after all of its columns have been read, then the
                ' cursor advances; the loop ends when NextFeature returns Nothing.
                resultList.Add(bresult)
                f = cursor.NextFeature
            Loop
            f = Nothing
            ' Releasing the COM cursor frees it right away instead of leaving it until garbage
            ' collection, which matters when GetResults runs this once per id.
            If System.Runtime.InteropServices.Marshal.IsComObject(cursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(cursor)
        End If
        cursor = Nothing
        Qfilt = Nothing
        Return resultList
    End Function


    ''' <summary>
    ''' Looks up one scene by its Id text and returns the first match, or Nothing when there is
    ''' none. If the Id occurs in more than one row, only the first row in cursor order is returned.
    ''' </summary>
    Public Function GetResult(ByVal p_SceneID As String) As IBDaliResult Implements IDDaliResultManager.GetResult
        Dim lst As List(Of IBDaliResult)
        Dim wClause As String
        Dim bresult As IBDaliResult = Nothing

        ' Single quotes are doubled so the Id stays inside the SQL string literal. For example,
        ' AB'C becomes the clause Id = 'AB''C'.
        wClause = "Id = '" & Replace(p_SceneID, "'", "''") & "'"
        lst = GetResultWhereClause(wClause)
        bresult = Nothing
        If (lst.Count > 0) Then
            bresult = lst(0)

        End If

        Return bresult

    End Function

    ''' <summary>
    ''' Returns the results for the given OBJECTIDs in the order the ids are listed, running one
    ''' search per id. An id with no row adds nothing, and a repeated id adds its result again. An
    ''' empty list means "all rows" rather than "none", and a Nothing list throws on Count.
    ''' </summary>
    Public Function GetResults(ByRef p_IDs As List(Of Integer)) As List(Of IBDaliResult) Implements IDDaliResultManager.GetResults
        Dim resultList As New List(Of IBDaliResult)
        If (p_IDs.Count > 0) Then
            For Each id As Integer In p_IDs

                Dim lst As List(Of IBDaliResult)
                Dim wClause As String

                ' The id is an Integer, so its text needs no quoting or escaping in the clause.
                wClause = "OBJECTID = " & id.ToString
                lst = GetResultWhereClause(wClause)
                For Each Result As IBDaliResult In lst
                    resultList.Add(Result)
                Next

            Next
        Else
            ' With no ids, an empty where clause disables filtering, so every stored result is
            ' returned.
            Dim wClause As String = ""
            resultList = GetResultWhereClause(wClause)
        End If
        Return resultList
    End Function

End Class
