<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportViewer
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
        Me.arvViewer = New DataDynamics.ActiveReports.Viewer.Viewer
        Me.SuspendLayout()
        '
        'arvViewer
        '
        Me.arvViewer.BackColor = System.Drawing.SystemColors.Control
        Me.arvViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arvViewer.Document = New DataDynamics.ActiveReports.Document.Document("ARNet Document")
        Me.arvViewer.Location = New System.Drawing.Point(0, 0)
        Me.arvViewer.Name = "arvViewer"
        Me.arvViewer.ReportViewer.MultiplePageCols = 3
        Me.arvViewer.ReportViewer.MultiplePageRows = 2
        Me.arvViewer.ReportViewer.ViewType = DataDynamics.ActiveReports.Viewer.ViewType.Normal
        Me.arvViewer.Size = New System.Drawing.Size(789, 472)
        Me.arvViewer.TabIndex = 0
        Me.arvViewer.TableOfContents.Text = "Table Of Contents"
        Me.arvViewer.TableOfContents.Width = 200
        Me.arvViewer.TabTitleLength = 35
        Me.arvViewer.Toolbar.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        '
        'frmReportViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 472)
        Me.Controls.Add(Me.arvViewer)
        Me.Name = "frmReportViewer"
        Me.Text = "frmReportViewer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents arvViewer As DataDynamics.ActiveReports.Viewer.Viewer
End Class
