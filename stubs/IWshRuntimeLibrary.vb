' Stand-in for the Windows Script Host object library (COM, not to be had here).
' FileSystemObject, Folder, Folders, Files and File do the real work over System.IO;
' WshShell (ProgId WScript.Shell) and WshShortcut stand in for the Windows shell: Save writes
' the shortcut's settings to its file as plain text lines.
Namespace Global.IWshRuntimeLibrary

    Public Class FileSystemObject
        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return IO.Directory.Exists(FolderSpec)
        End Function

        Public Function GetFolder(ByVal FolderPath As String) As Folder
            If Not IO.Directory.Exists(FolderPath) Then Throw New IO.DirectoryNotFoundException(FolderPath)
            Return New Folder(FolderPath)
        End Function
    End Class

    Public Class Folder
        Private ReadOnly mPath As String

        Public Sub New(ByVal FolderPath As String)
            mPath = FolderPath
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return New IO.DirectoryInfo(mPath).Name
            End Get
        End Property

        Public ReadOnly Property Files As Files
            Get
                Return New Files(IO.Directory.GetFiles(mPath))
            End Get
        End Property

        Public ReadOnly Property SubFolders As Folders
            Get
                Return New Folders(IO.Directory.GetDirectories(mPath))
            End Get
        End Property
    End Class

    Public Class File
        Private ReadOnly mPath As String

        Public Sub New(ByVal FilePath As String)
            mPath = FilePath
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(mPath)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The real Files collection is keyed by file name; this one is a list indexed by position.
    ''' </summary>
    Public Class Files
        Inherits List(Of File)

        Public Sub New(ByVal FilePaths() As String)
            For Each FilePath As String In FilePaths
                Add(New File(FilePath))
            Next
        End Sub
    End Class

    Public Class Folders
        Inherits List(Of Folder)

        Public Sub New(ByVal FolderPaths() As String)
            For Each FolderPath As String In FolderPaths
                Add(New Folder(FolderPath))
            Next
        End Sub
    End Class

    <System.Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class WshShell
        ''' <summary>
        ''' The real WshShell accepts only a path ending in .lnk or .url here; this stub takes any
        ''' path.
        ''' </summary>
        Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Private ReadOnly mPathLink As String
        Public Property TargetPath As String
        Public Property Arguments As String
        Public Property IconLocation As String
        Public Property WorkingDirectory As String

        Public Sub New(ByVal PathLink As String)
            mPathLink = PathLink
        End Sub

        ''' <summary>
        ''' The real shortcut object writes a binary Windows shell link file, not text, so tests
        ''' that read these lines hold only for the stub.
        ''' </summary>
        Public Sub Save()
            IO.File.WriteAllLines(mPathLink, {"TargetPath=" & TargetPath, "Arguments=" & Arguments,
                                                     "IconLocation=" & IconLocation, "WorkingDirectory=" & WorkingDirectory})
        End Sub
    End Class

End Namespace
