' Stand-in for ArcGIS Desktop's ESRIRegAsm.exe: it registers nothing, but records each call
' (the assembly and its switches, such as /p:Desktop /u /s) as one line of ESRIRegAsm.log beside
' itself, and answers with exit code 0.
Imports System.IO

Module ESRIRegAsm

    Function Main(ByVal p_Args As String()) As Integer
        Dim l_Log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ESRIRegAsm.log")
        File.AppendAllText(l_Log, String.Join(" ", p_Args) & Environment.NewLine)
        Return 0
    End Function

End Module
