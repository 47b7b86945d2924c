<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblOutFolder = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.llTrainingPage = New System.Windows.Forms.LinkLabel()
        Me.llWebsite = New System.Windows.Forms.LinkLabel()
        Me.llContact = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckCourse_ustn_geotools = New System.Windows.Forms.CheckBox()
        Me.ckCourse_map_finishing = New System.Windows.Forms.CheckBox()
        Me.ckCourse_map_fund = New System.Windows.Forms.CheckBox()
        Me.ckCourse_map_administrator = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ir_survey = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ir_surface = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ir_site = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ir_dataacq = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_vba = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_update = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_printorg = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_powertools = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_intermediate = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_fund_civil = New System.Windows.Forms.CheckBox()
        Me.ckCourse_ustn_administrator = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ckDownload = New System.Windows.Forms.CheckBox()
        Me.btnInstalledVersions = New System.Windows.Forms.Button()
        Me.ckCourse_ustn_Descartes = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOutFolder
        '
        Me.lblOutFolder.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutFolder.Location = New System.Drawing.Point(161, 88)
        Me.lblOutFolder.Name = "lblOutFolder"
        Me.lblOutFolder.Size = New System.Drawing.Size(572, 15)
        Me.lblOutFolder.TabIndex = 0
        Me.lblOutFolder.Text = "lblOutFolder"
        Me.lblOutFolder.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans Unicode", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(161, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(572, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "This application is used to install CyneLia Training files on your computer."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(161, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(572, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "All files will be installed to the folder:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 386)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(714, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Training files will be configured for:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(111, 503)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(413, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "For more information about available courses and scheduled dates visit our"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 518)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(703, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Installation and use of the contents of these files are dependent on having prope" & _
    "r Permissions, Licensing, Hardware, and Software."
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(111, 410)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(506, 19)
        Me.lblVersion.TabIndex = 6
        Me.lblVersion.Text = "lblVersion"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(-3, 543)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(231, 15)
        Me.lblCopyright.TabIndex = 7
        Me.lblCopyright.Text = "© CyneLia 2012. All Rights Reserved."
        '
        'llTrainingPage
        '
        Me.llTrainingPage.AutoSize = True
        Me.llTrainingPage.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llTrainingPage.Location = New System.Drawing.Point(530, 503)
        Me.llTrainingPage.Name = "llTrainingPage"
        Me.llTrainingPage.Size = New System.Drawing.Size(80, 15)
        Me.llTrainingPage.TabIndex = 8
        Me.llTrainingPage.TabStop = True
        Me.llTrainingPage.Text = "Training Page"
        '
        'llWebsite
        '
        Me.llWebsite.AutoSize = True
        Me.llWebsite.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llWebsite.Location = New System.Drawing.Point(621, 543)
        Me.llWebsite.Name = "llWebsite"
        Me.llWebsite.Size = New System.Drawing.Size(48, 15)
        Me.llWebsite.TabIndex = 9
        Me.llWebsite.TabStop = True
        Me.llWebsite.Text = "Website"
        '
        'llContact
        '
        Me.llContact.AutoSize = True
        Me.llContact.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llContact.Location = New System.Drawing.Point(675, 543)
        Me.llContact.Name = "llContact"
        Me.llContact.Size = New System.Drawing.Size(49, 15)
        Me.llContact.TabIndex = 10
        Me.llContact.TabStop = True
        Me.llContact.Text = "Contact"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = My.Resources.Resources.cynelia_logo_name_square1_small
        Me.PictureBox1.Location = New System.Drawing.Point(15, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 126)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(745, 567)
        Me.ShapeContainer1.TabIndex = 12
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.Blue
        Me.LineShape2.BorderWidth = 2
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = -2
        Me.LineShape2.X2 = 742
        Me.LineShape2.Y1 = 127
        Me.LineShape2.Y2 = 127
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 673
        Me.LineShape1.X2 = 673
        Me.LineShape1.Y1 = 540
        Me.LineShape1.Y2 = 561
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_Descartes)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_geotools)
        Me.GroupBox1.Controls.Add(Me.ckCourse_map_finishing)
        Me.GroupBox1.Controls.Add(Me.ckCourse_map_fund)
        Me.GroupBox1.Controls.Add(Me.ckCourse_map_administrator)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ir_survey)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ir_surface)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ir_site)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ir_dataacq)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_vba)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_update)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_printorg)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_powertools)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_intermediate)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_fund_civil)
        Me.GroupBox1.Controls.Add(Me.ckCourse_ustn_administrator)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(714, 213)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Install training files"
        '
        'ckCourse_ustn_geotools
        '
        Me.ckCourse_ustn_geotools.AutoSize = True
        Me.ckCourse_ustn_geotools.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_geotools.Location = New System.Drawing.Point(497, 89)
        Me.ckCourse_ustn_geotools.Name = "ckCourse_ustn_geotools"
        Me.ckCourse_ustn_geotools.Size = New System.Drawing.Size(191, 19)
        Me.ckCourse_ustn_geotools.TabIndex = 17
        Me.ckCourse_ustn_geotools.Text = "MicroStation Geographic Tools"
        Me.ckCourse_ustn_geotools.UseVisualStyleBackColor = True
        '
        'ckCourse_map_finishing
        '
        Me.ckCourse_map_finishing.AutoSize = True
        Me.ckCourse_map_finishing.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_map_finishing.Location = New System.Drawing.Point(497, 66)
        Me.ckCourse_map_finishing.Name = "ckCourse_map_finishing"
        Me.ckCourse_map_finishing.Size = New System.Drawing.Size(141, 19)
        Me.ckCourse_map_finishing.TabIndex = 16
        Me.ckCourse_map_finishing.Text = "Bentley Map Finishing"
        Me.ckCourse_map_finishing.UseVisualStyleBackColor = True
        '
        'ckCourse_map_fund
        '
        Me.ckCourse_map_fund.AutoSize = True
        Me.ckCourse_map_fund.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_map_fund.Location = New System.Drawing.Point(497, 43)
        Me.ckCourse_map_fund.Name = "ckCourse_map_fund"
        Me.ckCourse_map_fund.Size = New System.Drawing.Size(168, 19)
        Me.ckCourse_map_fund.TabIndex = 15
        Me.ckCourse_map_fund.Text = "Bentley Map Fundamentals"
        Me.ckCourse_map_fund.UseVisualStyleBackColor = True
        '
        'ckCourse_map_administrator
        '
        Me.ckCourse_map_administrator.AutoSize = True
        Me.ckCourse_map_administrator.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_map_administrator.Location = New System.Drawing.Point(497, 137)
        Me.ckCourse_map_administrator.Name = "ckCourse_map_administrator"
        Me.ckCourse_map_administrator.Size = New System.Drawing.Size(168, 19)
        Me.ckCourse_map_administrator.TabIndex = 14
        Me.ckCourse_map_administrator.Text = "Bentley Map Administrator"
        Me.ckCourse_map_administrator.UseVisualStyleBackColor = True
        '
        'ckCourse_ir_survey
        '
        Me.ckCourse_ir_survey.AutoSize = True
        Me.ckCourse_ir_survey.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ir_survey.Location = New System.Drawing.Point(280, 112)
        Me.ckCourse_ir_survey.Name = "ckCourse_ir_survey"
        Me.ckCourse_ir_survey.Size = New System.Drawing.Size(62, 19)
        Me.ckCourse_ir_survey.TabIndex = 13
        Me.ckCourse_ir_survey.Text = "Survey"
        Me.ckCourse_ir_survey.UseVisualStyleBackColor = True
        '
        'ckCourse_ir_surface
        '
        Me.ckCourse_ir_surface.AutoSize = True
        Me.ckCourse_ir_surface.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ir_surface.Location = New System.Drawing.Point(280, 89)
        Me.ckCourse_ir_surface.Name = "ckCourse_ir_surface"
        Me.ckCourse_ir_surface.Size = New System.Drawing.Size(115, 19)
        Me.ckCourse_ir_surface.TabIndex = 12
        Me.ckCourse_ir_surface.Text = "Surface Creation"
        Me.ckCourse_ir_surface.UseVisualStyleBackColor = True
        '
        'ckCourse_ir_site
        '
        Me.ckCourse_ir_site.AutoSize = True
        Me.ckCourse_ir_site.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ir_site.Location = New System.Drawing.Point(280, 66)
        Me.ckCourse_ir_site.Name = "ckCourse_ir_site"
        Me.ckCourse_ir_site.Size = New System.Drawing.Size(85, 19)
        Me.ckCourse_ir_site.TabIndex = 11
        Me.ckCourse_ir_site.Text = "Site Design"
        Me.ckCourse_ir_site.UseVisualStyleBackColor = True
        '
        'ckCourse_ir_dataacq
        '
        Me.ckCourse_ir_dataacq.AutoSize = True
        Me.ckCourse_ir_dataacq.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ir_dataacq.Location = New System.Drawing.Point(280, 43)
        Me.ckCourse_ir_dataacq.Name = "ckCourse_ir_dataacq"
        Me.ckCourse_ir_dataacq.Size = New System.Drawing.Size(114, 19)
        Me.ckCourse_ir_dataacq.TabIndex = 10
        Me.ckCourse_ir_dataacq.Text = "Data Acquisition"
        Me.ckCourse_ir_dataacq.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_vba
        '
        Me.ckCourse_ustn_vba.AutoSize = True
        Me.ckCourse_ustn_vba.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_vba.Location = New System.Drawing.Point(36, 181)
        Me.ckCourse_ustn_vba.Name = "ckCourse_ustn_vba"
        Me.ckCourse_ustn_vba.Size = New System.Drawing.Size(47, 19)
        Me.ckCourse_ustn_vba.TabIndex = 9
        Me.ckCourse_ustn_vba.Text = "VBA"
        Me.ckCourse_ustn_vba.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_update
        '
        Me.ckCourse_ustn_update.AutoSize = True
        Me.ckCourse_ustn_update.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_update.Location = New System.Drawing.Point(36, 158)
        Me.ckCourse_ustn_update.Name = "ckCourse_ustn_update"
        Me.ckCourse_ustn_update.Size = New System.Drawing.Size(92, 19)
        Me.ckCourse_ustn_update.TabIndex = 8
        Me.ckCourse_ustn_update.Text = "User Update"
        Me.ckCourse_ustn_update.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_printorg
        '
        Me.ckCourse_ustn_printorg.AutoSize = True
        Me.ckCourse_ustn_printorg.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_printorg.Location = New System.Drawing.Point(36, 135)
        Me.ckCourse_ustn_printorg.Name = "ckCourse_ustn_printorg"
        Me.ckCourse_ustn_printorg.Size = New System.Drawing.Size(108, 19)
        Me.ckCourse_ustn_printorg.TabIndex = 7
        Me.ckCourse_ustn_printorg.Text = "Print Organizer"
        Me.ckCourse_ustn_printorg.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_powertools
        '
        Me.ckCourse_ustn_powertools.AutoSize = True
        Me.ckCourse_ustn_powertools.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_powertools.Location = New System.Drawing.Point(36, 112)
        Me.ckCourse_ustn_powertools.Name = "ckCourse_ustn_powertools"
        Me.ckCourse_ustn_powertools.Size = New System.Drawing.Size(91, 19)
        Me.ckCourse_ustn_powertools.TabIndex = 6
        Me.ckCourse_ustn_powertools.Text = "Power Tools"
        Me.ckCourse_ustn_powertools.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_intermediate
        '
        Me.ckCourse_ustn_intermediate.AutoSize = True
        Me.ckCourse_ustn_intermediate.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_intermediate.Location = New System.Drawing.Point(36, 89)
        Me.ckCourse_ustn_intermediate.Name = "ckCourse_ustn_intermediate"
        Me.ckCourse_ustn_intermediate.Size = New System.Drawing.Size(94, 19)
        Me.ckCourse_ustn_intermediate.TabIndex = 5
        Me.ckCourse_ustn_intermediate.Text = "Intermediate"
        Me.ckCourse_ustn_intermediate.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_fund_civil
        '
        Me.ckCourse_ustn_fund_civil.AutoSize = True
        Me.ckCourse_ustn_fund_civil.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_fund_civil.Location = New System.Drawing.Point(36, 66)
        Me.ckCourse_ustn_fund_civil.Name = "ckCourse_ustn_fund_civil"
        Me.ckCourse_ustn_fund_civil.Size = New System.Drawing.Size(102, 19)
        Me.ckCourse_ustn_fund_civil.TabIndex = 4
        Me.ckCourse_ustn_fund_civil.Text = "Fundamentals"
        Me.ckCourse_ustn_fund_civil.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_administrator
        '
        Me.ckCourse_ustn_administrator.AutoSize = True
        Me.ckCourse_ustn_administrator.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_administrator.Location = New System.Drawing.Point(36, 43)
        Me.ckCourse_ustn_administrator.Name = "ckCourse_ustn_administrator"
        Me.ckCourse_ustn_administrator.Size = New System.Drawing.Size(181, 19)
        Me.ckCourse_ustn_administrator.TabIndex = 3
        Me.ckCourse_ustn_administrator.Text = "CAD Manager/Administrator"
        Me.ckCourse_ustn_administrator.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(481, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Geospatial"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(265, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "InRoads"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(21, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "MicroStation"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(111, 462)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(104, 29)
        Me.btnSelectAll.TabIndex = 17
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        Me.btnClearAll.Location = New System.Drawing.Point(245, 462)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(104, 29)
        Me.btnClearAll.TabIndex = 18
        Me.btnClearAll.Text = "Clear All"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(379, 462)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(104, 29)
        Me.btnInstall.TabIndex = 19
        Me.btnInstall.Text = "Install"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(513, 462)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(104, 29)
        Me.btnExit.TabIndex = 20
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'ckDownload
        '
        Me.ckDownload.AutoSize = True
        Me.ckDownload.Location = New System.Drawing.Point(206, 359)
        Me.ckDownload.Name = "ckDownload"
        Me.ckDownload.Size = New System.Drawing.Size(337, 19)
        Me.ckDownload.TabIndex = 22
        Me.ckDownload.Text = "Download training files directly from CyneLia website"
        Me.ckDownload.UseVisualStyleBackColor = True
        '
        'btnInstalledVersions
        '
        Me.btnInstalledVersions.Location = New System.Drawing.Point(245, 432)
        Me.btnInstalledVersions.Name = "btnInstalledVersions"
        Me.btnInstalledVersions.Size = New System.Drawing.Size(238, 24)
        Me.btnInstalledVersions.TabIndex = 23
        Me.btnInstalledVersions.Text = "View/Update Installed Versions"
        Me.btnInstalledVersions.UseVisualStyleBackColor = True
        '
        'ckCourse_ustn_Descartes
        '
        Me.ckCourse_ustn_Descartes.AutoSize = True
        Me.ckCourse_ustn_Descartes.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCourse_ustn_Descartes.Location = New System.Drawing.Point(496, 112)
        Me.ckCourse_ustn_Descartes.Name = "ckCourse_ustn_Descartes"
        Me.ckCourse_ustn_Descartes.Size = New System.Drawing.Size(199, 19)
        Me.ckCourse_ustn_Descartes.TabIndex = 18
        Me.ckCourse_ustn_Descartes.Text = "Bentley Descartes Fundamentals"
        Me.ckCourse_ustn_Descartes.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(745, 567)
        Me.Controls.Add(Me.btnInstalledVersions)
        Me.Controls.Add(Me.ckDownload)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.llContact)
        Me.Controls.Add(Me.llWebsite)
        Me.Controls.Add(Me.llTrainingPage)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOutFolder)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "CyneLia: Training Installer for MicroStation®"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOutFolder As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents llTrainingPage As System.Windows.Forms.LinkLabel
    Friend WithEvents llWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents llContact As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ckCourse_ustn_geotools As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_map_finishing As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_map_fund As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_map_administrator As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ir_survey As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ir_surface As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ir_site As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ir_dataacq As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_vba As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_update As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_printorg As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_powertools As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_intermediate As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_fund_civil As System.Windows.Forms.CheckBox
    Friend WithEvents ckCourse_ustn_administrator As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ckDownload As System.Windows.Forms.CheckBox
    Friend WithEvents btnInstalledVersions As System.Windows.Forms.Button
    Friend WithEvents ckCourse_ustn_Descartes As System.Windows.Forms.CheckBox

End Class
