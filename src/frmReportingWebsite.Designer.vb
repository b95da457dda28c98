<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportingWebsite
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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtConfirmWebsitePassword = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtWebsitePassword = New System.Windows.Forms.TextBox()
        Me.txtWebsiteUsername = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.ForeColor = System.Drawing.Color.DarkGreen
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'PictureBox17
        '
        Me.PictureBox17.Image = Global.QBPOSConsignment.My.Resources.Resources.QB_Check_I
        Me.PictureBox17.ImageLocation = ""
        Me.PictureBox17.Location = New System.Drawing.Point(104, 21)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Padding = New System.Windows.Forms.Padding(5)
        Me.PictureBox17.Size = New System.Drawing.Size(23, 23)
        Me.PictureBox17.TabIndex = 57
        Me.PictureBox17.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox17, "Example Vendor offers a subscription based website" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "service that offers Consignment Sales Reporting." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To learn more visit:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     http://vendor.example")
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Location = New System.Drawing.Point(324, 134)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(99, 23)
        Me.btnTestConnection.TabIndex = 56
        Me.btnTestConnection.Text = "Test Connection"
        Me.btnTestConnection.UseVisualStyleBackColor = True
        Me.btnTestConnection.Visible = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(40, 140)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(94, 13)
        Me.Label29.TabIndex = 55
        Me.Label29.Text = "Confirm Password:"
        '
        'txtConfirmWebsitePassword
        '
        Me.txtConfirmWebsitePassword.Location = New System.Drawing.Point(141, 137)
        Me.txtConfirmWebsitePassword.Name = "txtConfirmWebsitePassword"
        Me.txtConfirmWebsitePassword.Size = New System.Drawing.Size(167, 20)
        Me.txtConfirmWebsitePassword.TabIndex = 54
        Me.txtConfirmWebsitePassword.UseSystemPasswordChar = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(79, 113)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 13)
        Me.Label28.TabIndex = 53
        Me.Label28.Text = "Password: "
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(79, 86)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(61, 13)
        Me.Label27.TabIndex = 52
        Me.Label27.Text = "Username: "
        '
        'txtWebsitePassword
        '
        Me.txtWebsitePassword.Location = New System.Drawing.Point(141, 110)
        Me.txtWebsitePassword.Name = "txtWebsitePassword"
        Me.txtWebsitePassword.Size = New System.Drawing.Size(167, 20)
        Me.txtWebsitePassword.TabIndex = 51
        Me.txtWebsitePassword.UseSystemPasswordChar = True
        '
        'txtWebsiteUsername
        '
        Me.txtWebsiteUsername.Location = New System.Drawing.Point(141, 83)
        Me.txtWebsiteUsername.Name = "txtWebsiteUsername"
        Me.txtWebsiteUsername.Size = New System.Drawing.Size(167, 20)
        Me.txtWebsiteUsername.TabIndex = 50
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(28, 49)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(363, 34)
        Me.Label26.TabIndex = 49
        Me.Label26.Text = "If you have a subscription to our Consignment Sales Reporting Website, enter your" & _
            " Username and Password here."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 13)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Web Reporting:"
        '
        'frmReportingWebsite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(452, 251)
        Me.Controls.Add(Me.PictureBox17)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtConfirmWebsitePassword)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.txtWebsitePassword)
        Me.Controls.Add(Me.txtWebsiteUsername)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label18)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmReportingWebsite"
        Me.Text = "frmReportingWebsite"
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox17 As PictureBox
    Friend WithEvents btnTestConnection As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents txtConfirmWebsitePassword As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents txtWebsitePassword As TextBox
    Friend WithEvents txtWebsiteUsername As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label18 As Label
End Class
