<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDateSelection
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
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.lblStoreNumberFilter = New System.Windows.Forms.Label()
        Me.cmbStoreNumberFilter = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(23, 22)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(72, 13)
        Me.lblStartDate.TabIndex = 0
        Me.lblStartDate.Text = "Starting Date:"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(23, 57)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(69, 13)
        Me.lblEndDate.TabIndex = 1
        Me.lblEndDate.Text = "Ending Date:"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Location = New System.Drawing.Point(107, 18)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpStartDate.TabIndex = 2
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Location = New System.Drawing.Point(107, 53)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpEndDate.TabIndex = 3
        '
        'cmdContinue
        '
        Me.cmdContinue.Location = New System.Drawing.Point(232, 119)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(75, 23)
        Me.cmdContinue.TabIndex = 4
        Me.cmdContinue.Text = "Continue"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'lblStoreNumberFilter
        '
        Me.lblStoreNumberFilter.AutoSize = True
        Me.lblStoreNumberFilter.Location = New System.Drawing.Point(26, 95)
        Me.lblStoreNumberFilter.Name = "lblStoreNumberFilter"
        Me.lblStoreNumberFilter.Size = New System.Drawing.Size(75, 13)
        Me.lblStoreNumberFilter.TabIndex = 5
        Me.lblStoreNumberFilter.Text = "Store Number:"
        '
        'cmbStoreNumberFilter
        '
        Me.cmbStoreNumberFilter.FormattingEnabled = True
        Me.cmbStoreNumberFilter.Location = New System.Drawing.Point(107, 92)
        Me.cmbStoreNumberFilter.Name = "cmbStoreNumberFilter"
        Me.cmbStoreNumberFilter.Size = New System.Drawing.Size(79, 21)
        Me.cmbStoreNumberFilter.TabIndex = 6
        '
        'frmDateSelection
        '
        Me.AcceptButton = Me.cmdContinue
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(330, 154)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbStoreNumberFilter)
        Me.Controls.Add(Me.lblStoreNumberFilter)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDateSelection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select a Date Range"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents lblStoreNumberFilter As System.Windows.Forms.Label
    Friend WithEvents cmbStoreNumberFilter As System.Windows.Forms.ComboBox
End Class
