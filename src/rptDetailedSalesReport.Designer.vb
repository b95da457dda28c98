<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptDetailedSalesReport
    Inherits DataDynamics.ActiveReports.ActiveReport
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptDetailedSalesReport))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.lblMainHeader = New DataDynamics.ActiveReports.Label
        Me.lblSubHeader = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines1 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines2 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines3 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines4 = New DataDynamics.ActiveReports.Label
        Me.imgReportImage = New DataDynamics.ActiveReports.Picture
        Me.lblItemName = New DataDynamics.ActiveReports.Label
        Me.fldVendName = New DataDynamics.ActiveReports.TextBox
        Me.lblTxnDate = New DataDynamics.ActiveReports.Label
        Me.lblItemNum = New DataDynamics.ActiveReports.Label
        Me.lblQty = New DataDynamics.ActiveReports.Label
        Me.lblPrice = New DataDynamics.ActiveReports.Label
        Me.lblSaleCost = New DataDynamics.ActiveReports.Label
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.Label2 = New DataDynamics.ActiveReports.Label
        Me.Label3 = New DataDynamics.ActiveReports.Label
        Me.Label4 = New DataDynamics.ActiveReports.Label
        Me.Label5 = New DataDynamics.ActiveReports.Label
        Me.Label6 = New DataDynamics.ActiveReports.Label
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.fldtxnDate = New DataDynamics.ActiveReports.TextBox
        Me.fldItemNum = New DataDynamics.ActiveReports.TextBox
        Me.fldQty = New DataDynamics.ActiveReports.TextBox
        Me.fldOrigPrice = New DataDynamics.ActiveReports.TextBox
        Me.fldSaleCost = New DataDynamics.ActiveReports.TextBox
        Me.fldItemName = New DataDynamics.ActiveReports.TextBox
        Me.fldDiscount = New DataDynamics.ActiveReports.TextBox
        Me.fldPrice = New DataDynamics.ActiveReports.TextBox
        Me.fldTenderType = New DataDynamics.ActiveReports.TextBox
        Me.fldConCostPerDisplay = New DataDynamics.ActiveReports.TextBox
        Me.fldCommission = New DataDynamics.ActiveReports.TextBox
        Me.txtItemDesc = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter
        Me.txtTotCost = New DataDynamics.ActiveReports.TextBox
        Me.lblTotalDue = New DataDynamics.ActiveReports.Label
        Me.txtTotQty = New DataDynamics.ActiveReports.TextBox
        Me.txtTotPrice = New DataDynamics.ActiveReports.TextBox
        Me.txtTotCommission = New DataDynamics.ActiveReports.TextBox
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldOrigPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldTenderType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldConCostPerDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldCommission, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotCommission, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblMainHeader, Me.lblSubHeader, Me.lblDetailLines1, Me.lblDetailLines2, Me.lblDetailLines3, Me.lblDetailLines4, Me.imgReportImage, Me.lblItemName, Me.fldVendName, Me.lblTxnDate, Me.lblItemNum, Me.lblQty, Me.lblPrice, Me.lblSaleCost, Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6})
        Me.PageHeader1.Height = 1.979167!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'lblMainHeader
        '
        Me.lblMainHeader.Height = 0.375!
        Me.lblMainHeader.HyperLink = Nothing
        Me.lblMainHeader.Left = 0.0625!
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Style = "font-family: Times New Roman; font-size: 20.25pt; font-style: italic; font-weigh" & _
            "t: bold; ddo-char-set: 0"
        Me.lblMainHeader.Text = "Consignment Payout Report"
        Me.lblMainHeader.Top = 0.8125!
        Me.lblMainHeader.Width = 3.625!
        '
        'lblSubHeader
        '
        Me.lblSubHeader.Height = 0.1428572!
        Me.lblSubHeader.HyperLink = Nothing
        Me.lblSubHeader.Left = 0.2142857!
        Me.lblSubHeader.Name = "lblSubHeader"
        Me.lblSubHeader.Style = ""
        Me.lblSubHeader.Text = ""
        Me.lblSubHeader.Top = 1.214286!
        Me.lblSubHeader.Width = 7.142857!
        '
        'lblDetailLines1
        '
        Me.lblDetailLines1.Height = 0.1875!
        Me.lblDetailLines1.HyperLink = Nothing
        Me.lblDetailLines1.Left = 0.0!
        Me.lblDetailLines1.Name = "lblDetailLines1"
        Me.lblDetailLines1.Style = ""
        Me.lblDetailLines1.Text = ""
        Me.lblDetailLines1.Top = 0.0!
        Me.lblDetailLines1.Width = 4.4375!
        '
        'lblDetailLines2
        '
        Me.lblDetailLines2.Height = 0.1875!
        Me.lblDetailLines2.HyperLink = Nothing
        Me.lblDetailLines2.Left = 0.0!
        Me.lblDetailLines2.Name = "lblDetailLines2"
        Me.lblDetailLines2.Style = ""
        Me.lblDetailLines2.Text = ""
        Me.lblDetailLines2.Top = 0.1875!
        Me.lblDetailLines2.Width = 4.4375!
        '
        'lblDetailLines3
        '
        Me.lblDetailLines3.Height = 0.1875!
        Me.lblDetailLines3.HyperLink = Nothing
        Me.lblDetailLines3.Left = 0.0!
        Me.lblDetailLines3.Name = "lblDetailLines3"
        Me.lblDetailLines3.Style = ""
        Me.lblDetailLines3.Text = ""
        Me.lblDetailLines3.Top = 0.375!
        Me.lblDetailLines3.Width = 4.4375!
        '
        'lblDetailLines4
        '
        Me.lblDetailLines4.Height = 0.1875!
        Me.lblDetailLines4.HyperLink = Nothing
        Me.lblDetailLines4.Left = 0.0!
        Me.lblDetailLines4.Name = "lblDetailLines4"
        Me.lblDetailLines4.Style = ""
        Me.lblDetailLines4.Text = ""
        Me.lblDetailLines4.Top = 0.5625!
        Me.lblDetailLines4.Width = 4.4375!
        '
        'imgReportImage
        '
        Me.imgReportImage.Height = 1.0!
        Me.imgReportImage.ImageData = Nothing
        Me.imgReportImage.Left = 6.785715!
        Me.imgReportImage.Name = "imgReportImage"
        Me.imgReportImage.Top = 0.07142857!
        Me.imgReportImage.Width = 3.0!
        '
        'lblItemName
        '
        Me.lblItemName.Height = 0.2142857!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 1.714286!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblItemName.Text = "Prod. Num"
        Me.lblItemName.Top = 1.714286!
        Me.lblItemName.Width = 0.6428572!
        '
        'fldVendName
        '
        Me.fldVendName.DataField = "VendorName"
        Me.fldVendName.Height = 0.2142858!
        Me.fldVendName.Left = 0.1428571!
        Me.fldVendName.Name = "fldVendName"
        Me.fldVendName.Style = "font-size: 12pt; font-weight: bold; ddo-char-set: 0"
        Me.fldVendName.Text = "VendName"
        Me.fldVendName.Top = 1.428571!
        Me.fldVendName.Width = 7.214285!
        '
        'lblTxnDate
        '
        Me.lblTxnDate.Height = 0.2142857!
        Me.lblTxnDate.HyperLink = Nothing
        Me.lblTxnDate.Left = 0.07142857!
        Me.lblTxnDate.Name = "lblTxnDate"
        Me.lblTxnDate.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblTxnDate.Text = "Sale Date"
        Me.lblTxnDate.Top = 1.714286!
        Me.lblTxnDate.Width = 0.8571429!
        '
        'lblItemNum
        '
        Me.lblItemNum.Height = 0.2142857!
        Me.lblItemNum.HyperLink = Nothing
        Me.lblItemNum.Left = 1.0!
        Me.lblItemNum.Name = "lblItemNum"
        Me.lblItemNum.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblItemNum.Text = "Item Num"
        Me.lblItemNum.Top = 1.714286!
        Me.lblItemNum.Width = 0.6428571!
        '
        'lblQty
        '
        Me.lblQty.Height = 0.2142857!
        Me.lblQty.HyperLink = Nothing
        Me.lblQty.Left = 4.142857!
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblQty.Text = "Qty"
        Me.lblQty.Top = 1.714286!
        Me.lblQty.Width = 0.2857141!
        '
        'lblPrice
        '
        Me.lblPrice.Height = 0.2142857!
        Me.lblPrice.HyperLink = Nothing
        Me.lblPrice.Left = 4.5!
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblPrice.Text = "Price"
        Me.lblPrice.Top = 1.714286!
        Me.lblPrice.Width = 0.7142857!
        '
        'lblSaleCost
        '
        Me.lblSaleCost.Height = 0.2142857!
        Me.lblSaleCost.HyperLink = Nothing
        Me.lblSaleCost.Left = 9.071429!
        Me.lblSaleCost.Name = "lblSaleCost"
        Me.lblSaleCost.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.lblSaleCost.Text = "Vendor"
        Me.lblSaleCost.Top = 1.714286!
        Me.lblSaleCost.Width = 0.7857144!
        '
        'Label1
        '
        Me.Label1.Height = 0.2142857!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 5.285715!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label1.Text = "Discount"
        Me.Label1.Top = 1.714286!
        Me.Label1.Width = 0.642857!
        '
        'Label2
        '
        Me.Label2.Height = 0.2142857!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 6.0!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label2.Text = "Final Price"
        Me.Label2.Top = 1.714286!
        Me.Label2.Width = 0.7142858!
        '
        'Label3
        '
        Me.Label3.Height = 0.2142857!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 6.785715!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label3.Text = "Tender Type"
        Me.Label3.Top = 1.714286!
        Me.Label3.Width = 0.7142856!
        '
        'Label4
        '
        Me.Label4.Height = 0.2142857!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 7.571429!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label4.Text = "Percentage"
        Me.Label4.Top = 1.714286!
        Me.Label4.Width = 0.6428569!
        '
        'Label5
        '
        Me.Label5.Height = 0.2142857!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 8.285714!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label5.Text = "Commission"
        Me.Label5.Top = 1.714286!
        Me.Label5.Width = 0.714286!
        '
        'Label6
        '
        Me.Label6.Height = 0.2142857!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 2.428571!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cent" & _
            "er; ddo-char-set: 0"
        Me.Label6.Text = "Item Description"
        Me.Label6.Top = 1.714286!
        Me.Label6.Width = 1.642857!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldtxnDate, Me.fldItemNum, Me.fldQty, Me.fldOrigPrice, Me.fldSaleCost, Me.fldItemName, Me.fldDiscount, Me.fldPrice, Me.fldTenderType, Me.fldConCostPerDisplay, Me.fldCommission, Me.txtItemDesc})
        Me.Detail1.Height = 0.21875!
        Me.Detail1.Name = "Detail1"
        '
        'fldtxnDate
        '
        Me.fldtxnDate.DataField = "txnDate"
        Me.fldtxnDate.Height = 0.2142857!
        Me.fldtxnDate.Left = 0.07142857!
        Me.fldtxnDate.Name = "fldtxnDate"
        Me.fldtxnDate.Style = "font-size: 9pt; ddo-char-set: 0"
        Me.fldtxnDate.Text = "txnDate"
        Me.fldtxnDate.Top = 0.0!
        Me.fldtxnDate.Width = 0.8571429!
        '
        'fldItemNum
        '
        Me.fldItemNum.DataField = "ItemNumber"
        Me.fldItemNum.Height = 0.2142857!
        Me.fldItemNum.Left = 1.0!
        Me.fldItemNum.Name = "fldItemNum"
        Me.fldItemNum.Style = "font-size: 9pt; text-align: center; white-space: nowrap; ddo-char-set: 0"
        Me.fldItemNum.Text = "ItemNum"
        Me.fldItemNum.Top = 0.0!
        Me.fldItemNum.Width = 0.6428571!
        '
        'fldQty
        '
        Me.fldQty.DataField = "Qty"
        Me.fldQty.Height = 0.2142857!
        Me.fldQty.Left = 4.142857!
        Me.fldQty.Name = "fldQty"
        Me.fldQty.Style = "font-size: 9pt; text-align: center; white-space: nowrap; ddo-char-set: 0"
        Me.fldQty.Text = "Qty"
        Me.fldQty.Top = 0.0!
        Me.fldQty.Width = 0.2857141!
        '
        'fldOrigPrice
        '
        Me.fldOrigPrice.DataField = "InvPrice"
        Me.fldOrigPrice.Height = 0.2142857!
        Me.fldOrigPrice.Left = 4.5!
        Me.fldOrigPrice.Name = "fldOrigPrice"
        Me.fldOrigPrice.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldOrigPrice.Text = "InvPrice"
        Me.fldOrigPrice.Top = 0.0!
        Me.fldOrigPrice.Width = 0.7142857!
        '
        'fldSaleCost
        '
        Me.fldSaleCost.DataField = "ConCost"
        Me.fldSaleCost.Height = 0.2142857!
        Me.fldSaleCost.Left = 9.0!
        Me.fldSaleCost.Name = "fldSaleCost"
        Me.fldSaleCost.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldSaleCost.Text = "ConCost"
        Me.fldSaleCost.Top = 0.0!
        Me.fldSaleCost.Width = 0.8571429!
        '
        'fldItemName
        '
        Me.fldItemName.DataField = "Desc2"
        Me.fldItemName.Height = 0.2142857!
        Me.fldItemName.Left = 2.428571!
        Me.fldItemName.Name = "fldItemName"
        Me.fldItemName.Style = "font-size: 9pt; white-space: nowrap; ddo-char-set: 0"
        Me.fldItemName.Text = "ItemDesc"
        Me.fldItemName.Top = 0.0!
        Me.fldItemName.Width = 1.642857!
        '
        'fldDiscount
        '
        Me.fldDiscount.Height = 0.2142857!
        Me.fldDiscount.Left = 5.285715!
        Me.fldDiscount.Name = "fldDiscount"
        Me.fldDiscount.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldDiscount.Text = "ItemTotalDiscount"
        Me.fldDiscount.Top = 0.0!
        Me.fldDiscount.Width = 0.642857!
        '
        'fldPrice
        '
        Me.fldPrice.DataField = "Price"
        Me.fldPrice.Height = 0.2142857!
        Me.fldPrice.Left = 6.0!
        Me.fldPrice.Name = "fldPrice"
        Me.fldPrice.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldPrice.Text = "Price"
        Me.fldPrice.Top = 0.0!
        Me.fldPrice.Width = 0.7142858!
        '
        'fldTenderType
        '
        Me.fldTenderType.DataField = "TenderType"
        Me.fldTenderType.Height = 0.2142857!
        Me.fldTenderType.Left = 6.785715!
        Me.fldTenderType.Name = "fldTenderType"
        Me.fldTenderType.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldTenderType.Text = "TenderType"
        Me.fldTenderType.Top = 0.0!
        Me.fldTenderType.Width = 0.7142856!
        '
        'fldConCostPerDisplay
        '
        Me.fldConCostPerDisplay.DataField = "ConCostPer"
        Me.fldConCostPerDisplay.Height = 0.2142857!
        Me.fldConCostPerDisplay.Left = 7.571429!
        Me.fldConCostPerDisplay.Name = "fldConCostPerDisplay"
        Me.fldConCostPerDisplay.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldConCostPerDisplay.Text = "ConCostPer"
        Me.fldConCostPerDisplay.Top = 0.0!
        Me.fldConCostPerDisplay.Width = 0.6428569!
        '
        'fldCommission
        '
        Me.fldCommission.Height = 0.2142857!
        Me.fldCommission.Left = 8.214286!
        Me.fldCommission.Name = "fldCommission"
        Me.fldCommission.Style = "font-size: 9pt; text-align: right; ddo-char-set: 0"
        Me.fldCommission.Text = Nothing
        Me.fldCommission.Top = 0.0!
        Me.fldCommission.Width = 0.7857146!
        '
        'txtItemDesc
        '
        Me.txtItemDesc.DataField = "Desc1"
        Me.txtItemDesc.Height = 0.2083333!
        Me.txtItemDesc.Left = 1.708333!
        Me.txtItemDesc.Name = "txtItemDesc"
        Me.txtItemDesc.Style = "font-size: 9pt; white-space: nowrap; ddo-char-set: 0"
        Me.txtItemDesc.Text = "Desc1"
        Me.txtItemDesc.Top = 0.0!
        Me.txtItemDesc.Width = 0.6458333!
        '
        'PageFooter1
        '
        Me.PageFooter1.Height = 0.0!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'GroupHeader1
        '
        Me.GroupHeader1.DataField = "VendorName"
        Me.GroupHeader1.Height = 0.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.NewPage = DataDynamics.ActiveReports.NewPage.Before
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotCost, Me.lblTotalDue, Me.txtTotQty, Me.txtTotPrice, Me.txtTotCommission})
        Me.GroupFooter1.Height = 0.2142857!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'txtTotCost
        '
        Me.txtTotCost.Height = 0.2142857!
        Me.txtTotCost.Left = 9.0!
        Me.txtTotCost.Name = "txtTotCost"
        Me.txtTotCost.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotCost.Text = "TotCost"
        Me.txtTotCost.Top = 0.0!
        Me.txtTotCost.Width = 0.8571429!
        '
        'lblTotalDue
        '
        Me.lblTotalDue.Height = 0.1875!
        Me.lblTotalDue.HyperLink = Nothing
        Me.lblTotalDue.Left = 2.928571!
        Me.lblTotalDue.Name = "lblTotalDue"
        Me.lblTotalDue.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.lblTotalDue.Text = "TOTAL DUE:"
        Me.lblTotalDue.Top = 0.0!
        Me.lblTotalDue.Width = 1.0625!
        '
        'txtTotQty
        '
        Me.txtTotQty.Height = 0.2142857!
        Me.txtTotQty.Left = 4.285715!
        Me.txtTotQty.Name = "txtTotQty"
        Me.txtTotQty.Style = "font-size: 9.75pt; font-weight: bold; text-align: center; ddo-char-set: 0"
        Me.txtTotQty.Text = "Qty"
        Me.txtTotQty.Top = 0.0!
        Me.txtTotQty.Width = 0.2857141!
        '
        'txtTotPrice
        '
        Me.txtTotPrice.Height = 0.2142857!
        Me.txtTotPrice.Left = 5.428572!
        Me.txtTotPrice.Name = "txtTotPrice"
        Me.txtTotPrice.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotPrice.Text = "txtTotPrice"
        Me.txtTotPrice.Top = 0.0!
        Me.txtTotPrice.Width = 1.285714!
        '
        'txtTotCommission
        '
        Me.txtTotCommission.Height = 0.2142857!
        Me.txtTotCommission.Left = 7.714285!
        Me.txtTotCommission.Name = "txtTotCommission"
        Me.txtTotCommission.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotCommission.Text = "txtTotCommission"
        Me.txtTotCommission.Top = 0.0!
        Me.txtTotCommission.Width = 1.285714!
        '
        'rptDetailedSalesReport
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 9.857143!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font" & _
                    "-size: 10pt; color: Black", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldOrigPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTenderType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldConCostPerDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCommission, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotCommission, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents lblMainHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines1 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines2 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines3 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines4 As DataDynamics.ActiveReports.Label
    Friend WithEvents imgReportImage As DataDynamics.ActiveReports.Picture
    Friend WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Friend WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Friend WithEvents fldtxnDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemNum As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldOrigPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldSaleCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTotalDue As DataDynamics.ActiveReports.Label
    Friend WithEvents txtTotQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotCommission As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldDiscount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldTenderType As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldConCostPerDisplay As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldCommission As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblItemName As DataDynamics.ActiveReports.Label
    Friend WithEvents fldVendName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTxnDate As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemNum As DataDynamics.ActiveReports.Label
    Friend WithEvents lblQty As DataDynamics.ActiveReports.Label
    Friend WithEvents lblPrice As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSaleCost As DataDynamics.ActiveReports.Label
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label3 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label4 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label5 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtItemDesc As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Label6 As DataDynamics.ActiveReports.Label

End Class
