''' <summary>
''' Application exception whose wrapping constructor reuses the inner exception's message and keeps
''' that exception as InnerException.
''' </summary>
Public Class BException : Inherits System.Exception
    Public Sub New(ByVal msg_ As String)
        MyBase.New(msg_)
    End Sub

    Public Sub New(ByRef e_ As System.Exception)
        Me.New(e_.Message, e_)
    End Sub

    Public Sub New(ByVal msg_ As String, ByRef e_ As System.Exception)
        MyBase.New(msg_, e_)
    End Sub
End Class
