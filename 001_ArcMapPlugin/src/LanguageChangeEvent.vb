''' <summary>
''' Carries the language before and after a SetLanguage call, as sent by BLanguageManager over
''' MessageBus.
''' </summary>
Public Class LanguageChangeEvent

    Private _oldLanguage As String
    Private _newLanguage As String

    Public Sub New(ByVal oldLanguage As String, ByVal newLanguage As String)
        _oldLanguage = oldLanguage
        _newLanguage = newLanguage
    End Sub

    ''' <summary>
    ''' The properties are typed Object but the fields are String, so assigned values go through
    ''' VB's implicit conversion to String.
    ''' </summary>
    Public Property OldLanguage() As Object
        Get
            Return _oldLanguage
        End Get
        Set(ByVal value As Object)
            _oldLanguage = value
        End Set
    End Property

    Public Property NewLanguage() As Object
        Get
            Return _newLanguage
        End Get
        Set(ByVal value As Object)
            _newLanguage = value
        End Set
    End Property
End Class
