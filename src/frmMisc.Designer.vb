<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMisc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMisc))
        Me.ckEnableMaxDiscount = New System.Windows.Forms.CheckBox()
        Me.chkShowZeroOnHandInventory = New System.Windows.Forms.CheckBox()
        Me.lblInventoryReporting = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.ckHideCutOffItems = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtCutOffNumber = New System.Windows.Forms.TextBox()
        Me.nMaxDiscount = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ckEnableVendorCutOff = New System.Windows.Forms.CheckBox()
        Me.chkCutOffAfterLastPriceDrop = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nMaxDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ckEnableMaxDiscount
        '
        Me.ckEnableMaxDiscount.AutoSize = True
        Me.ckEnableMaxDiscount.Location = New System.Drawing.Point(34, 35)
        Me.ckEnableMaxDiscount.Name = "ckEnableMaxDiscount"
        Me.ckEnableMaxDiscount.Size = New System.Drawing.Size(65, 17)
        Me.ckEnableMaxDiscount.TabIndex = 52
        Me.ckEnableMaxDiscount.Text = "Enabled"
        Me.ckEnableMaxDiscount.UseVisualStyleBackColor = True
        '
        'chkShowZeroOnHandInventory
        '
        Me.chkShowZeroOnHandInventory.AutoSize = True
        Me.chkShowZeroOnHandInventory.Location = New System.Drawing.Point(33, 326)
        Me.chkShowZeroOnHandInventory.Name = "chkShowZeroOnHandInventory"
        Me.chkShowZeroOnHandInventory.Size = New System.Drawing.Size(249, 17)
        Me.chkShowZeroOnHandInventory.TabIndex = 51
        Me.chkShowZeroOnHandInventory.Text = "Show / report with less than quantity 1 on-hand"
        Me.chkShowZeroOnHandInventory.UseVisualStyleBackColor = True
        '
        'lblInventoryReporting
        '
        Me.lblInventoryReporting.AutoSize = True
        Me.lblInventoryReporting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventoryReporting.Location = New System.Drawing.Point(12, 303)
        Me.lblInventoryReporting.Name = "lblInventoryReporting"
        Me.lblInventoryReporting.Size = New System.Drawing.Size(123, 13)
        Me.lblInventoryReporting.TabIndex = 50
        Me.lblInventoryReporting.Text = "Inventory Reporting:"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(40, 175)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(379, 37)
        Me.Label20.TabIndex = 49
        Me.Label20.Text = "Used by stores whose suppliers agree that items not sold must be picked up after " & _
            "a certain length of time, or the item is considered the property of the store."
        '
        'PictureBox18
        '
        Me.PictureBox18.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox18.ImageLocation = ""
        Me.PictureBox18.Location = New System.Drawing.Point(104, 97)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox18.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox18.TabIndex = 48
        Me.PictureBox18.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox18, resources.GetString("PictureBox18.ToolTip"))
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = My.Resources.Resources.QB_Check_I
        Me.PictureBox16.ImageLocation = ""
        Me.PictureBox16.Location = New System.Drawing.Point(99, 4)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox16.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox16.TabIndex = 46
        Me.PictureBox16.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox16, "The maximum percentage(%) a vendor's bill" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be lowered due to item discounts." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*NOT" & _
                "E:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Setting this value to 0 (zero) turns this feature off.")
        '
        'ckHideCutOffItems
        '
        Me.ckHideCutOffItems.Location = New System.Drawing.Point(43, 215)
        Me.ckHideCutOffItems.Name = "ckHideCutOffItems"
        Me.ckHideCutOffItems.Size = New System.Drawing.Size(358, 36)
        Me.ckHideCutOffItems.TabIndex = 37
        Me.ckHideCutOffItems.Text = "Hide Items on Sales Reports that have gone past the cut off date. (Empty Reports " & _
            "still show.)"
        Me.ckHideCutOffItems.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(181, 155)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(32, 13)
        Me.Label24.TabIndex = 36
        Me.Label24.Text = "days."
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(42, 156)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(68, 13)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "Cut off after: "
        '
        'txtCutOffNumber
        '
        Me.txtCutOffNumber.Location = New System.Drawing.Point(111, 149)
        Me.txtCutOffNumber.Name = "txtCutOffNumber"
        Me.txtCutOffNumber.Size = New System.Drawing.Size(63, 20)
        Me.txtCutOffNumber.TabIndex = 34
        '
        'nMaxDiscount
        '
        Me.nMaxDiscount.Location = New System.Drawing.Point(71, 58)
        Me.nMaxDiscount.Name = "nMaxDiscount"
        Me.nMaxDiscount.Size = New System.Drawing.Size(51, 20)
        Me.nMaxDiscount.TabIndex = 33
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Vendor Cut Off:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, 9)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 13)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Max Discount:"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'ckEnableVendorCutOff
        '
        Me.ckEnableVendorCutOff.AutoSize = True
        Me.ckEnableVendorCutOff.Location = New System.Drawing.Point(34, 125)
        Me.ckEnableVendorCutOff.Name = "ckEnableVendorCutOff"
        Me.ckEnableVendorCutOff.Size = New System.Drawing.Size(65, 17)
        Me.ckEnableVendorCutOff.TabIndex = 53
        Me.ckEnableVendorCutOff.Text = "Enabled"
        Me.ckEnableVendorCutOff.UseVisualStyleBackColor = True
        '
        'chkCutOffAfterLastPriceDrop
        '
        Me.chkCutOffAfterLastPriceDrop.Location = New System.Drawing.Point(43, 257)
        Me.chkCutOffAfterLastPriceDrop.Name = "chkCutOffAfterLastPriceDrop"
        Me.chkCutOffAfterLastPriceDrop.Size = New System.Drawing.Size(358, 36)
        Me.chkCutOffAfterLastPriceDrop.TabIndex = 54
        Me.chkCutOffAfterLastPriceDrop.Text = "I use price dropping and would like the cut off date to apply X days AFTER my las" & _
            "t price drop." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkCutOffAfterLastPriceDrop.UseVisualStyleBackColor = True
        '
        'frmMisc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(437, 352)
        Me.Controls.Add(Me.chkCutOffAfterLastPriceDrop)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.ckHideCutOffItems)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtCutOffNumber)
        Me.Controls.Add(Me.ckEnableVendorCutOff)
        Me.Controls.Add(Me.ckEnableMaxDiscount)
        Me.Controls.Add(Me.chkShowZeroOnHandInventory)
        Me.Controls.Add(Me.lblInventoryReporting)
        Me.Controls.Add(Me.PictureBox18)
        Me.Controls.Add(Me.PictureBox16)
        Me.Controls.Add(Me.nMaxDiscount)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label22)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMisc"
        Me.Text = "frmMisc"
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nMaxDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckEnableMaxDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowZeroOnHandInventory As System.Windows.Forms.CheckBox
    Friend WithEvents lblInventoryReporting As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox18 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents ckHideCutOffItems As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtCutOffNumber As System.Windows.Forms.TextBox
    Friend WithEvents nMaxDiscount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ckEnableVendorCutOff As System.Windows.Forms.CheckBox
    Friend WithEvents chkCutOffAfterLastPriceDrop As System.Windows.Forms.CheckBox
End Class
