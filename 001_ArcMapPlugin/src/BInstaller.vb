''' <summary>
''' Pairs an ArcMap version with the URL of the plugin installer built for it.
''' BAppInfos.AddInstallerUrl creates these, and GetInstallerUrl returns the URL of the first one
''' whose version matches exactly.
''' </summary>
Public Class BInstaller
    Implements IBinstaller

    Public Sub New(ByVal arcmapversion_ As String, ByVal versionUrl_ As String)
        Me.ArcmapVersion = arcmapversion_
        Me.VersionUrl = versionUrl_
    End Sub

    Private m_ArcmapVersion As String
    Private m_VersionUrl As String

    Public Property ArcmapVersion() As String Implements IBinstaller.ArcmapVersion
        Get
            Return m_ArcmapVersion
        End Get
        Set(ByVal value As String)
            m_ArcmapVersion = value
        End Set
    End Property

    Public Property VersionUrl() As String Implements IBinstaller.VersionUrl
        Get
            Return m_VersionUrl
        End Get
        Set(ByVal value As String)
            m_VersionUrl = value
        End Set
    End Property

End Class
