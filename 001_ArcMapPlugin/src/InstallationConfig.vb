Imports System.Collections
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Runtime.InteropServices

''' <summary>
''' Installer class that setup tools pick up because of RunInstaller(True); it registers the add-in
''' for COM and installs the language files.
''' </summary>
<RunInstaller(True)> Public Class InstallationConfig
    Inherits System.Configuration.Install.Installer

#Region " Component Designer generated code "

    'Required by the Component Designer 
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        BAppInfosManager.GetInstance().Load()
        ' The languages to install are those of the newest application infos on the server.
        BSettings.GetInstance().Load()
        CType(New DAppInfos(), IDAppInfos).LoadNewestAppInfos()
        ' Language files are read from Ressources\languages beside the add-in assembly.
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Me.GetType().Assembly.Location), "Ressources\languages")
        Call BAppInfosManager.GetInstance().InstallAllLanguageFiles(path)
    End Sub


    'Installer overrides 
    'Override Install to carry out actions for your custom Installer 
    Public Overloads Overrides Sub Install(ByVal stateSaver As IDictionary)
        Try
            MyBase.Install(stateSaver)

            Dim myRegistrationServices As New RegistrationServices

            ' SetCodeBase records the assembly path so COM can load it from the install folder;
            ' registering also runs the ComRegisterFunction methods of the command classes.
            If (Not myRegistrationServices.RegisterAssembly(Me.GetType().Assembly, AssemblyRegistrationFlags.SetCodeBase)) Then
                Throw New InstallException("Failed To Register for COM")
            End If

        Catch myException As Exception
            ' Errors are only shown in a message box and not rethrown, so setup goes on even if
            ' COM registration failed.
            MsgBox(myException.Message, MsgBoxStyle.Exclamation, "Error during installation")
        End Try
    End Sub

    'Override Uninstall to carry out actions for your custom Installer 
    Public Overloads Overrides Sub Uninstall(ByVal savedState As IDictionary)
        Try
            MyBase.Uninstall(savedState)

            Dim myRegistrationServices As New RegistrationServices

            ' Unregistering also runs the ComUnregisterFunction methods, which remove the commands
            ' from the category.
            If (Not myRegistrationServices.UnregisterAssembly(Me.GetType().Assembly)) Then
                Throw New InstallException("Failed To Unregister for COM")
            End If

        Catch myException As Exception
            MsgBox(myException.Message, MsgBoxStyle.Exclamation, "Error during unistallation")
        End Try
    End Sub

End Class
