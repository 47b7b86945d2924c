''' <summary>
''' Finds the installed releases in the registry. Each subkey of
''' HKEY_LOCAL_MACHINE\SOFTWARE\Bentley\&lt;product&gt;\ is a release; one whose Version starts with
''' 08.11 (V8i SELECTseries) is a training application. Values are read by their exact names.
''' </summary>
Public Class clsBentley

    ''' <summary>
    ''' The registry path is opened under LocalMachine in the constructor, so each product found is
    ''' a subkey of HKEY_LOCAL_MACHINE\SOFTWARE\Bentley.
    ''' </summary>
    Private Const mBENTLEY_KEY As String = "SOFTWARE\Bentley"
    Private Const mTRAINING_VERSION As String = "08.11"

    Public Structure ApplicationInfo
        Public Name As String
        Public Version As String
        Public ShortName As String
        Public AppPath As String
        Public AppExe As String
        Public SystemPath As String
        Public WorkspacePath As String
        Public AppExeExists As Boolean
        Public WorkspacePathExists As Boolean
        Public SystemPathExists As Boolean
    End Structure

    ''' <summary>
    ''' Filled only by the constructor; nothing removes entries afterwards.
    ''' </summary>
    Private mTrainingApps As New List(Of ApplicationInfo)

    Public Sub New()
        Using BentleyKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(mBENTLEY_KEY)
            ' With no Bentley key the list stays empty and TrainingAppCount gives 0, with no
            ' exception.
            If IsNothing(BentleyKey) Then Exit Sub
            For Each ProductName As String In BentleyKey.GetSubKeyNames
                Using ProductKey As Microsoft.Win32.RegistryKey = BentleyKey.OpenSubKey(ProductName)
                    For Each ReleaseName As String In ProductKey.GetSubKeyNames
                        Using ReleaseKey As Microsoft.Win32.RegistryKey = ProductKey.OpenSubKey(ReleaseName)
                            ReadRelease(ReleaseKey)
                        End Using
                    Next
                End Using
            Next
        End Using
    End Sub

    Private Sub ReadRelease(ByVal ReleaseKey As Microsoft.Win32.RegistryKey)
        ' ApplicationInfo is a structure, so returning early at the version check discards App and
        ' adds nothing.
        Dim App As ApplicationInfo
        With App
            ' The "" default stands in for a missing value, so the StartsWith below never meets
            ' Nothing.
            .Version = CStr(ReleaseKey.GetValue("Version", ""))
            If Not .Version.StartsWith(mTRAINING_VERSION) Then Exit Sub
            .Name = CStr(ReleaseKey.GetValue("Name", ""))
            .ShortName = CStr(ReleaseKey.GetValue("ShortName", ""))
            .AppPath = CStr(ReleaseKey.GetValue("AppPath", ""))
            .AppExe = CStr(ReleaseKey.GetValue("AppExe", ""))
            .SystemPath = CStr(ReleaseKey.GetValue("SystemPath", ""))
            .WorkspacePath = CStr(ReleaseKey.GetValue("WorkspacePath", ""))
            .AppExeExists = IO.File.Exists(.AppPath & .AppExe)
            .WorkspacePathExists = IO.Directory.Exists(.WorkspacePath)
            .SystemPathExists = IO.Directory.Exists(.SystemPath)
        End With
        ' Add stores a copy of the finished structure.
        mTrainingApps.Add(App)
    End Sub

    Public ReadOnly Property TrainingAppCount() As Integer
        Get
            TrainingAppCount = mTrainingApps.Count
        End Get
    End Property

    Public ReadOnly Property TrainingApps() As ApplicationInfo()
        Get
            ' ToArray builds a new array of structure copies on each call, so callers cannot
            ' change the list through it.
            TrainingApps = mTrainingApps.ToArray
        End Get
    End Property

End Class
