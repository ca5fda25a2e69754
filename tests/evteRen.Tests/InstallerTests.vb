' Runs evteRen.exe through Installer for each case and checks the results. It looks at window
' titles found by xdotool, default and named values in Mono's registry files, and the H2Reg log.
' Most tests wait for the "Complete" window, which marks the end of the program's work. The others
' cover a failed registration, an unreadable info file, a re-run from a new folder over the same
' registry, and an unknown product.
Imports Xunit

Public Class InstallerTests
    ''' <summary>
    ''' {0} is the framework version and {1} the product's subkey name.
    ''' </summary>
    Private Const NetKey As String = "Software\Microsoft\.NETFramework\{0}\AssemblyFoldersEx\{1}"
    ''' <summary>
    ''' Ends in a backslash so a tab name can be appended directly.
    ''' </summary>
    Private Const SilverlightKey As String = "SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\"
    Private ReadOnly Versions As String() = {"v2.0.50727", "v4.0.30128", "v4.5.50709"}

    Private Shared Function Finished() As Boolean
        ' Uses WaitFor's default 30 seconds.
        Return Installer.WaitFor(Function() Installer.Windows("^Complete$").Length > 0)
    End Function

    <Theory>
    <InlineData("ZALVEVIKTech")>
    <InlineData("Vendor")>
    Public Sub DotNetProductRegistersEveryVisualStudioAndItsHelp(vendorFolder As String)
        Using run As New Installer("StudioControlsNET", vendorFolder:=vendorFolder)
            run.Start()
            Assert.True(Finished())
            Assert.Single(Installer.Windows("^Studio Controls for .NET Install$"))
            ' The base folder ends in "ZALVEVIK" under a ZALVEVIKTech folder, else it is the first 7 characters.
            Dim cut As String = If(vendorFolder = "Vendor", run.BinFolder.Substring(0, 7), run.BinFolder.Substring(0, run.BinFolder.IndexOf("ZALVEVIKTech")) & "ZALVEVIK")
            For Each version As String In Versions
                ' .NET keys store the Bin folder with a trailing backslash.
                Assert.Equal(run.BinFolder & "\", run.HklmDefault(String.Format(NetKey, version, "StudioControlsNET")))
                Assert.Equal(cut & "zalvevikBaseAssemblies\", run.HklmDefault(String.Format(NetKey, version, "zalvevik BaseAssemblies")))
            Next
            ' Each log line is cut at its first tab, and only the H2Reg arguments are compared:
            ' unregister (-U) first, then register (-R).
            Assert.Equal({"-Q -U cmdfile=H2Reg_ZALVEVIK_HELP.ini", "-Q -R cmdfile=H2Reg_ZALVEVIK_HELP.ini"}, run.HelpLog.Select(Function(l) l.Split(vbTab(0))(0)))
            run.ClickComplete("Studio Controls for .NET Install")
            ' Clicking Complete must close the program within 10 seconds.
            Assert.True(run.Program.WaitForExit(10000))
        End Using
    End Sub

    <Theory>
    <InlineData("zalvevikCalendarSL")>
    <InlineData("zalvevikScheduleSL")>
    Public Sub SilverlightProductRegistersWithTheSdkOnly(tab As String)
        Using run As New Installer(tab)
            run.Start()
            Assert.True(Finished())
            Assert.Single(Installer.Windows("^" & tab & " Install$"))
            ' Matches a window whose name contains the tab label text.
            Assert.Single(Installer.Windows("under a tab labeled '" & tab & "'"))
            ' Unlike the .NET keys, the Silverlight keys store the Bin folder without a trailing
            ' backslash.
            Assert.Equal(run.BinFolder, run.HklmDefault(SilverlightKey & tab))
            Assert.Equal(run.BinFolder, run.HklmDefault(SilverlightKey & tab & "\Toolbox"))
            Assert.Equal(tab, run.HklmValue(SilverlightKey & tab & "\Toolbox", "TabName"))
            Assert.Equal(run.Folder & "\Samples\Web Pages\", run.HklmDefault(SilverlightKey & tab & " Demo Assemblies"))
            ' No .netframework folder in the registry store means no .NET key was written.
            Assert.False(IO.Directory.Exists(IO.Path.Combine(run.RegistryPath, "LocalMachine", "software", "microsoft", ".netframework")))
            Assert.Empty(run.HelpLog)
        End Using
    End Sub

    <Theory>
    <InlineData("StudioControlsNET", "Studio Controls for .NET Install", "\", "Software\Microsoft\.NETFramework\v2.0.50727\AssemblyFoldersEx\StudioControlsNET",
                "Software\Microsoft\.NETFramework\v4.0.30128\AssemblyFoldersEx\StudioControlsNET", "Software\Microsoft\.NETFramework\v4.5.50709\AssemblyFoldersEx\StudioControlsNET")>
    <InlineData("zalvevikCalendarSL", "zalvevikCalendarSL Install", "", SilverlightKey & "zalvevikCalendarSL")>
    Public Sub RunningAgainFromAnotherFolderReplacesTheKeys(tab As String, title As String, slash As String, ParamArray productKeys As String())
        Dim registry As String
        ' The last key gets a Toolbox subkey for a Silverlight product.
        Dim productKey As String = productKeys.Last()
        Using first As New Installer(tab)
            first.Start()
            Assert.True(Finished())
            first.ClickComplete(title)
            Assert.True(first.Program.WaitForExit(10000))
            ' Checked after the program exits, so the key has been written to disk.
            Assert.Equal(first.BinFolder & slash, first.HklmDefault(productKey))
            ' A value that an earlier version left in the product's key.
            Dim values As XDocument = XDocument.Load(first.ValuesFile(productKey))
            ' Edits values.xml directly to add a value that the second run must remove.
            values.Root.Add(New XElement("value", New XAttribute("name", "Old"), New XAttribute("type", "string"), "old"))
            values.Save(first.ValuesFile(productKey))
            registry = first.RegistryPath
        End Using
        ' Same registry, but a new GUID folder, so BinFolder differs from the first run.
        Using second As New Installer(tab, registry)
            second.Start()
            Assert.True(Finished())
            second.ClickComplete(title)
            Assert.True(second.Program.WaitForExit(10000))
            For Each key As String In productKeys
                Assert.Equal(second.BinFolder & slash, second.HklmDefault(key))
            Next
            ' Nothing here means the key was replaced rather than merged. The file's existence was
            ' already shown by the asserts above.
            Assert.Null(second.HklmValue(productKey, "Old"))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedRegistrationIsReportedBeforeComplete()
        Using run As New Installer("StudioControlsNET")
            ' No .NETFramework key can be made where a file of that name stands.
            Dim microsoft As String = IO.Path.Combine(run.RegistryPath, "LocalMachine", "software", "microsoft")
            IO.Directory.CreateDirectory(microsoft)
            IO.File.WriteAllText(IO.Path.Combine(microsoft, ".netframework"), "")
            run.Start()
            ' The dots are escaped because xdotool treats the name as a regular expression.
            Assert.True(Installer.WaitFor(Function() Installer.Windows("^Error registering\.\.\.$").Length > 0))
            Assert.Empty(Installer.Windows("^Complete$"))
            ' Enter dismisses the error box, after which the program goes on to Complete.
            Installer.PressEnter(Installer.Windows("^Error registering\.\.\.$")(0))
            Assert.True(Finished())
            ' Help registration still runs, writing its two log lines, after the .NET registration
            ' fails.
            Assert.Equal(2, run.HelpLog.Length)
        End Using
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("<EvteRen><Other /></EvteRen>")>
    Public Sub UnreadableInfoFileShowsTheErrorAndCloses(infoXml As String)
        ' toolBoxTab is not used because infoXml is given. "" writes no info file, and the other
        ' case has no FormInfo.
        Using run As New Installer(Nothing, infoXml:=infoXml)
            run.Start()
            Assert.True(Installer.WaitFor(Function() Installer.Windows("^Error loading\.\.\.$").Length > 0))
            Installer.PressEnter(Installer.Windows("^Error loading\.\.\.$")(0))
            ' After the error the program exits instead of going on.
            Assert.True(run.Program.WaitForExit(10000))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownProductKeepsTheTitleAndRunsTheDotNetRegistrations()
        Using run As New Installer("SomethingElse")
            run.Start()
            Assert.True(Finished())
            Assert.Single(Installer.Windows("^Form1$"))
            ' Only the v4.5 key is checked for the unknown product.
            Assert.Equal(run.BinFolder & "\", run.HklmDefault(String.Format(NetKey, "v4.5.50709", "SomethingElse")))
            Assert.Equal(2, run.HelpLog.Length)
        End Using
    End Sub
End Class
