''' <summary>
''' The main window's start, course selection and download toggle.
''' </summary>
Public Class StartTests
    Inherits TestBed

    ''' <summary>
    ''' The label text the main window shows when no usable release is chosen; the no-release test
    ''' and the missing-program test both expect it.
    ''' </summary>
    Private Const NotFound As String = "MicroStation V8i(SELECTseries) compatible release not found"

    <Fact>
    Public Sub StartShowsTheTrainingFolderTheReleaseAndTheCoursesPresent()
        ' With its defaults, RegisterRelease registers the default release in a folder named
        ' V8iSS3 under Root/Bentley and returns that folder.
        RegisterRelease()
        ' Each MakeFolder writes one lab.dgn into the folder, so the course counts as present;
        ' with these two courses present, the test expects their boxes to be enabled and checked.
        MakeFolder("Downloads/CyneLia/MicroStation/Fundamentals/Civil")
        MakeFolder("Downloads/CyneLia/InRoads/Survey")

        Dim Main = OpenMainForm()

        ' Root uses forward slashes, so they are turned into backslashes here to match the rooted
        ' backslash paths that WriteIni puts into the settings file.
        Assert.Equal(Root.Replace("/", "\") & "Training\", Main.lblOutFolder.Text)
        ' The pattern pins the current year and accepts any three-part installer version number.
        Assert.Matches("^© CyneLia " & Now.Year & " All Rights Reserved - Installer version \d+\.\d+\.\d+$", Main.lblCopyright.Text)
        Assert.Equal("MicroStation V8i (SELECTseries 3) - 08.11.09.578", Main.lblVersion.Text)
        Assert.True(Main.ckCourse_ustn_fund_civil.Enabled And Main.ckCourse_ustn_fund_civil.Checked)
        Assert.True(Main.ckCourse_ir_survey.Enabled And Main.ckCourse_ir_survey.Checked)
        ' The VBA course has no folder and the download box is unchecked, so its box stays
        ' disabled and unchecked.
        Assert.False(Main.ckCourse_ustn_vba.Enabled Or Main.ckCourse_ustn_vba.Checked)
        Assert.False(Main.ckDownload.Checked)
    End Sub

    <Fact>
    Public Sub StartWithThreeCoursesPresentEnablesThemUnchecked()
        ' Unlike the two-course start above, three courses present are expected to be enabled but
        ' left unchecked.
        RegisterRelease()
        MakeFolder("Downloads/CyneLia/MicroStation/Fundamentals/Civil")
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")
        MakeFolder("Downloads/CyneLia/Bentley Map/Finishing")

        Dim Main = OpenMainForm()

        Assert.True(Main.ckCourse_ustn_vba.Enabled And Main.ckCourse_map_finishing.Enabled)
        Assert.False(Main.ckCourse_ustn_vba.Checked Or Main.ckCourse_map_finishing.Checked)
    End Sub

    <Fact>
    Public Sub StartWithNoCoursesPresentChecksTheDownloadBox()
        ' No course folder exists at all.
        RegisterRelease()

        Dim Main = OpenMainForm()

        ' With nothing local, the download box starts checked and the boxes are enabled even for
        ' courses without folders.
        Assert.True(Main.ckDownload.Checked)
        Assert.True(Main.ckCourse_ustn_vba.Enabled And Main.ckCourse_ir_site.Enabled)
    End Sub

    <Fact>
    Public Sub StartWithoutAReleaseOrWithItsProgramMissingSaysNotFound()
        ' The VBA course is present, but on this first open no release is registered.
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")
        Assert.Equal(NotFound, OpenMainForm().lblVersion.Text)

        ' RegisterRelease returns the release folder; deleting its program keeps the registration
        ' but leaves the release unusable.
        File.Delete(Path.Combine(RegisterRelease(), "MicroStation", "ustation.exe"))
        Dim Main = OpenMainForm()

        Assert.Equal(NotFound, Main.lblVersion.Text)
        ' Without a usable release, even a present course stays disabled.
        Assert.False(Main.ckCourse_ustn_vba.Enabled)
    End Sub

    <Fact>
    Public Sub StartWithSeveralReleasesAsksForOne()
        RegisterRelease()
        ' A second compatible release with its own folder name means the window asks for a choice
        ' instead of picking one.
        RegisterRelease("MicroStation V8i (SELECTseries 4)", "08.11.09.832", "V8iSS4")
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")

        Dim Main = OpenMainForm()

        Assert.Equal("Multiple compatible applications are installed - Select one", Main.lblVersion.Text)
        Assert.False(Main.ckCourse_ustn_vba.Enabled)
    End Sub

    <Fact>
    Public Sub StartWithoutTheSettingsFileTellsTheUserAndCloses()
        ' IniPath is the file that TestBed's constructor wrote; deleting it before the window
        ' opens makes startup fail.
        File.Delete(IniPath)
        Dim Main As RennoZo.frmMain = Nothing
        Dim Started As Boolean = True

        ' Each message box is closed on the next 50 ms tick and its text is collected, so the
        ' modal boxes do not block the test.
        Dim Messages = CloseMessageBoxes(Sub()
                                             Main = OpenMainForm()
                                             ' The window's Load has already run App_Start, so
                                             ' this call makes it run twice and exposes its False
                                             ' result; only the first message's text is checked.
                                             Started = RennoZo.App_Start()
                                         End Sub)

        Assert.False(Started)
        Assert.False(Main.Visible)
        Assert.Equal(2, Messages.Count)
        Assert.StartsWith(".ini File not found: ", Messages(0))
    End Sub

    <Fact>
    Public Sub SelectAllChecksTheEnabledBoxesAndClearAllClearsThem()
        RegisterRelease()
        For Each Course As String In {"MicroStation/VBA", "MicroStation/Intermediate", "InRoads/Survey"}
            MakeFolder("Downloads/CyneLia/" & Course)
        Next
        Dim Main = OpenMainForm()

        ' Select all checks only enabled boxes: the site course has no folder, so it stays
        ' disabled and unchecked.
        Main.btnSelectAll.PerformClick()
        Assert.True(Main.ckCourse_ustn_vba.Checked And Main.ckCourse_ustn_intermediate.Checked And Main.ckCourse_ir_survey.Checked)
        Assert.False(Main.ckCourse_ir_site.Checked)

        Main.btnClearAll.PerformClick()
        Assert.False(Main.ckCourse_ustn_vba.Checked Or Main.ckCourse_ustn_intermediate.Checked Or Main.ckCourse_ir_survey.Checked)
    End Sub

    <Fact>
    Public Sub DownloadToggleEnablesEveryBoxAndClearingItReturnsToTheLocalFiles()
        RegisterRelease()
        MakeFolder("Downloads/CyneLia/MicroStation/VBA")
        Dim Main = OpenMainForm()

        ' Setting Checked raises the box's CheckedChanged event just as a click would.
        Main.ckDownload.Checked = True
        Assert.True(Main.ckCourse_ir_site.Enabled And Main.ckCourse_map_fund.Enabled)

        ' Clearing the box returns to the local folders: only VBA is present, so the other boxes
        ' are disabled again.
        Main.ckDownload.Checked = False
        Assert.False(Main.ckCourse_ir_site.Enabled Or Main.ckCourse_map_fund.Enabled)
        Assert.True(Main.ckCourse_ustn_vba.Enabled)
    End Sub

End Class
