' Provides one shared translation lookup through a lazily created instance that keeps an English
' table and the table for the chosen language. GetValue resolves keywords through both tables.
' SetLanguage swaps the active table, saves the choice in BSettings and sends a
' LanguageChangeEvent over MessageBus so listeners can react.
Imports ArcMapPlugin.Base.Helpers
Imports ArcMapPlugin.Base
Public Class BLanguageManager
    Implements IBLanguageManager
    Private Shared instance As IBLanguageManager
    Private m_isLoaded As Boolean = False

    Const k_DefaultLanguage As String = "EN"
    Private dLanguageManager As IDLanguageManager
    Private dLanguageManagerDefault As IDLanguageManager
    Private Sub New()
        ' The English table is loaded first, so GetValue has a fallback from the first call on.
        dLanguageManagerDefault = New DLanguageManager(k_DefaultLanguage)
        dLanguageManagerDefault.Load()
        ' Construction loads the table of the saved language (English when none is saved yet)
        ' and leaves the setting as it is saved.
        dLanguageManager = New DLanguageManager(BSettings.GetInstance.Language)
        dLanguageManager.Load()
        m_isLoaded = True
    End Sub
    ''' <summary>
    ''' The instance is created on the first call. If loading a table throws, instance stays Nothing
    ''' and the next call tries again.
    ''' </summary>
    Public Shared Function GetInstance() As IBLanguageManager
        If instance Is Nothing Then
            instance = New BLanguageManager()
        End If
        Return instance
    End Function
    Public Function IsLoaded() As Boolean Implements IBLanguageManager.IsLoaded
        Return m_isLoaded
    End Function
    Public Sub SetLanguage(ByVal p_Language As String) Implements IBLanguageManager.SetLanguage
        dLanguageManager = New DLanguageManager(p_Language)
        dLanguageManager.Load()

        ' The previous language is read before the setting is overwritten, so the event can report
        ' both.
        Dim temp As String = BSettings.GetInstance.Language
        ' Saves the language the loaded table reports, and the event sends that same value as the
        ' new language.
        BSettings.GetInstance.Language = dLanguageManager.Language
        BSettings.GetInstance.Save()

        MessageBus(Of LanguageChangeEvent).Instance().SendMessage(Nothing, New LanguageChangeEvent(temp, dLanguageManager.Language))
    End Sub
    ''' <summary>
    ''' Lookup goes to the active language, then English, then the keyword itself. A keyword missing
    ''' from both tables comes back unchanged, so Nothing is returned only when the keyword is
    ''' Nothing.
    ''' </summary>
    Public Function GetValue(ByVal p_Keyword As Object) As String Implements IBLanguageManager.GetValue
        Dim value As String = dLanguageManager.GetValue(p_Keyword)
        If (value Is Nothing) Then
            Dim defaultValue As String = dLanguageManagerDefault.GetValue(p_Keyword)
            If (defaultValue Is Nothing) Then
                value = p_Keyword
            Else
                value = defaultValue
            End If
        End If
        Return value
    End Function
End Class
