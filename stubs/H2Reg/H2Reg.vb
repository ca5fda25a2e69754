' Stand-in for H2Reg.exe, the outside help registration tool that evteRen starts from its
' "Help 2.0" folder. It does no registration: it reads the command file named by cmdfile=
' (beside itself) and records what it was asked to do, -U unregister or -R register, as one line
' in H2Reg.log beside itself. Exit code 0.
Imports System.IO

Module H2Reg

    Function Main(ByVal args As String()) As Integer
        ' Started as "<Bin>\..\Help 2.0\H2Reg.exe": the path is made whole before its folder is taken.
        Dim exePath As String = Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar)
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(exePath))
        Dim action As String = "none"
        Dim cmdFile As String = ""
        For Each arg As String In args
            If arg = "-U" Then action = "unregister"
            If arg = "-R" Then action = "register"
            If arg.StartsWith("cmdfile=") Then cmdFile = arg.Substring("cmdfile=".Length)
        Next
        Dim cmdPath As String = Path.Combine(folder, cmdFile)
        Dim found As String = If(cmdFile <> "" AndAlso File.Exists(cmdPath), File.ReadAllLines(cmdPath).Length & " lines", "not found")
        File.AppendAllText(Path.Combine(folder, "H2Reg.log"), String.Join(" ", args) & vbTab & action & " " & cmdFile & " (" & found & ")" & Environment.NewLine)
        Return 0
    End Function

End Module
