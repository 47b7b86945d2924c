''' <summary>
''' Lists folders and files through FileSystemObject.
''' </summary>
Public Class clsFileSearch

    Private objFSO As IWshRuntimeLibrary.FileSystemObject   'Create a FileSystemObject object
    Private objFiles As IWshRuntimeLibrary.Files            'Create a Files object for files within
    Private objFile As IWshRuntimeLibrary.File              '  the folder specified.
    Private objFolders As IWshRuntimeLibrary.Folders        'Create a Folders object for the Folder
    Private objFolder As IWshRuntimeLibrary.Folder          '  specified. The folder specified is done in code.
    Private lngFNAMEScntr As Long                           'Tracking counter for the FNAMES and PPTRS arrays. It's the value returned in the function.
    'Our Purpose: Return file names and pointer values for those file names.

    Public Sub New()
        objFSO = New IWshRuntimeLibrary.FileSystemObject
    End Sub

    Public Sub LogPath(ByVal strPARENT As String, ByRef strFNAMES() As String, ByRef lngPptrs() As Long, ByRef strPaths() As String)
        '---------------------------------------------------------------------------
        'THIS SEARCH STARTS IN THE GIVEN PARENT FOLDER WHICH WILL NOT BE INCLUDED.
        'wHAT IS COLLECTED ARE ALL THE FILENAMES FROM THIS FOLDER ON DOWN.
        'THIS VERSION LOADS UP ALL ARRAYS TO KEEP TRACK OF THE FOLDER NAME FOR
        'EACH FILE NAME. THIS BECOMES NECESSARY AS FILES WILL BE SEARCHED FOR 
        'WITHIN THE MATCHING FOLDER. FURTHERMORE, THE FOLDER MATCHES ARE DONE
        'ON THE LAST PD FOLDER NAME. COMPACT, BUT NOT VERY REAL.
        '---------------------------------------------------------------------------
        '
        'VARIABLES:
        'strPARENT - Parent folder to begin search from.
        'strfNAMES  - The file names found
        'lngPptrs   - The pointer value for each FNAME.
        '---------------------------------------------------------------------------
        Dim lngPpntr As Long    'the pointer that indicates the current sub path being searched
        Dim lngSbscntr As Long 'counts the number of folder areas found

        ' A missing parent leaves every array and the counter untouched.
        If Not objFSO.FolderExists(strPARENT) Then Exit Sub

        lngSbscntr = 0
        lngPpntr = 0
        lngFNAMEScntr = 0

        ' Entry 0 is the parent itself. Every entry ends with "\", so a file's full path is
        ' strPaths(lngPptrs(i)) & strFNAMES(i).
        ReDim strPaths(0)
        strPaths(0) = IFBACKSLASH(strPARENT)

        ReDim strFNAMES(0)
        ReDim lngPptrs(0)

        ' strPaths works as a queue: lngPpntr reads the next folder while subfolders are appended
        ' at lngSbscntr. The loop ends once every queued folder has been read, giving a
        ' breadth-first walk.
        Do
            objFolders = objFSO.GetFolder(strPaths(lngPpntr)).SubFolders
            For Each objFolder In objFolders
                lngSbscntr = lngSbscntr + 1
                ReDim Preserve strPaths(0 To lngSbscntr) ' MAKE ARRAY BIGGER TO FIT INCOMING
                strPaths(lngSbscntr) = strPaths(lngPpntr) & objFolder.Name & "\"
            Next

            objFiles = objFSO.GetFolder(strPaths(lngPpntr)).Files
            For Each objFile In objFiles
                ' With no files at all, strFNAMES keeps one empty entry while Count is 0, so
                ' Count, not the array length, gives the number of files.
                ReDim Preserve strFNAMES(0 To lngFNAMEScntr)
                strFNAMES(lngFNAMEScntr) = objFile.Name         'note the file name

                ReDim Preserve lngPptrs(0 To lngFNAMEScntr)
                ' Files directly in the parent get pointer 0.
                lngPptrs(lngFNAMEScntr) = lngPpntr              'note the pointer to its folder path
                lngFNAMEScntr = lngFNAMEScntr + 1               'increment tracking counter
            Next

            lngPpntr = lngPpntr + 1
        Loop Until lngPpntr > lngSbscntr
    End Sub

    ''' <summary>
    ''' Only the direct subfolders of strPARENT are listed. Entry 0 is the parent without a trailing
    ''' backslash, and the others are joined to it with "\".
    ''' </summary>
    Public Sub GetFolders(ByVal strPARENT As String, ByRef strPaths() As String)
        'THIS SEARCH STARTS IN THE GIVEN PARENT FOLDER WHICH WILL NOT BE INCLUDED.
        'wHAT IS COLLECTED ARE ALL THE FolderNames from this folder ON DOWN.
        '---------------------------------------------------------------------------
        Dim lngNumsub As Long   'running tab of the total num of subs
        Dim lngPpntr As Long    'the pointer that indicates the current sub path being searched

        If Not objFSO.FolderExists(strPARENT) Then Exit Sub

        lngNumsub = 0
        lngPpntr = 0
        ' Count reads 0 after this call.
        lngFNAMEScntr = 0

        ReDim strPaths(0)
        strPaths(0) = RemoveBACKSLASH(strPARENT)

        objFolders = objFSO.GetFolder(strPaths(lngPpntr)).SubFolders

        For Each objFolder In objFolders
            lngNumsub = lngNumsub + 1
            ReDim Preserve strPaths(0 To lngNumsub) ' MAKE ARRAY BIGGER TO FIT INCOMING
            strPaths(lngNumsub) = strPaths(lngPpntr) & "\" & objFolder.Name
        Next

    End Sub

    ''' <summary>
    ''' The number of files found by the last LogPath call.
    ''' </summary>
    ReadOnly Property Count() As Long
        Get
            Count = lngFNAMEScntr
        End Get
    End Property

    ''' <summary>
    ''' Example: "C:\x" gives "C:\x\", and "C:\x\" is returned unchanged.
    ''' </summary>
    Private Function IFBACKSLASH(ByVal strX As String) As String
        'RETURNS STRING WITH BACKSLASH ATTACHED IF NEEDED
        Dim outval As String
        Try
            outval = IIf(Right(strX, 1) = "\", strX, strX & "\")
        Catch ex As Exception
            outval = ""
        End Try
        Return outval
    End Function

    ''' <summary>
    ''' Only one trailing backslash is removed. Example: "C:\" gives "C:".
    ''' </summary>
    Private Function RemoveBACKSLASH(ByVal strX As String) As String
        'RETURNS STRING WITH TRAILING BACKSLASH REMOVED IF PRESENT
        Try
            If Right(strX, 1) = "\" Then
                RemoveBACKSLASH = Mid(strX, 1, Len(strX) - 1)
            Else
                RemoveBACKSLASH = strX
            End If
        Catch ex As Exception
            RemoveBACKSLASH = ""
        End Try
    End Function

End Class
