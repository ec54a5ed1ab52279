''' <summary>
''' A single shared instance that passes export requests straight to a DExportManager created with
''' it and returns that call's string. The scenes object, format and output directory go through
''' unchanged.
''' </summary>
Public Class BExportScenesManager
    Implements IBExportScenesManager

    Private Shared instance As IBExportScenesManager
    Private m_DExportManager As IDExportManager = New DExportManager

    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As IBExportScenesManager
        If instance Is Nothing Then
            instance = New BExportScenesManager
        End If
        Return instance
    End Function

    Public Function ExportScenesAs(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String, ByVal OutputDir As String) As String Implements IBExportScenesManager.ExportScenesAs
        Return m_DExportManager.ExportScenesAs(ExportScenes, ExportFormat, OutputDir)
    End Function

End Class
