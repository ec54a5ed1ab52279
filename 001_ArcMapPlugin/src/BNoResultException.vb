''' <summary>
''' BException subtype signalling that an operation produced no result.
''' </summary>
Public Class BNoResultException : Inherits BException
    Public Sub New(ByVal msg_ As String)
        MyBase.New(msg_)
    End Sub
End Class
