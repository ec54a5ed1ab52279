' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.DataSourcesGDB.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.DataSourcesGDB

    ' File geodatabases: a folder on disk; its feature classes are kept in memory by full path for the life of the process.
    Public Class FileGDBWorkspaceFactory
        Implements IWorkspaceFactory
        Private Shared ReadOnly m_Workspaces As New Dictionary(Of String, Workspace)(StringComparer.OrdinalIgnoreCase)

        Private Shared Function FullPath(p_Path As String) As String
            Return IO.Path.GetFullPath(p_Path.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End Function

        Public Function IsWorkspace(fileName As String) As Boolean Implements IWorkspaceFactory.IsWorkspace
            Return IO.Directory.Exists(FullPath(fileName))
        End Function

        Public Function Create(parentDirectory As String, name As String, connectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName Implements IWorkspaceFactory.Create
            Dim l_Workspace As New Workspace(IO.Directory.CreateDirectory(FullPath(IO.Path.Combine(parentDirectory, name))).FullName)
            m_Workspaces(l_Workspace.PathName) = l_Workspace
            Return New WorkspaceName With {.ConnectionProperties = l_Workspace.ConnectionProperties, .WorkspaceFactoryProgID = "esriDataSourcesGDB.FileGDBWorkspaceFactory"}
        End Function

        ' A folder made in an earlier run opens empty.
        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Dim l_Path = FullPath(fileName)
            If Not m_Workspaces.ContainsKey(l_Path) AndAlso IO.Directory.Exists(l_Path) Then m_Workspaces(l_Path) = New Workspace(l_Path)
            Return If(m_Workspaces.ContainsKey(l_Path), m_Workspaces(l_Path), Nothing)
        End Function
    End Class

End Namespace
