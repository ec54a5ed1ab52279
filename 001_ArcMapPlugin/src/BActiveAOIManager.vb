Imports ESRI.ArcGIS.Geometry

Public Class BActiveAOIManager
    Implements IBActiveAOIManager

    ''' <summary>
    ''' Every call except the AOIisSet getter is forwarded to this DActiveAOIManager, which is
    ''' created once with the instance. This class only adds the AOIisSet flag on top.
    ''' </summary>
    Private m_DActiveAOIManager As IDActiveAOIManager = New DActiveAOIManager

    ''' <summary>
    ''' GetInstance fills this shared instance on first use. Because the constructor is private,
    ''' every caller gets this same object and the same flag.
    ''' </summary>
    Private Shared m_Instance As IBActiveAOIManager

    ''' <summary>
    ''' Starts False, becomes True after SetGeometry and False after Delete. Create, SaveAs and
    ''' GetPreviousAOIGeometry leave it unchanged.
    ''' </summary>
    Private m_AOIisSet As Boolean

    Public ReadOnly Property AOIisSet() As Boolean Implements IBActiveAOIManager.AOIisSet
        Get
            Return m_AOIisSet
        End Get
    End Property

    Private Sub New()

    End Sub

    Public Shared Function GetInstance() As IBActiveAOIManager
        If m_Instance Is Nothing Then
            m_Instance = New BActiveAOIManager
        End If
        Return m_Instance
    End Function

    Public Function Create(ByRef p_Path As String) As Object Implements IBActiveAOIManager.Create
        Return m_DActiveAOIManager.Create(p_Path)
    End Function

    Public Sub Delete() Implements IBActiveAOIManager.Delete

        m_DActiveAOIManager.Delete()
        ' The flag is cleared only after the delegate's Delete returns, so if that call throws,
        ' AOIisSet still reads True.
        m_AOIisSet = False
    End Sub

    Public Function GetGeometry() As IGeometricFigure Implements IBActiveAOIManager.GetGeometry
        Return m_DActiveAOIManager.GetGeometry()
    End Function

    Public Sub SetGeometry(ByRef p_Geometry As IGeometricFigure) Implements IBActiveAOIManager.SetGeometry
        m_AOIisSet = True
        m_DActiveAOIManager.SetGeometry(p_Geometry)
    End Sub

    Public Function SaveAs(ByRef p_OutputGDBPath As String, ByRef p_Name As String) As Object Implements IBActiveAOIManager.SaveAs
        Return m_DActiveAOIManager.SaveAs(p_OutputGDBPath, p_Name)
    End Function

    Public Function GetPreviousAOIGeometry(ByRef p_Path As String) As IGeometricFigure Implements IBActiveAOIManager.GetPreviousAOIGeometry
        Return m_DActiveAOIManager.GetPreviousAOIGeometry(p_Path)
    End Function
End Class
