Imports System.Windows.Forms

''' <summary>
''' Each test gets its own scratch tree, with the shipped settings file pointed at it, an empty
''' registry of releases, and no window left open from the test before.
''' </summary>
Public MustInherit Class TestBed
    Implements IDisposable

    ''' <summary>The scratch tree, as a real path ending in "/".</summary>
    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "rennozo-" & Guid.NewGuid.ToString("N")) & "/"
    Protected ReadOnly IniPath As String = Path.Combine(RennoZo.My.Application.Info.DirectoryPath, "CyneLia_Training.ini")
    ''' <summary>The desktop shortcut an install for the default release makes.</summary>
    Protected ReadOnly Shortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "CyneLia Training V8iSS3.lnk")

    Shared Sub New()
        ' The registry of this test run, read by the program and written by the release stand-in.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "rennozo-registry-" & Guid.NewGuid.ToString("N")))
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
    End Sub

    Protected Sub New()
        Directory.CreateDirectory(Root)
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Bentley", False)
        WriteIni()
    End Sub

    ''' <summary>The settings file, with its folders moved under Root as rooted backslash paths.</summary>
    Protected Sub WriteIni(Optional ByVal Edit As Func(Of String, String) = Nothing)
        Dim Text As String = File.ReadAllText(Path.Combine(RennoZo.My.Application.Info.DirectoryPath, "Shipped_Training.ini"))
        Text = Text.Replace("=\CyneLia\", "=" & Root.Replace("/", "\"))
        If Edit IsNot Nothing Then Text = Edit(Text)
        File.WriteAllText(IniPath, Text)
    End Sub

    ''' <summary>Makes a folder of the scratch tree with one file in it; returns the folder.</summary>
    Protected Function MakeFolder(ByVal Relative As String, Optional ByVal FileName As String = "lab.dgn") As String
        Dim Folder As String = Path.Combine(Root, Relative)
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, FileName), Relative)
        Return Folder
    End Function

    ''' <summary>Makes the workspace folders and the VBA course's project and lab under Parent.</summary>
    Protected Sub MakeVbaCourse(ByVal Parent As String)
        For Each Folder As String In {"Interfaces", "Prefs", "Standards", "Users"}
            MakeFolder(Parent & "/Workspace/" & Folder, Folder & ".txt")
        Next
        MakeFolder(Parent & "/Workspace/Projects", "Ustn_VBA.pcf")
        MakeFolder(Parent & "/MicroStation/VBA/Lab 1")
    End Sub

    Protected Function RegisterRelease(Optional ByVal Name As String = StandIns.MicroStationV8i.DefaultName,
                                       Optional ByVal Version As String = StandIns.MicroStationV8i.DefaultVersion,
                                       Optional ByVal ShortName As String = StandIns.MicroStationV8i.DefaultShortName) As String
        Dim Folder As String = Path.Combine(Root, "Bentley", ShortName)
        StandIns.MicroStationV8i.Install(Folder, Name, Version, ShortName)
        Return Folder
    End Function

    ''' <summary>Opens the main window as the program does; its Load runs App_Start.</summary>
    Friend Function OpenMainForm() As RennoZo.frmMain
        Dim Main As New RennoZo.frmMain
        Main.Show()
        Return Main
    End Function

    ''' <summary>Runs Action, closing each message box it shows; returns their texts.</summary>
    Protected Function CloseMessageBoxes(ByVal Action As Action) As List(Of String)
        Dim Messages As New List(Of String)
        Using Closer As New Timer With {.Interval = 50}
            AddHandler Closer.Tick,
                Sub()
                    For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
                        If Open.GetType.Name = "MessageBoxForm" Then
                            Messages.Add(CStr(Open.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Open)))
                            Open.Close()
                        End If
                    Next
                End Sub
            Closer.Start()
            Action()
        End Using
        Return Messages
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList
            Open.Dispose()
        Next
        RennoZo.frmUVersions = Nothing
        Directory.Delete(Root, True)
    End Sub

End Class
