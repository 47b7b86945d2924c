''' <summary>
''' The status window: a major line for the step and a minor line for its detail.
''' </summary>
Public Class frmStatus

    Public Sub InitForm(ByVal strMajor As String, ByVal strMinor As String)
        UpdateStatus(strMajor, strMinor)
        Me.Show()
        Me.Refresh()
    End Sub

    Public Sub UpdateStatus(ByVal strMajor As String, ByVal strMinor As String)
        lblMajor.Text = strMajor
        lblMinor.Text = strMinor
        Me.Refresh()
    End Sub

End Class
