Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Public Class clsTrainingInstalls

    Private Const mMAX_COURSEID As Integer = CourseID.idMax
    Private Const mLABFILES_URL As String = "http://www.cynelia.example/downloads/labfiles/"

    Public Enum CourseID As Integer
        idCurrent = 0
        idUstn_Fund_Civil = 1
        idUstn_Fund_Arch = 2
        idUstn_Update_Civil = 3
        idUstn_Update_Arch = 4
        idUstn_GeoTools = 5
        idUstn_PowerTools = 6
        idUstn_PowerUser = 7
        idUstn_PrintOrg = 8
        idUstn_Raster = 9
        idUstn_VBA = 10
        idUstn_Admin = 11
        idUstn_Intermediate = 12
        idIR_Fund = 13
        idIR_Update = 14
        idIR_Site = 15
        idIR_Survey = 16
        idIR_RoadwayDesigner = 17
        idIR_DataAcquisition = 18
        idIR_SurfaceCreation = 19
        idIR_Intermediate = 20
        idIR_Advanced = 21
        idMap_Fund = 22
        idMap_Finish = 23
        idMap_Admin = 24
        idMap_Cadastral = 25
        idUstn_Descartes = 26
        idMax = 26
    End Enum

    Private Structure CourseInfo
        Public ID As CourseID
        Public CoursePathIn As String
        Public CoursePathOut As String
        Public SupplementalFolders As String
        Public SupplementalParentIn As String
        Public SupplementalParentOut As String
        Public WorkspacePathIn As String
        Public WorkspacePathOut As String
        Public ApplicationPath As String
        Public ConfigUser As String
        Public ConfigProject As String
        Public ConfigInterface As String
        Public TrainingApplication As String
        Public TrainingClass As String
        Public Discipline As String
        Public ShortcutName As String
        Public ClassName As String
        Public InstallFiles As Boolean
        Public FilesExist As Boolean
        Public InstallCompleted As Boolean
        Public ZipFileName As String
    End Structure

    Private mMyCourses As CourseInfo()
    Private mIni As clsIniFile
    Private mstrTrainingPath As String
    Private mstrWorkspacePath As String
    Private mstrTrainingDownloads As String
    Private mCoursesAvailable As Integer
    Private mMyFSO As New IWshRuntimeLibrary.FileSystemObject
    Private mFilesAndFolders As New clsFilesAndFolders
    Private WorkspaceFolders() As String = {"Interfaces", "Prefs", "Projects", "Standards", "Users"}

    Public Sub New()
        InitClasses()
    End Sub

    Private Function InitClasses() As Boolean
        Dim intI As Integer
        Dim strKeyName As String
        mIni = New clsIniFile
        mIni.FileName = Path.Combine(My.Application.Info.DirectoryPath, "CyneLia_Training.ini")

        If Not File.Exists(mIni.FileName) Then
            MsgBox(".ini File not found: " & mIni.FileName)
            Return InitClasses

        End If
        mIni.OpenIni("", True)
        mIni.CloseIni(True)
        mstrTrainingPath = mIni.GetKeyValue("ECAD_TRAINING", "GENERAL")
        mstrWorkspacePath = mIni.GetKeyValue("ECAD_WORKSPACE", "GENERAL")
        mstrTrainingDownloads = Path.Combine(mIni.GetKeyValue("ECAD_DOWNLOADS", "GENERAL"), "CyneLia")

        mCoursesAvailable = 0
        ReDim mMyCourses(mMAX_COURSEID)
        For intI = 1 To mMAX_COURSEID
            strKeyName = ""
            Select Case intI
                Case CourseID.idIR_Advanced
                    strKeyName = "IR_Advanced"
                Case CourseID.idIR_Intermediate
                    strKeyName = "IR_Intermediate"
                Case CourseID.idIR_DataAcquisition
                    strKeyName = "IR_DataAcquisition"
                Case CourseID.idIR_SurfaceCreation
                    strKeyName = "IR_SurfaceCreation"
                Case CourseID.idIR_Fund
                    strKeyName = "IR_Fund"
                Case CourseID.idIR_RoadwayDesigner
                    strKeyName = "IR_RoadwayDesigner"
                Case CourseID.idIR_Site
                    strKeyName = "IR_Site"
                Case CourseID.idIR_Survey
                    strKeyName = "IR_Survey"
                Case CourseID.idIR_Update
                    strKeyName = "IR_Update"
                Case CourseID.idMap_Admin
                    strKeyName = "Map_Admin"
                Case CourseID.idMap_Cadastral
                    strKeyName = "Map_Cadastral"
                Case CourseID.idMap_Finish
                    strKeyName = "Map_Finish"
                Case CourseID.idMap_Fund
                    strKeyName = "Map_Fund"
                Case CourseID.idUstn_Admin
                    strKeyName = "Ustn_Admin"
                Case CourseID.idUstn_Fund_Arch
                    strKeyName = "Ustn_Fund_Arch"
                Case CourseID.idUstn_Fund_Civil
                    strKeyName = "Ustn_Fund_Civil"
                Case CourseID.idUstn_GeoTools
                    strKeyName = "Ustn_GeoTools"
                Case CourseID.idUstn_PowerTools
                    strKeyName = "Ustn_PowerTools"
                Case CourseID.idUstn_PowerUser
                    strKeyName = "Ustn_PowerUser"
                Case CourseID.idUstn_Intermediate
                    strKeyName = "Ustn_Intermediate"
                Case CourseID.idUstn_PrintOrg
                    strKeyName = "Ustn_PrintOrg"
                Case CourseID.idUstn_Raster
                    strKeyName = "Ustn_Raster"
                Case CourseID.idUstn_Update_Arch
                    strKeyName = "Ustn_Update_Arch"
                Case CourseID.idUstn_Update_Civil
                    strKeyName = "Ustn_Update_Civil"
                Case CourseID.idUstn_VBA
                    strKeyName = "Ustn_VBA"
                Case CourseID.idUstn_Descartes
                    strKeyName = "Ustn_Descartes"
            End Select
            If VB.Len(strKeyName) > 0 Then
                With mMyCourses(intI)
                    .ID = intI
                    .ClassName = mIni.GetKeyValue("CLASS_NAME", strKeyName)
                    .ConfigInterface = mIni.GetKeyValue("CONFIG_INTERFACE", strKeyName)
                    .ConfigProject = mIni.GetKeyValue("CONFIG_PROJECT", strKeyName)
                    .ConfigUser = mIni.GetKeyValue("CONFIG_USER", strKeyName)
                    .Discipline = VB.Trim(mIni.GetKeyValue("DISCIPLINE", strKeyName))
                    .ShortcutName = mIni.GetKeyValue("SHORTCUT_NAME", strKeyName)
                    .TrainingApplication = mIni.GetKeyValue("TRAINING_APPLICATION", strKeyName)
                    .TrainingClass = mIni.GetKeyValue("TRAINING_CLASS", strKeyName)
                    .SupplementalFolders = VB.Trim(mIni.GetKeyValue("SUPPLEMENTAL_FOLDERS", strKeyName))
                    .ZipFileName = VB.Trim(mIni.GetKeyValue("ZIP_FILENAME", strKeyName))

                    .CoursePathIn = Path.Combine(mstrTrainingDownloads, .TrainingApplication & "\" & .TrainingClass)
                    .CoursePathOut = Path.Combine(mstrTrainingPath, .TrainingApplication & "\" & .TrainingClass)
                    If VB.Len(.Discipline) > 0 Then
                        .CoursePathIn = Path.Combine(.CoursePathIn, .Discipline)
                        .CoursePathOut = Path.Combine(.CoursePathOut, .Discipline)
                    End If
                    .SupplementalParentIn = Path.Combine(mstrTrainingDownloads, .TrainingApplication)
                    .SupplementalParentOut = Path.Combine(mstrTrainingPath, .TrainingApplication)

                    .WorkspacePathIn = Path.Combine(mstrTrainingDownloads, "Workspace")
                    .WorkspacePathOut = mstrWorkspacePath
                    .FilesExist = Directory.Exists(.CoursePathIn)
                    If .FilesExist Then mCoursesAvailable += 1
                    .InstallFiles = False
                End With
            End If
        Next

        InitClasses = True
    End Function

    Public Sub UpdateStatus(ByRef strMajor As String, ByRef strMinor As String, Optional ByRef ShowForm As Boolean = False)
        If ShowForm Then
            StatusForm.InitForm(strMajor, strMinor)
        Else
            StatusForm.UpdateStatus(strMajor, strMinor)
            System.Windows.Forms.Application.DoEvents()

        End If
    End Sub

    Public Function ProcessInstalls(ByVal FromWeb As Boolean) As Boolean
        Dim AllFolders As String()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim SupplementFolderOut As String
        Dim DoWorkspace As Boolean
        Dim SourceFolder As String
        Dim DestinationFolder As String
        Dim TempFolder As String
        Dim ConfigFile As String
        Dim ShortcutArgs As String


        UpdateStatus("Installing Course Lab Files", "Please Wait...", True)
        If FromWeb Then
            If Not Directory.Exists(mstrTrainingDownloads) Then
                If Not mFilesAndFolders.CreatePath(mstrTrainingDownloads) Then
                    MsgBox("Cannot create required folder for downloads" & vbNewLine & mstrTrainingDownloads,
                           MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    StatusForm.Hide()
                    Exit Function
                End If
            End If
        End If
        DoWorkspace = True
        For i = 1 To mMAX_COURSEID
            If mMyCourses(i).InstallFiles Then
                If FromWeb Then
                    UpdateStatus("Downloading " & mMyCourses(i).TrainingApplication & " " & mMyCourses(i).TrainingClass, "Please wait, the download may take several minutes", True)
                    System.Windows.Forms.Application.DoEvents()

                    'Load web object and dl using zip_filename and store label files to temp
                    If Not New clsWebZip().DownloadAndUnZip(mLABFILES_URL & mMyCourses(i).ZipFileName, Path.Combine(mstrTrainingDownloads, mMyCourses(i).ZipFileName), mstrTrainingDownloads) Then
                        MsgBox(mMyCourses(i).TrainingApplication & " " & mMyCourses(i).TrainingClass & " is unavailable for download." & vbNewLine & "Please contact CyneLia for assistance", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        StatusForm.Hide()
                        Exit Function
                    End If
                End If
                ConfigFile = Path.Combine(mMyCourses(i).WorkspacePathOut, myTrainingApp.ShortName & "_CyneLia_Startup.cfg")

                If DoWorkspace Then
                    DoWorkspace = False
                    For j = LBound(WorkspaceFolders) To UBound(WorkspaceFolders)
                        SourceFolder = mMyCourses(i).WorkspacePathIn & "\" & WorkspaceFolders(j)
                        DestinationFolder = mMyCourses(i).WorkspacePathOut & "\" & WorkspaceFolders(j)
                        If StrComp(WorkspaceFolders(j), "Projects", CompareMethod.Text) = 0 Then
                            If Not mFilesAndFolders.CreatePath(DestinationFolder) Then
                                MsgBox("Cannot create folder" & vbNewLine & DestinationFolder, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                StatusForm.Hide()
                                Exit Function
                            End If
                        Else
                            If Not InstallFiles(SourceFolder, DestinationFolder, "CyneLia Training Workspace", True, "") Then
                                StatusForm.Hide()
                                Exit Function
                            End If
                        End If
                    Next
                    If Not WriteConfig(ConfigFile) Then
                        StatusForm.Hide()
                        Exit Function
                    End If
                    ShortcutArgs = "-wc" & Chr(34) & ConfigFile & Chr(34)
                    mFilesAndFolders.CreateShortcut("CyneLia Training " & myTrainingApp.ShortName, myTrainingApp.AppPath & myTrainingApp.AppExe,
                                   ShortcutArgs, myTrainingApp.AppPath & myTrainingApp.AppExe & ", 0")
                End If

                'copy project file to standards
                SourceFolder = mMyCourses(i).WorkspacePathIn & "\Projects\" & mMyCourses(i).ConfigProject & ".pcf"
                DestinationFolder = mMyCourses(i).WorkspacePathOut & "\Projects\" & mMyCourses(i).ConfigProject & ".pcf"
                If Not File.Exists(SourceFolder) Then
                    MsgBox("Cannot find project file for " & mMyCourses(i).ConfigProject & vbNewLine & SourceFolder, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    StatusForm.Hide()
                    Exit Function
                End If
                File.Copy(SourceFolder, DestinationFolder, True)
                'Call install files for course
                Dim FolderIsEmpty As Boolean = True
                Dim TempFolderPath As String = ""
                If Not InstallFiles(mMyCourses(i).CoursePathIn, mMyCourses(i).CoursePathOut, mMyCourses(i).ClassName, FolderIsEmpty, TempFolderPath) Then
                    StatusForm.Hide()
                    Exit Function
                End If
                'copy supplemental folders to lab files
                If VB.Len(mMyCourses(i).SupplementalFolders) > 0 Then
                    AllFolders = Split(mMyCourses(i).SupplementalFolders, ",")
                    For k = LBound(AllFolders) To UBound(AllFolders)
                        TempFolder = Path.Combine(mMyCourses(i).SupplementalParentIn, AllFolders(k))
                        If Directory.Exists(TempFolder) Then
                            SupplementFolderOut = Path.Combine(mMyCourses(i).SupplementalParentOut, AllFolders(k))
                            InstallFiles(TempFolder, SupplementFolderOut, "Supplemental Files", True, "")
                        End If
                    Next
                    If FolderIsEmpty And VB.Len(TempFolderPath) > 0 Then
                        Directory.Delete(TempFolderPath, True)
                    End If
                End If
            End If
        Next
        UpdateStatus("Installing CyneLia Extras", "Please Wait...", True)
        Dim Extras As New clsCyneLia_Extras
        Extras.App_Configure()
        StatusForm.Hide()
        ProcessInstalls = True
    End Function

    Public Function InstallFiles(ByRef inPath As String, ByRef outPath As String, ByRef strName As String, ByRef isEmpty As Boolean,
                                 ByRef FolderPath As String) As Boolean
        Dim ErrMsg As String
        Dim SourceFolder As String
        Dim DestinationFolder As String
        If Right(inPath, 1) = "\" Or Right(inPath, 1) = "/" Then
            SourceFolder = VB.Mid(inPath, 1, VB.Len(inPath) - 1)
        Else
            SourceFolder = inPath
        End If
        If Right(outPath, 1) = "\" Or Right(outPath, 1) = "/" Then
            DestinationFolder = VB.Mid(outPath, 1, VB.Len(outPath) - 1)
        Else
            DestinationFolder = outPath
        End If
        UpdateStatus("Installing " & strName, DestinationFolder)
        If Not Directory.Exists(inPath) Then
            ErrMsg = strName & ":  Source lab files not found " & vbNewLine & inPath
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
            Exit Function
        End If
        If Not mFilesAndFolders.CreatePath(DestinationFolder) Then
            ErrMsg = strName & ":  Cannot create folder" & vbNewLine & DestinationFolder
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
            Exit Function
        End If
        If Not mFilesAndFolders.CopyFolder(SourceFolder, DestinationFolder) Then
            ErrMsg = strName & ":  Cannot create sub folders" & vbNewLine & DestinationFolder
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
            Exit Function
        End If
        FolderPath = DestinationFolder
        isEmpty = (mMyFSO.GetFolder(FolderPath).Files.Count + mMyFSO.GetFolder(FolderPath).SubFolders.Count = 0)
        InstallFiles = True
    End Function

    Public Function WriteConfig(ByRef OutFile As String) As Boolean
        Dim MyFile As System.IO.StreamWriter
        Dim myEx As Exception = Nothing

        Try
            MyFile = New System.IO.StreamWriter(OutFile)
            MyFile.WriteLine()
            MyFile.WriteLine("#!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!")
            MyFile.WriteLine("# File Name: CyneLia_Startup.cfg")
            MyFile.WriteLine("# Version:   3.0.0")
            MyFile.WriteLine("# Copyright 2014, CyneLia")
            MyFile.WriteLine("#!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!")
            MyFile.WriteLine("")
            MyFile.WriteLine("#!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!")
            MyFile.WriteLine("#                           DO NOT EDIT THIS FILE")
            MyFile.WriteLine("#")
            MyFile.WriteLine("# This file is for configuring the CyneLia Training workspace. Any changes to this file")
            MyFile.WriteLine("# may result in disabling functions in training lab files")
            MyFile.WriteLine("#!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!")
            MyFile.WriteLine("")
            MyFile.WriteLine("# Configured for: " & myTrainingApp.Name)
            MyFile.WriteLine("MSDIR = " & Replace(Path.GetDirectoryName(myTrainingApp.AppPath), "\", "/") & "/")
            MyFile.WriteLine("")
            MyFile.WriteLine("_USTN_SYSTEMROOT = " & Replace(myTrainingApp.SystemPath, "\", "/"))
            MyFile.WriteLine("_USTN_WORKSPACEROOT = " & Replace(mstrWorkspacePath, "\", "/"))
            MyFile.WriteLine("")
            MyFile.WriteLine("_USTN_USERINTNAME = CyneLia")
            MyFile.WriteLine("_USTN_USERNAME = CyneLia")
            MyFile.WriteLine("")
            MyFile.WriteLine("_USTN_HOMEPREFS = $(_USTN_WORKSPACEROOT)Prefs/")
            MyFile.WriteLine("")
            MyFile.WriteLine("Load_InRoads_SS2 = 1")
            MyFile.WriteLine("")
            MyFile.WriteLine("%include $(MSDIR)CONFIG/msconfig.cfg")
            MyFile.WriteLine("")
            MyFile.Close()
            WriteConfig = True
        Catch myEx
            MsgBox("Cannot write configuration file" & vbNewLine & OutFile & vbNewLine & myEx.Message, MsgBoxStyle.Exclamation, My.Application.Info.Title)
            WriteConfig = False
            Exit Function
        End Try
    End Function

    Public Function FilesExistForID(ByVal inID As Integer) As Boolean
        If (inID > 0) And (inID <= UBound(mMyCourses)) Then
            FilesExistForID = mMyCourses(inID).FilesExist
        End If
    End Function

    Public Function InstallFilesForID(ByVal inID As Integer) As Boolean
        If (inID > 0) And (inID <= UBound(mMyCourses)) Then
            InstallFilesForID = mMyCourses(inID).InstallFiles
        End If
    End Function

    Public Function SetInstallFilesForID(ByVal inID As Integer, ByVal bValue As Boolean) As Boolean
        If (inID > 0) And (inID <= UBound(mMyCourses)) Then
            mMyCourses(inID).InstallFiles = bValue
            SetInstallFilesForID = True
        End If
    End Function

    Public Sub SetCourse(ByRef inCourseID As Integer)
        If (inCourseID > 0) And (inCourseID <= UBound(mMyCourses)) Then
            mMyCourses(0) = mMyCourses(inCourseID)
        End If
    End Sub

    Public ReadOnly Property CoursePathIn() As String
        Get
            CoursePathIn = mMyCourses(0).CoursePathIn
        End Get
    End Property

    Public ReadOnly Property CoursePathOut() As String
        Get
            CoursePathOut = mMyCourses(0).CoursePathOut
        End Get
    End Property

    Public ReadOnly Property SupplementalParentIn() As String
        Get
            SupplementalParentIn = mMyCourses(0).SupplementalParentIn
        End Get
    End Property

    Public ReadOnly Property SupplementalParentOut() As String
        Get
            SupplementalParentOut = mMyCourses(0).SupplementalParentOut
        End Get
    End Property

    Public ReadOnly Property SupplementalFolders() As String
        Get
            SupplementalFolders = mMyCourses(0).SupplementalFolders
        End Get
    End Property

    Public ReadOnly Property WorkspacePathIn() As String
        Get
            WorkspacePathIn = mMyCourses(0).WorkspacePathIn
        End Get
    End Property

    Public ReadOnly Property WorkspacePathOut() As String
        Get
            WorkspacePathOut = mMyCourses(0).WorkspacePathOut
        End Get
    End Property

    Public ReadOnly Property ApplicationPath() As String
        Get
            ApplicationPath = mMyCourses(0).ApplicationPath
        End Get
    End Property

    Public ReadOnly Property ConfigUser() As String
        Get
            ConfigUser = mMyCourses(0).ConfigUser
        End Get
    End Property

    Public ReadOnly Property ConfigProject() As String
        Get
            ConfigProject = mMyCourses(0).ConfigProject
        End Get
    End Property

    Public ReadOnly Property ConfigInterface() As String
        Get
            ConfigInterface = mMyCourses(0).ConfigInterface
        End Get
    End Property

    Public ReadOnly Property InstallClassFiles() As Boolean
        Get
            InstallClassFiles = mMyCourses(0).InstallFiles
        End Get
    End Property

    Public ReadOnly Property FilesExist() As Boolean
        Get
            FilesExist = mMyCourses(0).FilesExist
        End Get
    End Property

    Public ReadOnly Property TrainingApplication() As String
        Get
            TrainingApplication = mMyCourses(0).TrainingApplication
        End Get
    End Property

    Public ReadOnly Property TrainingClass() As String
        Get
            TrainingClass = mMyCourses(0).TrainingClass
        End Get
    End Property

    Public ReadOnly Property Discipline() As String
        Get
            Discipline = mMyCourses(0).Discipline
        End Get
    End Property

    Public ReadOnly Property ShortcutName() As String
        Get
            ShortcutName = mMyCourses(0).ShortcutName
        End Get
    End Property

    Public ReadOnly Property ClassName() As String
        Get
            ClassName = mMyCourses(0).ClassName
        End Get
    End Property

    Public ReadOnly Property ZipFileName() As String
        Get
            ZipFileName = mMyCourses(0).ZipFileName
        End Get
    End Property

    Public ReadOnly Property TrainingPath() As String
        Get
            TrainingPath = mstrTrainingPath
        End Get
    End Property

    Public ReadOnly Property WorkspacePath() As String
        Get
            WorkspacePath = mstrWorkspacePath
        End Get
    End Property

    Public ReadOnly Property TrainingDownloads() As String
        Get
            TrainingDownloads = mstrTrainingDownloads
        End Get
    End Property
    Public ReadOnly Property CoursesAvailable() As Integer
        Get
            CoursesAvailable = mCoursesAvailable
        End Get
    End Property

    Public ReadOnly Property CourseCount() As Integer
        Get
            CourseCount = UBound(mMyCourses)
        End Get
    End Property

    Public ReadOnly Property LabFilesURL() As String
        Get
            LabFilesURL = mLABFILES_URL
        End Get
    End Property

End Class
