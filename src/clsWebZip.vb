' Provides shell helpers to open a URL or a pre-filled mailto link, downloads files with
' WebClient, extracts zip archives, and builds a zip archive incrementally. The zip-building
' methods share the myZip field: CreateZipFile must run first, then AddToZipFile calls or the
' one-argument UnZipFile can work on that archive. Failures are caught and reported as False, with
' a message box only in the URL, e-mail and zip-building methods.
Imports System.IO
Imports Ionic.Zip

Public Class clsWebZip

    ''' <summary>
    ''' Archive created by CreateZipFile; it stays Nothing until then.
    ''' </summary>
    Private myZip As ZipFile

    Public Function OpenURL(ByVal strURL As String) As Boolean
        Try
            Process.Start(strURL)
            OpenURL = True
        Catch ex As Exception
            MsgBox("OpenURL Exception: " & ex.Message)
            OpenURL = False
        End Try

    End Function

    Public Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean
        Try
            Dim strURL As String = EmailAddress
            If LCase(Left(strURL, 7)) <> "mailto:" Then strURL = "mailto:" & strURL

            If Subject <> "" Then
                strURL &= "?subject=" & Uri.EscapeDataString(Subject)
            End If
            If Body <> "" Then
                strURL &= IIf(Subject = "", "?", "&")
                strURL &= "body=" & Uri.EscapeDataString(Body)
            End If

            Process.Start(strURL)
            OpenEmail = True
        Catch ex As Exception
            MsgBox("OpenEmail Exception: " & ex.Message)
            OpenEmail = False
        End Try

    End Function

    Public Function DownloadFile(ByVal baseURLAddress As String, ByVal fileName As String, ByVal outPath As String) As Boolean
        Try
            Using WebClient As New Net.WebClient
                ' A relative fileName is resolved against this base address.
                WebClient.BaseAddress = baseURLAddress
                WebClient.DownloadFile(fileName, outPath)
            End Using
            ' Success is judged by the output file existing, not only by the call returning.
            Return File.Exists(outPath)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function DownloadFile(ByVal inFileURL As String, ByVal outFilePath As String) As Boolean
        Try
            Using myWebClient As New Net.WebClient
                myWebClient.DownloadFile(inFileURL, outFilePath)
            End Using
            Return File.Exists(outFilePath)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function DownloadAndUnZip(ByVal ZipFileURL As String, ByVal OutputZipFileName As String, ByVal unzipPath As String) As Boolean
        Try

            ' Extraction runs only if the download produced a file.
            If DownloadFile(ZipFileURL, OutputZipFileName) Then
                Return UnZipFile(OutputZipFileName, unzipPath)
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function IsInsideFolder(ByVal baseFolder As String, ByVal entryName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        ' The trailing separator stops "C:\out" from matching a target such as "C:\outside\x".
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
        Dim targetPath As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        ' With base "C:\out\", entry "..\a.txt" resolves to "C:\a.txt" and fails this prefix test.
        Return targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function UnZipFile(ByVal zipFileName As String, ByVal unzipPath As String) As Boolean
        Try
            Using zip As ZipFile = ZipFile.Read(zipFileName)
                Dim e As ZipEntry
                ' Every entry is checked before any is extracted, so an archive with one outside
                ' entry writes nothing.
                For Each e In zip
                    If Not IsInsideFolder(unzipPath, e.FileName) Then Return False
                Next
                For Each e In zip
                    ' Existing files are replaced without a prompt.
                    e.Extract(unzipPath, ExtractExistingFileAction.OverwriteSilently)
                    System.Threading.Thread.Sleep(2)
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function UnZipFile(ByVal unzipPath As String) As Boolean
        Try
            ' Reads the file saved by CreateZipFile. If myZip is still Nothing, the exception is
            ' caught and the method returns False.
            Using zip As ZipFile = ZipFile.Read(myZip.Name)
                Dim e As ZipEntry
                For Each e In zip
                    If Not IsInsideFolder(unzipPath, e.FileName) Then Return False
                Next
                For Each e In zip
                    e.Extract(unzipPath, ExtractExistingFileAction.OverwriteSilently)
                    System.Threading.Thread.Sleep(2)
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CreateZipFile(ByVal ZipFileName As String) As Boolean
        Try
            ' Any old file is deleted first so that an empty archive is written. This also gives
            ' myZip the path that later Save calls reuse.
            If File.Exists(ZipFileName) Then File.Delete(ZipFileName)
            myZip = New ZipFile
            myZip.Save(ZipFileName)
            Return File.Exists(ZipFileName)
        Catch ex As Exception
            MsgBox("CreateZipFile Exception: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function AddToZipFile(ByVal fileName As String) As Boolean
        AddToZipFile = False
        Try
            ' A missing file returns False without a message.
            If Not File.Exists(fileName) Then Exit Function
            myZip.AddFile(fileName)
            ' Each call rewrites the whole archive on disk.
            myZip.Save()
            AddToZipFile = True
        Catch ex As Exception
            MsgBox("AddToZipFile Exception: " & ex.Message)
        End Try
    End Function

    Public Function AddToZipFile(ByVal fileArray() As String) As Boolean
        Try
            For i As Integer = 0 To UBound(fileArray)
                ' Missing paths are skipped silently, so the result can be True even when nothing
                ' was added.
                If File.Exists(fileArray(i)) Then myZip.AddFile(fileArray(i))
            Next
            myZip.Save()
            AddToZipFile = True
        Catch ex As Exception
            MsgBox("AddToZipFile Exception: " & ex.Message)
            Return False
        End Try
    End Function

End Class
