''' <summary>
''' Install from the downloads folder, through frmMain's Install button.
''' </summary>
Public Class InstallTests
    Inherits TestBed

    ''' <summary>A release and a downloads tree holding the workspace, Extras and one course.</summary>
    Private Function Prepare() As RennoZo.frmMain
        RegisterRelease()
        ' Setting SUPPLEMENTAL_FOLDERS to Cells is what makes the install copy MicroStation/Cells,
        ' checked as Training/MicroStation/Cells/lab.cel.
        WriteIni(Function(Text) Text.Replace("SUPPLEMENTAL_FOLDERS=" & vbCrLf & "ZIP_FILENAME=Ustn_VBA.zip", "SUPPLEMENTAL_FOLDERS=Cells" & vbCrLf & "ZIP_FILENAME=Ustn_VBA.zip"))
        MakeVbaCourse("Downloads/CyneLia")
        MakeFolder("Downloads/CyneLia/MicroStation/Cells", "lab.cel")
        ' The Extras tree is copied into the workspace, so this file lands at
        ' Workspace/Standards/Extras/extra.txt.
        MakeFolder("Downloads/CyneLia/Extras/Standards/Extras", "extra.txt")
        ' The shortcut is removed first, so the one read later must come from this install.
        File.Delete(Shortcut)
        Return OpenMainForm()
    End Function

    <Fact>
    Public Sub InstallCopiesTheWorkspaceAndCourseWritesTheConfigurationAndShortcutAndCloses()
        Dim Main = Prepare()
        ' The expected paths use forward slashes and end with one, matching the release the test
        ' bed registers under Root.
        Dim Release As String = Path.Combine(Root, "Bentley", "V8iSS3", "MicroStation") & "/"

        Main.btnInstall.PerformClick()

        For Each Installed As String In {"Workspace/Interfaces/Interfaces.txt", "Workspace/Prefs/Prefs.txt", "Workspace/Standards/Standards.txt",
                                         "Workspace/Users/Users.txt", "Workspace/Projects/Ustn_VBA.pcf", "Training/MicroStation/VBA/Lab 1/lab.dgn",
                                         "Training/MicroStation/Cells/lab.cel", "Workspace/Standards/Extras/extra.txt"}
            Assert.True(File.Exists(Path.Combine(Root, Installed)), Installed)
        Next
        ' The configuration path is put in backslash form because the shortcut's -wc argument is
        ' compared in that form.
        Dim Config As String = Root.Replace("/", "\") & "Workspace\V8iSS3_CyneLia_Startup.cfg"
        Dim Lines = File.ReadAllLines(Path.Combine(Root, "Workspace/V8iSS3_CyneLia_Startup.cfg"))
        Assert.Contains("MSDIR = " & Release, Lines)
        Assert.Contains("_USTN_SYSTEMROOT = " & Release & "config/system/", Lines)
        Assert.Contains("_USTN_WORKSPACEROOT = " & Root & "Workspace/", Lines)
        ' The stub shortcut file is four text lines; WorkingDirectory is the program folder
        ' without its trailing slash, and IconLocation adds ", 0".
        Assert.Equal({"TargetPath=" & Release & "ustation.exe", "Arguments=-wc""" & Config & """",
                      "IconLocation=" & Release & "ustation.exe, 0", "WorkingDirectory=" & Release.TrimEnd("/"c)},
                     File.ReadAllLines(Shortcut))
        ' The status window shown during the install is hidden again at its end.
        Assert.False(RennoZo.StatusForm.Visible)
        Assert.False(Main.Visible)
        File.Delete(Shortcut)
    End Sub

    <Fact>
    Public Sub InstallWithNothingSelectedAsksForACourseAndStays()
        Dim Main = Prepare()
        ' With every course cleared, the install must refuse before copying anything.
        Main.btnClearAll.PerformClick()

        Dim Messages = CloseMessageBoxes(Sub() Main.btnInstall.PerformClick())

        Assert.Equal({"Please select a course to install"}, Messages)
        Assert.True(Main.Visible)
        ' No Workspace folder shows the check comes before any copying.
        Assert.False(Directory.Exists(Path.Combine(Root, "Workspace")))
    End Sub

    <Fact>
    Public Sub InstallWithoutTheProjectFileSaysSoAndStays()
        Dim Main = Prepare()
        File.Delete(Path.Combine(Root, "Downloads/CyneLia/Workspace/Projects/Ustn_VBA.pcf"))

        Dim Messages = CloseMessageBoxes(Sub() Main.btnInstall.PerformClick())

        Assert.Single(Messages)
        ' Only the start of the message is fixed, since more text follows it.
        Assert.StartsWith("Cannot find project file for Ustn_VBA", Messages(0))
        Assert.True(Main.Visible)
        ' The course files stay uncopied, so the project file is checked before the course is
        ' installed.
        Assert.False(File.Exists(Path.Combine(Root, "Training/MicroStation/VBA/Lab 1/lab.dgn")))
        ' File.Delete does not throw when no shortcut was written.
        File.Delete(Shortcut)
    End Sub

End Class
