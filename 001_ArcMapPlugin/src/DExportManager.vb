' Exports a set of search-result scenes to an HTML, KML, KMZ or CSV file by filling text templates
' kept under Ressources\templates\export beside the assembly. ExportScenesAs first picks a free
' output name and records it in m_workingDirPath and m_indexResult, which the later file names,
' image copies and relative image links read. HTML and KML content comes from a main template: an
' AOI fragment is inserted, then @@Key@@ placeholders are replaced with values from hashtables.
' The per-scene text is built the same way, one filled copy of the scene template per scene, and
' all copies are joined into a single global placeholder value. CSV text is written directly
' without templates, and KMZ is produced by zipping the finished KML file.
Imports System.IO

Public Class DExportManager
    Implements IDExportManager
#Region "static members"
    Private Shared k_ResultsDate As String = "ResultsDate"
    Private Shared k_SceneReference As String = "SceneReference"
    Private Shared k_SceneSatelliteName As String = "SceneSatelliteName"
    Private Shared k_SceneKOverJTitle As String = "SceneKOverJTitle"
    Private Shared k_SceneKOverJ As String = "SceneKOverJ"
    Private Shared k_SceneAcquisitionDate As String = "SceneAcquisitionDate"
    Private Shared k_SceneCloudPercent As String = "SceneCloudPercent"
    Private Shared k_SceneCloudCoverRating As String = "SceneCloudCoverRating"
    Private Shared k_SceneCloudCoverRatingTitle As String = "SceneCloudCoverRatingTitle"
    Private Shared k_SceneCentrePoint As String = "SceneCentrePoint"
    Private Shared k_SceneIncidenceAngle As String = "SceneIncidenceAngle"
    Private Shared k_SceneSpectralBands As String = "SceneSpectralBands"
    Private Shared k_SceneImgPath As String = "SceneImgPath"
    Private Shared k_SceneShiftAlongTrack As String = "SceneShiftAlongTrack"
    Private Shared k_DatePrinted As String = "DatePrinted"
    Private Shared k_GlobalImgPath As String = "SceneImgPath"
    Private Shared k_HTMLScenes As String = "HTMLScenes"
    Private Shared k_ImgDirPath As String = "ImgDirPath"
    Private Shared k_AOICoordinates As String = "AOICoordinates"
    Private Shared k_KMLScenes As String = "KMLScenes"
    Private Shared k_SceneCentreLatitude As String = "SceneCentreLatitude"
    Private Shared k_SceneCentrelongitude As String = "SceneCentrelongitude"
    Private Shared k_SceneAcquisitionTime As String = "SceneAcquisitionTime"
    Private Shared k_SceneMode As String = "SceneMode"
    Private Shared k_SceneSAT As String = "SceneSAT"
    Private Shared k_SceneQuality As String = "SceneQuality"
    Private Shared k_SceneCentreCoordinates As String = "SceneCentreCoordinates"
    Private Shared k_ScenePolygonCoordinates As String = "ScenePolygonCoordinates"
    Private Shared k_SceneQuickLookURL As String = "SceneQuickLookURL"
    Private Shared k_SceneQuickLookNorth As String = "SceneQuickLookNorth"
    Private Shared k_SceneQuickLookSouth As String = "SceneQuickLookSouth"
    Private Shared k_SceneQuickLookEast As String = "SceneQuickLookEast"
    Private Shared k_SceneQuickLookWest As String = "SceneQuickLookWest"
    Private Shared k_AOI As String = "AOI"

    Private Shared k_prefixSeparator As String = "@@"
    Private Shared k_suffixSeparator As String = "@@"

#End Region

#Region "Attributes"
    ''' <summary>
    ''' Folder that receives copied images for the current export, the normalized OutputDir plus the
    ''' chosen Res name; set by initWorkingDirPath.
    ''' </summary>
    Private m_workingDirPath As String
    ''' <summary>
    ''' Numeric suffix of the chosen output name, 0 when the plain name was free; getBaseFileName
    ''' appends it as _n.
    ''' </summary>
    Private m_indexResult As Integer = 0
#End Region

#Region "Methods"

