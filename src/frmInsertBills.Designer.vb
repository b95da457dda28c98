<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertBills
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertBills))
        Me.lblBillDate = New System.Windows.Forms.Label()
        Me.lblBillDueDate = New System.Windows.Forms.Label()
        Me.lblRefNumber = New System.Windows.Forms.Label()
        Me.lblAPAccountRef = New System.Windows.Forms.Label()
        Me.lblClassName = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtRefNumber = New System.Windows.Forms.TextBox()
        Me.cmbClassName = New System.Windows.Forms.ComboBox()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.btnInsertBills = New System.Windows.Forms.Button()
        Me.lblDefaultAccounts = New System.Windows.Forms.Label()
        Me.lblListedQuickbooks = New System.Windows.Forms.Label()
        Me.lblRequired = New System.Windows.Forms.Label()
        Me.dtpBillDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpBillDueDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDirections = New System.Windows.Forms.Label()
        Me.cmbAPAccountRef = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblBillDate
        '
        Me.lblBillDate.AutoSize = True
        Me.lblBillDate.ForeColor = System.Drawing.Color.Red
        Me.lblBillDate.Location = New System.Drawing.Point(9, 91)
        Me.lblBillDate.Name = "lblBillDate"
        Me.lblBillDate.Size = New System.Drawing.Size(76, 13)
        Me.lblBillDate.TabIndex = 0
        Me.lblBillDate.Text = "Bill Entry Date:"
        '
        'lblBillDueDate
        '
        Me.lblBillDueDate.AutoSize = True
        Me.lblBillDueDate.ForeColor = System.Drawing.Color.Red
        Me.lblBillDueDate.Location = New System.Drawing.Point(9, 117)
        Me.lblBillDueDate.Name = "lblBillDueDate"
        Me.lblBillDueDate.Size = New System.Drawing.Size(72, 13)
        Me.lblBillDueDate.TabIndex = 1
        Me.lblBillDueDate.Text = "Bill Due Date:"
        '
        'lblRefNumber
        '
        Me.lblRefNumber.AutoSize = True
        Me.lblRefNumber.Location = New System.Drawing.Point(9, 145)
        Me.lblRefNumber.Name = "lblRefNumber"
        Me.lblRefNumber.Size = New System.Drawing.Size(67, 13)
        Me.lblRefNumber.TabIndex = 2
        Me.lblRefNumber.Text = "Ref Number:"
        '
        'lblAPAccountRef
        '
        Me.lblAPAccountRef.AutoSize = True
        Me.lblAPAccountRef.Location = New System.Drawing.Point(9, 172)
        Me.lblAPAccountRef.Name = "lblAPAccountRef"
        Me.lblAPAccountRef.Size = New System.Drawing.Size(67, 13)
        Me.lblAPAccountRef.TabIndex = 3
        Me.lblAPAccountRef.Text = "AP Account:"
        '
        'lblClassName
        '
        Me.lblClassName.AutoSize = True
        Me.lblClassName.Location = New System.Drawing.Point(3, 249)
        Me.lblClassName.Name = "lblClassName"
        Me.lblClassName.Size = New System.Drawing.Size(66, 13)
        Me.lblClassName.TabIndex = 4
        Me.lblClassName.Text = "Class Name:"
        '
        'txtRefNumber
        '
        Me.txtRefNumber.Location = New System.Drawing.Point(85, 142)
        Me.txtRefNumber.Name = "txtRefNumber"
        Me.txtRefNumber.Size = New System.Drawing.Size(135, 20)
        Me.txtRefNumber.TabIndex = 7
        '
        'cmbClassName
        '
        Me.cmbClassName.FormattingEnabled = True
        Me.cmbClassName.Location = New System.Drawing.Point(79, 246)
        Me.cmbClassName.Name = "cmbClassName"
        Me.cmbClassName.Size = New System.Drawing.Size(166, 21)
        Me.cmbClassName.TabIndex = 9
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(79, 274)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(233, 20)
        Me.txtMemo.TabIndex = 10
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.Location = New System.Drawing.Point(3, 277)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(62, 13)
        Me.lblMemo.TabIndex = 11
        Me.lblMemo.Text = "Memo Line:"
        '
        'btnInsertBills
        '
        Me.btnInsertBills.Location = New System.Drawing.Point(164, 300)
        Me.btnInsertBills.Name = "btnInsertBills"
        Me.btnInsertBills.Size = New System.Drawing.Size(129, 23)
        Me.btnInsertBills.TabIndex = 12
        Me.btnInsertBills.Text = "Put bills in QuickBooks"
        Me.btnInsertBills.UseVisualStyleBackColor = True
        '
        'lblDefaultAccounts
        '
        Me.lblDefaultAccounts.AutoSize = True
        Me.lblDefaultAccounts.Location = New System.Drawing.Point(14, 217)
        Me.lblDefaultAccounts.Name = "lblDefaultAccounts"
        Me.lblDefaultAccounts.Size = New System.Drawing.Size(271, 13)
        Me.lblDefaultAccounts.TabIndex = 13
        Me.lblDefaultAccounts.Text = "* If no account is selected, default account will be used."
        '
        'lblListedQuickbooks
        '
        Me.lblListedQuickbooks.AutoSize = True
        Me.lblListedQuickbooks.Location = New System.Drawing.Point(89, 192)
        Me.lblListedQuickbooks.Name = "lblListedQuickbooks"
        Me.lblListedQuickbooks.Size = New System.Drawing.Size(131, 13)
        Me.lblListedQuickbooks.TabIndex = 14
        Me.lblListedQuickbooks.Text = "As Listed in QuickBooks©"
        '
        'lblRequired
        '
        Me.lblRequired.AutoSize = True
        Me.lblRequired.ForeColor = System.Drawing.Color.Red
        Me.lblRequired.Location = New System.Drawing.Point(3, 319)
        Me.lblRequired.Name = "lblRequired"
        Me.lblRequired.Size = New System.Drawing.Size(106, 13)
        Me.lblRequired.TabIndex = 15
        Me.lblRequired.Text = "Required fields in red"
        '
        'dtpBillDate
        '
        Me.dtpBillDate.Location = New System.Drawing.Point(85, 87)
        Me.dtpBillDate.Name = "dtpBillDate"
        Me.dtpBillDate.Size = New System.Drawing.Size(227, 20)
        Me.dtpBillDate.TabIndex = 16
        '
        'dtpBillDueDate
        '
        Me.dtpBillDueDate.Location = New System.Drawing.Point(85, 113)
        Me.dtpBillDueDate.Name = "dtpBillDueDate"
        Me.dtpBillDueDate.Size = New System.Drawing.Size(227, 20)
        Me.dtpBillDueDate.TabIndex = 17
        '
        'lblDirections
        '
        Me.lblDirections.Location = New System.Drawing.Point(13, 13)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.Size = New System.Drawing.Size(339, 60)
        Me.lblDirections.TabIndex = 18
        Me.lblDirections.Text = resources.GetString("lblDirections.Text")
        '
        'cmbAPAccountRef
        '
        Me.cmbAPAccountRef.FormattingEnabled = True
        Me.cmbAPAccountRef.Location = New System.Drawing.Point(85, 168)
        Me.cmbAPAccountRef.Name = "cmbAPAccountRef"
        Me.cmbAPAccountRef.Size = New System.Drawing.Size(227, 21)
        Me.cmbAPAccountRef.TabIndex = 19
        '
        'frmInsertBills
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(353, 344)
        Me.Controls.Add(Me.cmbAPAccountRef)
        Me.Controls.Add(Me.lblDirections)
        Me.Controls.Add(Me.dtpBillDueDate)
        Me.Controls.Add(Me.dtpBillDate)
        Me.Controls.Add(Me.lblRequired)
        Me.Controls.Add(Me.lblListedQuickbooks)
        Me.Controls.Add(Me.lblDefaultAccounts)
        Me.Controls.Add(Me.btnInsertBills)
        Me.Controls.Add(Me.lblMemo)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.cmbClassName)
        Me.Controls.Add(Me.txtRefNumber)
        Me.Controls.Add(Me.lblClassName)
        Me.Controls.Add(Me.lblAPAccountRef)
        Me.Controls.Add(Me.lblRefNumber)
        Me.Controls.Add(Me.lblBillDueDate)
        Me.Controls.Add(Me.lblBillDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmInsertBills"
        Me.Text = "Choose Dates for Bill Entry"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBillDate As System.Windows.Forms.Label
    Friend WithEvents lblBillDueDate As System.Windows.Forms.Label
    Friend WithEvents lblRefNumber As System.Windows.Forms.Label
    Friend WithEvents lblAPAccountRef As System.Windows.Forms.Label
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtRefNumber As System.Windows.Forms.TextBox
    Friend WithEvents cmbClassName As System.Windows.Forms.ComboBox
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents btnInsertBills As System.Windows.Forms.Button
    Friend WithEvents lblDefaultAccounts As System.Windows.Forms.Label
    Friend WithEvents lblListedQuickbooks As System.Windows.Forms.Label
    Friend WithEvents lblRequired As System.Windows.Forms.Label
    Friend WithEvents dtpBillDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBillDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDirections As System.Windows.Forms.Label
    Friend WithEvents cmbAPAccountRef As System.Windows.Forms.ComboBox
End Class
