Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Reflection
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Catalog

''' <summary>
''' All members are shared. The only state is the spatial reference, which is created on first use
''' and shared by all callers.
''' </summary>
Public Class UAOMapServices

#Region "Private constants"
    ''' <summary>
    ''' This is Nothing until SetSpatialReference runs; the geometry and georeferencing methods call
    ''' it on first use.
    ''' </summary>
    Private Shared m_SpatialReference As ESRI.ArcGIS.Geometry.ISpatialReference
    ''' <summary>
    ''' This is the WGS 1984 geographic system in degrees, which SetSpatialReference imports when no
    ''' reference is passed.
    ''' </summary>
    Private Const k_DefaultSpatialReferenceString As String = "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137,298.257223563]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.017453292519943295]]"
    Private Const k_WorldMercatorSpatialReferenceString As String = "PROJCS[""World_Mercator"",GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Mercator""],PARAMETER[""False_Easting"",0.0],PARAMETER[""False_Northing"",0.0],PARAMETER[""Central_Meridian"",0.0],PARAMETER[""Standard_Parallel_1"",0.0],UNIT[""Meter"",1.0]]"
#End Region

#Region "Public Static Methods"

#Region "Raster related methods"


    ''' <summary>
    ''' Georeferences the temporary raster <paramref name="p_Path"/> at
    ''' given coordinates and adds the raster to the Table of Contents.
    ''' </summary>
    ''' <param name="p_MxDocument">The map to which the raster is added.</param>
    ''' <param name="p_Path">The path to the temporary JPEG.</param>
    ''' <param name="p_Quadrangle">The quad that defines the georeferencing coordinates.</param>
    ''' <param name="p_UseTransparency">If True, set the 0 values to NULL.</param>
    ''' <returns>A raster layer if successful; otherwise, null.</returns>
    ''' <remarks>Deprecated, ArcGIS 9.3 alternative.</remarks>
    Public Shared Function GeorefRaster(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Path As String, ByVal p_Quadrangle As Quadrangle, Optional ByVal p_UseTransparency As Boolean = True) As ESRI.ArcGIS.Carto.IRasterLayer
        ' If a "georef_" copy in the same folder opens, it is used. Otherwise a first-order
        ' transform is fitted from the pixel corners to the quadrangle corners, saved as TIFF
        ' under the "georef_" name, and the layer is built from that file. The layer is not added
        ' to the map in this method.
        Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer = Nothing
        Dim rasterDataset As ESRI.ArcGIS.Geodatabase.IRasterDataset = Nothing

        Dim rasterWorkspace As ESRI.ArcGIS.Geodatabase.IRasterWorkspace2 = Nothing
        Dim workspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing

        ' The FileInfo is built outside the Try, so an empty or malformed path throws to the
        ' caller instead of showing a message box.
        Dim fileInfo As New FileInfo(p_Path)
        workspaceFactory = New RasterWorkspaceFactory

        Try
            ' Opening / creating rasterWorkspace using WorkspaceFactory
            If m_SpatialReference Is Nothing Then
                SetSpatialReference()
            End If
            ' The workspace is the folder that holds the image, so the source and its "georef_"
            ' copy must be in the same folder.
            rasterWorkspace = workspaceFactory.OpenFromFile(fileInfo.Directory.FullName, 0)

            If Not rasterWorkspace Is Nothing Then
                ' Open raster.
                ' We attempt to open it with the arcified filename. If it does not exist we assume
                ' a temporary filename.
                Try
                    ' If no "georef_" file exists, the exception is swallowed and the method goes
                    ' on to georeference the original. An existing copy is reused as it is and
                    ' p_Quadrangle is ignored, so a new quadrangle only takes effect once that
                    ' copy has been removed.
                    rasterDataset = rasterWorkspace.OpenRasterDataset("georef_" & fileInfo.Name)
                    If Not rasterDataset Is Nothing Then
                        ' Create raster layer from raster file and add it to map

                        rasterLayer = New RasterLayer
                        rasterLayer.CreateFromDataset(rasterDataset)
                    End If
                Catch ex As Exception
                End Try

                ' This is still Nothing when the cached copy failed to open, because the
                ' assignment above never completed.
                If rasterDataset Is Nothing Then
                    rasterDataset = rasterWorkspace.OpenRasterDataset(fileInfo.Name)

                    If Not rasterDataset Is Nothing Then
                        ' Get the raster band collection
                        Dim rasterBandCollection As IRasterBandCollection = New Raster
                        rasterBandCollection.AppendBands(rasterDataset)
                        Dim raster As IRaster2 = rasterBandCollection

                        ' ControlPoints of the Raster
                        Dim sourceControlPoints As IPointCollection = New Multipoint
                        ' ControlPoints of the Quadrangle
                        Dim targetControlPoints As IPointCollection = New Multipoint
                        Dim envControlPoints As IPointCollection = New ESRI.ArcGIS.Geometry.Polygon
                        ' gets properties of the raster to be georeferenced
                        Dim rasterProperties As IRasterProps = raster
                        Dim rasterDefaultProps As IRasterDefaultProps = raster
                        Dim point As ESRI.ArcGIS.Geometry.IPoint = Nothing
                        Dim geometryFromFile As ESRI.ArcGIS.Geometry.IGeometry = Nothing
                        ' Necessary for georeferencing: UnknownCoordinateSystem
                        Dim spatialReference As ESRI.ArcGIS.Geometry.ISpatialReference = New ESRI.ArcGIS.Geometry.UnknownCoordinateSystem

                        ' interpolation type
                        Dim rasterLayerHandler As IRaster = raster
                        ' Bilinear resampling is used when cell values are recomputed for the
                        ' transformed grid.
                        rasterLayerHandler.ResampleMethod = rstResamplingTypes.RSP_BilinearInterpolation

                        ' set background values to NULL
                        If p_UseTransparency Then
                            ' Cells with value 0 become NoData, so a black background draws as
                            ' empty.
                            rasterProperties.NoDataValue = 0
                        End If

                        ' defines the ControlPoints for the raster
                        point = New Point
                        ' The source corners are in pixel units with Y negative downward, in the
                        ' order UL, UR, LR, LL. For an 800 × 600 image they are (0,0), (800,0),
                        ' (800,-600), (0,-600). Source and target points are paired by index, so
                        ' this order must match the target order.
                        point.PutCoords(0, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(0, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        geometryFromFile = sourceControlPoints
                        geometryFromFile.SpatialReference = spatialReference

                        Dim validQuadrangle As IQuadrangle = p_Quadrangle.ValidQuadrangle()

                        point = New Point
                        ' The target corners follow the same UL, UR, LR, LL order as the pixel
                        ' corners, so each pair lines up by index.
                        point.PutCoords(validQuadrangle.UpperLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Latitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)             ' EnvControlPoints are actual Border (UL>UR>LR>LL)
                        envControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(validQuadrangle.UpperRightPoint.Longitude, validQuadrangle.UpperRightPoint.Latitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)
                        envControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(validQuadrangle.LowerRightPoint.Longitude, validQuadrangle.LowerRightPoint.Latitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)
                        envControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(validQuadrangle.LowerLeftPoint.Longitude, validQuadrangle.LowerLeftPoint.Latitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)
                        envControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(validQuadrangle.UpperLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Latitude)
                        point.SpatialReference = m_SpatialReference
                        envControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        geometryFromFile = targetControlPoints
                        geometryFromFile.SpatialReference = m_SpatialReference


                        Dim envGeometryFromFile As ESRI.ArcGIS.Geometry.IPolygon = envControlPoints
                        MsgBox(envGeometryFromFile.ExteriorRingCount)

                        ' define a PolynomialXform by two sets of corresponding points
                        Dim polynomialXform As IPolynomialXform = New PolynomialXform
                        ' A first-order fit is affine, with six coefficients. Four point pairs
                        ' overdetermine it, so a quadrangle that is not a parallelogram is matched
                        ' only approximately at its corners.
                        polynomialXform.DefineFromControlPoints(sourceControlPoints, targetControlPoints, 1)

                        polynomialXform.SpatialReference = spatialReference

                        Dim extent As IEnvelope = rasterProperties.Extent
                        Dim tmpWidth As Integer = rasterProperties.Width
                        Dim tmpHeight As Integer = rasterProperties.Height
                        ' TransformExtent works in place, so it gets a clone. The raster's own
                        ' extent stays as the input to TransformCellsize.
                        Dim originalExt As IClone = TryCast(extent, IClone)
                        Dim updateExtent As IClone = originalExt.Clone()

                        Dim defaultPixelSizeX As Double = rasterDefaultProps.DefaultPixelWidth
                        Dim defaultPixelSizeY As Double = rasterDefaultProps.DefaultPixelHeight
                        ' The transform has to be attached first, because the two calls below go
                        ' through raster.GeodataXform.
                        raster.GeodataXform = polynomialXform

                        ' The pixel sizes are passed by reference and come back in target units
                        ' (degrees). The width and height below divide by them.
                        raster.GeodataXform.TransformCellsize(esriTransformDirection.esriTransformForward, defaultPixelSizeX, defaultPixelSizeY, extent)

                        raster.GeodataXform.TransformExtent(esriTransformDirection.esriTransformForward, TryCast(updateExtent, ESRI.ArcGIS.Geometry.IEnvelope))

                        originalExt = updateExtent
                        rasterProperties = raster

                        Dim envBuffer As ESRI.ArcGIS.Geometry.IEnvelope = originalExt.Clone()

                        rasterProperties.Extent = envBuffer

                        ' Column and row counts are extent divided by cell size. For example, 0.5°
                        ' wide at 0.000625° per cell gives 800 columns. The Double quotient is
                        ' rounded when it is assigned to the integer property.
                        rasterProperties.Width = envBuffer.Width / defaultPixelSizeX
                        rasterProperties.Height = envBuffer.Height / defaultPixelSizeY

                        ' set background values to NULL
                        If p_UseTransparency Then
                            ' This is set again on the transformed raster so the saved file keeps
                            ' 0 as NoData when transparency is on.
                            rasterProperties.NoDataValue = 0
                        Else
                            rasterProperties.NoDataValue = 256
                        End If

                        ' Saves the raster
                        Dim saveAsDataset As ISaveAs2 = raster
                        ' The TIFF is written under the "georef_" name in the source folder, which
                        ' is the name the lookup at the start of this method tries on the next
                        ' call.
                        Dim outputRasterDataset As IRasterDataset = saveAsDataset.SaveAs("georef_" & fileInfo.Name, rasterWorkspace, "TIFF")

                        ' Create raster layer from raster file and add it to map
                        rasterLayer = New RasterLayerClass
                        rasterLayer.CreateFromDataset(outputRasterDataset)

                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are shown to the user instead of being thrown, so callers must check the
            ' result for Nothing.
            MsgBox(ex.Message)
        End Try
        Return rasterLayer
    End Function


    ''' <summary>
    ''' Georeferences the temporary raster <paramref name="p_Path"/> at
    ''' given coordinates and adds the raster to the Table of Contents.
    ''' </summary>
    ''' <param name="p_MxDocument">The map to which the raster is added.</param>
    ''' <param name="p_Path">The path to the temporary JPEG.</param>
    ''' <param name="p_Quadrangle">The quad that defines the georeferencing coordinates.</param>
    ''' <param name="p_UseTransparency">If True, set the 0 values to NULL.</param>
    ''' <returns>A raster layer if successful; otherwise, null.</returns>
    Public Shared Function GeolocateRasterV10_1(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Path As String, ByVal p_Quadrangle As Quadrangle, Optional ByVal p_UseTransparency As Boolean = True) As ESRI.ArcGIS.Carto.IRasterLayer
        ' This uses the same lookup and pixel control points as GeorefRaster, with two
        ' differences. The cached name gets an extra ".png", and the targets are the bounding
        ' rectangle of the quadrangle rather than its corners. The result is an in-memory raster
        ' with the transform attached.
        Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer = Nothing
        Dim rasterDataset As ESRI.ArcGIS.Geodatabase.IRasterDataset = Nothing

        Dim rasterWorkspace As ESRI.ArcGIS.Geodatabase.IRasterWorkspace2 = Nothing
        Dim workspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing

        Dim fileInfo As New FileInfo(p_Path)
        workspaceFactory = New RasterWorkspaceFactory

        Try
            ' Opening / creating rasterWorkspace using WorkspaceFactory
            If m_SpatialReference Is Nothing Then
                SetSpatialReference()
            End If
            rasterWorkspace = workspaceFactory.OpenFromFile(fileInfo.Directory.FullName, 0)

            If Not rasterWorkspace Is Nothing Then
                ' Open raster.
                ' We attempt to open it with the arcified filename. If it does not exist we assume
                ' a temporary filename.
                Try
                    ' ".png" is appended after the full name, so "scene.jpg" is looked up as
                    ' "georef_scene.jpg.png". This method never writes that file.
                    rasterDataset = rasterWorkspace.OpenRasterDataset("georef_" & fileInfo.Name & ".png")
                    If Not rasterDataset Is Nothing Then
                        ' Create raster layer from raster file and add it to map

                        rasterLayer = New RasterLayerClass
                        rasterLayer.CreateFromDataset(rasterDataset)
                    End If
                Catch ex As Exception
                End Try

                If rasterDataset Is Nothing Then
                    rasterDataset = rasterWorkspace.OpenRasterDataset(fileInfo.Name)

                    If Not rasterDataset Is Nothing Then
                        ' Get the raster band collection
                        Dim rasterBandCollection As IRasterBandCollection = New Raster
                        rasterBandCollection.AppendBands(rasterDataset)
                        Dim raster As IRaster2 = rasterBandCollection

                        ' ControlPoints of the Raster
                        Dim sourceControlPoints As IPointCollection = New Multipoint
                        ' ControlPoints of the Quadrangle
                        Dim targetControlPoints As IPointCollection = New Multipoint
                        ' gets properties of the raster to be georeferenced
                        Dim rasterProperties As IRasterProps = raster
                        Dim rasterDefaultProps As IRasterDefaultProps = raster
                        Dim point As ESRI.ArcGIS.Geometry.IPoint = Nothing
                        Dim geometryFromFile As ESRI.ArcGIS.Geometry.IGeometry = Nothing
                        ' Necessary for georeferencing: UnknownCoordinateSystem
                        Dim spatialReference As ESRI.ArcGIS.Geometry.ISpatialReference = New ESRI.ArcGIS.Geometry.UnknownCoordinateSystem

                        ' interpolation type
                        Dim rasterLayerHandler As IRaster = raster
                        rasterLayerHandler.ResampleMethod = rstResamplingTypes.RSP_BilinearInterpolation

                        ' set background values to NULL
                        If p_UseTransparency Then
                            rasterProperties.NoDataValue = 0
                        End If

                        ' defines the ControlPoints for the raster
                        point = New Point
                        point.PutCoords(0, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(0, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        geometryFromFile = sourceControlPoints
                        geometryFromFile.SpatialReference = spatialReference

                        ' creates quadrangle and sorts its points to create valid polygon structure (uppperleft - upperright - lowerright - lowerleft)
                        ' (should maybe be changed because it leads to problems when the image is below the quadrangle (upperleft has a negative latitude)

                        Dim validQuadrangle As IQuadrangle = p_Quadrangle.ValidQuadrangle()

                        Dim lowerLeft As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim upperLeft As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim upperRight As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim lowerRight As ESRI.ArcGIS.Geometry.IPoint = New Point


                        lowerLeft.PutCoords(validQuadrangle.LowerLeftPoint.Longitude, validQuadrangle.LowerLeftPoint.Latitude)
                        upperLeft.PutCoords(validQuadrangle.UpperLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Latitude)
                        upperRight.PutCoords(validQuadrangle.UpperRightPoint.Longitude, validQuadrangle.UpperRightPoint.Latitude)
                        lowerRight.PutCoords(validQuadrangle.LowerRightPoint.Longitude, validQuadrangle.LowerRightPoint.Latitude)

                        lowerLeft.SpatialReference = m_SpatialReference
                        upperLeft.SpatialReference = m_SpatialReference
                        upperRight.SpatialReference = m_SpatialReference
                        lowerRight.SpatialReference = m_SpatialReference

                        Dim validBorderList As New ArrayList
                        validBorderList.Add(lowerLeft)
                        validBorderList.Add(upperLeft)
                        validBorderList.Add(upperRight)
                        validBorderList.Add(lowerRight)


                        'sorting the points lat & long value from lowest to highest value to create Quader
                        Dim listOfLong As New ArrayList
                        listOfLong.Add(validQuadrangle.LowerLeftPoint.Longitude)
                        listOfLong.Add(validQuadrangle.UpperLeftPoint.Longitude)
                        listOfLong.Add(validQuadrangle.UpperRightPoint.Longitude)
                        listOfLong.Add(validQuadrangle.LowerRightPoint.Longitude)

                        listOfLong.Sort()


                        Dim listOfLat As New ArrayList
                        listOfLat.Add(validQuadrangle.LowerLeftPoint.Latitude)
                        listOfLat.Add(validQuadrangle.UpperLeftPoint.Latitude)
                        listOfLat.Add(validQuadrangle.UpperRightPoint.Latitude)
                        listOfLat.Add(validQuadrangle.LowerRightPoint.Latitude)

                        listOfLat.Sort()


                        'not needed because of Quader creation
                        Dim upperPointsList As New ArrayList
                        Dim lowerPointsList As New ArrayList

                        For i As Integer = 0 To 3
                            Dim checkPoint As ESRI.ArcGIS.Geometry.IPoint = validBorderList.Item(i)


                            If checkPoint.Y > listOfLat.Item(1) Then
                                upperPointsList.Add(checkPoint)
                            Else
                                lowerPointsList.Add(checkPoint)
                            End If


                        Next i


                        'Create rectangle (i.e. upperLeft is first shows in case existent, first search for minimum)
                        Dim southWestLongitude As Double = Math.Min(validQuadrangle.LowerLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Longitude)
                        ' The rectangle takes the outermost coordinate of the two corners on each
                        ' side. With UL (10.0, 50.2), UR (10.5, 50.3), LR (10.6, 49.9) and LL
                        ' (10.1, 49.8), it spans 10.0 to 10.6 east and 49.8 to 50.3 north. Any
                        ' rotation or skew in the quadrangle is dropped, and the image is
                        ' stretched to fill the rectangle.
                        Dim southWestLatitude As Double = Math.Min(validQuadrangle.LowerLeftPoint.Latitude, validQuadrangle.LowerRightPoint.Latitude)

                        'Create rectangle (i.e. upperRight is last shows in case existent, first search for maximum)
                        Dim northEastLongitude As Double = Math.Max(validQuadrangle.LowerRightPoint.Longitude, validQuadrangle.UpperRightPoint.Longitude)
                        Dim northEastLatitude As Double = Math.Max(validQuadrangle.UpperLeftPoint.Latitude, validQuadrangle.UpperRightPoint.Latitude)


                        ' create target control points from rectangle
                        point = New Point
                        ' The UL, UR, LR, LL order matches the pixel corners index for index.
                        point.PutCoords(southWestLongitude, northEastLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)             ' Border (UL>UR>LR>LL)

                        point = New Point
                        point.PutCoords(northEastLongitude, northEastLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(northEastLongitude, southWestLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(southWestLongitude, southWestLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)


                        ' define a PolynomialXform by two sets of corresponding points
                        Dim polynomialXform As IPolynomialXform = New PolynomialXform

                        ' A pixel rectangle mapped onto an axis-aligned rectangle is a pure scale
                        ' and shift, so the four pairs fit the affine transform exactly.
                        polynomialXform.DefineFromControlPoints(sourceControlPoints, targetControlPoints, 1)

                        polynomialXform.SpatialReference = spatialReference


                        ' gets rasterDataset properties for transforming
                        Dim extent As IEnvelope = rasterProperties.Extent
                        Dim tmpWidth As Integer = rasterProperties.Width
                        Dim tmpHeight As Integer = rasterProperties.Height
                        Dim originalExt As IClone = TryCast(extent, IClone)
                        Dim updateExtent As IClone = originalExt.Clone()

                        Dim defaultPixelSizeX As Double = rasterDefaultProps.DefaultPixelWidth
                        Dim defaultPixelSizeY As Double = rasterDefaultProps.DefaultPixelHeight
                        raster.GeodataXform = polynomialXform


                        ' adjusts extents of raster
                        raster.GeodataXform.TransformCellsize(esriTransformDirection.esriTransformForward, defaultPixelSizeX, defaultPixelSizeY, extent)
                        raster.GeodataXform.TransformExtent(esriTransformDirection.esriTransformForward, TryCast(updateExtent, ESRI.ArcGIS.Geometry.IEnvelope))

                        originalExt = updateExtent
                        rasterProperties = raster

                        Dim envBuffer As ESRI.ArcGIS.Geometry.IEnvelope = originalExt.Clone()

                        rasterProperties.Extent = envBuffer

                        rasterProperties.Width = envBuffer.Width / defaultPixelSizeX
                        rasterProperties.Height = envBuffer.Height / defaultPixelSizeY

                        ' set background values to NULL
                        If p_UseTransparency Then
                            rasterProperties.NoDataValue = 0
                        End If

                        ' Create raster layer from geolocated raster
                        rasterLayer = New RasterLayerClass
                        ' The layer is built on the in-memory raster; the transform is not saved
                        ' with the source file.
                        rasterLayer.CreateFromRaster(raster)

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return rasterLayer
    End Function

    ''' <summary>
    ''' Georeferences the temporary raster <paramref name="p_Path"/> at
    ''' given coordinates and adds the raster to the Table of Contents.
    ''' </summary>
    ''' <param name="p_MxDocument">The map to which the raster is added.</param>
    ''' <param name="p_Path">The path to the temporary JPEG.</param>
    ''' <param name="p_Quadrangle">The quad that defines the georeferencing coordinates.</param>
    ''' <param name="p_UseTransparency">If True, set the 0 values to NULL.</param>
    ''' <returns>A raster layer if successful; otherwise, null.</returns>
    Public Shared Function GeolocateRaster(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Path As String, ByVal p_Quadrangle As Quadrangle, Optional ByVal p_UseTransparency As Boolean = True) As ESRI.ArcGIS.Carto.IRasterLayer
        ' This uses the same lookup and rectangle targets as GeolocateRasterV10_1. The warp is
        ' applied with RasterGeometryProc to a default raster of the dataset instead of through a
        ' PolynomialXform.
        Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer = Nothing
        Dim rasterDataset As ESRI.ArcGIS.Geodatabase.IRasterDataset = Nothing

        Dim rasterWorkspace As ESRI.ArcGIS.Geodatabase.IRasterWorkspace2 = Nothing
        Dim workspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing

        Dim fileInfo As New FileInfo(p_Path)
        workspaceFactory = New RasterWorkspaceFactory

        Try
            ' Opening / creating rasterWorkspace using WorkspaceFactory
            If m_SpatialReference Is Nothing Then
                SetSpatialReference()
            End If
            rasterWorkspace = workspaceFactory.OpenFromFile(fileInfo.Directory.FullName, 0)

            If Not rasterWorkspace Is Nothing Then
                ' Open raster.
                ' We attempt to open it with the arcified filename. If it does not exist we assume
                ' a temporary filename.
                Try
                    rasterDataset = rasterWorkspace.OpenRasterDataset("georef_" & fileInfo.Name & ".png")
                    If Not rasterDataset Is Nothing Then
                        ' Create raster layer from raster file and add it to map

                        rasterLayer = New RasterLayerClass
                        rasterLayer.CreateFromDataset(rasterDataset)
                    End If
                Catch ex As Exception
                End Try

                If rasterDataset Is Nothing Then
                    rasterDataset = rasterWorkspace.OpenRasterDataset(fileInfo.Name)

                    If Not rasterDataset Is Nothing Then

                        ' Get the raster band collection
                        Dim rasterBandCollection As IRasterBandCollection = New Raster
                        rasterBandCollection.AppendBands(rasterDataset)
                        Dim raster As IRaster2 = rasterBandCollection

                        ' ControlPoints of the Raster
                        Dim sourceControlPoints As IPointCollection = New Multipoint
                        ' ControlPoints of the Quadrangle
                        Dim targetControlPoints As IPointCollection = New Multipoint
                        ' gets properties of the raster to be georeferenced
                        Dim rasterProperties As IRasterProps = raster
                        Dim rasterDefaultProps As IRasterDefaultProps = raster
                        Dim point As ESRI.ArcGIS.Geometry.IPoint = Nothing
                        Dim geometryFromFile As ESRI.ArcGIS.Geometry.IGeometry = Nothing
                        ' Necessary for georeferencing: UnknownCoordinateSystem
                        Dim spatialReference As ESRI.ArcGIS.Geometry.ISpatialReference = New ESRI.ArcGIS.Geometry.UnknownCoordinateSystem

                        ' interpolation type
                        Dim rasterLayerHandler As IRaster = raster
                        rasterLayerHandler.ResampleMethod = rstResamplingTypes.RSP_BilinearInterpolation

                        ' set background values to NULL
                        If p_UseTransparency Then
                            rasterProperties.NoDataValue = 0
                        End If

                        ' defines the ControlPoints for the raster
                        point = New Point
                        point.PutCoords(0, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(rasterProperties.Width, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(0, 0 - rasterProperties.Height)
                        point.SpatialReference = spatialReference
                        sourceControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        geometryFromFile = sourceControlPoints
                        geometryFromFile.SpatialReference = spatialReference

                        ' creates quadrangle and sorts its points to create valid polygon structure (uppperleft - upperright - lowerright - lowerleft)
                        ' (should maybe be changed because it leads to problems when the image is below the quadrangle (upperleft has a negative latitude)

                        Dim validQuadrangle As IQuadrangle = p_Quadrangle.ValidQuadrangle()

                        Dim lowerLeft As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim upperLeft As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim upperRight As ESRI.ArcGIS.Geometry.IPoint = New Point
                        Dim lowerRight As ESRI.ArcGIS.Geometry.IPoint = New Point


                        lowerLeft.PutCoords(validQuadrangle.LowerLeftPoint.Longitude, validQuadrangle.LowerLeftPoint.Latitude)
                        upperLeft.PutCoords(validQuadrangle.UpperLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Latitude)
                        upperRight.PutCoords(validQuadrangle.UpperRightPoint.Longitude, validQuadrangle.UpperRightPoint.Latitude)
                        lowerRight.PutCoords(validQuadrangle.LowerRightPoint.Longitude, validQuadrangle.LowerRightPoint.Latitude)

                        lowerLeft.SpatialReference = m_SpatialReference
                        upperLeft.SpatialReference = m_SpatialReference
                        upperRight.SpatialReference = m_SpatialReference
                        lowerRight.SpatialReference = m_SpatialReference

                        Dim validBorderList As New ArrayList
                        validBorderList.Add(lowerLeft)
                        validBorderList.Add(upperLeft)
                        validBorderList.Add(upperRight)
                        validBorderList.Add(lowerRight)


                        'sorting the points lat & long value from lowest to highest value to create Quader
                        Dim listOfLong As New ArrayList
                        listOfLong.Add(validQuadrangle.LowerLeftPoint.Longitude)
                        listOfLong.Add(validQuadrangle.UpperLeftPoint.Longitude)
                        listOfLong.Add(validQuadrangle.UpperRightPoint.Longitude)
                        listOfLong.Add(validQuadrangle.LowerRightPoint.Longitude)

                        listOfLong.Sort()


                        Dim listOfLat As New ArrayList
                        listOfLat.Add(validQuadrangle.LowerLeftPoint.Latitude)
                        listOfLat.Add(validQuadrangle.UpperLeftPoint.Latitude)
                        listOfLat.Add(validQuadrangle.UpperRightPoint.Latitude)
                        listOfLat.Add(validQuadrangle.LowerRightPoint.Latitude)

                        listOfLat.Sort()


                        'not needed because of Quader creation
                        Dim upperPointsList As New ArrayList
                        Dim lowerPointsList As New ArrayList

                        For i As Integer = 0 To 3
                            Dim checkPoint As ESRI.ArcGIS.Geometry.IPoint = validBorderList.Item(i)


                            If checkPoint.Y > listOfLat.Item(1) Then
                                upperPointsList.Add(checkPoint)
                            Else
                                lowerPointsList.Add(checkPoint)
                            End If


                        Next i


                        'Create rectangle (i.e. upperLeft is first shows in case existent, first search for minimum)
                        Dim southWestLongitude As Double = Math.Min(validQuadrangle.LowerLeftPoint.Longitude, validQuadrangle.UpperLeftPoint.Longitude)
                        ' Each side of the rectangle takes the outermost coordinate of its two
                        ' corners, so rotation or skew in the quadrangle is dropped.
                        Dim southWestLatitude As Double = Math.Min(validQuadrangle.LowerLeftPoint.Latitude, validQuadrangle.LowerRightPoint.Latitude)

                        'Create rectangle (i.e. upperRight is last shows in case existent, first search for maximum)
                        Dim northEastLongitude As Double = Math.Max(validQuadrangle.LowerRightPoint.Longitude, validQuadrangle.UpperRightPoint.Longitude)
                        Dim northEastLatitude As Double = Math.Max(validQuadrangle.UpperLeftPoint.Latitude, validQuadrangle.UpperRightPoint.Latitude)


                        ' create target control points from rectangle
                        point = New Point
                        point.PutCoords(southWestLongitude, northEastLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)             ' Border (UL>UR>LR>LL)

                        point = New Point
                        point.PutCoords(northEastLongitude, northEastLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(northEastLongitude, southWestLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        point = New Point
                        point.PutCoords(southWestLongitude, southWestLatitude)
                        point.SpatialReference = m_SpatialReference
                        targetControlPoints.AddPoint(point, Type.Missing, Type.Missing)

                        Dim rasterGeometryProc As IRasterGeometryProc = New RasterGeometryProc

                        Dim defaultRaster As IRaster = rasterDataset.CreateDefaultRaster()

                        ' Transforms with a first order polynomial (affine) transformation
                        rasterGeometryProc.Warp(sourceControlPoints, targetControlPoints, esriGeoTransTypeEnum.esriGeoTransPolyOrder1, defaultRaster)
                        ' Register follows Warp on the same raster and stores the warp with the
                        ' source dataset. The layer below is built from that raster.
                        rasterGeometryProc.Register(defaultRaster)

                        ' Create raster layer from geolocated raster
                        rasterLayer = New RasterLayerClass
                        rasterLayer.CreateFromRaster(defaultRaster)

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return rasterLayer
    End Function
    ''' <summary>
    ''' Return the GroupLayer <paramref name="p_Name"/> in <paramref name="p_MxDocument"/>.
    ''' If the layer does not exist, a new layer is added.
    ''' </summary>
    ''' <param name="p_MxDocument">The MxDocument to get the layer from.</param>
    ''' <param name="p_Name">The name of the layer.</param>
    ''' <returns>The GroupLayer named <paramref name="p_Name"/>.</returns>
    Public Shared Function AddGroupLayer(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Name As String) As ESRI.ArcGIS.Carto.IGroupLayer
        ' A group is created only when no layer of any type has this name anywhere in the tree. If
        ' one exists, Nothing is returned and the existing group must be fetched with
        ' GetGroupLayerRecursive. New groups go at the top level of the focus map, and exceptions
        ' are swallowed.
        Dim groupLayer As ESRI.ArcGIS.Carto.IGroupLayer = Nothing
        Try
            If GetLayerRecursive(p_MxDocument, p_Name) Is Nothing Then
                groupLayer = New ESRI.ArcGIS.Carto.GroupLayer
                groupLayer.Name = p_Name


                p_MxDocument.FocusMap.AddLayer(groupLayer)
            End If
        Catch ex As Exception
        End Try
        Return groupLayer
    End Function

    ''' <summary>
    ''' Adds a feature layer with the <paramref name="p_Name"/> referencing the <paramref name="p_FeatureClass"/>
    ''' to the given group layer <paramref name="p_ParentGroupName"/> in <paramref name="p_MxDocument"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_Name">The name of the new feature layer.</param>
    ''' <param name="p_FeatureClass">The referenced feature class for the layer.</param>
    ''' <param name="p_ParentGroupName">The name of the parent GroupLayer, if empty, root is assumed.</param>
    ''' <param name="p_LyrFilename">The layer file to be used for the new layer.</param>
    ''' <returns>The new feature layer.</returns>
    Public Shared Function AddFeatureLayer(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Name As String, ByRef p_FeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass, ByRef p_ParentGroupName As String, ByRef p_LyrFilename As String) As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim groupLayer As ESRI.ArcGIS.Carto.IGroupLayer = Nothing
        Dim featLayer As ESRI.ArcGIS.Carto.IFeatureLayer = Nothing
        Try
            ' use rule-less layer as basis
            Dim gxLayer As ESRI.ArcGIS.Catalog.IGxLayer = New ESRI.ArcGIS.Catalog.GxLayer
            Dim gxFile As ESRI.ArcGIS.Catalog.IGxFile = CType(gxLayer, ESRI.ArcGIS.Catalog.IGxFile)

            ' The layer file only supplies the starting properties, since its name and feature
            ' class are replaced below. If the file does not hold a feature layer, the assignment
            ' fails and the swallowed exception leaves Nothing as the result.
            If p_LyrFilename <> "" Then
                ' load (initial) layer file if given
                gxFile.Path = p_LyrFilename
                featLayer = gxLayer.Layer
            Else
                ' create new feature layer
                featLayer = New ESRI.ArcGIS.Carto.FeatureLayer
            End If

            featLayer.Name = p_Name
            featLayer.FeatureClass = p_FeatureClass
            If p_ParentGroupName = "" Then
                p_MxDocument.FocusMap.AddLayer(featLayer)
            Else
                ' If the named group is not found, the new layer is added nowhere but is still
                ' returned.
                groupLayer = GetGroupLayerRecursive(p_MxDocument, p_ParentGroupName)
                If Not groupLayer Is Nothing Then
                    Dim contentsView As IContentsView = Nothing
                    groupLayer.Add(featLayer)

                    ' refresh map
                    contentsView = p_MxDocument.CurrentContentsView
                    ' Only the group branch refreshes the table of contents so the nested layer
                    ' shows at once.
                    contentsView.Refresh(Nothing)
                End If
            End If
        Catch ex As Exception
        End Try
        Return featLayer
    End Function

    ''' <summary>
    ''' Adds a <paramref name="p_RasterLayer"/> with the given <paramref
    ''' name="p_RasterLayer"/> to the given group layer <paramref
    ''' name="p_ParentGroupName"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_Name">The name of the new rasert layer.</param>
    ''' <param name="p_RasterLayer">The raster layer to be added.</param>
    ''' <param name="p_ParentGroupName">The name of the parent GroupLayer, if empty, root is assumed.</param>
    ''' <returns>The added rasster layer.</returns>
    Public Shared Function AddRasterLayer(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Name As String, ByRef p_RasterLayer As ESRI.ArcGIS.Carto.IRasterLayer, ByRef p_ParentGroupName As String, ByRef p_LyrFilename As String) As ESRI.ArcGIS.Carto.IRasterLayer
        Dim groupLayer As ESRI.ArcGIS.Carto.IGroupLayer = Nothing
        Dim rasterLayer As ESRI.ArcGIS.Carto.IRasterLayer = Nothing
        Try
            If p_ParentGroupName = "" Then
                p_MxDocument.FocusMap.AddLayer(p_RasterLayer)
                ' At the top level the layer is added without the background transparency set up
                ' for grouped layers.
                rasterLayer = p_RasterLayer
            Else
                groupLayer = GetGroupLayerRecursive(p_MxDocument, p_ParentGroupName)
                If Not groupLayer Is Nothing Then
                    Dim contentsView As IContentsView = Nothing
                    groupLayer.Add(p_RasterLayer)

                    ' The result is assigned before the renderer cast. If the renderer is not a
                    ' stretch renderer and the cast throws, the caller still gets the layer that
                    ' was already added.
                    rasterLayer = p_RasterLayer

                    ' Add dynamic transparency to the layer
                    Dim rasterStretch2 As IRasterStretch2 = CType(rasterLayer.Renderer, IRasterStretch2)
                    rasterStretch2.Background = True
                    If rasterStretch2.Background Then
                        Dim backgroundColor As ESRI.ArcGIS.Display.IColor = New ESRI.ArcGIS.Display.RgbColor
                        ' Background pixels are drawn with a null colour, which leaves them
                        ' transparent on the map.
                        backgroundColor.RGB = 0
                        backgroundColor.NullColor = True
                        rasterStretch2.BackgroundColor = backgroundColor
                    End If

                    ' refresh map
                    contentsView = p_MxDocument.CurrentContentsView
                    contentsView.Refresh(Nothing)
                End If
            End If
        Catch ex As Exception
        End Try
        Return rasterLayer
    End Function

    ''' <summary>
    ''' Return the ILayer <paramref name="p_Name"/> in <paramref name="p_MxDocument"/>.
    ''' If the layer does not exist, it returns null.
    ''' </summary>
    ''' <param name="p_MxDocument">The MxDocument to get the layer from.</param>
    ''' <param name="p_Name">The name of the layer.</param>
    ''' <returns>The ILayer named <paramref name="p_Name"/>.</returns>
    Public Shared Function GetLayer(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Name As String) As ESRI.ArcGIS.Carto.ILayer
        Dim i As Integer
        Dim found As Boolean = False

        Dim layer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Try
            ' Only top-level layers are searched, and the search stops at the first name match, so
            ' nested layers are not found.
            While Not found And i < p_MxDocument.FocusMap.LayerCount
                layer = p_MxDocument.FocusMap.Layer(i)
                If layer.Name = p_Name Then
                    found = True
                End If
                i += 1
            End While
        Catch ex As Exception
        End Try

        If Not found Then
            layer = Nothing
        End If

        Return layer
    End Function
    ''' <summary>
    ''' Returns the GroupLayer <paramref name="p_Name"/> in <paramref
    ''' name="p_MxDocument"/> recursively. If the layer does not exist, it
    ''' returns null.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_Name">The name of the layer.</param>
    ''' <returns>The GroupLayer with name <paramref name="p_Name"/> or null.</returns>
    Public Shared Function GetGroupLayerRecursive(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByVal p_Name As String) As ESRI.ArcGIS.Carto.IGroupLayer
        Dim layers As IEnumLayer
        Dim layer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Dim found As Boolean = False
        Dim groupLayer As IGroupLayer = Nothing

        ' Nested layers are enumerated too. The first group layer with the name wins, and
        ' non-group layers with the same name are skipped. Unlike GetLayerRecursive, there is no
        ' LayerCount check before Layers is called.
        layers = p_MxDocument.FocusMap.Layers(Nothing, True)
        layers.Reset()
        layer = layers.Next
        While (Not layer Is Nothing) And Not found
            If (layer.Name = p_Name) And TypeOf (layer) Is IGroupLayer Then
                found = True
                groupLayer = CType(layer, IGroupLayer)
            Else
                layer = layers.Next
            End If
        End While

        Return groupLayer
    End Function

    ''' <summary>
    ''' Return the ILayer <paramref name="p_Name"/> in <paramref name="p_MxDocument"/>.
    ''' This method traverses through the layers recursively,
    ''' so that sub-items can be retrieved from grouped layers.
    ''' </summary>
    ''' <param name="p_MxDocument">The MxDocument to get the layer from.</param>
    ''' <param name="p_Name">The name of the layer.</param>
    ''' <returns>The ILayer named <paramref name="p_Name"/> or null.</returns>
    Public Shared Function GetLayerRecursive(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByVal p_Name As String) As ESRI.ArcGIS.Carto.ILayer
        Dim layers As IEnumLayer
        Dim layer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Dim found As Boolean = False

        ' This returns the first layer of any type with the name, groups included. If a group and
        ' a data layer share a name, whichever is enumerated first wins. The LayerCount check
        ' keeps Layers from being called on an empty map.
        If p_MxDocument.FocusMap.LayerCount > 0 Then
            layers = p_MxDocument.FocusMap.Layers(Nothing, True)
            layers.Reset()
            layer = layers.Next
            While (Not layer Is Nothing) And Not found
                If (layer.Name = p_Name) Then
                    found = True
                Else
                    layer = layers.Next
                End If
            End While
        End If

        If found Then
            Return layer
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Deletes the layer with name <paramref name="p_Name"/> in <paramref
    ''' name="p_MxDocument"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_Name">The name of the Layer to be removed.</param>
    ''' <remarks>If no layer with that name exists, nothing happens.</remarks>
    Public Shared Sub RemoveLayer(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByVal p_Name As String)
        ' Only the first match is deleted; other layers with the same name stay.
        Dim layer As ESRI.ArcGIS.Carto.ILayer = GetLayerRecursive(p_MxDocument, p_Name)
        If Not layer Is Nothing Then
            p_MxDocument.FocusMap.DeleteLayer(layer)
        End If
    End Sub

    ''' <summary>
    ''' Returns the name of the layer ( group layer ) that contains the layer
    ''' with name <paramref name="p_LayerName"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_Layer">The ( group ) layer to be examined. This can be null, the map then serves as root.</param>
    ''' <param name="p_LayerName">The name of the layer to be searched for.</param>
    ''' <returns>The name of the group layer, empty string when not found.</returns>
    Public Shared Function FindContainingLayerName(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Layer As ESRI.ArcGIS.Carto.ILayer, ByRef p_LayerName As String) As String
        ' The result is "" for a top-level match (the map, as AddRasterLayer expects it) and when
        ' the name is absent, and the direct parent group's name for a nested match. With group
        ' "Sat" at the top level holding "A", searching for "A" from Nothing returns "Sat".
        Dim i As Integer = 0
        Dim tempLayer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Dim result As String = ""

        If p_Layer Is Nothing Then
            Dim mapLayers As IMapLayers
            Dim layerCount As Integer

            ' if group layer is null, layer is in root, iterate through root layers
            mapLayers = CType(p_MxDocument.FocusMap, IMapLayers)
            layerCount = mapLayers.LayerCount

            ' The result = "" condition ends the loop as soon as a nested search returns a name.
            While i < layerCount And result = ""
                tempLayer = mapLayers.Layer(i)
                If tempLayer.Name = p_LayerName Then
                    result = ""
                    Return result
                End If
                If TypeOf (tempLayer) Is IGroupLayer Then
                    result = FindContainingLayerName(p_MxDocument, tempLayer, p_LayerName)
                End If
                i += 1
            End While
        Else
            ' use group layer given as method param
            Dim compLayers As ICompositeLayer
            Dim layerCount As Integer

            compLayers = CType(p_Layer, ICompositeLayer)
            layerCount = compLayers.Count

            While i < layerCount And result = ""
                tempLayer = compLayers.Layer(i)
                If tempLayer.Name = p_LayerName Then
                    result = p_Layer.Name
                    Return result
                End If
                If TypeOf (tempLayer) Is IGroupLayer Then
                    result = FindContainingLayerName(p_MxDocument, tempLayer, p_LayerName)
                End If
                i += 1
            End While
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns the names of the layers in the focused map that start with <paramref
    ''' name="p_StartsWith"/> (empty to return all). If the param is empty, all names are returned.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_StartsWith">The string that will be used as the start of
    ''' the name of the searched layers. Empty to return all names.</param>
    ''' <returns>A collection with the names of the layers with names starting
    ''' with <paramref name="p_StartsWith"></paramref>.</returns>
    Public Shared Function GetLayerNamesRecursive(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, Optional ByRef p_StartsWith As String = "") As Generic.List(Of String)
        Dim layers As IEnumLayer
        Dim layer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Dim layerNames As New Generic.List(Of String)

        ' Group layer names are listed alongside their children, and duplicate names are kept.
        ' StartsWith here is case-sensitive and culture-sensitive.
        layers = p_MxDocument.FocusMap.Layers(Nothing, True)
        layers.Reset()
        layer = layers.Next

        If p_StartsWith = "" Then
            While Not layer Is Nothing
                layerNames.Add(layer.Name)
                layer = layers.Next
            End While
        Else
            While Not layer Is Nothing
                If layer.Name.StartsWith(p_StartsWith) Then
                    layerNames.Add(layer.Name)
                End If
                layer = layers.Next
            End While
        End If

        Return layerNames
    End Function

    ''' <summary>
    ''' Returns the SelectionSet of the FeatureLayer <paramref
    ''' name="p_LayerName"/> in the focused map of <paramref
    ''' name="p_MxDocument"/> as an list of OIDs of the selected features.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_LayerName">The name of the FeatureLayer that should be
    ''' examined.</param>
    ''' <returns>An List of OIDs of the selected features.</returns>
    ''' <remarks>
    ''' Analog to GetSelection in ArcGIS 9.2
    ''' </remarks>
    Public Shared Function GetFeatureLayerSelectedIDs(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_LayerName As String) As Generic.List(Of Integer)
        Dim layer As ESRI.ArcGIS.Carto.ILayer

        Dim tmpArray As New Generic.List(Of Integer)


        'get the layer with requested layer name
        layer = GetLayerRecursive(p_MxDocument, p_LayerName)

        ' A missing layer or a non-feature layer gives an empty list, not Nothing.
        If TypeOf layer Is IFeatureLayer Then

            'get selection set from FeaturelLayer
            Dim tableSelection As ITableSelection = CType(layer, ITableSelection)

            Dim enumIDS As IEnumIDs = Nothing

            enumIDS = tableSelection.SelectionSet.IDs

            Dim OID As Integer = enumIDS.Next()

            ' Next returns -1 after the last ID, which ends the loop.
            While OID > -1
                tmpArray.Add(OID)
                OID = enumIDS.Next()
            End While

        End If

        Return tmpArray


    End Function

    ''' <summary>
    ''' Finds the <paramref name="p_LayerName"/> and returns its file path. If <paramref
    ''' name="p_LayerName"/> does not exist, it returns an empty string.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <param name="p_LayerName">The layer to be examined.</param>
    ''' <returns>The file path or empty string.</returns>
    Public Shared Function GetLayerGDBPath(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_LayerName As String) As String
        Dim layer As ESRI.ArcGIS.Carto.ILayer

        Dim tmpString As String = ""

        layer = GetLayerRecursive(p_MxDocument, p_LayerName)

        If TypeOf layer Is IFeatureLayer Then
            Dim dataSet As ESRI.ArcGIS.Geodatabase.IDataset = CType(layer, ESRI.ArcGIS.Geodatabase.IDataset)
            ' This is the path of the layer's workspace, not of the feature class. The result is
            ' "" when the layer is missing or is not a feature layer.
            tmpString = dataSet.Workspace.PathName
        End If

        Return tmpString
    End Function

    ''' <summary>
    ''' finds the <paramref name="p_LayerName"/> and returns its FeatureClass name.
    ''' </summary>
    ''' <param name="p_MxDocument">The sought after layer.</param>
    ''' <param name="p_LayerName">The layer to be examined.</param>
    ''' <returns>The FeatureClass name or empty string.</returns>
    Public Shared Function GetFeatureClassName(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_LayerName As String) As String
        Dim layer As ESRI.ArcGIS.Carto.ILayer

        Dim tmpString As String = ""

        layer = GetLayerRecursive(p_MxDocument, p_LayerName)

        If TypeOf layer Is IFeatureLayer Then
            ' There is no Try here, so a feature layer without a feature class throws to the
            ' caller.
            Dim dataSet As ESRI.ArcGIS.Geodatabase.IDataset = CType(CType(layer, ESRI.ArcGIS.Carto.IFeatureLayer).FeatureClass, ESRI.ArcGIS.Geodatabase.IDataset)
            tmpString = dataSet.Name
        End If

        Return tmpString
    End Function

    ''' <summary>
    ''' Returns a list with the names of all FeatureLayer in the focused map that begin
    ''' with <code>BSearchManager.DALI_SAT_NAME</code>.
    ''' </summary>
    ''' <param name="p_MxDocument">The affected MxDocument.</param>
    ''' <returns>A List with the names.</returns>
    Public Shared Function GetFeatureLayerNamesRecursive(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument) As Generic.List(Of String)
        Dim layers As IEnumLayer
        Dim layer As ESRI.ArcGIS.Carto.ILayer = Nothing
        Dim layerNames As New Generic.List(Of String)

        layers = p_MxDocument.FocusMap.Layers(Nothing, True)
        layers.Reset()
        layer = layers.Next

        While Not layer Is Nothing
            ' And does not short-circuit, so Name is read for every layer. Only feature layers
            ' whose names start with the prefix are listed, nested ones included.
            If TypeOf (layer) Is IFeatureLayer And layer.Name.StartsWith(BSearchManager.DALI_SAT_NAME) Then
                layerNames.Add(layer.Name)
            End If
            layer = layers.Next
        End While

        Return layerNames
    End Function


    ''' <summary>
    ''' Converts a <System.Drawing.Rectangle> into a <ESRI.ArcGIS.Geometry.IGeometry>
    ''' Note: The ArcGIS-Geometry coodinates are given in hundreds of meters!
    ''' </summary>
    ''' <param name="p_Rectangle">The rectangle.</param>
    ''' <returns>The geometry.</returns>
    Public Shared Function RectangleToGeometry(ByRef p_Rectangle As System.Drawing.RectangleF) As ESRI.ArcGIS.Geometry.IGeometry
        Dim tmpGeometry As ESRI.ArcGIS.Geometry.IGeometry = Nothing

        Dim tmpPoint As ESRI.ArcGIS.Geometry.IPoint
        Dim tmpPointCollection As ESRI.ArcGIS.Geometry.IPointCollection

        Dim tmpPolygon As ESRI.ArcGIS.Geometry.IPolygon = New ESRI.ArcGIS.Geometry.Polygon
        tmpPointCollection = CType(tmpPolygon, ESRI.ArcGIS.Geometry.IPointCollection)

        'top left point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        ' RectangleF.Top is the smaller Y value, so if Y is latitude these "top" corners lie on
        ' the southern edge.
        tmpPoint.PutCoords(p_Rectangle.Left, p_Rectangle.Top)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'top right point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Rectangle.Right, p_Rectangle.Top)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'bottom right point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Rectangle.Right, p_Rectangle.Bottom)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'bottom left point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Rectangle.Left, p_Rectangle.Bottom)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'top left point once again
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        ' The first point is repeated to close the ring explicitly.
        tmpPoint.PutCoords(p_Rectangle.Left, p_Rectangle.Top)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        ' The polygon takes whatever reference is current, and its coordinates are not converted,
        ' so they must already be in that system's units.
        If m_SpatialReference Is Nothing Then
            SetSpatialReference()
        End If
        tmpPolygon.SpatialReference = m_SpatialReference

        Return tmpPolygon

    End Function

    ''' <summary>
    ''' Converts a <System.Drawing.Point()> into a <ESRI.ArcGIS.Geometry.IGeometry>
    ''' Note: The ArcGIS-Geometry coodinates are given in hundreds of meters!
    ''' </summary>
    ''' <param name="p_Polygon">The point array.</param>
    ''' <returns>The geometry.</returns>
    Public Shared Function PolygonToGeometry(ByRef p_Polygon() As System.Drawing.PointF) As ESRI.ArcGIS.Geometry.IGeometry
        Dim tmpGeometry As ESRI.ArcGIS.Geometry.IGeometry = Nothing

        Dim tmpPoint As ESRI.ArcGIS.Geometry.IPoint = Nothing
        Dim tmpPointCollection As ESRI.ArcGIS.Geometry.IPointCollection

        Dim tmpPolygon As ESRI.ArcGIS.Geometry.IPolygon = New ESRI.ArcGIS.Geometry.Polygon
        tmpPointCollection = CType(tmpPolygon, ESRI.ArcGIS.Geometry.IPointCollection)

        ' Points are added in array order with no closing point. An empty array yields an empty
        ' polygon.
        For Each tempPP As System.Drawing.PointF In p_Polygon
            tmpPoint = New ESRI.ArcGIS.Geometry.Point
            tmpPoint.PutCoords(tempPP.X, tempPP.Y)
            tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)
        Next

        If m_SpatialReference Is Nothing Then
            SetSpatialReference()
        End If
        tmpPolygon.SpatialReference = m_SpatialReference

        Return tmpPolygon
    End Function


    ''' <summary>
    ''' Creates a square <ESRI.ArcGIS.Geometry.IGeometry> around <paramref name="p_Point"/>
    ''' whose sides are <paramref name="p_DistanceKM"/> away from the point.
    ''' </summary>
    ''' <param name="p_Point">The center point (X = longitude, Y = latitude).</param>
    ''' <param name="p_DistanceKM">The distance in kilometers.</param>
    ''' <returns>The geometry.</returns>
    Public Shared Function PointAndDistToGeometry(ByRef p_Point As System.Drawing.PointF, ByVal p_DistanceKM As Single) As ESRI.ArcGIS.Geometry.IGeometry
        Dim tmpGeometry As ESRI.ArcGIS.Geometry.IGeometry = Nothing

        Dim latitudeOffset As Single
        Dim longitudeOffset As Single
        Dim tmpPoint As ESRI.ArcGIS.Geometry.IPoint
        Dim tmpPointCollection As ESRI.ArcGIS.Geometry.IPointCollection

        Dim tmpPolygon As ESRI.ArcGIS.Geometry.IPolygon = New ESRI.ArcGIS.Geometry.Polygon
        tmpPointCollection = CType(tmpPolygon, ESRI.ArcGIS.Geometry.IPointCollection)

        'top left point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        ' The longitude offset is computed for the centre latitude p_Point.Y. Each side is 2 ×
        ' p_DistanceKM long, so 5 km gives a 10 km square.
        longitudeOffset = CSng(LatLng.ConvertKmToLongitude(p_DistanceKM, p_Point.Y))
        latitudeOffset = CSng(LatLng.ConvertKmToLatitude(p_DistanceKM))
        tmpPoint.PutCoords(p_Point.X - longitudeOffset, p_Point.Y + latitudeOffset)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'top right point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Point.X + longitudeOffset, p_Point.Y + latitudeOffset)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'bottom right point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Point.X + longitudeOffset, p_Point.Y - latitudeOffset)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'bottom left point
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Point.X - longitudeOffset, p_Point.Y - latitudeOffset)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        'top left point once again
        tmpPoint = New ESRI.ArcGIS.Geometry.Point
        tmpPoint.PutCoords(p_Point.X - longitudeOffset, p_Point.Y + latitudeOffset)
        tmpPointCollection.AddPoint(tmpPoint, Type.Missing, Type.Missing)

        If m_SpatialReference Is Nothing Then
            SetSpatialReference()
        End If
        tmpPolygon.SpatialReference = m_SpatialReference

        Return tmpPolygon
    End Function

    ''' <summary>
    ''' Converts a <ESRI.ArcGIS.Geometry.IGeometry> into an array of <System.Drawing.Point>.
    ''' Note: Geometries' coordinates refer to 100 meters!
    ''' </summary>
    ''' <param name="p_Geometry">The input geometry.</param>
    ''' <returns>The point array.</returns>
    Public Shared Function GeometryToPoints(ByRef p_Geometry As ESRI.ArcGIS.Geometry.IGeometry) As System.Drawing.PointF()
        Dim tmpGeometryPoints() As System.Drawing.PointF
        Dim tmpIPointCollection As ESRI.ArcGIS.Geometry.IPointCollection
        Dim tmpIPoint As ESRI.ArcGIS.Geometry.IPoint
        Dim i As Integer

        ' p_Geometry must expose IPointCollection. A Nothing geometry gets through the cast and
        ' then throws on PointCount.
        tmpIPointCollection = CType(p_Geometry, ESRI.ArcGIS.Geometry.IPointCollection)

        'set the array to length (PointCollection.PointCount)
        ReDim tmpGeometryPoints(0 To tmpIPointCollection.PointCount - 1)

        For i = 0 To tmpIPointCollection.PointCount - 1
            tmpIPoint = tmpIPointCollection.Point(i)
            'copy every x/y value
            tmpGeometryPoints(i).X = tmpIPoint.X
            tmpGeometryPoints(i).Y = tmpIPoint.Y
        Next

        Return tmpGeometryPoints
    End Function

    ''' <summary>
    ''' Defines the spatial reference for geometries.
    ''' </summary>
    ''' <param name="p_SpatialReference">Use null/Nothing to use a standard geographic system.</param>
    Public Shared Sub SetSpatialReference(Optional ByRef p_SpatialReference As ESRI.ArcGIS.Geometry.ISpatialReference = Nothing)

        ' The reference is shared by every later geometry helper. Passing one replaces WGS 1984
        ' for all callers, and it is stored as given, not cloned.
        If p_SpatialReference Is Nothing Then

            ' this version of the standard code works under windows XP and Windows 7 both
            Dim bytesRead As Int32
            Dim tmpPrjSpatialReference As ESRI.ArcGIS.Geometry.IPRJSpatialReferenceGEN = Nothing

            ' this should always be (default) WGS84
            m_SpatialReference = New ESRI.ArcGIS.Geometry.GeographicCoordinateSystem
            tmpPrjSpatialReference = CType(m_SpatialReference, ESRI.ArcGIS.Geometry.IPRJSpatialReferenceGEN)

            Call tmpPrjSpatialReference.ImportSpatialReferenceFromPRJ(k_DefaultSpatialReferenceString, bytesRead)
            ' The XY domain is limited to −180..180 and −90..90. Coordinates outside that range
            ' cannot be stored in geometries that use this reference.
            m_SpatialReference.SetDomain(-180, 180.0, -90.0, 90.0)
        Else
            m_SpatialReference = p_SpatialReference
        End If
    End Sub

    ''' <summary>
    ''' Gets the spatial reference for geometries. By default, it is WGS84.
    ''' </summary>
    ''' <returns>The spatial reference.</returns>
    Public Shared Function GetSpatialReference() As ESRI.ArcGIS.Geometry.ISpatialReference
        ' This returns Nothing until SetSpatialReference has run, either directly or through one
        ' of the geometry or georeferencing methods.
        Return m_SpatialReference
    End Function

    ''' <summary>
    ''' Checks to make sure that the map spatial reference is in geographic format, not projected format.
    ''' </summary>
    ''' <param name="p_MxDocument"></param>
    ''' <param name="p_ReturnMessage"></param>
    ''' <returns>True if the coordinates are geographic, false if they are projected.</returns>
    Public Shared Function CheckMapSpatialReference(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_ReturnMessage As String) As Boolean
        Dim tmpMap As ESRI.ArcGIS.Carto.IMap = p_MxDocument.FocusMap
        Dim tmpSpatialReference As ESRI.ArcGIS.Geometry.ISpatialReference = tmpMap.SpatialReference
        Dim result As Boolean = True
        p_ReturnMessage = ""

        ' Only a projected system fails. A map with an unknown reference, or none, passes as
        ' geographic.
        If TypeOf tmpSpatialReference Is ESRI.ArcGIS.Geometry.ProjectedCoordinateSystem Then
            p_ReturnMessage = "checkMapSpatialReferenceNotOK"
            result = False
        End If

        Return result
    End Function


    ''' <summary>
    ''' Checks a <ESRI.ArcGIS.Geometry.IGeometry> for conformance to the specifications:
    ''' not a multipart polygon,
    ''' no self intersection,
    ''' not more than 1000 points,
    ''' area within the configured limits.
    ''' </summary>
    ''' <param name="p_Geometry">The Geometry</param>
    ''' <param name="p_ReturnMessage">An error message as reference. "" if no errors are found.</param>
    ''' <returns>True if geometry valid.</returns>
    ''' <remarks>Does not check the necessary minimum for points (3) as this is enforced by ArcGIS controls.</remarks>
    Public Shared Function CheckGeometry(ByRef p_Geometry As ESRI.ArcGIS.Geometry.IGeometry, ByRef p_ReturnMessage As String) As Boolean
        ' The checks run in a fixed order and stop at the first failure, and only that failure's
        ' key is left in p_ReturnMessage. A Nothing geometry fails first, and AndAlso on the
        ' following tests keeps them from dereferencing it.

        'project geometry points onto euclidic carthesian spatial reference
        'use autocorrect to handle self-intersect
        'use area calculation to find out about EQ area (sq km)

        Dim tmpPolygon As ESRI.ArcGIS.Geometry.IPolygon = Nothing
        Dim tmpPGeometryCollection As ESRI.ArcGIS.Geometry.IGeometryCollection = Nothing
        Dim tmpPointCollection As ESRI.ArcGIS.Geometry.IPointCollection = Nothing
        Dim tmpTopoOp As ESRI.ArcGIS.Geometry.ITopologicalOperator4 = Nothing


        Dim success As Boolean = True

        p_ReturnMessage = ""

        If success And p_Geometry Is Nothing Then
            p_ReturnMessage = "checkGeomNoGeomProvided"
            success = False
        End If

        ' Only polygons go on to the later checks; lines and points fail here.
        If success AndAlso p_Geometry.GeometryType <> ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon Then
            p_ReturnMessage = "checkGeomNotAPolygon"
            success = False
        End If

        If success Then
            tmpPolygon = CType(p_Geometry, ESRI.ArcGIS.Geometry.IPolygon)
            tmpPGeometryCollection = CType(p_Geometry, ESRI.ArcGIS.Geometry.IGeometryCollection)
            tmpTopoOp = CType(p_Geometry, ESRI.ArcGIS.Geometry.ITopologicalOperator4)
            tmpPointCollection = CType(p_Geometry, ESRI.ArcGIS.Geometry.IPointCollection)
        End If

        ' This test runs before Simplify, so it only catches polygons that were built with several
        ' parts. Parts that Simplify creates are reported as self-intersection instead.
        If success AndAlso tmpPGeometryCollection.GeometryCount > 1 Then
            p_ReturnMessage = "checkGeomMultipartPolygon"
            success = False
        End If

        If success And Not tmpTopoOp Is Nothing Then
            ' Simplify changes p_Geometry itself, so the caller's polygon comes back simplified
            ' even if a later check fails. A ring that crosses itself is split into several
            ' exterior rings here, and the next test looks for exactly that.
            tmpTopoOp.Simplify()
            If success And tmpPolygon.ExteriorRingCount > 1 Then
                p_ReturnMessage = "checkGeomSelfIntersect"
                success = False
            End If
        End If

        ' The count is taken after Simplify, so the limit of 1000 applies to the simplified vertex
        ' list, including the closing vertex.
        If success AndAlso tmpPointCollection.PointCount > 1000 Then
            p_ReturnMessage = "checkGeomTooManyPoints"
            success = False
        End If

        If success Then

            Dim tmpArea As ESRI.ArcGIS.Geometry.IArea

            Dim tmpClone As ESRI.ArcGIS.esriSystem.IClone
            Dim tmpSpatialReferenceFactory As ESRI.ArcGIS.Geometry.ISpatialReferenceFactory
            Dim tmpGeographicSpatialReference As ESRI.ArcGIS.Geometry.IGeographicCoordinateSystem
            Dim tmpGeographicSpatialReferenceCast As ESRI.ArcGIS.Geometry.ISpatialReference = Nothing
            Dim tmpCarthesianSpatialReference As ESRI.ArcGIS.Geometry.IProjectedCoordinateSystem
            Dim tmpCarthesianSystemCast As ESRI.ArcGIS.Geometry.ISpatialReference = Nothing
            Dim tmpCarthesianGeometry As ESRI.ArcGIS.Geometry.IGeometry

            tmpSpatialReferenceFactory = New ESRI.ArcGIS.Geometry.SpatialReferenceEnvironmentClass
            tmpGeographicSpatialReference = tmpSpatialReferenceFactory.CreateGeographicCoordinateSystem(4326)
            tmpGeographicSpatialReferenceCast = tmpGeographicSpatialReference
            ' This replaces the spatial reference of the caller's geometry with WGS 1984 (4326)
            ' but does not project it. The coordinates must already be longitude and latitude in
            ' degrees, and the caller keeps the new reference after this method returns.
            p_Geometry.SpatialReference = tmpGeographicSpatialReferenceCast


            ' equal area projection centered on the geometry
            tmpArea = CType(p_Geometry, ESRI.ArcGIS.Geometry.IArea)
            ' Area is measured in the projected system created from factory code 54034, with its
            ' central meridian moved to the centroid longitude. False easting and northing are
            ' zeroed so the projected coordinates stay near the origin.
            tmpCarthesianSpatialReference = tmpSpatialReferenceFactory.CreateProjectedCoordinateSystem(54034)
            tmpCarthesianSpatialReference.CentralMeridian(True) = tmpArea.Centroid.X
            tmpCarthesianSpatialReference.FalseEasting = 0.0
            tmpCarthesianSpatialReference.FalseNorthing = 0.0
            tmpCarthesianSystemCast = tmpCarthesianSpatialReference
            ' Projected coordinates must fall within ±10,000,000 on both axes. Centring the
            ' meridian on the centroid keeps X small for shapes around that longitude.
            tmpCarthesianSystemCast.SetDomain(-10000000, 10000000, -10000000, 10000000)

            ' project a clone of the geometry
            tmpClone = CType(p_Geometry, ESRI.ArcGIS.esriSystem.IClone)
            ' Only a clone is projected, so p_Geometry keeps its geographic coordinates.
            tmpCarthesianGeometry = CType(tmpClone.Clone, ESRI.ArcGIS.Geometry.IGeometry)
            tmpCarthesianGeometry.Project(tmpCarthesianSystemCast)


            ' compare the area (sq m) with the limits (sq km)
            tmpArea = CType(tmpCarthesianGeometry, ESRI.ArcGIS.Geometry.IArea)

            ' The limits are configured in square kilometres and converted to square metres, so a
            ' minimum of 25 becomes 25,000,000 m². Both comparisons are strict, so an area exactly
            ' at a limit passes.
            If tmpArea.Area < (BSettings.GetInstance().AoiContraints.AoiAreaMin * 1000000) Then
                p_ReturnMessage = "checkGeomAreaTooSmall"
                success = False
            ElseIf tmpArea.Area > (BSettings.GetInstance().AoiContraints.AoiAreaMax * 1000000) Then
                p_ReturnMessage = "checkGeomAreaTooBig"
                success = False
            End If

        End If

        Return success
    End Function


    ''' <summary>
    ''' Zooms the active view to the geometry's envelope.
    ''' </summary>
    ''' <param name="p_MxDocument"></param>
    ''' <param name="p_Geometry"></param>
    Public Shared Sub ZoomTo(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Geometry As ESRI.ArcGIS.Geometry.IGeometry)
        ' A Nothing geometry leaves the view unchanged.
        If Not p_Geometry Is Nothing Then
            Dim tmpClone As ESRI.ArcGIS.esriSystem.IClone
            Dim envelope As ESRI.ArcGIS.Geometry.IEnvelope

            'clone the geometry's envelope
            tmpClone = CType(p_Geometry.Envelope, ESRI.ArcGIS.esriSystem.IClone)
            envelope = CType(tmpClone.Clone, ESRI.ArcGIS.Geometry.IEnvelope)

            ' enlarge by the configured zoom level
            envelope.Expand(BSettings.GetInstance().AoiContraints.AutoZoomlevel, BSettings.GetInstance().AoiContraints.AutoZoomlevel, True)

            'set the extent
            p_MxDocument.ActiveView.Extent = envelope
            p_MxDocument.ActiveView.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Force refresh of <paramref name="p_MxDocument"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The MxDocument</param>
    Public Shared Sub RefreshMap(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument)
        p_MxDocument.ActiveView.Refresh()
    End Sub

    ''' <summary>
    ''' Returns the number of features in the <paramref name="p_FeatureClass"/>.
    ''' </summary>
    ''' <param name="p_FeatureClass">The FeatureClass.</param>
    ''' <returns>The number of features in that class.</returns>
    Public Shared Function FeatureClassCount(ByRef p_FeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass) As Integer
        Dim numberOfFeatures As Integer = 0

        If Not p_FeatureClass Is Nothing Then
            Dim itable As ESRI.ArcGIS.Geodatabase.ITable

            itable = CType(p_FeatureClass, ESRI.ArcGIS.Geodatabase.ITable)
            ' RowCount with no filter counts every row. A Nothing class gives 0.
            numberOfFeatures = itable.RowCount(Nothing)
        End If
        Return numberOfFeatures
    End Function


    ''' <summary>
    ''' Exports the currently focused Map to a JPEG and saves it to <paramref
    ''' name="p_Filename"/>.
    ''' </summary>
    ''' <param name="p_MxDocument">The Document</param>
    ''' <param name="p_Filename">The full filename</param>
    Public Shared Sub ExportMap(ByRef p_MxDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef p_Filename As String)
        Dim pActiveView As ESRI.ArcGIS.Carto.IActiveView = p_MxDocument.ActiveView
        Dim pExportJPEG As ESRI.ArcGIS.Output.IExport = New ExportJPEG
        pExportJPEG.ExportFileName = p_Filename

        Dim screenResolution As Integer = 96
        Dim printResolution As Integer = 96

        pExportJPEG.Resolution = printResolution
        Dim exportExtent As New ESRI.ArcGIS.esriSystem.tagRECT
        exportExtent.left = 0
        exportExtent.top = 0
        ' The ratio scales the screen frame to export pixels. At 96/96 it is 1, so the JPEG
        ' matches the view. With printResolution at 300 the ratio would be 3.125, and a
        ' 1000-pixel-wide frame would export at 3125 pixels.
        exportExtent.right = pActiveView.ExportFrame.right * (printResolution / screenResolution)
        exportExtent.bottom = pActiveView.ExportFrame.bottom * (printResolution / screenResolution)

        Dim pExtEnv As ESRI.ArcGIS.Geometry.IEnvelope = New ESRI.ArcGIS.Geometry.EnvelopeClass
        pExtEnv.PutCoords(exportExtent.left, exportExtent.top, exportExtent.right, exportExtent.bottom)
        pExportJPEG.PixelBounds = pExtEnv


        ' export
        Dim hDC As Long = pExportJPEG.StartExporting()
        pActiveView.Output(CInt(hDC), CType(pExportJPEG.Resolution, Integer), exportExtent, Nothing, Nothing)
        pExportJPEG.FinishExporting()
        pExportJPEG.Cleanup()

    End Sub

    ''' <summary>
    ''' Scans <paramref name="p_Path"/> for FileGDB and returns a SortedList of all FeatureClasses found 
    ''' within. If the path is a .gdb and not existing, it is created. 
    ''' </summary>
    ''' <param name="p_Path">The full path to the FileGDB.</param>
    ''' <returns>The list as key=name, value=class.</returns>
    ''' <remarks>based on code from http://www.codeproject.com/KB/cpp/VBDotNetFileGDB.aspx </remarks>
    Public Shared Function GetFeatureClasses(ByRef p_Path As String) As SortedList

        Dim featureWorkSpace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = Nothing
        Dim workspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing
        Dim featureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass = Nothing

        ' GetParent is evaluated before any check, so a root path such as a bare drive throws
        ' here.
        Dim parent As String = System.IO.Directory.GetParent(p_Path).FullName
        Dim fi As FileInfo = New FileInfo(p_Path)
        Dim name As String = fi.Name
        workspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory

        ' A path that is not yet a FileGDB is created as one in its parent folder, so
        ' "C:\data\aoi.gdb" creates aoi.gdb in C:\data. If the parent folder does not exist, no
        ' workspace is opened and the Datasets call below throws.
        If workspaceFactory.IsWorkspace(p_Path) = False Then
            If System.IO.Directory.GetParent(p_Path).Exists Then
                Dim tmpWorkspaceName As ESRI.ArcGIS.Geodatabase.IWorkspaceName = workspaceFactory.Create(parent, name, Nothing, 0)

                If Not tmpWorkspaceName Is Nothing Then
                    featureWorkSpace = CType(CType(tmpWorkspaceName, ESRI.ArcGIS.esriSystem.IName).Open(), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
                End If
            End If
        Else
            featureWorkSpace = CType(workspaceFactory.OpenFromFile(p_Path, 0), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
        End If

        Dim fileGDBWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
        fileGDBWorkspace = CType(featureWorkSpace, ESRI.ArcGIS.Geodatabase.IWorkspace)
        Dim enumDatasets As ESRI.ArcGIS.Geodatabase.IEnumDataset = fileGDBWorkspace.Datasets(ESRI.ArcGIS.Geodatabase.esriDatasetType.esriDTFeatureClass)

        Dim hTable As Hashtable = New Hashtable
        Dim returnTable As SortedList = New SortedList

        featureClass = CType(enumDatasets.Next(), ESRI.ArcGIS.Geodatabase.IFeatureClass)

        While Not featureClass Is Nothing

            Dim fName As String = CType(featureClass, ESRI.ArcGIS.Geodatabase.IDataset).Name
            ' SortedList keeps the classes ordered by name, and Add throws on a duplicate key.
            returnTable.Add(fName, featureClass)
            featureClass = CType(enumDatasets.Next(), ESRI.ArcGIS.Geodatabase.IFeatureClass)
        End While

        Return returnTable

    End Function
#End Region

#End Region


End Class
