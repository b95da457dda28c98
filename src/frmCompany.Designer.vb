<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompany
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompany))
        Me.btnClearQBWFile = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSetQBWFile = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ChangePOSTip = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnBrowseForQBWFile = New System.Windows.Forms.Button()
        Me.txtQBWFileLoc = New System.Windows.Forms.TextBox()
        Me.txtQBVersionNumber = New System.Windows.Forms.TextBox()
        Me.txtQBCompanyName = New System.Windows.Forms.TextBox()
        Me.txtQBComputerName = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkUseQuickBooksPOS = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChangePOSTip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClearQBWFile
        '
        Me.btnClearQBWFile.Location = New System.Drawing.Point(417, 220)
        Me.btnClearQBWFile.Name = "btnClearQBWFile"
        Me.btnClearQBWFile.Size = New System.Drawing.Size(49, 23)
        Me.btnClearQBWFile.TabIndex = 46
        Me.btnClearQBWFile.Text = "Clear"
        Me.btnClearQBWFile.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(206, 359)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(124, 29)
        Me.Label37.TabIndex = 45
        Me.Label37.Text = "Recommended for Advanced Users only."
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(42, 339)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 13)
        Me.Label21.TabIndex = 44
        Me.Label21.Text = "- OR -"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(207, 279)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(218, 60)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "*NOTE: If you are prompted to grant Ability Consignment access to your company f" & _
    "ile, you MUST grant this access."
        '
        'btnSetQBWFile
        '
        Me.btnSetQBWFile.Location = New System.Drawing.Point(87, 278)
        Me.btnSetQBWFile.Name = "btnSetQBWFile"
        Me.btnSetQBWFile.Size = New System.Drawing.Size(118, 41)
        Me.btnSetQBWFile.TabIndex = 42
        Me.btnSetQBWFile.Text = "Find file automatically"
        Me.btnSetQBWFile.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.QBPOSConsignment.My.Resources.Resources.QB_Check_I
        Me.PictureBox2.ImageLocation = ""
        Me.PictureBox2.Location = New System.Drawing.Point(155, 182)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox2.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox2.TabIndex = 41
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'ChangePOSTip
        '
        Me.ChangePOSTip.Image = Global.QBPOSConsignment.My.Resources.Resources.QB_Check_I
        Me.ChangePOSTip.ImageLocation = ""
        Me.ChangePOSTip.Location = New System.Drawing.Point(176, 2)
        Me.ChangePOSTip.Name = "ChangePOSTip"
        Me.ChangePOSTip.Padding = New System.Windows.Forms.Padding(5)
        Me.ChangePOSTip.Size = New System.Drawing.Size(23, 23)
        Me.ChangePOSTip.TabIndex = 40
        Me.ChangePOSTip.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChangePOSTip, resources.GetString("ChangePOSTip.ToolTip"))
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(42, 246)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(386, 31)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Open your QuickBooks© Financial Software, open your company file and log on befor" & _
    "e proceeding to set the file location"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.IndianRed
        Me.Label4.Location = New System.Drawing.Point(33, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(408, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "*NOTE: Ability Consignment ONLY supports QuickBooks Point of Sale© 6.0 or higher"
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(209, 136)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 23)
        Me.btnChange.TabIndex = 37
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnBrowseForQBWFile
        '
        Me.btnBrowseForQBWFile.Location = New System.Drawing.Point(87, 354)
        Me.btnBrowseForQBWFile.Name = "btnBrowseForQBWFile"
        Me.btnBrowseForQBWFile.Size = New System.Drawing.Size(117, 40)
        Me.btnBrowseForQBWFile.TabIndex = 36
        Me.btnBrowseForQBWFile.Text = "Browse for File Manually"
        Me.btnBrowseForQBWFile.UseVisualStyleBackColor = True
        '
        'txtQBWFileLoc
        '
        Me.txtQBWFileLoc.Enabled = False
        Me.txtQBWFileLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBWFileLoc.Location = New System.Drawing.Point(24, 222)
        Me.txtQBWFileLoc.Name = "txtQBWFileLoc"
        Me.txtQBWFileLoc.Size = New System.Drawing.Size(387, 19)
        Me.txtQBWFileLoc.TabIndex = 35
        '
        'txtQBVersionNumber
        '
        Me.txtQBVersionNumber.Location = New System.Drawing.Point(153, 106)
        Me.txtQBVersionNumber.Name = "txtQBVersionNumber"
        Me.txtQBVersionNumber.Size = New System.Drawing.Size(51, 20)
        Me.txtQBVersionNumber.TabIndex = 34
        '
        'txtQBCompanyName
        '
        Me.txtQBCompanyName.Location = New System.Drawing.Point(153, 78)
        Me.txtQBCompanyName.Name = "txtQBCompanyName"
        Me.txtQBCompanyName.Size = New System.Drawing.Size(186, 20)
        Me.txtQBCompanyName.TabIndex = 33
        '
        'txtQBComputerName
        '
        Me.txtQBComputerName.Location = New System.Drawing.Point(153, 50)
        Me.txtQBComputerName.Name = "txtQBComputerName"
        Me.txtQBComputerName.Size = New System.Drawing.Size(186, 20)
        Me.txtQBComputerName.TabIndex = 32
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(21, 208)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(90, 13)
        Me.Label43.TabIndex = 31
        Me.Label43.Text = "Datafile Location:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(78, 109)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(70, 13)
        Me.Label40.TabIndex = 30
        Me.Label40.Text = "POS Version:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(94, 81)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(54, 13)
        Me.Label39.TabIndex = 29
        Me.Label39.Text = "Company:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(103, 53)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 13)
        Me.Label36.TabIndex = 28
        Me.Label36.Text = "Server:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(12, 187)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(144, 13)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "QuickBooks© Financial:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(12, 9)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(166, 13)
        Me.Label45.TabIndex = 26
        Me.Label45.Text = "QuickBooks Point of Sale©:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.ValidateNames = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'chkUseQuickBooksPOS
        '
        Me.chkUseQuickBooksPOS.AutoSize = True
        Me.chkUseQuickBooksPOS.Location = New System.Drawing.Point(210, 5)
        Me.chkUseQuickBooksPOS.Name = "chkUseQuickBooksPOS"
        Me.chkUseQuickBooksPOS.Size = New System.Drawing.Size(131, 17)
        Me.chkUseQuickBooksPOS.TabIndex = 47
        Me.chkUseQuickBooksPOS.Text = "Use QuickBooks POS"
        Me.chkUseQuickBooksPOS.UseVisualStyleBackColor = True
        '
        'frmCompany
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(467, 405)
        Me.Controls.Add(Me.chkUseQuickBooksPOS)
        Me.Controls.Add(Me.btnClearQBWFile)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnSetQBWFile)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.ChangePOSTip)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnBrowseForQBWFile)
        Me.Controls.Add(Me.txtQBWFileLoc)
        Me.Controls.Add(Me.txtQBVersionNumber)
        Me.Controls.Add(Me.txtQBCompanyName)
        Me.Controls.Add(Me.txtQBComputerName)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label45)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCompany"
        Me.Text = "frmCompany"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChangePOSTip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClearQBWFile As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSetQBWFile As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ChangePOSTip As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnBrowseForQBWFile As System.Windows.Forms.Button
    Friend WithEvents txtQBWFileLoc As System.Windows.Forms.TextBox
    Friend WithEvents txtQBVersionNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtQBCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtQBComputerName As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkUseQuickBooksPOS As System.Windows.Forms.CheckBox
End Class
