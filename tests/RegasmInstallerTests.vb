Imports InvokeESRIRegAsm
Imports Xunit

Public Class RegasmInstallerTests

    <Fact>
    Public Sub ExecuteCommandReturnsTheExitCodeOfTheProgram()
        Assert.Equal(3, RegasmInstaller.ExecuteCommand("/bin/sh", "-c ""exit 3""", 20000))
    End Sub

End Class
