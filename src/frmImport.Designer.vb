<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.lblDirections = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.btnImportDate = New System.Windows.Forms.Button()
        Me.chkUploadToWebsite = New System.Windows.Forms.CheckBox()
        Me.btnImportQBData = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblDirections
        '
        Me.lblDirections.Location = New System.Drawing.Point(12, 9)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.Size = New System.Drawing.Size(341, 28)
        Me.lblDirections.TabIndex = 0
        Me.lblDirections.Text = "This will bring in the data from your QuickBooks POS© data file for review and pr" & _
    "ocessing."
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(74, 52)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(60, 13)
        Me.lblStartDate.TabIndex = 1
        Me.lblStartDate.Text = "Begin Date"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(77, 110)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(52, 13)
        Me.lblEndDate.TabIndex = 2
        Me.lblEndDate.Text = "End Date"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Location = New System.Drawing.Point(80, 69)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpStartDate.TabIndex = 3
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Location = New System.Drawing.Point(80, 127)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpEndDate.TabIndex = 4
        '
        'btnImportDate
        '
        Me.btnImportDate.Location = New System.Drawing.Point(79, 195)
        Me.btnImportDate.Name = "btnImportDate"
        Me.btnImportDate.Size = New System.Drawing.Size(95, 23)
        Me.btnImportDate.TabIndex = 5
        Me.btnImportDate.Text = "Refresh Data"
        Me.btnImportDate.UseVisualStyleBackColor = True
        '
        'chkUploadToWebsite
        '
        Me.chkUploadToWebsite.AutoSize = True
        Me.chkUploadToWebsite.Location = New System.Drawing.Point(56, 163)
        Me.chkUploadToWebsite.Name = "chkUploadToWebsite"
        Me.chkUploadToWebsite.Size = New System.Drawing.Size(243, 17)
        Me.chkUploadToWebsite.TabIndex = 6
        Me.chkUploadToWebsite.Text = "Send imported data to sales reporting website."
        Me.chkUploadToWebsite.UseVisualStyleBackColor = True
        '
        'btnImportQBData
        '
        Me.btnImportQBData.Location = New System.Drawing.Point(191, 195)
        Me.btnImportQBData.Name = "btnImportQBData"
        Me.btnImportQBData.Size = New System.Drawing.Size(95, 23)
        Me.btnImportQBData.TabIndex = 7
        Me.btnImportQBData.Text = "Refresh QB Data"
        Me.btnImportQBData.UseVisualStyleBackColor = True
        '
        'frmImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(365, 230)
        Me.Controls.Add(Me.btnImportQBData)
        Me.Controls.Add(Me.chkUploadToWebsite)
        Me.Controls.Add(Me.btnImportDate)
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.lblDirections)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Time Range to  Process Sales"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDirections As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnImportDate As System.Windows.Forms.Button
    Friend WithEvents chkUploadToWebsite As System.Windows.Forms.CheckBox
    Friend WithEvents btnImportQBData As System.Windows.Forms.Button
End Class
