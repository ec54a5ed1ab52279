''' <summary>
''' Loads a language's key=value text dictionary from the Ressources\languages folder beside the
''' assembly and answers lookups from it. The constructor only stores the language code and an empty
''' table, so Load must run before GetValue can return anything; Load falls back to EN when the
''' requested file is missing and clears earlier entries, so a second call reloads.
''' </summary>
Public Class DLanguageManager
    Implements IDLanguageManager


#Region "Static Members"

    Private Const k_VariableSeparator As String = "="
    Private Const k_Comment As String = "#"
    Private Const k_LanguageKeyword As String = "@LANG@"
    Private Const k_TemplateDictionaryFilename As String = "Ressources\languages\dictionary.@LANG@.txt"

#End Region

#Region "Members"
    Private m_Language As String
    Private m_Dictionary As Hashtable
#End Region

#Region "Properties"

    ReadOnly Property Language() As String Implements IDLanguageManager.Language
        Get
            Return m_Language
        End Get
    End Property

#End Region

#Region "Constructors"
    Public Sub New(ByVal p_Language As String)
        m_Language = p_Language
        m_Dictionary = New Hashtable
    End Sub

#End Region

#Region "Methods"
    Public Sub Load() Implements IDLanguageManager.Load
        Dim _DataFile As System.IO.StreamReader
        Dim _IndexOfComment As Integer
        Dim _IndexOfSeparator As Integer
        Dim _Filename As String = k_TemplateDictionaryFilename
        Dim _Dir As String = System.IO.Directory.GetParent(Me.GetType.Assembly.Location).FullName
        ' Example: language "FR" gives <assembly folder>\Ressources\languages\dictionary.FR.txt.
        _Filename = _Dir + "\" + _Filename.Replace(k_LanguageKeyword, m_Language)
        m_Dictionary.Clear()
        If (Not System.IO.File.Exists(_Filename)) Then
            ' The fallback also changes m_Language, so Language reports EN afterwards; if the EN
            ' file is missing too, Load throws.
            m_Language = "EN"
            _Filename = k_TemplateDictionaryFilename
            _Filename = _Dir + "\" + _Filename.Replace(k_LanguageKeyword, m_Language)
        End If

        If (System.IO.File.Exists(_Filename)) Then
            _DataFile = System.IO.File.OpenText(_Filename)

            Dim _Keyword As String
            Dim _Value As String
            Dim _Line As String = _DataFile.ReadLine()
            Dim _MultiLine As Boolean
            Dim _ValueSegment As String

            While _Line IsNot Nothing
                _IndexOfSeparator = _Line.IndexOf(k_VariableSeparator)
                _IndexOfComment = _Line.IndexOf(k_Comment)

                ' A line with '=' and no '#' is an entry: the key is the text before the first
                ' '=', the value everything after it, neither trimmed.
                If (_IndexOfSeparator >= 0) _
                    And (_IndexOfComment < 0) Then
                    _Keyword = _Line.Substring(0, _IndexOfSeparator)
                    If (_Line.Length > _IndexOfSeparator) Then
                        _Value = (_Line.Substring(_IndexOfSeparator + 1))
                    Else
                        _Value = ""
                    End If

                    _ValueSegment = ""
                    _MultiLine = False
                    ' A value ending in a backslash continues on the next line: the backslash is
                    ' dropped and the parts are joined with CRLF, e.g. "A=one\" then "two" gives
                    ' "one" CRLF "two". Continuation lines are taken verbatim, even if they hold
                    ' '=' or '#'.
                    While (Not _Value Is Nothing) AndAlso (_Value.EndsWith("\"))
                        _MultiLine = True
                        _ValueSegment = _ValueSegment + _Value.Substring(0, _Value.Length - 1) & vbCrLf
                        _Value = _DataFile.ReadLine()
                    End While
                    If _MultiLine Then
                        _ValueSegment = _ValueSegment + _Value
                        _Value = _ValueSegment
                        _MultiLine = False
                    End If

                    ' The first definition of a key wins; later duplicates are ignored.
                    If Not m_Dictionary.ContainsKey(_Keyword) Then
                        m_Dictionary.Add(_Keyword, _Value)
                    End If
                ElseIf (_IndexOfSeparator >= 0) _
                    And (_IndexOfComment >= 1) _
                    And (_IndexOfComment >= _IndexOfSeparator) Then
                    ' Reached when '#' follows the '=' and is not the first character: the value
                    ' is the text between them, e.g. "TITLE=Hello#note" gives "Hello", and no
                    ' continuation applies. Lines whose '#' comes before '=' are skipped, as are
                    ' lines without '='.
                    _Keyword = _Line.Substring(0, _IndexOfSeparator)
                    If (_Line.Length > _IndexOfSeparator) Then
                        _Value = _Line.Substring(_IndexOfSeparator + 1, _IndexOfComment - _IndexOfSeparator - 1)
                    Else
                        _Value = ""
                    End If

                    If Not m_Dictionary.ContainsKey(_Keyword) Then
                        m_Dictionary.Add(_Keyword, _Value)
                    End If
                End If
                _Line = _DataFile.ReadLine()
            End While
            _DataFile.Close()
        Else
            Throw New System.Exception("File not found")
        End If
    End Sub

    Public Function GetValue(ByVal p_Keyword As Object) As String Implements IDLanguageManager.GetValue
        Dim _Value As String
        ' Hashtable returns Nothing for an unknown key, and keys match case-sensitively.
        _Value = m_Dictionary.Item(p_Keyword)
        GetValue = _Value
    End Function

#End Region


End Class
