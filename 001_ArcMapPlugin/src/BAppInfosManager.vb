Imports System.IO

''' <summary>
''' Holds one set of release data: the version, its upgrade level, the language list with its URL
''' pattern, and one installer URL per ArcMap version. BAppInfosManager keeps two of these, one for
''' the running plugin and one for the newest release.
''' </summary>
Public Class BAppInfos
    Implements IBAppInfos

    Private m_VersionNumber As String
    Private m_VersionUpgradeLevel As String
    Private m_VersionUrl As String

    Private m_AvailableLanguagesUrlPattern As String
    ''' <summary>
    ''' getAvailableLanguages and Installers return these lists themselves, not copies, so callers
    ''' fill them in place. Both start empty and are never Nothing.
    ''' </summary>
    Private m_AvailableLanguages As List(Of String) = New List(Of String)

    Private m_Installers As List(Of IBinstaller) = New List(Of IBinstaller)


    Public Property VersionNumber() As String Implements IBAppInfos.VersionNumber
        Get
            Return m_VersionNumber
        End Get
        Set(ByVal value As String)
            m_VersionNumber = value
        End Set
    End Property

    Public Property VersionUpgradeLevel() As String Implements IBAppInfos.VersionUpgradeLevel
        Get
            Return m_VersionUpgradeLevel
        End Get
        Set(ByVal value As String)
            m_VersionUpgradeLevel = value
        End Set
    End Property

    Public Function getAvailableLanguages() As List(Of String) Implements IBAppInfos.getAvailableLanguages
        Return m_AvailableLanguages
    End Function

    Public Property AvailableLanguagesUrlPattern() As String Implements IBAppInfos.AvailableLanguagesUrlPattern
        Get
            Return m_AvailableLanguagesUrlPattern
        End Get
        Set(ByVal value As String)
            m_AvailableLanguagesUrlPattern = value
        End Set
    End Property

    Public Function getLanguageUrl(ByRef language As String) As String Implements IBAppInfos.getLanguageUrl
        ' Replaces every "{0}" with the language code, so the pattern "lang_{0}.xml" with "fr"
        ' gives "lang_fr.xml".
        Return AvailableLanguagesUrlPattern.Replace("{0}", language)
    End Function

    Public ReadOnly Property Installers() As List(Of IBinstaller) Implements IBAppInfos.Installers
        Get
            Return m_Installers
        End Get
    End Property

    Public Function GetInstallerUrl(ByVal arcmapversion_ As String) As String Implements IBAppInfos.GetInstallerUrl
        Dim ret As String = Nothing
        Dim arcmapversionSearched As String = arcmapversion_

        ' In VB, = Nothing is also true for an empty string, so both Nothing and "" fall back to
        ' the ArcMap version the plugin runs under.
        If arcmapversionSearched = Nothing Then
            'default we take the running plugin arcmap version
            arcmapversionSearched = BAppInfosManager.GetInstance.getArcMapRunningVersion()
        End If

        For Each installer As IBinstaller In Me.Installers
            ' The match is exact and case-sensitive. The first installer added for a version wins,
            ' and Nothing is returned when none matches.
            If installer.ArcmapVersion.Equals(arcmapversionSearched) Then
                ret = installer.VersionUrl
                Exit For
            End If
        Next

        Return ret
    End Function

    Public Function AddInstallerUrl(ByVal arcmapversion As String, ByVal versionUrl As String) As IBinstaller Implements IBAppInfos.AddInstallerUrl
        Dim installer_ As IBinstaller
        installer_ = New BInstaller(arcmapversion, versionUrl)
        m_Installers.Add(installer_)
        Return installer_
    End Function
End Class


''' <summary>
''' A single shared instance that checks the running plugin against the newest release and installs
''' language files. Loading and downloads go through DAppInfos.
''' </summary>
Public Class BAppInfosManager
    Implements IBAppInfosManager

    ''' <summary>
    ''' Two separate records, for the running release and the newest release, which
    ''' CheckForNewVersion compares. This class creates them empty and only reads them afterwards.
    ''' </summary>
    Private m_newestAppinfos As IBAppInfos = New BAppInfos
    Private m_runningAppinfos As IBAppInfos = New BAppInfos

    Private Shared instance As IBAppInfosManager

    Private m_dAppInfos As IDAppInfos = New DAppInfos

    ''' <summary>
    ''' InstallNewVersion sets this to True for a mandatory upgrade and to False for an optional
    ''' one.
    ''' </summary>
    Private m_IsAnInstallationRunning As Boolean


    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As IBAppInfosManager
        If instance Is Nothing Then
            instance = New BAppInfosManager
        End If
        Return instance
    End Function

    Public Sub Load() Implements IBAppInfosManager.Load
        m_dAppInfos.LoadRunningAppInfos()
    End Sub

    Public Function getNewestAppInfos() As IBAppInfos Implements IBAppInfosManager.getNewestAppInfos
        Return m_newestAppinfos
    End Function

    Public Shared Function CompareVersion(ByVal v1 As String, ByVal v2 As String) As Integer
        Dim v1d() As String = v1.Split(".")
        Dim v2d() As String = v2.Split(".")
        Dim i As Integer = 0
        Dim retour As Integer = 0

        ' A missing segment counts as 0, so "1.0" equals "1.0.0" and is older than "1.0.1".
        While i < v1d.Length OrElse i < v2d.Length
            ' Each segment is converted to Integer, so segments compare by number: "1.2" against
            ' "1.10" compares 2 with 10 and gives a negative result. A non-numeric segment such as
            ' "1b" raises a conversion exception.
            Dim v1di As Integer = If(i < v1d.Length, v1d(i), "0")
            Dim v2di As Integer = If(i < v2d.Length, v2d(i), "0")
            ' The first differing segment decides the result (negative, zero or positive), and
            ' later segments are not read.
            retour = v1di.CompareTo(v2di)
            If retour <> 0 Then
                Exit While
            End If
            i += 1
        End While

        Return retour
    End Function

    Public Sub CheckForNewVersion() Implements IBAppInfosManager.CheckForNewVersion
        'load app versions informations
        m_dAppInfos.LoadNewestAppInfos()

        'load and check informations from server (newest app info)
        If BAppInfosManager.CompareVersion(Me.getRunningAppInfos.VersionNumber, Me.getNewestAppInfos.VersionNumber) < 0 Then

            ' An upgrade level of "M" makes the upgrade mandatory: declining throws BException so
            ' the caller stops. Any other level only asks, and a No simply returns.
            If Me.getNewestAppInfos.VersionUpgradeLevel = "M" Then
                Dim information As String = BLanguageManager.GetInstance().GetValue("informForInstallNewVersion").Replace("{0}", Me.getNewestAppInfos.VersionNumber)
                If MsgBox(information, vbYesNo, BLanguageManager.GetInstance.GetValue("informForInstallNewVersion.title")) = vbYes Then
                    Me.InstallNewVersion(True)
                Else
                    Throw New BException(BLanguageManager.GetInstance().GetValue("install.err.needToInstall"))
                End If
            Else
                Dim textQuestion As String = BLanguageManager.GetInstance().GetValue("askForInstallNewVersion").Replace("{0}", Me.getNewestAppInfos.VersionNumber)
                If MsgBox(textQuestion, vbYesNo, BLanguageManager.GetInstance.GetValue("askForInstallNewVersion.title")) = vbYes Then
                    Me.InstallNewVersion(False)
                End If
            End If
        End If
    End Sub

    Private Sub InstallNewVersion(ByVal bockRunningPlugin_ As Object)
        ' The Object parameter is converted to Boolean on assignment. The flag is set before the
        ' installer opens, so it is already in place even if opening fails.
        Me.IsAnInstallationRunning = bockRunningPlugin_
        ' Passing Nothing makes GetInstallerUrl pick the installer for the running ArcMap version.
        ' GetInstance returns this same singleton, so this reads this object's own newest info.
        FileUtils.OpenWithDesktop(BAppInfosManager.GetInstance().getNewestAppInfos.GetInstallerUrl(Nothing))
    End Sub

    Public Function getRunningAppInfos() As IBAppInfos Implements IBAppInfosManager.getRunningAppInfos
        Return m_runningAppinfos
    End Function

    Public Function getSystemLanguage() As String Implements IBAppInfosManager.getSystemLanguage
        Return m_dAppInfos.getSystemLanguage()
    End Function

    Public Function getArcMapRunningVersion() As String Implements IBAppInfosManager.getArcMapRunningVersion
        Return m_dAppInfos.getArcMapRunningVersion()
    End Function

    Public Property IsAnInstallationRunning() As Boolean Implements IBAppInfosManager.IsAnInstallationRunning
        Get
            Return m_IsAnInstallationRunning
        End Get
        Set(ByVal value As Boolean)
            m_IsAnInstallationRunning = value
        End Set
    End Property

    Public Sub InstallAllLanguageFiles(ByRef installDirAbsolutePath As String) Implements IBAppInfosManager.InstallAllLanguageFiles
        Dim languageUrlPattern As String = Me.getNewestAppInfos.AvailableLanguagesUrlPattern
        Dim languageUrl As String
        Dim language As String
        For Each language In Me.getNewestAppInfos.getAvailableLanguages
            ' Applies the same substitution as BAppInfos.getLanguageUrl once per listed language.
            ' An exception from one file stops the remaining ones.
            languageUrl = languageUrlPattern.Replace("{0}", language)
            Me.InstallLanguageFile(languageUrl, installDirAbsolutePath)
        Next
    End Sub

    Public Function InstallLanguageFile(ByRef languageUrl As String, ByRef installDirAbsolutePath As String) As Object
        Dim tempLanguageFileName = m_dAppInfos.DownloadLanguageFile(languageUrl)
        Dim languageFileName As String = Nothing
        ' If the download returns Nothing or a missing file, nothing is installed and Nothing is
        ' returned.
        If tempLanguageFileName IsNot Nothing AndAlso File.Exists(tempLanguageFileName) Then
            languageFileName = Path.Combine(installDirAbsolutePath, Path.GetFileName(tempLanguageFileName))
            ' File.Move fails when the target already exists, so any older copy with the same name
            ' is removed first. File.Delete does nothing if there is no such file.
            File.Delete(languageFileName)
            File.Move(tempLanguageFileName, languageFileName)
        End If
        Return languageFileName
    End Function

End Class
