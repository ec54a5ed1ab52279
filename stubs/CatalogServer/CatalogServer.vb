' Stand-in for the web servers that the plug-in talks to (the DALI, ADM and CCO catalogues, the
' quicklook images, the app-info server of the update check with its language files, and the
' online-help, contact and download pages), on loopback only.
'
' Start: mono CatalogServer.exe <port> [version number] [upgrade level]
' The version number and upgrade level (M = mandatory) go into the app-info XML; the language
' files are those of the plug-in's 001_ArcMapPlugin/src/Ressources/languages above this program.

Module CatalogServer

    Private m_Version As String = "1.0.0.0"
    Private m_UpgradeLevel As String = "O"
    Private m_LanguagesFolder As String

    Sub Main(ByVal p_Args As String())
        Dim l_Port As Integer = CInt(p_Args(0))
        If p_Args.Length > 1 Then m_Version = p_Args(1)
        If p_Args.Length > 2 Then m_UpgradeLevel = p_Args(2)
        m_LanguagesFolder = FindLanguagesFolder()
        Catalogue.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "catalogue.csv"))

        Dim l_Listener As New HttpListener
        l_Listener.Prefixes.Add("http://127.0.0.1:" & l_Port & "/")
        l_Listener.Prefixes.Add("http://localhost:" & l_Port & "/")
        l_Listener.Start()
        While True
            Dim l_Context As HttpListenerContext = l_Listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(l_Context))
        End While
    End Sub

    ''' <summary>The first folder 001_ArcMapPlugin/src/Ressources/languages above this program.</summary>
    Private Function FindLanguagesFolder() As String
        Dim l_Dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While l_Dir IsNot Nothing
            Dim l_Candidate As String = Path.Combine(l_Dir.FullName, "001_ArcMapPlugin", "src", "Ressources", "languages")
            If Directory.Exists(l_Candidate) Then Return l_Candidate
            l_Dir = l_Dir.Parent
        End While
        Return "languages"
    End Function

    Private Sub Handle(ByVal p_Context As HttpListenerContext)
        Dim l_Request As HttpListenerRequest = p_Context.Request
        Dim l_Path As String = l_Request.Url.AbsolutePath
        Dim l_Base As String = l_Request.Url.GetLeftPart(UriPartial.Authority)
        Dim l_Query As Dictionary(Of String, String) = Query(l_Request)
        Dim l_Status As Integer = 200, l_Type As String = "application/json", l_Answer As Object
        Try
            If l_Path = "/dali/search" Then
                l_Answer = DaliSearch(l_Query, l_Base)
            ElseIf l_Path.StartsWith("/dali/Features/") Then
                l_Answer = DaliById(l_Path.Substring(15), l_Query, l_Base)
            ElseIf l_Path = "/adm/search" AndAlso l_Request.HttpMethod = "POST" Then
                l_Answer = AdmSearch(Body(l_Request), l_Base)
            ElseIf l_Path = "/cco" AndAlso l_Request.HttpMethod = "POST" Then
                l_Type = "application/xml"
                If Authorized(l_Request) Then
                    l_Answer = CcoCoverage(Body(l_Request))
                Else
                    l_Status = 401
                    p_Context.Response.AddHeader("WWW-Authenticate", "Basic realm=""CCO""")
                    l_Answer = CcoException("AuthenticationFailed", "Wrong or missing user name or password.")
                End If
            ElseIf l_Path = "/quicklook" AndAlso l_Query.ContainsKey("id") AndAlso Find(l_Query("id")) IsNot Nothing Then
                l_Type = "image/jpeg"
                l_Answer = Quicklook(Find(l_Query("id")), l_Query.ContainsKey("PR"))
            ElseIf l_Path = "/appinfos.xml" Then
                l_Type = "application/xml"
                l_Answer = AppInfos(l_Base)
            ElseIf l_Path.StartsWith("/languages/") AndAlso File.Exists(Path.Combine(m_LanguagesFolder, Path.GetFileName(l_Path))) Then
                l_Type = "text/plain; charset=utf-8"
                l_Answer = File.ReadAllBytes(Path.Combine(m_LanguagesFolder, Path.GetFileName(l_Path)))
            ElseIf l_Path = "/help.html" OrElse l_Path = "/contact.html" OrElse l_Path = "/download.html" Then
                l_Type = "text/html; charset=utf-8"
                l_Answer = Page(l_Path)
            Else
                l_Status = 404
                l_Type = "text/plain"
                l_Answer = "Not found: " & l_Path
            End If
        Catch ex As Exception
            l_Status = 400
            l_Type = "text/plain"
            l_Answer = ex.Message
        End Try
        Dim l_Bytes As Byte() = If(TypeOf l_Answer Is Byte(), l_Answer, Text.Encoding.UTF8.GetBytes(CStr(l_Answer)))
        With p_Context.Response
            .StatusCode = l_Status
            .ContentType = l_Type
            .ContentLength64 = l_Bytes.Length
            .OutputStream.Write(l_Bytes, 0, l_Bytes.Length)
            .Close()
        End With
    End Sub

    ''' <summary>The query's pairs, unescaped (the plug-in does not encode them; blanks come as %20).</summary>
    Private Function Query(ByVal p_Request As HttpListenerRequest) As Dictionary(Of String, String)
        Return Pairs(p_Request.Url.Query.TrimStart("?"c), AddressOf Uri.UnescapeDataString)
    End Function

    ''' <summary>The name=value pairs of a query or form text, each side passed through p_Decode.</summary>
    Public Function Pairs(ByVal p_Text As String, ByVal p_Decode As Func(Of String, String)) As Dictionary(Of String, String)
        Dim l_Pairs As New Dictionary(Of String, String)
        For Each l_Pair As String In p_Text.Split("&"c)
            Dim l_At As Integer = l_Pair.IndexOf("="c)
            If l_At > 0 Then l_Pairs(p_Decode(l_Pair.Substring(0, l_At))) = p_Decode(l_Pair.Substring(l_At + 1))
        Next
        Return l_Pairs
    End Function

    Private Function Body(ByVal p_Request As HttpListenerRequest) As String
        Using l_Reader As New StreamReader(p_Request.InputStream, Text.Encoding.UTF8)
            Return l_Reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>Basic authentication with the CcoUser and CcoPassword settings of the .config file.</summary>
    Private Function Authorized(ByVal p_Request As HttpListenerRequest) As Boolean
        Dim l_Expected As String = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(ConfigurationManager.AppSettings("CcoUser") & ":" & ConfigurationManager.AppSettings("CcoPassword")))
        Return p_Request.Headers("Authorization") = l_Expected
    End Function

    ''' <summary>The app-info XML that DAppInfos reads: version, installers, language files.</summary>
    Private Function AppInfos(ByVal p_Base As String) As String
        Dim l_Languages = If(Directory.Exists(m_LanguagesFolder), Directory.GetFiles(m_LanguagesFolder, "dictionary.*.txt"), New String() {})
        Return New XDocument(New XElement("AppInfos",
            New XElement("Version", New XAttribute("Number", m_Version), New XAttribute("UpgradeLevel", m_UpgradeLevel)),
            New XElement("Installer", New XAttribute("ArcmapVersion", "9"), New XAttribute("Url", p_Base & "/download.html")),
            New XElement("Installer", New XAttribute("ArcmapVersion", "10"), New XAttribute("Url", p_Base & "/download.html")),
            New XElement("Languages", New XAttribute("UrlPattern", p_Base & "/languages/dictionary.{0}.txt")),
            l_Languages.Select(Function(f) New XElement("Language", Path.GetFileName(f).Split("."c)(1))))).ToString()
    End Function

    Private Function Page(ByVal p_Path As String) As String
        Dim l_Title As String, l_Text As String
        Select Case p_Path
            Case "/help.html"
                l_Title = "Online help"
                l_Text = "Draw an area of interest with the toolbar, set the criteria in the Search dialog, then press Go: the scenes found come into the map as a layer, " &
                    "whose quicklooks can be downloaded and which can be exported to HTML, KMZ or CSV. The Search dialog also searches by product ids, by country coverage and asks for CCO coverage."
            Case "/download.html"
                l_Title = "Download"
                l_Text = "Version " & m_Version & " of the plug-in. Its installer is not served by this local catalogue."
            Case Else
                l_Title = "Contact us"
                l_Text = "For more information on this product, write to the catalogue team."
        End Select
        Return "<html><head><title>" & l_Title & "</title></head><body><h1>" & l_Title & "</h1><p>" & l_Text & "</p></body></html>"
    End Function

End Module
