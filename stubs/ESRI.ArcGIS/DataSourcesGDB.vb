' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.DataSourcesGDB.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.DataSourcesGDB

    ' File geodatabases, kept by full path for the life of the process.
    Public Class FileGDBWorkspaceFactory
        Implements IWorkspaceFactory
        Private Shared ReadOnly m_Workspaces As New Dictionary(Of String, Workspace)(StringComparer.OrdinalIgnoreCase)

        Public Function IsWorkspace(fileName As String) As Boolean Implements IWorkspaceFactory.IsWorkspace
            Return m_Workspaces.ContainsKey(IO.Path.GetFullPath(fileName))
        End Function

        Public Function Create(parentDirectory As String, name As String, connectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName Implements IWorkspaceFactory.Create
            Dim l_Workspace As New Workspace(IO.Path.GetFullPath(IO.Path.Combine(parentDirectory, name)))
            m_Workspaces(l_Workspace.PathName) = l_Workspace
            Return New WorkspaceName With {.ConnectionProperties = l_Workspace.ConnectionProperties, .WorkspaceFactoryProgID = "esriDataSourcesGDB.FileGDBWorkspaceFactory"}
        End Function

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Dim l_Workspace As Workspace = Nothing
            m_Workspaces.TryGetValue(IO.Path.GetFullPath(fileName), l_Workspace)
            Return l_Workspace
        End Function
    End Class

End Namespace
