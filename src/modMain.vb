''' <summary>
''' What the forms and classes share: the main window, the training settings, the releases found
''' and the one chosen, and the status and versions windows.
''' </summary>
Module modMain

    Public MainForm As frmMain
    Public myTraining As clsTrainingInstalls
    Public myBentley As clsBentley
    Public myTrainingApps As clsBentley.ApplicationInfo()
    Public myTrainingApp As clsBentley.ApplicationInfo
    Public frmUVersions As frmMicroStationVersions

    ''' <summary>
    ''' The status window: the same one frmStatus reaches.
    ''' </summary>
    Public ReadOnly Property StatusForm() As frmStatus
        Get
            StatusForm = My.Forms.frmStatus
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings and finds the installed releases. Returns False when the settings file
    ''' could not be read, so the caller closes instead of failing later.
    ''' </summary>
    Public Function App_Start() As Boolean
        myTraining = New clsTrainingInstalls
        If Len(myTraining.TrainingPath) = 0 Then Return False
        myBentley = New clsBentley
        myTrainingApps = myBentley.TrainingApps
        App_Start = True
    End Function

End Module
