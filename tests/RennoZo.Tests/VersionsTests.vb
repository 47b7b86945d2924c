''' <summary>
''' The installed releases: clsBentley's filter and path checks, and choosing a release in
''' the installed versions window.
''' </summary>
Public Class VersionsTests
    Inherits TestBed

    ''' <summary>
    ''' The second release name used by the tests that choose a release.
    ''' </summary>
    Private Const SS4 As String = "MicroStation V8i (SELECTseries 4)"

    <Fact>
    Public Sub OnlyV8iReleasesAreFoundEachWithItsPathsChecked()
        RegisterRelease()
        ' RegisterRelease returns each release's folder, so one part is deleted from each of three
        ' releases; every broken release then lacks exactly one path.
        File.Delete(Path.Combine(RegisterRelease("Program missing", "08.11.07.443", "NoProgram"), "MicroStation", "ustation.exe"))
        Directory.Delete(Path.Combine(RegisterRelease("Workspace missing", "08.11.09.832", "NoWorkspace"), "Workspace"))
        Directory.Delete(Path.Combine(RegisterRelease("System missing", "08.11.05.17", "NoSystem"), "MicroStation", "config", "system"))
        ' A release with a version-10 number is registered too, but it must be left out of
        ' TrainingApps, while the three broken releases are still listed with their flags.
        RegisterRelease("MicroStation CONNECT Edition", "10.00.00.25", "CONNECT")

        ' The list is keyed by Name; ToDictionary throws on a duplicate key, so every name
        ' registered here differs.
        Dim Found = New RennoZo.clsBentley().TrainingApps.ToDictionary(Function(App) App.Name)

        ' Both sides are sorted, so the order TrainingApps returns does not matter.
        Assert.Equal({StandIns.MicroStationV8i.DefaultName, "Program missing", "Workspace missing", "System missing"}.OrderBy(Function(Name) Name), Found.Keys.OrderBy(Function(Name) Name))
        Dim Complete = Found(StandIns.MicroStationV8i.DefaultName)
        Assert.True(Complete.AppExeExists And Complete.WorkspacePathExists And Complete.SystemPathExists)
        Assert.Equal("V8iSS3", Complete.ShortName)
        ' Each flag triple is False only at the path deleted for that release.
        Assert.Equal({False, True, True}, {Found("Program missing").AppExeExists, Found("Program missing").WorkspacePathExists, Found("Program missing").SystemPathExists})
        Assert.Equal({True, False, True}, {Found("Workspace missing").AppExeExists, Found("Workspace missing").WorkspacePathExists, Found("Workspace missing").SystemPathExists})
        Assert.Equal({True, True, False}, {Found("System missing").AppExeExists, Found("System missing").WorkspacePathExists, Found("System missing").SystemPathExists})
    End Sub

    ''' <summary>Opens the versions window from the main window and chooses the release named.</summary>
    Private Function Choose(ByVal Main As RennoZo.frmMain, ByVal Name As String) As RennoZo.frmMicroStationVersions
        ' The click shows the versions window, which the program keeps in frmUVersions; TestBed's
        ' Dispose resets it to Nothing.
        Main.btnInstalledVersions.PerformClick()
        Dim Versions = RennoZo.frmUVersions
        ' Single throws unless exactly one listed item's text equals Name.
        Versions.lvVersions.Items.Cast(Of Windows.Forms.ListViewItem).Single(Function(Item) Item.Text = Name).Selected = True
        Versions.btnSelect.PerformClick()
        Return Versions
    End Function

    <Fact>
    Public Sub ChoosingAReleaseConfiguresTheMainWindowAndInstallUsesIt()
        RegisterRelease()
        ' Of the three releases registered, the version-10 one is not listed, so the window shows
        ' 2 items.
        RegisterRelease(SS4, "08.11.09.832", "V8iSS4")
        RegisterRelease("MicroStation CONNECT Edition", "10.00.00.25", "CONNECT")
        ' The workspace folders are placed under Downloads next to the VBA course, and the install
        ' below is expected to write into Root/Workspace.
        MakeFolder("Downloads/CyneLia/Workspace/Projects", "Ustn_VBA.pcf")
        For Each Folder As String In {"Interfaces", "Prefs", "Standards", "Users"}
            MakeFolder("Downloads/CyneLia/Workspace/" & Folder)
        Next
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")
        Dim Main = OpenMainForm()
        ' With several releases and no choice made yet, the course stays disabled.
        Assert.False(Main.ckCourse_ustn_vba.Enabled)

        ' The window is opened twice; after the install, only the second window object is
        ' disposed, so the two are distinct and the install closes only the current one.
        Dim First = Choose(Main, StandIns.MicroStationV8i.DefaultName)
        Dim Latest = Choose(Main, SS4)

        Assert.Equal(2, Latest.lvVersions.Items.Count)
        Assert.Equal(SS4 & " - 08.11.09.832", Main.lblVersion.Text)
        Assert.True(Main.ckCourse_ustn_vba.Enabled And Main.ckCourse_ustn_vba.Checked)
        Main.btnInstall.PerformClick()
        ' The startup file name begins with the chosen release's short name, which shows that the
        ' install used SS4 and not the default release.
        Assert.True(File.Exists(Path.Combine(Root, "Workspace/V8iSS4_CyneLia_Startup.cfg")))
        Assert.True(Latest.IsDisposed)
        Assert.False(First.IsDisposed)
        ' The install also makes a desktop shortcut named after the short name; it lies outside
        ' Root, which Dispose deletes, so the test removes it here.
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "CyneLia Training V8iSS4.lnk"))
    End Sub

    <Fact>
    Public Sub ChoosingAReleaseWhoseProgramIsMissingSaysNotFound()
        RegisterRelease()
        ' SS4's program is deleted, so choosing SS4 must fail.
        File.Delete(Path.Combine(RegisterRelease(SS4, "08.11.09.832", "V8iSS4"), "MicroStation", "ustation.exe"))
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")
        Dim Main = OpenMainForm()

        Choose(Main, SS4)

        Assert.Equal("MicroStation V8i(SELECTseries) compatible release not found", Main.lblVersion.Text)
        Assert.False(Main.ckCourse_ustn_vba.Enabled)
    End Sub

End Class
