<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQtyAdjustment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQtyAdjustment))
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.cmbItem = New System.Windows.Forms.ComboBox()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.txtNewQty = New System.Windows.Forms.TextBox()
        Me.lblDescOrigQty = New System.Windows.Forms.Label()
        Me.lblOrigQty = New System.Windows.Forms.Label()
        Me.optQtyOnly = New System.Windows.Forms.RadioButton()
        Me.optInsetBill = New System.Windows.Forms.RadioButton()
        Me.cmdSaveTrans = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New System.Drawing.Point(12, 9)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(268, 65)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = resources.GetString("lblDesc.Text")
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Location = New System.Drawing.Point(12, 87)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(233, 39)
        Me.lblWarning.TabIndex = 1
        Me.lblWarning.Text = "Note: A percentage of the  regular sale price will" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be used in calculatin" & _
    "g the amount to pay if this" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "is a percentage based item."
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Location = New System.Drawing.Point(12, 139)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(69, 13)
        Me.lblItem.TabIndex = 2
        Me.lblItem.Text = "Select a Item"
        '
        'cmbItem
        '
        Me.cmbItem.FormattingEnabled = True
        Me.cmbItem.Location = New System.Drawing.Point(15, 155)
        Me.cmbItem.Name = "cmbItem"
        Me.cmbItem.Size = New System.Drawing.Size(191, 21)
        Me.cmbItem.TabIndex = 3
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(15, 192)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(48, 13)
        Me.lblQty.TabIndex = 4
        Me.lblQty.Text = "New Qty"
        '
        'txtNewQty
        '
        Me.txtNewQty.Location = New System.Drawing.Point(15, 209)
        Me.txtNewQty.Name = "txtNewQty"
        Me.txtNewQty.Size = New System.Drawing.Size(46, 20)
        Me.txtNewQty.TabIndex = 5
        '
        'lblDescOrigQty
        '
        Me.lblDescOrigQty.AutoSize = True
        Me.lblDescOrigQty.Location = New System.Drawing.Point(105, 192)
        Me.lblDescOrigQty.Name = "lblDescOrigQty"
        Me.lblDescOrigQty.Size = New System.Drawing.Size(46, 13)
        Me.lblDescOrigQty.TabIndex = 6
        Me.lblDescOrigQty.Text = "Org. Qty"
        '
        'lblOrigQty
        '
        Me.lblOrigQty.AutoSize = True
        Me.lblOrigQty.Location = New System.Drawing.Point(108, 215)
        Me.lblOrigQty.Name = "lblOrigQty"
        Me.lblOrigQty.Size = New System.Drawing.Size(0, 13)
        Me.lblOrigQty.TabIndex = 7
        '
        'optQtyOnly
        '
        Me.optQtyOnly.AutoSize = True
        Me.optQtyOnly.Checked = True
        Me.optQtyOnly.Location = New System.Drawing.Point(15, 254)
        Me.optQtyOnly.Name = "optQtyOnly"
        Me.optQtyOnly.Size = New System.Drawing.Size(105, 17)
        Me.optQtyOnly.TabIndex = 8
        Me.optQtyOnly.TabStop = True
        Me.optQtyOnly.Text = "Only Change Qty"
        Me.optQtyOnly.UseVisualStyleBackColor = True
        '
        'optInsetBill
        '
        Me.optInsetBill.AutoSize = True
        Me.optInsetBill.Location = New System.Drawing.Point(140, 247)
        Me.optInsetBill.Name = "optInsetBill"
        Me.optInsetBill.Size = New System.Drawing.Size(130, 30)
        Me.optInsetBill.TabIndex = 9
        Me.optInsetBill.Text = "Change Qty and Enter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bill for Lost Inventory"
        Me.optInsetBill.UseVisualStyleBackColor = True
        '
        'cmdSaveTrans
        '
        Me.cmdSaveTrans.Enabled = False
        Me.cmdSaveTrans.Location = New System.Drawing.Point(84, 283)
        Me.cmdSaveTrans.Name = "cmdSaveTrans"
        Me.cmdSaveTrans.Size = New System.Drawing.Size(91, 23)
        Me.cmdSaveTrans.TabIndex = 10
        Me.cmdSaveTrans.Text = "Save Changes"
        Me.cmdSaveTrans.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 283)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmQtyAdjustment
        '
        Me.AcceptButton = Me.cmdSaveTrans
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(285, 313)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdSaveTrans)
        Me.Controls.Add(Me.optInsetBill)
        Me.Controls.Add(Me.optQtyOnly)
        Me.Controls.Add(Me.lblOrigQty)
        Me.Controls.Add(Me.lblDescOrigQty)
        Me.Controls.Add(Me.txtNewQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.cmbItem)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblDesc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQtyAdjustment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Consignment Qty Adjustment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents cmbItem As System.Windows.Forms.ComboBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents txtNewQty As System.Windows.Forms.TextBox
    Friend WithEvents lblDescOrigQty As System.Windows.Forms.Label
    Friend WithEvents lblOrigQty As System.Windows.Forms.Label
    Friend WithEvents optQtyOnly As System.Windows.Forms.RadioButton
    Friend WithEvents optInsetBill As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSaveTrans As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
