#Region "Message Bus"

''' <summary>
''' Generic implementation that supports notification.
''' </summary>
''' <typeparam name="T">The type message being sent.</typeparam>
Public Class MessageBus(Of T)

        ''' <summary>
        ''' Protected, so outside code gets a bus only through Instance. Shared fields exist once
        ''' per constructed generic type, so each T has its own instance and its own subscribers.
        ''' </summary>
        Protected Sub New()
        End Sub

        Private Shared _instance As MessageBus(Of T)
        Private Shared ReadOnly _lock As New Object

        Public Shared Function Instance() As MessageBus(Of T)

            ' The lock keeps concurrent first calls from creating two buses for the same T.
            SyncLock _lock
                If _instance Is Nothing Then _instance = New MessageBus(Of T)()
                Return _instance
            End SyncLock
        End Function

        Public Event MessageRecieved As EventHandler(Of MessageBusEventArgs(Of T))

        Public Sub SendMessage(ByRef sender As Object, ByRef Message As T)
            ' Handlers run synchronously on the sender's thread, in the order they subscribed;
            ' with no subscribers nothing happens.
            RaiseEvent MessageRecieved(sender, New MessageBusEventArgs(Of T)(Message))
        End Sub
    End Class

    ''' <summary>
    ''' For notification message bus.
    ''' </summary>
    Public Class MessageBusEventArgs(Of T)
        Inherits EventArgs

        Private _message As T
        Public Sub New(ByRef Message As T)
            _message = Message
        End Sub

        ''' <summary>
        ''' The message being sent.
        ''' </summary>
        Public ReadOnly Property Message As T
            Get
                Return _message
            End Get
        End Property
    End Class


#End Region
