' Base form that gives subclasses one setup sequence on their first Load: Init, then
' ReLoadLanguage, then a subscription to the language-change message bus. m_hasBeenLoaded stops a
' repeated Load from running these steps again or adding a second handler. Each
' LanguageChangeEvent message runs ReLoadLanguage again, and disposal removes the handler from the
' shared bus.
Partial Public Class AbstractLanguageForm
    Inherits Form

#Region "Initialisation"
    Public Overridable Sub Init()

    End Sub

    Private Sub AbstractLanguageForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not m_hasBeenLoaded Then
            Init()
            ReLoadLanguage()
            ListenEvtBus()
            m_hasBeenLoaded = True
        End If
    End Sub
#End Region

#Region "Language"
    Public Overridable Sub ReLoadLanguage()
    End Sub
#End Region

#Region "Event Bus"
    Private Sub OnNewBusEvent(sender As Object, e As EventArgs)
        If TypeOf e Is MessageBusEventArgs(Of LanguageChangeEvent) Then
            ' process i18n event
            ReLoadLanguage()
        End If
    End Sub

    Private Sub ListenEvtBus()
        AddHandler MessageBus(Of LanguageChangeEvent).Instance().MessageRecieved, AddressOf OnNewBusEvent
    End Sub

    Private Sub AbstractLanguageForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler MessageBus(Of LanguageChangeEvent).Instance().MessageRecieved, AddressOf OnNewBusEvent
    End Sub
#End Region

    Protected m_hasBeenLoaded As Boolean = False

End Class
