''' <summary>
''' clsFilesAndFolders copies, lists and creates folders and splits paths;
''' clsFileSearch lists a tree's files with their folders and a folder's direct subfolders.
''' </summary>
Public Class FilesTests
    Inherits TestBed

    Private ReadOnly Files As New RennoZo.clsFilesAndFolders

    ''' <summary>Root/tree: a.txt, sub/b.txt, sub/deep/c.txt, sub/deep/d.dgn and the empty other/.</summary>
    Private Function MakeTree() As String
        ' Root is joined with forward-slash relative paths here and in the assertions below.
        MakeFolder("tree", "a.txt")
        MakeFolder("tree/sub", "b.txt")
        MakeFolder("tree/sub/deep", "c.txt")
        MakeFolder("tree/sub/deep", "d.dgn")
        Directory.CreateDirectory(Path.Combine(Root, "tree/other"))
        Return Path.Combine(Root, "tree")
    End Function

    <Fact>
    Public Sub CopiesATreeCreatesAPathAndSplitsPaths()
        Dim Tree As String = MakeTree()
        ' Root plus "made" with no separator shows Root already ends in one; the path is put in
        ' backslash form for CreatePath.
        Dim Created As String = Root.Replace("/", "\") & "made\two\three"

        Assert.True(Files.CopyFolder(Tree, Path.Combine(Root, "copy")))
        Assert.True(Files.CreatePath(Created))

        Assert.True(File.Exists(Path.Combine(Root, "copy/sub/deep/c.txt")))
        ' The empty folder "other" is copied too, so CopyFolder creates folders that hold no
        ' files.
        Assert.True(Directory.Exists(Path.Combine(Root, "copy/other")))
        Assert.True(Directory.Exists(Path.Combine(Root, "made/two/three")))
        ' The result is the path's last segment, here the file name, not its folder.
        Assert.Equal("b.txt", Files.GetFolderFromPath("C:\a\b.txt"))
        Assert.Equal("b", Files.GetBaseName("C:\a\b.txt"))
        Assert.Equal(".txt", Files.GetExtension("C:\a\b.txt"))
        ' Spaces at the ends are trimmed, "/" becomes "\" and "*" and "?" each become "-": "
        ' a/b*c? " gives "a\b-c-".
        Assert.Equal("a\b-c-", Files.FormatPath(" a/b*c? "))
    End Sub

    <Fact>
    Public Sub CreateFolderFromTemplateRenamesFilesAndFoldersByTheirNamesOnly()
        MakeFolder("templates/Course", "Course.doc")
        MakeFolder("templates/Course/Course Notes", "Course.txt")
        Dim Created As Boolean

        ' Both "Course.doc" and "Course Notes" are renamed with "Safety", while the path given as
        ' the templates root is left as it is.
        Dim Messages = CloseMessageBoxes(Sub() Created = Files.CreateFolderFromTemplate(Path.Combine(Root, "templates"), Path.Combine(Root, "Courses"), "Course", "Safety"))

        ' A successful copy shows no message box.
        Assert.Empty(Messages)
        Assert.True(Created)
        Assert.True(File.Exists(Path.Combine(Root, "Courses/Safety/Safety.doc")))
        Assert.True(File.Exists(Path.Combine(Root, "Courses/Safety/Safety Notes/Safety.txt")))
    End Sub

    <Fact>
    Public Sub ListsGiveEveryFileFolderAndMatchOfTheTree()
        Dim Tree As String = MakeTree()
        ' Each path has the tree prefix and its separator removed and is sorted, so the listing
        ' order does not matter.
        Dim Real = Function(Paths As String()) Paths.Select(Function(Item) Item.Substring(Tree.Length + 1)).OrderBy(Function(Item) Item).ToArray

        Assert.Equal({"a.txt", "sub/b.txt", "sub/deep/c.txt", "sub/deep/d.dgn"}, Real(Files.GetSubFiles(Tree)))
        ' Nested folders and the empty "other" are listed, and the tree itself is not.
        Assert.Equal({"other", "sub", "sub/deep"}, Real(Files.GetSubFolders(Tree)))
        ' The filter ".txt" leaves out d.dgn at every depth.
        Assert.Equal({"a.txt", "sub/b.txt", "sub/deep/c.txt"}, Real(Files.GetSubFilesByFilter(Tree, ".txt")))
        Assert.Equal({"a.txt"}, Real(Files.GetFilesByFilter(Tree, "a.")))
    End Sub

    <Fact>
    Public Sub FileSearchGivesEachFileWithItsFolderAndTheDirectSubfolders()
        Dim Tree As String = MakeTree()
        Dim Search As New RennoZo.clsFileSearch
        Dim Names() As String = Nothing
        Dim Pointers() As Long = Nothing
        Dim Folders() As String = Nothing

        ' Names, Pointers and Folders are filled by reference: each file's name, the index of its
        ' folder and the folder list.
        Search.LogPath(Tree, Names, Pointers, Folders)
        ' Joining the folder by its pointer and the name rebuilds each full path; the results
        ' start with "\" after Tree, so folder entries end in a separator.
        Dim Found = Enumerable.Range(0, CInt(Search.Count)).Select(Function(I) Folders(CInt(Pointers(I))) & Names(I))
        Assert.Equal({"\a.txt", "\sub\b.txt", "\sub\deep\c.txt", "\sub\deep\d.dgn"}, Found.Select(Function(Item) Item.Substring(Tree.Length)).OrderBy(Function(Item) Item))

        Search.GetFolders(Tree & "\", Folders)
        ' Only the direct subfolders come back, with the tree itself given without its trailing
        ' "\"; sub\deep is not listed.
        Assert.Equal({Tree, Tree & "\other", Tree & "\sub"}, Folders.OrderBy(Function(Item) Item))
    End Sub

End Class
