<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupInterview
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetupInterview))
        Me.navWelcome = New System.Windows.Forms.Label()
        Me.navCompany = New System.Windows.Forms.Label()
        Me.navItemPayout = New System.Windows.Forms.Label()
        Me.navPayoutReport = New System.Windows.Forms.Label()
        Me.navMiscOptions = New System.Windows.Forms.Label()
        Me.navMultistore = New System.Windows.Forms.Label()
        Me.navComplete = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbComplete = New System.Windows.Forms.PictureBox()
        Me.pbMultistore = New System.Windows.Forms.PictureBox()
        Me.pbMiscOptions = New System.Windows.Forms.PictureBox()
        Me.pbPayoutReport = New System.Windows.Forms.PictureBox()
        Me.pbItemPayout = New System.Windows.Forms.PictureBox()
        Me.pbCompany = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pbWelcome = New System.Windows.Forms.PictureBox()
        Me.btnSaveExit = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.pMain = New QBPOSConsignment.ShapedPanel()
        Me.pbReportingWebsite = New System.Windows.Forms.PictureBox()
        Me.navReportingWebsite = New System.Windows.Forms.Label()
        Me.pbDirections = New System.Windows.Forms.PictureBox()
        Me.navDirections = New System.Windows.Forms.Label()
        CType(Me.pbComplete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMultistore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMiscOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPayoutReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbItemPayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbWelcome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbReportingWebsite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbDirections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'navWelcome
        '
        Me.navWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navWelcome.ForeColor = System.Drawing.Color.White
        Me.navWelcome.Location = New System.Drawing.Point(33, 47)
        Me.navWelcome.Name = "navWelcome"
        Me.navWelcome.Size = New System.Drawing.Size(139, 23)
        Me.navWelcome.TabIndex = 6
        Me.navWelcome.Text = "Welcome"
        Me.navWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navCompany
        '
        Me.navCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navCompany.ForeColor = System.Drawing.Color.White
        Me.navCompany.Location = New System.Drawing.Point(33, 93)
        Me.navCompany.Name = "navCompany"
        Me.navCompany.Size = New System.Drawing.Size(139, 23)
        Me.navCompany.TabIndex = 7
        Me.navCompany.Text = "QB Company Data"
        Me.navCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navItemPayout
        '
        Me.navItemPayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navItemPayout.ForeColor = System.Drawing.Color.White
        Me.navItemPayout.Location = New System.Drawing.Point(33, 116)
        Me.navItemPayout.Name = "navItemPayout"
        Me.navItemPayout.Size = New System.Drawing.Size(139, 23)
        Me.navItemPayout.TabIndex = 8
        Me.navItemPayout.Text = "Item Payout Options"
        Me.navItemPayout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navPayoutReport
        '
        Me.navPayoutReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navPayoutReport.ForeColor = System.Drawing.Color.White
        Me.navPayoutReport.Location = New System.Drawing.Point(33, 139)
        Me.navPayoutReport.Name = "navPayoutReport"
        Me.navPayoutReport.Size = New System.Drawing.Size(139, 23)
        Me.navPayoutReport.TabIndex = 9
        Me.navPayoutReport.Text = "Payout Report Options"
        Me.navPayoutReport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navMiscOptions
        '
        Me.navMiscOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navMiscOptions.ForeColor = System.Drawing.Color.White
        Me.navMiscOptions.Location = New System.Drawing.Point(33, 162)
        Me.navMiscOptions.Name = "navMiscOptions"
        Me.navMiscOptions.Size = New System.Drawing.Size(139, 23)
        Me.navMiscOptions.TabIndex = 10
        Me.navMiscOptions.Text = "Miscellaneous Options"
        Me.navMiscOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navMultistore
        '
        Me.navMultistore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navMultistore.ForeColor = System.Drawing.Color.White
        Me.navMultistore.Location = New System.Drawing.Point(33, 208)
        Me.navMultistore.Name = "navMultistore"
        Me.navMultistore.Size = New System.Drawing.Size(139, 23)
        Me.navMultistore.TabIndex = 11
        Me.navMultistore.Text = "Multistore Options"
        Me.navMultistore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'navComplete
        '
        Me.navComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navComplete.ForeColor = System.Drawing.Color.White
        Me.navComplete.Location = New System.Drawing.Point(33, 231)
        Me.navComplete.Name = "navComplete"
        Me.navComplete.Size = New System.Drawing.Size(139, 23)
        Me.navComplete.TabIndex = 12
        Me.navComplete.Text = "Interview Complete"
        Me.navComplete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.ValidateNames = False
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.ForestGreen
        Me.lblVersion.Location = New System.Drawing.Point(-2, 526)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(242, 44)
        Me.lblVersion.TabIndex = 13
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'pbComplete
        '
        Me.pbComplete.ImageLocation = ""
        Me.pbComplete.Location = New System.Drawing.Point(10, 231)
        Me.pbComplete.Name = "pbComplete"
        Me.pbComplete.Padding = New System.Windows.Forms.Padding(5)
        Me.pbComplete.Size = New System.Drawing.Size(23, 23)
        Me.pbComplete.TabIndex = 32
        Me.pbComplete.TabStop = False
        '
        'pbMultistore
        '
        Me.pbMultistore.ImageLocation = ""
        Me.pbMultistore.Location = New System.Drawing.Point(10, 208)
        Me.pbMultistore.Name = "pbMultistore"
        Me.pbMultistore.Padding = New System.Windows.Forms.Padding(5)
        Me.pbMultistore.Size = New System.Drawing.Size(23, 23)
        Me.pbMultistore.TabIndex = 31
        Me.pbMultistore.TabStop = False
        '
        'pbMiscOptions
        '
        Me.pbMiscOptions.ImageLocation = ""
        Me.pbMiscOptions.Location = New System.Drawing.Point(10, 162)
        Me.pbMiscOptions.Name = "pbMiscOptions"
        Me.pbMiscOptions.Padding = New System.Windows.Forms.Padding(5)
        Me.pbMiscOptions.Size = New System.Drawing.Size(23, 23)
        Me.pbMiscOptions.TabIndex = 30
        Me.pbMiscOptions.TabStop = False
        '
        'pbPayoutReport
        '
        Me.pbPayoutReport.ImageLocation = ""
        Me.pbPayoutReport.Location = New System.Drawing.Point(10, 139)
        Me.pbPayoutReport.Name = "pbPayoutReport"
        Me.pbPayoutReport.Padding = New System.Windows.Forms.Padding(5)
        Me.pbPayoutReport.Size = New System.Drawing.Size(23, 23)
        Me.pbPayoutReport.TabIndex = 29
        Me.pbPayoutReport.TabStop = False
        '
        'pbItemPayout
        '
        Me.pbItemPayout.ImageLocation = ""
        Me.pbItemPayout.Location = New System.Drawing.Point(10, 116)
        Me.pbItemPayout.Name = "pbItemPayout"
        Me.pbItemPayout.Padding = New System.Windows.Forms.Padding(5)
        Me.pbItemPayout.Size = New System.Drawing.Size(23, 23)
        Me.pbItemPayout.TabIndex = 28
        Me.pbItemPayout.TabStop = False
        '
        'pbCompany
        '
        Me.pbCompany.ImageLocation = ""
        Me.pbCompany.Location = New System.Drawing.Point(10, 93)
        Me.pbCompany.Name = "pbCompany"
        Me.pbCompany.Padding = New System.Windows.Forms.Padding(5)
        Me.pbCompany.Size = New System.Drawing.Size(23, 23)
        Me.pbCompany.TabIndex = 27
        Me.pbCompany.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Footer
        Me.PictureBox1.Location = New System.Drawing.Point(1, 502)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(106, 30)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'pbWelcome
        '
        Me.pbWelcome.ImageLocation = ""
        Me.pbWelcome.Location = New System.Drawing.Point(10, 47)
        Me.pbWelcome.Name = "pbWelcome"
        Me.pbWelcome.Padding = New System.Windows.Forms.Padding(5)
        Me.pbWelcome.Size = New System.Drawing.Size(23, 23)
        Me.pbWelcome.TabIndex = 26
        Me.pbWelcome.TabStop = False
        '
        'btnSaveExit
        '
        Me.btnSaveExit.Location = New System.Drawing.Point(560, 523)
        Me.btnSaveExit.Name = "btnSaveExit"
        Me.btnSaveExit.Size = New System.Drawing.Size(100, 45)
        Me.btnSaveExit.TabIndex = 5
        Me.btnSaveExit.Text = "Save and Exit"
        Me.btnSaveExit.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(420, 523)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(98, 45)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(316, 523)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(98, 45)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'pMain
        '
        Me.pMain.BackColor = System.Drawing.Color.White
        Me.pMain.BorderColor = System.Drawing.Color.White
        Me.pMain.Edge = 50
        Me.pMain.Location = New System.Drawing.Point(193, -1)
        Me.pMain.Name = "pMain"
        Me.pMain.Size = New System.Drawing.Size(480, 518)
        Me.pMain.TabIndex = 14
        '
        'pbReportingWebsite
        '
        Me.pbReportingWebsite.ImageLocation = ""
        Me.pbReportingWebsite.Location = New System.Drawing.Point(10, 185)
        Me.pbReportingWebsite.Name = "pbReportingWebsite"
        Me.pbReportingWebsite.Padding = New System.Windows.Forms.Padding(5)
        Me.pbReportingWebsite.Size = New System.Drawing.Size(23, 23)
        Me.pbReportingWebsite.TabIndex = 34
        Me.pbReportingWebsite.TabStop = False
        '
        'navReportingWebsite
        '
        Me.navReportingWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navReportingWebsite.ForeColor = System.Drawing.Color.White
        Me.navReportingWebsite.Location = New System.Drawing.Point(33, 185)
        Me.navReportingWebsite.Name = "navReportingWebsite"
        Me.navReportingWebsite.Size = New System.Drawing.Size(139, 23)
        Me.navReportingWebsite.TabIndex = 33
        Me.navReportingWebsite.Text = "Reporting Website"
        Me.navReportingWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbDirections
        '
        Me.pbDirections.ImageLocation = ""
        Me.pbDirections.Location = New System.Drawing.Point(10, 70)
        Me.pbDirections.Name = "pbDirections"
        Me.pbDirections.Padding = New System.Windows.Forms.Padding(5)
        Me.pbDirections.Size = New System.Drawing.Size(23, 23)
        Me.pbDirections.TabIndex = 36
        Me.pbDirections.TabStop = False
        '
        'navDirections
        '
        Me.navDirections.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navDirections.ForeColor = System.Drawing.Color.White
        Me.navDirections.Location = New System.Drawing.Point(33, 70)
        Me.navDirections.Name = "navDirections"
        Me.navDirections.Size = New System.Drawing.Size(139, 23)
        Me.navDirections.TabIndex = 35
        Me.navDirections.Text = "Directions"
        Me.navDirections.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSetupInterview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.DarkGreen
        Me.ClientSize = New System.Drawing.Size(664, 563)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbDirections)
        Me.Controls.Add(Me.navDirections)
        Me.Controls.Add(Me.pbReportingWebsite)
        Me.Controls.Add(Me.navReportingWebsite)
        Me.Controls.Add(Me.pMain)
        Me.Controls.Add(Me.pbComplete)
        Me.Controls.Add(Me.btnSaveExit)
        Me.Controls.Add(Me.pbMultistore)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.pbMiscOptions)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.pbPayoutReport)
        Me.Controls.Add(Me.pbItemPayout)
        Me.Controls.Add(Me.pbCompany)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pbWelcome)
        Me.Controls.Add(Me.navComplete)
        Me.Controls.Add(Me.navMultistore)
        Me.Controls.Add(Me.navMiscOptions)
        Me.Controls.Add(Me.navPayoutReport)
        Me.Controls.Add(Me.navItemPayout)
        Me.Controls.Add(Me.navCompany)
        Me.Controls.Add(Me.navWelcome)
        Me.Controls.Add(Me.lblVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSetupInterview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ability Consignment Setup Interview"
        CType(Me.pbComplete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMultistore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMiscOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPayoutReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbItemPayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbWelcome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbReportingWebsite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbDirections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnSaveExit As System.Windows.Forms.Button
    Friend WithEvents navWelcome As System.Windows.Forms.Label
    Friend WithEvents navCompany As System.Windows.Forms.Label
    Friend WithEvents navItemPayout As System.Windows.Forms.Label
    Friend WithEvents navPayoutReport As System.Windows.Forms.Label
    Friend WithEvents navMiscOptions As System.Windows.Forms.Label
    Friend WithEvents navMultistore As System.Windows.Forms.Label
    Friend WithEvents navComplete As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents pMain As QBPOSConsignment.ShapedPanel
    Friend WithEvents pbWelcome As PictureBox
    Friend WithEvents pbItemPayout As PictureBox
    Friend WithEvents pbPayoutReport As PictureBox
    Friend WithEvents pbMiscOptions As PictureBox
    Friend WithEvents pbMultistore As PictureBox
    Friend WithEvents pbComplete As PictureBox
    Friend WithEvents pbCompany As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents pbReportingWebsite As PictureBox
    Friend WithEvents navReportingWebsite As Label
    Friend WithEvents pbDirections As PictureBox
    Friend WithEvents navDirections As Label
End Class
