' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Carto, maps and layers kept in memory.
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Carto

    Public Interface ILayer
        Property Name As String
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property FeatureClass As IFeatureClass
    End Interface

    Public Interface ITableSelection
        ReadOnly Property SelectionSet As ISelectionSet
    End Interface

    Public Interface IFeatureSelection
    End Interface

    Public Class FeatureLayer
        Implements IFeatureLayer, ITableSelection, IDataset
        Public Property Name As String Implements ILayer.Name
        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
        Public Property SelectionSet As ISelectionSet = New SelectionSet Implements ITableSelection.SelectionSet

        Private ReadOnly Property DatasetName As String Implements IDataset.Name
            Get
                Return CType(FeatureClass, IDataset).Name
            End Get
        End Property

        Private ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return CType(FeatureClass, IDataset).Workspace
            End Get
        End Property
    End Class

    Public Interface IGroupLayer
        Inherits ILayer
        Sub Add(layer As ILayer)
    End Interface

    Public Interface ICompositeLayer
        ReadOnly Property Count As Integer
        ReadOnly Property Layer(index As Integer) As ILayer
    End Interface

    Public Class GroupLayer
        Implements IGroupLayer, ICompositeLayer
        Friend ReadOnly m_Layers As New List(Of ILayer)
        Public Property Name As String Implements ILayer.Name

        Public Sub Add(layer As ILayer) Implements IGroupLayer.Add
            m_Layers.Add(layer)
        End Sub

        Public ReadOnly Property Count As Integer Implements ICompositeLayer.Count
            Get
                Return m_Layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(index As Integer) As ILayer Implements ICompositeLayer.Layer
            Get
                Return m_Layers(index)
            End Get
        End Property
    End Class

    Public Interface IRasterRenderer
    End Interface

    Public Interface IRasterStretch2
        Property Background As Boolean
        Property BackgroundColor As IColor
    End Interface

    Public Class RasterStretchColorRampRenderer
        Implements IRasterRenderer, IRasterStretch2
        Public Property Background As Boolean Implements IRasterStretch2.Background
        Public Property BackgroundColor As IColor Implements IRasterStretch2.BackgroundColor
    End Class

    Public Interface IRasterLayer
        Inherits ILayer
        ReadOnly Property Renderer As IRasterRenderer
        Sub CreateFromDataset(rasterDataset As IRasterDataset)
        Sub CreateFromRaster(raster As IRaster)
    End Interface

    Public Class RasterLayer
        Implements IRasterLayer
        Public Property Name As String Implements ILayer.Name
        Public Property Renderer As IRasterRenderer = New RasterStretchColorRampRenderer Implements IRasterLayer.Renderer
        Public Property Raster As IRaster

        ''' <summary>
        ''' The body is empty in this stub, so the layer gets no raster, whereas ArcObjects builds
        ''' the layer's raster from the dataset.
        ''' </summary>
        Public Sub CreateFromDataset(rasterDataset As IRasterDataset) Implements IRasterLayer.CreateFromDataset
        End Sub

        Public Sub CreateFromRaster(raster As IRaster) Implements IRasterLayer.CreateFromRaster
            Me.Raster = raster
        End Sub
    End Class

    Public Class RasterLayerClass
        Inherits RasterLayer
    End Class

    Public Interface IEnumLayer
        Sub Reset()
        Function [Next]() As ILayer
    End Interface

    Public Class EnumLayer
        Implements IEnumLayer
        Private ReadOnly m_Layers As List(Of ILayer)
        Private m_Index As Integer

        Friend Sub New(p_Layers As IEnumerable(Of ILayer))
            m_Layers = p_Layers.ToList()
        End Sub

        Public Sub Reset() Implements IEnumLayer.Reset
            m_Index = 0
        End Sub

        Public Function [Next]() As ILayer Implements IEnumLayer.Next
            m_Index += 1
            Return If(m_Index <= m_Layers.Count, m_Layers(m_Index - 1), Nothing)
        End Function
    End Class

    Public Interface ISelection
    End Interface

    ' The selected features of every feature layer of the map.
    Public Class MapSelection
        Implements ISelection, IEnumFeature, IEnumFeatureSetup
        Private ReadOnly m_Features As Queue(Of IFeature)
        Public Property AllFields As Boolean Implements IEnumFeatureSetup.AllFields

        Friend Sub New(p_Layers As IEnumerable(Of FeatureLayer))
            m_Features = New Queue(Of IFeature)(
                From l_Layer In p_Layers
                Let l_Class = TryCast(l_Layer.FeatureClass, FeatureClass)
                Where l_Class IsNot Nothing
                From l_Feature In l_Class.GetFeatures(DirectCast(l_Layer.SelectionSet, SelectionSet).OIDs)
                Select CType(l_Feature, IFeature))
        End Sub

        Public Function [Next]() As IFeature Implements IEnumFeature.Next
            Return If(m_Features.Count > 0, m_Features.Dequeue(), Nothing)
        End Function
    End Class

    Public Interface IMap
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(index As Integer) As ILayer
        Property SpatialReference As ISpatialReference
        ReadOnly Property FeatureSelection As ISelection
        Function Layers(uid As UID, recursive As Boolean) As IEnumLayer
        Sub AddLayer(layer As ILayer)
        Sub DeleteLayer(layer As ILayer)
    End Interface

    Public Interface IMapLayers
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(index As Integer) As ILayer
    End Interface

    Public Interface IActiveView
        ReadOnly Property ScreenDisplay As IScreenDisplay
        Property Extent As IEnvelope
        ReadOnly Property ExportFrame As esriSystem.tagRECT
        Sub Refresh()
        Sub Output(hDC As Integer, dpi As Integer, ByRef pixelBounds As esriSystem.tagRECT, visibleBounds As IEnvelope, trackCancel As ITrackCancel)
    End Interface

    ' The map: its layers top first, and the view the host draws it in.
    Public Class Map
        Implements IMap, IMapLayers, IActiveView
        Private ReadOnly m_Layers As New List(Of ILayer)
        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
        Public Property ScreenDisplay As IScreenDisplay = New ScreenDisplay Implements IActiveView.ScreenDisplay
        Public Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Return ScreenDisplay.DisplayTransformation.VisibleBounds
            End Get
            Set(value As IEnvelope)
                ScreenDisplay.DisplayTransformation.VisibleBounds = value
            End Set
        End Property
        Public ReadOnly Property ExportFrame As esriSystem.tagRECT Implements IActiveView.ExportFrame
            Get
                Return ScreenDisplay.DisplayTransformation.DeviceFrame
            End Get
        End Property

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount, IMapLayers.LayerCount
            Get
                Return m_Layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(index As Integer) As ILayer Implements IMap.Layer, IMapLayers.Layer
            Get
                Return m_Layers(index)
            End Get
        End Property

        Public ReadOnly Property FeatureSelection As ISelection Implements IMap.FeatureSelection
            Get
                Return New MapSelection(AllLayers(m_Layers, True).OfType(Of FeatureLayer)())
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores the uid argument and returns every layer, whereas ArcObjects returns
        ''' only the layers that implement the interface the UID names.
        ''' </summary>
        Public Function Layers(uid As UID, recursive As Boolean) As IEnumLayer Implements IMap.Layers
            Return New EnumLayer(AllLayers(m_Layers, recursive))
        End Function

        Public Sub AddLayer(layer As ILayer) Implements IMap.AddLayer
            m_Layers.Insert(0, layer)
        End Sub

        Public Sub DeleteLayer(layer As ILayer) Implements IMap.DeleteLayer
            Remove(m_Layers, layer)
        End Sub

        ''' <summary>
        ''' The body is empty in this stub, whereas ArcObjects redraws the view.
        ''' </summary>
        Public Sub Refresh() Implements IActiveView.Refresh
        End Sub

        ''' <summary>
        ''' The body is empty in this stub, so nothing is drawn to the device context, whereas
        ''' ArcObjects draws the view into it.
        ''' </summary>
        Public Sub Output(hDC As Integer, dpi As Integer, ByRef pixelBounds As esriSystem.tagRECT, visibleBounds As IEnvelope, trackCancel As ITrackCancel) Implements IActiveView.Output
        End Sub

        Private Shared Function AllLayers(p_Layers As List(Of ILayer), p_Recursive As Boolean) As IEnumerable(Of ILayer)
            Return p_Layers.SelectMany(Function(p_Layer) If(p_Recursive AndAlso TypeOf p_Layer Is GroupLayer,
                {p_Layer}.Concat(AllLayers(DirectCast(p_Layer, GroupLayer).m_Layers, True)), {p_Layer}))
        End Function

        Private Shared Function Remove(p_Layers As List(Of ILayer), p_Layer As ILayer) As Boolean
            Return p_Layers.Remove(p_Layer) OrElse p_Layers.OfType(Of GroupLayer)().Any(Function(p_Group) Remove(p_Group.m_Layers, p_Layer))
        End Function
    End Class

End Namespace
