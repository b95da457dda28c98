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
        Me.btnRefreshData = New System.Windows.Forms.Button()
        Me.btnSalesReport = New System.Windows.Forms.Button()
        Me.btnEnterBills = New System.Windows.Forms.Button()
        Me.btnInventoryList = New System.Windows.Forms.Button()
        Me.btnPastCutOff = New System.Windows.Forms.Button()
        Me.btnDepartmentSummary = New System.Windows.Forms.Button()
        Me.btnTransactions = New System.Windows.Forms.Button()
        Me.btnQtyAdjustment = New System.Windows.Forms.Button()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.lblImportDateCaption = New System.Windows.Forms.Label()
        Me.lblImportDate = New System.Windows.Forms.Label()
        Me.lblDateRangeCaption = New System.Windows.Forms.Label()
        Me.lblDateRange = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'btnRefreshData
        '
        Me.btnRefreshData.Location = New System.Drawing.Point(20, 20)
        Me.btnRefreshData.Name = "btnRefreshData"
        Me.btnRefreshData.Size = New System.Drawing.Size(200, 40)
        Me.btnRefreshData.TabIndex = 0
        Me.btnRefreshData.Text = "1. Refresh Data"
        Me.btnRefreshData.UseVisualStyleBackColor = True
        '
        'btnSalesReport
        '
        Me.btnSalesReport.Location = New System.Drawing.Point(20, 70)
        Me.btnSalesReport.Name = "btnSalesReport"
        Me.btnSalesReport.Size = New System.Drawing.Size(200, 40)
        Me.btnSalesReport.TabIndex = 1
        Me.btnSalesReport.Text = "2. Sales Report"
        Me.btnSalesReport.UseVisualStyleBackColor = True
        '
        'btnEnterBills
        '
        Me.btnEnterBills.Location = New System.Drawing.Point(20, 120)
        Me.btnEnterBills.Name = "btnEnterBills"
        Me.btnEnterBills.Size = New System.Drawing.Size(200, 40)
        Me.btnEnterBills.TabIndex = 2
        Me.btnEnterBills.Text = "3. Enter Bills"
        Me.btnEnterBills.UseVisualStyleBackColor = True
        '
        'btnInventoryList
        '
        Me.btnInventoryList.Location = New System.Drawing.Point(250, 20)
        Me.btnInventoryList.Name = "btnInventoryList"
        Me.btnInventoryList.Size = New System.Drawing.Size(200, 26)
        Me.btnInventoryList.TabIndex = 3
        Me.btnInventoryList.Text = "Inventory List"
        Me.btnInventoryList.UseVisualStyleBackColor = True
        '
        'btnPastCutOff
        '
        Me.btnPastCutOff.Location = New System.Drawing.Point(250, 50)
        Me.btnPastCutOff.Name = "btnPastCutOff"
        Me.btnPastCutOff.Size = New System.Drawing.Size(200, 26)
        Me.btnPastCutOff.TabIndex = 4
        Me.btnPastCutOff.Text = "Past Cut Off"
        Me.btnPastCutOff.UseVisualStyleBackColor = True
        '
        'btnDepartmentSummary
        '
        Me.btnDepartmentSummary.Location = New System.Drawing.Point(250, 80)
        Me.btnDepartmentSummary.Name = "btnDepartmentSummary"
        Me.btnDepartmentSummary.Size = New System.Drawing.Size(200, 26)
        Me.btnDepartmentSummary.TabIndex = 5
        Me.btnDepartmentSummary.Text = "Department Sales Summary"
        Me.btnDepartmentSummary.UseVisualStyleBackColor = True
        '
        'btnTransactions
        '
        Me.btnTransactions.Location = New System.Drawing.Point(250, 110)
        Me.btnTransactions.Name = "btnTransactions"
        Me.btnTransactions.Size = New System.Drawing.Size(200, 26)
        Me.btnTransactions.TabIndex = 6
        Me.btnTransactions.Text = "Transactions"
        Me.btnTransactions.UseVisualStyleBackColor = True
        '
        'btnQtyAdjustment
        '
        Me.btnQtyAdjustment.Location = New System.Drawing.Point(250, 150)
        Me.btnQtyAdjustment.Name = "btnQtyAdjustment"
        Me.btnQtyAdjustment.Size = New System.Drawing.Size(200, 26)
        Me.btnQtyAdjustment.TabIndex = 7
        Me.btnQtyAdjustment.Text = "Qty Adjustment"
        Me.btnQtyAdjustment.UseVisualStyleBackColor = True
        '
        'btnSetup
        '
        Me.btnSetup.Location = New System.Drawing.Point(250, 180)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(200, 26)
        Me.btnSetup.TabIndex = 8
        Me.btnSetup.Text = "Setup"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'lblImportDateCaption
        '
        Me.lblImportDateCaption.AutoSize = True
        Me.lblImportDateCaption.Location = New System.Drawing.Point(20, 220)
        Me.lblImportDateCaption.Name = "lblImportDateCaption"
        Me.lblImportDateCaption.Size = New System.Drawing.Size(90, 13)
        Me.lblImportDateCaption.TabIndex = 9
        Me.lblImportDateCaption.Text = "Last refresh:"
        '
        'lblImportDate
        '
        Me.lblImportDate.AutoSize = True
        Me.lblImportDate.Location = New System.Drawing.Point(110, 220)
        Me.lblImportDate.Name = "lblImportDate"
        Me.lblImportDate.Size = New System.Drawing.Size(130, 13)
        Me.lblImportDate.TabIndex = 10
        Me.lblImportDate.Text = ""
        '
        'lblDateRangeCaption
        '
        Me.lblDateRangeCaption.AutoSize = True
        Me.lblDateRangeCaption.Location = New System.Drawing.Point(20, 245)
        Me.lblDateRangeCaption.Name = "lblDateRangeCaption"
        Me.lblDateRangeCaption.Size = New System.Drawing.Size(90, 13)
        Me.lblDateRangeCaption.TabIndex = 11
        Me.lblDateRangeCaption.Text = "Date range:"
        '
        'lblDateRange
        '
        Me.lblDateRange.AutoSize = True
        Me.lblDateRange.Location = New System.Drawing.Point(110, 245)
        Me.lblDateRange.Name = "lblDateRange"
        Me.lblDateRange.Size = New System.Drawing.Size(130, 13)
        Me.lblDateRange.TabIndex = 12
        Me.lblDateRange.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.Location = New System.Drawing.Point(20, 275)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(430, 13)
        Me.lblStatus.TabIndex = 13
        Me.lblStatus.Text = ""
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(20, 295)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(430, 18)
        Me.pb.TabIndex = 14
        Me.pb.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(474, 330)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblDateRange)
        Me.Controls.Add(Me.lblDateRangeCaption)
        Me.Controls.Add(Me.lblImportDate)
        Me.Controls.Add(Me.lblImportDateCaption)
        Me.Controls.Add(Me.btnSetup)
        Me.Controls.Add(Me.btnQtyAdjustment)
        Me.Controls.Add(Me.btnTransactions)
        Me.Controls.Add(Me.btnDepartmentSummary)
        Me.Controls.Add(Me.btnPastCutOff)
        Me.Controls.Add(Me.btnInventoryList)
        Me.Controls.Add(Me.btnEnterBills)
        Me.Controls.Add(Me.btnSalesReport)
        Me.Controls.Add(Me.btnRefreshData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ability Consignment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRefreshData As System.Windows.Forms.Button
    Friend WithEvents btnSalesReport As System.Windows.Forms.Button
    Friend WithEvents btnEnterBills As System.Windows.Forms.Button
    Friend WithEvents btnInventoryList As System.Windows.Forms.Button
    Friend WithEvents btnPastCutOff As System.Windows.Forms.Button
    Friend WithEvents btnDepartmentSummary As System.Windows.Forms.Button
    Friend WithEvents btnTransactions As System.Windows.Forms.Button
    Friend WithEvents btnQtyAdjustment As System.Windows.Forms.Button
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents lblImportDateCaption As System.Windows.Forms.Label
    Friend WithEvents lblImportDate As System.Windows.Forms.Label
    Friend WithEvents lblDateRangeCaption As System.Windows.Forms.Label
    Friend WithEvents lblDateRange As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
End Class
