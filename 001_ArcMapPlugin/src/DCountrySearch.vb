''' <summary>
''' Loads per-country search settings from a tab-separated file and country outlines from a GeoJSON
''' file beside the assembly, then serves them by two-letter country code. ReadParameters must run
''' first, because both tables start as Nothing. GetCriterias fills the country's stored settings
''' with its geometry text and code. It then copies them onto the shared criteria held by
''' BSearchManager, so the next search targets that country. Bad content inside the read loops is
''' reported in a message box rather than thrown.
''' </summary>
Public Class DCountrySearch
    Implements IDCountrySearch
    Private m_CountryFile As String
    Private m_CountryCriterias As Hashtable
    Private m_CountryGeometry As Hashtable

    Public Sub New(p_CountryFile As String)
        m_CountryFile = p_CountryFile
    End Sub

    Public Function GetCriterias(p_CountryCode As String) As IBCriterias Implements IDCountrySearch.GetCriterias
        ' The code must be one loaded by ReadParameters, otherwise the lookup yields Nothing.
        Dim CriteriasModel = CType(m_CountryCriterias(p_CountryCode), IBCriterias)
        CriteriasModel.SearchADMGeometry = GetCountryGeometryAsString(p_CountryCode)
        CriteriasModel.SearchADMCountry = p_CountryCode
        CriteriasModel.IsASearchByCountry = True
        ' The shared criteria object is updated field by field rather than replaced, so fields not
        ' copied here keep their earlier values.
        Dim c = BSearchManager.GetInstance().Criterias
        c.SearchADMGeometry = CriteriasModel.SearchADMGeometry
        c.SearchADMDates = CriteriasModel.SearchADMDates
        c.SearchADMMaxCloud = CriteriasModel.SearchADMMaxCloud
        c.SearchADMMaxAngle = CriteriasModel.SearchADMMaxAngle
        c.SearchADMProducts = CriteriasModel.SearchADMProducts
        c.SearchADMCountry = p_CountryCode
        c.IsASearchByCountry = True
        ' Returns the same stored object changed above, so it keeps the geometry, country and flag
        ' set in this call.
        Return CType(m_CountryCriterias(p_CountryCode), IBCriterias)

    End Function

    Public Sub ReadParameters() Implements IDCountrySearch.ReadParameters
        ReadCountryParametersFile()
        ReadCountryGeometryFile()
    End Sub

    Public Function SearchedCountries() As ICollection Implements IDCountrySearch.SearchedCountries
        If (m_CountryCriterias IsNot Nothing) Then
            ' The keys come from the parameters file only; a country there need not have a
            ' geometry.
            Return m_CountryCriterias.Keys
        Else
            Return Nothing
        End If
    End Function


    Private Function GetCountryGeometryAsString(p_CountryCode As String) As String
        Dim c As String = ""
        Try
            ' A Nothing or empty code, or one absent from the geometry table, leaves the result as
            ' "".
            If Not (p_CountryCode Is Nothing Or p_CountryCode = "") Then
                If (m_CountryGeometry.ContainsKey(p_CountryCode)) Then
                    c = CType(m_CountryGeometry(p_CountryCode), String)
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return c
    End Function

    Private Function GetCountryReferenceFilePath()

        ' The data file sits under Ressources/data beside the folder that holds this assembly.
        Dim ressourcesFolder = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
        Dim dataPath As String = "Ressources" + System.IO.Path.DirectorySeparatorChar + "data" + System.IO.Path.DirectorySeparatorChar + "Countries.geojson"

        Return IO.Path.Combine(ressourcesFolder, dataPath)

    End Function

    Private Sub ReadCountryGeometryFile()

        m_CountryGeometry = New Hashtable()

        ' Opened outside the Try, so a missing file throws to the caller.
        Dim reader As System.IO.TextReader = System.IO.File.OpenText(GetCountryReferenceFilePath())
        Dim text As String = reader.ReadToEnd()
        reader.Close()

        Dim ob = Jayrock.Json.Conversion.JsonConvert.Import(text)
        Dim jo = CType(ob, Jayrock.Json.JsonObject)

        Dim elti As String = ""

        Dim country_code As String = ""

        Try
            Dim features As Jayrock.Json.JsonArray = jo("features")
            For Each elt As Object In features

                If TypeOf elt Is Jayrock.Json.JsonObject Then
                    Dim eltJo = CType(elt, Jayrock.Json.JsonObject)

                    Dim properties As Jayrock.Json.JsonObject = eltJo("properties")
                    country_code = properties("ISO_2DIGIT")

                    Dim geom As Jayrock.Json.JsonObject = eltJo("geometry")

                    Dim coord As Jayrock.Json.JsonArray = geom("coordinates")

                    ' The coordinates are kept as their JSON text, not parsed into shapes.
                    elti = coord.ToString

                    If Not (country_code Is Nothing Or country_code = "") Then
                        ' The first feature for a code wins; later features with the same code are
                        ' ignored.
                        If (Not m_CountryGeometry.ContainsKey(country_code)) Then
                            m_CountryGeometry.Add(country_code, elti)
                        End If
                    End If

                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub ReadCountryParametersFile()

        m_CountryCriterias = New Hashtable
        ' Each line holds code, products, dates, max cloud and max angle, all kept as strings.
        Dim separator = vbTab
        Dim cpt As Integer = 0

        Dim reader As System.IO.TextReader = System.IO.File.OpenText(m_CountryFile)
        Dim Line As String = reader.ReadLine

        While Not Line Is Nothing

            Dim Parts() As String = Split(Line, separator)
            Dim cMaxCloud, cMaxAngle, [cDate], cProduct, Codecountry As String
            Try
                ' A line with fewer than five fields throws here and is skipped after the message.
                ' A repeated code makes Hashtable.Add throw, so the first line for a code is kept.
                Codecountry = Parts(0)
                cProduct = Parts(1)
                [cDate] = Parts(2)
                cMaxCloud = Parts(3)
                cMaxAngle = Parts(4)

                Dim modeli As IBCriterias = New BCriterias

                modeli.SearchADMMaxCloud = cMaxCloud
                modeli.SearchADMMaxAngle = cMaxAngle
                modeli.SearchADMDates = [cDate]
                modeli.SearchADMProducts = cProduct

                m_CountryCriterias.Add(Codecountry, modeli)
            Catch ex As Exception
                ' cpt counts from zero, so the third line of the file is reported as 2.
                MsgBox("erreur de fichier ligne " & cpt & vbCrLf & ex.Message)
            End Try
            cpt += 1
            Line = reader.ReadLine()
        End While

        reader.Close()

    End Sub

End Class
