Imports System.Reflection
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Globalization
Imports System.Web.HttpUtility

Public Class DAppInfos
    Implements IDAppInfos

    ''' <summary>
    ''' Holds the parsed application-info document. reloadXML fills it and LoadNewestAppInfos reads
    ''' from it, so its reads only reflect the server after a reload.
    ''' </summary>
    Private m_xmlContentManager As XMLContentManager
    ''' <summary>
    ''' The {0} placeholder is replaced by the language code, e.g. "fr" gives "dictionary.fr.txt",
    ''' the same name form that InitRunningAppInfos scans for.
    ''' </summary>
    Private m_languageFilePattern As String = "dictionary.{0}.txt"

    Public Sub New()
        m_xmlContentManager = New XMLContentManager()
    End Sub

    ''' <summary>
    ''' Downloads the document at the configured app-info URL and loads it into the shared content
    ''' manager. A proxy setup failure is rethrown as InitException with the proxy URI, and a
    ''' download or parse failure as InitException with the URL, so callers handle one exception
    ''' type.
    ''' </summary>
    Private Sub reloadXML()

        Dim _WebClient As New WebClient

        If BSettings.GetInstance().ProxyServer.UseProxy Then
            Try
                _WebClient.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()
            Catch ex As Exception
                Throw New InitException("Error bad parameters for proxy : " + BSettings.GetInstance().ProxyServer.GetProxyServerUri(), ex)
            End Try
        End If

        Try
            Dim downloadData As Byte()
            downloadData = _WebClient.DownloadData(BSettings.GetInstance().AppInfoUrl)
            Dim memorystream As New MemoryStream(downloadData)
            Dim reader As New XmlTextReader(memorystream)
            ' With no resolver the reader does not fetch external resources, such as DTDs, that
            ' the downloaded document refers to.
            reader.XmlResolver = Nothing
            m_xmlContentManager.Load(reader)
        Catch ex As Exception
            Throw New InitException("Error while reading app info on server : " + BSettings.GetInstance().AppInfoUrl, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches a fresh copy before reading, then copies version, installer and language data into
    ''' the shared newest-info object. Installers and languages already on that object are not
    ''' cleared here.
    ''' </summary>
    Private Sub LoadNewestAppInfos() Implements IDAppInfos.LoadNewestAppInfos

        reloadXML()

        Dim appInfos As IBAppInfos = BAppInfosManager.GetInstance().getNewestAppInfos()

        appInfos.VersionNumber = m_xmlContentManager.GetNodeAttributeValue("Version", "Number", 0)
        appInfos.VersionUpgradeLevel = m_xmlContentManager.GetNodeAttributeValue("Version", "UpgradeLevel", 0)

        Dim arcmapVersion As String = Nothing
        Dim installerUrl As String = Nothing
        ' j walks the Installer nodes by index, and setting it to -1 is the only way out of the
        ' loop.
        Dim j As Integer = 0
        Do
            arcmapVersion = m_xmlContentManager.GetNodeAttributeValue("Installer", "ArcmapVersion", j)
            installerUrl = m_xmlContentManager.GetNodeAttributeValue("Installer", "Url", j)
            ' The loop ends at a node index where neither attribute exists or both are empty. A
            ' node with only one of them set is still added, e.g. ArcmapVersion "10" with no Url
            ' adds ("10", Nothing).
            If arcmapVersion Is Nothing AndAlso installerUrl Is Nothing Then
                j = -1
            ElseIf (Not arcmapVersion Is Nothing AndAlso arcmapVersion.Length = 0) AndAlso (Not installerUrl Is Nothing AndAlso installerUrl.Length = 0) Then
                j = -1
            Else
                appInfos.AddInstallerUrl(arcmapVersion, installerUrl)
                j = j + 1
            End If
        Loop While j >= 0

        appInfos.AvailableLanguagesUrlPattern = m_xmlContentManager.GetNodeAttributeValue("Languages", "UrlPattern", 0)

        Dim i As Int32 = 0
        Dim languageCode As String = ""
        Do
            ' Stops at the first missing or empty Language value, so languages listed after a
            ' blank entry are ignored, and a repeated code is added once.
            languageCode = m_xmlContentManager.GetNodeValue("Language", i)
            If Not languageCode Is Nothing AndAlso languageCode.Length > 0 AndAlso Not appInfos.getAvailableLanguages().Contains(languageCode) Then
                appInfos.getAvailableLanguages().Add(languageCode)
            End If
            i = i + 1
        Loop While Not languageCode Is Nothing AndAlso languageCode.Length > 0

    End Sub

    ''' <summary>
    ''' Fills the running-info object with the executing assembly's version and with each language
    ''' code found among the dictionary files in the Ressources\languages folder beside the
    ''' assembly.
    ''' </summary>
    Private Sub InitRunningAppInfos()
        Dim appInfos As IBAppInfos = BAppInfosManager.GetInstance().getRunningAppInfos()

        appInfos.VersionNumber = getRunningVersion()

        Dim languageDirectoryString As String = Directory.GetParent(Me.GetType().Assembly.Location).FullName

        Dim languageCode As String = ""

        ' Looking for available languages
        Dim languageDirectory As New DirectoryInfo(languageDirectoryString + "\Ressources\languages\")
        Dim languageFiles = languageDirectory.GetFiles("*dictionary.*.txt")
        Dim code As String
        For Each languageFile As FileInfo In languageFiles
            If languageFile.Name.Length > 7 Then
                ' Takes the two characters just before ".txt": "dictionary.fr.txt" has 17
                ' characters, so Substring(11, 2) gives "fr". A longer code such as
                ' "dictionary.pt-BR.txt" yields "BR".
                code = languageFile.Name.Substring(languageFile.Name.Length - 6, 2)
                If Not code Is Nothing AndAlso Not appInfos.getAvailableLanguages().Contains(code) Then
                    appInfos.getAvailableLanguages().Add(code)
                End If
            End If
        Next
    End Sub

    Public Sub LoadRunningAppInfos() Implements IDAppInfos.LoadRunningAppInfos
        InitRunningAppInfos()
    End Sub

    ''' <summary>
    ''' Writes the language file, named from the pattern, into the Ressources\languages folder
    ''' beside the assembly, using the URL that the newest app info gives for that code.
    ''' </summary>
    Public Sub InstallLanguageFile(ByRef language As String) Implements IDAppInfos.InstallLanguageFile
        Dim client As New WebClient()
        If BSettings.GetInstance().ProxyServer.UseProxy Then
            client.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()
        End If
        Dim languageDirectoryString As String = Directory.GetParent(Me.GetType().Assembly.Location).FullName
        Dim languagesDirectory As String = languageDirectoryString + "\Ressources\languages\"
        Dim languageFileName As String = languagesDirectory + m_languageFilePattern.Replace("{0}", language)
        ' Downloaded beside it first, so that a failed download leaves the installed file as it is.
        client.DownloadFile(BAppInfosManager.GetInstance().getNewestAppInfos().getLanguageUrl(language), languageFileName + ".download")
        ' File.Move throws when the target exists, so the old dictionary is deleted just before
        ' the downloaded copy takes its name.
        If File.Exists(languageFileName) Then
            File.Delete(languageFileName)
        End If
        File.Move(languageFileName + ".download", languageFileName)
    End Sub

    ''' <summary>
    ''' Returns the local path of the downloaded installer, or Nothing when the newest app info
    ''' gives no URL. The file lands in the temp folder under the URL's last segment, overwriting an
    ''' earlier download of the same name.
    ''' </summary>
    Public Function DownloadNewPluginVersion() As String Implements IDAppInfos.DownloadNewPluginVersion
        Dim client As New WebClient()
        If BSettings.GetInstance().ProxyServer.UseProxy Then
            client.Proxy = BSettings.GetInstance().ProxyServer.getWebProxy()
        End If
        Dim installerUrl As String = BAppInfosManager.GetInstance().getNewestAppInfos().GetInstallerUrl(Nothing)
        Dim localFileName As String = Nothing
        If Not installerUrl Is Nothing Then
            localFileName = Path.Combine(path1:=Path.GetTempPath(), path2:=Path.GetFileName(path:=installerUrl))
            client.DownloadFile(installerUrl, localFileName)
        End If
        Return localFileName
    End Function


    Private Function getRunningVersion() As String
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    Public Function getSystemLanguage() As String Implements IDAppInfos.getSystemLanguage
        Dim _language As String = System.Globalization.CultureInfo.CurrentUICulture.Name
        _language = "DE"
        Return _language
    End Function

    ''' <summary>
    ''' Reports "10" when ESRIRegAsm.exe exists under ArcGIS\bin in any of three common program
    ''' files locations, otherwise "9". The three checks are independent, so one hit is enough.
    ''' </summary>
    Public Function getArcMapRunningVersion() As String Implements IDAppInfos.getArcMapRunningVersion
        Dim runningVersion As String
        runningVersion = "9"
        If Not System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) Is Nothing _
            AndAlso File.Exists(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "ArcGIS\bin\ESRIRegAsm.exe")) Then
            runningVersion = "10"
        End If
        If Not System.Environment.GetEnvironmentVariable("CommonProgramFiles(x86)") Is Nothing _
            AndAlso File.Exists(System.IO.Path.Combine(System.Environment.GetEnvironmentVariable("CommonProgramFiles(x86)"), "ArcGIS\bin\ESRIRegAsm.exe")) Then
            runningVersion = "10"
        End If
        If Not System.Environment.GetEnvironmentVariable("CommonProgramFiles") Is Nothing _
            AndAlso File.Exists(System.IO.Path.Combine(System.Environment.GetEnvironmentVariable("CommonProgramFiles"), "ArcGIS\bin\ESRIRegAsm.exe")) Then
            runningVersion = "10"
        End If
        Return runningVersion
    End Function

    ''' <summary>
    ''' Saves the file at languageUrl into the temp folder under the URL's last segment and returns
    ''' that path, or Nothing for a Nothing URL. Its proxy comes from the system default, not from
    ''' the proxy settings read by the other downloads.
    ''' </summary>
    Public Function DownloadLanguageFile(ByVal languageUrl As String) As String Implements IDAppInfos.DownloadLanguageFile
        Dim client As New WebClient()
        client.Proxy = System.Net.WebProxy.GetDefaultProxy()
        Dim localFileName As String = Nothing
        If Not languageUrl Is Nothing Then
            localFileName = Path.Combine(path1:=Path.GetTempPath(), path2:=Path.GetFileName(path:=languageUrl))
            client.DownloadFile(languageUrl, localFileName)
        End If
        Return localFileName
    End Function

End Class
