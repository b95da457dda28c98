<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportOptions))
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkShowItemDescription = New System.Windows.Forms.CheckBox()
        Me.chkShowVendorAddress = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.ckShowSelectionBeforeReport = New System.Windows.Forms.CheckBox()
        Me.ckIncludeSalesSummary = New System.Windows.Forms.CheckBox()
        Me.ckShowAllSales = New System.Windows.Forms.CheckBox()
        Me.ckUseALUOverItemNum = New System.Windows.Forms.CheckBox()
        Me.btnBrowseForReportImage = New System.Windows.Forms.Button()
        Me.txtSalesReportImageLoc = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtStoreDetailLines4 = New System.Windows.Forms.TextBox()
        Me.txtStoreDetailLines3 = New System.Windows.Forms.TextBox()
        Me.txtStoreDetailLines2 = New System.Windows.Forms.TextBox()
        Me.txtStoreDetailLines1 = New System.Windows.Forms.TextBox()
        Me.txtSalesReportTitle = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Items.AddRange(New Object() {"Classic Report", "Credit Card Fees", "Credit Card Without Fees", "Landscape Report", "Sales with Departments", "Windowed Envelopes", "Sales Without Sales Price", "Sales with Departments Subtotaled"})
        Me.cmbReportType.Location = New System.Drawing.Point(112, 235)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(169, 21)
        Me.cmbReportType.TabIndex = 62
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(25, 239)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 13)
        Me.Label25.TabIndex = 61
        Me.Label25.Text = "Report Style:"
        '
        'chkShowItemDescription
        '
        Me.chkShowItemDescription.AutoSize = True
        Me.chkShowItemDescription.Location = New System.Drawing.Point(100, 283)
        Me.chkShowItemDescription.Name = "chkShowItemDescription"
        Me.chkShowItemDescription.Size = New System.Drawing.Size(310, 17)
        Me.chkShowItemDescription.TabIndex = 60
        Me.chkShowItemDescription.Text = "Show Item Description instead of Item Name (Simple Report)"
        Me.chkShowItemDescription.UseVisualStyleBackColor = True
        '
        'chkShowVendorAddress
        '
        Me.chkShowVendorAddress.AutoSize = True
        Me.chkShowVendorAddress.Location = New System.Drawing.Point(100, 262)
        Me.chkShowVendorAddress.Name = "chkShowVendorAddress"
        Me.chkShowVendorAddress.Size = New System.Drawing.Size(149, 17)
        Me.chkShowVendorAddress.TabIndex = 59
        Me.chkShowVendorAddress.Text = "Show address for vendors"
        Me.chkShowVendorAddress.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(109, 349)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(341, 43)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "This option is helpful in finding items that you expected to find on the consignm" & _
            "ent report, but were not treated as consignment items because item information w" & _
            "as not properly entered."
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox14.ImageLocation = ""
        Me.PictureBox14.Location = New System.Drawing.Point(372, 208)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox14.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox14.TabIndex = 57
        Me.PictureBox14.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox14, resources.GetString("PictureBox14.ToolTip"))
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox13.ImageLocation = ""
        Me.PictureBox13.Location = New System.Drawing.Point(232, 412)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox13.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox13.TabIndex = 56
        Me.PictureBox13.TabStop = False
        Me.PictureBox13.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox12.ImageLocation = ""
        Me.PictureBox12.Location = New System.Drawing.Point(437, 394)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox12.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox12.TabIndex = 55
        Me.PictureBox12.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox12, resources.GetString("PictureBox12.ToolTip"))
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox10.ImageLocation = ""
        Me.PictureBox10.Location = New System.Drawing.Point(337, 328)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox10.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox10.TabIndex = 54
        Me.PictureBox10.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox10, resources.GetString("PictureBox10.ToolTip"))
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox9.ImageLocation = ""
        Me.PictureBox9.Location = New System.Drawing.Point(377, 302)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox9.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox9.TabIndex = 53
        Me.PictureBox9.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox9, "This will display the ALU (Item Lookup) instead of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Item Number on the Sales Report generated by" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ability Consignment.")
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox8.ImageLocation = ""
        Me.PictureBox8.Location = New System.Drawing.Point(164, 4)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox8.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox8.TabIndex = 52
        Me.PictureBox8.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox8, "The 'Report Title' and 'Detail Lines' will" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "appear at the top of your sales reports generated" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "by Ability Consignment.")
        '
        'ckShowSelectionBeforeReport
        '
        Me.ckShowSelectionBeforeReport.AutoSize = True
        Me.ckShowSelectionBeforeReport.Location = New System.Drawing.Point(100, 394)
        Me.ckShowSelectionBeforeReport.Name = "ckShowSelectionBeforeReport"
        Me.ckShowSelectionBeforeReport.Size = New System.Drawing.Size(340, 17)
        Me.ckShowSelectionBeforeReport.TabIndex = 51
        Me.ckShowSelectionBeforeReport.Text = "When showing reports; prompt for date/store (within imported data)"
        Me.ckShowSelectionBeforeReport.UseVisualStyleBackColor = True
        '
        'ckIncludeSalesSummary
        '
        Me.ckIncludeSalesSummary.AutoSize = True
        Me.ckIncludeSalesSummary.Location = New System.Drawing.Point(100, 415)
        Me.ckIncludeSalesSummary.Name = "ckIncludeSalesSummary"
        Me.ckIncludeSalesSummary.Size = New System.Drawing.Size(136, 17)
        Me.ckIncludeSalesSummary.TabIndex = 50
        Me.ckIncludeSalesSummary.Text = "Include Sales Summary"
        Me.ckIncludeSalesSummary.UseVisualStyleBackColor = True
        Me.ckIncludeSalesSummary.Visible = False
        '
        'ckShowAllSales
        '
        Me.ckShowAllSales.AutoSize = True
        Me.ckShowAllSales.Location = New System.Drawing.Point(100, 329)
        Me.ckShowAllSales.Name = "ckShowAllSales"
        Me.ckShowAllSales.Size = New System.Drawing.Size(231, 17)
        Me.ckShowAllSales.TabIndex = 49
        Me.ckShowAllSales.Text = "Show All Sales (including non-consignment)"
        Me.ckShowAllSales.UseVisualStyleBackColor = True
        '
        'ckUseALUOverItemNum
        '
        Me.ckUseALUOverItemNum.AutoSize = True
        Me.ckUseALUOverItemNum.Location = New System.Drawing.Point(100, 305)
        Me.ckUseALUOverItemNum.Name = "ckUseALUOverItemNum"
        Me.ckUseALUOverItemNum.Size = New System.Drawing.Size(279, 17)
        Me.ckUseALUOverItemNum.TabIndex = 48
        Me.ckUseALUOverItemNum.TabStop = False
        Me.ckUseALUOverItemNum.Text = "Show ALU (Alternate Lookup) instead of Item Number"
        Me.ckUseALUOverItemNum.UseVisualStyleBackColor = True
        '
        'btnBrowseForReportImage
        '
        Me.btnBrowseForReportImage.Location = New System.Drawing.Point(395, 208)
        Me.btnBrowseForReportImage.Name = "btnBrowseForReportImage"
        Me.btnBrowseForReportImage.Size = New System.Drawing.Size(38, 21)
        Me.btnBrowseForReportImage.TabIndex = 47
        Me.btnBrowseForReportImage.Text = "..."
        Me.btnBrowseForReportImage.UseVisualStyleBackColor = True
        '
        'txtSalesReportImageLoc
        '
        Me.txtSalesReportImageLoc.Location = New System.Drawing.Point(112, 208)
        Me.txtSalesReportImageLoc.Name = "txtSalesReportImageLoc"
        Me.txtSalesReportImageLoc.Size = New System.Drawing.Size(260, 20)
        Me.txtSalesReportImageLoc.TabIndex = 46
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(25, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 13)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Company Logo:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(97, 174)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(326, 30)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Can be filled with any information you would like to display on your reports, suc" & _
            "h as store name, address, and phone numbers, etc."
        '
        'txtStoreDetailLines4
        '
        Me.txtStoreDetailLines4.Location = New System.Drawing.Point(118, 150)
        Me.txtStoreDetailLines4.Name = "txtStoreDetailLines4"
        Me.txtStoreDetailLines4.Size = New System.Drawing.Size(260, 20)
        Me.txtStoreDetailLines4.TabIndex = 43
        '
        'txtStoreDetailLines3
        '
        Me.txtStoreDetailLines3.Location = New System.Drawing.Point(118, 123)
        Me.txtStoreDetailLines3.Name = "txtStoreDetailLines3"
        Me.txtStoreDetailLines3.Size = New System.Drawing.Size(260, 20)
        Me.txtStoreDetailLines3.TabIndex = 42
        '
        'txtStoreDetailLines2
        '
        Me.txtStoreDetailLines2.Location = New System.Drawing.Point(118, 96)
        Me.txtStoreDetailLines2.Name = "txtStoreDetailLines2"
        Me.txtStoreDetailLines2.Size = New System.Drawing.Size(260, 20)
        Me.txtStoreDetailLines2.TabIndex = 41
        '
        'txtStoreDetailLines1
        '
        Me.txtStoreDetailLines1.Location = New System.Drawing.Point(118, 69)
        Me.txtStoreDetailLines1.Name = "txtStoreDetailLines1"
        Me.txtStoreDetailLines1.Size = New System.Drawing.Size(260, 20)
        Me.txtStoreDetailLines1.TabIndex = 40
        '
        'txtSalesReportTitle
        '
        Me.txtSalesReportTitle.Location = New System.Drawing.Point(118, 32)
        Me.txtSalesReportTitle.Name = "txtSalesReportTitle"
        Me.txtSalesReportTitle.Size = New System.Drawing.Size(202, 20)
        Me.txtSalesReportTitle.TabIndex = 39
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(44, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 52)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Additional report header lines: "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(43, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Report Title: "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 13)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "Sales Report Appearance"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.ValidateNames = False
        '
        'ToolTip
        '
        Me.ToolTip.AutomaticDelay = 0
        Me.ToolTip.AutoPopDelay = 30000
        Me.ToolTip.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip.InitialDelay = 250
        Me.ToolTip.ReshowDelay = 50
        '
        'frmReportOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(467, 441)
        Me.Controls.Add(Me.cmbReportType)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.chkShowItemDescription)
        Me.Controls.Add(Me.chkShowVendorAddress)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.PictureBox14)
        Me.Controls.Add(Me.PictureBox13)
        Me.Controls.Add(Me.PictureBox12)
        Me.Controls.Add(Me.PictureBox10)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.ckShowSelectionBeforeReport)
        Me.Controls.Add(Me.ckIncludeSalesSummary)
        Me.Controls.Add(Me.ckShowAllSales)
        Me.Controls.Add(Me.ckUseALUOverItemNum)
        Me.Controls.Add(Me.btnBrowseForReportImage)
        Me.Controls.Add(Me.txtSalesReportImageLoc)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtStoreDetailLines4)
        Me.Controls.Add(Me.txtStoreDetailLines3)
        Me.Controls.Add(Me.txtStoreDetailLines2)
        Me.Controls.Add(Me.txtStoreDetailLines1)
        Me.Controls.Add(Me.txtSalesReportTitle)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmReportOptions"
        Me.Text = "frmReportOptions"
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents chkShowItemDescription As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowVendorAddress As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents ckShowSelectionBeforeReport As System.Windows.Forms.CheckBox
    Friend WithEvents ckIncludeSalesSummary As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowAllSales As System.Windows.Forms.CheckBox
    Friend WithEvents ckUseALUOverItemNum As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseForReportImage As System.Windows.Forms.Button
    Friend WithEvents txtSalesReportImageLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtStoreDetailLines4 As System.Windows.Forms.TextBox
    Friend WithEvents txtStoreDetailLines3 As System.Windows.Forms.TextBox
    Friend WithEvents txtStoreDetailLines2 As System.Windows.Forms.TextBox
    Friend WithEvents txtStoreDetailLines1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSalesReportTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
