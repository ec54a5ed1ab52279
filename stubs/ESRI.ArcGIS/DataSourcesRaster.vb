' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.DataSourcesRaster.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.DataSourcesRaster

    Public Enum esriGeoTransTypeEnum
        esriGeoTransPolyOrder1 = 1
    End Enum

    ' A folder of image files.
    Public Class RasterWorkspaceFactory
        Implements IWorkspaceFactory

        Public Function IsWorkspace(fileName As String) As Boolean Implements IWorkspaceFactory.IsWorkspace
            Return IO.Directory.Exists(fileName)
        End Function

        Public Function Create(parentDirectory As String, name As String, connectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName Implements IWorkspaceFactory.Create
            Return Nothing
        End Function

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Return New RasterWorkspace(fileName)
        End Function
    End Class

    Public Class RasterWorkspace
        Inherits Workspace
        Implements IRasterWorkspace2

        Public Sub New(p_Path As String)
            MyBase.New(p_Path)
        End Sub

        Public Function OpenRasterDataset(name As String) As IRasterDataset Implements IRasterWorkspace2.OpenRasterDataset
            ' A missing file gives Nothing in this stub, whereas ArcObjects raises an error.
            Return If(IO.File.Exists(IO.Path.Combine(PathName, name)), New RasterDataset(name, Me), Nothing)
        End Function
    End Class

    ' An image file of the workspace's folder, with its size in pixels.
    Public Class RasterDataset
        Implements IRasterDataset, IDataset
        Public ReadOnly Property Name As String Implements IDataset.Name
        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
        Public ReadOnly Property Size As Drawing.Size

        Public Sub New(p_Name As String, p_Workspace As IWorkspace)
            Name = p_Name
            Workspace = p_Workspace
            Using l_Image = Drawing.Image.FromFile(IO.Path.Combine(p_Workspace.PathName, p_Name).Replace("\"c, IO.Path.DirectorySeparatorChar))
                Size = l_Image.Size
            End Using
        End Sub

        Public Function CreateDefaultRaster() As IRaster Implements IRasterDataset.CreateDefaultRaster
            Dim l_Raster As New Raster
            l_Raster.AppendBands(Me)
            Return l_Raster
        End Function
    End Class

    Public Class Raster
        Implements IRasterBandCollection, IRaster, IRaster2, IRasterProps, IRasterDefaultProps, ISaveAs2
        Public Property ResampleMethod As rstResamplingTypes Implements IRaster.ResampleMethod
        Public Property GeodataXform As IGeodataXform Implements IRaster2.GeodataXform
        Public Property NoDataValue As Object Implements IRasterProps.NoDataValue
        Public Property Width As Integer Implements IRasterProps.Width
        Public Property Height As Integer Implements IRasterProps.Height
        Public Property Extent As IEnvelope Implements IRasterProps.Extent

        Public Sub AppendBands(bands As IRasterDataset) Implements IRasterBandCollection.AppendBands
            Width = DirectCast(bands, RasterDataset).Size.Width
            Height = DirectCast(bands, RasterDataset).Size.Height
        End Sub

        ''' <summary>
        ''' In this stub both default pixel sizes are fixed at 1, whereas ArcObjects gives the cell
        ''' size of the raster's data.
        ''' </summary>
        Public ReadOnly Property DefaultPixelWidth As Double Implements IRasterDefaultProps.DefaultPixelWidth
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property DefaultPixelHeight As Double Implements IRasterDefaultProps.DefaultPixelHeight
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' This stub writes nothing and returns Nothing, whereas ArcObjects saves the raster and
        ''' returns the new dataset.
        ''' </summary>
        Public Function SaveAs(name As String, location As IWorkspace, format As String) As IDataset Implements ISaveAs2.SaveAs
            Return Nothing
        End Function
    End Class

    Public Interface IPolynomialXform
        Inherits IGeodataXform
        Sub DefineFromControlPoints(fromPoints As IPointCollection, toPoints As IPointCollection, order As Integer)
    End Interface

    ' Keeps its control points; the transformation itself is not computed.
    Public Class PolynomialXform
        Implements IPolynomialXform
        Public Property FromPoints As IPointCollection
        Public Property ToPoints As IPointCollection
        Public Property SpatialReference As ISpatialReference Implements IGeodataXform.SpatialReference

        ''' <summary>
        ''' This stub ignores the order argument and only keeps the control points, whereas
        ''' ArcObjects fits a polynomial of that order to them.
        ''' </summary>
        Public Sub DefineFromControlPoints(fromPoints As IPointCollection, toPoints As IPointCollection, order As Integer) Implements IPolynomialXform.DefineFromControlPoints
            Me.FromPoints = fromPoints
            Me.ToPoints = toPoints
        End Sub

        ''' <summary>
        ''' Both transform methods have empty bodies in this stub, so the cell size and the extent
        ''' come back unchanged.
        ''' </summary>
        Public Sub TransformCellsize(direction As esriTransformDirection, ByRef dx As Double, ByRef dy As Double, areaOfInterest As IEnvelope) Implements IGeodataXform.TransformCellsize
        End Sub

        Public Sub TransformExtent(direction As esriTransformDirection, extent As IEnvelope) Implements IGeodataXform.TransformExtent
        End Sub
    End Class

    Public Interface IRasterGeometryProc
        Sub Warp(sourceControlPoints As IPointCollection, targetControlPoints As IPointCollection, transformType As esriGeoTransTypeEnum, ipRaster As IRaster)
        Sub Register(ipRaster As IRaster)
    End Interface

    ' Warp gives the raster a first-order transformation from its control points.
    Public Class RasterGeometryProc
        Implements IRasterGeometryProc

        Public Sub Warp(sourceControlPoints As IPointCollection, targetControlPoints As IPointCollection, transformType As esriGeoTransTypeEnum, ipRaster As IRaster) Implements IRasterGeometryProc.Warp
            Dim l_Xform As New PolynomialXform
            l_Xform.DefineFromControlPoints(sourceControlPoints, targetControlPoints, CInt(transformType))
            CType(ipRaster, IRaster2).GeodataXform = l_Xform
        End Sub

        ''' <summary>
        ''' The body is empty in this stub, whereas ArcObjects writes the raster's transformation to
        ''' its dataset.
        ''' </summary>
        Public Sub Register(ipRaster As IRaster) Implements IRasterGeometryProc.Register
        End Sub
    End Class

End Namespace
