' Stand-in for Jayrock.Json: the JSON types that the plug-in calls, handing on to Newtonsoft.Json.
' Numbers keep the text they had in the JSON (given as strings), JSON null gives Nothing.
Imports Newtonsoft.Json.Linq

Namespace Jayrock.Json.Conversion

    Public NotInheritable Class JsonConvert

        ''' <summary>Parses a JSON text: JsonObject, JsonArray, String, Boolean, number text or Nothing.</summary>
        Public Shared Function Import(ByVal p_Text As String) As Object
            Return Wrap(JToken.ReadFrom(NewReader(New System.IO.StringReader(p_Text))))
        End Function

        Friend Shared Function NewReader(ByVal p_Reader As System.IO.TextReader) As Newtonsoft.Json.JsonTextReader
            Dim l_Reader As New Newtonsoft.Json.JsonTextReader(p_Reader)
            l_Reader.DateParseHandling = Newtonsoft.Json.DateParseHandling.None
            l_Reader.FloatParseHandling = Newtonsoft.Json.FloatParseHandling.Decimal
            Return l_Reader
        End Function

        ''' <summary>The text of a scalar value, invariant ("null" for JSON null).</summary>
        Friend Shared Function Text(ByVal p_Value As Object) As String
            If p_Value Is Nothing Then Return "null"
            If TypeOf p_Value Is Boolean Then Return If(CBool(p_Value), "true", "false")
            If TypeOf p_Value Is IFormattable Then Return CType(p_Value, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
            Return p_Value.ToString()
        End Function

        Friend Shared Function Wrap(ByVal p_Token As JToken) As Object
            Select Case p_Token.Type
                Case JTokenType.Object : Return New JsonObject(CType(p_Token, JObject))
                Case JTokenType.Array : Return New JsonArray(CType(p_Token, JArray))
                Case JTokenType.Null : Return Nothing
                Case JTokenType.Integer, JTokenType.Float : Return Text(CType(p_Token, JValue).Value)
                Case Else : Return CType(p_Token, JValue).Value
            End Select
        End Function
    End Class

End Namespace

Namespace Jayrock.Json

    Public Class JsonObject
        Private ReadOnly m_Object As JObject

        Friend Sub New(ByVal p_Object As JObject)
            m_Object = p_Object
        End Sub

        ''' <summary>The member's value, or Nothing when it is missing or null.</summary>
        Default Public ReadOnly Property Item(ByVal p_Name As String) As Object
            Get
                Dim l_Token As JToken = Nothing
                If Not m_Object.TryGetValue(p_Name, l_Token) Then Return Nothing
                Return Conversion.JsonConvert.Wrap(l_Token)
            End Get
        End Property

        Public Function Contains(ByVal p_Name As String) As Boolean
            Return m_Object.ContainsKey(p_Name)
        End Function

        Public Overrides Function ToString() As String
            Return m_Object.ToString(Newtonsoft.Json.Formatting.None)
        End Function
    End Class

    Public Class JsonArray
        Implements IEnumerable

        Private ReadOnly m_Array As JArray

        Friend Sub New(ByVal p_Array As JArray)
            m_Array = p_Array
        End Sub

        Default Public ReadOnly Property Item(ByVal p_Index As Integer) As Object
            Get
                Return Conversion.JsonConvert.Wrap(m_Array(p_Index))
            End Get
        End Property

        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            For Each l_Token As JToken In m_Array
                Yield Conversion.JsonConvert.Wrap(l_Token)
            Next
        End Function

        Public Overrides Function ToString() As String
            Return m_Array.ToString(Newtonsoft.Json.Formatting.None)
        End Function
    End Class

    Public Class JsonTokenClass
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal p_Name As String)
            Name = p_Name
        End Sub
    End Class

    Public Class JsonToken
        Public ReadOnly Property Text As String

        Friend Sub New(ByVal p_Text As String)
            Text = p_Text
        End Sub
    End Class

    ''' <summary>Token stream over a JSON text; a token's class is Member for a name, else its JSON.NET token type (EndObject, String...).</summary>
    Public Class JsonTextReader
        Private ReadOnly m_Reader As Newtonsoft.Json.JsonTextReader

        Private m_TokenClass As JsonTokenClass
        Private m_Token As JsonToken

        Public ReadOnly Property TokenClass As JsonTokenClass
            Get
                Return m_TokenClass
            End Get
        End Property

        Public ReadOnly Property Token As JsonToken
            Get
                Return m_Token
            End Get
        End Property

        Public Sub New(ByVal p_Reader As System.IO.TextReader)
            m_Reader = Conversion.JsonConvert.NewReader(p_Reader)
        End Sub

        Public Function Read() As Boolean
            If Not m_Reader.Read() Then Return False
            Dim l_Name As String = If(m_Reader.TokenType = Newtonsoft.Json.JsonToken.PropertyName, "Member", m_Reader.TokenType.ToString())
            ' A new JsonTokenClass is made for every token, so classes can be compared only by
            ' Name; Jayrock's token classes are shared instances, and Jayrock names the start of
            ' an object or array Object or Array and any number Number, where this gives
            ' StartObject, StartArray, Integer or Float.
            m_TokenClass = New JsonTokenClass(l_Name)
            m_Token = New JsonToken(Conversion.JsonConvert.Text(m_Reader.Value))
            Return True
        End Function
    End Class

End Namespace
