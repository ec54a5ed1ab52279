''' <summary>
''' Holds the application's settings as one shared object reached through GetInstance. Its private
''' constructor gives each composite setting a fresh default object. Load, Save and
''' ResetDefaultPreferences hand the persistence work to an IDSettings object, and Load then makes
''' sure StorageDirectory names a folder that exists. DefaultIncidenceAngle and DefaultAoiContraints
''' are not created here and start as Nothing.
''' </summary>
Public Class BSettings
    Implements IBSettings

    ''' <summary>
    ''' The single object returned by GetInstance; it is created on the first call and kept in this
    ''' shared field from then on.
    ''' </summary>
    Private Shared instance As IBSettings
    ''' <summary>
    ''' The object that does the loading, saving and resetting. It is created once in the
    ''' constructor and used by all three persistence methods.
    ''' </summary>
    Private m_dSettings As IDSettings

    Public Property SLAKey As String Implements IBSettings.SLAKey
    Public Property DaliBaseUrl As String Implements IBSettings.DaliBaseUrl
    Public Property Language As String Implements IBSettings.Language
    Public Property ProxyServer As IBProxyServer Implements IBSettings.ProxyServer
    Public Property StorageDirectory As String Implements IBSettings.StorageDirectory

    Public Property IncidenceAngle As IBIncidenceAngle Implements IBSettings.IncidenceAngle
    Public Property DefaultIncidenceAngle As IBIncidenceAngle Implements IBSettings.DefaultIncidenceAngle
    Public Property Sensor As IBSensor Implements IBSettings.Sensor
    Public Property FromDate As Long Implements IBSettings.FromDate
    Public Property ToDate As Long Implements IBSettings.ToDate
    Public Property AoiContraints As IBAoiContraints Implements IBSettings.AoiContraints
    Public Property DefaultAoiContraints As IBAoiContraints Implements IBSettings.DefaultAoiContraints

    Public Property UseDali As Boolean Implements IBSettings.UseDali
    Public Property UseCountryCoverage As Boolean Implements IBSettings.UseCountryCoverage

    Public Property EBusinessUrl As String Implements IBSettings.EBusinessUrl
    Public Property ADMCatalogBaseUrl As String Implements IBSettings.ADMCatalogBaseUrl
    Public Property AppInfoUrl As String Implements IBSettings.AppInfoUrl
    Public Property ADMCatalogExtraParam As String Implements IBSettings.ADMCatalogExtraParam

    Public Property UseArchiveStation As Boolean Implements IBSettings.UseArchiveStation
    Public Property ArchiveStationCode As String Implements IBSettings.ArchiveStationCode
    Public Property CCOParameters As IBCCOParameters Implements IBSettings.CCOParameters
    Public Property UseCCO As Boolean Implements IBSettings.UseCCO
    Public Property CCOBaseUrl As String Implements IBSettings.CCOBaseUrl

    ''' <summary>
    ''' Private, so GetInstance is the only way to obtain a BSettings.
    ''' </summary>
    Private Sub New()
        IncidenceAngle = New BIncidenceAngle()
        ProxyServer = New BProxyServer()
        CCOParameters = New BCCOParameters
        Sensor = New BSensor()
        AoiContraints = New BAoiContraints
        m_dSettings = New DSettings()
    End Sub

    Public Shared Function GetInstance() As IBSettings
        ' The first call creates the instance and later calls return that same object, so a change
        ' made through one reference is seen through all of them.
        If instance Is Nothing Then
            instance = New BSettings()
        End If
        Return instance
    End Function

    Public Sub Load() Implements IBSettings.Load

        LoadCurrentSettings()
    End Sub

    Private Sub LoadCurrentSettings()

        m_dSettings.Load()

        ' An empty or whitespace-only StorageDirectory falls back to an "Imagery Search Data"
        ' folder in the user's Documents folder, which is created if missing. A non-empty value is
        ' kept as it is and is not checked for existence.
        If (Me.StorageDirectory.Trim.Length <= 0) Then
            Me.StorageDirectory = (Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & System.IO.Path.DirectorySeparatorChar & "Imagery Search Data")
            If Not System.IO.Directory.Exists(Me.StorageDirectory) Then
                System.IO.Directory.CreateDirectory(Me.StorageDirectory)
            End If
        End If
    End Sub

    Public Sub Save() Implements IBSettings.Save
        m_dSettings.Save()
    End Sub

    Public Sub ResetDefaultPreferences() Implements IBSettings.ResetDefaultPreferences
        ' Save is called right after the delegate's reset, so every reset is followed at once by a
        ' save.
        m_dSettings.ResetDefaultPreferences()
        Save()
    End Sub
End Class
