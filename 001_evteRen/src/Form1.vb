Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml

Public Class Form1
    ''' <summary>
    ''' ParseXML fills this once at load, and then the load handler and every registry method read
    ''' it. Its ToolBoxTab text picks the product and also becomes the registry key name and the
    ''' toolbox tab name, so changing that text moves where every key is written.
    ''' </summary>
    Public curInformation As New EvteRenInformation
#Region "Local variables: "
    
#End Region

    ''' <summary>
    ''' The load handler sets this and the timer tick reads it to choose which registration path
    ''' runs. When ToolBoxTab matches no case it keeps its default, the first enum member DOTNET, so
    ''' the Visual Studio registrations run.
    ''' </summary>
    Private CurrentPlatform As FrameworkPlatform

    ''' <summary>
    ''' Member order matters here: DOTNET is value 0, so it is the default of CurrentPlatform.
    ''' </summary>
    Private Enum FrameworkPlatform
        DOTNET
        SILVERLIGHT
    End Enum

#Region "Define XML object here"
    ''' <summary>
    ''' Holds the values read from ZALVEVIKInfo.xml. ParseXML assigns FormText, FormLabel and
    ''' ToolBoxTab from the first FormInfo element.
    ''' </summary>
    Public Class EvteRenInformation
        Public FormText As String
        Public FormLabel As String
        Public FormFeatures As String
        Public ToolBoxTab As String
        Public DLLNames As New List(Of String)
    End Class
#End Region


    ''' <summary>
    ''' Works in two stages. This handler reads the description file and sets the picture, title and
    ''' platform, then enables Timer1, whose tick does the registry and help work. With the
    ''' designer's 1000 ms interval the work starts about a second after the form is drawn, so the
    ''' window is visible before the blocking registry and Shell calls begin.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'OK, parse XML here and load all of our stuff to screen.
        ParseXML()
        Try
            ' Matching is exact and case-sensitive on the whole ToolBoxTab text. When nothing
            ' matches, the designer's picture and the title "Form1" stay, and the platform stays
            ' DOTNET.
            Select Case curInformation.ToolBoxTab
                Case "zalvevikSchedEnt.Net"
                    Me.PictureBox1.Image = My.Resources.SSNETCE
                    Me.Text = "Solutions::Schedule for .NET Corporate/Enterprise Install"
                    CurrentPlatform = FrameworkPlatform.DOTNET
                Case "zalvevikSchedStd.Net"
                    Me.PictureBox1.Image = My.Resources.SSNETS
                    Me.Text = "Solutions::Schedule for .NET Standard Install"
                    CurrentPlatform = FrameworkPlatform.DOTNET
                Case "StudioControlsNET"
                    Me.PictureBox1.Image = My.Resources.SCNET
                    Me.Text = "Studio Controls for .NET Install"
                    CurrentPlatform = FrameworkPlatform.DOTNET
                Case "zalvevikCalendarWPF"
                    Me.PictureBox1.Image = My.Resources.CALWPF
                    Me.Text = "zalvevikCalendarWPF Install"
                    CurrentPlatform = FrameworkPlatform.DOTNET
                Case "zalvevikScheduleSL"
                    Me.PictureBox1.Image = My.Resources.SSSL
                    Me.Text = "zalvevikScheduleSL Install"
                    CurrentPlatform = FrameworkPlatform.SILVERLIGHT
                    ' Only the Silverlight products replace the label text, and the new text
                    ' includes the tab name. The .NET products keep the text the designer loads
                    ' from resources.
                    Me.Label1.Text = "This application will create registry entries for Visual Studio to easily locate the references for the assemblies found in this product.  It will also add the control(s) to the Visual Studio toolbox, under a tab labeled '" & curInformation.ToolBoxTab & "'"
                Case "zalvevikCalendarSL"
                    Me.PictureBox1.Image = My.Resources.CALSL
                    Me.Text = "zalvevikCalendarSL Install"
                    CurrentPlatform = FrameworkPlatform.SILVERLIGHT
                    Me.Label1.Text = "This application will create registry entries for Visual Studio to easily locate the references for the assemblies found in this product.  It will also add the control(s) to the Visual Studio toolbox, under a tab labeled '" & curInformation.ToolBoxTab & "'"

            End Select

        Catch ex As Exception
            ' Any exception while the product is chosen shows this message and closes the form.
            MsgBox("Error in installer. This is just the registry for the base assemblies." & vbCrLf & "You will need to manually configure your references in your projects.")
            Me.Close()
        End Try

        ' Refresh and DoEvents paint the new picture, title and label before the timer starts,
        ' because the later work blocks the UI thread.
        Me.Refresh()
        Application.DoEvents()
        ' The designer leaves Timer1 disabled, so the registration work can only start from here.
        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads the description file next to the executable. On a missing file, bad XML, no FormInfo
    ''' element or a missing child element, the exception is caught, a message is shown and Close is
    ''' requested. Control then returns normally to the load handler, which carries on with whatever
    ''' fields were set.
    ''' </summary>
    Private Sub ParseXML()
        Dim xmlDoc As XmlDocument
        Dim FormInfoList As XmlNodeList
        Dim FormInfoNode As XmlNode

        Try
            'Parse the XML file here to get our stuff.
            xmlDoc = New XmlDocument()
            ' Application.StartupPath has no trailing backslash, so one is added before the file
            ' name.
            xmlDoc.Load(Application.StartupPath & "\ZALVEVIKInfo.xml")
            FormInfoList = xmlDoc.SelectNodes("/EvteRen/FormInfo")
            ' When no /EvteRen/FormInfo element exists, the list returns Nothing for index 0, and
            ' the next line fails with a null reference that the Catch below handles.
            FormInfoNode = FormInfoList(0) ' Always will be first...

            ' Item returns the first child element with that name. If it is missing, the InnerText
            ' access throws and the later fields stay unset.
            curInformation.FormText = FormInfoNode.Item("FormText").InnerText
            curInformation.FormLabel = FormInfoNode.Item("FormLabel").InnerText
            curInformation.ToolBoxTab = FormInfoNode.Item("ToolBoxTab").InnerText
        Catch ex As Exception
            MsgBox("Error in ZALVEVIKInfo.XML, please contact our support at http://www.vendor.example/Support/Default.aspx", vbCritical, "Error loading...")
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Disabling the timer first makes this a one-shot handler. The tick fires once, runs every
    ''' registration for the chosen platform, reports the steps that failed, then shows the
    ''' Complete button.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False
        Dim failures As String = ""

        Select Case CurrentPlatform
            Case FrameworkPlatform.DOTNET
                ' Each step has its own Catch, so a failure for one Visual Studio version (for
                ' example a registry access error) is noted and the next step still runs.
                Try
                    AddRegistrySettings2005()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try

                Try
                    AddRegistrySettings2008()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try
                Try
                    AddRegistrySettings2010()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try
                Try
                    AddRegistrySettings2012()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try
                ' Help registration runs last, and only for .NET products.
                Try
                    RegisterHelp()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try
            ' Silverlight products get only the SDK registration. No .NETFramework keys and no
            ' help registration are written for them.
            Case FrameworkPlatform.SILVERLIGHT
                Try
                    AddRegistrySettingsSilverlight5()
                Catch ex As Exception
                    failures &= ex.Message & vbCrLf
                End Try
        End Select

        If failures <> "" Then
            MsgBox("Registration did not complete. You will need to manually configure your references in your projects." & vbCrLf & vbCrLf & failures, vbCritical, "Error registering...")
        End If
        ' The button is shown whether or not any step succeeded.
        Me.cbComplete.Visible = True
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Registers the install folder for the framework version that Visual Studio 8.0 reports. It
    ''' reads the CLR version (the third argument is the fallback when the value is absent), deletes
    ''' keys left by an earlier install, then creates the product key and the shared base-assemblies
    ''' key. Each of those keys gets a folder as its default value.
    ''' </summary>
    Private Sub AddRegistrySettings2005()
        Dim regKey As Microsoft.Win32.RegistryKey, derivedPath As String

        'First, we need to get the version of Visual Studio.  
        derivedPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\VisualStudio\8.0", "CLR Version", "v2.0.50727")

        ' The deletes have no Catch. The first exception skips the remaining deletes and, after
        ' the Finally runs, leaves the method before anything is created; the caller reports it.
        ' The product key goes with any subkeys an earlier install left under it.
        Try
            'Delete Old (for upgrades)
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab) Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            End If

        Finally
            'Finally, close the master registry now we're done deleting stuff...
            My.Computer.Registry.LocalMachine.Close()
        End Try

        ' The value name "" sets each key's default value. Example: with the fallback version and
        ' ToolBoxTab "StudioControlsNET",
        ' HKLM\Software\Microsoft\.NETFramework\v2.0.50727\AssemblyFoldersEx\StudioControlsNET
        ' gets the install folder with a trailing backslash.
        Try
            'Create the key, if it's not already there (MSDN Says Write-through on open is sub-optimal...)
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            'Set the value to the current path of the DB75 Assemblies, so Visual Studio 2005 will recognize our dlls...
            regKey.SetValue("", (Application.StartupPath & "\"))
            regKey.Close()

            'Also need to add the 'base' assemblies here too
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            ' The base folder is the start-up path cut off at the index of the last "ZALVEVIKTech"
            ' plus 8 characters, with "zalvevikBaseAssemblies\" appended. If that text is absent,
            ' LastIndexOf returns -1, so the first 7 characters are kept. The product key above is
            ' already written, so a throw here leaves it in place.
            regKey.SetValue("", Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf("ZALVEVIKTech") + 8) & "zalvevikBaseAssemblies\")
            regKey.Close()

        Catch ex As Exception
            Throw
        End Try
        My.Computer.Registry.LocalMachine.Close()
    End Sub

    ''' <summary>
    ''' Same steps as the 2005 method, but the version comes from Visual Studio 9.0's CLR Version
    ''' value with the same fallback. When both report the same CLR, this call deletes and rewrites
    ''' the keys the 2005 call just made.
    ''' </summary>
    Private Sub AddRegistrySettings2008()
        Dim regKey As Microsoft.Win32.RegistryKey, derivedPath As String

        'First, we need to get the version of Visual Studio.  
        derivedPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\VisualStudio\9.0", "CLR Version", "v2.0.50727")

        Try
            'Delete Old (for upgrades)
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab) Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables")
            End If

            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            End If

        Finally
            'Finally, close the master registry now we're done deleting stuff...
            My.Computer.Registry.LocalMachine.Close()
        End Try

        Try
            'Create the key, if it's not already there (MSDN Says Write-through on open is sub-optimal...)
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            'Set the value to the current path of the DB75 Assemblies, so Visual Studio 2008 will recognize our dlls...
            regKey.SetValue("", (Application.StartupPath & "\"))
            regKey.Close()

            'Also need to add the 'base' assemblies here too
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            ' Same base-folder cut as in the 2005 method: the index of the last "ZALVEVIKTech" plus
            ' 8, or 7 characters when it is absent.
            regKey.SetValue("", Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf("ZALVEVIKTech") + 8) & "zalvevikBaseAssemblies\")
            regKey.Close()

        Catch ex As Exception
            Throw
        End Try
        My.Computer.Registry.LocalMachine.Close()

    End Sub

    ''' <summary>
    ''' Same steps again for Visual Studio 10.0. With its 4.0 fallback, its keys land under a
    ''' different .NETFramework version folder than the 2005 and 2008 keys. It also clears a
    ''' Components subkey from earlier installs.
    ''' </summary>
    Private Sub AddRegistrySettings2010()
        Dim regKey As Microsoft.Win32.RegistryKey, derivedPath As String

        'First, we need to get the version of Visual Studio.  
        derivedPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\VisualStudio\10.0", "CLR Version", "v4.0.30128")

        Try
            'Delete Old (for upgrades)
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab) Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Components") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Components")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            End If


            'Finally, close the master registry now we're done deleting stuff...

        Finally
            My.Computer.Registry.LocalMachine.Close()
        End Try

        ' Reached only if every delete above succeeded; an exception there leaves the method
        ' through the Finally.
        Try
            'Create the key, if it's not already there (MSDN Says Write-through on open is sub-optimal...)
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            'Set the value to the current path of the DB75 Assemblies, so Visual Studio 2010 will recognize our dlls...
            regKey.SetValue("", (Application.StartupPath & "\"))
            regKey.Close()

            'Also need to add the 'base' assemblies here too
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            ' Same base-folder cut as in the 2005 method.
            regKey.SetValue("", Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf("ZALVEVIKTech") + 8) & "zalvevikBaseAssemblies\")
            regKey.Close()

        Catch ex As Exception
            Throw
        End Try
        My.Computer.Registry.LocalMachine.Close()

    End Sub

    ''' <summary>
    ''' Same steps as the 2010 method, but reads Visual Studio 11.0's CLR Version with a 4.5
    ''' fallback, and also clears the Components subkey.
    ''' </summary>
    Private Sub AddRegistrySettings2012()
        Dim regKey As Microsoft.Win32.RegistryKey, derivedPath As String

        'First, we need to get the version of Visual Studio.  
        derivedPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\VisualStudio\11.0", "CLR Version", "v4.5.50709")

        Try
            'Delete Old (for upgrades)
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab) Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Executables")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Components") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Components")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            End If


            'Finally, close the master registry now we're done deleting stuff...

        Finally
            My.Computer.Registry.LocalMachine.Close()
        End Try

        Try
            'Create the key, if it's not already there (MSDN Says Write-through on open is sub-optimal...)
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            'Set the value to the current path of the DB75 Assemblies, so Visual Studio 2012 will recognize our dlls...
            regKey.SetValue("", (Application.StartupPath & "\"))
            regKey.Close()

            'Also need to add the 'base' assemblies here too
            regKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\Microsoft\.NETFramework\" & derivedPath & "\AssemblyFoldersEx\zalvevik BaseAssemblies")
            regKey.SetValue("", Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf("ZALVEVIKTech") + 8) & "zalvevikBaseAssemblies\")
            regKey.Close()

        Catch ex As Exception
            Throw
        End Try
        My.Computer.Registry.LocalMachine.Close()

    End Sub


    ''' <summary>
    ''' Runs H2Reg.exe from a "Help 2.0" folder inside the parent of the install folder, first with
    ''' -U and then with -R, both with the same command file. Example: a start-up path of C:\P\Bin
    ''' runs C:\P\Help 2.0\H2Reg.exe. Chr(34) quotes the cmdfile argument so it is passed as one
    ''' piece.
    ''' </summary>
    Private Sub RegisterHelp()
        'OK, we need to actually register our help to be able to automatically show with F1
        'We can assume that they may be on a 64bit machine here - so the ".." is important
        Dim processId As Integer
        'Register
        processId = Shell(Application.StartupPath & "\..\Help 2.0\H2Reg.exe -Q -U " & Chr(34) & "cmdfile=H2Reg_ZALVEVIK_HELP.ini" & Chr(34), AppWinStyle.Hide, True, 15000)
        ' Shell hides the window and waits up to 15000 ms, so this -R pass starts only after the
        ' -U pass has exited or its wait has run out. With Wait set, Shell returns 0 if the
        ' program exited in time and its process ID if it is still running.
        processId = Shell(Application.StartupPath & "\..\Help 2.0\H2Reg.exe -Q -R " & Chr(34) & "cmdfile=H2Reg_ZALVEVIK_HELP.ini" & Chr(34), AppWinStyle.Hide, True, 15000)
        'Hopefully that took.
    End Sub

    ''' <summary>
    ''' Registers the product with the Silverlight 5 SDK. It removes keys from earlier installs,
    ''' then writes the install folder, a Toolbox subkey and a samples folder key. Unlike the .NET
    ''' methods, the folders here have no trailing backslash, except the samples one.
    ''' </summary>
    Private Sub AddRegistrySettingsSilverlight5()
        Dim regKey As Microsoft.Win32.RegistryKey, toolboxKey As Microsoft.Win32.RegistryKey, tabKey As RegistryKey

        ' As in the .NET methods, a throw during the deletes leaves the method through the Finally
        ' before anything is written, and the caller reports it.
        Try
            'Delete Old (for upgrades)
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab) Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Toolbox") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Toolbox")
            End If
            If Not My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies") Is Nothing Then
                My.Computer.Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Demo Assemblies")
            End If

        Finally
            'Finally, close the master registry now we're done deleting stuff...
            My.Computer.Registry.LocalMachine.Close()
        End Try

        ' A failure stops the remaining writes and goes on to the caller, which reports it; keys
        ' already written stay in place.
        Try
            Try
                'Create the key, if it's not already there (MSDN Says Write-through on open is sub-optimal...)
                regKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab)
                'Set the value to the current path of the DB75 Assemblies, so Visual Studio will recognize our dlls...
                regKey.SetValue("", (Application.StartupPath))
                regKey.Close()

                'Now - with SL, make tab for control
                'Need to create the keys for TabName and ToolboxBitmap
                toolboxKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & "\Toolbox")
                'set them ..
                toolboxKey.SetValue("TabName", curInformation.ToolBoxTab)
                ' TabName gets the same ToolBoxTab text as the product key name. The Toolbox key's
                ' default value points at the same folder as the product key.
                toolboxKey.SetValue("", Application.StartupPath)
                toolboxKey.Close()

                'Add Samples
                tabKey = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Microsoft SDKs\Silverlight\v5.0\AssemblyFoldersEx\" & curInformation.ToolBoxTab & " Demo Assemblies")
                ' This samples key is a sibling named with the tab text plus " Demo Assemblies",
                ' not a child of the product key. Its folder is the start-up path cut at its last
                ' folder separator plus "\Samples\Web Pages\": for C:\Prod\Bin it becomes
                ' C:\Prod\Samples\Web Pages\.
                tabKey.SetValue("", Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & "\Samples\Web Pages\")
                tabKey.Close()


            Catch ex As Exception
                Throw
            End Try
        Catch ex As Exception
            Throw
        End Try
        ' Runs after both Try blocks when every write succeeded.
        My.Computer.Registry.LocalMachine.Close()
    End Sub

#Region "Exit stuff/closing/etc..."
    ''' <summary>
    ''' The button only appears after the tick has finished. The designer also removes the control
    ''' box, so this is the form's own way to close once registration has run.
    ''' </summary>
    Private Sub cbComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComplete.Click
        'Exit the app here.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes the link label's displayed text to Process.Start, which opens it with the shell's
    ''' default handler, so changing the label text changes the target.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'If they click on the link - lets take them there
        System.Diagnostics.Process.Start(Me.LinkLabel1.Text)
    End Sub


#End Region

End Class
