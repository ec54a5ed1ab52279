Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' What the plug-in finds on a user's machine, made once per test run: a home folder and TEMP of
''' its own, the plug-in's settings naming the port of this run, a storage directory under the home
''' folder, and the catalogue stand-in on that port.
''' </summary>
Public Module TestEnvironment

    Public Home As String
    Public Port As Integer
    Public StorageDirectory As String
    ''' <summary>The user's settings file, which the plug-in reads and writes.</summary>
    Public SettingsFile As String
    Private m_Servers As New List(Of Process)

    Public Sub Prepare()
        If Home IsNot Nothing Then Return
        Home = Path.Combine(Path.GetTempPath(), "plugin-tests-" & Process.GetCurrentProcess().Id)
        StorageDirectory = Path.Combine(Home, "data")
        Directory.CreateDirectory(StorageDirectory)
        Directory.CreateDirectory(Path.Combine(Home, "temp"))
        Environment.SetEnvironmentVariable("HOMEDRIVE", "")
        Environment.SetEnvironmentVariable("HOMEPATH", Home.TrimStart("/"c)) ' read as "\" & HOMEPATH
        Environment.SetEnvironmentVariable("TEMP", Path.Combine(Home, "temp"))
        Port = FreePort()

        Dim l_Dictionary As String() = File.ReadAllLines(Path.Combine(PluginFolder, "Ressources", "languages", "dictionary.EN.txt"))
        Dim l_UserFolder As String = Path.Combine(Home, Value(l_Dictionary, "Vendor"), Value(l_Dictionary, "Application"))
        Directory.CreateDirectory(l_UserFolder)
        ' The plug-in reads the server URLs from its default settings, the rest from the user's.
        Dim l_Default As String = Path.Combine(PluginFolder, "Ressources", "settings.xml")
        File.WriteAllText(l_Default, Text.RegularExpressions.Regex.Replace(File.ReadAllText(l_Default), "(127\.0\.0\.1(:|%3a))\d+", "${1}" & Port))
        SettingsFile = Path.Combine(l_UserFolder, "settings.xml")
        File.WriteAllText(SettingsFile, Text.RegularExpressions.Regex.Replace(File.ReadAllText(l_Default),
                          "<StorageDirectory>.*</StorageDirectory>", "<StorageDirectory>" & StorageDirectory & "</StorageDirectory>"))
        StartServer(Port)
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopServers
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf StopServers
    End Sub

    ''' <summary>The folder of the plug-in's DLL, with its Ressources.</summary>
    Public ReadOnly Property PluginFolder As String
        Get
            Return Path.GetDirectoryName(GetType(ArcMapPlugin.UAOExtension).Assembly.Location)
        End Get
    End Property

    ''' <summary>Starts the catalogue stand-in on p_Port (with its version arguments) and waits until it answers.</summary>
    Public Sub StartServer(ByVal p_Port As Integer, ParamArray p_Arguments As String())
        Dim l_Server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(PluginFolder, "CatalogServer.exe") & """ " & p_Port & " " & String.Join(" ", p_Arguments)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        m_Servers.Add(l_Server)
        l_Server.BeginOutputReadLine() ' read, so that a full pipe never stops the server
        l_Server.BeginErrorReadLine()
        For l_Try As Integer = 1 To 100
            Try
                Using l_Client As New TcpClient("127.0.0.1", p_Port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("The catalogue stand-in does not answer on port " & p_Port)
    End Sub

    Private Sub StopServers(ByVal sender As Object, ByVal e As EventArgs)
        m_Servers.ForEach(Sub(p) If Not p.HasExited Then p.Kill())
        If Directory.Exists(Home) Then Directory.Delete(Home, True)
    End Sub

    ''' <summary>
    ''' Waits for a second that has no result folder yet and returns its name: the plug-in names a
    ''' search's folder and geodatabase by the second, so a search in the second of another adds to its results.
    ''' </summary>
    Public Function NewSecond() As String
        NewSecond = Date.Now.ToString("yyyyMMdd HHmmss")
        While Directory.Exists(Path.Combine(StorageDirectory, NewSecond))
            Threading.Thread.Sleep(100)
            NewSecond = Date.Now.ToString("yyyyMMdd HHmmss")
        End While
    End Function

    ''' <summary>
    ''' Whether the desktop stand-in's log p_Log (xdg-open.log, explorer.log) records p_Text: the
    ''' plug-in does not wait for the programs it hands a file to, so the log is read until it does.
    ''' </summary>
    Public Function Logged(ByVal p_Log As String, ByVal p_Text As String) As Boolean
        Dim l_File As String = Path.Combine(Environment.GetEnvironmentVariable("TEMP"), p_Log)
        For l_Try As Integer = 1 To 50
            If File.Exists(l_File) AndAlso File.ReadAllText(l_File).Contains(p_Text) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Function FreePort() As Integer
        Dim l_Listener As New TcpListener(IPAddress.Loopback, 0)
        l_Listener.Start()
        FreePort = CType(l_Listener.LocalEndpoint, IPEndPoint).Port
        l_Listener.Stop()
    End Function

    Private Function Value(ByVal p_Lines As String(), ByVal p_Key As String) As String
        Return p_Lines.First(Function(l) l.StartsWith(p_Key & "=")).Substring(p_Key.Length + 1)
    End Function

End Module
