Imports System.Net
''' <summary>
''' Holds proxy settings and turns them into a System.Net.WebProxy, or Nothing when no proxy is
''' used.
''' </summary>
Public Class BProxyServer
    Implements IBProxyServer

    Private m_ProxyServer As String
    Private m_UseProxy As Boolean
    Private m_UseProxyAuthentication As Boolean
    ''' <summary>
    ''' -1 means no port. GetProxyServerUri appends a port only when it is above 0, so 0 also means
    ''' none.
    ''' </summary>
    Private m_ProxyPort As Integer = -1
    Private m_ProxyUser As String
    Private m_ProxyPassword As String
    Private m_ProxyIgnoredAddresses As String

    Public Property ProxyServerURL() As String Implements IBProxyServer.ProxyServerURL
        Get
            Return m_ProxyServer
        End Get
        Set(ByVal value As String)
            m_ProxyServer = value
        End Set
    End Property

    Public Property UseProxy() As Boolean Implements IBProxyServer.UseProxy
        Get
            Return m_UseProxy
        End Get
        Set(ByVal value As Boolean)
            m_UseProxy = value
        End Set
    End Property

    Public Property UseProxyAuthentication() As Boolean Implements IBProxyServer.UseProxyAuthentication
        Get
            Return m_UseProxyAuthentication
        End Get
        Set(ByVal value As Boolean)
            m_UseProxyAuthentication = value
        End Set
    End Property

    Public Property ProxyPort() As Integer Implements IBProxyServer.ProxyPort
        Get
            Return m_ProxyPort
        End Get
        Set(ByVal value As Integer)
            m_ProxyPort = value
        End Set
    End Property

    Public Property ProxyUser() As String Implements IBProxyServer.ProxyUser
        Get
            Return m_ProxyUser
        End Get
        Set(ByVal value As String)
            m_ProxyUser = value
        End Set
    End Property

    Public Property ProxyPassword() As String Implements IBProxyServer.ProxyPassword
        Get
            Return m_ProxyPassword
        End Get
        Set(ByVal value As String)
            m_ProxyPassword = value
        End Set
    End Property

    Public Function GetProxyServerUri() As String Implements IBProxyServer.GetProxyServerUri
        ' Returns "" when no server is set. Otherwise returns the server text plus ":port" for a
        ' positive port, so "host" with 8080 gives "host:8080".
        Dim returnString As String = ""
        If (Not ProxyServerURL Is Nothing) AndAlso ProxyServerURL.Length > 0 Then
            returnString = ProxyServerURL
            If ProxyPort > 0 Then
                returnString += ":" & ProxyPort
            End If
        End If
        Return returnString
    End Function

    Public Function getWebProxy() As WebProxy Implements IBProxyServer.getWebProxy
        ' Stays Nothing when UseProxy is False, so callers get Nothing rather than a proxy object.
        Dim proxy As WebProxy = Nothing
        If UseProxy Then
            proxy = New WebProxy
            Dim serverUriString As String = GetProxyServerUri()
            'add a http:// string if not algready provided
            If Not serverUriString.ToLower().StartsWith("http") Then
                serverUriString = "http://" + serverUriString
            End If
            Dim serverUri As New Uri(serverUriString)
            proxy.Address = serverUri
            ' Without authentication, an empty NetworkCredential is assigned rather than leaving
            ' the default credentials.
            If UseProxyAuthentication Then
                Dim pUser As String = ProxyUser
                Dim pPwd As String = ProxyPassword
                proxy.Credentials = New NetworkCredential(pUser, pPwd)
            Else
                proxy.Credentials = New NetworkCredential()
            End If

            ' In VB, Len(Nothing) is 0, so a Nothing list skips this block without error even
            ' though And evaluates both sides.
            If Not ProxyIgnoredAddresses Is Nothing And Len(ProxyIgnoredAddresses) > 0 Then
                'liste des adresses séparées par des point-virgules
                Dim proxyIgnoredAdressesEditable As String = ProxyIgnoredAddresses.Replace(",", ";")

                Dim sAdresses() As String
                ' Outer semicolons and spaces are trimmed before splitting, and then each entry is
                ' trimmed. For example, "a, b;" becomes "a; b", splits into "a" and " b", and ends
                ' as "a" and "b".
                sAdresses = Split(proxyIgnoredAdressesEditable.Trim(";").Trim, ";")

                If sAdresses.Length > 0 Then
                    For i As Integer = 1 To sAdresses.Length
                        sAdresses(i - 1) = Trim(sAdresses(i - 1))
                    Next
                End If
                ' WebProxy treats each bypass entry as a regular expression.
                proxy.BypassList = sAdresses
            End If
        End If
        Return proxy
    End Function

    Public Property ProxyIgnoredAddresses() As String Implements IBProxyServer.ProxyIgnoredAddresses

        Get
            Return m_ProxyIgnoredAddresses
        End Get
        Set(ByVal value As String)
            m_ProxyIgnoredAddresses = value
        End Set
    End Property
End Class
