' Runs the installer's main window, where the user picks training courses and starts installing
' them. On load the form registers itself as MainForm and calls App_Start, then chooses a release
' from the detected installations; SelectTrainingApp and UpdateCourseSelections decide which
' course boxes are enabled and checked. A course box is enabled only when myTraining reports files
' for that course, unless the download option is on, which enables every box. At install time
' FormCollect copies each box's state into myTraining by course ID, and ProcessInstalls then runs
' with the download flag. The form shares state through the globals MainForm, myTraining,
' myTrainingApp and frmUVersions.
Imports Ionic.Zip
Imports Microsoft.Win32

Public Class frmMain

    ''' <summary>
    ''' Order matters here: the form reference is stored first, startup is checked next, and only
    ''' then are the labels and course boxes prepared.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' MainForm is assigned before App_Start runs, so it is already set during that call.
        MainForm = Me
        ' When startup fails the form closes at once, and none of the labels or boxes below are
        ' set up.
        If Not App_Start() Then
            Me.Close()
            Exit Sub
        End If

        lblOutFolder.Text = myTraining.TrainingPath
        lblCopyright.Text = "© CyneLia " & Now.Year.ToString & " All Rights Reserved - Installer version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Revision.ToString

        ' Every course box starts disabled and stays that way until a release is accepted by
        ' SelectTrainingApp or the download box is ticked. The administrator mapping box is
        ' hidden, but the other helpers still set its Enabled and Checked values.
        EnableAll(False)
        ckCourse_map_administrator.Visible = False

        ' With no compatible release, the boxes stay disabled. With exactly one, it is applied
        ' automatically. With several, nothing is enabled until the user picks one.
        Select Case myBentley.TrainingAppCount
            Case 0
                ' Not install compatible version found
                lblVersion.Text = "MicroStation V8i(SELECTseries) compatible release not found"
            Case 1
                ' Select ONLY installed application
                SelectTrainingApp(myTrainingApps(0))
            Case Else
                lblVersion.Text = "Multiple compatible applications are installed - Select one"
        End Select

    End Sub

    ''' <summary>
    ''' Configures the window for one release, at start or when chosen in the versions window.
    ''' </summary>
    Friend Sub SelectTrainingApp(ByVal TrainingApp As clsBentley.ApplicationInfo)

        ' All three checks must pass. If any fails, only the label changes, and myTrainingApp
        ' keeps whatever value it held before.
        If TrainingApp.AppExeExists And TrainingApp.WorkspacePathExists And TrainingApp.SystemPathExists Then
            ' The course boxes are refreshed before myTrainingApp is assigned. In the shown code
            ' they depend only on myTraining.
            UpdateCourseSelections()
            myTrainingApp = TrainingApp
            lblVersion.Text = myTrainingApp.Name & " - " & myTrainingApp.Version
        Else
            ' Not install compatible version found
            lblVersion.Text = "MicroStation V8i(SELECTseries) compatible release not found"
        End If

    End Sub

    ''' <summary>
    ''' When courses are available, the boxes follow the files that exist, and they are checked
    ''' automatically only if fewer than three courses are available. For example, with 2 courses
    ''' both are checked, while with 5 the user chooses. When no course is available, turning on
    ''' download raises ckDownload_CheckedChanged, which enables every box. That event fires only if
    ''' the box was not already checked.
    ''' </summary>
    Sub UpdateCourseSelections()

        If myTraining.CoursesAvailable > 0 Then
            ' Enable courses based on existing files
            EnableByExistingFiles()
            ' Select all enabled
            If myTraining.CoursesAvailable < 3 Then
                SelectAllByEnabled()
            End If
        Else
            ' Make use of download if enabled
            ckDownload.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Each link hands a URL or mailto address to the shell, which opens it in the system's default
    ''' handler.
    ''' </summary>
    Private Sub llTrainingPage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTrainingPage.LinkClicked
        Process.Start("http://cadvendor.example/training")
    End Sub

    Private Sub llWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llWebsite.LinkClicked
        Process.Start("http://cadvendor.example")
    End Sub

    Private Sub llContact_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llContact.LinkClicked
        Process.Start("mailto:info@cadvendor.example?subject=Contact from CyneLia Training Installer")
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each box's Enabled value comes from whether myTraining reports files for its course ID.
    ''' Checked is left untouched, so a box can end up disabled but still checked. FormCollect
    ''' ignores such boxes because it combines Checked with Enabled.
    ''' </summary>
    Private Sub EnableByExistingFiles()

        With Me
            .ckCourse_ir_site.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idIR_Site)
            .ckCourse_ir_survey.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idIR_Survey)
            .ckCourse_ir_dataacq.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idIR_DataAcquisition)
            .ckCourse_ir_surface.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idIR_SurfaceCreation)

            .ckCourse_map_finishing.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idMap_Finish)
            .ckCourse_map_fund.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idMap_Fund)

            .ckCourse_ustn_geotools.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_GeoTools)
            .ckCourse_ustn_Descartes.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_Descartes)

            .ckCourse_map_administrator.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idMap_Admin)

            .ckCourse_ustn_fund_civil.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_Fund_Civil)
            .ckCourse_ustn_intermediate.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_Intermediate)
            .ckCourse_ustn_administrator.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_Admin)
            .ckCourse_ustn_powertools.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_PowerTools)
            .ckCourse_ustn_printorg.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_PrintOrg)
            .ckCourse_ustn_update.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_Update_Civil)
            .ckCourse_ustn_vba.Enabled = myTraining.FilesExistForID(clsTrainingInstalls.CourseID.idUstn_VBA)
        End With

    End Sub

    ''' <summary>
    ''' Sets Enabled on all sixteen course boxes at once. Checked is not touched.
    ''' </summary>
    Private Sub EnableAll(ByVal iValue As Boolean)

        With Me
            .ckCourse_ir_site.Enabled = iValue
            .ckCourse_ir_survey.Enabled = iValue
            .ckCourse_ir_surface.Enabled = iValue
            .ckCourse_ir_dataacq.Enabled = iValue

            .ckCourse_map_finishing.Enabled = iValue
            .ckCourse_map_fund.Enabled = iValue

            .ckCourse_ustn_geotools.Enabled = iValue
            .ckCourse_map_administrator.Enabled = iValue
            .ckCourse_ustn_Descartes.Enabled = iValue

            .ckCourse_ustn_fund_civil.Enabled = iValue
            .ckCourse_ustn_intermediate.Enabled = iValue
            .ckCourse_ustn_administrator.Enabled = iValue
            .ckCourse_ustn_powertools.Enabled = iValue
            .ckCourse_ustn_printorg.Enabled = iValue
            .ckCourse_ustn_update.Enabled = iValue
            .ckCourse_ustn_vba.Enabled = iValue
        End With

    End Sub

    ''' <summary>
    ''' Sets Checked on every box whether or not it is enabled. In the shown code it is only called
    ''' with False, by Clear All.
    ''' </summary>
    Private Sub SelectAll(ByVal iValue As Boolean)

        With Me
            .ckCourse_ir_site.Checked = iValue
            .ckCourse_ir_survey.Checked = iValue
            .ckCourse_ir_surface.Checked = iValue
            .ckCourse_ir_dataacq.Checked = iValue

            .ckCourse_map_finishing.Checked = iValue
            .ckCourse_map_fund.Checked = iValue

            .ckCourse_ustn_geotools.Checked = iValue
            .ckCourse_map_administrator.Checked = iValue
            .ckCourse_ustn_Descartes.Checked = iValue

            .ckCourse_ustn_fund_civil.Checked = iValue
            .ckCourse_ustn_intermediate.Checked = iValue
            .ckCourse_ustn_administrator.Checked = iValue
            .ckCourse_ustn_powertools.Checked = iValue
            .ckCourse_ustn_printorg.Checked = iValue
            .ckCourse_ustn_update.Checked = iValue
            .ckCourse_ustn_vba.Checked = iValue
        End With

    End Sub

    ''' <summary>
    ''' Makes each box's Checked match its Enabled, so disabled courses are also cleared.
    ''' </summary>
    Private Sub SelectAllByEnabled()

        With Me
            .ckCourse_ir_site.Checked = .ckCourse_ir_site.Enabled
            .ckCourse_ir_survey.Checked = .ckCourse_ir_survey.Enabled
            .ckCourse_ir_surface.Checked = .ckCourse_ir_surface.Enabled
            .ckCourse_ir_dataacq.Checked = .ckCourse_ir_dataacq.Enabled

            .ckCourse_map_finishing.Checked = .ckCourse_map_finishing.Enabled
            .ckCourse_map_fund.Checked = .ckCourse_map_fund.Enabled

            .ckCourse_ustn_geotools.Checked = .ckCourse_ustn_geotools.Enabled
            .ckCourse_map_administrator.Checked = ckCourse_map_administrator.Enabled
            .ckCourse_ustn_Descartes.Checked = .ckCourse_ustn_Descartes.Enabled

            .ckCourse_ustn_fund_civil.Checked = .ckCourse_ustn_fund_civil.Enabled
            .ckCourse_ustn_intermediate.Checked = .ckCourse_ustn_intermediate.Enabled
            .ckCourse_ustn_administrator.Checked = .ckCourse_ustn_administrator.Enabled
            .ckCourse_ustn_powertools.Checked = .ckCourse_ustn_powertools.Enabled
            .ckCourse_ustn_printorg.Checked = .ckCourse_ustn_printorg.Enabled
            .ckCourse_ustn_update.Checked = .ckCourse_ustn_update.Enabled
            .ckCourse_ustn_vba.Checked = .ckCourse_ustn_vba.Enabled
        End With

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click

        SelectAllByEnabled()

    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click

        SelectAll(False)

    End Sub

    ''' <summary>
    ''' Loops over course IDs 1 to CourseCount and records in myTraining whether each course should
    ''' be installed. IDs that have no checkbox here, and idMap_Admin, are always set to False. Any
    ''' other course is set only if its box is both checked and enabled. An ID that no Case matches
    ''' keeps the flag it already had. For example, if only the enabled fundamentals mapping box is
    ''' checked, only idMap_Fund becomes True, and the function returns True.
    ''' </summary>
    Private Function FormCollect() As Boolean

        Dim bInstallFiles As Boolean = False
        Dim i As Int64

        ' Course list
        For i = 1 To myTraining.CourseCount
            ' item
            Select Case i
                Case clsTrainingInstalls.CourseID.idIR_Fund
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idIR_RoadwayDesigner
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idIR_Site : myTraining.SetInstallFilesForID(i, ckCourse_ir_site.Checked And ckCourse_ir_site.Enabled)
                Case clsTrainingInstalls.CourseID.idIR_Survey : myTraining.SetInstallFilesForID(i, ckCourse_ir_survey.Checked And ckCourse_ir_survey.Enabled)
                Case clsTrainingInstalls.CourseID.idIR_SurfaceCreation : myTraining.SetInstallFilesForID(i, ckCourse_ir_surface.Checked And ckCourse_ir_surface.Enabled)
                Case clsTrainingInstalls.CourseID.idIR_DataAcquisition : myTraining.SetInstallFilesForID(i, ckCourse_ir_dataacq.Checked And ckCourse_ir_dataacq.Enabled)
                Case clsTrainingInstalls.CourseID.idIR_Update
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idMap_Admin, clsTrainingInstalls.CourseID.idMap_Cadastral
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idMap_Finish : myTraining.SetInstallFilesForID(i, ckCourse_map_finishing.Checked And ckCourse_map_finishing.Enabled)
                Case clsTrainingInstalls.CourseID.idMap_Fund : myTraining.SetInstallFilesForID(i, ckCourse_map_fund.Checked And ckCourse_map_fund.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_Admin : myTraining.SetInstallFilesForID(i, ckCourse_ustn_administrator.Checked And ckCourse_ustn_administrator.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_Fund_Arch : myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idUstn_Fund_Civil : myTraining.SetInstallFilesForID(i, ckCourse_ustn_fund_civil.Checked And ckCourse_ustn_fund_civil.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_Intermediate : myTraining.SetInstallFilesForID(i, ckCourse_ustn_intermediate.Checked And ckCourse_ustn_intermediate.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_GeoTools : myTraining.SetInstallFilesForID(i, ckCourse_ustn_geotools.Checked And ckCourse_ustn_geotools.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_PowerTools : myTraining.SetInstallFilesForID(i, ckCourse_ustn_powertools.Checked And ckCourse_ustn_powertools.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_PowerUser
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idUstn_PrintOrg : myTraining.SetInstallFilesForID(i, ckCourse_ustn_printorg.Checked And ckCourse_ustn_printorg.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_Raster
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idUstn_Update_Arch
                    myTraining.SetInstallFilesForID(i, False)
                Case clsTrainingInstalls.CourseID.idUstn_Update_Civil : myTraining.SetInstallFilesForID(i, ckCourse_ustn_update.Checked And ckCourse_ustn_update.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_VBA : myTraining.SetInstallFilesForID(i, ckCourse_ustn_vba.Checked And ckCourse_ustn_vba.Enabled)
                Case clsTrainingInstalls.CourseID.idUstn_Descartes
                    myTraining.SetInstallFilesForID(i, ckCourse_ustn_Descartes.Checked And ckCourse_ustn_Descartes.Enabled)
            End Select

            ' The flag is read back from myTraining rather than from the box, so an ID that no
            ' Case matched still counts through its stored value.
            bInstallFiles = bInstallFiles Or myTraining.InstallFilesForID(i)
        Next

        ' When nothing is selected, the user is warned, and False stops btnInstall_Click before
        ' any install runs.
        If Not bInstallFiles Then
            MsgBox("Please select a course to install", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        End If

        ' Return
        Return bInstallFiles

    End Function

    ''' <summary>
    ''' Closes any open versions window, collects the selection, then runs the installs. The form
    ''' closes only if collection and ProcessInstalls both return True; otherwise the cursor returns
    ''' to the arrow and the window stays open.
    ''' </summary>
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click

        If Not IsNothing(frmUVersions) Then
            frmUVersions.Close()
        End If

        Cursor = Cursors.WaitCursor
        If FormCollect() Then
            If myTraining.ProcessInstalls(ckDownload.Checked) Then
                Me.Close()
            End If
        End If
        Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Shows the instance already held in frmUVersions without creating a new one, unlike
    ''' btnInstalledVersions_Click.
    ''' </summary>
    Private Sub btnVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmUVersions.Show()
    End Sub

    ''' <summary>
    ''' Ticking download enables every course, since its files can be fetched. Clearing it restricts
    ''' the boxes again to courses whose files exist. Checked states are left as they are.
    ''' </summary>
    Private Sub ckDownload_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDownload.CheckedChanged

        If ckDownload.Checked Then
            EnableAll(True)
        Else
            EnableByExistingFiles()
        End If

    End Sub

    Private Sub btnInstalledVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstalledVersions.Click

        ' Each click creates a new versions window. The reference to any earlier instance is
        ' replaced, so btnInstall_Click closes only the most recent one.
        frmUVersions = New frmMicroStationVersions
        frmUVersions.Show()

    End Sub
End Class
