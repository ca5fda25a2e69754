' Builds a throwaway product folder for evteRen.exe, copies the program and its libraries into
' Bin, and writes the info XML. Start then launches it under mono with its own registry folder. A
' single Xvfb display is started once when the class is first used, and every run and every
' xdotool call targets it. The helpers read registry values back from Mono's values.xml files and
' find and drive windows through xdotool. The usual order is: construct, optionally prepare the
' registry folder, Start, wait for windows, then Dispose to stop the program.
Imports System.IO
Imports System.Threading
Imports System.Xml.Linq

''' <summary>
''' Lays out a run folder as ./start 001 does (Bin with evteRen.exe and a ZALVEVIKInfo.xml,
''' Help 2.0 with the H2Reg stand-in) and runs evteRen.exe on Mono under one Xvfb display shared by
''' the tests.
''' </summary>
Public Class Installer
    Implements IDisposable
    ''' <summary>
    ''' Kept so the DomainUnload handler can kill the display server.
    ''' </summary>
    Private Shared xvfb As Process
    ''' <summary>
    ''' The shared initializer runs StartDisplay once per AppDomain, e.g. giving ":90".
    ''' </summary>
    Public Shared ReadOnly Display As String = StartDisplay()

    Public ReadOnly Folder As String
    Public ReadOnly RegistryPath As String
    ''' <summary>
    ''' Nothing until Start is called, which Dispose allows for.
    ''' </summary>
    Public Program As Process

    Public Sub New(toolBoxTab As String, Optional registryPath As String = Nothing, Optional infoXml As String = Nothing, Optional vendorFolder As String = "ZALVEVIKTech")
        ' The GUID makes each run's folder unique. vendorFolder sits between it and "Product",
        ' e.g. <temp>/evteRen-<guid>/Vendor/Product, so tests can vary the path the program builds
        ' its base folder from.
        Folder = Path.Combine(Path.GetTempPath(), "evteRen-" & Guid.NewGuid().ToString("N"), vendorFolder, "Product")
        ' By default each run has an empty registry of its own. Passing an earlier run's
        ' RegistryPath lets a second run see the keys the first one wrote.
        Me.RegistryPath = If(registryPath, Path.Combine(Folder, "registry"))
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(BinFolder)
        Directory.CreateDirectory(Path.Combine(Folder, "Help 2.0"))
        ' Each of these files must be in the test output folder, or File.Copy throws and the
        ' constructor fails.
        For Each name As String In {"evteRen.exe", "System.Resources.Extensions.dll", "System.Memory.dll", "System.Buffers.dll",
                                    "System.Numerics.Vectors.dll", "System.Runtime.CompilerServices.Unsafe.dll"}
            File.Copy(Path.Combine(here, name), Path.Combine(BinFolder, name))
        Next
        File.Copy(Path.Combine(here, "H2Reg.exe"), Path.Combine(Folder, "Help 2.0", "H2Reg.exe"))
        ' Nothing builds a default info file from toolBoxTab, "" writes no file at all, and any
        ' other text is written as given.
        If infoXml Is Nothing Then
            infoXml = "<EvteRen><FormInfo><FormText>Install</FormText><FormLabel>Install</FormLabel><ToolBoxTab>" & toolBoxTab & "</ToolBoxTab></FormInfo></EvteRen>"
        End If
        If infoXml <> "" Then File.WriteAllText(Path.Combine(BinFolder, "ZALVEVIKInfo.xml"), infoXml)
    End Sub

    Public ReadOnly Property BinFolder As String
        Get
            Return Path.Combine(Folder, "Bin")
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty array when H2Reg never ran, so tests can assert Empty or compare counts.
    ''' </summary>
    Public ReadOnly Property HelpLog As String()
        Get
            Dim log As String = Path.Combine(Folder, "Help 2.0", "H2Reg.log")
            Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waiting after Kill makes sure the program has really ended before the next test uses the
        ' display.
        If Program IsNot Nothing AndAlso Not Program.HasExited Then Program.Kill()
        Program?.WaitForExit()
    End Sub

    Public Sub Start()
        Dim info As New ProcessStartInfo("mono", "evteRen.exe") With {.WorkingDirectory = BinFolder, .UseShellExecute = False}
        info.EnvironmentVariables("DISPLAY") = Display
        ' Lets Mono resolve the program's Windows-style paths, with backslashes and any letter
        ' case.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Keeps Mono's registry under this run's folder rather than the user's.
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = RegistryPath
        Program = Process.Start(info)
    End Sub

    Public Function HklmDefault(key As String) As String
        ' The empty name selects the key's default value.
        Return HklmValue(key, "")
    End Function

    ''' <summary>A value of an HKLM key as Mono stores it (it writes a changed key a few seconds
    ''' later), or Nothing.</summary>
    Public Function HklmValue(key As String, name As String) As String
        Dim file As String = ValuesFile(key)
        ' Only the file's existence is awaited. If the file is already there, it is read at once,
        ' even if a pending change has not been written yet.
        If Not WaitFor(Function() IO.File.Exists(file), 10) Then Return Nothing
        ' Takes the first value element whose name attribute matches. ?. yields Nothing when there
        ' is none.
        Return XDocument.Load(file).Root.Elements("value").FirstOrDefault(Function(v) v.Attribute("name").Value = name)?.Value
    End Function

    ''' <summary>The file in which Mono keeps the values of an HKLM key.</summary>
    Public Function ValuesFile(key As String) As String
        ' Example: "Software\Microsoft\X" maps to
        ' <RegistryPath>/LocalMachine/software/microsoft/x/values.xml.
        Return Path.Combine(RegistryPath, "LocalMachine", key.ToLowerInvariant().Replace("\", "/"), "values.xml")
    End Function

    ''' <summary>Ids of the program's visible windows (forms and controls) whose name matches.</summary>
    Public Shared Function Windows(name As String) As String()
        ' name is a regular expression for xdotool's search. Ids come one per line, and empty
        ' entries are dropped, so no match gives an empty array.
        Return XDoTool("search --onlyvisible --name """ & name & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Polls every 200 ms. The condition is checked before the deadline, so a condition that is
    ''' already true returns True even with zero seconds.
    ''' </summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Return False
            Thread.Sleep(200)
        Loop
        Return True
    End Function

    ''' <summary>Clicks the Complete button where Form1's designer puts it.</summary>
    Public Sub ClickComplete(title As String)
        ' Anchoring the title selects only the exact window. If none exists, indexing (0) throws.
        ' The point 480,222 is relative to that window.
        Dim form As String = Windows("^" & title & "$")(0)
        XDoTool("mousemove --window " & form & " 480 222 click 1")
    End Sub

    Public Shared Sub PressEnter(window As String)
        XDoTool("windowfocus " & window & " key Return")
    End Sub

    Public Shared Function XDoTool(arguments As String) As String
        Dim info As New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("DISPLAY") = Display
        ' Output is read to the end before waiting, so a full output pipe cannot block the tool.
        Using tool As Process = Process.Start(info)
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function StartDisplay() As String
        ' Starts at 90 and skips any display whose X socket already exists; with X90 and X91
        ' present it uses :92.
        Dim number As Integer = 90
        Do While File.Exists("/tmp/.X11-unix/X" & number)
            number += 1
        Loop
        xvfb = Process.Start(New ProcessStartInfo("Xvfb", ":" & number & " -screen 0 1024x768x24 -nolisten tcp -noreset") With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() xvfb.Kill()
        ' Waits until the socket exists so clients can connect. A timeout is not reported.
        WaitFor(Function() File.Exists("/tmp/.X11-unix/X" & number), 10)
        Return ":" & number
    End Function
End Class
