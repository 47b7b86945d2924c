''' <summary>
''' clsWebZip creates a zip, adds files and unzips, refusing an archive with an entry that
''' leaves the folder. Download and unzip run in DownloadTests.
''' </summary>
Public Class WebZipTests
    Inherits TestBed

    <Fact>
    Public Sub CreatesAZipAddsFilesAndUnzipsIt()
        Dim Source As String = MakeFolder("source")
        Dim ZipPath As String = Path.Combine(Root, "made.zip")
        Dim Zip As New RennoZo.clsWebZip

        Assert.True(Zip.CreateZipFile(ZipPath))
        Assert.True(Zip.AddToZipFile(Path.Combine(Source, "lab.dgn")))
        ' A missing single file makes AddToZipFile return False.
        Assert.False(Zip.AddToZipFile(Path.Combine(Source, "missing.dgn")))
        File.WriteAllText(Path.Combine(Source, "notes.txt"), "notes")
        ' The array form returns True even though one of its two files is missing.
        Assert.True(Zip.AddToZipFile({Path.Combine(Source, "notes.txt"), Path.Combine(Source, "missing.txt")}))
        Assert.True(Zip.UnZipFile(ZipPath, Path.Combine(Root, "out")))

        ' Entries keep the source's full path without the leading slash, so the files unzip under
        ' out inside the whole tree.
        Dim Unzipped As String = Path.Combine(Root, "out", Source.TrimStart("/"c))
        Assert.Equal("source", File.ReadAllText(Path.Combine(Unzipped, "lab.dgn")))
        Assert.Equal("notes", File.ReadAllText(Path.Combine(Unzipped, "notes.txt")))
    End Sub

    <Fact>
    Public Sub UnzipRefusesAnArchiveWithAnEntryOutsideTheFolder()
        Dim ZipPath As String = Path.Combine(Root, "escape.zip")
        Using Archive As New Ionic.Zip.ZipFile
            Archive.AddEntry("inside.txt", "in")
            ' This entry would land beside out, outside the target folder.
            Archive.AddEntry("../outside.txt", "out")
            Archive.Save(ZipPath)
        End Using

        ' UnZipFile returns False and writes nothing, not even the harmless entry.
        Assert.False(New RennoZo.clsWebZip().UnZipFile(ZipPath, Path.Combine(Root, "out")))
        Assert.False(File.Exists(Path.Combine(Root, "out/inside.txt")))
        Assert.False(File.Exists(Path.Combine(Root, "outside.txt")))
    End Sub

End Class
