' Registers a COM-visible assembly with ESRIRegAsm.exe from the shared Common Program Files folder
' while a setup runs this installer. Install unregisters and then re-registers the assembly whose
' path comes from the "arg1" context parameter, pausing before each step, while Uninstall only
' unregisters it. Both paths do nothing when the tool file is absent, and both run it through
' ExecuteCommand with a bounded wait. GetArcGISVersion probes for the same tool to report "10" or
' the default "9".
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Threading
Imports System.Configuration.Install

<RunInstaller(True)> Public Class RegasmInstaller
    Inherits System.Configuration.Install.Installer
#Region "Component Designer generated code"
    ''' <summary>
    ''' Created by InitializeComponent and released in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Me.components IsNot Nothing Then
                Me.components.Dispose()
            End If
        Finally
            ' Runs in Finally so base disposal happens even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    Public Overloads Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        ' Base work runs first, and a failure there propagates before the tool is touched.
        MyBase.Install(stateSaver)

        Try
            Dim esriRegasm As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin\ESRIRegAsm.exe"

            If File.Exists(esriRegasm) Then
                '* put quotes around the path of ESRIRegAsm.exe
                Dim strESRIRegAsm As String = Chr(34) + Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin\ESRIRegAsm.exe" + Chr(34)

                '* create commands for unregistering and registering the COM visible assembly
                Dim strAssemblyFile1 As String = Context.Parameters("arg1")
                ' The two commands differ only in /u, and the /u one runs first.
                Dim strESRIRegAsmCmd1 As String = Chr(34) + strAssemblyFile1 + Chr(34) + " /p:Desktop /u /s"
                Dim strESRIRegAsmCmd2 As String = Chr(34) + strAssemblyFile1 + Chr(34) + " /p:Desktop /s"

                '* unregister and register assembly
                Thread.Sleep(5000)
                ' Exit codes are ignored, so a failure or a -1 timeout here does not stop the
                ' second call; each call may wait up to 20000 ms.
                ExecuteCommand(strESRIRegAsm, strESRIRegAsmCmd1, 20000)
                Thread.Sleep(5000)
                ExecuteCommand(strESRIRegAsm, strESRIRegAsmCmd2, 20000)
            End If
        Catch ex As Exception
            ' Errors are only shown in a dialog and swallowed, so the setup carries on as if this
            ' step succeeded.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error during installation")
        End Try
    End Sub

    Public Overloads Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        ' Unlike Install there is no Try here, so an exception from ExecuteCommand reaches the
        ' caller.
        MyBase.Uninstall(savedState)

        Dim esriRegasm As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin\ESRIRegAsm.exe"

        If File.Exists(esriRegasm) Then
            Dim strESRIRegAsm As String = Chr(34) + Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin\ESRIRegAsm.exe" + Chr(34)

            '* create command for unregistering COM visible assembly
            Dim strAssemblyFile1 As String = Context.Parameters("arg1")
            Dim strESRIRegAsmCmd1 As String = Chr(34) + strAssemblyFile1 + Chr(34) + " /p:Desktop /u /s"

            '* unregister assembly
            ExecuteCommand(strESRIRegAsm, strESRIRegAsmCmd1, 20000)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Command is the executable, Arguments its argument string, Timeout in milliseconds; returns
    ''' the process exit code, or -1 when the process is still running after Timeout.
    ''' </summary>
    Public Shared Function ExecuteCommand(ByVal Command As String, _
                                              ByVal Arguments As String, _
                                              ByVal Timeout As Integer) As Integer
        Dim ExitCode As Integer = -1
        Dim oProcess As Process

        ' Quotes are trimmed because the file name must be unquoted here, e.g.
        ' "C:\X\ESRIRegAsm.exe" in quotes becomes C:\X\ESRIRegAsm.exe.
        Dim oProcessStartInfo As New ProcessStartInfo(Command.Trim(Chr(34)).Replace("\", Path.DirectorySeparatorChar), Arguments)

        oProcessStartInfo.CreateNoWindow = True
        ' Must be False for CreateNoWindow to apply; the file is started directly rather than
        ' through the shell.
        oProcessStartInfo.UseShellExecute = False
        oProcess = Process.Start(oProcessStartInfo)

        ' WaitForExit returns False after Timeout ms, leaving ExitCode at -1; the process is not
        ' killed, and Close only releases this handle.
        If oProcess.WaitForExit(Timeout) Then
            ExitCode = oProcess.ExitCode
        End If
        oProcess.Close()

        Return ExitCode
    End Function

    Public Function GetArcGISVersion() As String
        Dim arcGISVersion As String = "9"
        ' The three checks are independent: any hit sets "10", and none leaves "9".
        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\ArcGIS\bin\ESRIRegAsm.exe") Then
            '* ArcGIS 10.x is installed
            arcGISVersion = "10"
        End If
        ' If this variable is unset, the path becomes "\ArcGIS\bin\ESRIRegAsm.exe", checked from
        ' the current drive's root.
        If File.Exists(Environment.GetEnvironmentVariable("CommonProgramFiles(x86)") & "\ArcGIS\bin\ESRIRegAsm.exe") Then
            '* ArcGIS 10.x (on a 64-bit system) is installed
            arcGISVersion = "10"
        End If

        If File.Exists(Environment.GetEnvironmentVariable("CommonProgramFiles") & "\ArcGIS\bin\ESRIRegAsm.exe") Then
            '* ArcGIS 10.x is installed
            arcGISVersion = "10"
        End If

        Return arcGISVersion
    End Function

End Class
