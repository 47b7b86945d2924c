<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMicroStationVersions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvVersions = New System.Windows.Forms.ListView()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chVersion = New System.Windows.Forms.ColumnHeader()
        Me.chProgram = New System.Windows.Forms.ColumnHeader()
        Me.chProgramFound = New System.Windows.Forms.ColumnHeader()
        Me.chWorkspaceFound = New System.Windows.Forms.ColumnHeader()
        Me.chSystemFound = New System.Windows.Forms.ColumnHeader()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvVersions
        '
        Me.lvVersions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chVersion, Me.chProgram, Me.chProgramFound, Me.chWorkspaceFound, Me.chSystemFound})
        Me.lvVersions.FullRowSelect = True
        Me.lvVersions.HideSelection = False
        Me.lvVersions.Location = New System.Drawing.Point(12, 12)
        Me.lvVersions.MultiSelect = False
        Me.lvVersions.Name = "lvVersions"
        Me.lvVersions.Size = New System.Drawing.Size(860, 180)
        Me.lvVersions.TabIndex = 0
        Me.lvVersions.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 200
        '
        'chVersion
        '
        Me.chVersion.Text = "Version"
        Me.chVersion.Width = 90
        '
        'chProgram
        '
        Me.chProgram.Text = "Program"
        Me.chProgram.Width = 200
        '
        'chProgramFound
        '
        Me.chProgramFound.Text = "Program found"
        Me.chProgramFound.Width = 100
        '
        'chWorkspaceFound
        '
        Me.chWorkspaceFound.Text = "Workspace found"
        Me.chWorkspaceFound.Width = 100
        '
        'chSystemFound
        '
        Me.chSystemFound.Text = "System found"
        Me.chSystemFound.Width = 100
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(772, 200)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(100, 27)
        Me.btnSelect.TabIndex = 1
        Me.btnSelect.Text = "Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'frmMicroStationVersions
        '
        Me.ClientSize = New System.Drawing.Size(884, 239)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lvVersions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmMicroStationVersions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Installed MicroStation V8i Versions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvVersions As System.Windows.Forms.ListView
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProgram As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProgramFound As System.Windows.Forms.ColumnHeader
    Friend WithEvents chWorkspaceFound As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSystemFound As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelect As System.Windows.Forms.Button
End Class
