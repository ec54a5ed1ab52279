Imports Jayrock.Json
Imports System.Net
Imports Jayrock.Json.Conversion
Imports System.Threading
Imports System.Web

''' <summary>
''' Runs catalogue searches against several remote services and hands each reply to a result manager
''' that writes under the result directory. executeRequest picks the path from the criteria: a paged
''' POST loop for a country search, an XML coverage request for CCO, a JSON query URL for the named
''' satellite, or one feature request per identifier. The generate* helpers build the request text,
''' createRequest turns it into an HttpWebRequest, and ManageResponse reads the reply with Jayrock
''' JSON or XMLContentManager.
''' </summary>
Public Class DSearchManager
    Implements IDSearchManager

    ''' <summary>
    ''' Holds the last request text built by createRequestURL or createRequestURLbyID: a query URL
    ''' for the default service, the whole XML body for CCO, or empty for other names.
    ''' ManageResponse reads it in the CCO branch to give the result manager the request beside the
    ''' reply, so the builder must run before ManageResponse for the same search.
    ''' </summary>
    Private m_RequestURL As String = ""

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create the request to the server
    ''' </summary>
    ''' <param name="criterias">the search criterias</param>
    ''' <param name="satellite">the satellite or service name</param>
    ''' <param name="resultPathDir">the directory of the result files</param>
    ''' -----------------------------------------------------------------------------
    Public Sub executeRequest(ByRef criterias As IBCriterias, ByVal satellite As String, ByRef resultPathDir As String) Implements IDSearchManager.executeRequest

        Dim request As System.Net.HttpWebRequest

        ' The branches are tested in order, so criteria flagged for more than one kind of search
        ' follow the first match: country, then CCO, then a criteria search for the named
        ' satellite, then the by-identifier search, whose ElseIf is always true once reached.
        If criterias.IsASearchByCountry Then

            ' ADM use a certificate - it must be valid
            System.Net.ServicePointManager.CertificatePolicy = New MyPolicy

            Dim l_RequestBaseURL As String

            l_RequestBaseURL = BSettings.GetInstance.ADMCatalogBaseUrl
            l_RequestBaseURL &= BSettings.GetInstance().ADMCatalogExtraParam
            ' The configured base and extra parameter are URL-decoded together before the criteria
            ' are appended, so the text from generateADMSearchCriteria goes into the body without
            ' any encoding.
            l_RequestBaseURL = HttpUtility.UrlDecode(l_RequestBaseURL)
            l_RequestBaseURL &= generateADMSearchCriteria(criterias)

            ' Page counter sent as the pw parameter; it starts at 1 and advances only after a page
            ' has been fetched and parsed, so a failed page is asked for again on the next pass.
            Dim l_StartPageNumber As Integer = 1
            Dim l_bContinue = True

            ' One result manager collects every page for this country; if Create fails, the
            ' problem is added to CriteriaProblemMessage as "country (message)" and the loop never
            ' runs.
            Dim l_ResultManager As IDADMResultManager = New DADMResultManager
            Try
                l_ResultManager.Create(resultPathDir, "Country_" & criterias.SearchADMCountry)
            Catch ex As Exception
                criterias.CriteriaProblemMessage &= criterias.SearchADMCountry
                criterias.CriteriaProblemMessage &= " ("
                criterias.CriteriaProblemMessage &= ex.Message
                criterias.CriteriaProblemMessage &= ") "
                l_bContinue = False
            End Try

            Dim l_RequestURL_LastReq As String = ""
            Dim l_RequestURL_LastResponse As String = ""
            Dim l_LastResponseStartIndex As Integer = -1
            ' Counts failed passes over the whole run and is not reset when a page succeeds, so
            ' after three failures anywhere in the run each later failure goes straight to the
            ' user prompt.
            Dim l_RecursiveCounter As Integer = 0

            ' Loops until a page returns fewer features than requested, the user declines to go on
            ' after a failure, or Create failed; ParseADMJsonObject decides the first case.
            While l_bContinue
                Try
                    Dim l_Contents As String
                    Dim data As Byte()

                    ' The form body is the whole parameter string plus a page size of 250 and the
                    ' page number, so page 3 ends with "&count=250&pw=3".
                    l_Contents = l_RequestBaseURL & "&count=250&pw=" & l_StartPageNumber.ToString

                    Dim oReq As HttpWebRequest
                    ' The request is posted to the decoded base URL with a fixed acquisitionDate
                    ' query parameter; the actual search travels in the body written below.
                    oReq = HttpWebRequest.Create(HttpUtility.UrlDecode(BSettings.GetInstance.ADMCatalogBaseUrl) & "&acquisitionDate=1950-01-01,1950-01-02")
                    oReq.Method = "POST"
                    oReq.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()
                    ' Both timeouts are in milliseconds, so 9999999 allows about 2.8 hours for the
                    ' request and for each read or write.
                    oReq.Timeout = 9999999
                    oReq.ReadWriteTimeout = 9999999

                    ' Create a byte array of the data we want to send  
                    data = System.Text.UTF8Encoding.UTF8.GetBytes(l_Contents)

                    ' Set HttpWebRequest properties  
                    oReq.ContentType = "application/x-www-form-urlencoded"
                    ' The content length has to be set before GetRequestStream opens the
                    ' connection, because it is sent with the request headers.
                    oReq.ContentLength = data.Length

                    ' Write data  
                    Dim newStream As IO.Stream = oReq.GetRequestStream()
                    newStream.Write(data, 0, data.Length)
                    newStream.Close()

                    ' GetResponse throws a WebException on HTTP error statuses, which lands in the
                    ' retry handler below with the page number unchanged.
                    Dim resp As WebResponse = oReq.GetResponse()

                    ' Status text and, further down, the raw reply are echoed to the console for
                    ' each page.
                    Console.WriteLine(CType(resp, HttpWebResponse).StatusDescription)

                    ' Rip of stream from the response 
                    newStream = resp.GetResponseStream()

                    Dim sr As IO.StreamReader = New IO.StreamReader(newStream)

                    Dim result As String
                    ' The Finally closes the reader, the stream and the response even when reading
                    ' fails, so a retry does not keep the previous connection open.
                    Try
                        result = sr.ReadToEnd
                    Finally
                        sr.Close()
                        newStream.Close()
                        resp.Close()
                    End Try
                    l_LastResponseStartIndex = l_StartPageNumber

                    l_RequestURL_LastReq = HttpUtility.UrlDecode(BSettings.GetInstance.ADMCatalogBaseUrl) & "&acquisitionDate=1950-01-01,1950-01-02"
                    l_RequestURL_LastResponse = result

                    ' True only when this page held exactly as many features as requested, which
                    ' is taken to mean another page may follow. For example 250 of 250 goes on to
                    ' the next page, 37 of 250 stops, and a reply with totalResults 0 stops.
                    l_bContinue = ParseADMJsonObject(result, l_ResultManager)

                    Console.WriteLine(result)

                    ' Advancing only here means any exception above, including one thrown while
                    ' parsing, makes the loop fetch the same page again.
                    l_StartPageNumber += 1
                Catch ex As Exception
                    ' The first three failures retry silently, each appending "." and the page
                    ' number to CriteriaProblemMessage, for example ".4" for page 4; from the
                    ' fourth failure on the user is asked whether to continue.
                    l_RecursiveCounter += 1
                    If l_RecursiveCounter < 4 Then

                        l_bContinue = True
                        criterias.CriteriaProblemMessage &= "." & l_StartPageNumber.ToString

                    Else

                        'Ask the user if the threat wants to be continued or not. 
                        Dim LastProblemMessage As String
                        Dim l_answer As MsgBoxResult
                        LastProblemMessage = criterias.SearchADMCountry
                        LastProblemMessage &= " Page#" & l_StartPageNumber.ToString & " "
                        LastProblemMessage &= " (" & ex.Message & ") " & vbCrLf
                        l_answer = MsgBox(LastProblemMessage & vbCrLf & "Continue ? ", MsgBoxStyle.YesNo)
                        ' Yes keeps looping on the same page; No records the country, page and
                        ' error text in CriteriaProblemMessage, resets the counter and ends the
                        ' loop.
                        l_bContinue = (l_answer = MsgBoxResult.Yes)
                        If Not l_bContinue Then
                            criterias.CriteriaProblemMessage &= LastProblemMessage
                            l_RecursiveCounter = 0
                        End If
                    End If
                End Try
            End While

        ElseIf criterias.IsASearchByCCO Then

            ' For CCO the "URL" is the GetCoverage XML document; createRequest posts it and
            ' ManageResponse reads the reply.
            request = createRequest(createRequestURL(criterias, "CCO"), "CCO")
            ManageResponse(request, "CCO", resultPathDir)

        ElseIf Not criterias.IsASearchByIds Then

            ' createRequestURL returns an empty string for names it does not handle, so
            ' createRequest returns Nothing and ManageResponse does nothing for such a satellite.
            request = createRequest(createRequestURL(criterias, satellite), satellite)
            ManageResponse(request, satellite, resultPathDir)


        ElseIf criterias.IsASearchByIds Then
            Dim bErr As Boolean = False
            Dim errMsg As String = ""

            ' Only the default service name has a by-identifier request; for any other name no
            ' request is made and nothing is thrown.
            Select Case satellite
                Case BSearchManager.DALI_SAT_NAME
                    ' Each identifier gets its own request; a failure is collected and the loop
                    ' moves on, so one bad identifier does not stop the rest. All collected
                    ' messages are then thrown together, one per line, in a single BException.
                    For Each s67id As String In criterias.SearchSpo67IDs

                        Try
                            request = createRequest(createRequestURLbyID(s67id, satellite), satellite)
                            ManageResponse(request, satellite, resultPathDir)
                        Catch ex As Exception
                            bErr = True
                            errMsg &= ex.Message & vbCrLf
                        End Try

                    Next
            End Select
            If (bErr) Then
                Throw New BException(errMsg)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the same criteria request a search would send and checks the reply; any failure,
    ''' including one while building the request, reaches the caller as an InitException carrying
    ''' only the inner message text.
    ''' </summary>
    Public Sub CheckSatelliteConnection(ByRef criterias As IBCriterias, ByVal satellite As String) Implements IDSearchManager.CheckSatelliteConnection
        Try
            Dim request As System.Net.HttpWebRequest = createRequest(createRequestURL(criterias, satellite), satellite)
            manageConnectionTest(request, satellite)
        Catch ex As Exception
            Throw New InitException(ex.Message)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create a request object and return it
    ''' </summary>
    ''' <param name="url">the url string</param>
    ''' <param name="satellite">the satellite or service name</param>
    ''' <returns>an instance of the http request</returns>
    ''' -----------------------------------------------------------------------------
    Private Function createRequest(ByVal url As String, ByVal satellite As String) As System.Net.HttpWebRequest

        Dim request As System.Net.HttpWebRequest = Nothing

        ' An empty URL yields Nothing without touching the network; an unhandled satellite name
        ' also yields Nothing because no branch assigns the request.
        If url <> "" Then
            Select Case satellite
                Case BSearchManager.DALI_SAT_NAME
                    ' Left as a GET through the configured proxy; the whole query is in the URL.
                    request = System.Net.WebRequest.Create(url)
                    request.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()

                Case "ADM"

                    request = System.Net.WebRequest.Create(url)
                    request.Method = "POST"
                    request.Headers.Add(System.Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
                    request.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()

                Case "CCO"
                    'creamos la peticion al servidor
                    request = System.Net.WebRequest.Create(BSettings.GetInstance().CCOBaseUrl)
                    request.Method = "POST"

                    Dim strParamXML As String
                    Dim byteParamXML As Byte()
                    strParamXML = url

                    byteParamXML = System.Text.Encoding.UTF8.GetBytes(strParamXML)

                    request.ContentType = "application/xml"

                    Dim byteCredential As Byte()
                    ' Basic authentication: the configured login and password are joined as
                    ' "user:password", UTF-8 encoded, and Base64 encoded into the Authorization
                    ' header.
                    byteCredential = System.Text.Encoding.UTF8.GetBytes(BSettings.GetInstance().CCOParameters.LoginUser & ":" & BSettings.GetInstance().CCOParameters.LoginPassword)
                    request.Headers.Add(System.Net.HttpRequestHeader.Authorization, "Basic " & Convert.ToBase64String(byteCredential))

                    ' Length and headers must be set before GetRequestStream; once the body is
                    ' written, the request is returned ready for GetResponse in ManageResponse.
                    request.ContentLength = byteParamXML.Length

                    request.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()

                    ' A failure while sending the body is wrapped with the SendRqtPHRServer
                    ' message and reaches the caller of executeRequest directly, before
                    ' ManageResponse runs.
                    Try
                        Dim flujo As IO.Stream = request.GetRequestStream()

                        flujo.Write(byteParamXML, 0, byteParamXML.Length)
                        flujo.Close()

                    Catch ex As Exception
                        Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtPHRServer"), ex)
                    End Try

            End Select
        Else
            Return Nothing
        End If

        Return request
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create the request URL according to the request criterias
    ''' </summary>
    ''' <param name="criterias">the search criterias</param>
    ''' <param name="satellite">the satellite or service name</param>
    ''' <returns>string formatted</returns>
    ''' -----------------------------------------------------------------------------
    Private Function createRequestURL(ByRef criterias As IBCriterias, ByVal satellite As String) As String

        Dim requestURL As String = ""
        ' Clearing the field first means a build that throws or an unhandled name does not leave
        ' an earlier search's text behind.
        m_RequestURL = requestURL

        Select Case satellite
            Case BSearchManager.DALI_SAT_NAME

                requestURL = BSettings.GetInstance().DaliBaseUrl
                ' Makes sure the base ends with the search path before parameters are appended: a
                ' base "X/api" or "X/api/" becomes "X/api/search?", and a base already holding
                ' "/search?" is kept as it is.
                If (InStr(requestURL, "/search?") = 0) Then

                    If (Right(requestURL, 1) = "/") Then
                        requestURL &= "search?"
                    Else
                        requestURL &= "/search?"
                    End If
                End If

                ' The JSON output flag comes first, right after "?", so every following parameter,
                ' including those from the generators, starts with "&".
                Dim [of] As String = "of=json"

                Dim l_DaliSearchCriteria As String = generateDaliSearchCriteria(criterias)

                Dim l_DaliGeographicCriteria As String = generateDaliGeographicFilter(criterias)

                Dim slaKey As String = BSettings.GetInstance().SLAKey

                ' Parameter order is output flag, criteria filters, geographic filter, then
                ' origin, an empty sn and the SLA key from settings; the same string is stored in
                ' the field and returned.
                m_RequestURL = requestURL & [of] & l_DaliSearchCriteria & l_DaliGeographicCriteria & "&origin=arcmapplugin&sn=&sk=" & slaKey

                Return requestURL & [of] & l_DaliSearchCriteria & l_DaliGeographicCriteria & "&origin=arcmapplugin&sn=&sk=" & slaKey

            Case "CCO"

                ' The XML is built as one string: the GetCoverage root with its namespaces, SHAPE
                ' as response format, then the user coverage parameters and the datastrip filters
                ' from their generators. A generator that fails returns Nothing, which VB
                ' concatenation treats as empty, so that section is simply left out.
                requestURL &= "<?xml version=""1.0"" encoding=""UTF-8""?>"
                requestURL &= "<cat:GetCoverage xmlns:ogc=""http://www.opengis.net/ogc"" xmlns:hma=""http://earth.esa.int/hma"" "
                requestURL &= "xmlns:cat=""http://multimission.spotimage.fr/cat"" xmlns:gml=""http://www.opengis.net/gml""  "
                requestURL &= "xmlns:wfs=""http://www.opengis.net/wfs"" xmlns:xlink=""http://www.w3.org/1999/xlink"">"
                requestURL &= "<cat:ResponseFormat>SHAPE</cat:ResponseFormat>"

                'aniadimos el aoi
                requestURL &= generateCCOUserCoverageCriteria(criterias)

                'aniadimos la dso
                requestURL &= generateCCODatastripCriteria(criterias)

                requestURL &= "</cat:GetCoverage>"

                m_RequestURL = requestURL
                Return requestURL

            ' Any other name gives an empty string, which createRequest turns into Nothing.
            Case Else
                m_RequestURL = ""
                Return ""

        End Select

    End Function

    Private Function createRequestURLbyID(ByVal identifiant As String, ByVal satellite As String) As String

        Dim requestURL As String = ""

        Select Case satellite
            Case BSearchManager.DALI_SAT_NAME

                requestURL = BSettings.GetInstance().DaliBaseUrl
                ' Builds the feature endpoint beside the search one: "X/search?" is stripped to
                ' "X/", and a base without the search path just gets a trailing "/", so the result
                ' reads "X/Features/<id>?origin=arcmapplugin&sk=<key>".
                If (InStr(requestURL, "/search?") = 0) Then

                    If (Right(requestURL, 1) <> "/") Then
                        requestURL &= "/"
                    End If
                Else
                    requestURL = Replace(requestURL, "search?", "")
                End If

                Dim slaKey As String = BSettings.GetInstance().SLAKey

                ' The identifier is inserted exactly as given, without URL encoding.
                m_RequestURL = requestURL & "Features/" & identifiant & "?origin=arcmapplugin&sk=" & slaKey

                Return requestURL & "Features/" & identifiant & "?origin=arcmapplugin&sk=" & slaKey

            Case Else
                m_RequestURL = ""
                Return ""

        End Select

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handle the response of the request and store the results
    ''' </summary>
    ''' <param name="request">the request </param>
    ''' <param name="satellite">the satellite or service name</param>
    ''' <param name="resultPathDir">the directory of the result files</param>
    ''' -----------------------------------------------------------------------------
    Private Sub ManageResponse(ByRef request As System.Net.HttpWebRequest, ByVal satellite As String, ByRef resultPathDir As String)
        Dim l_Response As System.Net.HttpWebResponse = Nothing

        ' Only the default service name and CCO are handled; for any other name the request is
        ' never sent.
        Select Case satellite
            Case BSearchManager.DALI_SAT_NAME

                Try
                    ' The whole body is read before the response is closed; the reply is JSON
                    ' whose "code" member tells success from failure.
                    l_Response = request.GetResponse
                    Dim l_ReadStream As System.IO.StreamReader = New System.IO.StreamReader(l_Response.GetResponseStream)
                    Dim Result As String = l_ReadStream.ReadToEnd
                    l_Response.Close()

                    Dim JSONContents As Jayrock.Json.JsonObject
                    JSONContents = Jayrock.Json.Conversion.JsonConvert.Import(Result)
                    Dim code As String = CStr(JSONContents("code"))
                    ' A "NoContent" code means no matches: ParseDaliJsonObject is not called, so
                    ' no result manager is created. BadRequest and InternalServerError throw with
                    ' the server message appended; any other code goes on to parsing.
                    If Not code.Equals("NoContent") Then

                        Dim Message As String = CStr(JSONContents("message"))
                        If (code.Equals("BadRequest")) Then
                            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & Message)
                        End If
                        If (code.Equals("InternalServerError")) Then
                            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & Message)
                        End If
                        If (code.Equals("NoContent")) Then
                            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & Message)
                        End If

                        Try
                            ParseDaliJsonObject(JSONContents, satellite, resultPathDir)
                        Catch ex As Exception
                            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtDaliServer"), ex)
                        End Try
                    End If
                Catch ex As BException
                    ' Every failure, whether a BException from the checks above or any other
                    ' error, is wrapped once more under the SendRqtDaliServer message, keeping the
                    ' original as inner exception.
                    Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtDaliServer"), ex)
                Catch ex As Exception
                    Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtDaliServer"), ex)
                End Try


            Case "CCO"
                Dim strParamXML As String = ""

                Try
                    ' The CCO result manager is given the request XML before sending, so it has it
                    ' even when the server rejects the request.
                    Dim l_ResultManager As IDCCOResultManager = New DCCOResultManager

                    l_ResultManager.Create(resultPathDir)

                    l_ResultManager.SetRequest(m_RequestURL)

                    Try
                        l_Response = request.GetResponse()
                    Catch webEx As System.Net.WebException
                        If webEx.Response IsNot Nothing Then
                            Dim l_ReadStream As System.IO.StreamReader = New System.IO.StreamReader(webEx.Response.GetResponseStream)
                            Dim Result As String = l_ReadStream.ReadToEnd
                            webEx.Response.Close()

                            strParamXML = vbCrLf & Result

                            l_ResultManager.SetResponseXML(Result)

                        End If
                        Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & strParamXML)
                    Catch ex As Exception

                        Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & strParamXML)
                    End Try

                    'We load the reply
                    Dim myHttpWebResponse As HttpWebResponse = l_Response

                    ' The status description must be exactly "OK"; anything else closes the
                    ' response and throws with that description.
                    Dim lb_ValidReply As Boolean = myHttpWebResponse.StatusDescription.Equals("OK")
                    If Not lb_ValidReply Then
                        Dim l_StatusDescription As String = myHttpWebResponse.StatusDescription
                        myHttpWebResponse.Close()
                        Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & l_StatusDescription & vbCrLf & strParamXML)
                    End If

                    'We read to the end of the stream
                    Dim streamResponse As IO.StreamReader = New IO.StreamReader(myHttpWebResponse.GetResponseStream)
                    Dim l_ResponseXML As String = streamResponse.ReadToEnd
                    myHttpWebResponse.Close()


                    ' ParseXml creates its own result manager on the same directory and passes
                    ' this reply to it.
                    ParseXml(l_ResponseXML, satellite, resultPathDir)
                Catch ex As BException
                    Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtPHRServer") & strParamXML)
                Catch ex As Exception
                    Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.SendRqtPHRServer"), ex)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Sends the test request and decides from the JSON reply whether the service answered
    ''' properly; only the default service name is checked, and any other name returns without a
    ''' request being sent.
    ''' </summary>
    Private Sub manageConnectionTest(ByRef request As System.Net.HttpWebRequest, ByVal satellite As String)
        Dim l_Response As System.Net.HttpWebResponse = Nothing

        Try
            Select Case satellite
                Case BSearchManager.DALI_SAT_NAME

                    l_Response = request.GetResponse
                    Dim l_ReadStream As System.IO.StreamReader = New System.IO.StreamReader(l_Response.GetResponseStream)
                    Dim Result As String = l_ReadStream.ReadToEnd
                    l_Response.Close()

                    Dim JSONContents As Jayrock.Json.JsonObject
                    JSONContents = Jayrock.Json.Conversion.JsonConvert.Import(Result)
                    ' Starts as an error, so a reply with neither "Code" nor "code" counts as a
                    ' failure. When both are present the lowercase key is checked last and wins;
                    ' the same holds for "Message" and "message".
                    Dim isError As Boolean = True

                    If (JSONContents.Contains("Code")) Then
                        isError = ((JSONContents("Code").Equals("BadRequest")) Or (JSONContents("Code").Equals("InternalServerError")))
                    End If
                    If (JSONContents.Contains("code")) Then
                        isError = ((JSONContents("code").Equals("BadRequest")) Or (JSONContents("code").Equals("InternalServerError")))
                    End If

                    If isError Then
                        Dim Message As String = ""

                        If (JSONContents.Contains("Message")) Then
                            Message = JSONContents("Message").ToString
                        End If
                        If (JSONContents.Contains("message")) Then
                            Message = JSONContents("message").ToString
                        End If

                        ' This InitException is caught by the handler below and wrapped again, so
                        ' the caller sees the ConnectionError text with {0} replaced by the
                        ' satellite name, a line break, and then this message.
                        Throw New InitException(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError") & Message)
                    End If
            End Select
        Catch ex As Exception
            Throw New InitException(BLanguageManager.GetInstance.GetValue("ErrMsg.ConnectionError").Replace("{0}", satellite) + vbCrLf + ex.Message, ex)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Generate parameters search criterai for ADM parameters
    ''' </summary>
    ''' <param name="criterias"></param>
    ''' <returns></returns>
    ''' -----------------------------------------------------------------------------
    Private Function generateADMSearchCriteria(ByRef criterias As IBCriterias) As String
        Dim searchPart As String = ""

        Try
            ' Values are pasted in as given: SearchADMGeometry must already be the coordinates
            ' array of a GeoJSON MultiPolygon, since only the type wrapper is added here. Angle
            ' and cloud limits become ranges from zero, so a maximum of 30 gives
            ' "&incidenceAngle=[0,30]"; the product list goes between braces.
            searchPart &= "&geometry={""type"":""MultiPolygon"",""coordinates"":" & criterias.SearchADMGeometry & "}"
            searchPart &= "&acquisitionDate=[" & criterias.SearchADMDates & "]"
            searchPart &= "&incidenceAngle=[0," & criterias.SearchADMMaxAngle & "]"
            searchPart &= "&cloudCover=[0," & criterias.SearchADMMaxCloud & "]"
            searchPart &= "&criteria_ids={" & criterias.SearchADMProducts & "}"

            Return searchPart
        Catch ex As Exception
            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.generateForADM"), ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Generate the search parameters
    ''' </summary>
    ''' <param name="criterias">the criterias</param>
    ''' <returns>the string containing the parameters</returns>
    ''' -----------------------------------------------------------------------------
    Private Function generateDaliSearchCriteria(ByRef criterias As IBCriterias) As String
        Dim daliSearchCriteria As String = ""
        ' The pattern adds a literal T and Z around the time; the formatting itself does not
        ' convert the value to UTC.
        Dim dateformat As String = "yyyy-MM-ddTHH:mm:ssZ"

        Try
            With criterias

                ' Each filter is added only when its text form is not empty; the resolution bounds
                ' below compare with "0" instead, so a zero resolution sends no bound.
                If Not .StartDate.ToString = "" Then
                    daliSearchCriteria &= "&sd=" & .StartDate.ToString(dateformat)
                End If

                If Not .EndDate.ToString = "" Then
                    daliSearchCriteria &= "&ed=" & .EndDate.ToString(dateformat)
                End If

                If Not .MaxCloudCoverage.ToString = "" Then
                    ' The fraction is sent as a percentage, so 0.25 gives "&mc=25", and a comma
                    ' decimal separator from the current culture is swapped for a dot, so "12,5"
                    ' becomes "12.5".
                    daliSearchCriteria &= "&mc=" & (.MaxCloudCoverage * 100).ToString.Replace(",", ".")
                End If

                If Not .MaxIncidence.ToString = "" Then
                    daliSearchCriteria &= "&mi=" & (.MaxIncidence.ToString.Replace(",", "."))
                End If

                If Not .MinResolution.ToString = "0" Then
                    daliSearchCriteria &= "&minr=" & (.MinResolution.ToString.Replace(",", "."))
                End If
                If Not .MaxResolution.ToString = "0" Then
                    daliSearchCriteria &= "&maxr=" & (.MaxResolution.ToString.Replace(",", "."))
                End If

                If Not (.SensorFamily Is Nothing) Then
                    daliSearchCriteria &= "&sf=" & .SensorFamily
                End If

                ' And between a Boolean and the Integer from Len is bitwise: True (all bits set)
                ' And 5 gives 5, which is non-zero, while False gives 0, so the station code is
                ' sent only when UseArchiveStation is set and the code is not empty.
                If (.UseArchiveStation And Len(.ArchiveStationCode)) Then
                    daliSearchCriteria &= "&sc=" & .ArchiveStationCode
                End If

            End With

            Return daliSearchCriteria
        Catch ex As Exception
            Throw New BException(BLanguageManager.GetInstance.GetValue("ErrMsg.generateForDali"), ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Generate the geographic filter
    ''' </summary>
    ''' <param name="criterias">the criterias</param>
    ''' <returns>the string containing the parameters</returns>
    ''' -----------------------------------------------------------------------------
    Private Function generateDaliGeographicFilter(ByRef criterias As IBCriterias) As String
        Dim daliGeographicCriteria As String = ""

        Try
            ' A polygon takes precedence over a rectangle; with neither, no geographic parameters
            ' are added to the URL.
            If (criterias.Polygon Is Nothing) Then
                If Not (criterias.Rectangle Is Nothing) Then
                    daliGeographicCriteria &= "&zt=Rectangle"

                    With criterias

                        ' The rectangle is sent by its upper-left (north-west) and lower-right
                        ' (south-east) corners, with dots as decimal separators.
                        daliGeographicCriteria &= "&nwlat=" & .Rectangle.UpperLeftPoint.Latitude.ToString.Replace(",", ".")
                        daliGeographicCriteria &= "&nwlon=" & .Rectangle.UpperLeftPoint.Longitude.ToString.Replace(",", ".")
                        daliGeographicCriteria &= "&selat=" & .Rectangle.LowerRightPoint.Latitude.ToString.Replace(",", ".")
                        daliGeographicCriteria &= "&selon=" & .Rectangle.LowerRightPoint.Longitude.ToString.Replace(",", ".")

                    End With
                Else
                    daliGeographicCriteria = ""
                End If
            Else

                ' The point list comes from the polygon's own ToString with "," as separator and
                ' the True flag; its layout is defined by the polygon type.
                daliGeographicCriteria &= "&zt=Polygon&pts=" & criterias.Polygon.ToString(",", True)


            End If

            Return daliGeographicCriteria
        Catch ex As Exception
            ' On error the message is shown and Nothing is returned; concatenated into the URL it
            ' adds nothing, so the search goes out without a geographic filter.
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Generate the dataStrip criteria part
    ''' </summary>
    ''' <param name="criterias">the criterias</param>
    ''' <returns>the partial request for datastrip</returns>
    ''' -----------------------------------------------------------------------------
    Private Function generateCCODatastripCriteria(ByRef criterias As IBCriterias) As String
        Dim searchDataStripCriteria As String = ""
        ' Start and end bounds use millisecond fields .000 and .999, so an end time of 12:00:05
        ' becomes 12:00:05.999 and the completion bound covers that whole second.
        Dim sDateFormat As String = "yyyy-MM-ddTHH:mm:ss.000Z"
        Dim eDateFormat As String = "yyyy-MM-ddTHH:mm:ss.999Z"

        Try
            searchDataStripCriteria &= "<cat:DatastripFilters>"
            searchDataStripCriteria &= "<wfs:GetFeature cursor=""1"" traverseXlinkDepth=""1"" presentation=""full"" outputFormat=""text/xml; subtype=gml/3.1.1"" service=""WFS"" resultType=""results"" version=""1.1.0"">"

            Dim l_DatastripID As String = ""
            ' Identifiers are combined under ogc:Or, so a datastrip matches any listed identifier;
            ' the date, cloud and incidence filters are used only when no identifier is given.
            If Not (criterias.SearchSpo67IDs Is Nothing) Then

                For Each identifiant As String In criterias.SearchSpo67IDs
                    l_DatastripID &= "<ogc:PropertyIsEqualTo><ogc:PropertyName>hma:identifier</ogc:PropertyName><ogc:Literal>"
                    l_DatastripID &= identifiant
                    l_DatastripID &= "</ogc:Literal></ogc:PropertyIsEqualTo>"
                Next
            End If

            If Not (criterias.SearchSpo67IDs Is Nothing) Then

                For Each identifiant As String In criterias.SearchSpo67IDs
                    l_DatastripID &= "<ogc:PropertyIsEqualTo><ogc:PropertyName>hma:identifier</ogc:PropertyName><ogc:Literal>"
                    l_DatastripID &= identifiant
                    l_DatastripID &= "</ogc:Literal></ogc:PropertyIsEqualTo>"
                Next
            End If
            If (Len(l_DatastripID) > 0) Then
                searchDataStripCriteria &= "<wfs:Query typeName=""cat:DataStrip""><ogc:Filter><ogc:Or>"
                searchDataStripCriteria &= l_DatastripID
                searchDataStripCriteria &= "</ogc:Or></ogc:Filter></wfs:Query>"
            Else
                ' With no identifiers the filters are combined under ogc:And: start date,
                ' completion date, cloud cover as a percentage, and incidence between the minimum
                ' and maximum, each added only when its text form is not empty.
                searchDataStripCriteria &= "<wfs:Query typeName=""cat:DataStrip""><ogc:Filter><ogc:And>"
                With criterias

                    If (.StartDate.ToString() <> "") Then
                        searchDataStripCriteria &= "<ogc:PropertyIsGreaterThanOrEqualTo> <ogc:PropertyName>hma:startDate</ogc:PropertyName> <ogc:Literal>" & .StartDate.ToString(sDateFormat) & "</ogc:Literal> </ogc:PropertyIsGreaterThanOrEqualTo>"
                    End If

                    If (.EndDate.ToString <> "") Then
                        searchDataStripCriteria &= "<ogc:PropertyIsLessThanOrEqualTo> <ogc:PropertyName>hma:completionDate</ogc:PropertyName> <ogc:Literal>" & .EndDate.ToString(eDateFormat) & "</ogc:Literal> </ogc:PropertyIsLessThanOrEqualTo>"
                    End If

                    If (.MaxCloudCoverage.ToString <> "") Then
                        searchDataStripCriteria &= "<ogc:PropertyIsLessThanOrEqualTo> <ogc:PropertyName>ohr:cloudCoverPercentage</ogc:PropertyName> <ogc:Literal>" & (.MaxCloudCoverage * 100).ToString.Replace(",", ".") & "</ogc:Literal> </ogc:PropertyIsLessThanOrEqualTo>"
                    End If

                    If (.MinIncidence.ToString <> "") Then
                        searchDataStripCriteria &= "<ogc:PropertyIsGreaterThanOrEqualTo> <ogc:PropertyName>hma:acquisitionParameters/hma:Acquisition/hma:incidenceAngle</ogc:PropertyName> <ogc:Literal>" & .MinIncidence.ToString.Replace(",", ".") & "</ogc:Literal></ogc:PropertyIsGreaterThanOrEqualTo>"
                    End If

                    If (.MaxIncidence.ToString <> "") Then
                        searchDataStripCriteria &= "<ogc:PropertyIsLessThanOrEqualTo> <ogc:PropertyName>hma:acquisitionParameters/hma:Acquisition/hma:incidenceAngle</ogc:PropertyName> <ogc:Literal>" & .MaxIncidence.ToString.Replace(",", ".") & "</ogc:Literal></ogc:PropertyIsLessThanOrEqualTo>"
                    End If

                    searchDataStripCriteria &= "</ogc:And></ogc:Filter></wfs:Query>"
                End With
            End If
            searchDataStripCriteria &= "</wfs:GetFeature>"
            searchDataStripCriteria &= "</cat:DatastripFilters>"

            Return searchDataStripCriteria

        Catch ex As Exception
            ' Errors show a message box and return Nothing, which leaves the DatastripFilters
            ' section out of the GetCoverage XML.
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create the CCO criterias according to the search criterias
    ''' defined for a LR delivery
    ''' </summary>
    ''' <param name="criterias">the criterias</param>
    ''' <returns>the partial request for CCO search</returns>
    ''' -----------------------------------------------------------------------------
    Private Function generateCCOUserCoverageCriteria(ByRef criterias As IBCriterias) As String
        Dim searchCCOUserCoverageCriteria As String = ""

        Dim l_StrList As List(Of String)

        Try
            ' Builds the UserCoverageParameters element: region of interest, the fixed settings
            ' from SearchCCOParameters, then optional elements for flags that are set and for list
            ' settings that have lines.
            searchCCOUserCoverageCriteria &= "<cat:UserCoverageParameters>"

            searchCCOUserCoverageCriteria &= generateCCORegionOfInterest(criterias)

            searchCCOUserCoverageCriteria &= "<cat:MissionSatellite>" & criterias.SearchCCOParameters.MissionSatellite & "</cat:MissionSatellite>"
            ' Booleans are lower-cased because .NET writes them as "True" and "False", while XML
            ' boolean values are "true" and "false".
            searchCCOUserCoverageCriteria &= "<cat:BulkOrders>" & criterias.SearchCCOParameters.UseBulkOrders.ToString.ToLower & "</cat:BulkOrders>"
            searchCCOUserCoverageCriteria &= "<cat:QuicklookCrop>" & criterias.SearchCCOParameters.UseQuicklookCrop.ToString.ToLower & "</cat:QuicklookCrop>"
            searchCCOUserCoverageCriteria &= "<cat:MinimumCoveredArea uom=""km&#178;"">" & criterias.SearchCCOParameters.MinimumCoveredArea.ToString & "</cat:MinimumCoveredArea>"
            searchCCOUserCoverageCriteria &= "<cat:ProcessingMode>" & criterias.SearchCCOParameters.ProcessingMode & "</cat:ProcessingMode>"

            searchCCOUserCoverageCriteria &= "<cat:Margin>"
            searchCCOUserCoverageCriteria &= "<cat:MarginWidth>" & criterias.SearchCCOParameters.MarginWidth.ToString & "</cat:MarginWidth>"
            searchCCOUserCoverageCriteria &= "<cat:MarginLength>" & criterias.SearchCCOParameters.MarginLength.ToString & "</cat:MarginLength>"
            searchCCOUserCoverageCriteria &= "</cat:Margin>"

            searchCCOUserCoverageCriteria &= "<cat:CoordinatesOrder>"
            searchCCOUserCoverageCriteria &= "<cat:InputCoordinates>" & criterias.SearchCCOParameters.CoordinatesOrder & "</cat:InputCoordinates>"
            ' The input coordinate order comes from the settings; the output order requested is
            ' always LON_LAT.
            searchCCOUserCoverageCriteria &= "<cat:OutputCoordinates>LON_LAT</cat:OutputCoordinates>"
            searchCCOUserCoverageCriteria &= "</cat:CoordinatesOrder>"


            searchCCOUserCoverageCriteria &= "<cat:ContextName>" & criterias.SearchCCOParameters.ContextName & "</cat:ContextName>"
            searchCCOUserCoverageCriteria &= "<cat:ContextVersion>" & criterias.SearchCCOParameters.ContextVersion & "</cat:ContextVersion>"
            searchCCOUserCoverageCriteria &= "<cat:CandidateDatastripListInResponse>" & criterias.SearchCCOParameters.CandidateDatastripListInResponse.ToString.ToLower & "</cat:CandidateDatastripListInResponse>"


            ' DilatationLevel is sent only for the NCN_MASK_USAGE processing mode.
            If criterias.SearchCCOParameters.ProcessingMode = "NCN_MASK_USAGE" Then
                searchCCOUserCoverageCriteria &= "<cat:DilatationLevel>" & criterias.SearchCCOParameters.DilatationLevel.ToString & "</cat:DilatationLevel>"

            End If


            If criterias.SearchCCOParameters.UseMinimumCoverageRate Then
                searchCCOUserCoverageCriteria &= "<cat:MinimumCoverageRate uom=""%"">" & criterias.SearchCCOParameters.MinimumCoverageRate.ToString.Replace(",", ".") & "</cat:MinimumCoverageRate>"
            End If

            If criterias.SearchCCOParameters.UseSeasonRange Then
                searchCCOUserCoverageCriteria &= "<cat:SeasonRange>"
                ' The season dates are used as text with ".000Z" and ".999Z" appended, so they
                ' must carry no fractional seconds or zone of their own.
                searchCCOUserCoverageCriteria &= "<cat:BeginningDate>" & criterias.SearchCCOParameters.SeasonRangeBeginDate & ".000Z</cat:BeginningDate>"
                searchCCOUserCoverageCriteria &= "<cat:EndDate>" & criterias.SearchCCOParameters.SeasonRangeEndDate & ".999Z</cat:EndDate>"
                searchCCOUserCoverageCriteria &= "</cat:SeasonRange>"
            End If

            If criterias.SearchCCOParameters.UseStereoscopicRatioMaximumTreshold Then
                searchCCOUserCoverageCriteria &= "<cat:StereoscopicRatioMaximumTreshold>" & criterias.SearchCCOParameters.StereoscopicRatioMaximumTreshold.ToString.Replace(",", ".") & "</cat:StereoscopicRatioMaximumTreshold>"
            End If

            ' Each of these list settings holds one entry per line; two lines give two
            ' hma:archivingCenter children, and a list with no lines leaves its element out
            ' entirely.
            l_StrList = getSearchIds(criterias.SearchCCOParameters.PreferedArchivingCenterList)
            If l_StrList.Count > 0 Then
                searchCCOUserCoverageCriteria &= "<cat:PreferedArchivingCenterList>"
                For Each l_AC As String In l_StrList
                    searchCCOUserCoverageCriteria &= "<hma:archivingCenter>" & l_AC & "</hma:archivingCenter>"
                Next
                searchCCOUserCoverageCriteria &= "</cat:PreferedArchivingCenterList>"
            End If

            l_StrList = getSearchIds(criterias.SearchCCOParameters.MandatoryDatastripList)
            If l_StrList.Count > 0 Then
                searchCCOUserCoverageCriteria &= "<cat:MandatoryDatastripList>"
                For Each l_ID As String In l_StrList
                    searchCCOUserCoverageCriteria &= "<hma:identifier>" & l_ID & "</hma:identifier>"
                Next
                searchCCOUserCoverageCriteria &= "</cat:MandatoryDatastripList>"
            End If

            l_StrList = getSearchIds(criterias.SearchCCOParameters.ForbiddenDatastripList)
            If l_StrList.Count > 0 Then
                searchCCOUserCoverageCriteria &= "<cat:ForbiddenDatastripList>"
                For Each l_ID As String In l_StrList
                    searchCCOUserCoverageCriteria &= "<hma:identifier>" & l_ID & "</hma:identifier>"
                Next
                searchCCOUserCoverageCriteria &= "</cat:ForbiddenDatastripList>"
            End If

            searchCCOUserCoverageCriteria &= "</cat:UserCoverageParameters>"


            Return searchCCOUserCoverageCriteria

        Catch ex As Exception
            ' Errors show a message box and return Nothing, so the GetCoverage XML goes out
            ' without the UserCoverageParameters section.
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits a multi-line string into its lines in order. Blank lines in the middle become empty
    ''' entries and a final line break adds none, so "A\n\nB\n" gives "A", "", "B"; an empty string
    ''' gives an empty list, and Nothing makes StringReader throw, which the caller's handler turns
    ''' into a message box.
    ''' </summary>
    Private Function getSearchIds(ByVal listastring As String) As System.Collections.Generic.List(Of String)
        Dim ids As New System.Collections.Generic.List(Of String)
        Dim chain As New IO.StringReader(listastring)
        While chain.Peek <> -1
            Dim lin As String
            lin = chain.ReadLine()
            ids.Add(lin)
        End While
        Return ids
    End Function

    Private Function generateCCORegionOfInterest(ByRef criterias As IBCriterias) As String
        ' The polygon is declared in EPSG:4326; the opening tags are written before the branch and
        ' closed by whichever branch fills the position list.
        Dim searchCCORegionOfInterestCriteria As String = "<cat:RegionOfInterest><gml:Polygon srsName=""EPSG:4326""><gml:exterior><gml:LinearRing><gml:posList>"

        Try
            If criterias.Polygon Is Nothing Then
                If Not (criterias.Rectangle Is Nothing) Then
                    With criterias
                        ' The rectangle case writes upper-left latitude, upper-left longitude,
                        ' lower-right latitude, lower-right longitude and upper-left latitude
                        ' again, in that order, space-separated with dots as decimal separators.
                        searchCCORegionOfInterestCriteria &= .Rectangle.UpperLeftPoint.Latitude.ToString.Replace(",", ".")
                        searchCCORegionOfInterestCriteria &= " " & .Rectangle.UpperLeftPoint.Longitude.ToString.Replace(",", ".")
                        searchCCORegionOfInterestCriteria &= " " & .Rectangle.LowerRightPoint.Latitude.ToString.Replace(",", ".")
                        searchCCORegionOfInterestCriteria &= " " & .Rectangle.LowerRightPoint.Longitude.ToString.Replace(",", ".")
                        searchCCORegionOfInterestCriteria &= " " & .Rectangle.UpperLeftPoint.Latitude.ToString.Replace(",", ".")
                        searchCCORegionOfInterestCriteria &= "</gml:posList></gml:LinearRing></gml:exterior></gml:Polygon></cat:RegionOfInterest>"
                    End With
                Else
                    ' With neither shape the opening tags are discarded too, so no
                    ' RegionOfInterest element is sent.
                    searchCCORegionOfInterestCriteria = ""
                End If

            Else
                ' A polygon is written through IGeometricFigure.ToString with a space separator,
                ' matching the space-separated gml:posList.
                searchCCORegionOfInterestCriteria &= CType(criterias.Polygon, IGeometricFigure).ToString(" ")
                searchCCORegionOfInterestCriteria &= "</gml:posList></gml:LinearRing></gml:exterior></gml:Polygon></cat:RegionOfInterest>"

            End If
            Return searchCCORegionOfInterestCriteria

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse a JSON object to get its string value
    ''' </summary>
    ''' <param name="p_ParsedProp">The property to parse</param>
    ''' <param name="p_PropertyName">The name of the property</param>
    ''' <returns>A string</returns>
    ''' -----------------------------------------------------------------------------
    Private Function ParseJSonPropertyAsString(ByVal p_ParsedProp As Jayrock.Json.JsonObject, ByVal p_PropertyName As String) As String
        ' Returns Nothing when the key is absent, so callers store Nothing rather than an empty
        ' string.
        Dim l_Return As String = Nothing
        If (p_ParsedProp.Contains(p_PropertyName)) Then
            l_Return = p_ParsedProp(p_PropertyName)
        End If
        Return l_Return
    End Function

    ''' <summary>
    ''' Parse a JSON object to get its double value
    ''' </summary>
    ''' <param name="p_ParsedProp">The property to parse</param>
    ''' <param name="p_PropertyName">The name of the property</param>
    ''' <returns>A double</returns>
    Private Function ParseJSonPropertyAsDouble(ByVal p_ParsedProp As Jayrock.Json.JsonObject, ByVal p_PropertyName As String) As Double
        Dim l_Return As Double = 0
        If (p_ParsedProp.Contains(p_PropertyName)) Then
            l_Return = NumberUtils.ToDouble(p_ParsedProp(p_PropertyName).ToString)
        End If
        Return l_Return
    End Function

    ''' <summary>
    ''' Parse the JSon response
    ''' </summary>
    ''' <param name="p_JSONContents">The JSon results file</param>
    ''' <param name="p_ADMResultManager">The reusltManager used to construct the results files</param>
    ''' <returns>True if all the features in the JSon file have been parsed and added to the results DB</returns>
    Private Function ParseADMJsonObject(ByVal p_JSONContents As String, ByVal p_ADMResultManager As IDADMResultManager) As Boolean
        Dim l_Return As Boolean = True
        Dim JSONContents As Jayrock.Json.JsonObject
        JSONContents = Jayrock.Json.Conversion.JsonConvert.Import(p_JSONContents)
        Dim Message As String = ""
        Dim Description As String = ""

        Dim l_ReturnedFeatureCount As Integer = -1
        Dim l_ExpectedFeatureCount As Integer = -1
        Dim l_FeatureIndex As Integer = 0
        Try
            ' totalResults is read first; a reply without it throws, and the rethrow below hands
            ' the error to the page loop's retry handler.
            Dim l_totalResults As Integer = CInt(JSONContents("totalResults").ToString)
            If (l_totalResults > 0) Then

                l_ReturnedFeatureCount = CInt(JSONContents("itemsPerPage").ToString)
                Dim l_StartIndex As Integer = CInt(JSONContents("pw"))

                Dim requestParams As JsonObject
                requestParams = JSONContents("query")
                ' The expected count is the "count" echoed in the reply's "query" object, which is
                ' the page size of 250 that executeRequest sends.
                l_ExpectedFeatureCount = CInt(requestParams("count"))

                Dim featuresCollection As JsonArray

                featuresCollection = JSONContents("features")
                Dim l_Feature As Object

                Dim l_ADMResult As BADMResult
                ' Each feature's "properties" object is read by full ontology key; missing string
                ' keys become Nothing and missing numeric keys 0.
                For Each l_Feature In featuresCollection
                    l_ADMResult = New BADMResult()
                    requestParams = CType(l_Feature, JsonObject)
                    requestParams = CType(requestParams("properties"), JsonObject)

                    l_ADMResult.AcquisitionDate = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont#acquisitionDate")
                    l_ADMResult.GeometryMaxX = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont#geometryMaxX")
                    l_ADMResult.GeometryMaxY = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont#geometryMaxY")
                    l_ADMResult.GeometryMinX = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont#geometryMinX")
                    l_ADMResult.GeometryMinY = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont#geometryMinY")
                    l_ADMResult.IndexDate = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont#indexDate")
                    l_ADMResult.Uid = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont#uid")
                    l_ADMResult.XZIncidenceAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/airbus#XZIncidenceAngle")
                    l_ADMResult.YZIncidenceAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/airbus#YZIncidenceAngle")
                    l_ADMResult.AcrossTrackViewingAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/airbus#acrossTrackViewingAngle")
                    l_ADMResult.AlongTrackViewingAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/airbus#alongTrackViewingAngle")
                    l_ADMResult.ViewingAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/airbus#viewingAngle")
                    l_ADMResult.Image_browseLarge = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/proxy/image#browseLarge")
                    l_ADMResult.Image_browseMedium = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/proxy/image#browseMedium")
                    l_ADMResult.Image_browseSmall = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/proxy/image#browseSmall")
                    l_ADMResult.Image_overlayGeographic = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/proxy/image#overlayGeographic")
                    l_ADMResult.Image_overlayMercator = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/proxy/image#overlayMercator")

                    l_ADMResult.Raster_resolutionMeters = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/raster#resolutionMeters")
                    l_ADMResult.RemoteSensing_id = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/remoteSensing#id")
                    l_ADMResult.RemoteSensing_provider = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/remoteSensing#provider")
                    l_ADMResult.RemoteSensing_sunAzimuth = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/remoteSensing#sunAzimuth")
                    l_ADMResult.RemoteSensing_sunElevation = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/remoteSensing#sunElevation")
                    l_ADMResult.RemoteSensing_vehicle = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/remoteSensing#vehicle")

                    l_ADMResult.Scene_cloudCover = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/scene#cloudCover")
                    l_ADMResult.Scene_constellation = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/scene#constellation")
                    l_ADMResult.Scene_groundStation = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/scene#groundStation")
                    l_ADMResult.Scene_incidenceAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/scene#incidenceAngle")
                    l_ADMResult.Scene_name = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/scene#name")
                    l_ADMResult.Scene_orientationAngle = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/scene#orientationAngle")
                    l_ADMResult.Scene_snowCover = ParseJSonPropertyAsDouble(requestParams, "http://adm.i3.com/ont/scene#snowCover")

                    l_ADMResult.DType = ParseJSonPropertyAsString(requestParams, "http://www.w3.org/1999/02/22-rdf-syntax-ns#type")
                    l_ADMResult.Datadoors_archiveName = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/datadoors#archiveName")
                    l_ADMResult.Datadoors_archiveUid = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/datadoors#archiveUid")
                    l_ADMResult.Datadoors_category = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/datadoors#category")
                    l_ADMResult.Datadoors_productName = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/datadoors#productName")
                    l_ADMResult.Datadoors_productUid = ParseJSonPropertyAsString(requestParams, "http://adm.i3.com/ont/datadoors#productUid")

                    Try
                        ' The geometry is stored as its JSON text, or the literal "null" when
                        ' absent; an error here only shows a message box, and the feature is still
                        ' added.
                        requestParams = CType(l_Feature, JsonObject)("geometry")
                        If (requestParams IsNot Nothing) Then
                            l_ADMResult.JSONGeometry = requestParams.ToString
                        Else
                            l_ADMResult.JSONGeometry = "null"
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    Try
                        ' A failure to add a result stops the page and names the zero-based
                        ' feature, so the third feature gives "Feature #2".
                        p_ADMResultManager.AddResult(l_ADMResult)
                    Catch ex As Exception
                        Throw New Exception(ex.Message & vbCrLf & "Feature #" & l_FeatureIndex.ToString)
                    End Try
                    l_FeatureIndex += 1
                Next
            End If

        Catch ex As Exception
            Throw (ex)
        End Try

        ' With totalResults of 0 the index stays 0 and the expected count stays -1, so the page
        ' loop stops; otherwise it continues only when the index reached the requested count.
        l_Return = (l_FeatureIndex = l_ExpectedFeatureCount)

        Return l_Return

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse the Dali JSON Onject
    ''' </summary>
    ''' <param name="JObject">the JSon Object</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ParseDaliJsonObject(ByRef JObject As Jayrock.Json.JsonObject, ByVal satellite As String, ByRef resultPathDir As String)
        Dim currentTokenName As String = ""

        Dim l_ResultManager As IDDaliResultManager

        Dim l_Result As New BDaliResult

        ' The result manager is created before the Try, so a Create failure goes back to
        ' ManageResponse instead of the message box below.
        l_ResultManager = New DDaliResultManager
        l_ResultManager.Create(resultPathDir, satellite)

        Try
            Dim featuresCollection As JsonArray

            featuresCollection = JObject("featuresCollection")

            ' The array is serialised back to text and walked token by token, so each known member
            ' fills the current result without mapping whole objects.
            Dim l_JsonTextArray As String = featuresCollection.ToString

            Dim l_Reader As JsonTextReader = New JsonTextReader(New System.IO.StringReader(l_JsonTextArray))
            While (l_Reader.Read())

                ' Every closing of an object adds the result built so far and starts a new one.
                ' For a known member name the reader is moved one token on, to the member's value,
                ' and that text is stored; other members are passed over token by token.
                Select Case l_Reader.TokenClass.Name
                    Case "EndObject"
                        l_ResultManager.AddResult(l_Result)
                        l_Result = New BDaliResult
                    Case "Member"
                        currentTokenName = l_Reader.Token.Text

                        Select Case currentTokenName
                            Case "productId"
                                l_Reader.Read()
                                l_Result.Id = l_Reader.Token.Text
                            Case "metadataUrl"
                                l_Reader.Read()
                                l_Result.MetadataUrl = l_Reader.Token.Text
                            Case "imageUrl"
                                l_Reader.Read()
                                l_Result.ImageUrl = l_Reader.Token.Text
                            Case "acquisitionDate"
                                l_Reader.Read()
                                l_Result.AcquisitionDate = l_Reader.Token.Text
                            Case "archivingStation"
                                l_Reader.Read()
                                l_Result.ArchivingStation = l_Reader.Token.Text
                            Case "cloudCoverPercentage"
                                l_Reader.Read()
                                l_Result.CloudCoverPercentage = NumberUtils.ToDouble(l_Reader.Token.Text)
                            Case "snowCoverPercentage"
                                l_Reader.Read()
                                l_Result.SnowCoverPercentage = NumberUtils.ToDouble(l_Reader.Token.Text)
                            Case "incidenceAngle"
                                l_Reader.Read()
                                l_Result.IncidenceAngle = NumberUtils.ToDouble(l_Reader.Token.Text)

                            Case "wktBounds"
                                l_Reader.Read()
                                Dim l_WktBounds As String = l_Reader.Token.Text
                                ' Bounds that ParseWKTBounds cannot read leave the result's
                                ' quadrangle unchanged.
                                Dim l_Quadrangle As IQuadrangle = ParseWKTBounds(l_WktBounds)
                                If (Not (l_Quadrangle Is Nothing)) Then
                                    l_Result.Quadrangle = l_Quadrangle
                                End If
                            Case "shift"
                                l_Reader.Read()
                                l_Result.Shift = l_Reader.Token.Text
                            Case "minShift"
                                l_Reader.Read()
                                l_Result.MinShift = l_Reader.Token.Text
                            Case "maxShift"
                                l_Reader.Read()
                                l_Result.MaxShift = l_Reader.Token.Text
                            Case "productType"
                                l_Reader.Read()
                                l_Result.ProductType = l_Reader.Token.Text
                            Case "qualityQuotes"
                                l_Reader.Read()
                                l_Result.QualityCode = l_Reader.Token.Text
                            Case "resolution"
                                l_Reader.Read()
                                l_Result.Resolution = NumberUtils.ToDouble(l_Reader.Token.Text)
                            Case "satellite"
                                l_Reader.Read()
                                l_Result.Satellite = l_Reader.Token.Text

                                ' The family comes from the first three letters, upper-cased: a
                                ' name starting with "spo" in any case gives SPOT, and one
                                ' starting with "PHR" gives PHR. A satellite named exactly SPOT6
                                ' or SPOT7, ignoring case, then gets that name as its family;
                                ' other prefixes leave the family as it was.
                                Dim l_SatFamily As String = Left(l_Result.Satellite, 3).ToUpper

                                Select Case l_SatFamily
                                    Case "SPO"
                                        l_Result.SatelliteFamily = "SPOT"
                                    Case "PHR"
                                        l_Result.SatelliteFamily = "PHR"
                                End Select

                                If l_Result.Satellite.ToUpper = "SPOT6" Then
                                    l_Result.SatelliteFamily = "SPOT6"
                                ElseIf l_Result.Satellite.ToUpper = "SPOT7" Then
                                    l_Result.SatelliteFamily = "SPOT7"
                                End If

                            Case "wktCenter"
                                l_Reader.Read()
                                Dim l_WktCenter As String = l_Reader.Token.Text
                                Dim l_LatLng As LatLng = ParseWKTCenter(l_WktCenter)
                                If (Not (l_LatLng Is Nothing)) Then
                                    l_Result.SceneCenterPoint = l_LatLng
                                End If
                            Case "sensorFamily"
                                l_Reader.Read()
                                l_Result.SensorFamily = l_Reader.Token.Text
                        End Select
                End Select

            End While

        Catch ex As Exception
            ' Errors show the message and end parsing; results added before the error stay with
            ' the result manager, and ManageResponse sees no failure.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the certificate check reported no SSL policy errors; a name mismatch
    ''' or an untrusted chain gives False.
    ''' </summary>
    Private Function AcceptAllCertifications(ByVal sender As Object, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal pol As System.Net.Security.SslPolicyErrors) As Boolean

        Return pol = System.Net.Security.SslPolicyErrors.None

    End Function 'AcceptAllCertifications

    ''' <summary>
    ''' Reads WKT such as "POLYGON((1 2,3 4,5 6,7 8))": the text between the second "(" and the
    ''' first ")" is split on commas, and exactly four points are needed, so a five-point closed
    ''' ring returns Nothing. Each point is read as "x y", the second number passed to LatLng first,
    ''' and the points become the NW, NE, SE and SW corners in that order.
    ''' </summary>
    Public Function ParseWKTBounds(ByRef wktString As String) As IQuadrangle
        Dim l_StartPos As Integer = -1
        Dim l_EndPos As Integer = -1
        Dim l_Quadrangle As IQuadrangle = Nothing

        l_StartPos = wktString.IndexOf("(")
        If (l_StartPos >= 0) Then
            l_StartPos = wktString.IndexOf("(", l_StartPos + 1)
        End If
        If (l_StartPos >= 0) Then
            l_EndPos = wktString.IndexOf(")")
        End If
        If (l_StartPos >= 0) And (l_EndPos >= 0) And (l_EndPos > l_StartPos) Then
            Dim l_Locs As String = wktString.Substring(l_StartPos + 1, l_EndPos - l_StartPos - 1)
            Dim l_Pts() As String
            Dim l_Pt() As String
            l_Pts = l_Locs.Split(",")
            If (l_Pts.Length = 4) Then
                Dim l_NW_Corner As LatLng
                Dim l_NE_Corner As LatLng
                Dim l_SE_Corner As LatLng
                Dim l_SW_Corner As LatLng

                l_Pt = l_Pts(0).Split(" ")
                l_NW_Corner = New LatLng(NumberUtils.ToDouble(l_Pt(1)), NumberUtils.ToDouble(l_Pt(0)))

                l_Pt = l_Pts(1).Split(" ")
                l_NE_Corner = New LatLng(NumberUtils.ToDouble(l_Pt(1)), NumberUtils.ToDouble(l_Pt(0)))

                l_Pt = l_Pts(2).Split(" ")
                l_SE_Corner = New LatLng(NumberUtils.ToDouble(l_Pt(1)), NumberUtils.ToDouble(l_Pt(0)))

                l_Pt = l_Pts(3).Split(" ")
                l_SW_Corner = New LatLng(NumberUtils.ToDouble(l_Pt(1)), NumberUtils.ToDouble(l_Pt(0)))

                l_Quadrangle = New Quadrangle()
                l_Quadrangle.UpperLeftPoint = l_NW_Corner
                l_Quadrangle.UpperRightPoint = l_NE_Corner
                l_Quadrangle.LowerRightPoint = l_SE_Corner
                l_Quadrangle.LowerLeftPoint = l_SW_Corner
            End If
        End If
        Return l_Quadrangle
    End Function

    ''' <summary>
    ''' Reads WKT such as "POINT(10 20)": the text between the first "(" and ")" is split on a
    ''' space, and the second number is passed to LatLng first; without both brackets in that order
    ''' Nothing is returned.
    ''' </summary>
    Public Function ParseWKTCenter(ByRef wktString As String) As LatLng
        Dim l_StartPos As Integer = -1
        Dim l_EndPos As Integer = -1
        Dim l_LatLng As LatLng = Nothing

        l_StartPos = wktString.IndexOf("(")
        If (l_StartPos >= 0) Then
            l_EndPos = wktString.IndexOf(")")
        End If
        If (l_StartPos >= 0) And (l_EndPos >= 0) And (l_EndPos > l_StartPos) Then
            Dim l_Locs As String = wktString.Substring(l_StartPos + 1, l_EndPos - l_StartPos - 1)
            Dim l_Pt() As String
            l_Pt = l_Locs.Split(" ")
            l_LatLng = New LatLng(NumberUtils.ToDouble(l_Pt(1)), NumberUtils.ToDouble(l_Pt(0)))
        End If
        Return l_LatLng
    End Function

    Private Sub ParseXml(ByRef response As String, ByVal satellite As String, ByRef resultPathDir As String)
        Try
            Dim resultManager As IDCCOResultManager
            resultManager = New DCCOResultManager()

            resultManager.Create(resultPathDir)
            ' The raw reply goes to the result manager before parsing, so it has it even when the
            ' XML cannot be loaded.
            resultManager.SetResponseXML(response)

            Dim xmlManager As New XMLContentManager
            xmlManager.Load(response)

            'Add namespaces
            xmlManager.AddNamespace("ogc", "http://www.opengis.net/ogc")
            xmlManager.AddNamespace("hma", "http://earth.esa.int/hma")
            xmlManager.AddNamespace("ohr", "http://earth.esa.int/ohr")
            xmlManager.AddNamespace("phr", "http://hma.cnes.fr/phr")
            xmlManager.AddNamespace("gml", "http://www.opengis.net/gml")
            xmlManager.AddNamespace("wfs", "http://www.opengis.net/wfs")
            xmlManager.AddNamespace("ows", "http://www.opengis.net/ows")
            xmlManager.AddNamespace("xlink", "http://www.w3.org/1999/xlink")
            xmlManager.AddNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance")
            xmlManager.AddNamespace("cat", "http://multimission.spotimage.fr/cat")

            'Check if it's an error
            Dim exceptionText As String = xmlManager.GetNodeValue("ows:ExceptionText", 0)
            ' A service exception text takes precedence; otherwise a delivery ticket is summarised
            ' on three lines with its processing status and availability forecast; with neither,
            ' the generic RequestError text is stored as the response.
            If (Len(exceptionText) > 0) Then
                resultManager.SetResponse(exceptionText)
            Else
                'check if it is a ticket
                Dim deliveryTicket As String = xmlManager.GetNodeValue("cat:DeliveryTicket", 0)
                ' Len of Nothing is 0 in VB, so the non-short-circuit And is still sound when no
                ' ticket node exists.
                If (Not (deliveryTicket Is Nothing) And Len(deliveryTicket) > 0) Then
                    Dim processingStatus As String = xmlManager.GetNodeValue("cat:ProcessingStatus", 0)
                    Dim availabilityForecast As String = xmlManager.GetNodeValue("cat:AvailabiltyForecast", 0)
                    Dim response2 As String
                    response2 = "DeliveryTicket : " & deliveryTicket & vbCrLf
                    response2 = response2 & "ProcessingStatus : " & processingStatus & vbCrLf
                    response2 = response2 & "AvailabilityForecast : " & availabilityForecast
                    resultManager.SetResponse(response2)
                Else
                    resultManager.SetResponse(BLanguageManager.GetInstance.GetValue("ErrMsg.RequestError"))
                End If
            End If

        Catch ex As Exception
            ' Errors only show a message box, so ManageResponse reports success for a reply that
            ' could not be parsed.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
