Imports System.Collections.Generic
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' Groups one export batch: the result identity, satellite name, result date, image path, the AOI,
''' and the list of per-scene criteria that BExportScenesManager hands to the export layer.
''' </summary>
Public Class BExportScenes
    Implements IBExportScenes

    Private m_ResultID As String
    Private m_SatName As String
    ''' <summary>
    ''' Date is a value type, so an unset result date reads as Date.MinValue rather than Nothing.
    ''' </summary>
    Private m_ResultDate As Date
    Private m_GlobalImgPath As String
    ''' <summary>
    ''' The area of interest is held separately from the scene footprints in each criteria entry.
    ''' </summary>
    Private m_AOI As IGeometricFigure
    ''' <summary>
    ''' This list is created with the object and never replaced, so getScenesCriterias never returns
    ''' Nothing. The method returns the list itself, and callers add scenes to it directly.
    ''' </summary>
    Private m_ScenesCriteriasList As New List(Of IBExportSceneCriteria)

    Public Property AOI() As IGeometricFigure Implements IBExportScenes.AOI
        Get
            Return m_AOI
        End Get
        Set(ByVal value As IGeometricFigure)
            m_AOI = value
        End Set
    End Property

    Public Property ResultID() As String Implements IBExportScenes.ResultID
        Get
            Return m_ResultID
        End Get
        Set(ByVal value As String)
            m_ResultID = value
        End Set
    End Property

    Public Property SatName() As String Implements IBExportScenes.SatName
        Get
            Return m_SatName
        End Get
        Set(ByVal value As String)
            m_SatName = value
        End Set
    End Property

    Public Property ResultDate() As Date Implements IBExportScenes.ResultDate
        Get
            Return m_ResultDate
        End Get
        Set(ByVal value As Date)
            m_ResultDate = value
        End Set
    End Property

    Public Property GlobalImgPath() As String Implements IBExportScenes.GlobalImgPath
        Get
            Return m_GlobalImgPath
        End Get
        Set(ByVal value As String)
            m_GlobalImgPath = value
        End Set
    End Property

    Public Function getScenesCriterias() As List(Of IBExportSceneCriteria) Implements IBExportScenes.getScenesCriterias
        Return m_ScenesCriteriasList
    End Function
End Class
