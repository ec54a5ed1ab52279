''' <summary>
''' Creates a new DCCOResultManager per call, runs Create with the path, and returns its GetResponse
''' text.
''' </summary>
Public Class BCCOResultManager
    Implements IBCCOResultManager

    Public Function GetResponse(ByVal p_Path As String) As String Implements IBCCOResultManager.GetResponse
        Dim dCCOResultManager As IDCCOResultManager = New DCCOResultManager
        dCCOResultManager.Create(p_Path)
        Return dCCOResultManager.GetResponse()
    End Function
End Class
