Imports System.Data.SQLite
Imports System.Math
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptSalesReportWindowed
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

    <System.Diagnostics.DebuggerStepThrough()> _
      Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptSalesReportWindowed))
        Me.PageHeader = New DataDynamics.ActiveReports.PageHeader
        Me.lblMainHeader = New DataDynamics.ActiveReports.Label
        Me.lblSubHeader = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines1 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines2 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines3 = New DataDynamics.ActiveReports.Label
        Me.lblDetailLines4 = New DataDynamics.ActiveReports.Label
        Me.imgReportImage = New DataDynamics.ActiveReports.Picture
        Me.Detail = New DataDynamics.ActiveReports.Detail
        Me.fldQty = New DataDynamics.ActiveReports.TextBox
        Me.fldtxnDate = New DataDynamics.ActiveReports.TextBox
        Me.fldItemNum = New DataDynamics.ActiveReports.TextBox
        Me.fldPrice = New DataDynamics.ActiveReports.TextBox
        Me.fldSaleCost = New DataDynamics.ActiveReports.TextBox
        Me.fldItemName = New DataDynamics.ActiveReports.TextBox
        Me.txtAttribute = New DataDynamics.ActiveReports.TextBox
        Me.txtSize = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter = New DataDynamics.ActiveReports.PageFooter
        Me.GroupHeader = New DataDynamics.ActiveReports.GroupHeader
        Me.fldVendName = New DataDynamics.ActiveReports.TextBox
        Me.lblTxnDate = New DataDynamics.ActiveReports.Label
        Me.lblItemNum = New DataDynamics.ActiveReports.Label
        Me.lblQty = New DataDynamics.ActiveReports.Label
        Me.lblItemName = New DataDynamics.ActiveReports.Label
        Me.lblSaleCost = New DataDynamics.ActiveReports.Label
        Me.txtVendAddress1 = New DataDynamics.ActiveReports.TextBox
        Me.txtVendAddress2 = New DataDynamics.ActiveReports.TextBox
        Me.txtVendCity = New DataDynamics.ActiveReports.TextBox
        Me.txtVendState = New DataDynamics.ActiveReports.TextBox
        Me.txtVendZip = New DataDynamics.ActiveReports.TextBox
        Me.lblSize = New DataDynamics.ActiveReports.Label
        Me.lblAttribute = New DataDynamics.ActiveReports.Label
        Me.GroupFooter = New DataDynamics.ActiveReports.GroupFooter
        Me.txtTotCost = New DataDynamics.ActiveReports.TextBox
        Me.lblTotalDue = New DataDynamics.ActiveReports.Label
        Me.txtTotQty = New DataDynamics.ActiveReports.TextBox
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttribute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAttribute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblMainHeader, Me.lblSubHeader, Me.lblDetailLines1, Me.lblDetailLines2, Me.lblDetailLines3, Me.lblDetailLines4, Me.imgReportImage})
        Me.PageHeader.Height = 1.625!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblMainHeader
        '
        Me.lblMainHeader.Border.BottomColor = System.Drawing.Color.Black
        Me.lblMainHeader.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMainHeader.Border.LeftColor = System.Drawing.Color.Black
        Me.lblMainHeader.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMainHeader.Border.RightColor = System.Drawing.Color.Black
        Me.lblMainHeader.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMainHeader.Border.TopColor = System.Drawing.Color.Black
        Me.lblMainHeader.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMainHeader.Height = 0.3571429!
        Me.lblMainHeader.HyperLink = Nothing
        Me.lblMainHeader.Left = 0.07142857!
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Style = "ddo-char-set: 0; font-weight: bold; font-style: italic; font-size: 20.25pt; font-" & _
            "family: Times New Roman; "
        Me.lblMainHeader.Text = "Consignment Payout Report"
        Me.lblMainHeader.Top = 1.285714!
        Me.lblMainHeader.Width = 4.428571!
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
        Me.lblSubHeader.Left = 4.642857!
        Me.lblSubHeader.Name = "lblSubHeader"
        Me.lblSubHeader.Style = ""
        Me.lblSubHeader.Text = ""
        Me.lblSubHeader.Top = 1.357143!
        Me.lblSubHeader.Width = 3.214286!
        '
        'lblDetailLines1
        '
        Me.lblDetailLines1.Border.BottomColor = System.Drawing.Color.Black
        Me.lblDetailLines1.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines1.Border.LeftColor = System.Drawing.Color.Black
        Me.lblDetailLines1.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines1.Border.RightColor = System.Drawing.Color.Black
        Me.lblDetailLines1.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines1.Border.TopColor = System.Drawing.Color.Black
        Me.lblDetailLines1.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines1.Height = 0.2142857!
        Me.lblDetailLines1.HyperLink = Nothing
        Me.lblDetailLines1.Left = 0.2857143!
        Me.lblDetailLines1.Name = "lblDetailLines1"
        Me.lblDetailLines1.Style = ""
        Me.lblDetailLines1.Text = ""
        Me.lblDetailLines1.Top = 0.2142857!
        Me.lblDetailLines1.Width = 4.285715!
        '
        'lblDetailLines2
        '
        Me.lblDetailLines2.Border.BottomColor = System.Drawing.Color.Black
        Me.lblDetailLines2.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines2.Border.LeftColor = System.Drawing.Color.Black
        Me.lblDetailLines2.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines2.Border.RightColor = System.Drawing.Color.Black
        Me.lblDetailLines2.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines2.Border.TopColor = System.Drawing.Color.Black
        Me.lblDetailLines2.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines2.Height = 0.2142857!
        Me.lblDetailLines2.HyperLink = Nothing
        Me.lblDetailLines2.Left = 0.2857143!
        Me.lblDetailLines2.Name = "lblDetailLines2"
        Me.lblDetailLines2.Style = ""
        Me.lblDetailLines2.Text = ""
        Me.lblDetailLines2.Top = 0.4285714!
        Me.lblDetailLines2.Width = 4.285715!
        '
        'lblDetailLines3
        '
        Me.lblDetailLines3.Border.BottomColor = System.Drawing.Color.Black
        Me.lblDetailLines3.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines3.Border.LeftColor = System.Drawing.Color.Black
        Me.lblDetailLines3.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines3.Border.RightColor = System.Drawing.Color.Black
        Me.lblDetailLines3.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines3.Border.TopColor = System.Drawing.Color.Black
        Me.lblDetailLines3.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines3.Height = 0.2142857!
        Me.lblDetailLines3.HyperLink = Nothing
        Me.lblDetailLines3.Left = 0.2857143!
        Me.lblDetailLines3.Name = "lblDetailLines3"
        Me.lblDetailLines3.Style = ""
        Me.lblDetailLines3.Text = ""
        Me.lblDetailLines3.Top = 0.6428571!
        Me.lblDetailLines3.Width = 4.285715!
        '
        'lblDetailLines4
        '
        Me.lblDetailLines4.Border.BottomColor = System.Drawing.Color.Black
        Me.lblDetailLines4.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines4.Border.LeftColor = System.Drawing.Color.Black
        Me.lblDetailLines4.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines4.Border.RightColor = System.Drawing.Color.Black
        Me.lblDetailLines4.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines4.Border.TopColor = System.Drawing.Color.Black
        Me.lblDetailLines4.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDetailLines4.Height = 0.2142857!
        Me.lblDetailLines4.HyperLink = Nothing
        Me.lblDetailLines4.Left = 0.2857143!
        Me.lblDetailLines4.Name = "lblDetailLines4"
        Me.lblDetailLines4.Style = ""
        Me.lblDetailLines4.Text = ""
        Me.lblDetailLines4.Top = 0.8571429!
        Me.lblDetailLines4.Width = 4.285715!
        '
        'imgReportImage
        '
        Me.imgReportImage.Border.BottomColor = System.Drawing.Color.Black
        Me.imgReportImage.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.imgReportImage.Border.LeftColor = System.Drawing.Color.Black
        Me.imgReportImage.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.imgReportImage.Border.RightColor = System.Drawing.Color.Black
        Me.imgReportImage.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.imgReportImage.Border.TopColor = System.Drawing.Color.Black
        Me.imgReportImage.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.imgReportImage.Height = 1.0!
        Me.imgReportImage.Image = Nothing
        Me.imgReportImage.ImageData = Nothing
        Me.imgReportImage.Left = 4.714286!
        Me.imgReportImage.LineWeight = 0.0!
        Me.imgReportImage.Name = "imgReportImage"
        Me.imgReportImage.Top = 0.07142857!
        Me.imgReportImage.Width = 3.0!
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldQty, Me.fldtxnDate, Me.fldItemNum, Me.fldPrice, Me.fldItemName, Me.txtAttribute, Me.txtSize, Me.fldSaleCost})
        Me.Detail.Height = 0.21875!
        Me.Detail.Name = "Detail"
        '
        'fldQty
        '
        Me.fldQty.Border.BottomColor = System.Drawing.Color.Black
        Me.fldQty.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldQty.Border.LeftColor = System.Drawing.Color.Black
        Me.fldQty.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldQty.Border.RightColor = System.Drawing.Color.Black
        Me.fldQty.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldQty.Border.TopColor = System.Drawing.Color.Black
        Me.fldQty.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldQty.DataField = "Qty"
        Me.fldQty.Height = 0.2142857!
        Me.fldQty.Left = 6.5!
        Me.fldQty.Name = "fldQty"
        Me.fldQty.Style = "text-align: center; "
        Me.fldQty.Text = "Qty"
        Me.fldQty.Top = 0.0!
        Me.fldQty.Width = 0.3571428!
        '
        'fldtxnDate
        '
        Me.fldtxnDate.Border.BottomColor = System.Drawing.Color.Black
        Me.fldtxnDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldtxnDate.Border.LeftColor = System.Drawing.Color.Black
        Me.fldtxnDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldtxnDate.Border.RightColor = System.Drawing.Color.Black
        Me.fldtxnDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldtxnDate.Border.TopColor = System.Drawing.Color.Black
        Me.fldtxnDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldtxnDate.DataField = "txnDate"
        Me.fldtxnDate.Height = 0.2142857!
        Me.fldtxnDate.Left = 0.07142857!
        Me.fldtxnDate.Name = "fldtxnDate"
        Me.fldtxnDate.Style = ""
        Me.fldtxnDate.Text = "txnDate"
        Me.fldtxnDate.Top = 0.0!
        Me.fldtxnDate.Width = 0.7857143!
        '
        'fldItemNum
        '
        Me.fldItemNum.Border.BottomColor = System.Drawing.Color.Black
        Me.fldItemNum.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemNum.Border.LeftColor = System.Drawing.Color.Black
        Me.fldItemNum.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemNum.Border.RightColor = System.Drawing.Color.Black
        Me.fldItemNum.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemNum.Border.TopColor = System.Drawing.Color.Black
        Me.fldItemNum.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemNum.DataField = "ItemNumber"
        Me.fldItemNum.Height = 0.2142857!
        Me.fldItemNum.Left = 0.9285715!
        Me.fldItemNum.Name = "fldItemNum"
        Me.fldItemNum.Style = "text-align: center; "
        Me.fldItemNum.Text = "ItemNum"
        Me.fldItemNum.Top = 0.0!
        Me.fldItemNum.Width = 0.7142857!
        '
        'fldPrice
        '
        Me.fldPrice.Border.BottomColor = System.Drawing.Color.Black
        Me.fldPrice.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldPrice.Border.LeftColor = System.Drawing.Color.Black
        Me.fldPrice.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldPrice.Border.RightColor = System.Drawing.Color.Black
        Me.fldPrice.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldPrice.Border.TopColor = System.Drawing.Color.Black
        Me.fldPrice.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldPrice.Height = 0.2142857!
        Me.fldPrice.Left = 7.285715!
        Me.fldPrice.Name = "fldPrice"
        Me.fldPrice.Style = "text-align: right; "
        Me.fldPrice.Text = "Price"
        Me.fldPrice.Top = 0.0!
        Me.fldPrice.Visible = False
        Me.fldPrice.Width = 0.2857145!
        '
        'fldSaleCost
        '
        Me.fldSaleCost.Border.BottomColor = System.Drawing.Color.Black
        Me.fldSaleCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldSaleCost.Border.LeftColor = System.Drawing.Color.Black
        Me.fldSaleCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldSaleCost.Border.RightColor = System.Drawing.Color.Black
        Me.fldSaleCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldSaleCost.Border.TopColor = System.Drawing.Color.Black
        Me.fldSaleCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldSaleCost.DataField = "ConCost"
        Me.fldSaleCost.Height = 0.2142857!
        Me.fldSaleCost.Left = 6.928572!
        Me.fldSaleCost.Name = "fldSaleCost"
        Me.fldSaleCost.Style = "text-align: right; "
        Me.fldSaleCost.Text = "SaleCost"
        Me.fldSaleCost.Top = 0.0!
        Me.fldSaleCost.Width = 1.071428!
        '
        'fldItemName
        '
        Me.fldItemName.Border.BottomColor = System.Drawing.Color.Black
        Me.fldItemName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemName.Border.LeftColor = System.Drawing.Color.Black
        Me.fldItemName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemName.Border.RightColor = System.Drawing.Color.Black
        Me.fldItemName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemName.Border.TopColor = System.Drawing.Color.Black
        Me.fldItemName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.fldItemName.DataField = "Desc1"
        Me.fldItemName.Height = 0.2142857!
        Me.fldItemName.Left = 1.714286!
        Me.fldItemName.Name = "fldItemName"
        Me.fldItemName.Style = ""
        Me.fldItemName.Text = "ItemName"
        Me.fldItemName.Top = 0.0!
        Me.fldItemName.Width = 2.285714!
        '
        'txtAttribute
        '
        Me.txtAttribute.Border.BottomColor = System.Drawing.Color.Black
        Me.txtAttribute.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtAttribute.Border.LeftColor = System.Drawing.Color.Black
        Me.txtAttribute.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtAttribute.Border.RightColor = System.Drawing.Color.Black
        Me.txtAttribute.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtAttribute.Border.TopColor = System.Drawing.Color.Black
        Me.txtAttribute.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtAttribute.DataField = "Attribute"
        Me.txtAttribute.Height = 0.2142857!
        Me.txtAttribute.Left = 4.071429!
        Me.txtAttribute.Name = "txtAttribute"
        Me.txtAttribute.Style = ""
        Me.txtAttribute.Text = Nothing
        Me.txtAttribute.Top = 0.0!
        Me.txtAttribute.Width = 1.142857!
        '
        'txtSize
        '
        Me.txtSize.Border.BottomColor = System.Drawing.Color.Black
        Me.txtSize.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtSize.Border.LeftColor = System.Drawing.Color.Black
        Me.txtSize.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtSize.Border.RightColor = System.Drawing.Color.Black
        Me.txtSize.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtSize.Border.TopColor = System.Drawing.Color.Black
        Me.txtSize.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtSize.DataField = "Size"
        Me.txtSize.Height = 0.2142857!
        Me.txtSize.Left = 5.285715!
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Style = ""
        Me.txtSize.Text = Nothing
        Me.txtSize.Top = 0.0!
        Me.txtSize.Width = 1.142857!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.01041667!
        Me.PageFooter.Name = "PageFooter"
        '
        'GroupHeader
        '
        Me.GroupHeader.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldVendName, Me.lblTxnDate, Me.lblItemNum, Me.lblQty, Me.lblItemName, Me.lblSaleCost, Me.txtVendAddress1, Me.txtVendAddress2, Me.txtVendCity, Me.txtVendState, Me.txtVendZip, Me.lblSize, Me.lblAttribute})
        Me.GroupHeader.DataField = "VendorName"
        Me.GroupHeader.Height = 1.302083!
        Me.GroupHeader.Name = "GroupHeader"
        Me.GroupHeader.NewPage = DataDynamics.ActiveReports.NewPage.[Before]
        Me.GroupHeader.RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPage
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
        Me.fldVendName.DataField = "VendorName"
        Me.fldVendName.Height = 0.2142857!
        Me.fldVendName.Left = 0.2857143!
        Me.fldVendName.Name = "fldVendName"
        Me.fldVendName.Style = "ddo-char-set: 0; font-weight: bold; font-size: 12pt; "
        Me.fldVendName.Text = "VendName"
        Me.fldVendName.Top = 0.2142857!
        Me.fldVendName.Width = 4.214286!
        '
        'lblTxnDate
        '
        Me.lblTxnDate.Border.BottomColor = System.Drawing.Color.Black
        Me.lblTxnDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTxnDate.Border.LeftColor = System.Drawing.Color.Black
        Me.lblTxnDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTxnDate.Border.RightColor = System.Drawing.Color.Black
        Me.lblTxnDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTxnDate.Border.TopColor = System.Drawing.Color.Black
        Me.lblTxnDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTxnDate.Height = 0.2142857!
        Me.lblTxnDate.HyperLink = Nothing
        Me.lblTxnDate.Left = 0.07142857!
        Me.lblTxnDate.Name = "lblTxnDate"
        Me.lblTxnDate.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblTxnDate.Text = "Sale Date"
        Me.lblTxnDate.Top = 1.071429!
        Me.lblTxnDate.Width = 0.7857143!
        '
        'lblItemNum
        '
        Me.lblItemNum.Border.BottomColor = System.Drawing.Color.Black
        Me.lblItemNum.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemNum.Border.LeftColor = System.Drawing.Color.Black
        Me.lblItemNum.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemNum.Border.RightColor = System.Drawing.Color.Black
        Me.lblItemNum.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemNum.Border.TopColor = System.Drawing.Color.Black
        Me.lblItemNum.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemNum.Height = 0.2142857!
        Me.lblItemNum.HyperLink = Nothing
        Me.lblItemNum.Left = 0.9285715!
        Me.lblItemNum.Name = "lblItemNum"
        Me.lblItemNum.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblItemNum.Text = "Item Num"
        Me.lblItemNum.Top = 1.071429!
        Me.lblItemNum.Width = 0.7142857!
        '
        'lblQty
        '
        Me.lblQty.Border.BottomColor = System.Drawing.Color.Black
        Me.lblQty.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQty.Border.LeftColor = System.Drawing.Color.Black
        Me.lblQty.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQty.Border.RightColor = System.Drawing.Color.Black
        Me.lblQty.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQty.Border.TopColor = System.Drawing.Color.Black
        Me.lblQty.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQty.Height = 0.1875!
        Me.lblQty.HyperLink = Nothing
        Me.lblQty.Left = 6.5!
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblQty.Text = "Qty"
        Me.lblQty.Top = 1.071429!
        Me.lblQty.Width = 0.375!
        '
        'lblItemName
        '
        Me.lblItemName.Border.BottomColor = System.Drawing.Color.Black
        Me.lblItemName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemName.Border.LeftColor = System.Drawing.Color.Black
        Me.lblItemName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemName.Border.RightColor = System.Drawing.Color.Black
        Me.lblItemName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemName.Border.TopColor = System.Drawing.Color.Black
        Me.lblItemName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblItemName.Height = 0.2142857!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 1.714286!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblItemName.Text = "Item Name"
        Me.lblItemName.Top = 1.071429!
        Me.lblItemName.Width = 1.714286!
        '
        'lblSaleCost
        '
        Me.lblSaleCost.Border.BottomColor = System.Drawing.Color.Black
        Me.lblSaleCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSaleCost.Border.LeftColor = System.Drawing.Color.Black
        Me.lblSaleCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSaleCost.Border.RightColor = System.Drawing.Color.Black
        Me.lblSaleCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSaleCost.Border.TopColor = System.Drawing.Color.Black
        Me.lblSaleCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSaleCost.Height = 0.2142857!
        Me.lblSaleCost.HyperLink = Nothing
        Me.lblSaleCost.Left = 6.928572!
        Me.lblSaleCost.Name = "lblSaleCost"
        Me.lblSaleCost.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblSaleCost.Text = "Vendor Amount"
        Me.lblSaleCost.Top = 1.071429!
        Me.lblSaleCost.Width = 1.071428!
        '
        'txtVendAddress1
        '
        Me.txtVendAddress1.Border.BottomColor = System.Drawing.Color.Black
        Me.txtVendAddress1.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress1.Border.LeftColor = System.Drawing.Color.Black
        Me.txtVendAddress1.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress1.Border.RightColor = System.Drawing.Color.Black
        Me.txtVendAddress1.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress1.Border.TopColor = System.Drawing.Color.Black
        Me.txtVendAddress1.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress1.DataField = "VendorStreet"
        Me.txtVendAddress1.Height = 0.2142857!
        Me.txtVendAddress1.Left = 0.2857143!
        Me.txtVendAddress1.Name = "txtVendAddress1"
        Me.txtVendAddress1.Style = "ddo-char-set: 0; font-weight: normal; font-size: 11.25pt; "
        Me.txtVendAddress1.Text = "txtVendAddress1"
        Me.txtVendAddress1.Top = 0.5!
        Me.txtVendAddress1.Width = 3.0!
        '
        'txtVendAddress2
        '
        Me.txtVendAddress2.Border.BottomColor = System.Drawing.Color.Black
        Me.txtVendAddress2.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress2.Border.LeftColor = System.Drawing.Color.Black
        Me.txtVendAddress2.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress2.Border.RightColor = System.Drawing.Color.Black
        Me.txtVendAddress2.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress2.Border.TopColor = System.Drawing.Color.Black
        Me.txtVendAddress2.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendAddress2.Height = 0.2142857!
        Me.txtVendAddress2.Left = 0.2857143!
        Me.txtVendAddress2.Name = "txtVendAddress2"
        Me.txtVendAddress2.Style = "ddo-char-set: 0; font-weight: normal; font-size: 11.25pt; "
        Me.txtVendAddress2.Text = "txtVendAddress2"
        Me.txtVendAddress2.Top = 0.7857143!
        Me.txtVendAddress2.Width = 3.0!
        '
        'txtVendCity
        '
        Me.txtVendCity.Border.BottomColor = System.Drawing.Color.Black
        Me.txtVendCity.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendCity.Border.LeftColor = System.Drawing.Color.Black
        Me.txtVendCity.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendCity.Border.RightColor = System.Drawing.Color.Black
        Me.txtVendCity.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendCity.Border.TopColor = System.Drawing.Color.Black
        Me.txtVendCity.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendCity.DataField = "VendorCity"
        Me.txtVendCity.Height = 0.2142857!
        Me.txtVendCity.Left = 3.571429!
        Me.txtVendCity.Name = "txtVendCity"
        Me.txtVendCity.Style = ""
        Me.txtVendCity.Text = Nothing
        Me.txtVendCity.Top = 0.7142857!
        Me.txtVendCity.Visible = False
        Me.txtVendCity.Width = 0.2142857!
        '
        'txtVendState
        '
        Me.txtVendState.Border.BottomColor = System.Drawing.Color.Black
        Me.txtVendState.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendState.Border.LeftColor = System.Drawing.Color.Black
        Me.txtVendState.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendState.Border.RightColor = System.Drawing.Color.Black
        Me.txtVendState.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendState.Border.TopColor = System.Drawing.Color.Black
        Me.txtVendState.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendState.DataField = "VendorState"
        Me.txtVendState.Height = 0.21875!
        Me.txtVendState.Left = 3.857143!
        Me.txtVendState.Name = "txtVendState"
        Me.txtVendState.Style = ""
        Me.txtVendState.Text = Nothing
        Me.txtVendState.Top = 0.7142857!
        Me.txtVendState.Visible = False
        Me.txtVendState.Width = 0.2083333!
        '
        'txtVendZip
        '
        Me.txtVendZip.Border.BottomColor = System.Drawing.Color.Black
        Me.txtVendZip.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendZip.Border.LeftColor = System.Drawing.Color.Black
        Me.txtVendZip.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendZip.Border.RightColor = System.Drawing.Color.Black
        Me.txtVendZip.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendZip.Border.TopColor = System.Drawing.Color.Black
        Me.txtVendZip.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtVendZip.DataField = "VendorZip"
        Me.txtVendZip.Height = 0.21875!
        Me.txtVendZip.Left = 4.142857!
        Me.txtVendZip.Name = "txtVendZip"
        Me.txtVendZip.Style = ""
        Me.txtVendZip.Text = Nothing
        Me.txtVendZip.Top = 0.7142857!
        Me.txtVendZip.Visible = False
        Me.txtVendZip.Width = 0.2083333!
        '
        'lblSize
        '
        Me.lblSize.Border.BottomColor = System.Drawing.Color.Black
        Me.lblSize.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSize.Border.LeftColor = System.Drawing.Color.Black
        Me.lblSize.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSize.Border.RightColor = System.Drawing.Color.Black
        Me.lblSize.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSize.Border.TopColor = System.Drawing.Color.Black
        Me.lblSize.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSize.Height = 0.2142857!
        Me.lblSize.HyperLink = Nothing
        Me.lblSize.Left = 5.285715!
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblSize.Text = "Size"
        Me.lblSize.Top = 1.071429!
        Me.lblSize.Width = 0.7857143!
        '
        'lblAttribute
        '
        Me.lblAttribute.Border.BottomColor = System.Drawing.Color.Black
        Me.lblAttribute.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblAttribute.Border.LeftColor = System.Drawing.Color.Black
        Me.lblAttribute.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblAttribute.Border.RightColor = System.Drawing.Color.Black
        Me.lblAttribute.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblAttribute.Border.TopColor = System.Drawing.Color.Black
        Me.lblAttribute.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblAttribute.Height = 0.2142857!
        Me.lblAttribute.HyperLink = Nothing
        Me.lblAttribute.Left = 4.071429!
        Me.lblAttribute.Name = "lblAttribute"
        Me.lblAttribute.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; font-f" & _
            "amily: Arial Narrow; "
        Me.lblAttribute.Text = "Attribute"
        Me.lblAttribute.Top = 1.071429!
        Me.lblAttribute.Width = 0.7857144!
        '
        'GroupFooter
        '
        Me.GroupFooter.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotCost, Me.lblTotalDue, Me.txtTotQty})
        Me.GroupFooter.Height = 0.21875!
        Me.GroupFooter.Name = "GroupFooter"
        '
        'txtTotCost
        '
        Me.txtTotCost.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotCost.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotCost.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotCost.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotCost.Height = 0.2142857!
        Me.txtTotCost.Left = 6.785715!
        Me.txtTotCost.Name = "txtTotCost"
        Me.txtTotCost.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotCost.Text = "TotCost"
        Me.txtTotCost.Top = 0.0!
        Me.txtTotCost.Width = 1.214286!
        '
        'lblTotalDue
        '
        Me.lblTotalDue.Border.BottomColor = System.Drawing.Color.Black
        Me.lblTotalDue.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTotalDue.Border.LeftColor = System.Drawing.Color.Black
        Me.lblTotalDue.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTotalDue.Border.RightColor = System.Drawing.Color.Black
        Me.lblTotalDue.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTotalDue.Border.TopColor = System.Drawing.Color.Black
        Me.lblTotalDue.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblTotalDue.Height = 0.1875!
        Me.lblTotalDue.HyperLink = Nothing
        Me.lblTotalDue.Left = 4.714286!
        Me.lblTotalDue.Name = "lblTotalDue"
        Me.lblTotalDue.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.lblTotalDue.Text = "TOTAL DUE:"
        Me.lblTotalDue.Top = 0.0!
        Me.lblTotalDue.Width = 1.0625!
        '
        'txtTotQty
        '
        Me.txtTotQty.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotQty.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQty.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotQty.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQty.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotQty.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQty.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotQty.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQty.Height = 0.2142857!
        Me.txtTotQty.Left = 5.857143!
        Me.txtTotQty.Name = "txtTotQty"
        Me.txtTotQty.Style = "ddo-char-set: 0; text-align: center; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotQty.Text = "Qty"
        Me.txtTotQty.Top = 0.0!
        Me.txtTotQty.Width = 0.3571428!
        '
        'rptSalesReportWindowed
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 8.072917!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font-s" & _
                    "ize: 10pt; color: Black; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailLines4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgReportImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldtxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttribute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTxnDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSaleCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAttribute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents fldQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldtxnDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemNum As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldSaleCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents GroupHeader As DataDynamics.ActiveReports.GroupHeader
    Friend WithEvents GroupFooter As DataDynamics.ActiveReports.GroupFooter
    Friend WithEvents fldVendName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTxnDate As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemNum As DataDynamics.ActiveReports.Label
    Friend WithEvents lblQty As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSaleCost As DataDynamics.ActiveReports.Label
    Friend WithEvents txtVendAddress1 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendAddress2 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendCity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendState As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtVendZip As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTotalDue As DataDynamics.ActiveReports.Label
    Friend WithEvents txtTotQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblMainHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines1 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines2 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines3 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDetailLines4 As DataDynamics.ActiveReports.Label
    Friend WithEvents imgReportImage As DataDynamics.ActiveReports.Picture
    Friend WithEvents lblSize As DataDynamics.ActiveReports.Label
    Friend WithEvents lblAttribute As DataDynamics.ActiveReports.Label
    Friend WithEvents txtAttribute As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtSize As DataDynamics.ActiveReports.TextBox
End Class
