Imports System.Configuration.Install
Imports System.IO
Imports InvokeESRIRegAsm
Imports Xunit

Public Class RegasmInstallerTests

    ''' <summary>A program still running at the time limit gives no exit code.</summary>
    <Fact>
    Public Sub ExecuteCommandStopsWaitingAtTheTimeLimit()
        ' With a 100 ms limit and a command that sleeps two seconds, ExecuteCommand must stop
        ' waiting and return -1.
        Assert.Equal(-1, RegasmInstaller.ExecuteCommand("/bin/sh", "-c ""sleep 2""", 100))
    End Sub

    <Fact>
    Public Sub InstallUnregistersThenRegistersAndUninstallUnregisters()
        ' The ESRIRegAsm.exe stand-in goes where the installer looks for it on this system.
        Dim l_Bin As String = (Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin").Replace("\", Path.DirectorySeparatorChar)
        Directory.CreateDirectory(l_Bin)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ESRIRegAsm.exe"), Path.Combine(l_Bin, "ESRIRegAsm.exe"), True)
        Dim l_Log As String = Path.Combine(l_Bin, "ESRIRegAsm.log")
        ' Cleared so that the log holds only the calls made by this test.
        File.Delete(l_Log)

        Dim l_Installer As New RegasmInstaller()
        ' The arg1 parameter carries the assembly path that the installer hands to the
        ' registration tool.
        l_Installer.Context = New InstallContext(Nothing, New String() {"arg1=/opt/plugin/arcmapplugin.dll"})
        Dim l_State As New Hashtable()
        l_Installer.Install(l_State)
        l_Installer.Uninstall(l_State)

        ' Three logged calls in order: Install unregisters and then registers, and Uninstall
        ' unregisters. All use the same path and switches, apart from /u.
        Assert.Equal(New String() {"/opt/plugin/arcmapplugin.dll /p:Desktop /u /s",
                                   "/opt/plugin/arcmapplugin.dll /p:Desktop /s",
                                   "/opt/plugin/arcmapplugin.dll /p:Desktop /u /s"}, File.ReadAllLines(l_Log))
    End Sub

End Class
