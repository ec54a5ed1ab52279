' Each GetResults call builds a new DDaliResultManager, runs Create with the path and layer name,
' then returns its results for the requested IDs.
Imports System.IO
Imports Jayrock

Public Class BDaliResultManager
    Implements IBDaliResultManager
    Public Function GetResults(ByRef p_Path As String, ByRef p_LayerName As String, ByRef p_IDs As List(Of Integer)) As System.Collections.Generic.List(Of IBDaliResult) Implements IBDaliResultManager.GetResults
        Dim dDaliResultManager As IDDaliResultManager = New DDaliResultManager
        dDaliResultManager.Create(p_Path, p_LayerName)
        Return dDaliResultManager.GetResults(p_IDs)
    End Function
End Class
