''' <summary>
''' Lists the compatible releases found; the one chosen becomes myTrainingApp and configures the
''' main window as a single installed release does at start.
''' </summary>
Public Class frmMicroStationVersions

    Private Sub frmMicroStationVersions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For Each App As clsBentley.ApplicationInfo In myTrainingApps
            lvVersions.Items.Add(New ListViewItem({App.Name, App.Version, App.AppPath & App.AppExe,
                                                   App.AppExeExists.ToString, App.WorkspacePathExists.ToString,
                                                   App.SystemPathExists.ToString}))
        Next

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        If lvVersions.SelectedIndices.Count = 1 Then
            MainForm.SelectTrainingApp(myTrainingApps(lvVersions.SelectedIndices(0)))
        End If

    End Sub

End Class
