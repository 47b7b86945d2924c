' Copies, lists, filters and creates folders and files on disk with System.IO, and puts shortcuts
' on the desktop through the Windows Script Host shell. Both CopyFolder overloads create the
' target folder, copy the files at one level, then call themselves for each subfolder. One of them
' also renames items whose names contain a given text and clears read-only flags;
' CreateFolderFromTemplate drives that one. GetSubFiles and GetSubFolders each start a fresh
' class-level Collection, fill it through a recursive helper, and then turn it into an array with
' clsArrays. The path helpers return an empty string instead of raising an error.
Imports System.IO
Imports WshShell = IWshRuntimeLibrary.WshShell
Imports WshShortcut = IWshRuntimeLibrary.WshShortcut

Public Class clsFilesAndFolders
    ''' <summary>
    ''' Filled by GetSubFolderCollection and replaced with a new Collection on each GetSubFolders
    ''' call, so results never build up across calls.
    ''' </summary>
    Private colFolders As Collection
    ''' <summary>
    ''' Filled by GetSubFileCollection; GetSubFiles and GetSubFilesByFilter replace it before each
    ''' walk.
    ''' </summary>
    Private colFiles As Collection

    Private mArray As New clsArrays

    ''' <summary>
    ''' Trims the path, turns forward slashes into backslashes and replaces * &gt; &lt; ? with
    ''' hyphens. For example, " a/b?.txt " gives "a\b-.txt". Other characters pass through
    ''' unchanged.
    ''' </summary>
    Public Function FormatPath(inPath As String) As String
        Dim outVal As String
        outVal = inPath.Trim
        outVal = outVal.Replace("/", "\")
        outVal = outVal.Replace("*", "-")
        outVal = outVal.Replace(">", "-")
        outVal = outVal.Replace("<", "-")
        outVal = outVal.Replace("?", "-")
        FormatPath = outVal
    End Function

    ''' <summary>
    ''' Copies the folder templatePath\templateFolderName to outputPath\newFolderName, replacing
    ''' templateFolderName with newFolderName in the names of copied items. For example, with "Proj"
    ''' and "Job1", a file "Proj.cfg" is copied as "Job1.cfg". Returns True only if the whole copy
    ''' succeeds.
    ''' </summary>
    Public Function CreateFolderFromTemplate(
                ByVal templatePath As String,
                ByVal outputPath As String,
                ByVal templateFolderName As String,
                ByVal newFolderName As String) As Boolean
        Dim functionReturnValue As Boolean = False
        'Purpose:   create new folder from template
        Try
            Dim templatePathOnly As String = Path.Combine(templatePath, templateFolderName)
            Dim newFolderPath As String = Path.Combine(outputPath, newFolderName)

            ' An existing target is never merged into; the user is warned and False is returned.
            If Directory.Exists(newFolderPath) Then
                MsgBox("Output folder already exists: " & newFolderPath, MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Function
            Else
                'Create the folder
                Directory.CreateDirectory(newFolderPath)

                'Make sure folder is created
                If Not Directory.Exists(newFolderPath) Then
                    MsgBox("Output folder was not created: " & newFolderPath,
                           MsgBoxStyle.Exclamation, Application.ProductName)
                    Exit Function
                Else
                    ' The template folder name is the text to replace, so only items named after
                    ' the template are renamed.
                    functionReturnValue = CopyFolder(templatePathOnly, newFolderPath, templateFolderName, newFolderName)
                End If
            End If
        Catch ex As Exception
            ' Any exception is shown to the user, and the function returns False.
            MsgBox("CopyFolderFromTemplate Execption: " & ex.Message)
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Recursive copy that replaces oldName with newName in item names. It returns False if inPath
    ''' is missing, outPath cannot be created, any nested copy fails or an exception occurs. Items
    ''' already copied stay in place.
    ''' </summary>
    Public Function CopyFolder(ByVal inPath As String, ByVal outPath As String, ByVal oldName As String,
                               ByVal newName As String, Optional MakeWritable As Boolean = True) As Boolean
        Dim outVal As Boolean = False
        Dim I As Integer
        Dim UB As Integer
        Dim LB As Integer
        Dim newPath As String
        Dim newPath2 As String
        Dim FilePaths() As String
        Dim FolderPaths() As String
        Dim bRename As Boolean
        Dim FileName As String
        Try
            If Directory.Exists(inPath) Then

                If Not Directory.Exists(outPath) Then
                    Directory.CreateDirectory(outPath)
                    If Not Directory.Exists(outPath) Then
                        Exit Function
                    End If
                End If

                ' Equals is case-sensitive, so names that differ only in case still set the flag.
                ' Equal names skip all renaming.
                bRename = Not oldName.Equals(newName)  'flag to replace old name with new name

                FilePaths = Directory.GetFiles(inPath)
                FolderPaths = Directory.GetDirectories(inPath)
                ' When a folder has no files, GetFiles gives an empty array whose UBound is -1, so
                ' the loop body never runs.
                LB = LBound(FilePaths)
                UB = UBound(FilePaths)

                For I = LB To UB
                    FileName = GetFolderFromPath(FilePaths(I))
                    ' The True argument overwrites a file of the same name that already exists in
                    ' the target.
                    File.Copy(FilePaths(I), Path.Combine(outPath, FileName), True)
                    If MakeWritable Then
                        ' Setting vbNormal clears every attribute, such as hidden, and not only
                        ' read-only.
                        SetReadOnly(Path.Combine(outPath, FileName), False)
                    End If
                    'do file rename
                    If bRename Then
                        ' The match is tested on the base name, but the replacement runs on the
                        ' full name. With oldName "Proj", "Proj.cfg" becomes "Job1.cfg", while
                        ' "a.Proj" is not renamed. If the renamed file already exists, File.Move
                        ' raises an exception and the copy ends with False.
                        FileName = GetBaseName(FilePaths(I))
                        If FileName.Contains(oldName) Then
                            FileName = Path.Combine(outPath, GetFolderFromPath(FilePaths(I)))
                            newPath = Path.Combine(outPath, GetFolderFromPath(FilePaths(I)).Replace(oldName, newName))
                            File.Move(FileName, newPath)
                        End If
                    End If
                Next I

                LB = LBound(FolderPaths)
                UB = UBound(FolderPaths)
                For I = LB To UB
                    ' GetFolderFromPath returns the last path segment, which is the subfolder's
                    ' own name.
                    FileName = GetFolderFromPath(FolderPaths(I))
                    newPath = Path.Combine(outPath, FileName)
                    Directory.CreateDirectory(newPath)
                    If bRename Then  'do folder rename
                        If FileName.Contains(oldName) Then       'Only rename folders that have the old name, rather than just any folder!
                            FileName = FileName.Replace(oldName, newName)
                            newPath2 = Path.Combine(outPath, FileName)
                            Directory.Move(newPath, newPath2)
                        End If
                    End If
                    ' FileName holds the renamed name at this point, so the recursion copies into
                    ' the renamed folder. A failure below ends this copy with False too.
                    If Not CopyFolder(FolderPaths(I), Path.Combine(outPath, FileName), oldName, newName, MakeWritable) Then Exit Function
                Next I
                outVal = True
            End If
        Catch ex As Exception
            MsgBox("CopyFolder Exception: " & ex.Message)
        End Try
        Return outVal
    End Function

    ''' <summary>
    ''' Same recursive copy without renaming or attribute changes. Existing files in the target are
    ''' overwritten. It returns False if the source is missing or any level fails.
    ''' </summary>
    Public Function CopyFolder(ByVal inPath As String, ByVal outPath As String) As Boolean
        Dim outVal As Boolean = False
        Dim I As Integer
        Dim UB As Integer
        Dim LB As Integer
        Dim newPath As String
        Dim FilePaths() As String
        Dim FolderPaths() As String

        Try
            If Directory.Exists(inPath) Then

                If Not Directory.Exists(outPath) Then
                    Directory.CreateDirectory(outPath)
                    If Not Directory.Exists(outPath) Then
                        Exit Function
                    End If
                End If

                FilePaths = Directory.GetFiles(inPath)
                FolderPaths = Directory.GetDirectories(inPath)
                LB = LBound(FilePaths)
                UB = UBound(FilePaths)
                Dim FileName As String

                For I = LB To UB
                    FileName = GetFolderFromPath(FilePaths(I))
                    File.Copy(FilePaths(I), Path.Combine(outPath, FileName), True)
                Next I

                LB = LBound(FolderPaths)
                UB = UBound(FolderPaths)
                For I = LB To UB
                    FileName = GetFolderFromPath(FolderPaths(I))
                    newPath = Path.Combine(outPath, FileName)
                    Directory.CreateDirectory(newPath)
                    If Not CopyFolder(FolderPaths(I), Path.Combine(outPath, FileName)) Then Exit Function
                Next I
                outVal = True
            End If
        Catch ex As Exception
            MsgBox("CopyFolder Exception: " & ex.Message)
        End Try
        Return outVal
    End Function

    ''' <summary>
    ''' Looks only at the files directly in inPath, not in subfolders. Which files match is decided
    ''' by clsArrays.FindMatching. Returns Nothing if the folder is missing or an error occurs.
    ''' </summary>
    Public Function GetFilesByFilter(ByVal inPath As String, ByVal strFilter As String) As String()
        Dim outArray() As String
        Dim FilePaths() As String
        Try
            If Not Directory.Exists(inPath) Then
                GetFilesByFilter = Nothing
                Exit Function
            End If
            FilePaths = Directory.GetFiles(inPath)
            outArray = mArray.FindMatching(strFilter, FilePaths)
            GetFilesByFilter = outArray

        Catch ex As Exception
            GetFilesByFilter = Nothing
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same as GetFilesByFilter, but it covers the whole tree under inPath. The helper's Boolean
    ''' result is not checked, so a missing folder still goes through FromCollection with an empty
    ''' collection.
    ''' </summary>
    Public Function GetSubFilesByFilter(ByVal inPath As String, ByVal strFilter As String) As String()
        Dim outArray() As String
        Try
            colFiles = New Collection
            GetSubFileCollection(inPath)
            Dim FilePaths(0) As String
            mArray.FromCollection(colFiles, FilePaths)
            outArray = mArray.FindMatching(strFilter, FilePaths)
            GetSubFilesByFilter = outArray

        Catch ex As Exception
            GetSubFilesByFilter = Nothing
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns every file path under inPath, at any depth. Returns Nothing when the folder does not
    ''' exist or an exception is raised.
    ''' </summary>
    Public Function GetSubFiles(ByVal inPath As String) As String()
        GetSubFiles = Nothing
        Try
            colFiles = New Collection
            If GetSubFileCollection(inPath) Then
                Dim FilePaths(0) As String
                mArray.FromCollection(colFiles, FilePaths)
                Return FilePaths
            End If
        Catch ex As Exception
            MsgBox("GetSubFileException: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' colFiles must already be a Collection, which GetSubFiles and GetSubFilesByFilter set up
    ''' first. A folder's own files are added before those of its subfolders. An error in a
    ''' subfolder shows a message, but the caller still returns True.
    ''' </summary>
    Public Function GetSubFileCollection(ByVal inPath As String) As Boolean
        Dim outVal As Boolean = False
        Dim I As Integer
        Dim UB As Integer
        Dim LB As Integer
        Dim FilePaths() As String
        Dim FolderPaths() As String

        Try
            If Directory.Exists(inPath) Then
                FilePaths = Directory.GetFiles(inPath)
                For Each FilePath As String In FilePaths
                    colFiles.Add(FilePath)
                Next
                FolderPaths = Directory.GetDirectories(inPath)
                LB = LBound(FolderPaths)
                UB = UBound(FolderPaths)
                ' Results of the nested calls are ignored; each call reports its own errors.
                For I = LB To UB
                    GetSubFileCollection(FolderPaths(I))
                Next I
                outVal = True
            End If
        Catch ex As Exception
            MsgBox("GetSubFiles Exception: " & ex.Message)
        End Try
        GetSubFileCollection = outVal
    End Function

    ''' <summary>
    ''' Returns every folder path under inPath, at any depth, but not inPath itself. Returns Nothing
    ''' if inPath does not exist.
    ''' </summary>
    Public Function GetSubFolders(ByVal inPath As String) As String()
        GetSubFolders = Nothing
        Try
            colFolders = New Collection
            If GetSubFolderCollection(inPath) Then
                Dim FolderPaths(0) As String
                mArray.FromCollection(colFolders, FolderPaths)
                Return FolderPaths
            End If
        Catch ex As Exception
            MsgBox("GetSubFolderException: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' All direct children are added before any of them is searched. So if A holds B and C, and B
    ''' holds D, the order is B, C, D.
    ''' </summary>
    Private Function GetSubFolderCollection(ByVal inPath As String) As Boolean
        Dim outVal As Boolean = False
        Dim I As Integer
        Dim UB As Integer
        Dim LB As Integer
        Dim FolderPaths() As String

        Try
            If Directory.Exists(inPath) Then
                FolderPaths = Directory.GetDirectories(inPath)
                For Each FolderPath As String In FolderPaths
                    colFolders.Add(FolderPath)
                Next
                LB = LBound(FolderPaths)
                UB = UBound(FolderPaths)
                For I = LB To UB
                    GetSubFolderCollection(FolderPaths(I))
                Next I
                outVal = True
            End If
        Catch ex As Exception
            MsgBox("GetSubFolders Exception: " & ex.Message)
        End Try
        GetSubFolderCollection = outVal
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash or the system's own separator. Example:
    ''' "C:\a\b.txt" gives "b.txt". A trailing backslash gives "", and on Windows a path with only
    ''' forward slashes comes back whole. Returns "" on exception.
    ''' </summary>
    Public Function GetFolderFromPath(ByVal inPath As String) As String
        Dim outFolder As String = ""
        Dim folders() As String
        Try
            folders = inPath.Split("\"c, Path.DirectorySeparatorChar)
            outFolder = folders(UBound(folders))
        Catch ex As Exception

        End Try
        Return outFolder
    End Function

    ''' <summary>
    ''' Returns the file name without folder or last extension. For example, "C:\x\report.v2.txt"
    ''' gives "report.v2". Returns "" on exception.
    ''' </summary>
    Public Function GetBaseName(ByVal inFileName As String) As String
        Dim outName As String
        Try
            outName = Path.GetFileNameWithoutExtension(inFileName)
        Catch ex As Exception
            outName = ""
        End Try
        Return outName
    End Function

    Public Function GetExtension(ByVal inFileName As String) As String
        Dim outExt As String
        Try
            outExt = Path.GetExtension(inFileName)
        Catch ex As Exception
            outExt = ""
        End Try
        Return outExt
    End Function

    ''' <summary>
    ''' Creates each missing level of a backslash-separated path, then reports whether the full path
    ''' exists. For "C:\a\b" it starts from "C:", then checks "C:\a", then "C:\a\b". There is no Try
    ''' block, so errors from CreateDirectory reach the caller.
    ''' </summary>
    Public Function CreatePath(ByVal inPath As String) As Boolean
        Dim outVal As Boolean = False
        Dim I As Long
        Dim UB As Long
        Dim LB As Long
        Dim PathSegments() As String
        Dim NewPath As String

        If Directory.Exists(inPath) Then
            outVal = True
        Else
            ' Only backslashes split the path, so run paths with forward slashes through
            ' FormatPath first.
            PathSegments = Split(inPath, "\")
            LB = LBound(PathSegments) + 1
            UB = UBound(PathSegments)
            NewPath = PathSegments(LB - 1)
            For I = LB To UB
                NewPath = NewPath + "\" + PathSegments(I)
                If Not Directory.Exists(NewPath) Then
                    Directory.CreateDirectory(NewPath)
                End If
            Next I
            outVal = Directory.Exists(inPath)
        End If
        Return (outVal)
    End Function

    ''' <summary>
    ''' Does nothing when the file is missing, and any error is silently ignored.
    ''' </summary>
    Public Sub SetReadOnly(ByVal iFile As String, Optional ByVal AsReadOnly As Boolean = True)
        Try
            If (IO.File.Exists(iFile) = True) Then
                If (AsReadOnly = True) Then
                    ' vbReadOnly replaces the whole attribute set, so any other flags the file had
                    ' are dropped.
                    SetAttr(iFile, vbReadOnly)
                Else
                    SetAttr(iFile, vbNormal)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes strName.lnk on the current user's desktop, pointing at strApp with the given
    ''' arguments and icon, and uses strApp's parent folder as the working folder. Any exception,
    ''' such as a root path that has no parent, gives False.
    ''' </summary>
    Public Function CreateShortcut(ByVal strName As String,
                                   ByVal strApp As String,
                                   ByVal strArgs As String,
                                   ByVal strIcon As String) As Boolean

        Dim strShortcutPath As String
        Dim oWshShell As WshShell
        Dim oWshShortcut As WshShortcut

        Try
            ' The shell object is created from its ProgId at run time.
            oWshShell = CreateObject("WScript.Shell")
            strShortcutPath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, strName + ".lnk")

            ' Deleting first ensures that no setting from an older shortcut with the same name
            ' carries over into the new one.
            If (File.Exists(strShortcutPath)) Then
                File.Delete(strShortcutPath)
            End If

            oWshShortcut = oWshShell.CreateShortcut(strShortcutPath)

            With oWshShortcut
                .TargetPath = strApp
                .Arguments = strArgs
                .IconLocation = strIcon
                .WorkingDirectory = Directory.GetParent(strApp).ToString
                .Save()
            End With

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
