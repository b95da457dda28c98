<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptSalesReportCCFees
    Inherits DataDynamics.ActiveReports.ActiveReport

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptSalesReportCCFees))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
        Me.lblMainHeader = New DataDynamics.ActiveReports.Label()
        Me.lblSubHeader = New DataDynamics.ActiveReports.Label()
        Me.lblDetailLines1 = New DataDynamics.ActiveReports.Label()
        Me.lblDetailLines2 = New DataDynamics.ActiveReports.Label()
        Me.lblDetailLines3 = New DataDynamics.ActiveReports.Label()
        Me.lblDetailLines4 = New DataDynamics.ActiveReports.Label()
        Me.imgReportImage = New DataDynamics.ActiveReports.Picture()
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.fldtxnDate = New DataDynamics.ActiveReports.TextBox()
        Me.fldItemNum = New DataDynamics.ActiveReports.TextBox()
        Me.fldQty = New DataDynamics.ActiveReports.TextBox()
        Me.fldPrice = New DataDynamics.ActiveReports.TextBox()
        Me.fldSaleCost = New DataDynamics.ActiveReports.TextBox()
        Me.fldItemName = New DataDynamics.ActiveReports.TextBox()
        Me.fldCCFee = New DataDynamics.ActiveReports.TextBox()
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader()
        Me.fldVendName = New DataDynamics.ActiveReports.TextBox()
        Me.lblTxnDate = New DataDynamics.ActiveReports.Label()
        Me.lblItemNum = New DataDynamics.ActiveReports.Label()
        Me.lblQty = New DataDynamics.ActiveReports.Label()
        Me.lblPrice = New DataDynamics.ActiveReports.Label()
        Me.lblItemName = New DataDynamics.ActiveReports.Label()
        Me.lblSaleCost = New DataDynamics.ActiveReports.Label()
        Me.txtVendAddress1 = New DataDynamics.ActiveReports.TextBox()
        Me.txtVendAddress2 = New DataDynamics.ActiveReports.TextBox()
        Me.txtVendCity = New DataDynamics.ActiveReports.TextBox()
        Me.txtVendState = New DataDynamics.ActiveReports.TextBox()
        Me.txtVendZip = New DataDynamics.ActiveReports.TextBox()
        Me.lblCCFee = New DataDynamics.ActiveReports.Label()
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter()
        Me.txtTotCost = New DataDynamics.ActiveReports.TextBox()
        Me.lblTotalDue = New DataDynamics.ActiveReports.Label()
        Me.txtTotQty = New DataDynamics.ActiveReports.TextBox()
        Me.txtTotCCFees = New DataDynamics.ActiveReports.TextBox()
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldCCFee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCCFee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotCCFees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblMainHeader, Me.lblSubHeader, Me.lblDetailLines1, Me.lblDetailLines2, Me.lblDetailLines3, Me.lblDetailLines4, Me.imgReportImage})
        Me.PageHeader1.Height = 1.520833!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'lblMainHeader
        '
        Me.lblMainHeader.Height = 0.375!
        Me.lblMainHeader.HyperLink = Nothing
        Me.lblMainHeader.Left = 0.0625!
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Style = "font-family: Times New Roman; font-size: 20.25pt; font-style: italic; font-weight" & _
            ": bold; ddo-char-set: 0"
        Me.lblMainHeader.Text = "Consignment Payout Report"
        Me.lblMainHeader.Top = 0.875!
        Me.lblMainHeader.Width = 3.625!
        '
        'lblSubHeader
        '
        Me.lblSubHeader.Height = 0.1875!
        Me.lblSubHeader.HyperLink = Nothing
        Me.lblSubHeader.Left = 0.375!
        Me.lblSubHeader.Name = "lblSubHeader"
        Me.lblSubHeader.Style = ""
        Me.lblSubHeader.Text = ""
        Me.lblSubHeader.Top = 1.25!
        Me.lblSubHeader.Width = 6.9375!
        '
        'lblDetailLines1
        '
        Me.lblDetailLines1.Height = 0.1875!
        Me.lblDetailLines1.HyperLink = Nothing
        Me.lblDetailLines1.Left = 0.0625!
        Me.lblDetailLines1.Name = "lblDetailLines1"
        Me.lblDetailLines1.Style = ""
        Me.lblDetailLines1.Text = ""
        Me.lblDetailLines1.Top = 0.0625!
        Me.lblDetailLines1.Width = 4.4375!
        '
        'lblDetailLines2
        '
        Me.lblDetailLines2.Height = 0.1875!
        Me.lblDetailLines2.HyperLink = Nothing
        Me.lblDetailLines2.Left = 0.0625!
        Me.lblDetailLines2.Name = "lblDetailLines2"
        Me.lblDetailLines2.Style = ""
        Me.lblDetailLines2.Text = ""
        Me.lblDetailLines2.Top = 0.25!
        Me.lblDetailLines2.Width = 4.4375!
        '
        'lblDetailLines3
        '
        Me.lblDetailLines3.Height = 0.1875!
        Me.lblDetailLines3.HyperLink = Nothing
        Me.lblDetailLines3.Left = 0.0625!
        Me.lblDetailLines3.Name = "lblDetailLines3"
        Me.lblDetailLines3.Style = ""
        Me.lblDetailLines3.Text = ""
        Me.lblDetailLines3.Top = 0.4375!
        Me.lblDetailLines3.Width = 4.4375!
        '
        'lblDetailLines4
        '
        Me.lblDetailLines4.Height = 0.1875!
        Me.lblDetailLines4.HyperLink = Nothing
        Me.lblDetailLines4.Left = 0.0625!
        Me.lblDetailLines4.Name = "lblDetailLines4"
        Me.lblDetailLines4.Style = ""
        Me.lblDetailLines4.Text = ""
        Me.lblDetailLines4.Top = 0.625!
        Me.lblDetailLines4.Width = 4.4375!
        '
        'imgReportImage
        '
        Me.imgReportImage.Height = 1.0!
        Me.imgReportImage.ImageData = Nothing
        Me.imgReportImage.Left = 4.6875!
        Me.imgReportImage.Name = "imgReportImage"
        Me.imgReportImage.Top = 0.125!
        Me.imgReportImage.Width = 3.0!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldtxnDate, Me.fldItemNum, Me.fldQty, Me.fldPrice, Me.fldSaleCost, Me.fldItemName, Me.fldCCFee})
        Me.Detail1.Height = 0.21875!
        Me.Detail1.Name = "Detail1"
        '
        'fldtxnDate
        '
        Me.fldtxnDate.DataField = "txnDate"
        Me.fldtxnDate.Height = 0.1875!
        Me.fldtxnDate.Left = 0.0625!
        Me.fldtxnDate.Name = "fldtxnDate"
        Me.fldtxnDate.Text = "txnDate"
        Me.fldtxnDate.Top = 0!
        Me.fldtxnDate.Width = 0.875!
        '
        'fldItemNum
        '
        Me.fldItemNum.DataField = "ItemNumber"
        Me.fldItemNum.Height = 0.1875!
        Me.fldItemNum.Left = 1.0!
        Me.fldItemNum.Name = "fldItemNum"
        Me.fldItemNum.Style = "text-align: center"
        Me.fldItemNum.Text = "ItemNum"
        Me.fldItemNum.Top = 0!
        Me.fldItemNum.Width = 0.875!
        '
        'fldQty
        '
        Me.fldQty.DataField = "Qty"
        Me.fldQty.Height = 0.2142857!
        Me.fldQty.Left = 4.8125!
        Me.fldQty.Name = "fldQty"
        Me.fldQty.Style = "text-align: center"
        Me.fldQty.Text = "Qty"
        Me.fldQty.Top = 0!
        Me.fldQty.Width = 0.3571428!
        '
        'fldPrice
        '
        Me.fldPrice.Height = 0.1875!
        Me.fldPrice.Left = 5.25!
        Me.fldPrice.Name = "fldPrice"
        Me.fldPrice.Style = "text-align: right"
        Me.fldPrice.Text = "Price"
        Me.fldPrice.Top = 0!
        Me.fldPrice.Width = 0.9375!
        '
        'fldSaleCost
        '
        Me.fldSaleCost.DataField = "ConCost"
        Me.fldSaleCost.Height = 0.1875!
        Me.fldSaleCost.Left = 7.022!
        Me.fldSaleCost.Name = "fldSaleCost"
        Me.fldSaleCost.Style = "text-align: right"
        Me.fldSaleCost.Text = "SaleCost"
        Me.fldSaleCost.Top = 0!
        Me.fldSaleCost.Width = 0.9375!
        '
        'fldItemName
        '
        Me.fldItemName.DataField = "Desc1"
        Me.fldItemName.Height = 0.1875!
        Me.fldItemName.Left = 1.9375!
        Me.fldItemName.Name = "fldItemName"
        Me.fldItemName.Text = "ItemName"
        Me.fldItemName.Top = 0!
        Me.fldItemName.Width = 2.8125!
        '
        'fldCCFee
        '
        Me.fldCCFee.Height = 0.1875!
        Me.fldCCFee.Left = 6.23!
        Me.fldCCFee.Name = "fldCCFee"
        Me.fldCCFee.Style = "text-align: right"
        Me.fldCCFee.Text = "CC Fee"
        Me.fldCCFee.Top = 0!
        Me.fldCCFee.Width = 0.75!
        '
        'PageFooter1
        '
        Me.PageFooter1.Height = 0.0!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldVendName, Me.lblTxnDate, Me.lblItemNum, Me.lblQty, Me.lblPrice, Me.lblItemName, Me.lblSaleCost, Me.txtVendAddress1, Me.txtVendAddress2, Me.txtVendCity, Me.txtVendState, Me.txtVendZip, Me.lblCCFee})
        Me.GroupHeader1.DataField = "VendorName"
        Me.GroupHeader1.Height = 0.7604167!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.NewPage = DataDynamics.ActiveReports.NewPage.Before
        Me.GroupHeader1.RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPage
        '
        'fldVendName
        '
        Me.fldVendName.DataField = "VendorName"
        Me.fldVendName.Height = 0.2142857!
        Me.fldVendName.Left = 0.0625!
        Me.fldVendName.Name = "fldVendName"
        Me.fldVendName.Style = "font-size: 12pt; font-weight: bold; ddo-char-set: 0"
        Me.fldVendName.Text = "VendName"
        Me.fldVendName.Top = 0!
        Me.fldVendName.Width = 4.214286!
        '
        'lblTxnDate
        '
        Me.lblTxnDate.Height = 0.1875!
        Me.lblTxnDate.HyperLink = Nothing
        Me.lblTxnDate.Left = 0.0625!
        Me.lblTxnDate.Name = "lblTxnDate"
        Me.lblTxnDate.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblTxnDate.Text = "Sale Date"
        Me.lblTxnDate.Top = 0.5625!
        Me.lblTxnDate.Width = 0.875!
        '
        'lblItemNum
        '
        Me.lblItemNum.Height = 0.1875!
        Me.lblItemNum.HyperLink = Nothing
        Me.lblItemNum.Left = 1.0!
        Me.lblItemNum.Name = "lblItemNum"
        Me.lblItemNum.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblItemNum.Text = "Item Num"
        Me.lblItemNum.Top = 0.5625!
        Me.lblItemNum.Width = 0.875!
        '
        'lblQty
        '
        Me.lblQty.Height = 0.1875!
        Me.lblQty.HyperLink = Nothing
        Me.lblQty.Left = 4.8125!
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblQty.Text = "Qty"
        Me.lblQty.Top = 0.5625!
        Me.lblQty.Width = 0.375!
        '
        'lblPrice
        '
        Me.lblPrice.Height = 0.1875!
        Me.lblPrice.HyperLink = Nothing
        Me.lblPrice.Left = 5.25!
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblPrice.Text = "Price"
        Me.lblPrice.Top = 0.5625!
        Me.lblPrice.Width = 0.9375!
        '
        'lblItemName
        '
        Me.lblItemName.Height = 0.1875!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 1.9375!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblItemName.Text = "Item Name"
        Me.lblItemName.Top = 0.5625!
        Me.lblItemName.Width = 2.8125!
        '
        'lblSaleCost
        '
        Me.lblSaleCost.Height = 0.1875!
        Me.lblSaleCost.HyperLink = Nothing
        Me.lblSaleCost.Left = 7.022!
        Me.lblSaleCost.Name = "lblSaleCost"
        Me.lblSaleCost.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblSaleCost.Text = "Vendor Amount"
        Me.lblSaleCost.Top = 0.5625!
        Me.lblSaleCost.Width = 0.9375!
        '
        'txtVendAddress1
        '
        Me.txtVendAddress1.DataField = "VendorStreet"
        Me.txtVendAddress1.Height = 0.2142857!
        Me.txtVendAddress1.Left = 4.6875!
        Me.txtVendAddress1.Name = "txtVendAddress1"
        Me.txtVendAddress1.Style = "font-size: 11.25pt; font-weight: normal; ddo-char-set: 0"
        Me.txtVendAddress1.Text = "txtVendAddress1"
        Me.txtVendAddress1.Top = 0.0!
        Me.txtVendAddress1.Width = 3.0!
        '
        'txtVendAddress2
        '
        Me.txtVendAddress2.Height = 0.2142857!
        Me.txtVendAddress2.Left = 4.6875!
        Me.txtVendAddress2.Name = "txtVendAddress2"
        Me.txtVendAddress2.Style = "font-size: 11.25pt; font-weight: normal; ddo-char-set: 0"
        Me.txtVendAddress2.Text = "txtVendAddress2"
        Me.txtVendAddress2.Top = 0.3125!
        Me.txtVendAddress2.Width = 3.0!
        '
        'txtVendCity
        '
        Me.txtVendCity.DataField = "VendorCity"
        Me.txtVendCity.Height = 0.2142857!
        Me.txtVendCity.Left = 3.125!
        Me.txtVendCity.Name = "txtVendCity"
        Me.txtVendCity.Text = Nothing
        Me.txtVendCity.Top = 0.3125!
        Me.txtVendCity.Visible = False
        Me.txtVendCity.Width = 0.2142857!
        '
        'txtVendState
        '
        Me.txtVendState.DataField = "VendorState"
        Me.txtVendState.Height = 0.21875!
        Me.txtVendState.Left = 3.5!
        Me.txtVendState.Name = "txtVendState"
        Me.txtVendState.Text = Nothing
        Me.txtVendState.Top = 0.3125!
        Me.txtVendState.Visible = False
        Me.txtVendState.Width = 0.2083333!
        '
        'txtVendZip
        '
        Me.txtVendZip.DataField = "VendorZip"
        Me.txtVendZip.Height = 0.21875!
        Me.txtVendZip.Left = 3.875!
        Me.txtVendZip.Name = "txtVendZip"
        Me.txtVendZip.Text = Nothing
        Me.txtVendZip.Top = 0.3125!
        Me.txtVendZip.Visible = False
        Me.txtVendZip.Width = 0.2083333!
        '
        'lblCCFee
        '
        Me.lblCCFee.Height = 0.1875!
        Me.lblCCFee.HyperLink = Nothing
        Me.lblCCFee.Left = 6.23!
        Me.lblCCFee.Name = "lblCCFee"
        Me.lblCCFee.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblCCFee.Text = "CC Fee"
        Me.lblCCFee.Top = 0.5625!
        Me.lblCCFee.Width = 0.75!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotCost, Me.lblTotalDue, Me.txtTotQty, Me.txtTotCCFees})
        Me.GroupFooter1.Height = 0.25!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'txtTotCost
        '
        Me.txtTotCost.Height = 0.1875!
        Me.txtTotCost.Left = 7.022!
        Me.txtTotCost.Name = "txtTotCost"
        Me.txtTotCost.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotCost.Text = "TotCost"
        Me.txtTotCost.Top = 0.0!
        Me.txtTotCost.Width = 0.9375!
        '
        'lblTotalDue
        '
        Me.lblTotalDue.Height = 0.1875!
        Me.lblTotalDue.HyperLink = Nothing
        Me.lblTotalDue.Left = 3.9375!
        Me.lblTotalDue.Name = "lblTotalDue"
        Me.lblTotalDue.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.lblTotalDue.Text = "TOTAL DUE:"
        Me.lblTotalDue.Top = 0.0!
        Me.lblTotalDue.Width = 1.0625!
        '
        'txtTotQty
        '
        Me.txtTotQty.Height = 0.2142857!
        Me.txtTotQty.Left = 5.1875!
        Me.txtTotQty.Name = "txtTotQty"
        Me.txtTotQty.Style = "font-size: 9.75pt; font-weight: bold; text-align: center; ddo-char-set: 0"
        Me.txtTotQty.Text = "Qty"
        Me.txtTotQty.Top = 0.0!
        Me.txtTotQty.Width = 0.3571428!
        '
        'txtTotCCFees
        '
        Me.txtTotCCFees.Height = 0.1875!
        Me.txtTotCCFees.Left = 6.23!
        Me.txtTotCCFees.Name = "txtTotCCFees"
        Me.txtTotCCFees.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotCCFees.Text = "CC Fees"
        Me.txtTotCCFees.Top = 0.0!
        Me.txtTotCCFees.Width = 0.75!
        '
        'rptSalesReportCCFees
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.984!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font-s" & _
                    "ize: 10pt; color: Black", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                    "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCCFee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCCFee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotCCFees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Friend WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Friend WithEvents txtTotCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTotalDue As DataDynamics.ActiveReports.Label
    Friend WithEvents txtTotQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldtxnDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemNum As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldSaleCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldVendName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTxnDate As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemNum As DataDynamics.ActiveReports.Label
    Friend WithEvents lblQty As DataDynamics.ActiveReports.Label
    Friend WithEvents lblPrice As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSaleCost As DataDynamics.ActiveReports.Label
    Friend WithEvents txtVendAddress1 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendAddress2 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendCity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendState As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendZip As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldCCFee As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblCCFee As DataDynamics.ActiveReports.Label
    Friend WithEvents txtTotCCFees As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblMainHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines1 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines2 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines3 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines4 As DataDynamics.ActiveReports.Label
    Friend WithEvents imgReportImage As DataDynamics.ActiveReports.Picture
End Class
