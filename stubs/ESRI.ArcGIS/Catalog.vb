' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Catalog.
Imports ESRI.ArcGIS.Carto

Namespace ESRI.ArcGIS.Catalog

    Public Interface IGxLayer
        ReadOnly Property Layer As ILayer
    End Interface

    Public Interface IGxFile
        Property Path As String
    End Interface

    ' A layer file; its symbology is not read, an existing file gives a plain feature layer.
    Public Class GxLayer
        Implements IGxLayer, IGxFile
        Public Property Layer As ILayer Implements IGxLayer.Layer
        Private m_Path As String

        Public Property Path As String Implements IGxFile.Path
            Get
                Return m_Path
            End Get
            Set(value As String)
                m_Path = value
                Layer = If(IO.File.Exists(value), New FeatureLayer, Nothing)
            End Set
        End Property
    End Class

End Namespace
