<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiStore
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
        Me.lblMultistore = New System.Windows.Forms.Label()
        Me.lblStoreCount = New System.Windows.Forms.Label()
        Me.nStoreCount = New System.Windows.Forms.NumericUpDown()
        Me.lblStoreClasses = New System.Windows.Forms.Label()
        Me.pStores = New System.Windows.Forms.Panel()
        CType(Me.nStoreCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMultistore
        '
        Me.lblMultistore.AutoSize = True
        Me.lblMultistore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultistore.Location = New System.Drawing.Point(12, 9)
        Me.lblMultistore.Name = "lblMultistore"
        Me.lblMultistore.Size = New System.Drawing.Size(110, 13)
        Me.lblMultistore.TabIndex = 0
        Me.lblMultistore.Text = "Multistore Options:"
        '
        'lblStoreCount
        '
        Me.lblStoreCount.AutoSize = True
        Me.lblStoreCount.Location = New System.Drawing.Point(31, 38)
        Me.lblStoreCount.Name = "lblStoreCount"
        Me.lblStoreCount.Size = New System.Drawing.Size(95, 13)
        Me.lblStoreCount.TabIndex = 1
        Me.lblStoreCount.Text = "Number of stores:"
        '
        'nStoreCount
        '
        Me.nStoreCount.Location = New System.Drawing.Point(140, 36)
        Me.nStoreCount.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nStoreCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nStoreCount.Name = "nStoreCount"
        Me.nStoreCount.Size = New System.Drawing.Size(50, 20)
        Me.nStoreCount.TabIndex = 2
        Me.nStoreCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblStoreClasses
        '
        Me.lblStoreClasses.AutoSize = True
        Me.lblStoreClasses.Location = New System.Drawing.Point(31, 70)
        Me.lblStoreClasses.Name = "lblStoreClasses"
        Me.lblStoreClasses.Size = New System.Drawing.Size(300, 13)
        Me.lblStoreClasses.TabIndex = 3
        Me.lblStoreClasses.Text = "QuickBooks Financial class of each store's bills:"
        '
        'pStores
        '
        Me.pStores.AutoScroll = True
        Me.pStores.Location = New System.Drawing.Point(31, 90)
        Me.pStores.Name = "pStores"
        Me.pStores.Size = New System.Drawing.Size(420, 400)
        Me.pStores.TabIndex = 4
        '
        'frmMultiStore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(480, 518)
        Me.Controls.Add(Me.pStores)
        Me.Controls.Add(Me.lblStoreClasses)
        Me.Controls.Add(Me.nStoreCount)
        Me.Controls.Add(Me.lblStoreCount)
        Me.Controls.Add(Me.lblMultistore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMultiStore"
        Me.Text = "frmMultiStore"
        CType(Me.nStoreCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMultistore As System.Windows.Forms.Label
    Friend WithEvents lblStoreCount As System.Windows.Forms.Label
    Friend WithEvents nStoreCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblStoreClasses As System.Windows.Forms.Label
    Friend WithEvents pStores As System.Windows.Forms.Panel
End Class
