Imports System.IO
Imports ArcMapPlugin

Public Class InstallationConfigTests

    <Fact>
    Public Sub TheInstallerInstallsTheServersLanguageFilesWhereThePluginReadsThem()
        TestEnvironment.Prepare()
        Dim l_French As String = Path.Combine(TestEnvironment.PluginFolder, "Ressources", "languages", "dictionary.FR.txt")
        Dim l_Text As String = File.ReadAllText(l_French)
        ' Deleted after being read, so if the file is there again with the same text, the
        ' installer step below must have written it.
        File.Delete(l_French)

        ' Constructing and disposing the config is all it takes to copy the files.
        Using New InstallationConfig()
        End Using

        Assert.Equal(l_Text, File.ReadAllText(l_French))
    End Sub

End Class
