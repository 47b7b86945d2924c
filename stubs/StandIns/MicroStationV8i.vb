' Stand-in for an installed MicroStation V8i release (a CAD host, not rebuilt here): lays out a
' release in a folder (a program folder with an exe file, system and workspace folders) and
' registers it under HKEY_LOCAL_MACHINE\SOFTWARE\Bentley\MicroStation\<ShortName>, where the
' installer looks for releases.
Public Module MicroStationV8i

    Public Const DefaultName As String = "MicroStation V8i (SELECTseries 3)"
    Public Const DefaultVersion As String = "08.11.09.578"
    Public Const DefaultShortName As String = "V8iSS3"

    Public Sub Install(ByVal Folder As String, Optional ByVal Name As String = DefaultName,
                       Optional ByVal Version As String = DefaultVersion, Optional ByVal ShortName As String = DefaultShortName)
        Dim Root As String = IO.Path.GetFullPath(Folder)
        Dim AppPath As String = IO.Path.Combine(Root, "MicroStation") & IO.Path.DirectorySeparatorChar
        Dim SystemPath As String = IO.Path.Combine(AppPath, "config", "system") & IO.Path.DirectorySeparatorChar
        Dim WorkspacePath As String = IO.Path.Combine(Root, "Workspace") & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(SystemPath)
        IO.Directory.CreateDirectory(WorkspacePath)
        IO.File.WriteAllText(AppPath & "ustation.exe", "Stand-in for the " & Name & " program." & vbLf)

        Using Release As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Bentley\MicroStation\" & ShortName)
            Release.SetValue("Name", Name)
            Release.SetValue("Version", Version)
            Release.SetValue("ShortName", ShortName)
            Release.SetValue("AppPath", AppPath)
            Release.SetValue("AppExe", "ustation.exe")
            Release.SetValue("SystemPath", SystemPath)
            Release.SetValue("WorkspacePath", WorkspacePath)
        End Using
    End Sub

End Module
