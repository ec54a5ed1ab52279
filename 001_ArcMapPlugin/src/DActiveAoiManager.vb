' Keeps one area-of-interest polygon in a feature class named "AOI" plus the running application's
' version number without dots, with an extra double column for its area in square kilometres.
' SetGeometry clears every row, stores the new polygon tagged as WGS 1984 geographic coordinates,
' and fills the area column by projecting a copy to an equal-area projection centred on the
' polygon. GetGeometry reads that single polygon back and throws when more than one exists.
' GetPreviousAOIGeometry reads the first polygon of a class with the same name at another path.
' The methods using the inherited m_FeatureClass skip their work while it is Nothing.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem


Public Class DActiveAOIManager
    Inherits DFeatureClassManager
    Implements IDActiveAOIManager

    Private m_Geometry As IGeometry

    Public Sub New()
        ' With a version number "2.1.0", for example, the class name becomes "AOI210", so each
        ' version gets its own class.
        MyBase.m_FeatureClassName = "AOI" + BAppInfosManager.GetInstance().getRunningAppInfos().VersionNumber.Replace(".", "")
    End Sub

    ''' <summary>
    ''' Shared by AddFields, which creates the column, and SetGeometry, which looks it up with
    ''' FindField to write the area.
    ''' </summary>
    Public Const k_AreaField As String = "AOI_SqKm"

    ''' <summary>
    ''' Overridden to add area field
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function Create(ByRef p_Path As String) As IFeatureClass Implements IDActiveAOIManager.Create
        Return MyBase.Create(p_Path)
    End Function

    Protected Overrides Sub AddFields()

        ' ------------------------------------
        Dim l_areaField As IFieldEdit = Nothing
        l_areaField = New Field
        With l_areaField
            .Name = DActiveAOIManager.k_AreaField
            .Type = esriFieldType.esriFieldTypeDouble
        End With

        ' m_FeatureClass is used here without a Nothing check, so it has to be set before this
        ' runs.
        Me.m_FeatureClass.AddField(l_areaField)

    End Sub

    ''' <summary>
    ''' Delete all the features of the AOI feature class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Delete() Implements IDActiveAOIManager.Delete
        Dim l_queryFilter As IQueryFilter = New QueryFilter
        Dim table As ITable = Nothing

        ' Object ids are never negative, so this clause matches every row and empties the class in
        ' one DeleteSearchedRows call.
        l_queryFilter.WhereClause = "OBJECTID >= 0"
        If Not m_FeatureClass Is Nothing Then
            table = CType(m_FeatureClass, ITable)
            table.DeleteSearchedRows(l_queryFilter)
        End If
    End Sub

    Public Function GetGeometry() As IGeometricFigure Implements IDActiveAOIManager.GetGeometry
        Dim l_geom As IGeometry = Nothing
        Dim l_FeatCursor As IFeatureCursor = Nothing

        'query
        Dim l_queryFilter As IQueryFilter = New QueryFilter
        ' An empty where clause applies no filter, so the cursor returns every feature.
        l_queryFilter.WhereClause = ""

        If Not Me.m_FeatureClass Is Nothing Then
            l_FeatCursor = Me.m_FeatureClass.Search(l_queryFilter, False)

            If Not l_FeatCursor Is Nothing Then
                ' An empty class gives no geometry.
                Dim feature As IFeature = l_FeatCursor.NextFeature
                If feature IsNot Nothing Then l_geom = feature.Shape
                ' A second NextFeature is read only to find out whether the class holds more than
                ' one polygon.
                feature = l_FeatCursor.NextFeature
                ' The cursor is released before the check, so no lock stays on the class.
                If System.Runtime.InteropServices.Marshal.IsComObject(l_FeatCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(l_FeatCursor)
                If Not feature Is Nothing Then
                    Throw New BException(BLanguageManager.GetInstance().GetValue("checkGeomPolygonNotUnique"))
                End If
            End If
        End If

        Return ArcGISWrapper.ConvertPolygon(l_geom)

    End Function

    Public Sub SetGeometry(ByRef p_Geometry As IGeometricFigure) Implements IDActiveAOIManager.SetGeometry
        Dim l_queryFilter As IQueryFilter = New QueryFilter
        Dim table As ITable = Nothing

        l_queryFilter.WhereClause = "OBJECTID >= 0"
        If Not m_FeatureClass Is Nothing Then
            table = CType(m_FeatureClass, ITable)
            ' Clearing first leaves exactly one feature after Store, which is what GetGeometry
            ' expects.
            table.DeleteSearchedRows(l_queryFilter)

            Dim row As IRow = table.CreateRow
            If Not row Is Nothing Then
                Dim feat As IFeature = row
                feat.Shape = ArcGISWrapper.ConvertToArcGISGeometry(p_Geometry)

                ' on WGS 1984 projection
                Dim latLngProjection As IGeographicCoordinateSystem
                Dim spatialReference As ISpatialReference = Nothing
                Dim spatialReferenceFactory As New SpatialReferenceEnvironment
                ' 4326 is the WGS 1984 geographic system, so the stored shape is read as longitude
                ' and latitude in degrees; Project below needs this source reference.
                latLngProjection = spatialReferenceFactory.CreateGeographicCoordinateSystem(4326) 'WGS1984
                spatialReference = latLngProjection
                feat.Shape.SpatialReference = spatialReference

                ' -------------------------------------------------------------

                ' project on a world cylindrical equal area projection
                Dim equalAreaProjection As IProjectedCoordinateSystem
                Dim projectSpatialReference As ISpatialReference = Nothing

                Dim sourceArea As IArea = feat.Shape
                equalAreaProjection = spatialReferenceFactory.CreateProjectedCoordinateSystem(esriSRProjCS4Type.esriSRProjCS_World_CylindricalEqualArea)
                ' Centroid X is longitude and Y is latitude, so a polygon centred at (10, 45) gets
                ' central meridian 10 and standard parallel 45, putting the least distortion at
                ' the shape.
                equalAreaProjection.StandardParallel1 = sourceArea.Centroid.Y
                equalAreaProjection.CentralMeridian(True) = sourceArea.Centroid.X
                equalAreaProjection.FalseEasting = 0
                equalAreaProjection.FalseNorthing = 0
                projectSpatialReference = equalAreaProjection
                ' With zero false easting and northing the origin sits at the centroid, so the
                ' domain allows 5,000 km either way from it.
                projectSpatialReference.SetDomain(-5000000, 5000000, -5000000, 5000000)

                ' get a clone of the feature and project it to compute the area in km2
                Dim clonedGeom As IClone = feat.Shape
                ' Projecting a clone leaves the stored shape in degrees; projecting feat.Shape
                ' directly would store metres.
                Dim projectedGeometry As IGeometry = clonedGeom.Clone
                projectedGeometry.Project(projectSpatialReference)
                Dim projectedArea As IArea = projectedGeometry
                ' The projected area is in square metres, so 2,500,000,000 divided by 1,000,000
                ' gives 2,500 km²; Math.Abs keeps the stored value non-negative.
                feat.Value(feat.Fields.FindField(k_AreaField)) = Math.Abs(projectedArea.Area / 1000000)
                row.Store()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overriden to keep the area field
    ''' </summary>
    ''' <param name="p_OutputGDBPath"></param>
    ''' <param name="p_Name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function SaveAs(ByRef p_OutputGDBPath As String, ByRef p_Name As String) As IFeatureClass Implements IDActiveAOIManager.SaveAs
        Return MyBase.SaveAs(p_OutputGDBPath, p_Name)
    End Function


    ''' <summary>
    ''' Get the AOI geometry stored in the feature class at the given path.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetPreviousAOIGeometry(ByRef p_Path As String) As IGeometricFigure Implements IDActiveAOIManager.GetPreviousAOIGeometry
        Dim l_geom As IGeometry = Nothing
        Dim l_FeatCursor As IFeatureCursor = Nothing

        'query
        Dim l_queryFilter As IQueryFilter = New QueryFilter

        Dim l_FeatureClass As IFeatureClass = Nothing


        Dim l_FeatureClassManager As DFeatureClassManager = New DFeatureClassManager
        ' A separate manager is used so this manager's m_FeatureClass is left as it is; only the
        ' versioned class name is shared.
        l_FeatureClass = l_FeatureClassManager.Create(p_Path, Me.m_FeatureClassName)

        l_queryFilter.WhereClause = ""

        If Not l_FeatureClass Is Nothing Then
            l_FeatCursor = l_FeatureClass.Search(l_queryFilter, False)

            If Not l_FeatCursor Is Nothing Then
                ' Only the first feature is read; unlike GetGeometry, extra features are not
                ' checked. An empty class gives no geometry.
                Dim feature As IFeature = l_FeatCursor.NextFeature
                If feature IsNot Nothing Then l_geom = feature.Shape
                ' The cursor is released right after the first read, so only the first feature is
                ' ever looked at.
                If System.Runtime.InteropServices.Marshal.IsComObject(l_FeatCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(l_FeatCursor)
            End If
        End If

        Return ArcGISWrapper.ConvertPolygon(l_geom)


    End Function

End Class
