''' <summary>
''' The CyneLia extras: the downloads folder's Extras tree goes into the training workspace.
''' </summary>
Public Class clsCyneLia_Extras

    ''' <summary>
    ''' Copies TrainingDownloads\Extras into the workspace, overwriting. Nothing is done when there is
    ''' no Extras folder.
    ''' </summary>
    Public Sub App_Configure()
        Dim ExtrasPath As String = IO.Path.Combine(myTraining.TrainingDownloads, "Extras")
        If IO.Directory.Exists(ExtrasPath) Then
            Dim FilesAndFolders As New clsFilesAndFolders
            FilesAndFolders.CopyFolder(ExtrasPath, myTraining.WorkspacePath)
        End If
    End Sub

End Class
