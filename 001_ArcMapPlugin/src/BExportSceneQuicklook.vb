''' <summary>
''' Holds the quicklook image for one exported scene: a local image path, a source URL and a
''' bounding rectangle. Each is stored as set, with no check that the three agree.
''' BExportSceneCriteria creates an empty one per scene.
''' </summary>
Public Class BExportSceneQuicklook
    Implements IBExportSceneQuicklook

    Private m_ImgPath As String
    Private m_URL As String
    Private m_Bounds As IRectangle
    Public Property Bounds() As IRectangle Implements IBExportSceneQuicklook.Bounds
        Get
            Return m_Bounds
        End Get
        Set(ByVal value As IRectangle)
            m_Bounds = value
        End Set
    End Property

    Public Property ImgPath() As String Implements IBExportSceneQuicklook.ImgPath
        Get
            Return m_ImgPath
        End Get
        Set(ByVal value As String)
            m_ImgPath = value
        End Set
    End Property

    Public Property URL() As String Implements IBExportSceneQuicklook.URL
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            m_URL = value
        End Set
    End Property

End Class
