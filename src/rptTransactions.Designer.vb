<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptTransactions
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptTransactions))
		Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
		Me.lblDate = New DataDynamics.ActiveReports.Label
		Me.lblVendName = New DataDynamics.ActiveReports.Label
		Me.lblType = New DataDynamics.ActiveReports.Label
		Me.lblAmount = New DataDynamics.ActiveReports.Label
		Me.Detail1 = New DataDynamics.ActiveReports.Detail
		Me.fldDate = New DataDynamics.ActiveReports.TextBox
		Me.fldVendName = New DataDynamics.ActiveReports.TextBox
		Me.fldType = New DataDynamics.ActiveReports.TextBox
		Me.fldAmount = New DataDynamics.ActiveReports.TextBox
		Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
		Me.ReportHeader1 = New DataDynamics.ActiveReports.ReportHeader
		Me.lblHeader = New DataDynamics.ActiveReports.Label
		Me.lblSubHeader = New DataDynamics.ActiveReports.Label
		Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
		CType(Me.lblDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblVendName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblAmount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fldDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fldType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fldAmount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'PageHeader1
		'
		Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblDate, Me.lblVendName, Me.lblType, Me.lblAmount})
		Me.PageHeader1.Height = 0.2142857!
		Me.PageHeader1.Name = "PageHeader1"
		'
		'lblDate
		'
		Me.lblDate.Border.BottomColor = System.Drawing.Color.Black
		Me.lblDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblDate.Border.LeftColor = System.Drawing.Color.Black
		Me.lblDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblDate.Border.RightColor = System.Drawing.Color.Black
		Me.lblDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblDate.Border.TopColor = System.Drawing.Color.Black
		Me.lblDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblDate.Height = 0.2142857!
		Me.lblDate.HyperLink = Nothing
		Me.lblDate.Left = 0.07142857!
		Me.lblDate.Name = "lblDate"
		Me.lblDate.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-style: italic; font-s" & _
		"ize: 9.75pt; font-family: Times New Roman; "
		Me.lblDate.Text = "Date"
		Me.lblDate.Top = 0!
		Me.lblDate.Width = 0.8571429!
		'
		'lblVendName
		'
		Me.lblVendName.Border.BottomColor = System.Drawing.Color.Black
		Me.lblVendName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblVendName.Border.LeftColor = System.Drawing.Color.Black
		Me.lblVendName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblVendName.Border.RightColor = System.Drawing.Color.Black
		Me.lblVendName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblVendName.Border.TopColor = System.Drawing.Color.Black
		Me.lblVendName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblVendName.Height = 0.2142857!
		Me.lblVendName.HyperLink = Nothing
		Me.lblVendName.Left = 1!
		Me.lblVendName.Name = "lblVendName"
		Me.lblVendName.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-style: italic; font-s" & _
		"ize: 9.75pt; font-family: Times New Roman; "
		Me.lblVendName.Text = "Vendor Name"
		Me.lblVendName.Top = 0!
		Me.lblVendName.Width = 4.0!
		'
		'lblType
		'
		Me.lblType.Border.BottomColor = System.Drawing.Color.Black
		Me.lblType.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblType.Border.LeftColor = System.Drawing.Color.Black
		Me.lblType.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblType.Border.RightColor = System.Drawing.Color.Black
		Me.lblType.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblType.Border.TopColor = System.Drawing.Color.Black
		Me.lblType.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblType.Height = 0.2142857!
		Me.lblType.HyperLink = Nothing
		Me.lblType.Left = 5.071429!
		Me.lblType.Name = "lblType"
		Me.lblType.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-style: italic; font-s" & _
		"ize: 9.75pt; font-family: Times New Roman; "
		Me.lblType.Text = "Type"
		Me.lblType.Top = 0!
		Me.lblType.Width = 1.142857!
		'
		'lblAmount
		'
		Me.lblAmount.Border.BottomColor = System.Drawing.Color.Black
		Me.lblAmount.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblAmount.Border.LeftColor = System.Drawing.Color.Black
		Me.lblAmount.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblAmount.Border.RightColor = System.Drawing.Color.Black
		Me.lblAmount.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblAmount.Border.TopColor = System.Drawing.Color.Black
		Me.lblAmount.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblAmount.Height = 0.2142857!
		Me.lblAmount.HyperLink = Nothing
		Me.lblAmount.Left = 6.285715!
		Me.lblAmount.Name = "lblAmount"
		Me.lblAmount.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-style: italic; font-s" & _
		"ize: 9.75pt; font-family: Times New Roman; "
		Me.lblAmount.Text = "Amount"
		Me.lblAmount.Top = 0!
		Me.lblAmount.Width = 1.071428!
		'
		'Detail1
		'
		Me.Detail1.ColumnSpacing = 0!
		Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldDate, Me.fldVendName, Me.fldType, Me.fldAmount})
		Me.Detail1.Height = 0.2291667!
		Me.Detail1.Name = "Detail1"
		'
		'fldDate
		'
		Me.fldDate.Border.BottomColor = System.Drawing.Color.Black
		Me.fldDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldDate.Border.LeftColor = System.Drawing.Color.Black
		Me.fldDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldDate.Border.RightColor = System.Drawing.Color.Black
		Me.fldDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldDate.Border.TopColor = System.Drawing.Color.Black
		Me.fldDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldDate.DataField = "TDate"
		Me.fldDate.Height = 0.2142857!
		Me.fldDate.Left = 0.07142857!
		Me.fldDate.Name = "fldDate"
		Me.fldDate.Style = ""
		Me.fldDate.Text = "fldDate"
		Me.fldDate.Top = 0!
		Me.fldDate.Width = 0.8571429!
		'
		'fldVendName
		'
		Me.fldVendName.Border.BottomColor = System.Drawing.Color.Black
		Me.fldVendName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldVendName.Border.LeftColor = System.Drawing.Color.Black
		Me.fldVendName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldVendName.Border.RightColor = System.Drawing.Color.Black
		Me.fldVendName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldVendName.Border.TopColor = System.Drawing.Color.Black
		Me.fldVendName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldVendName.DataField = "TVendName"
		Me.fldVendName.Height = 0.2142857!
		Me.fldVendName.Left = 1!
		Me.fldVendName.Name = "fldVendName"
		Me.fldVendName.Style = ""
		Me.fldVendName.Text = "fldVendName"
		Me.fldVendName.Top = 0!
		Me.fldVendName.Width = 4.0!
		'
		'fldType
		'
		Me.fldType.Border.BottomColor = System.Drawing.Color.Black
		Me.fldType.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldType.Border.LeftColor = System.Drawing.Color.Black
		Me.fldType.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldType.Border.RightColor = System.Drawing.Color.Black
		Me.fldType.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldType.Border.TopColor = System.Drawing.Color.Black
		Me.fldType.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldType.DataField = "TType"
		Me.fldType.Height = 0.2142857!
		Me.fldType.Left = 5.071429!
		Me.fldType.Name = "fldType"
		Me.fldType.Style = ""
		Me.fldType.Text = "fldType"
		Me.fldType.Top = 0!
		Me.fldType.Width = 1.142857!
		'
		'fldAmount
		'
		Me.fldAmount.Border.BottomColor = System.Drawing.Color.Black
		Me.fldAmount.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldAmount.Border.LeftColor = System.Drawing.Color.Black
		Me.fldAmount.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldAmount.Border.RightColor = System.Drawing.Color.Black
		Me.fldAmount.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldAmount.Border.TopColor = System.Drawing.Color.Black
		Me.fldAmount.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.fldAmount.DataField = "TDesc"
		Me.fldAmount.Height = 0.2142857!
		Me.fldAmount.Left = 6.285715!
		Me.fldAmount.Name = "fldAmount"
		Me.fldAmount.Style = ""
		Me.fldAmount.Text = "fldAmount"
		Me.fldAmount.Top = 0!
		Me.fldAmount.Width = 1.071428!
		'
		'PageFooter1
		'
		Me.PageFooter1.Height = 0!
		Me.PageFooter1.Name = "PageFooter1"
		'
		'ReportHeader1
		'
		Me.ReportHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblHeader, Me.lblSubHeader})
		Me.ReportHeader1.Height = 0.4270833!
		Me.ReportHeader1.Name = "ReportHeader1"
		'
		'lblHeader
		'
		Me.lblHeader.Border.BottomColor = System.Drawing.Color.Black
		Me.lblHeader.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblHeader.Border.LeftColor = System.Drawing.Color.Black
		Me.lblHeader.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblHeader.Border.RightColor = System.Drawing.Color.Black
		Me.lblHeader.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblHeader.Border.TopColor = System.Drawing.Color.Black
		Me.lblHeader.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblHeader.Height = 0.375!
		Me.lblHeader.HyperLink = Nothing
		Me.lblHeader.Left = 0.07142857!
		Me.lblHeader.Name = "lblHeader"
		Me.lblHeader.Style = "ddo-char-set: 0; font-weight: bold; font-style: italic; font-size: 20.25pt; font-" & _
		"family: Times New Roman; "
		Me.lblHeader.Text = "Transaction History"
		Me.lblHeader.Top = 0!
		Me.lblHeader.Width = 3.375!
		'
		'lblSubHeader
		'
		Me.lblSubHeader.Border.BottomColor = System.Drawing.Color.Black
		Me.lblSubHeader.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblSubHeader.Border.LeftColor = System.Drawing.Color.Black
		Me.lblSubHeader.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblSubHeader.Border.RightColor = System.Drawing.Color.Black
		Me.lblSubHeader.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblSubHeader.Border.TopColor = System.Drawing.Color.Black
		Me.lblSubHeader.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
		Me.lblSubHeader.Height = 0.2142857!
		Me.lblSubHeader.HyperLink = Nothing
		Me.lblSubHeader.Left = 3.5!
		Me.lblSubHeader.Name = "lblSubHeader"
		Me.lblSubHeader.Style = ""
		Me.lblSubHeader.Text = "lblSubHeader"
		Me.lblSubHeader.Top = 0.1428571!
		Me.lblSubHeader.Width = 3.785714!
		'
		'ReportFooter1
		'
		Me.ReportFooter1.Height = 0!
		Me.ReportFooter1.Name = "ReportFooter1"
		'
		'rptTransactions
		'
		Me.MasterReport = False
		Me.PageSettings.Margins.Bottom = 0.5!
		Me.PageSettings.Margins.Left = 0.5!
		Me.PageSettings.Margins.Right = 0.5!
		Me.PageSettings.Margins.Top = 0.5!
		Me.PageSettings.PaperHeight = 11.0!
		Me.PageSettings.PaperWidth = 8.5!
		Me.PrintWidth = 7.419643!
		Me.Sections.Add(Me.ReportHeader1)
		Me.Sections.Add(Me.PageHeader1)
		Me.Sections.Add(Me.Detail1)
		Me.Sections.Add(Me.PageFooter1)
		Me.Sections.Add(Me.ReportFooter1)
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font-s" & _
					"ize: 10pt; color: Black; ", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: itali" & _
					"c; ", "Heading2", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
		CType(Me.lblDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblVendName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblAmount, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fldDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fldType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fldAmount, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHeader, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ReportHeader1 As DataDynamics.ActiveReports.ReportHeader
    Friend WithEvents lblHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents ReportFooter1 As DataDynamics.ActiveReports.ReportFooter
    Friend WithEvents lblDate As DataDynamics.ActiveReports.Label
    Friend WithEvents lblVendName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblType As DataDynamics.ActiveReports.Label
    Friend WithEvents lblAmount As DataDynamics.ActiveReports.Label
    Friend WithEvents fldDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldVendName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldType As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldAmount As DataDynamics.ActiveReports.TextBox
End Class
