''' <summary>
''' Install by download, from the lab-files server stand-in reached through the proxy setting.
''' </summary>
Public Class DownloadTests
    Inherits TestBed

    ''' <summary>Serves Root/www while Action runs; the code's lab-files URL is /downloads/labfiles/ there.</summary>
    Private Sub WithLabFilesServer(ByVal Action As Action)
        ' The proxy is saved so the Finally below can restore it, which keeps later tests from
        ' being routed to a stopped server.
        Dim SystemProxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Using Server As New StandIns.LabFilesServer(Path.Combine(Root, "www"))
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Server.Port)
            Try
                Action()
            Finally
                Net.WebRequest.DefaultWebProxy = SystemProxy
            End Try
        End Using
    End Sub

    Private Function OpenWithVbaChecked() As RennoZo.frmMain
        RegisterRelease()
        ' The folder the server answers from exists but is empty until a test adds a zip.
        Directory.CreateDirectory(Path.Combine(Root, "www/downloads/labfiles"))
        Dim Main = OpenMainForm()
        Assert.True(Main.ckDownload.Checked)
        Main.ckCourse_ustn_vba.Checked = True
        Return Main
    End Function

    <Fact>
    Public Sub InstallByDownloadFetchesAndUnzipsTheCourseThenInstallsIt()
        MakeVbaCourse("lab")
        Dim Main = OpenWithVbaChecked()
        Using Zip As New Ionic.Zip.ZipFile
            Zip.AddDirectory(Path.Combine(Root, "lab"))
            Zip.Save(Path.Combine(Root, "www/downloads/labfiles/Ustn_VBA.zip"))
        End Using

        ' The click runs while the server and proxy are in place, so the download reaches the zip
        ' saved above.
        WithLabFilesServer(Sub() Main.btnInstall.PerformClick())

        Assert.True(File.Exists(Path.Combine(Root, "Downloads/CyneLia/Ustn_VBA.zip")))
        Assert.True(File.Exists(Path.Combine(Root, "Training/MicroStation/VBA/Lab 1/lab.dgn")))
        Assert.True(File.Exists(Path.Combine(Root, "Workspace/Projects/Ustn_VBA.pcf")))
        Assert.True(File.Exists(Path.Combine(Root, "Workspace/V8iSS3_CyneLia_Startup.cfg")))
        ' A successful install hides the main window.
        Assert.False(Main.Visible)
        File.Delete(Shortcut)
    End Sub

    <Fact>
    Public Sub InstallByDownloadOfAZipTheServerLacksSaysItIsUnavailableAndStays()
        Dim Main = OpenWithVbaChecked()
        Dim Messages As List(Of String) = Nothing

        ' No zip was added to www/downloads/labfiles, so the server answers 404 and the message
        ' box text is captured.
        WithLabFilesServer(Sub() Messages = CloseMessageBoxes(Sub() Main.btnInstall.PerformClick()))

        Assert.Equal({"MicroStation VBA is unavailable for download." & vbNewLine & "Please contact CyneLia for assistance"}, Messages)
        Assert.True(Main.Visible)
        ' No Workspace folder shows nothing was installed after the failed download.
        Assert.False(Directory.Exists(Path.Combine(Root, "Workspace")))
    End Sub

End Class
