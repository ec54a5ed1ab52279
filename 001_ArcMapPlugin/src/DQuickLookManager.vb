''' <summary>
''' Downloads an image from a URL and saves it as the id plus .jpg in an images folder under the
''' configured storage directory, returning the saved path or Nothing. The proxy address, optional
''' proxy login and bypass list are read from BSettings on each call. Any failure, from a bad proxy
''' URI to a network or disk error, is caught and returns Nothing. An id that would place the file
''' outside the images folder also returns Nothing.
''' </summary>
Public Class DQuickLookManager
    Implements IDQuickLookManager
    Public Function DownloadQuickLook(ByRef url As String, ByRef idQuickLook As String, Optional ByRef userLogin As String = "", Optional ByRef userPassword As String = "") As String Implements IDQuickLookManager.DownloadQuickLook
        Try
            Dim wbClient As New System.Net.WebClient
            If BSettings.GetInstance().ProxyServer.UseProxy() Then
                Dim objProxy As New System.Net.WebProxy()
                Dim objProxyAddress As New Uri(BSettings.GetInstance().ProxyServer.GetProxyServerUri())
                objProxy.Address = objProxyAddress
                If BSettings.GetInstance().ProxyServer.UseProxyAuthentication() Then
                    Dim strProxyUserLogin As String = BSettings.GetInstance().ProxyServer.ProxyUser()
                    Dim strProxyUserPassword As String = BSettings.GetInstance().ProxyServer.ProxyPassword()
                    objProxy.Credentials = New System.Net.NetworkCredential(strProxyUserLogin, strProxyUserPassword)
                Else
                    objProxy.Credentials = New System.Net.NetworkCredential()
                End If

                Dim strProxyIgnoredAddresse As String = BSettings.GetInstance().ProxyServer.ProxyIgnoredAddresses()
                Dim ipworkaddress() As String
                If strProxyIgnoredAddresse IsNot Nothing And Len(strProxyIgnoredAddresse) > 0 Then
                    ' Commas and semicolons both separate entries. Separators and spaces at the
                    ' ends are dropped before splitting, and each entry is trimmed afterwards; for
                    ' example " a.com, b.com;" becomes a.com and b.com.
                    ipworkaddress = Split(strProxyIgnoredAddresse.Replace(",", ";").Trim(";"c).Trim(), ";")
                    If ipworkaddress.Length > 0 Then
                        For i As Integer = 1 To ipworkaddress.Length
                            ipworkaddress(i - 1) = Trim(ipworkaddress(i - 1))
                        Next
                    End If
                    objProxy.BypassList = ipworkaddress
                End If
                wbClient.Proxy = objProxy
            End If

            If userLogin <> "" And userPassword <> "" Then
                wbClient.Credentials = New System.Net.NetworkCredential(userLogin, userPassword)
                ' Credentials alone answer an authentication challenge. The Authorization header
                ' also sends the Basic login with the first request. Both login and password must
                ' be non-empty for either to be set.
                Dim basicAuthenticationInfo As [Byte]() = System.Text.Encoding.UTF8.GetBytes(userLogin + ":" + userPassword)
                wbClient.Headers.Add(System.Net.HttpRequestHeader.Authorization, "Basic " + Convert.ToBase64String(basicAuthenticationInfo))
            End If

            Dim dataImg As Byte() = wbClient.DownloadData(url)
            Dim urlContent As New IO.MemoryStream(dataImg)

            Dim strDirectory As String = System.IO.Path.Combine(BSettings.GetInstance().StorageDirectory, "images")
            If Not System.IO.Directory.Exists(strDirectory) Then
                System.IO.Directory.CreateDirectory(strDirectory)
            End If
            Dim fileString As String
            ' The .jpg extension is fixed, whatever format was downloaded.
            If strDirectory.EndsWith("\") Then
                fileString = strDirectory + idQuickLook + ".jpg"
            Else
                fileString = strDirectory + "\" + idQuickLook + ".jpg"
            End If
            ' Both paths are resolved to full form so that .. segments collapse. The comparison
            ' ignores case, and the trailing separator keeps a sibling folder that shares the
            ' prefix from matching.
            Dim fullDirectory As String = System.IO.Path.GetFullPath(strDirectory)
            If Not fullDirectory.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                fullDirectory = fullDirectory + System.IO.Path.DirectorySeparatorChar
            End If
            Dim fullFile As String = System.IO.Path.GetFullPath(fileString)
            If Not fullFile.StartsWith(fullDirectory, StringComparison.OrdinalIgnoreCase) Then
                Return Nothing
            End If
            ' FileMode.Create overwrites any earlier file saved for the same id.
            Using fileStrm As System.IO.Stream = New System.IO.FileStream(fileString, IO.FileMode.Create)
                urlContent.WriteTo(fileStrm)
            End Using
            Return fileString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