#Region "Abstractions implementation"
    ''' <summary>
    ''' initWorkingDirPath must run first, because it sets m_workingDirPath and m_indexResult.
    ''' CopyResources, the image copies and the file names all depend on these two values. The
    ''' format name is taken in upper case, with "HTM" as "HTML", so "kmz" is zipped too.
    ''' </summary>
    Public Function ExportScenesAs(ByRef ExportScenes As IBExportScenes, _
                                   ByVal ExportFormat As String, _
                                   ByVal OutputDir As String) As String Implements IDExportManager.ExportScenesAs

        ' Later checks use case-sensitive Equals against upper-case names, so the format must be
        ' normalized here.
        ExportFormat = ExportFormat.ToUpper
        If ExportFormat = "HTM" Then ExportFormat = "HTML"
        initWorkingDirPath(ExportScenes, ExportFormat, OutputDir)

        ' Runs before the content is built, because CreateHTMLScenes and ExportAsHTML copy
        ' quicklook images into m_workingDirPath, the folder CopyResources fills with the template
        ' images.
        CopyResources(ExportScenes, ExportFormat, OutputDir)

        'Create scenes file
        Dim oFilePath As String
        Dim oContent As String = getContentFromTemplate(ExportScenes, ExportFormat)
        ' KMZ content is the KML text, so it is first written to a .kml file under the same base
        ' name.
        Dim tmpExportFormat As String = ExportFormat
        If tmpExportFormat.Equals("KMZ") Then
            tmpExportFormat = "KML"
        End If
        ' The file goes directly in OutputDir next to the image folder, and its base name equals
        ' that folder's name, e.g. ResAB_1.html beside folder ResAB_1, which the relative image
        ' paths built by getBaseFileName rely on.
        oFilePath = Path.Combine(OutputDir, getGlobalSceneFileName(ExportScenes, tmpExportFormat))
        ' StreamWriter replaces any existing file at this path and writes with its default UTF-8
        ' encoding.
        Using fos As New StreamWriter(oFilePath)
            fos.Write(oContent)
        End Using

        'Zipping dir
        If ExportFormat.Equals("KMZ") Then
            ' Swaps the extension, e.g. C:\out\ResAB.kml becomes C:\out\ResAB.kmz; the .kml is
            ' deleted after zipping so only the archive path is returned.
            Dim baseFilePath As String = oFilePath.Substring(0, oFilePath.Length - Path.GetExtension(oFilePath).Length) + ".kmz"
            FileUtils.ZipOneFile(oFilePath, baseFilePath)
            File.Delete(oFilePath)
            oFilePath = baseFilePath
        End If
        Return oFilePath
    End Function

#End Region

    Private Function GetKey(ByVal keyId As String) As String
        Return k_prefixSeparator & keyId & k_suffixSeparator
    End Function

    ''' <summary>
    ''' Chooses the first unused name among Res&lt;ID&gt;, Res&lt;ID&gt;_1, Res&lt;ID&gt;_2 and so
    ''' on, where a name counts as used if a folder of that name or a file of that name plus the
    ''' format's lower-case extension exists in OutputDir.
    ''' </summary>
    Private Sub initWorkingDirPath(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String, ByVal OutputDir As String)
        Dim SceneDirName As String = getSceneDirName(ExportScenes)
        Dim oNormalizedOutputDir As String = OutputDir.Replace("/", "\")
        Dim baseOutputDirRes As String = Path.Combine(oNormalizedOutputDir, SceneDirName)
        ' Trace: if neither ResAB nor ResAB.html exists the loop never runs and the index drops
        ' back to 0; if ResAB exists but ResAB_1 is free, the loop runs once, leaving 2, so the
        ' final decrement gives 1, the suffix actually used.
        m_indexResult = 1
        Dim outputDirPath As String = baseOutputDirRes
        While (File.Exists((outputDirPath & "." + ExportFormat.ToLower)) Or Directory.Exists(outputDirPath))
            outputDirPath = baseOutputDirRes + "_" + m_indexResult.ToString
            m_indexResult = m_indexResult + 1
        End While
        m_indexResult = m_indexResult - 1
        m_workingDirPath = outputDirPath
    End Sub

    ''' <summary>
    ''' Only HTML needs resources: the img folder of the HTML template set is copied into
    ''' m_workingDirPath; the other formats copy nothing.
    ''' </summary>
    Private Sub CopyResources(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String, ByVal OutputDir As String)

        If ExportFormat.Equals("HTML") Then
            ' Template resources are located relative to the folder holding this assembly, not the
            ' current directory.
            Dim RootDir As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName
            Dim oImgDirPath As String = RootDir + "\Ressources\templates\export\" + ExportFormat.ToLower + "\img"
            FileUtils.CopyDirectory(oImgDirPath, m_workingDirPath, False)
        End If
    End Sub

    ''' <summary>
    ''' Routes to the builder for the format; any other format leaves the result Nothing.
    ''' </summary>
    Private Function getContentFromTemplate(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String)
        Dim oContent As String = Nothing
        Select Case ExportFormat.ToUpper
            Case "HTM", "HTML"
                oContent = ExportAsHTML(ExportScenes, ExportFormat)
            Case "KML", "KMZ"
                oContent = ExportAsKML(ExportScenes, ExportFormat)
            Case "CSV"
                oContent = ExportAsCSV(ExportScenes, ExportFormat)
        End Select

        Return oContent
    End Function

    ''' <summary>
    ''' Example: a ResultID of "12 34" gives "Res1234"; only spaces are removed, so other characters
    ''' pass into the folder and file names as they are.
    ''' </summary>
    Private Function getSceneDirName(ByRef ExportScenes As IBExportScenes) As String
        Return "Res" + ExportScenes.ResultID.Replace(" ", "")
    End Function

    ''' <summary>
    ''' Adds _n only when initWorkingDirPath had to skip taken names, so the result matches the last
    ''' segment of m_workingDirPath.
    ''' </summary>
    Private Function getBaseFileName(ByRef ExportScenes As IBExportScenes) As String
        Dim oQualif = ""
        If m_indexResult > 0 Then
            oQualif = "_" & m_indexResult
        End If
        Return getSceneDirName(ExportScenes) & oQualif
    End Function


    Private Function getGlobalSceneFileName(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Return getBaseFileName(ExportScenes) & "." & ExportFormat.ToLower
    End Function

    ''' <summary>
    ''' Builds the placeholder values for the main template. ResultsDate is set for every format, as
    ''' two-digit day, month and year joined by hyphens. HTML adds the print date, global image,
    ''' joined scene fragments and image folder name; KML and KMZ add the AOI coordinate list when
    ''' there is an AOI, plus the joined scene fragments. Hashtable.Add throws if a key is added
    ''' twice.
    ''' </summary>
    Private Function CreateGlobalParams(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As Hashtable
        Dim oGlobalParams As New Hashtable
        Dim dateFormat As String = "dd-MM-yy"
        oGlobalParams.Add(GetKey(k_ResultsDate), ExportScenes.ResultDate.ToString(dateFormat))
        If (ExportFormat.Equals("HTML")) Then
            oGlobalParams.Add(GetKey(k_DatePrinted), Date.Now.ToString(dateFormat))
            oGlobalParams.Add(GetKey(k_SceneImgPath), ExportScenes.GlobalImgPath)
            ' CreateHTMLScenes runs here, so its image copies and its changes to
            ' ExportScenes.SatName happen while the global table is built.
            oGlobalParams.Add(GetKey(k_HTMLScenes), CreateHTMLScenes(ExportScenes, ExportFormat))
            oGlobalParams.Add(GetKey(k_ImgDirPath), getBaseFileName(ExportScenes))
        Else
            If (ExportFormat.Equals("KML") OrElse ExportFormat.Equals("KMZ")) Then
                If Not ExportScenes.AOI Is Nothing Then
                    oGlobalParams.Add(GetKey(k_AOICoordinates), CType(ExportScenes.AOI, IPolygon).ToString(" ", ",", True))
                End If
                oGlobalParams.Add(GetKey(k_KMLScenes), CreateKMLScenes(ExportScenes, ExportFormat))
            End If
        End If
        Return oGlobalParams
    End Function

    ''' <summary>
    ''' Builds one scene's placeholder values. Only a SatName of exactly "SPOT" gets the K/J title,
    ''' the real MaxShift and the along-track shift; any other name, including "SPOT6" and "PHR",
    ''' gets the cell-index title and "Not applicable".
    ''' </summary>
    Private Function CreateSceneParams(ByRef ExportCriterias As IBExportSceneCriteria, ByVal SatName As String, ByVal ExportFormat As String) As Hashtable
        Dim oSceneParams As New Hashtable
        oSceneParams.Add(GetKey(k_SceneReference), ExportCriterias.SceneReference)
        oSceneParams.Add(GetKey(k_SceneSatelliteName), ExportCriterias.SceneSatelliteName)
        If (SatName = "SPOT") Then
            oSceneParams.Add(GetKey(k_SceneKOverJTitle), "K/J :")
        Else
            oSceneParams.Add(GetKey(k_SceneKOverJTitle), "Index of the cell :")
        End If
        oSceneParams.Add(GetKey(k_SceneKOverJ), ExportCriterias.SceneKOverJ)

        Dim DateFormat As String = "dd-MM-yy"
        oSceneParams.Add(GetKey(k_SceneAcquisitionDate), ExportCriterias.SceneAcquisitionDate.ToString(DateFormat))
        oSceneParams.Add(GetKey(k_SceneCloudPercent), ExportCriterias.SceneCloudPercent)

        If (SatName = "SPOT") Then
            ' The CloudCoverRating placeholder carries MaxShift here, and its title is "MaxShift
            ' :" for both branches.
            oSceneParams.Add(GetKey(k_SceneCloudCoverRating), ExportCriterias.MaxShift)
            oSceneParams.Add(GetKey(k_SceneCloudCoverRatingTitle), "MaxShift :")
        Else
            oSceneParams.Add(GetKey(k_SceneCloudCoverRatingTitle), "MaxShift :")
            oSceneParams.Add(GetKey(k_SceneCloudCoverRating), "Not applicable")
        End If

        oSceneParams.Add(GetKey(k_SceneCentrePoint), ExportCriterias.SceneCentrePoint.ToDegreeString)
        ' Appends a degree sign, so a value of 12.5 becomes "12.5°".
        oSceneParams.Add(GetKey(k_SceneIncidenceAngle), ExportCriterias.SceneIncidenceAngle & "°")
        oSceneParams.Add(GetKey(k_SceneSpectralBands), ExportCriterias.SceneSpectralBand)
        If (SatName = "SPOT") Then
            oSceneParams.Add(GetKey(k_SceneShiftAlongTrack), ExportCriterias.SceneShiftAlongTrack)
        Else
            oSceneParams.Add(GetKey(k_SceneShiftAlongTrack), "Not applicable")
        End If

        ' The scene's image file (its downloaded quicklook, else the empty image); in HTML output
        ' it is replaced by a local copy when it names an existing file. SceneQuickLookURL below
        ' keeps the quicklook URL.
        oSceneParams.Add(GetKey(k_SceneImgPath), ExportCriterias.SceneQuicklook.ImgPath)

        Dim timeFormat As String = "HH:mm:ss"

        oSceneParams.Add(GetKey(k_SceneCentreLatitude), ExportCriterias.SceneCentrePoint.LatitudeToString)
        oSceneParams.Add(GetKey(k_SceneCentrelongitude), ExportCriterias.SceneCentrePoint.LongitudeToString)
        oSceneParams.Add(GetKey(k_SceneAcquisitionTime), ExportCriterias.SceneAcquisitionDate.ToString(timeFormat))
        oSceneParams.Add(GetKey(k_SceneMode), ExportCriterias.SceneMode)
        oSceneParams.Add(GetKey(k_SceneSAT), ExportCriterias.SceneSat)
        oSceneParams.Add(GetKey(k_SceneQuality), ExportCriterias.SceneImgQualityCode)

        ' Centre and polygon coordinates are only added when the scene has coordinates; otherwise
        ' any such markers in the template stay unreplaced.
        If Not ExportCriterias.SceneCoordinates Is Nothing Then
            oSceneParams.Add(GetKey(k_SceneCentreCoordinates), ExportCriterias.SceneCentrePoint.ToString(",", True))
            oSceneParams.Add(GetKey(k_ScenePolygonCoordinates), CType(ExportCriterias.SceneCoordinates, IQuadrangle).ToString(" ", ",", True))
        End If

        oSceneParams.Add(GetKey(k_SceneQuickLookURL), ExportCriterias.SceneQuicklook.URL)
        ' Without quicklook bounds the four edge placeholders stay unreplaced. North and West come
        ' from the north-west corner, South and East from the south-east corner.
        If Not ExportCriterias.SceneQuicklook.Bounds Is Nothing Then
            oSceneParams.Add(GetKey(k_SceneQuickLookNorth), ExportCriterias.SceneQuicklook.Bounds.NorthWestPoint.LatitudeToString)
            oSceneParams.Add(GetKey(k_SceneQuickLookSouth), ExportCriterias.SceneQuicklook.Bounds.SouthEastPoint.LatitudeToString)
            oSceneParams.Add(GetKey(k_SceneQuickLookEast), ExportCriterias.SceneQuicklook.Bounds.SouthEastPoint.LongitudeToString)
            oSceneParams.Add(GetKey(k_SceneQuickLookWest), ExportCriterias.SceneQuicklook.Bounds.NorthWestPoint.LongitudeToString)
        End If

        Return oSceneParams
    End Function

    Private Function CreateKMLScenes(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Dim oResultAsKmlScenes As String
        Dim oScenesContent As String = FileUtils.getFileContent(getScenesTemplateFilePath(ExportFormat))
        oResultAsKmlScenes = ""
        For Each oCriteria As IBExportSceneCriteria In ExportScenes.getScenesCriterias
            Dim oSceneContent As String
            oSceneContent = oScenesContent.Clone
            If Not (ExportScenes.SatName = "SPOT") Then
                ' For any satellite other than exactly "SPOT", 162 characters starting at offset
                ' 2155 are cut from the scene template before filling, so this relies on the
                ' template file's exact character layout; a template shorter than 2317 characters
                ' makes Remove throw.
                oSceneContent = oSceneContent.Remove(2155, 162)
            End If
            Dim oSceneParams As Hashtable = CreateSceneParams(oCriteria, ExportScenes.SatName, ExportFormat)

            For Each key As Object In oSceneParams.Keys
                ' Each placeholder is replaced wherever it occurs in this scene's copy; the loaded
                ' template string itself is left unchanged for the next scene.
                Dim value As String = oSceneParams.Item(key)
                Dim oKeyAsString = key.ToString
                oSceneContent = oSceneContent.Replace(oKeyAsString, value)
            Next
            oResultAsKmlScenes &= oSceneContent + ControlChars.CrLf
        Next
        Return oResultAsKmlScenes
    End Function

    ''' <summary>
    ''' Builds the HTML scene blocks as CreateKMLScenes does, joined with &lt;BR /&gt;, but first
    ''' derives SatName from each scene's satellite name and copies each scene's existing image into
    ''' m_workingDirPath.
    ''' </summary>
    Private Function CreateHTMLScenes(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Dim oResultAsHTMLScenes As String
        Dim oSceneContent As String
        Dim oScenesContent As String = FileUtils.getFileContent(getScenesTemplateFilePath(ExportFormat))
        oResultAsHTMLScenes = ""
        For Each oCriteria As IBExportSceneCriteria In ExportScenes.getScenesCriterias
            oSceneContent = oScenesContent.Clone
            ' PHR and SPOT6 are tested before SPOT because a name starting with SPOT6 also starts
            ' with SPOT. A name matching none leaves SatName as set by the previous scene or the
            ' caller, and the value is written onto ExportScenes, so it remains after the export.
            If (oCriteria.SceneSatelliteName.ToUpper.StartsWith("PHR")) Then
                ExportScenes.SatName = "PHR"
            ElseIf (oCriteria.SceneSatelliteName.ToUpper.StartsWith("SPOT6")) Then
                ExportScenes.SatName = "SPOT6"
            ElseIf (oCriteria.SceneSatelliteName.ToUpper.StartsWith("SPOT")) Then
                ExportScenes.SatName = "SPOT"
            End If
            Dim oSceneParams As Hashtable
            oSceneParams = CreateSceneParams(oCriteria, ExportScenes.SatName, ExportFormat)

            For Each key As Object In oSceneParams.Keys
                Dim value As String = oSceneParams.Item(key)
                Dim oKeyAsString = key.ToString
                ' An existing image is copied with overwrite, and the placeholder then gets a path
                ' relative to the output file, e.g. ResAB_1\q1.jpg; a path that names no existing
                ' file is inserted unchanged.
                If GetKey(k_SceneImgPath) = key Then
                    If System.IO.File.Exists(value) Then
                        Dim oFileName As String = System.IO.Path.GetFileName(value)
                        System.IO.File.Copy(value, m_workingDirPath + System.IO.Path.DirectorySeparatorChar + oFileName, True)
                        value = getBaseFileName(ExportScenes) + System.IO.Path.DirectorySeparatorChar + oFileName
                    End If

                End If
                oSceneContent = oSceneContent.Replace(oKeyAsString, value)
            Next
            oResultAsHTMLScenes &= oSceneContent + "<BR />"
        Next
        Return oResultAsHTMLScenes

    End Function

    ''' <summary>
    ''' Writes CSV text directly: an optional first line with the AOI rendered by ToString with a
    ''' tab argument, then one line per scene holding its reference.
    ''' </summary>
    Private Function ExportAsCSV(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Dim oResult As New Text.StringBuilder
        If Not ExportScenes.AOI Is Nothing Then
            oResult.AppendLine(ExportScenes.AOI.ToString( _
            vbTab))
        End If
        For Each oCriteria As IBExportSceneCriteria In ExportScenes.getScenesCriterias
            oResult.Append(oCriteria.SceneReference)
            ' For SPOT the along-track shift is appended right after the reference, with no
            ' separator, unless it is the string "0"; SatName is whatever ExportScenes holds at
            ' call time.
            If (ExportScenes.SatName = "SPOT") And Not (oCriteria.SceneShiftAlongTrack = "0") Then
                oResult.Append(oCriteria.SceneShiftAlongTrack)
            End If
            oResult.AppendLine()
        Next
        Return oResult.ToString
    End Function

    Private Function ExportAsKML(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Dim oResult As String
        Dim oAOIAsKml As String
        oResult = FileUtils.getFileContent(getTemplateFilePath(ExportFormat))
        If Not ExportScenes.AOI Is Nothing Then
            oAOIAsKml = FileUtils.getFileContent(getAOITemplateFilePath(ExportFormat))
        Else
            oAOIAsKml = ""
        End If
        oResult = oResult.Replace(GetKey(k_AOI), oAOIAsKml)
        Dim globalParams As Hashtable = CreateGlobalParams(ExportScenes, ExportFormat)
        Dim oStrKey As String
        Dim oKey As Object
        Dim oKeyValue As String

        For Each oKey In globalParams.Keys
            oKeyValue = globalParams(oKey)
            oStrKey = CStr(oKey)
            oResult = oResult.Replace(oStrKey, oKeyValue)
        Next
        Return oResult

    End Function

    ''' <summary>
    ''' Same steps as ExportAsKML, except the AOI fragment is chosen by whether GlobalImgPath is
    ''' set, and the global image, like scene images, is copied into m_workingDirPath and linked by
    ''' a relative path when it names an existing file.
    ''' </summary>
    Private Function ExportAsHTML(ByRef ExportScenes As IBExportScenes, ByVal ExportFormat As String) As String
        Dim oResult As String
        Dim oAOIAsHTML As String
        oResult = FileUtils.getFileContent(getTemplateFilePath(ExportFormat))
        If Not ExportScenes.GlobalImgPath Is Nothing Then
            oAOIAsHTML = FileUtils.getFileContent(getAOITemplateFilePath(ExportFormat))
        Else
            oAOIAsHTML = ""
        End If
        oResult = oResult.Replace(GetKey(k_AOI), oAOIAsHTML)
        Dim globalParams As Hashtable = CreateGlobalParams(ExportScenes, ExportFormat)
        Dim oKey As Object
        Dim oKeyValue As String
        Dim oStrKey As String
        For Each oKey In globalParams.Keys
            oKeyValue = globalParams(oKey)
            oStrKey = CStr(oKey)
            If GetKey(k_SceneImgPath) = oKey Then
                If System.IO.File.Exists(oKeyValue) Then
                    Dim oFileName As String = System.IO.Path.GetFileName(oKeyValue)
                    System.IO.File.Copy(oKeyValue, m_workingDirPath + System.IO.Path.DirectorySeparatorChar + oFileName, True)
                    oKeyValue = getBaseFileName(ExportScenes) + System.IO.Path.DirectorySeparatorChar + oFileName
                End If
            End If
            oResult = oResult.Replace(oStrKey, oKeyValue)
        Next
        Return oResult
    End Function

    ''' <summary>
    ''' Returns the per-scene fragment path for HTML, KML or KMZ, and Nothing for any other format;
    ''' the match is case-sensitive, so callers pass the upper-cased name.
    ''' </summary>
    Private Function getScenesTemplateFilePath(ByRef ExportFormat As String) As String
        Dim RootDir As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName
        Dim oScenesTemplate As String = Nothing
        If ExportFormat.Equals("HTML") Then
            oScenesTemplate = Path.Combine(RootDir, "Ressources" + Path.DirectorySeparatorChar + _
               "templates" + Path.DirectorySeparatorChar + _
               "export" + Path.DirectorySeparatorChar + _
               "html" + Path.DirectorySeparatorChar + _
               "htmlScene.tpl")

        ElseIf ExportFormat.Equals("KML") OrElse ExportFormat.Equals("KMZ") Then
            oScenesTemplate = Path.Combine(RootDir, "Ressources" + Path.DirectorySeparatorChar + _
               "templates" + Path.DirectorySeparatorChar + _
               "export" + Path.DirectorySeparatorChar + _
               "kml" + Path.DirectorySeparatorChar + _
               "kmlScene.tpl")
        End If
        Return oScenesTemplate
    End Function

    ''' <summary>
    ''' Resolves the main template beside the assembly, Nothing for CSV or unknown formats;
    ''' ExportAsCSV never asks for one.
    ''' </summary>
    Private Function getTemplateFilePath(ByVal ExportFormat As String) As String
        Dim RootDir As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName
        Dim oTemplate As String = RootDir
        Dim strFiles As String = ""
        Select Case ExportFormat.ToUpper
            Case "HTM", "HTML"
                strFiles = "Ressources" + Path.DirectorySeparatorChar + _
                   "templates" + Path.DirectorySeparatorChar + _
                   "export" + Path.DirectorySeparatorChar + _
                   "html" + Path.DirectorySeparatorChar + _
                   "template.htm"

            Case "KML", "KMZ"
                strFiles = "Ressources" + Path.DirectorySeparatorChar + _
                   "templates" + Path.DirectorySeparatorChar + _
                   "export" + Path.DirectorySeparatorChar + _
                   "kml" + Path.DirectorySeparatorChar + _
                    "template.kml"

        End Select

        If (strFiles.Length > 0) Then
            Return Path.Combine(RootDir, strFiles)
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Same lookup as getTemplateFilePath but for the aoi.tpl fragment of each format.
    ''' </summary>
    Private Function getAOITemplateFilePath(ByVal ExportFormat As String) As String
        Dim RootDir As String = Directory.GetParent(Me.GetType.Assembly.Location).FullName
        Dim oTemplate As String = RootDir
        Dim strFiles As String = ""
        Select Case ExportFormat.ToUpper
            Case "HTM", "HTML"
                strFiles += "Ressources" + Path.DirectorySeparatorChar + _
                   "templates" + Path.DirectorySeparatorChar + _
                   "export" + Path.DirectorySeparatorChar + _
                   "html" + Path.DirectorySeparatorChar + _
                   "aoi.tpl"

            Case "KML", "KMZ"
                strFiles += "Ressources" + Path.DirectorySeparatorChar + _
                   "templates" + Path.DirectorySeparatorChar + _
                   "export" + Path.DirectorySeparatorChar + _
                   "kml" + Path.DirectorySeparatorChar + _
                   "aoi.tpl"
        End Select

        If (strFiles.Length > 0) Then
            Return Path.Combine(RootDir, strFiles)
        Else
            Return Nothing
        End If

    End Function
#End Region

End Class
