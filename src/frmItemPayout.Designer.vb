<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemPayout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemPayout))
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cmbPOSLevel = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtCCPaymentReduction = New System.Windows.Forms.TextBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.rbSales = New System.Windows.Forms.RadioButton()
        Me.rbInv = New System.Windows.Forms.RadioButton()
        Me.gbCalcMethod = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbl_rbCustomFields = New System.Windows.Forms.Label()
        Me.lbl_rbDepartmentNames = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFixedPercentValue = New System.Windows.Forms.TextBox()
        Me.rbFlatRate = New System.Windows.Forms.RadioButton()
        Me.rbDepartmentNames = New System.Windows.Forms.RadioButton()
        Me.rbCustomFields = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkApplyReceiptWideDiscountsToLines = New System.Windows.Forms.CheckBox()
        Me.radCCPaymentReductionFromPayout = New System.Windows.Forms.RadioButton()
        Me.radCCPaymentReductionFromPrice = New System.Windows.Forms.RadioButton()
        Me.chkSetJobOnVendorBills = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCalcMethod.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(32, 62)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(61, 13)
        Me.Label46.TabIndex = 25
        Me.Label46.Text = "POS Level:"
        '
        'cmbPOSLevel
        '
        Me.cmbPOSLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPOSLevel.FormattingEnabled = True
        Me.cmbPOSLevel.Items.AddRange(New Object() {"", "Free", "Basic", "Pro", "MultiStore"})
        Me.cmbPOSLevel.Location = New System.Drawing.Point(110, 59)
        Me.cmbPOSLevel.Name = "cmbPOSLevel"
        Me.cmbPOSLevel.Size = New System.Drawing.Size(121, 21)
        Me.cmbPOSLevel.TabIndex = 24
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(89, 361)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(15, 13)
        Me.Label44.TabIndex = 26
        Me.Label44.Text = "%"
        '
        'txtCCPaymentReduction
        '
        Me.txtCCPaymentReduction.Location = New System.Drawing.Point(36, 356)
        Me.txtCCPaymentReduction.Name = "txtCCPaymentReduction"
        Me.txtCCPaymentReduction.Size = New System.Drawing.Size(45, 20)
        Me.txtCCPaymentReduction.TabIndex = 25
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox11.ImageLocation = ""
        Me.PictureBox11.Location = New System.Drawing.Point(113, 355)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox11.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox11.TabIndex = 24
        Me.PictureBox11.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox11, resources.GetString("PictureBox11.ToolTip"))
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(13, 331)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(311, 13)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "For items sold on credit cards, decrease the payout %"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(29, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(345, 34)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "This will be the method you select for paying your consignment suppliers (vendors)" & _
    " for the items you sell."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox7)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Controls.Add(Me.rbSales)
        Me.GroupBox1.Controls.Add(Me.rbInv)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 260)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(326, 65)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox7.ImageLocation = ""
        Me.PictureBox7.Location = New System.Drawing.Point(161, 38)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox7.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox7.TabIndex = 24
        Me.PictureBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox7, resources.GetString("PictureBox7.ToolTip"))
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox6.ImageLocation = ""
        Me.PictureBox6.Location = New System.Drawing.Point(167, 11)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox6.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox6.TabIndex = 24
        Me.PictureBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox6, resources.GetString("PictureBox6.ToolTip"))
        '
        'rbSales
        '
        Me.rbSales.AutoSize = True
        Me.rbSales.Location = New System.Drawing.Point(6, 14)
        Me.rbSales.Name = "rbSales"
        Me.rbSales.Size = New System.Drawing.Size(165, 17)
        Me.rbSales.TabIndex = 8
        Me.rbSales.TabStop = True
        Me.rbSales.Text = "Sale Price from Sales Receipt"
        Me.rbSales.UseVisualStyleBackColor = True
        '
        'rbInv
        '
        Me.rbInv.AutoSize = True
        Me.rbInv.Location = New System.Drawing.Point(6, 39)
        Me.rbInv.Name = "rbInv"
        Me.rbInv.Size = New System.Drawing.Size(159, 17)
        Me.rbInv.TabIndex = 9
        Me.rbInv.TabStop = True
        Me.rbInv.Text = "Regular Price from Inventory"
        Me.rbInv.UseVisualStyleBackColor = True
        '
        'gbCalcMethod
        '
        Me.gbCalcMethod.Controls.Add(Me.PictureBox5)
        Me.gbCalcMethod.Controls.Add(Me.PictureBox4)
        Me.gbCalcMethod.Controls.Add(Me.PictureBox3)
        Me.gbCalcMethod.Controls.Add(Me.lbl_rbCustomFields)
        Me.gbCalcMethod.Controls.Add(Me.lbl_rbDepartmentNames)
        Me.gbCalcMethod.Controls.Add(Me.Label7)
        Me.gbCalcMethod.Controls.Add(Me.txtFixedPercentValue)
        Me.gbCalcMethod.Controls.Add(Me.rbFlatRate)
        Me.gbCalcMethod.Controls.Add(Me.rbDepartmentNames)
        Me.gbCalcMethod.Controls.Add(Me.rbCustomFields)
        Me.gbCalcMethod.Location = New System.Drawing.Point(32, 87)
        Me.gbCalcMethod.Name = "gbCalcMethod"
        Me.gbCalcMethod.Size = New System.Drawing.Size(324, 149)
        Me.gbCalcMethod.TabIndex = 19
        Me.gbCalcMethod.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox5.ImageLocation = ""
        Me.PictureBox5.Location = New System.Drawing.Point(231, 104)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox5.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox5.TabIndex = 23
        Me.PictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox5, resources.GetString("PictureBox5.ToolTip"))
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox4.ImageLocation = ""
        Me.PictureBox4.Location = New System.Drawing.Point(260, 60)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox4.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox4.TabIndex = 22
        Me.PictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox4, resources.GetString("PictureBox4.ToolTip"))
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox3.ImageLocation = ""
        Me.PictureBox3.Location = New System.Drawing.Point(240, 9)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox3.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, resources.GetString("PictureBox3.ToolTip"))
        '
        'lbl_rbCustomFields
        '
        Me.lbl_rbCustomFields.AutoSize = True
        Me.lbl_rbCustomFields.Location = New System.Drawing.Point(21, 130)
        Me.lbl_rbCustomFields.Name = "lbl_rbCustomFields"
        Me.lbl_rbCustomFields.Size = New System.Drawing.Size(246, 13)
        Me.lbl_rbCustomFields.TabIndex = 10
        Me.lbl_rbCustomFields.Text = "Requires Point of Sale Pro and Ability Consignment"
        '
        'lbl_rbDepartmentNames
        '
        Me.lbl_rbDepartmentNames.AutoSize = True
        Me.lbl_rbDepartmentNames.Location = New System.Drawing.Point(21, 86)
        Me.lbl_rbDepartmentNames.Name = "lbl_rbDepartmentNames"
        Me.lbl_rbDepartmentNames.Size = New System.Drawing.Size(215, 13)
        Me.lbl_rbDepartmentNames.TabIndex = 9
        Me.lbl_rbDepartmentNames.Text = "(XXA) Where XX% will be paid to the vendor"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(63, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "%"
        '
        'txtFixedPercentValue
        '
        Me.txtFixedPercentValue.Location = New System.Drawing.Point(24, 35)
        Me.txtFixedPercentValue.Name = "txtFixedPercentValue"
        Me.txtFixedPercentValue.Size = New System.Drawing.Size(38, 20)
        Me.txtFixedPercentValue.TabIndex = 7
        '
        'rbFlatRate
        '
        Me.rbFlatRate.AutoSize = True
        Me.rbFlatRate.Location = New System.Drawing.Point(6, 12)
        Me.rbFlatRate.Name = "rbFlatRate"
        Me.rbFlatRate.Size = New System.Drawing.Size(235, 17)
        Me.rbFlatRate.TabIndex = 4
        Me.rbFlatRate.TabStop = True
        Me.rbFlatRate.Text = "Payout Fixed Percentage(%) for all items sold"
        Me.rbFlatRate.UseVisualStyleBackColor = True
        '
        'rbDepartmentNames
        '
        Me.rbDepartmentNames.AutoSize = True
        Me.rbDepartmentNames.Location = New System.Drawing.Point(6, 62)
        Me.rbDepartmentNames.Name = "rbDepartmentNames"
        Me.rbDepartmentNames.Size = New System.Drawing.Size(254, 17)
        Me.rbDepartmentNames.TabIndex = 5
        Me.rbDepartmentNames.TabStop = True
        Me.rbDepartmentNames.Text = "Pull Cost Percentage(%) out of Department Code"
        Me.rbDepartmentNames.UseVisualStyleBackColor = True
        '
        'rbCustomFields
        '
        Me.rbCustomFields.AutoSize = True
        Me.rbCustomFields.Location = New System.Drawing.Point(6, 107)
        Me.rbCustomFields.Name = "rbCustomFields"
        Me.rbCustomFields.Size = New System.Drawing.Size(228, 17)
        Me.rbCustomFields.TabIndex = 6
        Me.rbCustomFields.TabStop = True
        Me.rbCustomFields.Text = "Read from Custom Fields (Per Item Costing)"
        Me.rbCustomFields.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 244)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(254, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "When Calculating Percentage(%) Cost, use:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(366, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "How do you want to Calculate your Cost of Consignment Items?"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'chkApplyReceiptWideDiscountsToLines
        '
        Me.chkApplyReceiptWideDiscountsToLines.AutoSize = True
        Me.chkApplyReceiptWideDiscountsToLines.Location = New System.Drawing.Point(16, 396)
        Me.chkApplyReceiptWideDiscountsToLines.Name = "chkApplyReceiptWideDiscountsToLines"
        Me.chkApplyReceiptWideDiscountsToLines.Size = New System.Drawing.Size(244, 17)
        Me.chkApplyReceiptWideDiscountsToLines.TabIndex = 27
        Me.chkApplyReceiptWideDiscountsToLines.Text = "Account for receipt wide discounts on payouts"
        Me.chkApplyReceiptWideDiscountsToLines.UseVisualStyleBackColor = True
        '
        'radCCPaymentReductionFromPayout
        '
        Me.radCCPaymentReductionFromPayout.AutoSize = True
        Me.radCCPaymentReductionFromPayout.Location = New System.Drawing.Point(164, 348)
        Me.radCCPaymentReductionFromPayout.Name = "radCCPaymentReductionFromPayout"
        Me.radCCPaymentReductionFromPayout.Size = New System.Drawing.Size(155, 17)
        Me.radCCPaymentReductionFromPayout.TabIndex = 28
        Me.radCCPaymentReductionFromPayout.TabStop = True
        Me.radCCPaymentReductionFromPayout.Text = "Taken From Vendor Payout"
        Me.radCCPaymentReductionFromPayout.UseVisualStyleBackColor = True
        '
        'radCCPaymentReductionFromPrice
        '
        Me.radCCPaymentReductionFromPrice.AutoSize = True
        Me.radCCPaymentReductionFromPrice.Location = New System.Drawing.Point(164, 371)
        Me.radCCPaymentReductionFromPrice.Name = "radCCPaymentReductionFromPrice"
        Me.radCCPaymentReductionFromPrice.Size = New System.Drawing.Size(143, 17)
        Me.radCCPaymentReductionFromPrice.TabIndex = 29
        Me.radCCPaymentReductionFromPrice.TabStop = True
        Me.radCCPaymentReductionFromPrice.Text = "Taken From Selling Price"
        Me.radCCPaymentReductionFromPrice.UseVisualStyleBackColor = True
        '
        'chkSetJobOnVendorBills
        '
        Me.chkSetJobOnVendorBills.AutoSize = True
        Me.chkSetJobOnVendorBills.Location = New System.Drawing.Point(16, 419)
        Me.chkSetJobOnVendorBills.Name = "chkSetJobOnVendorBills"
        Me.chkSetJobOnVendorBills.Size = New System.Drawing.Size(207, 17)
        Me.chkSetJobOnVendorBills.TabIndex = 30
        Me.chkSetJobOnVendorBills.Text = "Set Job Line on bills in QB to customer"
        Me.chkSetJobOnVendorBills.UseVisualStyleBackColor = True
        '
        'frmItemPayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(391, 438)
        Me.Controls.Add(Me.chkSetJobOnVendorBills)
        Me.Controls.Add(Me.radCCPaymentReductionFromPrice)
        Me.Controls.Add(Me.radCCPaymentReductionFromPayout)
        Me.Controls.Add(Me.chkApplyReceiptWideDiscountsToLines)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.txtCCPaymentReduction)
        Me.Controls.Add(Me.PictureBox11)
        Me.Controls.Add(Me.cmbPOSLevel)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbCalcMethod)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmItemPayout"
        Me.Text = "frmItemPayout"
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCalcMethod.ResumeLayout(False)
        Me.gbCalcMethod.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cmbPOSLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtCCPaymentReduction As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents rbSales As System.Windows.Forms.RadioButton
    Friend WithEvents rbInv As System.Windows.Forms.RadioButton
    Friend WithEvents gbCalcMethod As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_rbCustomFields As System.Windows.Forms.Label
    Friend WithEvents lbl_rbDepartmentNames As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFixedPercentValue As System.Windows.Forms.TextBox
    Friend WithEvents rbFlatRate As System.Windows.Forms.RadioButton
    Friend WithEvents rbDepartmentNames As System.Windows.Forms.RadioButton
    Friend WithEvents rbCustomFields As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkApplyReceiptWideDiscountsToLines As System.Windows.Forms.CheckBox
    Friend WithEvents radCCPaymentReductionFromPayout As System.Windows.Forms.RadioButton
    Friend WithEvents radCCPaymentReductionFromPrice As System.Windows.Forms.RadioButton
    Friend WithEvents chkSetJobOnVendorBills As System.Windows.Forms.CheckBox
End Class
