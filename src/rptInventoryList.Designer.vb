<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptInventoryList
    Inherits DataDynamics.ActiveReports.ActiveReport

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
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptInventoryList))
    Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
    Me.lblVendorName = New DataDynamics.ActiveReports.Label
    Me.lblDeptName = New DataDynamics.ActiveReports.Label
    Me.lblItemName = New DataDynamics.ActiveReports.Label
    Me.lblQty = New DataDynamics.ActiveReports.Label
    Me.lblCost = New DataDynamics.ActiveReports.Label
    Me.lblExtCost = New DataDynamics.ActiveReports.Label
    Me.lblPrice = New DataDynamics.ActiveReports.Label
    Me.Detail1 = New DataDynamics.ActiveReports.Detail
    Me.txtVendorName = New DataDynamics.ActiveReports.TextBox
    Me.txtDeptName = New DataDynamics.ActiveReports.TextBox
    Me.txtItemName = New DataDynamics.ActiveReports.TextBox
    Me.txtQty = New DataDynamics.ActiveReports.TextBox
    Me.txtPrice = New DataDynamics.ActiveReports.TextBox
    Me.txtCost = New DataDynamics.ActiveReports.TextBox
    Me.txtExtCost = New DataDynamics.ActiveReports.TextBox
    Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
    Me.ReportHeader1 = New DataDynamics.ActiveReports.ReportHeader
    Me.lblReportHeader = New DataDynamics.ActiveReports.Label
    Me.lblSubHeader = New DataDynamics.ActiveReports.Label
    Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
    Me.txtTotQty = New DataDynamics.ActiveReports.TextBox
    Me.txtTotPrice = New DataDynamics.ActiveReports.TextBox
    Me.txtTotCost = New DataDynamics.ActiveReports.TextBox
    Me.txtTotExtCost = New DataDynamics.ActiveReports.TextBox
    Me.lblTotals = New DataDynamics.ActiveReports.Label
    CType(Me.lblVendorName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblDeptName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblQty, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtVendorName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDeptName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtItemName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtQty, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblReportHeader, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTotExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblTotals, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'PageHeader1
    '
    Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblVendorName, Me.lblDeptName, Me.lblItemName, Me.lblQty, Me.lblCost, Me.lblExtCost, Me.lblPrice})
    Me.PageHeader1.Height = 0.1979167!
    Me.PageHeader1.Name = "PageHeader1"
    '
    'lblVendorName
    '
    Me.lblVendorName.Height = 0.1875!
    Me.lblVendorName.HyperLink = Nothing
    Me.lblVendorName.Left = 0.0625!
    Me.lblVendorName.Name = "lblVendorName"
    Me.lblVendorName.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: left; ddo-char-set: 0"
    Me.lblVendorName.Text = "Vendor Name"
    Me.lblVendorName.Top = 0!
    Me.lblVendorName.Width = 1.25!
    '
    'lblDeptName
    '
    Me.lblDeptName.Height = 0.1875!
    Me.lblDeptName.HyperLink = Nothing
    Me.lblDeptName.Left = 1.312!
    Me.lblDeptName.Name = "lblDeptName"
    Me.lblDeptName.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: center; ddo-char-set: 0"
    Me.lblDeptName.Text = "Dept Code"
    Me.lblDeptName.Top = 0!
    Me.lblDeptName.Width = 0.75!
    '
    'lblItemName
    '
    Me.lblItemName.Height = 0.1875!
    Me.lblItemName.HyperLink = Nothing
    Me.lblItemName.Left = 2.125!
    Me.lblItemName.Name = "lblItemName"
    Me.lblItemName.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: left; ddo-char-set: 0"
    Me.lblItemName.Text = "   Item Name"
    Me.lblItemName.Top = 0!
    Me.lblItemName.Width = 2.0!
    '
    'lblQty
    '
    Me.lblQty.Height = 0.1875!
    Me.lblQty.HyperLink = Nothing
    Me.lblQty.Left = 4.1875!
    Me.lblQty.Name = "lblQty"
    Me.lblQty.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: center; ddo-char-set: 0"
    Me.lblQty.Text = "Qty"
    Me.lblQty.Top = 0!
    Me.lblQty.Width = 0.375!
    '
    'lblCost
    '
    Me.lblCost.Height = 0.1875!
    Me.lblCost.HyperLink = Nothing
    Me.lblCost.Left = 5.5625!
    Me.lblCost.Name = "lblCost"
    Me.lblCost.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: center; ddo-char-set: 0"
    Me.lblCost.Text = "Cost"
    Me.lblCost.Top = 0!
    Me.lblCost.Width = 0.875!
    '
    'lblExtCost
    '
    Me.lblExtCost.Height = 0.1875!
    Me.lblExtCost.HyperLink = Nothing
    Me.lblExtCost.Left = 6.5!
    Me.lblExtCost.Name = "lblExtCost"
    Me.lblExtCost.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: center; ddo-char-set: 0"
    Me.lblExtCost.Text = "Ext Cost"
    Me.lblExtCost.Top = 0!
    Me.lblExtCost.Width = 0.875!
    '
    'lblPrice
    '
    Me.lblPrice.Height = 0.1875!
    Me.lblPrice.HyperLink = Nothing
    Me.lblPrice.Left = 4.625!
    Me.lblPrice.Name = "lblPrice"
    Me.lblPrice.Style = "font-family: Times New Roman; font-size: 9.75pt; font-style: italic; font-weight: " & _
        "bold; text-align: center; ddo-char-set: 0"
    Me.lblPrice.Text = "Price"
    Me.lblPrice.Top = 0!
    Me.lblPrice.Width = 0.875!
    '
    'Detail1
    '
    Me.Detail1.ColumnSpacing = 0!
    Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtVendorName, Me.txtDeptName, Me.txtItemName, Me.txtQty, Me.txtPrice, Me.txtCost, Me.txtExtCost})
    Me.Detail1.Height = 0.1979167!
    Me.Detail1.Name = "Detail1"
    '
    'txtVendorName
    '
    Me.txtVendorName.DataField = "VendorName"
    Me.txtVendorName.Height = 0.1875!
    Me.txtVendorName.Left = 0.0625!
    Me.txtVendorName.Name = "txtVendorName"
    Me.txtVendorName.Text = Nothing
    Me.txtVendorName.Top = 0!
    Me.txtVendorName.Width = 1.25!
    '
    'txtDeptName
    '
    Me.txtDeptName.DataField = "DepartmentCode"
    Me.txtDeptName.Height = 0.1875!
    Me.txtDeptName.Left = 1.375!
    Me.txtDeptName.Name = "txtDeptName"
    Me.txtDeptName.Text = Nothing
    Me.txtDeptName.Top = 0!
    Me.txtDeptName.Width = 0.6875!
    '
    'txtItemName
    '
    Me.txtItemName.DataField = "Desc1"
    Me.txtItemName.Height = 0.1875!
    Me.txtItemName.Left = 2.125!
    Me.txtItemName.Name = "txtItemName"
    Me.txtItemName.Text = Nothing
    Me.txtItemName.Top = 0!
    Me.txtItemName.Width = 2.0!
    '
    'txtQty
    '
    Me.txtQty.DataField = "Qty"
    Me.txtQty.Height = 0.1875!
    Me.txtQty.Left = 4.1875!
    Me.txtQty.Name = "txtQty"
    Me.txtQty.Style = "text-align: right"
    Me.txtQty.Text = Nothing
    Me.txtQty.Top = 0!
    Me.txtQty.Width = 0.375!
    '
    'txtPrice
    '
    Me.txtPrice.DataField = "Price"
    Me.txtPrice.Height = 0.1875!
    Me.txtPrice.Left = 4.625!
    Me.txtPrice.Name = "txtPrice"
    Me.txtPrice.Style = "text-align: right"
    Me.txtPrice.Text = Nothing
    Me.txtPrice.Top = 0!
    Me.txtPrice.Width = 0.875!
    '
    'txtCost
    '
    Me.txtCost.DataField = "ConCost"
    Me.txtCost.Height = 0.1875!
    Me.txtCost.Left = 5.5625!
    Me.txtCost.Name = "txtCost"
    Me.txtCost.Style = "text-align: right"
    Me.txtCost.Text = Nothing
    Me.txtCost.Top = 0!
    Me.txtCost.Width = 0.875!
    '
    'txtExtCost
    '
    Me.txtExtCost.Height = 0.1875!
    Me.txtExtCost.Left = 6.5!
    Me.txtExtCost.Name = "txtExtCost"
    Me.txtExtCost.Style = "text-align: right"
    Me.txtExtCost.Text = Nothing
    Me.txtExtCost.Top = 0!
    Me.txtExtCost.Width = 0.875!
    '
    'PageFooter1
    '
    Me.PageFooter1.Height = 0!
    Me.PageFooter1.Name = "PageFooter1"
    '
    'ReportHeader1
    '
    Me.ReportHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblReportHeader, Me.lblSubHeader})
    Me.ReportHeader1.Height = 0.3854167!
    Me.ReportHeader1.Name = "ReportHeader1"
    '
    'lblReportHeader
    '
    Me.lblReportHeader.Height = 0.375!
    Me.lblReportHeader.HyperLink = Nothing
    Me.lblReportHeader.Left = 0!
    Me.lblReportHeader.Name = "lblReportHeader"
    Me.lblReportHeader.Style = "font-family: Times New Roman; font-size: 20.25pt; font-style: italic; font-weigh" & _
        "t: bold; ddo-char-set: 0"
    Me.lblReportHeader.Text = "Consigned Inventory Report"
    Me.lblReportHeader.Top = 0!
    Me.lblReportHeader.Width = 3.375!
    '
    'lblSubHeader
    '
    Me.lblSubHeader.Height = 0.1875!
    Me.lblSubHeader.HyperLink = Nothing
    Me.lblSubHeader.Left = 3.4375!
    Me.lblSubHeader.Name = "lblSubHeader"
    Me.lblSubHeader.Style = ""
    Me.lblSubHeader.Text = "This Report is a inventory Snapshot from ##/##/##"
    Me.lblSubHeader.Top = 0.1875!
    Me.lblSubHeader.Width = 3.9375!
    '
    'ReportFooter1
    '
    Me.ReportFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotQty, Me.txtTotPrice, Me.txtTotCost, Me.txtTotExtCost, Me.lblTotals})
    Me.ReportFooter1.Height = 0.1979167!
    Me.ReportFooter1.Name = "ReportFooter1"
    '
    'txtTotQty
    '
    Me.txtTotQty.Height = 0.1875!
    Me.txtTotQty.Left = 4.0!
    Me.txtTotQty.Name = "txtTotQty"
    Me.txtTotQty.Style = "text-align: right"
    Me.txtTotQty.Text = Nothing
    Me.txtTotQty.Top = 0!
    Me.txtTotQty.Width = 0.5625!
    '
    'txtTotPrice
    '
    Me.txtTotPrice.Height = 0.1875!
    Me.txtTotPrice.Left = 4.625!
    Me.txtTotPrice.Name = "txtTotPrice"
    Me.txtTotPrice.Style = "text-align: right"
    Me.txtTotPrice.Text = Nothing
    Me.txtTotPrice.Top = 0!
    Me.txtTotPrice.Width = 0.875!
    '
    'txtTotCost
    '
    Me.txtTotCost.Height = 0.1875!
    Me.txtTotCost.Left = 5.5625!
    Me.txtTotCost.Name = "txtTotCost"
    Me.txtTotCost.Style = "text-align: right"
    Me.txtTotCost.Text = Nothing
    Me.txtTotCost.Top = 0!
    Me.txtTotCost.Width = 0.875!
    '
    'txtTotExtCost
    '
    Me.txtTotExtCost.Height = 0.1875!
    Me.txtTotExtCost.Left = 6.5!
    Me.txtTotExtCost.Name = "txtTotExtCost"
    Me.txtTotExtCost.Style = "text-align: right"
    Me.txtTotExtCost.Text = Nothing
    Me.txtTotExtCost.Top = 0!
    Me.txtTotExtCost.Width = 0.875!
    '
    'lblTotals
    '
    Me.lblTotals.Height = 0.1875!
    Me.lblTotals.HyperLink = Nothing
    Me.lblTotals.Left = 3.375!
    Me.lblTotals.Name = "lblTotals"
    Me.lblTotals.Style = ""
    Me.lblTotals.Text = "Totals:"
    Me.lblTotals.Top = 0!
    Me.lblTotals.Width = 0.5!
    '
    'rptInventoryList
    '
    Me.MasterReport = False
    Me.PageSettings.PaperHeight = 11.0!
    Me.PageSettings.PaperWidth = 8.5!
    Me.PrintWidth = 7.4375!
    Me.Sections.Add(Me.ReportHeader1)
    Me.Sections.Add(Me.PageHeader1)
    Me.Sections.Add(Me.Detail1)
    Me.Sections.Add(Me.PageFooter1)
    Me.Sections.Add(Me.ReportFooter1)
    Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" & _
                "l; font-size: 10pt; color: Black", "Normal"))
    Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
    Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                "lic", "Heading2", "Normal"))
    Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
    CType(Me.lblVendorName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblDeptName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblQty, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblExtCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtVendorName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDeptName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtItemName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtQty, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtExtCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblReportHeader, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTotExtCost, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblTotals, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub
  Friend WithEvents ReportHeader1 As DataDynamics.ActiveReports.ReportHeader
  Friend WithEvents ReportFooter1 As DataDynamics.ActiveReports.ReportFooter
  Friend WithEvents lblReportHeader As DataDynamics.ActiveReports.Label
  Friend WithEvents lblVendorName As DataDynamics.ActiveReports.Label
  Friend WithEvents lblDeptName As DataDynamics.ActiveReports.Label
  Friend WithEvents lblItemName As DataDynamics.ActiveReports.Label
  Friend WithEvents lblQty As DataDynamics.ActiveReports.Label
  Friend WithEvents lblPrice As DataDynamics.ActiveReports.Label
  Friend WithEvents lblCost As DataDynamics.ActiveReports.Label
  Friend WithEvents lblExtCost As DataDynamics.ActiveReports.Label
  Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
  Friend WithEvents txtVendorName As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtDeptName As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtItemName As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtQty As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtPrice As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtCost As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtExtCost As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtTotQty As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtTotPrice As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtTotCost As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtTotExtCost As DataDynamics.ActiveReports.TextBox
  Friend WithEvents lblTotals As DataDynamics.ActiveReports.Label
End Class
